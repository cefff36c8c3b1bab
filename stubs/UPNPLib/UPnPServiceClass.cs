// Stand-in for the Windows UPnP COM library (UPNPLib): a service of a device, with its events received by
// a GENA subscription (SUBSCRIBE to the service's eventSubURL, NOTIFY messages to a local callback listener).
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Xml;

namespace UPNPLib
{
    /// <summary>
    /// Unlike the Windows UPnPService, this stub has no InvokeAction, QueryStateVariable,
    /// ServiceTypeIdentifier or LastTransportStatus. It only reports the changed variables and,
    /// through Died, the loss of its device.
    /// </summary>
    public class UPnPServiceClass : UPnPService
    {
        private readonly Uri _eventSubUrl;
        private readonly List<IUPnPServiceCallback> _callbacks = new List<IUPnPServiceCallback>();
        private bool _subscribed;

        internal UPnPServiceClass(string id, Uri eventSubUrl)
        {
            Id = id;
            _eventSubUrl = eventSubUrl;
        }

        public string Id { get; private set; }

        public void AddCallback(object pUnkCallback)
        {
            IUPnPServiceCallback cb = pUnkCallback as IUPnPServiceCallback;
            if (cb == null)
                throw new ArgumentException("The callback does not implement IUPnPServiceCallback");
            lock (_callbacks)
            {
                _callbacks.Add(cb);
                if (_subscribed || _eventSubUrl == null)
                    return;
                _subscribed = true;
            }
            string path = EventListener.Register(this);
            Dictionary<string, string> h = new Dictionary<string, string>();
            h["CALLBACK"] = "<http://" + UPnPSettings.InterfaceAddress + ":" + EventListener.Port + path + ">";
            h["NT"] = "upnp:event";
            h["TIMEOUT"] = "Second-1800";
            HttpMessage.Send("SUBSCRIBE", _eventSubUrl, h, null);
        }

        /// <summary>A NOTIFY of the device: each property of the property set is a changed variable.</summary>
        internal void Notify(string body)
        {
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(body);
            XmlNamespaceManager ns = new XmlNamespaceManager(doc.NameTable);
            ns.AddNamespace("e", "urn:schemas-upnp-org:event-1-0");
            foreach (XmlNode v in doc.SelectNodes("/e:propertyset/e:property/*", ns))
                foreach (IUPnPServiceCallback cb in Callbacks())
                    Call(delegate { cb.StateVariableChanged(this, v.LocalName, v.InnerText); });
        }

        internal void Died()
        {
            foreach (IUPnPServiceCallback cb in Callbacks())
                Call(delegate { cb.ServiceInstanceDied(this); });
        }

        private IUPnPServiceCallback[] Callbacks()
        {
            lock (_callbacks) return _callbacks.ToArray();
        }

        /// <summary>An exception of a callback stays with the callback, as a failed COM call would.</summary>
        internal static void Call(ThreadStart call)
        {
            try { call(); }
            catch (Exception) { }
        }

        /// <summary>The local HTTP listener that receives the NOTIFY messages of every subscription.</summary>
        private static class EventListener
        {
            private static readonly object Sync = new object();
            private static readonly Dictionary<string, UPnPServiceClass> Paths = new Dictionary<string, UPnPServiceClass>();
            private static TcpListener _listener;
            public static int Port;

            public static string Register(UPnPServiceClass service)
            {
                lock (Sync)
                {
                    if (_listener == null)
                    {
                        _listener = new TcpListener(UPnPSettings.Interface, 0);
                        _listener.Start();
                        Port = ((IPEndPoint)_listener.LocalEndpoint).Port;
                        Thread t = new Thread(Accept);
                        t.IsBackground = true;
                        t.Start();
                    }
                    string path = "/event/" + (Paths.Count + 1);
                    Paths[path] = service;
                    return path;
                }
            }

            private static void Accept()
            {
                while (!ProgramEnd.Reached)
                {
                    if (!_listener.Server.Poll(200000, SelectMode.SelectRead))
                        continue;
                    TcpClient client = _listener.AcceptTcpClient();
                    ThreadPool.QueueUserWorkItem(delegate { Serve(client); });
                }
            }

            private static void Serve(TcpClient client)
            {
                using (client)
                {
                    try
                    {
                        client.ReceiveTimeout = 5000;
                        HttpMessage m = HttpMessage.Read(client.GetStream());
                        UPnPServiceClass service;
                        lock (Sync) Paths.TryGetValue(m.Second, out service);
                        HttpMessage.Write(client.GetStream(), HttpMessage.Format(service == null ? "HTTP/1.1 412 Precondition Failed" : "HTTP/1.1 200 OK", null, string.Empty));
                        if (service != null && m.StartLine.StartsWith("NOTIFY", StringComparison.Ordinal))
                            service.Notify(m.Body);
                    }
                    catch (Exception) { }
                }
            }
        }
    }
}
