/*
 * Holds four string values describing a device, returned to callers through the deviceInfo out
 * argument and passed to the output XML writer.
 */
using calravia.BtESUWizard.parameters;

namespace calravia.BtESUWizard
{
    /// <summary>
    /// ComVisible(false) keeps this class out of the COM type library.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public class DeviceInfo
    {
        private string _fwver;

        public string FwVer
        {
            get { return _fwver; }
            set { _fwver = value; }
        }

        private string _picVersion;

        public string PicVersion
        {
            get { return _picVersion; }
            set { _picVersion = value; }
        }

        private string _status;

        public string Status
        {
            get { return _status; }
            set { _status = value; }
        }

        private string _extraCorrupted;
        public string ExtraCorrupted
        {
            get { return _extraCorrupted; }
            set { _extraCorrupted = value; }
        }
    }
}
