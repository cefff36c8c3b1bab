/*
 * Checks a BtDRAF search against StandInDevice instances on the loopback address. Each test starts
 * its devices, builds a BtDRAF that logs into a temporary folder belonging to the test instance,
 * and calls Refresh, blocking until StopWait. It then queries the XML that GetDevices and
 * GetServices return. Dispose turns logging off on the last BtDRAF before deleting the folder,
 * because that BtDRAF's find keeps reporting after the test.
 */
using System;
using System.IO;
using System.Threading;
using System.Xml;
using CalraVia.Common.BtDRAF;
using UPNPLib.StandIn;
using Xunit;

namespace CalraVia.Common.BtDRAF.Tests
{
    /// <summary>
    /// BtDRAF searching stand-in devices on this machine (SSDP over the loopback, descriptions over HTTP),
    /// with the stand-in's default settings.
    /// </summary>
    public class BtDRAFTests : IDisposable
    {
        private const string Address = "127.0.0.1";
        private BtDRAF _draf;
        private readonly string _logPath = Path.Combine(Path.GetTempPath(), "BtDRAFTests" + Guid.NewGuid().ToString("N"));

        public void Dispose()
        {
            // the find of the test goes on reporting (the devices' byebye): its log stops before its folder goes
            if (_draf != null) _draf.IsLogging = false;
            try { if (Directory.Exists(_logPath)) Directory.Delete(_logPath, true); }
            catch (IOException) { } // a line still being appended by the find's own thread
        }

        private static StandInDevice Start(string deviceType, string udn, string friendlyName)
        {
            StandInDevice d = new StandInDevice(Address, deviceType, udn);
            d.FriendlyName = friendlyName;
            d.SerialNumber = "00:11:22:33:44:55";
            d.Variables["Status"] = "Ready";
            d.Start();
            return d;
        }

        /// <summary>Refresh and wait for the end of the search (StartWait then StopWait).</summary>
        private BtDRAF Search()
        {
            BtDRAF draf = _draf = new BtDRAF(_logPath);
            ManualResetEvent started = new ManualResetEvent(false), stopped = new ManualResetEvent(false);
            draf.StartWait += delegate { started.Set(); };
            draf.StopWait += delegate { stopped.Set(); };
            draf.Refresh();
            // WaitOne(0) does not wait, so StartWait must already have been raised by the time
            // Refresh returns.
            Assert.True(started.WaitOne(0));
            Assert.True(stopped.WaitOne(10000), "the search did not end");
            Assert.True(draf.IsReady);
            return draf;
        }

        [Fact]
        public void Refresh_FindsTheCalraViaDevicesWithTheirServices_GetDevicesFilters()
        {
            const string udn = "uuid:0b1c2d3e-0000-4000-8000-000000000002";
            using (Start(BtDRAF.BTDEVICEIDSTR + ":BtDevice:1", udn, "Kitchen"))
            using (Start(BtDRAF.BTDEVICEIDSTR + ":BtDevice:1", "uuid:0b1c2d3e-0000-4000-8000-000000000003", "Garden"))
            using (Start("urn:schemas-upnp-org:device:Basic:1", "uuid:0b1c2d3e-0000-4000-8000-000000000004", "Kitchen"))
            {
                BtDRAF draf = Search();

                // Two devices are named Kitchen, but only the one of the BTDEVICEIDSTR type comes
                // back.
                XmlNodeList kitchen = draf.GetDevices("friendlyname", "Kitchen").SelectNodes("/UPNPData/device");
                Assert.Equal(1, kitchen.Count);
                Assert.Equal(udn, kitchen[0]["udn"].InnerText);
                Assert.Equal(Address, kitchen[0]["ip"].InnerText);
                Assert.Equal("00:11:22:33:44:55", kitchen[0]["mac"].InnerText);
                // All three devices share the address, and the count of 2 again leaves out the
                // Basic device.
                Assert.Equal(2, draf.GetDevices("ip", Address).SelectNodes("/UPNPData/device").Count);

                XmlNode service = draf.GetServices("udn", udn).SelectSingleNode("/UPNPData/service");
                Assert.NotNull(service);
                Assert.Equal("urn:upnp-org:serviceId:Status", service["serviceid"].InnerText);
                Assert.Equal("Status", service["variable"].InnerText);
                Assert.Equal("Ready", service["value"].InnerText);

                // The first .log file in the folder must name the device found.
                Assert.Contains(udn, File.ReadAllText(Directory.GetFiles(_logPath, "*.log")[0]));
            }
        }
    }
}
