using System.Collections.Generic;

namespace calravia.TiIntMM.IRManagement.Model
{
    /// <summary>
    /// The scenarios of the project, in the order they are shown and written.
    /// </summary>
    public class IRScenarios : List<IRScenario>
    {
    }
}
