using System;

using calravia.common.ResManager;

namespace calravia.common.GeneralParameters.Internationalization
{
    /// <summary>
    /// Il ResourceManager dei testi dei parametri generali, impostato da
    /// BTGeneralParameters.InitComponent.
    /// </summary>
    static class Localize
    {
        public static BTResourceManager RM;
    }
}
