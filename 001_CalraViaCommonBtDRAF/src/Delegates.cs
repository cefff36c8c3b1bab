using System;
using System.Xml;
using UPNPLib;

namespace CalraVia.Common.BtDRAF
{
    #region BTDRAF EVENTS
    /// <summary>
    /// A search (or a wait after a change) starts
    /// </summary>
    public delegate void StartWaitHandler();
    /// <summary>
    /// A search (or a wait after a change) ends
    /// </summary>
    public delegate void StopWaitHandler();
    /// <summary>
    /// A CalraVia device was found: its "device" row as XML
    /// </summary>
    public delegate void DeviceAddedHandler(XmlElement device);
    /// <summary>
    /// A CalraVia device left the network
    /// </summary>
    public delegate void UPNPDeviceRemovedHandler(string udn);
    /// <summary>
    /// A state variable of a device changed: its "service" row as XML
    /// </summary>
    public delegate void VarChangedHandler(XmlElement variable);
    #endregion

    #region SERVICE EVENTS
    public delegate void ServiceVarChangedHandler(string udn, string serviceID, string varName, string varValue);
    public delegate void ServiceVarDiedHandler(string udn, string serviceID);
    public delegate void StateVariableChangedDelegate(object sender, IUPnPService pus, string pcwszStateVarName, object vaValue, string deviceID);
    public delegate void ServiceInstanceDiedDelegate(object sender, IUPnPService pus);
    #endregion

    #region FINDER EVENTS
    public delegate void UPxDelegateADD(object sender, IUPnPDevice e);
    public delegate void UPxDelegate(object sender, DeviceFinderArgs e);
    #endregion
}
