using calravia.common.ResManager;

namespace calravia.TiIntMM.IRManagement.Internationalization
{
    /// <summary>
    /// Strings of the IR steps: the configurator's table, handed over by the step managers on Init.
    /// </summary>
    public class Localize
    {
        public static BTResourceManager RM;
    }
}
