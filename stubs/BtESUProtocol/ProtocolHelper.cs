// Stand-in for calravia.BtESUProtocol.ProtocolHelper (not available): the operations the wizard 002
// calls, run against SimulatedDevice (a folder) instead of a device on a serial, Ethernet or USB link.
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Ports;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading;
using calravia.common.utils;
using ICSharpCode.SharpZipLib.Zip;

namespace calravia.BtESUProtocol
{
    public class ProtocolHelper
    {
        /// <summary>
        /// Fields of the last device info read.
        /// </summary>
        public enum DeviceInfos
        {
            FwVerMajor,
            FwVerMinor,
            FwVerReleaseNumber,
            Status,
            PICVersion,
            ExtraDirList
        }

        #region Result and status codes

        public const int CodeOk = 0;
        public const int CodeNoDevice = 1001;
        public const int CodeWrongPassword = 1002;
        public const int CodeFileNotFound = 1003;
        public const int CodeFileNotValid = 1004;
        public const int CodeNothingStored = 1005;
        public const int CodeAborted = 1006;
        public const int CodeNeedsRecovery = 1111;
        public const int CodeNeedsConfRestore = 1118;

        public const int StatusConnecting = 1;
        public const int StatusSending = 2;
        public const int StatusReceiving = 3;
        public const int StatusWritingFirmware = 4;
        public const int StatusRestarting = 5;

        #endregion

        public event ReportProgressHandler ReportProgress;
        public event EndFindAvailableSerialPortsHandler EndFindAvailableSerialPorts;

        private readonly object _sync = new object();
        private Thread _worker;
        private volatile bool _cancel;
        private OpResult _opResult = OpResult.Unspecified;
        private int _resultCode = -1;
        private object _arg;
        private string[] _rawInfo = new string[0];
        private Protocol _infoProtocol = Protocol.Unspecified;
        private string[] _serialPorts;
        private string _lastValidSerialPort = string.Empty;
        private string _tmpFolder = Path.GetTempPath();
        private string _zipConfFileName = "conf.zip";
        private BTFileInfo _lastUploadedFileInfo;

        /// <summary>
        /// Pause after each 4 KB block sent, in ms, so the progress can be seen.
        /// </summary>
        private const int BlockDelay = 5;

        /// <summary>
        /// Where an uploaded configuration (as zipConfFileName) and uploaded extras are written.
        /// </summary>
        public void Init(string projectTmpFolder, string zipConfFileName)
        {
            _tmpFolder = projectTmpFolder;
            _zipConfFileName = zipConfFileName;
        }

        /// <summary>
        /// Stops a running operation and forgets the last results.
        /// </summary>
        public void UnInit()
        {
            CancelOperation();
            WaitEndOperation(10000);
            _rawInfo = new string[0];
            _lastUploadedFileInfo = null;
        }

        /// <summary>
        /// The extra received by the last UploadExtra, as it was written in the temporary folder.
        /// </summary>
        public BTFileInfo LastUploadedFileInfo
        {
            get { return _lastUploadedFileInfo; }
        }

        #region Operations

        public void BeginRequestDeviceInfo(Protocol p, ref string[] args)
        {
            string[] a = args;
            Start(dev => ReadInfo(dev, p), p, a);
        }

        public void BeginUploadConfig(Protocol p, ref string[] args)
        {
            Start(dev =>
            {
                string[] stored = SimulatedDevice.StoredFiles(dev.ConfFolder);
                if (stored.Length == 0)
                    return CodeNothingStored;
                Directory.CreateDirectory(_tmpFolder);
                Step(StatusReceiving, _zipConfFileName);
                return Transfer(stored[0], Path.Combine(_tmpFolder, _zipConfFileName));
            }, p, args);
        }

