// Stand-in for calravia.BtESUProtocol (not available): the enums and delegates the wizard 002 uses,
// written from its calls.
namespace calravia.BtESUProtocol
{
    /// <summary>
    /// The link a request goes over.
    /// </summary>
    public enum Protocol
    {
        Unspecified = -1,
        Serial = 0,
        ETHERNET = 1,
        USB = 2
    }

    /// <summary>
    /// Outcome of an operation. The wizard spells failure and abort two ways, both kept.
    /// </summary>
    public enum OpResult
    {
        Unspecified = -1,
        Success = 0,
        Fail = 1,
        Aborded = 2,
        Error = Fail,
        Aborted = Aborded
    }

    /// <summary>
    /// Kind of a progress report.
    /// </summary>
    public enum OpType
    {
        Info = 0,
        Progress = 1,
        Steps = 2,
        ProgressBar = 3,
        UserInteraction = 4
    }

    public delegate void ReportProgressHandler(OpType operationType, int percentage, int operationCode, string arg);

    public delegate void EndFindAvailableSerialPortsHandler(OpResult operationResult, int resultCode);
}
