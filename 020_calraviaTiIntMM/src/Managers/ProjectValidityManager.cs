using System.Collections.Generic;

namespace calravia.TiIntMM.Managers
{
    /// <summary>
    /// Validity of one project module and the errors that make it invalid.
    /// </summary>
    public class ModuleStatus
    {
        private bool _validity = true;
        private List<string> _errors = new List<string>();

        public bool Validity
        {
            get { return _validity; }
            set { _validity = value; }
        }

        public List<string> Errors
        {
            get { return _errors; }
            set { _errors = value; }
        }
    }

    /// <summary>
    /// Keeps the validity of each project module. The project is valid when every module is.
    /// The module set last is the current one.
    /// </summary>
    internal class ProjectValidityManager
    {
        private Dictionary<ProjectModules, ModuleStatus> _modulesValidity = new Dictionary<ProjectModules, ModuleStatus>();
        private ProjectModules _currentModule = ProjectModules.undefined;

        public event ProjectStatusChangedEventHandler ProjectStatusChanged;

        /// <summary>
        /// Registers a module, valid until told otherwise.
        /// </summary>
        public void AddComponent(ProjectModules module)
        {
            _modulesValidity[module] = new ModuleStatus();
        }

        /// <summary>
        /// Stores the module's validity and errors and makes it the current module; with notify
        /// set, listeners hear the new project validity.
        /// </summary>
        public void SetComponentValidity(ProjectModules module, bool validity, List<string> errors, bool notify)
        {
            ModuleStatus status;
            if (!_modulesValidity.TryGetValue(module, out status))
            {
                status = new ModuleStatus();
                _modulesValidity[module] = status;
            }
            status.Validity = validity;
            status.Errors = errors ?? new List<string>();
            _currentModule = module;

            if (notify && ProjectStatusChanged != null)
                ProjectStatusChanged(this, IsProjectValid(), module, _modulesValidity);
        }

        /// <summary>
        /// The status of the module set last; a valid status without errors before any was set.
        /// </summary>
        public ModuleStatus GetCurrentModuleStatus()
        {
            ModuleStatus status;
            if (_modulesValidity.TryGetValue(_currentModule, out status))
                return status;
            return new ModuleStatus();
        }

        private bool IsProjectValid()
        {
            foreach (ModuleStatus status in _modulesValidity.Values)
            {
                if (!status.Validity)
                    return false;
            }
            return true;
        }
    }
}