        /// <summary>
        /// Args after the link ones: folder, name, password, then (serial and USB) the date/time command.
        /// </summary>
        public void BeginDownloadConfig(Protocol p, ref string[] args)
        {
            string[] a = args;
            Start(dev =>
            {
                int o = Offset(p);
                string file = Path.Combine(a[o], a[o + 1]);
                int check = CheckArchive(file, a[o + 2]);
                if (check != CodeOk)
                    return check;
                SimulatedDevice.ClearFolder(dev.ConfFolder);
                Step(StatusSending, a[o + 1]);
                int r = Transfer(file, Path.Combine(dev.ConfFolder, a[o + 1]));
                if (r != CodeOk)
                    return r;
                if (p != Protocol.ETHERNET)
                    dev["clock"] = a[o + 3];
                if (dev["status"] == "3")
                    dev["status"] = "0";
                Restart();
                return CodeOk;
            }, p, args);
        }

        /// <summary>
        /// Args after the link ones: folder, name, password, restart flag.
        /// </summary>
        public void BeginDownloadExtra(Protocol p, ref string[] args)
        {
            string[] a = args;
            Start(dev =>
            {
                int o = Offset(p);
                string file = Path.Combine(a[o], a[o + 1]);
                if (!File.Exists(file))
                    return CodeFileNotFound;
                ExtraXmlInfo info;
                try
                {
                    info = ExtraFileManager.GetExtraXmlInfo(Path.GetTempPath(), a[o + 2], file);
                }
                catch (Exception)
                {
                    return CodeFileNotValid;
                }
                string folder = dev.ExtraFolder(info.Dir);
                SimulatedDevice.ClearFolder(folder);
                Step(StatusSending, a[o + 1]);
                int r = Transfer(file, Path.Combine(folder, a[o + 1]));
                if (r != CodeOk)
                    return r;
                File.WriteAllText(Path.Combine(folder, ".pwd"), a[o + 2] ?? "");
                if (a[o + 3] == "1")
                    Restart();
                return CodeOk;
            }, p, args);
        }

        /// <summary>
        /// Args after the link ones: extra directory, version held by the caller. The stored archive
        /// of that directory is written in the temporary folder.
        /// </summary>
        public void BeginUploadExtra(Protocol p, ref string[] args)
        {
            string[] a = args;
            _lastUploadedFileInfo = null;
            Start(dev =>
            {
                int o = Offset(p);
                string folder = dev.ExtraFolder(a[o]);
                string[] stored = SimulatedDevice.StoredFiles(folder);
                if (stored.Length == 0)
                    return CodeNothingStored;
                string name = Path.GetFileName(stored[0]);
                string pwdFile = Path.Combine(folder, ".pwd");
                string pwd = File.Exists(pwdFile) ? File.ReadAllText(pwdFile) : "";
                Directory.CreateDirectory(_tmpFolder);
                Step(StatusReceiving, name);
                int r = Transfer(stored[0], Path.Combine(_tmpFolder, name));
                if (r != CodeOk)
                    return r;
                BTFileInfo fi = new BTFileInfo(_tmpFolder, name, pwd, true);
                fi.CreateExtraXMLFileInfo(Path.GetTempPath());
                _lastUploadedFileInfo = fi;
                return CodeOk;
            }, p, args);
        }

        /// <summary>
        /// Args after the link ones: firmware package, its password. The package is a zip whose entry
        /// "version.txt" holds the version (major.minor.release) the device reports afterwards.
        /// </summary>
        public void BeginFirmwareUpdate(Protocol p, ref string[] args)
        {
            string[] a = args;
            Start(dev =>
            {
                int o = Offset(p);
                if (dev["status"] == "2")
                    return CodeNeedsRecovery;
                if (dev["status"] == "3")
                    return CodeNeedsConfRestore;
                string ver;
                int r = WriteFirmware(dev, a[o], a[o + 1], out ver);
                if (r != CodeOk)
                    return r;
                dev["fwver"] = ver;
                dev["status"] = "0";
                Restart();
                return CodeOk;
            }, p, args);
        }

