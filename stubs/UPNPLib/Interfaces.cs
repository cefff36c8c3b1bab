// Stand-in for the Windows UPnP COM library (UPNPLib): the interfaces its callers use, with only the members they call.
using System;
using System.Collections;

namespace UPNPLib
{
    /// <summary>A device found on the network.</summary>
    public interface IUPnPDevice
    {
        string UniqueDeviceName { get; }
        string FriendlyName { get; }
        string ModelName { get; }
        string PresentationURL { get; }
        UPnPServices Services { get; }
    }

    public interface UPnPDevice : IUPnPDevice
    {
    }

    /// <summary>Access to the URL of the description document of a device.</summary>
    public interface IUPnPDeviceDocumentAccess
    {
        string GetDocumentURL();
    }

    /// <summary>A service of a device.</summary>
    public interface IUPnPService
    {
        string Id { get; }
        /// <summary>Subscribes to the service's events; the callback gets an IUPnPServiceCallback call per change.</summary>
        void AddCallback(object pUnkCallback);
    }

    public interface UPnPService : IUPnPService
    {
    }

    /// <summary>Receives the events of a service.</summary>
    public interface IUPnPServiceCallback
    {
        void StateVariableChanged(IUPnPService pus, string pcwszStateVarName, object vaValue);
        void ServiceInstanceDied(IUPnPService pus);
    }

    /// <summary>Receives the results of an asynchronous find.</summary>
    public interface IUPnPDeviceFinderCallback
    {
        void DeviceAdded(int lFindData, UPnPDevice pDevice);
        void DeviceRemoved(int lFindData, string bstrUDN);
        void SearchComplete(int lFindData);
    }

    /// <summary>The services of a device.</summary>
    public class UPnPServices : IEnumerable
    {
        private readonly ArrayList _services = new ArrayList();

        internal void Add(UPnPService service)
        {
            _services.Add(service);
        }

        public IEnumerator GetEnumerator()
        {
            return _services.GetEnumerator();
        }
    }
}
