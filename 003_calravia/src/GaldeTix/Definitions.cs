//REM UTILIZZARE il namespace GaldeTix
namespace GaldeTix
{
    /// <summary>
    /// Holds device enums and nothing else; the empty constructor only lets the class be
    /// instantiated.
    /// </summary>
    public class Definitions
    {
        public Definitions()
        { 
            //Costruttore
        }

        #region enum DEVICE
        //Prima i CatalogoEth poi i CatalogoSeriale
        //questa enum serve anche per Toolbox
        public enum DeviceCatalogEthOPEN
        {
            /// <summary>
            /// undefined is -1, so it can never collide with a real device, whose values start at 0
            /// and run without gaps.
            /// </summary>
            undefined = -1,
            F451 = 0,
            F451V = 1,
            MHSERVER = 2,
            MHGSM = 3,
            MH200 = 4,
            Telephone_communicator = 5,
            F452 = 6,
            F452V = 7,
            Porter_graphic_display = 8,
            Antitheft_control_panel = 9,
            GSM_Antitheft_control_panel = 10,
            MHSERVER2 = 11,
            F453AV = 12,
            H_L_N_NT4684 = 13,
            MHPOWERTV = 14,
            Gateway_KNX = 15,
            F453 = 16,
            INTERF2FIP = 17,
            LGRF452 = 18,
            LGRMH200 = 19,
            LGRH4684 = 20,
        }

        /// <summary>
        /// The same device names have different numbers than in DeviceCatalogEthOPEN (F452 is 6
        /// there and 4 here, MH200 is 4 there and 6 here), so a value must be converted by name,
        /// never by casting its number from one enum to the other.
        /// </summary>
        public enum DeviceCatalogSerialUSB
        {
            undefined = -1,
            F451 = 0,
            F451V = 1,
            MHSERVER = 2,
            F457_WAPSERVER = 3,
            F452 = 4,
            F452V = 5,
            MH200 = 6,
            H4684 = 7,
            F453 = 8,
            F453AV = 9,
            INTERF2FIP = 10,
            LGRF452 = 11,
            LGRMH200 = 12,
            LGRH4684 = 13,
        }
        #endregion
    }
}