        /// <summary>
        /// Same args as BeginFirmwareUpdate; writes the recovery part: a device whose recovery was
        /// corrupted (status 2) then waits for the application (status 1).
        /// </summary>
        public void BeginFirmwareUpdateRecovery(Protocol p, ref string[] args)
        {
            string[] a = args;
            Start(dev =>
            {
                int o = Offset(p);
                string ver;
                int r = WriteFirmware(dev, a[o], a[o + 1], out ver);
                if (r != CodeOk)
                    return r;
                dev["recoveryver"] = ver;
                if (dev["status"] == "2")
                    dev["status"] = "1";
                Restart();
                return CodeOk;
            }, p, args);
        }

        /// <summary>
        /// Args: serial port, firmware package, its password. Works whatever the device status.
        /// </summary>
        public void BeginFirmwareUpdateUBoot(ref string[] args)
        {
            string[] a = args;
            Start(dev =>
            {
                if (a[0] != dev["serialport"])
                    return CodeNoDevice;
                string ver;
                int r = WriteFirmware(dev, a[1], a[2], out ver);
                if (r != CodeOk)
                    return r;
                dev["fwver"] = ver;
                dev["recoveryver"] = ver;
                dev["status"] = "0";
                Restart();
                return CodeOk;
            }, Protocol.Unspecified, null);
        }

        #endregion

        #region Serial and USB ports

        /// <summary>
        /// Lists the serial ports (numbers, "3" for COM3 or ttyS3) of this machine and the one the
        /// simulated device sits on, then raises EndFindAvailableSerialPorts.
        /// </summary>
        public void BeginFindAvailableSerialPorts()
        {
            ThreadPool.QueueUserWorkItem(delegate
            {
                OpResult res = OpResult.Success;
                int code = CodeOk;
                try
                {
                    List<string> ports = new List<string>();
                    foreach (string name in SerialPort.GetPortNames())
                    {
                        Match m = Regex.Match(name, @"(\d+)$");
                        if (m.Success && !ports.Contains(m.Groups[1].Value))
                            ports.Add(m.Groups[1].Value);
                    }
                    string devPort = new SimulatedDevice(SimulatedDevice.DefaultFolder)["serialport"];
                    if (!ports.Contains(devPort))
                        ports.Add(devPort);
                    _serialPorts = ports.OrderBy(s => int.Parse(s)).ToArray();
                }
                catch (Exception)
                {
                    _serialPorts = null;
                    res = OpResult.Error;
                    code = CodeNoDevice;
                }
                EndFindAvailableSerialPortsHandler h = EndFindAvailableSerialPorts;
                if (h != null)
                    h(res, code);
            });
        }

        public string[] GetSerialPorts()
        {
            return _serialPorts;
        }

        /// <summary>
        /// The port the device last answered on.
        /// </summary>
        public string GetLastValidSerialPort()
        {
            return _lastValidSerialPort;
        }

        /// <summary>
        /// The USB devices attached; the simulated device is the one.
        /// </summary>
        public string[] GetUSBDevices()
        {
            return new string[] { new SimulatedDevice(SimulatedDevice.DefaultFolder)["usbdevice"] };
        }

        #endregion

        #region Results

        /// <summary>
        /// Waits up to timeout ms for the running operation to end; true when none runs any more.
        /// </summary>
        public bool WaitEndOperation(int timeout)
        {
            return WaitEndOperation(timeout, true);
        }

        /// <summary>
        /// With returnOnEnd false, waits the whole time (a device restarting), unless cancelled.
        /// </summary>
        public bool WaitEndOperation(int timeout, bool returnOnEnd)
        {
            Thread w = _worker;
            if (returnOnEnd)
                return w == null || w.Join(timeout);
            DateTime end = DateTime.Now.AddMilliseconds(timeout);
            while (DateTime.Now < end && !_cancel)
                Thread.Sleep(50);
            return w == null || !w.IsAlive;
        }

