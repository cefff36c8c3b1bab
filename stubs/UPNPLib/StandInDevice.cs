// Stand-in device (not part of the Windows UPnP COM library that this project stands in for): a UPnP root device
// on this machine for the example and the tests. It answers SSDP M-SEARCH requests and announces itself
// (ssdp:alive, ssdp:byebye) on the SSDP address of UPnPSettings, serves its description over HTTP on its own
// address, and sends its state variables to each event subscriber. It answers this machine only.
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Xml.Linq;

namespace UPNPLib.StandIn
{
    public class StandInDevice : IDisposable
    {
        private static readonly XNamespace DeviceNs = "urn:schemas-upnp-org:device-1-0";
        private static readonly XNamespace EventNs = "urn:schemas-upnp-org:event-1-0";
        private static readonly XNamespace ServiceNs = "urn:schemas-upnp-org:service-1-0";

        private readonly IPAddress _address;
        private Socket _ssdp;
        private TcpListener _http;
        private volatile bool _stopped;

        /// <param name="address">the device's address: an address of this machine</param>
        public StandInDevice(string address, string deviceType, string udn)
        {
            _address = IPAddress.Parse(address);
            DeviceType = deviceType;
            Udn = udn;
            FriendlyName = udn;
            ModelName = string.Empty;
            SerialNumber = string.Empty;
            ServiceType = "urn:schemas-upnp-org:service:Status:1";
            ServiceId = "urn:upnp-org:serviceId:Status";
            Variables = new Dictionary<string, string>();
        }

        public string DeviceType { get; private set; }
        public string Udn { get; private set; }
        public string FriendlyName { get; set; }
        public string ModelName { get; set; }
        public string SerialNumber { get; set; }
        public string ServiceType { get; private set; }
        public string ServiceId { get; private set; }
        /// <summary>Evented state variables of the device's service and their values.</summary>
        public Dictionary<string, string> Variables { get; private set; }

        public string Location
        {
            get { return "http://" + _address + ":" + ((IPEndPoint)_http.LocalEndpoint).Port + "/description.xml"; }
        }

        private IPEndPoint Target
        {
            get { return new IPEndPoint(UPnPSettings.Ssdp, UPnPSettings.SsdpPort); }
        }

