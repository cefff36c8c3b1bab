/*
 * Wraps one UPnP device found on the network, together with facts read from its description
 * document. The constructor copies the names from the device object and parses the description at
 * documentURL for the serial number, which is kept as the MAC address, and for a map from service
 * id to SCPD URL. Services are built only when the first VarChangedForward handler is attached.
 * Their change and death events then pass through OnVarChanged and OnVarDied, arguments unchanged,
 * to the handlers attached to this device.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using UPNPLib;

namespace CalraVia.Common.BtDRAF
{
    /// <summary>
    /// A CalraVia device found by UPnP, with its services. The MAC address is the serial number of its description.
    /// </summary>
    public class BtUPNPDevice
    {
        private string _udn;
        private string _friendlyName;
        private string _modelName;
        /// <summary>
        /// Stays empty when the description has no serialNumber element.
        /// </summary>
        private string _macAddress = string.Empty;
        private string _ipAddress;
        private IUPnPDevice _device;
        /// <summary>
        /// Filled by the constructor and read by CreateServices.
        /// </summary>
        private Dictionary<string, string> _scpdUrls = new Dictionary<string, string>();
        /// <summary>
        /// Null until CreateServices runs; a non-null list marks that the services are already
        /// built and subscribed.
        /// </summary>
        private List<BtUPNPService> _services;

        private ServiceVarChangedHandler ServiceVarChanged;
        private ServiceVarDiedHandler ServiceVarDied;

        public BtUPNPDevice(string documentURL, IUPnPDevice device, string ipAddress)
        {
            this._device = device;
            this._udn = device.UniqueDeviceName;
            this._friendlyName = device.FriendlyName;
            this._modelName = device.ModelName;
            this._ipAddress = ipAddress;

            XmlDocument doc = new XmlDocument();
            // The description is loaded synchronously from the URL, so a load or parse error
            // leaves the constructor with that exception.
            doc.Load(documentURL);

            XmlNamespaceManager mgr = new XmlNamespaceManager(doc.NameTable);
            // The queries match only elements in the UPnP device-1-0 namespace; a description in
            // another namespace gives no serial number and an empty service map.
            mgr.AddNamespace("uns", "urn:schemas-upnp-org:device-1-0");
            XmlNode serial = doc.SelectSingleNode("/uns:root/uns:device/uns:serialNumber", mgr);
            if (serial != null)
                this._macAddress = serial.InnerText.Trim();
            foreach (XmlNode srv in doc.SelectNodes("/uns:root/uns:device/uns:serviceList/uns:service", mgr))
            {
                XmlNode id = srv.SelectSingleNode("uns:serviceId", mgr);
                XmlNode scpd = srv.SelectSingleNode("uns:SCPDURL", mgr);
                // Services without a serviceId are skipped, a missing SCPDURL is stored as an
                // empty string, and a repeated id keeps the last URL.
                if (id != null)
                    this._scpdUrls[id.InnerText.Trim()] = scpd == null ? string.Empty : scpd.InnerText.Trim();
            }
        }

        #region PROPERTIES
        public string UDN
        {
            get { return this._udn; }
        }

        public string FriendlyName
        {
            get { return this._friendlyName; }
        }

        public string ModelName
        {
            get { return this._modelName; }
        }

        public string MacAddress
        {
            get { return this._macAddress; }
        }

        public string IpAddress
        {
            get { return this._ipAddress; }
        }
        #endregion

        #region EVENTS
        /// <summary>
        /// A service of the device died
        /// </summary>
        public event ServiceVarDiedHandler VarDiedForward
        {
            // Attaching here does not build the services, so death events arrive only after a
            // VarChangedForward handler has been attached.
            add { ServiceVarDied += value; }
            remove { ServiceVarDied -= value; }
        }

        /// <summary>
        /// A state variable of a service changed. The services are subscribed when the first handler is
        /// attached, so that no change is raised before someone listens.
        /// </summary>
        public event ServiceVarChangedHandler VarChangedForward
        {
            add { ServiceVarChanged += value; CreateServices(); }
            remove { ServiceVarChanged -= value; }
        }
        #endregion

        private void CreateServices()
        {
            // Runs once: later subscriptions reuse the list, and removing every handler leaves the
            // services subscribed.
            if (this._services != null)
                return;
            this._services = new List<BtUPNPService>();
            foreach (UPnPService s in this._device.Services)
            {
                string scpd;
                // An id absent from the description leaves scpd null, which is passed on as an
                // empty string.
                this._scpdUrls.TryGetValue(s.Id, out scpd);
                BtUPNPService bs = new BtUPNPService(this._udn, s, s.Id, scpd ?? string.Empty);
                bs.VarChanged += new ServiceVarChangedHandler(OnVarChanged);
                bs.VarDied += new ServiceVarDiedHandler(OnVarDied);
                this._services.Add(bs);
            }
        }

        private void OnVarChanged(string udn, string serviceID, string varName, string varValue)
        {
            if (ServiceVarChanged != null)
                ServiceVarChanged(udn, serviceID, varName, varValue);
        }

        private void OnVarDied(string udn, string serviceID)
        {
            if (ServiceVarDied != null)
                ServiceVarDied(udn, serviceID);
        }
    }
}
