using System.Collections.Generic;
using calravia.BtESUWizard.internationalization;

namespace calravia.BtESUWizard.utility
{
    /// <summary>
    /// Keeps the objects whose texts follow the language, so the wizard can refresh them all.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public static class InternationalizationHandler
    {
        private static readonly List<LocalizedObj> _objects = new List<LocalizedObj>();

        public static void AddObject(LocalizedObj obj)
        {
            lock (_objects)
            {
                if (!_objects.Contains(obj))
                    _objects.Add(obj);
            }
        }

        /// <summary>
        /// Forgets every object; the wizard calls it when its window goes.
        /// </summary>
        public static void Clear()
        {
            lock (_objects)
                _objects.Clear();
        }
    }
}