        public void Start()
        {
            _http = new TcpListener(_address, 0);
            _http.Start();
            _ssdp = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp);
            _ssdp.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, true);
            if (UPnPSettings.IsMulticast(Target.Address))
            {
                _ssdp.Bind(new IPEndPoint(IPAddress.Any, Target.Port));
                _ssdp.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.AddMembership, new MulticastOption(Target.Address, _address));
                _ssdp.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.MulticastInterface, _address.GetAddressBytes());
                _ssdp.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.MulticastLoopback, true);
            }
            else
                _ssdp.Bind(Target);
            Background(ServeSsdp);
            Background(ServeHttp);
            Announce("ssdp:alive");
        }

        public void Dispose()
        {
            if (_stopped || _ssdp == null)
                return;
            Announce("ssdp:byebye");
            _stopped = true;
            _ssdp.Close();
            _http.Stop();
        }

        private static void Background(ThreadStart work)
        {
            Thread t = new Thread(work);
            t.IsBackground = true;
            t.Start();
        }

        /// <summary>The notification types of the device, with the USN of each.</summary>
        private Dictionary<string, string> Types()
        {
            Dictionary<string, string> t = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            t["upnp:rootdevice"] = Udn + "::upnp:rootdevice";
            t[Udn] = Udn;
            t[DeviceType] = Udn + "::" + DeviceType;
            t[ServiceType] = Udn + "::" + ServiceType;
            return t;
        }

        private void Announce(string nts)
        {
            // NOTIFY announcements go out only when the SSDP address from UPnPSettings is
            // multicast. With a unicast address, neither ssdp:alive nor ssdp:byebye is ever sent,
            // and the device can only be found by M-SEARCH.
            if (!UPnPSettings.IsMulticast(Target.Address))
                return;
            foreach (KeyValuePair<string, string> t in Types())
            {
                string text = "NOTIFY * HTTP/1.1\r\nHOST: " + Target + "\r\nCACHE-CONTROL: max-age=1800\r\nLOCATION: " + Location +
                              "\r\nNT: " + t.Key + "\r\nNTS: " + nts + "\r\nSERVER: StandIn/1.0 UPnP/1.0\r\nUSN: " + t.Value + "\r\n\r\n";
                _ssdp.SendTo(Encoding.ASCII.GetBytes(text), Target);
            }
        }

        private bool IsThisMachine(IPAddress a)
        {
            return IPAddress.IsLoopback(a) || a.Equals(_address);
        }

        private void ServeSsdp()
        {
            byte[] buffer = new byte[8192];
            while (!_stopped)
            {
                EndPoint from = new IPEndPoint(IPAddress.Any, 0);
                int n;
                try { n = _ssdp.ReceiveFrom(buffer, ref from); }
                catch (Exception) { return; }
                HttpMessage m = HttpMessage.Parse(Encoding.UTF8.GetString(buffer, 0, n));
                // Only M-SEARCH requests sent from a loopback address or from the device's own
                // address get an answer. A UPnP device on a network answers any control point that
                // searches for it.
                if (!m.StartLine.StartsWith("M-SEARCH", StringComparison.Ordinal) || !IsThisMachine(((IPEndPoint)from).Address))
                    continue;
                string st = m["ST"];
                foreach (KeyValuePair<string, string> t in Types())
                    if (st == "ssdp:all" || string.Equals(st, t.Key, StringComparison.OrdinalIgnoreCase))
                    {
                        string text = "HTTP/1.1 200 OK\r\nCACHE-CONTROL: max-age=1800\r\nEXT:\r\nLOCATION: " + Location +
                                      "\r\nSERVER: StandIn/1.0 UPnP/1.0\r\nST: " + t.Key + "\r\nUSN: " + t.Value + "\r\n\r\n";
                        try { _ssdp.SendTo(Encoding.ASCII.GetBytes(text), from); }
                        catch (Exception) { }
                    }
            }
        }

        private void ServeHttp()
        {
            while (!_stopped)
            {
                TcpClient client;
                try { client = _http.AcceptTcpClient(); }
                catch (Exception) { return; }
                ThreadPool.QueueUserWorkItem(delegate { Serve(client); });
            }
        }

        private void Serve(TcpClient client)
        {
            Uri callback = null;
            using (client)
            {
                try
                {
                    client.ReceiveTimeout = 5000;
                    HttpMessage m = HttpMessage.Read(client.GetStream());
                    string method = m.StartLine.Split(' ')[0];
                    Dictionary<string, string> headers = new Dictionary<string, string>();
                    headers["CONTENT-TYPE"] = "text/xml; charset=\"utf-8\"";
                    string status = "HTTP/1.1 200 OK", body = string.Empty;
                    if (method == "GET" && m.Second == "/description.xml")
                        body = Description();
                    else if (method == "GET" && m.Second == "/service.xml")
                        body = ServiceDescription();
                    else if (method == "SUBSCRIBE" && m.Second == "/event" && m["CALLBACK"].Length > 2)
                    {
                        // A subscription gets a new SID and a fixed 1800-second timeout. A renewal
                        // carries no CALLBACK and an UNSUBSCRIBE is a different method, so both
                        // get a 404 here. After the reply, only the initial event with SEQ 0 is
                        // sent: this class sends no later NOTIFY when Variables changes, unlike a
                        // UPnP device, which notifies its subscribers of each change.
                        callback = new Uri(m["CALLBACK"].Trim('<', '>'));
                        headers["SID"] = "uuid:" + Guid.NewGuid();
                        headers["TIMEOUT"] = "Second-1800";
                    }
                    else
                        status = "HTTP/1.1 404 Not Found";
                    HttpMessage.Write(client.GetStream(), HttpMessage.Format(status, headers, body));
                }
                catch (Exception) { return; }
            }
            // the initial event message of a subscription: every evented variable with its value
            if (callback != null && IsThisMachine(IPAddress.Parse(callback.Host)))
            {
                XElement set = new XElement(EventNs + "propertyset");
                foreach (KeyValuePair<string, string> v in Variables)
                    set.Add(new XElement(EventNs + "property", new XElement(v.Key, v.Value)));
                Dictionary<string, string> h = new Dictionary<string, string>();
                h["CONTENT-TYPE"] = "text/xml; charset=\"utf-8\"";
                h["NT"] = "upnp:event";
                h["NTS"] = "upnp:propchange";
                h["SEQ"] = "0";
                try { HttpMessage.Send("NOTIFY", callback, h, set.ToString()); }
                catch (Exception) { }
            }
        }

        private string Description()
        {
            XElement root = new XElement(DeviceNs + "root",
                new XElement(DeviceNs + "specVersion", new XElement(DeviceNs + "major", 1), new XElement(DeviceNs + "minor", 0)),
                new XElement(DeviceNs + "device",
                    new XElement(DeviceNs + "deviceType", DeviceType),
                    new XElement(DeviceNs + "friendlyName", FriendlyName),
                    new XElement(DeviceNs + "modelName", ModelName),
                    new XElement(DeviceNs + "serialNumber", SerialNumber),
                    new XElement(DeviceNs + "UDN", Udn),
                    new XElement(DeviceNs + "serviceList",
                        new XElement(DeviceNs + "service",
                            new XElement(DeviceNs + "serviceType", ServiceType),
                            new XElement(DeviceNs + "serviceId", ServiceId),
                            new XElement(DeviceNs + "SCPDURL", "/service.xml"),
                            new XElement(DeviceNs + "controlURL", "/control"),
                            new XElement(DeviceNs + "eventSubURL", "/event"))),
                    new XElement(DeviceNs + "presentationURL", "/")));
            return "<?xml version=\"1.0\"?>\r\n" + root;
        }

        private string ServiceDescription()
        {
            XElement table = new XElement(ServiceNs + "serviceStateTable");
            foreach (string name in Variables.Keys)
                table.Add(new XElement(ServiceNs + "stateVariable", new XAttribute("sendEvents", "yes"),
                    new XElement(ServiceNs + "name", name), new XElement(ServiceNs + "dataType", "string")));
            return "<?xml version=\"1.0\"?>\r\n" + new XElement(ServiceNs + "scpd",
                new XElement(ServiceNs + "specVersion", new XElement(ServiceNs + "major", 1), new XElement(ServiceNs + "minor", 0)),
                table);
        }
    }
}
