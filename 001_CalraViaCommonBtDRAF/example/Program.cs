// Example of the UPnP discovery library (001): starts a stand-in device on this machine, searches the
// CalraVia devices with BtDRAF and prints the devices and services found.
using System;
using System.Configuration;
using System.IO;
using System.Threading;
using System.Xml;
using CalraVia.Common.BtDRAF;
using UPNPLib.StandIn;

namespace BtDRAFExample
{
    static class Program
    {
        /// <summary>
        /// Returns 0 when the search found at least one device at the configured address, and 1
        /// when it found none or did not end within 30 seconds.
        /// </summary>
        static int Main()
        {
            // Without a DeviceAddress setting, the started device and the later device query both
            // use the loopback address.
            string address = ConfigurationManager.AppSettings["DeviceAddress"] ?? "127.0.0.1";
            // The device type starts with BtDRAF.BTDEVICEIDSTR so that the search recognises it;
            // the using block disposes the device on every return, the early one included.
            using (StandInDevice device = new StandInDevice(address, BtDRAF.BTDEVICEIDSTR + ":BtDevice:1",
                                                            "uuid:5f0c1a2e-0000-4000-8000-00112233aabb"))
            {
                device.FriendlyName = "Stand-in device";
                device.ModelName = "Stand-in";
                device.SerialNumber = "00:11:22:33:AA:BB";
                device.Variables["Status"] = "Ready";
                device.Start();
                Console.WriteLine("Stand-in device at " + device.Location);

                string logPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Log");
                BtDRAF draf = new BtDRAF(logPath);
                // Set by StopWait, so the main thread blocks until the search ends instead of
                // reading a partial device list.
                ManualResetEvent stopped = new ManualResetEvent(false);
                draf.StartWait += delegate { Console.WriteLine("Searching..."); };
                draf.StopWait += delegate { stopped.Set(); };
                draf.DeviceAdded += delegate (XmlElement e) { Console.WriteLine("Device added: " + e.OuterXml); };
                draf.VarChanged += delegate (XmlElement e) { Console.WriteLine("Variable: " + e.OuterXml); };
                draf.Refresh();
                if (!stopped.WaitOne(30000))
                {
                    Console.WriteLine("The search did not end");
                    return 1;
                }

                // Only devices whose ip field equals the address are returned; each udn in that
                // result is then used to ask for that device's services.
                XmlDocument devices = draf.GetDevices("ip", address);
                Console.WriteLine("Devices at " + address + ":");
                Console.WriteLine(devices.OuterXml);
                foreach (XmlNode udn in devices.SelectNodes("/UPNPData/device/udn"))
                {
                    Console.WriteLine("Services of " + udn.InnerText + ":");
                    Console.WriteLine(draf.GetServices("udn", udn.InnerText).OuterXml);
                }
                Console.WriteLine("Log in " + logPath);
                return devices.SelectNodes("/UPNPData/device").Count > 0 ? 0 : 1;
            }
        }
    }
}
