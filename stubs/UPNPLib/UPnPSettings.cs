// Stand-in for the Windows UPnP COM library (UPNPLib): the network settings of this replacement.
// Each value may be given in the program's .config appSettings ("UPNPLib.<Name>").
using System;
using System.Configuration;
using System.Net;

namespace UPNPLib
{
    /// <summary>
    /// Addresses and times used by the SSDP search and the event subscriptions. The defaults point at this machine.
    /// </summary>
    public static class UPnPSettings
    {
        /// <summary>Local address the searches are sent from and the event callbacks listen on.</summary>
        internal static readonly string InterfaceAddress = Read("InterfaceAddress", "127.0.0.1");
        /// <summary>SSDP multicast group (or a unicast address of this machine).</summary>
        internal static readonly string SsdpAddress = Read("SsdpAddress", "239.255.255.250");
        /// <summary>SSDP port.</summary>
        internal static readonly int SsdpPort = int.Parse(Read("SsdpPort", "1900"));
        /// <summary>Seconds a search waits for answers (the MX of the M-SEARCH).</summary>
        internal static readonly int SearchSeconds = int.Parse(Read("SearchSeconds", "3"));

        private static string Read(string name, string defaultValue)
        {
            string value = null;
            try { value = ConfigurationManager.AppSettings["UPNPLib." + name]; }
            catch (ConfigurationException) { }
            return string.IsNullOrEmpty(value) ? defaultValue : value;
        }

        internal static IPAddress Interface
        {
            get { return IPAddress.Parse(InterfaceAddress); }
        }

        internal static IPAddress Ssdp
        {
            get { return IPAddress.Parse(SsdpAddress); }
        }

        internal static bool IsMulticast(IPAddress a)
        {
            byte first = a.GetAddressBytes()[0];
            return first >= 224 && first <= 239;
        }
    }
}
