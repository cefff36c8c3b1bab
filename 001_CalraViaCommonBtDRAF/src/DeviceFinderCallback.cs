/*
 * Adapts the UPnP finder callback interface to .NET events. Each finder call is turned into an
 * event raised with this object as sender, and nothing happens when no handler is attached. The
 * find handle argument is not passed on, so a handler cannot tell which search a call belongs to.
 */
using System;
using UPNPLib;

namespace CalraVia.Common.BtDRAF
{
    /// <summary>
    /// Arguments of a device finder event
    /// </summary>
    public class DeviceFinderArgs : EventArgs
    {
        private string _udn;

        public DeviceFinderArgs(string udn)
        {
            _udn = udn;
        }

        public string UDN
        {
            get { return _udn; }
        }
    }

    /// <summary>
    /// Receives the results of an asynchronous UPnP find and raises them as events
    /// </summary>
    public class DeviceFinderCallback : IUPnPDeviceFinderCallback
    {
        #region Events

        public event UPxDelegateADD UPxDeviceAdded;

        public event UPxDelegate UPxDeviceRemoved;

        public event UPxDelegate UPxSearchComplete;

        #endregion Events

        #region IUPnPDeviceFinderCallback Members

        public void DeviceAdded(int lFindData, UPnPDevice pDevice)
        {
            if (UPxDeviceAdded != null)
                UPxDeviceAdded(this, pDevice);
        }

        public void DeviceRemoved(int lFindData, string bstrUDN)
        {
            if (UPxDeviceRemoved != null)
                UPxDeviceRemoved(this, new DeviceFinderArgs(bstrUDN));
        }

        public void SearchComplete(int lFindData)
        {
            // Search completion carries an empty UDN, since no single device is concerned.
            if (UPxSearchComplete != null)
                UPxSearchComplete(this, new DeviceFinderArgs(string.Empty));
        }

        #endregion IUPnPDeviceFinderCallback Members
    }
}