        /// <summary>
        /// Waits for the operation started last and gives its outcome.
        /// </summary>
        public void GetOperationResult(out OpResult operationResult, out int resultCode, out object arg)
        {
            Thread w = _worker;
            if (w != null)
                w.Join();
            lock (_sync)
            {
                operationResult = _opResult;
                resultCode = _resultCode;
                arg = _arg;
            }
        }

        public void CancelOperation()
        {
            _cancel = true;
        }

        public string GetDeviceInfo(DeviceInfos info)
        {
            string[] raw = _rawInfo;
            bool eth = _infoProtocol == Protocol.ETHERNET;
            if (raw.Length == 0)
                return null;
            switch (info)
            {
                case DeviceInfos.FwVerMajor: return raw[0];
                case DeviceInfos.FwVerMinor: return raw[1];
                case DeviceInfos.FwVerReleaseNumber: return eth ? raw[2] : raw[3];
                case DeviceInfos.Status: return eth ? raw[3] : raw[7];
                case DeviceInfos.PICVersion: return eth ? null : raw[4];
                case DeviceInfos.ExtraDirList: return eth ? raw[4] : raw[8];
            }
            return null;
        }

        /// <summary>
        /// Serial and USB: major, minor, hardware, release, PIC, max configuration length, MAC,
        /// status, extra directories. Ethernet: major, minor, release, status, extra directories.
        /// </summary>
        public string[] GetRawDeviceInfo()
        {
            return _rawInfo;
        }

        /// <summary>
        /// The key of the wizard's string that tells a result code.
        /// </summary>
        public string ErrorCodeToStr(int resultCode)
        {
            return "btesuprotocol.err." + resultCode;
        }

        /// <summary>
        /// The key of the wizard's string that tells a step of an operation.
        /// </summary>
        public string StatusCodeToStr(int statusCode)
        {
            return "btesuprotocol.status." + statusCode;
        }

        #endregion

        #region Simulation

        /// <summary>
        /// Runs op on a worker thread once the device answers on the link; its code gives the result.
        /// </summary>
        private void Start(Func<SimulatedDevice, int> op, Protocol p, string[] args)
        {
            WaitEndOperation(Timeout.Infinite);
            _cancel = false;
            lock (_sync)
            {
                _opResult = OpResult.Unspecified;
                _resultCode = -1;
                _arg = null;
            }
            Thread t = new Thread(delegate ()
            {
                int code;
                try
                {
                    SimulatedDevice dev = new SimulatedDevice(SimulatedDevice.DefaultFolder);
                    code = args == null ? CodeOk : Connect(dev, p, args);
                    if (code == CodeOk)
                        code = op(dev);
                    // The link is opened again after the operation, which reads the device afresh.
                    if (code == CodeOk)
                        ReadInfo(dev, p == Protocol.Unspecified ? Protocol.Serial : p);
                }
                catch (Exception ex)
                {
                    code = ex is IOException ? CodeFileNotFound : CodeFileNotValid;
                }
                lock (_sync)
                {
                    _resultCode = code;
                    _opResult = code == CodeOk ? OpResult.Success : (code == CodeAborted ? OpResult.Aborded : OpResult.Fail);
                }
            });
            t.IsBackground = true;
            _worker = t;
            t.Start();
        }

        /// <summary>
        /// Ethernet: address and password; USB: device name; serial: a port range holding the device's.
        /// </summary>
        private int Connect(SimulatedDevice dev, Protocol p, string[] args)
        {
            Step(StatusConnecting, args[0]);
            switch (p)
            {
                case Protocol.ETHERNET:
                    if (args[0] != dev["address"])
                        return CodeNoDevice;
                    if (args[1] != dev["password"])
                        return CodeWrongPassword;
                    return ReadInfo(dev, p);
                case Protocol.USB:
                    return args[0] == dev["usbdevice"] ? ReadInfo(dev, p) : CodeNoDevice;
                case Protocol.Serial:
                    int from, to, port;
                    if (int.TryParse(args[0], out from) && int.TryParse(args[1], out to)
                        && int.TryParse(dev["serialport"], out port) && from <= port && port <= to)
                    {
                        _lastValidSerialPort = dev["serialport"];
                        return ReadInfo(dev, p);
                    }
                    return CodeNoDevice;
            }
            return CodeNoDevice;
        }

