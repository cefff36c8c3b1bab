namespace calravia.Plugins.AutomationAddress
{
    /// <summary>
    /// Which automation addresses a caller accepts. Unicast: one device only, a point-to-point
    /// address; worldwide: also the addresses that reach many devices at once (general, room and
    /// group). Point-to-point addresses are accepted when the utility is built with
    /// isPointToPoint.
    /// </summary>
    public enum AddressType
    {
        Unicast = 0,
        worldwide = 1
    }

    /// <summary>
    /// The kind of an automation address: "0" general, "1".."9" a room, "#1".."#9" a group, two
    /// digits "A PL" (room 0-9, light point 1-9) one device. Undefined only while parsing.
    /// </summary>
    public enum AutomationAddressKind
    {
        Undefined = -1,
        General = 0,
        Room = 1,
        Group = 2,
        PointToPoint = 3
    }
}
