/*
 * Declares an empty class and a two-value check enum.
 */
namespace calravia.common.ProtocolInterop
{
    public class ProtocolInterop
    {
    }

    /// <summary>
    /// No member is 0, so default(CustomChecks) matches neither named value.
    /// </summary>
    public enum CustomChecks
    {
        ExtraCheckBeforeUpdateFirmware = 1,
        RecoveryUpdateBeforeUpdateFirmware = 2
    }
}
