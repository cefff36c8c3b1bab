using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml.Xsl;
using System.Xml.Serialization;
using calravia.TiIntMM.Utility;
using calravia.TiIntMM.Managers;
using calravia.common.Logging;


namespace calravia.TiIntMM.Managers
{
    public delegate void DrawingInProgressEventHandler();
    public delegate void ProjectModifiedEventHandler(object sender, object args);
    /// <summary>
    /// Reports whole-project validity together with the status of each module, keyed by
    /// ProjectModules.
    /// </summary>
    public delegate void ProjectStatusChangedEventHandler(object sender, bool projectGlobalValidity, ProjectModules currentModule,
        Dictionary<ProjectModules, ModuleStatus> _modulesValidity);

    public delegate void WaitEventHandler(object source, object args);

    /// <summary>
    /// undefined is 0, so a WorkingMode that was never set reads as undefined.
    /// </summary>
    public enum WorkingMode
    {
        undefined,
        withoutIR,
        withIR,
        mce
    }
}

namespace calravia.TiIntMM
{
    public enum NewProjectContext
    {
        undefined,
        afterUpload,
        newProject
    }



    public enum WorkingModeContext
    {
        undefined,
        afterLoad,
        newProject
    }
}

namespace calravia.TiIntMM.Managers
{
    public enum ProjectModules
    {
        undefined,
        irGestManager,
        irSequenceManager,
        irScenariosManager,
        btgui,
        irCtxManager,
        deviceParams,
        irExitsManager
    }

    public enum ErrorCodes
    {
        /// <summary>
        /// Codes are identified by their explicit numbers, not by declaration order. Because
        /// noError is 0, a default ErrorCodes value means noError, not undefined.
        /// </summary>
        undefined = -1,
        noError = 0,
        unableToSaveFile = 2,
        unableToOpenFile = 3,
        configurationFileNotValid = 1000,
        irFileNotFound = 4,
        unableToSetGestIRCommands = 5,
        confXMLNotFound = 6,
        confXMLParsingError = 7,
        confXMLWriting = 8,
        unableToInitGestIRLib=9,
        unableToUninitGestIRLib = 10,
        unableToInitIRGestComponent = 11,
        unableToSetSequenceData = 12,
        maxNrOfItemsViolated = 13,
        minNrOfItemsViolated = 14,
        unableToInitIRCtxComponent = 15,
        unableToInitIRSequenceComponent = 16,
        maxNrOfSequencesViolated = 17,
        /// <summary>
        /// the xml file cannot be found
        /// </summary>
        internalError_unableToFindDefaultConf = 9005,
        /// <summary>
        /// the .ir file cannot be read
        /// </summary>
        internalError_UnableToReadIRFile = 9006,
        /// <summary>
        /// the .ir file cannot be written
        /// </summary>
        internalError_UnableToWriteIRFile = 9007,
        internalError_buttonNotAvailable = 9008,
        /// <summary>
        /// the type defined in gui.xml does not match
        /// with the type defined in the paramemters file
        /// </summary>
        internalError_xmlResourcesNotValid = 9010,
        internalError_unableToOpenFile = 9011,
        internalError_unableToCopyFolder=9012,
    };

    /// <summary>
    /// Declaring Dispose here does not make the interface IDisposable, so a variable of this type
    /// cannot be used in a using block.
    /// </summary>
    internal interface IBTComponentManager
    {
        /// <summary>
        /// Inits the component
        /// </summary>
        void Init();

        /// <summary>
        /// Uninit the component. Saves configurations.
        /// </summary>
        void UnInit();

        /// <summary>
        /// Resets the component.
        /// </summary>
        void Reset();

        /// <summary>
        /// Dispose the component.
        /// </summary>
        void Dispose();

        void SaveConf();

        /// <summary>
        /// Implementations must assign projectErrors before every return, as it is an out
        /// parameter.
        /// </summary>
        bool IsProjectValid(object sender, out List<string> projectErrors); 
    }
}

namespace calravia.TiIntMM.Managers
{
    internal delegate void StepChangedEventHandler(WizardManager.WizardStep currentStep);

    internal delegate void ProjectFileStatusChangeEventHandler(object source,
        ProjectFileManager.FileStatus currentFileStatus, object args);
}

namespace calravia.TiIntMM.IRManagement.GUI
{
    public enum IRType
    {
        scenario,
        scheduledScenario
    }
}

namespace calravia.TiIntMM.IRManagement.Model
{
    public enum ContextType
    {
        tv,
        multimedia,
        diffson
    }

    /// <summary>
    /// TX1 and TX2 carry the numbers 1 and 2; a field never assigned holds 0, which matches none of
    /// these names.
    /// </summary>
    public enum Exits
    {
        undefined = -1,
        TX1 = 1,
        TX2 = 2
    }

    /// <summary>
    /// defines the keys of IR type control buttons 
    /// of the remote control  
    /// </summary>
    public enum RemoteControlButtonKey
    {
        /// <summary>
        ///  key not defined
        /// </summary>
        undefined=0,
        /// <summary>
        /// Central button
        /// </summary>
        ok=1,
        /// <summary>
        /// cancel button
        /// </summary>
        canc=2,
        /// <summary>
        /// up button
        /// </summary>
        up=3,
        /// <summary>
        /// down button
        /// </summary>
        down=4,
        /// <summary>
        /// left button
        /// </summary>
        left=5,
        /// <summary>
        /// right button
        /// </summary>
        right=6,        
        /// <summary>
        /// default ambroad
        /// </summary>
        default_amb=7
    }
}
