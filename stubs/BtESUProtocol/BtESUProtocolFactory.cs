// Stand-in for calravia.BtESUProtocol (not available): hands out the one ProtocolHelper of the process.
namespace calravia.BtESUProtocol
{
    public static class BtESUProtocolFactory
    {
        private static readonly ProtocolHelper _instance = new ProtocolHelper();

        /// <summary>
        /// Every step of the wizard talks to the device through this same helper.
        /// </summary>
        public static ProtocolHelper GetInstance()
        {
            return _instance;
        }
    }
}
