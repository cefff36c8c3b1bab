// Stand-in for the Windows UPnP COM library (UPNPLib): a device read from its description document over HTTP.
using System;
using System.Collections.Generic;
using System.Xml;

namespace UPNPLib
{
    /// <summary>
    /// A root device as its description document (fetched from the LOCATION of its SSDP answer) describes it.
    /// </summary>
    public class UPnPDeviceClass : UPnPDevice, IUPnPDeviceDocumentAccess
    {
        private const string DeviceNs = "urn:schemas-upnp-org:device-1-0";
        private readonly string _documentUrl;
        private readonly UPnPServices _services = new UPnPServices();

        internal UPnPDeviceClass(string documentUrl)
        {
            _documentUrl = documentUrl;
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(HttpMessage.Send("GET", new Uri(documentUrl), null, null).Body);
            XmlNamespaceManager ns = new XmlNamespaceManager(doc.NameTable);
            ns.AddNamespace("d", DeviceNs);

            Uri baseUri = new Uri(documentUrl);
            XmlNode urlBase = doc.SelectSingleNode("/d:root/d:URLBase", ns);
            if (urlBase != null && urlBase.InnerText.Trim().Length > 0)
                baseUri = new Uri(urlBase.InnerText.Trim());

            XmlNode device = doc.SelectSingleNode("/d:root/d:device", ns);
            if (device == null)
                throw new XmlException("No device in " + documentUrl);
            UniqueDeviceName = Text(device, "d:UDN", ns);
            FriendlyName = Text(device, "d:friendlyName", ns);
            ModelName = Text(device, "d:modelName", ns);
            string presentation = Text(device, "d:presentationURL", ns);
            PresentationURL = presentation.Length == 0 ? string.Empty : new Uri(baseUri, presentation).ToString();

            // Only the root device and its own services are read. Devices in a nested deviceList
            // are skipped, and there is no Children collection, unlike the Windows
            // UPnPDeviceClass.
            foreach (XmlNode s in device.SelectNodes("d:serviceList/d:service", ns))
            {
                string eventSub = Text(s, "d:eventSubURL", ns);
                _services.Add(new UPnPServiceClass(Text(s, "d:serviceId", ns),
                                                   eventSub.Length == 0 ? null : new Uri(baseUri, eventSub)));
            }
        }

        private static string Text(XmlNode parent, string path, XmlNamespaceManager ns)
        {
            XmlNode n = parent.SelectSingleNode(path, ns);
            return n == null ? string.Empty : n.InnerText.Trim();
        }

        public string UniqueDeviceName { get; private set; }
        public string FriendlyName { get; private set; }
        public string ModelName { get; private set; }
        public string PresentationURL { get; private set; }

        public UPnPServices Services
        {
            get { return _services; }
        }

        public string GetDocumentURL()
        {
            return _documentUrl;
        }

        /// <summary>The device said goodbye: each subscribed service of it has died.</summary>
        internal void Died()
        {
            foreach (UPnPServiceClass s in _services)
                s.Died();
        }
    }
}
