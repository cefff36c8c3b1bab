using System;
using System.Text.RegularExpressions;

namespace calravia.common.GeneralParameters.Utility
{
    /// <summary>
    /// Formati controllati da RegExValidate.
    /// </summary>
    enum ValidationTypes
    {
        IPAddress
    }

    /// <summary>
    /// Controllo di un valore con l'espressione regolare del suo formato.
    /// </summary>
    static class RegExValidate
    {
        /// <summary>Indirizzo IPv4 puntato: quattro numeri da 0 a 255.</summary>
        private const string IPAddressPattern =
            @"^(25[0-5]|2[0-4][0-9]|1[0-9][0-9]|[1-9]?[0-9])(\.(25[0-5]|2[0-4][0-9]|1[0-9][0-9]|[1-9]?[0-9])){3}$";

        public static bool Process(ValidationTypes type, string value)
        {
            switch (type)
            {
                case ValidationTypes.IPAddress:
                    return Regex.IsMatch(value, IPAddressPattern);
                default:
                    return false;
            }
        }
    }
}
