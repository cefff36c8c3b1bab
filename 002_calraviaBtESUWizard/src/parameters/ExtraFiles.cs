/*
 * Holds an ordered list of BTFileInfo entries: Add appends, GetList hands out the live list rather
 * than a copy, and SetList replaces it wholesale.
 */
using System.Collections.Generic;
using calravia.common.Exceptions;
using calravia.common.utils;

namespace calravia.BtESUWizard.parameters
{
    [System.Runtime.InteropServices.ComVisible(false)]
    public class ExtraFiles
    {
        private List<BTFileInfo> _extraFiles = new List<BTFileInfo>();
        public void Add(BTFileInfo f)
        {
            _extraFiles.Add(f);
        }
        public List<BTFileInfo> GetList()
        {
            return _extraFiles;
        }
        public void SetList(List<BTFileInfo> files)
        {
            _extraFiles = files;
        }
        
    }

}