        private static int Offset(Protocol p)
        {
            return p == Protocol.USB ? 1 : 2;
        }

        private int ReadInfo(SimulatedDevice dev, Protocol p)
        {
            string[] v = dev["fwver"].Split('.');
            _infoProtocol = p;
            if (p == Protocol.ETHERNET)
                _rawInfo = new string[] { v[0], v[1], v[2], dev["status"], dev.ExtraDirList };
            else
                _rawInfo = new string[] { v[0], v[1], dev["hwver"], v[2], dev["picver"], dev["confmaxlen"],
                                          dev["mac"], dev["status"], dev.ExtraDirList };
            return CodeOk;
        }

        /// <summary>
        /// A missing archive, or one that the password does not open, is refused.
        /// </summary>
        private static int CheckArchive(string file, string pwd)
        {
            if (!File.Exists(file))
                return CodeFileNotFound;
            try
            {
                using (ZipFile zf = new ZipFile(file))
                {
                    zf.Password = string.IsNullOrEmpty(pwd) ? null : pwd;
                    foreach (ZipEntry e in zf)
                    {
                        if (!e.IsFile)
                            continue;
                        using (Stream s = zf.GetInputStream(e))
                            s.CopyTo(Stream.Null);
                    }
                }
            }
            catch (Exception)
            {
                return CodeFileNotValid;
            }
            return CodeOk;
        }

        private int WriteFirmware(SimulatedDevice dev, string file, string pwd, out string ver)
        {
            ver = null;
            int check = CheckArchive(file, pwd);
            if (check != CodeOk)
                return check;
            using (ZipFile zf = new ZipFile(file))
            {
                zf.Password = string.IsNullOrEmpty(pwd) ? null : pwd;
                ZipEntry e = zf.GetEntry("version.txt");
                if (e == null)
                    return CodeFileNotValid;
                using (StreamReader r = new StreamReader(zf.GetInputStream(e)))
                    ver = r.ReadToEnd().Trim();
            }
            if (ver.Split('.').Length != 3)
                return CodeFileNotValid;
            SimulatedDevice.ClearFolder(dev.FirmwareFolder);
            Step(StatusWritingFirmware, Path.GetFileName(file));
            return Transfer(file, Path.Combine(dev.FirmwareFolder, Path.GetFileName(file)));
        }

        /// <summary>
        /// Copies in 4 KB blocks, reporting the percentage sent; a cancel stops it and drops the copy.
        /// </summary>
        private int Transfer(string source, string destination)
        {
            if (!File.Exists(source))
                return CodeFileNotFound;
            using (FileStream src = File.OpenRead(source))
            using (FileStream dst = File.Create(destination))
            {
                byte[] buf = new byte[4096];
                long total = Math.Max(1, src.Length), done = 0;
                int n;
                Report(OpType.Progress, 0, 0, null);
                while ((n = src.Read(buf, 0, buf.Length)) > 0)
                {
                    if (_cancel)
                    {
                        dst.Close();
                        File.Delete(destination);
                        return CodeAborted;
                    }
                    dst.Write(buf, 0, n);
                    done += n;
                    Report(OpType.Progress, (int)(done * 100 / total), 0, null);
                    Thread.Sleep(BlockDelay);
                }
            }
            return CodeOk;
        }

        private void Restart()
        {
            Step(StatusRestarting, "");
        }

        private void Step(int status, string arg)
        {
            Report(OpType.Info, 0, status, arg);
        }

        private void Report(OpType type, int percentage, int code, string arg)
        {
            ReportProgressHandler h = ReportProgress;
            if (h != null)
                h(type, percentage, code, arg);
        }

        #endregion
    }
}
