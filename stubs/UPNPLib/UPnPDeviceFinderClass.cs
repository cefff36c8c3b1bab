// Stand-in for the Windows UPnP COM library (UPNPLib): the device finder. An asynchronous find sends an SSDP
// M-SEARCH over UDP (multicast group and port of UPnPSettings, from the local address of UPnPSettings), reads the
// description of each device that answers, reports it, reports the end of the search after the search time, then
// keeps following the ssdp:alive / ssdp:byebye announcements of the devices.
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace UPNPLib
{
    /// <summary>
    /// Unlike the Windows UPnPDeviceFinder, this stub has no CancelAsyncFind, FindByType or
    /// FindByUDN. A started find therefore cannot be stopped: it keeps following the announcements
    /// until ProgramEnd.Reached.
    /// </summary>
    public class UPnPDeviceFinderClass
    {
        private readonly Dictionary<int, Find> _finds = new Dictionary<int, Find>();
        private int _lastFind;

        /// <summary>Prepares a find of the devices of a type ("upnp:rootdevice", "ssdp:all", a device type...).</summary>
        public int CreateAsyncFind(string bstrTypeURI, uint dwFlags, object punkDeviceFinderCallback)
        {
            IUPnPDeviceFinderCallback cb = punkDeviceFinderCallback as IUPnPDeviceFinderCallback;
            if (cb == null)
                throw new ArgumentException("The callback does not implement IUPnPDeviceFinderCallback");
            lock (_finds)
            {
                _lastFind++;
                _finds[_lastFind] = new Find(_lastFind, bstrTypeURI, cb);
                return _lastFind;
            }
        }

        public void StartAsyncFind(int lFindData)
        {
            Find f;
            lock (_finds)
                if (!_finds.TryGetValue(lFindData, out f))
                    throw new ArgumentException("Unknown find " + lFindData);
            f.Start();
        }

        private class Find
        {
            private readonly int _id;
            private readonly string _type;
            private readonly IUPnPDeviceFinderCallback _callback;
            private readonly Dictionary<string, UPnPDeviceClass> _devices = new Dictionary<string, UPnPDeviceClass>();

            public Find(int id, string type, IUPnPDeviceFinderCallback callback)
            {
                _id = id;
                _type = type;
                _callback = callback;
            }

            public void Start()
            {
                Thread t = new Thread(Run);
                t.IsBackground = true;
                t.Name = "UPnP find " + _id;
                t.Start();
            }

            private void Run()
            {
                IPAddress local = UPnPSettings.Interface;
                IPEndPoint target = new IPEndPoint(UPnPSettings.Ssdp, UPnPSettings.SsdpPort);
                Socket announcements = null;
                if (UPnPSettings.IsMulticast(target.Address))
                    try { announcements = OpenAnnouncementSocket(local, target); }
                    catch (SocketException) { }

                using (Socket search = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp))
                {
                    search.Bind(new IPEndPoint(local, 0));
                    if (UPnPSettings.IsMulticast(target.Address))
                    {
                        search.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.MulticastInterface, local.GetAddressBytes());
                        search.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.MulticastLoopback, true);
                        search.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.MulticastTimeToLive, 2);
                    }
                    byte[] request = Encoding.ASCII.GetBytes(
                        "M-SEARCH * HTTP/1.1\r\nHOST: " + target + "\r\nMAN: \"ssdp:discover\"\r\nMX: " +
                        UPnPSettings.SearchSeconds + "\r\nST: " + _type + "\r\n\r\n");
                    // UDP may lose a datagram: the search is sent twice, the answers are counted once
                    search.SendTo(request, target);
                    DateTime end = DateTime.UtcNow.AddSeconds(UPnPSettings.SearchSeconds).AddMilliseconds(500);
                    bool second = false;
                    byte[] buffer = new byte[8192];
                    while (DateTime.UtcNow < end)
                    {
                        if (!second && DateTime.UtcNow > end.AddSeconds(-UPnPSettings.SearchSeconds))
                        {
                            search.SendTo(request, target);
                            second = true;
                        }
                        if (!search.Poll(100000, SelectMode.SelectRead))
                            continue;
                        EndPoint from = new IPEndPoint(IPAddress.Any, 0);
                        int n = search.ReceiveFrom(buffer, ref from);
                        HttpMessage m = HttpMessage.Parse(Encoding.UTF8.GetString(buffer, 0, n));
                        if (m.Second == "200")
                            Found(m["USN"], m["LOCATION"]);
                    }
                }
                UPnPServiceClass.Call(delegate { _callback.SearchComplete(_id); });

                if (announcements != null)
                    Follow(announcements);
            }

            /// <summary>A socket on the SSDP port, in the multicast group on the local address.</summary>
            private static Socket OpenAnnouncementSocket(IPAddress local, IPEndPoint target)
            {
                Socket s = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp);
                s.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, true);
                s.Bind(new IPEndPoint(IPAddress.Any, target.Port));
                s.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.AddMembership, new MulticastOption(target.Address, local));
                return s;
            }

            /// <summary>Follows the announcements of the devices for the life of the program.</summary>
            private void Follow(Socket announcements)
            {
                byte[] buffer = new byte[8192];
                while (!ProgramEnd.Reached)
                {
                    int n;
                    try
                    {
                        if (!announcements.Poll(200000, SelectMode.SelectRead))
                            continue;
                        n = announcements.Receive(buffer);
                    }
                    catch (SocketException) { return; }
                    HttpMessage m = HttpMessage.Parse(Encoding.UTF8.GetString(buffer, 0, n));
                    if (!m.StartLine.StartsWith("NOTIFY", StringComparison.Ordinal) || !Matches(m["NT"]))
                        continue;
                    if (m["NTS"] == "ssdp:alive")
                        Found(m["USN"], m["LOCATION"]);
                    else if (m["NTS"] == "ssdp:byebye")
                        Gone(Udn(m["USN"]));
                }
                announcements.Close();
            }

            private bool Matches(string nt)
            {
                return _type == "ssdp:all" || string.Equals(nt, _type, StringComparison.OrdinalIgnoreCase);
            }

            private static string Udn(string usn)
            {
                int i = usn.IndexOf("::", StringComparison.Ordinal);
                return i < 0 ? usn : usn.Substring(0, i);
            }

            private void Found(string usn, string location)
            {
                string udn = Udn(usn);
                if (udn.Length == 0 || location.Length == 0)
                    return;
                lock (_devices)
                    if (_devices.ContainsKey(udn))
                        return;
                UPnPDeviceClass device;
                try { device = new UPnPDeviceClass(location); }
                catch (Exception) { return; }
                lock (_devices)
                {
                    if (_devices.ContainsKey(udn))
                        return;
                    _devices[udn] = device;
                }
                UPnPServiceClass.Call(delegate { _callback.DeviceAdded(_id, device); });
            }

            private void Gone(string udn)
            {
                UPnPDeviceClass device;
                lock (_devices)
                {
                    if (!_devices.TryGetValue(udn, out device))
                        return;
                    _devices.Remove(udn);
                }
                device.Died();
                UPnPServiceClass.Call(delegate { _callback.DeviceRemoved(_id, udn); });
            }
        }
    }
}
