// Stand-in for the device that calravia.BtESUProtocol talks to (no device, no wire format here): its
// memory is a folder. device.ini holds its identity and state, conf/ the configuration archive,
// extra/<dir>/ the extra archives, firmware/ the last firmware package written.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;

namespace calravia.BtESUProtocol
{
    internal class SimulatedDevice
    {
        private readonly string _folder;
        private readonly Dictionary<string, string> _values = new Dictionary<string, string>();

        /// <summary>
        /// The device memory folder: the environment variable BTESU_DEVICE_FOLDER, else the appSettings
        /// key BtESUProtocol.DeviceFolder, else BtESUDevice under the user's temp folder.
        /// </summary>
        public static string DefaultFolder
        {
            get
            {
                string f = Environment.GetEnvironmentVariable("BTESU_DEVICE_FOLDER");
                if (string.IsNullOrEmpty(f))
                    f = ConfigurationManager.AppSettings["BtESUProtocol.DeviceFolder"];
                if (string.IsNullOrEmpty(f))
                    f = Path.Combine(Path.GetTempPath(), "BtESUDevice");
                return f;
            }
        }

        public SimulatedDevice(string folder)
        {
            _folder = folder;
            Directory.CreateDirectory(_folder);
            // A new device: running application, firmware 1.0.70, reachable on this machine.
            _values["fwver"] = "1.0.70";
            _values["recoveryver"] = "1.0.0";
            _values["hwver"] = "1";
            _values["picver"] = "2.1";
            _values["confmaxlen"] = "1048576";
            _values["mac"] = "02-00-00-00-00-01";
            _values["status"] = "0";
            _values["password"] = "12345";
            _values["address"] = "127.0.0.1";
            _values["serialport"] = "1";
            _values["usbdevice"] = "BtESU USB 1";
            _values["clock"] = "";
            if (File.Exists(IniPath))
            {
                foreach (string line in File.ReadAllLines(IniPath))
                {
                    int eq = line.IndexOf('=');
                    if (eq > 0)
                        _values[line.Substring(0, eq).Trim()] = line.Substring(eq + 1).Trim();
                }
            }
            else
                Save();
        }

        public string Folder { get { return _folder; } }

        private string IniPath { get { return Path.Combine(_folder, "device.ini"); } }

        public string this[string key]
        {
            get { string v; return _values.TryGetValue(key, out v) ? v : ""; }
            set { _values[key] = value; Save(); }
        }

        private void Save()
        {
            File.WriteAllLines(IniPath, _values.Select(kv => kv.Key + "=" + kv.Value).ToArray());
        }

        public string ConfFolder { get { return Path.Combine(_folder, "conf"); } }

        public string FirmwareFolder { get { return Path.Combine(_folder, "firmware"); } }

        public string ExtraFolder(string dir)
        {
            return Path.Combine(Path.Combine(_folder, "extra"), dir);
        }

        /// <summary>
        /// The extra directories stored, in number order, joined by '#' ("1#4#7").
        /// </summary>
        public string ExtraDirList
        {
            get
            {
                string root = Path.Combine(_folder, "extra");
                if (!Directory.Exists(root))
                    return "";
                var dirs = Directory.GetDirectories(root).Select(d => Path.GetFileName(d))
                    .Where(d => Directory.GetFiles(ExtraFolder(d)).Any(f => Path.GetFileName(f) != ".pwd"))
                    .OrderBy(d => { int n; return int.TryParse(d, out n) ? n : int.MaxValue; });
                return string.Join("#", dirs.ToArray());
            }
        }

        /// <summary>
        /// The files of a stored item (configuration, one extra directory, firmware) without its
        /// password note.
        /// </summary>
        public static string[] StoredFiles(string folder)
        {
            if (!Directory.Exists(folder))
                return new string[0];
            return Directory.GetFiles(folder).Where(f => Path.GetFileName(f) != ".pwd").ToArray();
        }

        /// <summary>
        /// Empties a storage folder before a new item is written to it.
        /// </summary>
        public static void ClearFolder(string folder)
        {
            if (Directory.Exists(folder))
                Directory.Delete(folder, true);
            Directory.CreateDirectory(folder);
        }
    }
}
