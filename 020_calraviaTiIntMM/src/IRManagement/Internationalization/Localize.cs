// Minimal: the resource manager the IR steps take their strings from (issue 15 completes the IR
// steps).
using calravia.common.ResManager;

namespace calravia.TiIntMM.IRManagement.Internationalization
{
    /// <summary>
    /// Strings of the IR steps: the configurator's table, handed over by the step managers.
    /// </summary>
    public class Localize
    {
        public static BTResourceManager RM;
    }
}
