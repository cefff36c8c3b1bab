/*
 * Discovers UPnP root devices on the network, keeps only those whose description declares a
 * deviceType starting with a configured prefix, and records them and their state variables in a
 * two-table DataSet mirrored as XML. Refresh clears the tables and starts an asynchronous search
 * through the UPnP device finder. Finder callbacks add or remove device rows and raise DeviceAdded
 * or DeviceRemoved with the row's XML element. ServiceFinderCallback and BtUPNPService turn UPnP
 * service notifications into UDN-tagged events, and BtDRAF upserts the reported values into the
 * service table before raising VarChanged. After a search completes, any further activity opens a
 * restartable quiet window that is bracketed by the StartWait and StopWait events.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Xml;
using System.Timers;
using System.Threading;
using System.IO;
using System.Reflection;
using System.Data;
using UPNPLib;
using CalraVia.Logging.BtLogger;

namespace CalraVia.Common.BtDRAF
{
    /// <summary>
    /// Wraps one UPnP service of a device and re-raises its notifications tagged with the device
    /// UDN and service id. The callback is registered in the constructor, so events can arrive as
    /// soon as construction finishes.
    /// </summary>
    public class BtUPNPService
    {
        private string _udn = string.Empty;
        private string _serviceId = string.Empty;
        private string _SCPDURL = string.Empty;
        private UPNPLib.UPnPService _service;

        private delegate void ServiceInstanceDiedHandler(object sender, UPNPLib.IUPnPService pus);
        private delegate void StateVariableChangedHandler(object sender, UPNPLib.IUPnPService pus,
                                                         string pcwszStateVarName, object vaValue, string deviceID);
        /// <summary>
        /// Backing delegates for the VarChanged and VarDied events below; the explicit add/remove
        /// accessors just combine handlers into these fields.
        /// </summary>
        private ServiceVarChangedHandler ServiceVarChanged;
        private ServiceVarDiedHandler ServiceVarDied;
        /// <summary>
        /// Held in a field so the callback object handed to the COM service stays referenced by
        /// this wrapper.
        /// </summary>
        private ServiceFinderCallback upnpSvcFinderCb;

        public event ServiceVarChangedHandler VarChanged
        {
            add { ServiceVarChanged += value; }
            remove { ServiceVarChanged -= value; }
        }

        public event ServiceVarDiedHandler VarDied
        {
            add { ServiceVarDied += value; }
            remove { ServiceVarDied -= value; }
        }

        public BtUPNPService(string udn, UPNPLib.UPnPService service, string serviceID, string SCPDURL)
        {
            this._udn = udn;
            this._service = service;
            this._serviceId = serviceID;
            this._SCPDURL = SCPDURL;

            // Registering here means handlers attached to VarChanged or VarDied after construction
            // can miss notifications that fire before they are attached.
            CreateVariableManagerAsync();
        }

        /// <summary>
        /// Creates a ServiceFinderCallback bound to this device's UDN, subscribes to its two
        /// events, then passes it to IUPnPService.AddCallback so UPnP pushes state changes and
        /// service death to it.
        /// </summary>
        private void CreateVariableManagerAsync()
        {
            ////create finder callback
            upnpSvcFinderCb = new ServiceFinderCallback(this._udn);

            ////set the callbacks
            upnpSvcFinderCb.UPnPStateVariableChanged += new StateVariableChangedDelegate(upnpSvcFinderCb_UPnPStateVariableChanged);
            upnpSvcFinderCb.UPnPServiceInstanceDied += new ServiceInstanceDiedDelegate(upnpSvcFinderCb_UPnPServiceInstanceDied);
            //// add the callback object to the service
            ((UPNPLib.IUPnPService)this._service).AddCallback(upnpSvcFinderCb);
        }

        /// <summary>
        /// Drops the sender and COM service arguments and forwards only the UDN and service id,
        /// which are the keys BtDRAF uses in its service table.
        /// </summary>
        private void upnpSvcFinderCb_UPnPServiceInstanceDied(object sender, UPNPLib.IUPnPService pus)
        {
            if (ServiceVarDied != null)
                ServiceVarDied(this._udn, _serviceId);
        }

        /// <summary>
        /// Converts the variant value to a string with ToString, because the service table stores
        /// every value as text.
        /// </summary>
        private void upnpSvcFinderCb_UPnPStateVariableChanged(object sender, UPNPLib.IUPnPService pus, string pcwszStateVarName, object vaValue, string deviceID)
        {
            if (ServiceVarChanged != null)
                ServiceVarChanged(this._udn, _serviceId, pcwszStateVarName, vaValue.ToString());
        }
    }

    /// <summary>
    /// Public entry point: owns the device finder, the quiet-period timer, the logger and the
    /// DataSet, and exposes device and service data as XML documents.
    /// </summary>
    public class BtDRAF
    {
        #region VARIABLES ECHELON

        /// <summary>
        /// Assembly name, passed as the source tag of every log entry this class writes.
        /// </summary>
        private string glAssemblyName = Assembly.GetExecutingAssembly().GetName().Name;

        /// <summary>
        /// Prefix that a device's deviceType must start with for the device to be kept. It is the
        /// default for BtDeviceId.
        /// </summary>
        public const string BTDEVICEIDSTR = "urn:schemas-calravia-it:device";

        private BtLogger glLogger;

        /// <summary>
        /// Prefix actually compared in IsUPNPBtDevice; change it through BtDeviceId before calling
        /// Refresh so that it applies to the next search.
        /// </summary>
        private string glBtDeviceId = BTDEVICEIDSTR;
        /// <summary>
        /// Quiet-period length in milliseconds (0x1388 is 5000), inside the 1000 to 30000 range
        /// that MinWaitTime enforces.
        /// </summary>
        private uint glWaitTime = 0x1388;

        #region TIMER
        /// <summary>
        /// Quiet-period timer. Its Elapsed handler disables it, so although System.Timers.Timer
        /// repeats by default it behaves as a one-shot that the callbacks restart.
        /// </summary>
        private System.Timers.Timer glWaitTimer;
        public const uint WAITTIME = 0x1388;

        #endregion

        #region EVENTS
        public event StartWaitHandler StartWait;

        public event StopWaitHandler StopWait;

        public event DeviceAddedHandler DeviceAdded;

        public event UPNPDeviceRemovedHandler DeviceRemoved;

        public event VarChangedHandler VarChanged;

        public event ServiceVarDiedHandler VarDied;

        #endregion

        #region SORTEDLIST

        /// <summary>
        /// Static, so its contents are shared by every BtDRAF instance. It maps UDN to the
        /// BtUPNPDevice object whose forward events are wired to this class. Entries are added and
        /// removed alongside the device rows.
        /// </summary>
        static private SortedList glUPNPDevicesSortedListTest = new SortedList();
        #endregion

        #region UPExPLUS
        UPnPDeviceFinderClass glUPNPFinder;
        DeviceFinderCallback glUPNPFinderCallback;
        /// <summary>
        /// Static, so all instances see one flag. True means idle: Refresh sets it false, and the
        /// finder's search-complete callback sets it true again. GetDevices and GetServices return
        /// empty results while it is false.
        /// </summary>
        static Boolean glSearchCompleted = true;
        /// <summary>
        /// Search handle returned by CreateAsyncFind and passed to StartAsyncFind.
        /// </summary>
        int glFindData;
        /// <summary>
        /// Lock taken by the four finder and service callbacks so that their table updates and
        /// timer handling do not interleave.
        /// </summary>
        object glSyncRoot = new Object();

        #endregion

        #region DOM
        /// <summary>
        /// DataSet named "upnpdata" holding the "device" and "service" tables. glXmlDataConverter
        /// wraps it so any row can be returned as an XML element.
        /// </summary>
        DataSet glUPNPDataSet;
        DataTable glDeviceTable;
        DataTable glServiceTable;
        DataColumn glDevColUDN;
        DataColumn glDevColMAC;
        DataColumn glDevColIP;
        DataColumn glDevColFriendlyName;
        DataColumn glDevColModelName;
        DataColumn glServColUDN;
        DataColumn glServColService;
        DataColumn glServColVariable;
        DataColumn glServColValue;
        /// <summary>
        /// Kept in sync with glUPNPDataSet. GetElementFromRow yields the element that the events
        /// and query methods hand out.
        /// </summary>
        XmlDataDocument glXmlDataConverter;
        #endregion

        #endregion

        #region ECHELON PROPERTIES
        /// <summary>
        /// Get/Set CalraVia device identification string
        /// </summary>
        public string BtDeviceId
        {
            get { return this.glBtDeviceId; }
            set { this.glBtDeviceId = value; }
        }
        /// <summary>
        /// Get/Set minimum search time
        /// </summary>
        public uint MinWaitTime
        {
            get { return this.glWaitTime; }
            set
            {
                // Clamps to 1000..30000 ms: 500 becomes 1000, 45000 becomes 30000 and 8000 stays
                // 8000.
                if (value < 1000)
                    this.glWaitTime = 1000;
                else if (value > 30000)
                    this.glWaitTime = 30000;
                else
                    this.glWaitTime = value;

                // Applies the new length to the timer at once; every constructor creates the timer
                // through InitializeBtDRAF before this setter can be called.
                this.glWaitTimer.Interval = this.glWaitTime;
            }
        }
        /// <summary>
        /// Get/Set logging on BtDRAF
        /// </summary>
        public bool IsLogging
        {
            get { return this.glLogger.IsLogging(); }
            // Starts or stops the underlying logger. The default constructor does not start it, so
            // logging stays off until this is set to true.
            set { if (value) this.glLogger.StartLog(); else this.glLogger.StopLog(); }
        }
        /// <summary>
        /// Get search status
        /// </summary>
        public bool IsReady
        {
            // True when no search is running, as read from the shared static flag.
            get { return glSearchCompleted; }
        }
        #endregion

        /// <summary>
        /// Called by every constructor. It wires the finder callbacks, builds the two-table schema,
        /// attaches the XML view and creates the quiet-period timer.
        /// </summary>
        private void InitializeBtDRAF()
        {

            this.glUPNPFinderCallback = new DeviceFinderCallback();
            this.glUPNPFinder = new UPnPDeviceFinderClass();

            // Routes the finder's three notifications (device added, device removed, search
            // complete) to this instance's handlers.
            this.glUPNPFinderCallback.UPxDeviceAdded += new UPxDelegateADD(UPNPFinderCb_DeviceAdded);
            this.glUPNPFinderCallback.UPxDeviceRemoved += new UPxDelegate(UPNPFinderCb_DeviceRemoved);
            this.glUPNPFinderCallback.UPxSearchComplete += new UPxDelegate(UPNPFinderCb_SearchComplete);

            #region DOM
            glUPNPDataSet = new DataSet();
            glDeviceTable = new DataTable();
            glServiceTable = new DataTable();

            glUPNPDataSet.DataSetName = "upnpdata";
            glUPNPDataSet.Tables.AddRange(new DataTable[] { glDeviceTable, glServiceTable });

            #region DEVICETABLE

            //Device Column UDN
            glDevColUDN = new DataColumn();
            glDevColMAC = new DataColumn();
            glDevColIP = new DataColumn();
            glDevColModelName = new DataColumn();
            glDevColFriendlyName = new DataColumn();

            // Column order must match the five-value arrays that AddDevice passes to Rows.Add:
            // udn, mac, ip, modelname, friendlyname.
            glDeviceTable.Columns.AddRange(new DataColumn[] { glDevColUDN, glDevColMAC, glDevColIP, glDevColModelName, glDevColFriendlyName });
            // UDN is the key used by Rows.Contains and Rows.Find when AddDevice skips duplicates
            // and RemoveDevice locates a row.
            glDeviceTable.PrimaryKey = new DataColumn[] { glDevColUDN };

            glDeviceTable.TableName = "device";

            // Key and address columns reject DBNull and default to an empty string. The modelname
            // and friendlyname columns keep the default settings.
            glDevColUDN.AllowDBNull = false;
            glDevColUDN.ColumnName = "udn";
            glDevColUDN.DefaultValue = "";

            glDevColMAC.AllowDBNull = false;
            glDevColMAC.ColumnName = "mac";
            glDevColMAC.DefaultValue = "";

            glDevColIP.AllowDBNull = false;
            glDevColIP.ColumnName = "ip";
            glDevColIP.DefaultValue = "";

            glDevColModelName.ColumnName = "modelname";
            glDevColFriendlyName.ColumnName = "friendlyname";

            #endregion

            #region SERVICETABLE

            glServColUDN = new DataColumn();
            glServColService = new DataColumn();
            glServColVariable = new DataColumn();
            glServColValue = new DataColumn();

            glServiceTable.Columns.AddRange(new DataColumn[] { glServColUDN, glServColService, glServColVariable, glServColValue });
            // Composite key (udn, serviceid, variable), so each state variable of each service on
            // each device has at most one row; UPNPStateVariableChangedForward relies on it to
            // upsert.
            glServiceTable.PrimaryKey = new DataColumn[] { glServColUDN, glServColService, glServColVariable };

            glServiceTable.TableName = "service";

            glServColUDN.AllowDBNull = false;
            glServColUDN.ColumnName = "udn";
            glServColUDN.DefaultValue = "";

            glServColService.AllowDBNull = false;
            glServColService.ColumnName = "serviceid";
            glServColService.DefaultValue = "";

            glServColVariable.AllowDBNull = false;
            glServColVariable.ColumnName = "variable";
            glServColVariable.DefaultValue = "";

            // Value is non-null text; the forwarding code always writes the string it is given.
            glServColValue.AllowDBNull = false;
            glServColValue.ColumnName = "value";
            glServColValue.DefaultValue = "";

            #endregion

            // The XML view must be created after the schema is complete, because the row elements
            // it produces follow the table and column names set above.
            glXmlDataConverter = new XmlDataDocument(glUPNPDataSet);
            // Turns off DataSet-wide constraint enforcement.
            glXmlDataConverter.DataSet.EnforceConstraints = false;
            #endregion

            // Created disabled, since a new System.Timers.Timer does not start until Enabled is
            // set.
            glWaitTimer = new System.Timers.Timer(this.glWaitTime);
            glWaitTimer.Elapsed += new ElapsedEventHandler(this.OnWaitTimeElapsed);
        }

        private void OnWaitTimeElapsed(object source, ElapsedEventArgs e)
        {
            // Disabling first makes each quiet window fire once; later activity re-enables it.
            glWaitTimer.Enabled = false;

            // StopWait is raised only when the search is idle; while Refresh's search runs,
            // SearchComplete is what ends the wait.
            if (glSearchCompleted)
                if (StopWait != null)
                    StopWait();
        }
        /// <summary>
        /// Callback for search UPnP device finish
        /// </summary>
        private void UPNPFinderCb_SearchComplete(object sender, DeviceFinderArgs e)
        {
            try
            {
                // Stops any pending quiet window and marks the search idle, so later device or
                // variable activity starts fresh windows.
                this.glWaitTimer.Enabled = false;
                glSearchCompleted = true;

                if (StopWait != null)
                    StopWait();

                glLogger.AppendSLL(glAssemblyName, "UPNPFinderCb_SearchComplete", "Stop search");
            }
            catch (Exception ex)
            {
                glLogger.AppendMLL(glAssemblyName, "UPNPFinderCb_DeviceRemoved",
                                "Exception", ex.Message.ToString() + "\r\n" + ex.StackTrace.ToString());
            }
        }

        /// <summary>
        /// Callback for add UPnP device
        /// </summary>
        private void UPNPFinderCb_DeviceAdded(object sender, IUPnPDevice e)
        {
            // Held for the whole handler, including AddDevice, whose description download can take
            // time and blocks the other callbacks.
            Monitor.Enter(glSyncRoot);
            try
            {

                // Only after a search finishes: if a window is already open, resetting Interval
                // restarts its countdown; otherwise the timer starts and StartWait fires. Example:
                // with 5000 ms, events at 0 s and 3 s give one StartWait, and StopWait comes about
                // 8 s in.
                if (glSearchCompleted)
                {
                    if (this.glWaitTimer.Enabled)
                        this.glWaitTimer.Interval = this.glWaitTime;
                    else
                    {
                        this.glWaitTimer.Enabled = true;
                        if (StartWait != null)
                            StartWait();
                    }
                }

                // The second argument passes the current search state to AddDevice.
                this.AddDevice(e, glSearchCompleted);
                glLogger.AppendSLL(glAssemblyName, "UPNPFinderCb_DeviceAdded", "UPNP device found: " + e.UniqueDeviceName.ToString());
            }
            catch (Exception ex)
            {
                glLogger.AppendMLL(glAssemblyName, "UPNPFinderCb_DeviceAdded",
                                "Exception", ex.Message.ToString() + "\r\n" + ex.StackTrace.ToString());
            }
            finally
            {
                Monitor.Exit(glSyncRoot);
            }
        }
        /// <summary>
        /// Callback for remove UPnP device
        /// </summary>
        private void UPNPFinderCb_DeviceRemoved(object sender, DeviceFinderArgs e)
        {
            Monitor.Enter(glSyncRoot);
            try
            {
                string UDN;

                // Same quiet-window handling as for an added device, so removals after the search
                // also bracket their activity with StartWait and StopWait.
                if (glSearchCompleted)
                {
                    if (this.glWaitTimer.Enabled)
                        this.glWaitTimer.Interval = this.glWaitTime;
                    else
                    {
                        this.glWaitTimer.Enabled = true;
                        if (StartWait != null)
                            StartWait();
                    }
                }

                UDN = e.UDN;
                // RemoveDevice ignores UDNs that are not in the device table, such as devices that
                // were filtered out.
                RemoveDevice(UDN);
                glLogger.AppendSLL(glAssemblyName, "UPNPFinderCb_DeviceRemoved", "UPNP device removed: " + UDN);

            }
            catch (Exception ex)
            {
                glLogger.AppendMLL(glAssemblyName, "UPNPFinderCb_DeviceRemoved",
                                "Exception", ex.Message.ToString() + "\r\n" + ex.StackTrace.ToString());
            }
            finally
            {
                Monitor.Exit(glSyncRoot);
            }
        }
        /// <summary>
        /// Callback for forwarding UPnP service instance
        /// </summary>
        private void UPNPServiceInstanceDiedForward(string udn, string serviceID)
        {
            // Same locking and quiet-window handling as the device callbacks; service death does
            // not change the tables.
            Monitor.Enter(glSyncRoot);

            try
            {
                if (glSearchCompleted)
                {
                    if (this.glWaitTimer.Enabled)
                        this.glWaitTimer.Interval = this.glWaitTime;
                    else
                    {
                        this.glWaitTimer.Enabled = true;
                        if (StartWait != null)
                            StartWait();
                    }
                }

                // The UDN and service id are passed to subscribers as they arrive.
                if (VarDied != null)
                    VarDied(udn, serviceID);

                glLogger.AppendMLL(glAssemblyName, "UPNPServiceInstanceDiedForward", "Service died", "UDN: " + udn + "\r\nService: " + serviceID);
            }
            catch (Exception ex)
            {
                glLogger.AppendMLL(glAssemblyName, "UPNPServiceInstanceDiedForward", "Exception",
                                    ex.Message.ToString() + "\r\n" + ex.StackTrace.ToString());
            }
            finally
            {
                Monitor.Exit(glSyncRoot);
            }
        }
        /// <summary>
        /// Callback for forwarding UPnP state variable changed
        /// </summary>
        private void UPNPStateVariableChangedForward(string udn, string serviceID, string varName, string varValue)
        {
            Monitor.Enter(glSyncRoot);

            try
            {
                if (glSearchCompleted)
                {
                    if (this.glWaitTimer.Enabled)
                        this.glWaitTimer.Interval = this.glWaitTime;
                    else
                    {
                        this.glWaitTimer.Enabled = true;
                        if (StartWait != null)
                            StartWait();
                    }
                }

                // Upsert: if a row with key (udn, serviceID, varName) exists, only its value
                // changes; otherwise a four-column row is added. Either way the element of that
                // row is raised.
                string[] param = { udn, serviceID, varName, varValue };
                DataRow dr = glServiceTable.Rows.Find(new object[] { udn, serviceID, varName });
                if (dr != null)
                    dr[glServColValue] = varValue;
                else
                    dr = glServiceTable.Rows.Add(param);
                // The element comes from the live XML view, so it reflects the value just written.
                XmlElement elt = glXmlDataConverter.GetElementFromRow(dr);

                if (VarChanged != null)
                    VarChanged(elt);

                glLogger.AppendMLL(glAssemblyName, "UPnPStateVariableChangedForward",
                                "Variable changes value", "UDN: " + udn +
                                      "\r\nService: " + serviceID +
                                      "\r\nVariable: " + varName +
                                      "\r\nValue: " + varValue);
            }
            catch (Exception ex)
            {
                glLogger.AppendMLL(glAssemblyName, "UPNPStateVariableChangedForward", "Exception",
                                ex.Message.ToString() + "\r\n" + ex.StackTrace.ToString());
            }
            finally
            {
                Monitor.Exit(glSyncRoot);
            }
        }

        /// <summary>
        /// Verifica che devicetype abbia il segmento anche: `urn:schemas-calravia-it:device´
        /// </summary>
        private bool IsUPNPBtDevice(string URL)
        {
            XmlDocument doc = new XmlDocument();
            XmlReaderSettings settings = new XmlReaderSettings();
            // Ignores any DTD in the fetched description so the load goes ahead without processing
            // it.
            settings.DtdProcessing = DtdProcessing.Ignore;
            using (XmlReader reader = XmlReader.Create(URL, settings))
                doc.Load(reader);

            XmlNamespaceManager mgr = new XmlNamespaceManager(doc.NameTable);
            // Descriptions use the standard UPnP device namespace, so the XPath steps need this
            // prefix to match.
            mgr.AddNamespace("uns", "urn:schemas-upnp-org:device-1-0");
            XmlNode nd = doc.SelectSingleNode("//uns:root//uns:device//uns:deviceType", mgr);

            if (nd != null)
            {
                if (nd.InnerText.Substring(0, glBtDeviceId.Length) == glBtDeviceId)
                    return true;
                else
                    return false;
            }
            // A description without a deviceType element is treated as not a matching device.
            return false;
        }
        /// <summary>
        /// Add an UPnP device to device list and build the XML DOM of device 
        /// </summary>
        private void AddDevice(IUPnPDevice e, bool rebuildPrp)
        {
            try
            {
                // The document-access interface of the device supplies the description URL for the
                // filter and for the wrapper.
                IUPnPDeviceDocumentAccess doca = (IUPnPDeviceDocumentAccess)e;
                string ipAddr = e.PresentationURL;
                // Devices without a presentation URL are skipped before any network fetch.
                if (String.IsNullOrEmpty(ipAddr))
                {
                    glLogger.AppendSLL(glAssemblyName, "AddDevice", "IP Address Null: Add device failed.");
                    return;
                }

                ipAddr = ipAddr.Replace("http://", String.Empty);
                ipAddr = ipAddr.Replace("/", String.Empty);
                if (ipAddr.IndexOf(':') >= 0)
                    ipAddr = ipAddr.Substring(0, ipAddr.IndexOf(':'));

                // Fetches the description over the network for the filter; the wrapper below
                // receives the same URL.
                if (!IsUPNPBtDevice(doca.GetDocumentURL()))
                {
                    glLogger.AppendSLL(glAssemblyName, "AddDevice", "Not a CalraVia device");
                    return;
                }
                BtUPNPDevice nd = new BtUPNPDevice(doca.GetDocumentURL(), e, ipAddr);
                // Checked before the sorted-list Add, because SortedList.Add throws on a duplicate
                // key.
                if (glDeviceTable.Rows.Contains(nd.UDN))
                {
                    glLogger.AppendMLL(glAssemblyName, "AddDevice", "CalraVia Device already found", "UDN: " + nd.UDN +
                                                "\r\nFriendlyName: " + nd.FriendlyName +
                                                "\r\nPresentationURL: " + e.PresentationURL);
                    return;
                }
                glLogger.AppendMLL(glAssemblyName, "AddDevice", "New CalraVia Device", "UDN: " + nd.UDN +
                                    "\r\nFriendlyName: " + nd.FriendlyName +
                                    "\r\nPresentationURL: " + e.PresentationURL);

                string[] param = { nd.UDN, nd.MacAddress, nd.IpAddress, nd.ModelName, nd.FriendlyName };

                // The object goes into the list before its row is created; if Rows.Add then
                // throws, the catch only logs.
                glUPNPDevicesSortedListTest.Add(nd.UDN, nd);

                DataRow dr = glDeviceTable.Rows.Add(param);
                XmlElement elt = glXmlDataConverter.GetElementFromRow(dr);

                // Wires the device's service notifications to this instance, which feeds the
                // service table and the VarChanged and VarDied events.
                nd.VarDiedForward += new ServiceVarDiedHandler(UPNPServiceInstanceDiedForward);
                nd.VarChangedForward += new ServiceVarChangedHandler(UPNPStateVariableChangedForward);

                if (DeviceAdded != null)
                    DeviceAdded(elt);
            }
            catch (Exception ex)
            {
                glLogger.AppendMLL(glAssemblyName, "AddDevice", "Exception", ex.Message.ToString() + "\r\n" + ex.StackTrace.ToString());
            }
        }
        /// <summary>
        /// Remove an UPnP from list of devices from specified UDN
        /// </summary>
        private void RemoveDevice(string udn)
        {
            try
            {
                // Unknown UDNs do nothing and raise no event.
                if (glDeviceTable.Rows.Contains(udn))
                {
                    // Keeps the sorted list and the device table in step. The service rows for
                    // this UDN stay in place.
                    glUPNPDevicesSortedListTest.Remove(udn);

                    DataRow dr = glDeviceTable.Rows.Find(udn);
                    glDeviceTable.Rows.Remove(dr);

                    if (DeviceRemoved != null)
                        DeviceRemoved(udn);

                    glLogger.AppendSLL(glAssemblyName, "RemoveUPNPDevice", "CalraVia Device Removed, UDN: " + udn);
                }
            }
            catch (Exception ex)
            {
                // Failures are only logged, so callers cannot tell that a removal failed.
                glLogger.AppendMLL(glAssemblyName, "AddDevice", "Exception",
                                ex.Message.ToString() + "\r\n" + ex.StackTrace.ToString());
            }
        }
        /// <summary>
        /// Clear list of UPnP devices (free the memory)
        /// </summary>
        private void ClearDevices()
        {
            try
            {
                glUPNPDevicesSortedListTest.Clear();

                // i never changes, so each RemoveAt(0) drops the first remaining row until the
                // table is empty. Service rows are removed before device rows.
                int i = 0;
                while (i < glServiceTable.Rows.Count)
                    glServiceTable.Rows.RemoveAt(i);
                while (i < glDeviceTable.Rows.Count)
                    glDeviceTable.Rows.RemoveAt(i);
            }
            catch (Exception ex)
            {
                glLogger.AppendMLL(glAssemblyName, "StartSearchUPnP", "Exception", ex.Message.ToString() + "\r\n" + ex.StackTrace.ToString());
            }

        }

        #region CONSTRUCTOR DISTRUCTOR
        public BtDRAF()
        {
            // Default log folder: CalraVia\BtDRAF_0100\Log under the user's Personal folder.
            string LogPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "CalraVia", "BtDRAF_0100", "Log");

            // Directory.CreateDirectory also creates the missing parent folders.
            if (!Directory.Exists(LogPath)) Directory.CreateDirectory(LogPath);

            // Logger named after this assembly and tagged with its major, minor and revision
            // numbers; this constructor leaves logging stopped.
            glLogger = new BtLogger(Assembly.GetExecutingAssembly().GetName().Name,
                                    Assembly.GetExecutingAssembly().GetName().Version.Major,
                                    Assembly.GetExecutingAssembly().GetName().Version.Minor,
                                    Assembly.GetExecutingAssembly().GetName().Version.Revision, LogPath);

            InitializeBtDRAF();
        }

        /// <summary>
        /// Same as the default constructor but with a caller-chosen log folder, and logging starts
        /// right away.
        /// </summary>
        public BtDRAF(string LogPath)
        {
            if (!Directory.Exists(LogPath))
                Directory.CreateDirectory(LogPath);

            glLogger = new BtLogger(Assembly.GetExecutingAssembly().GetName().Name,
                                    Assembly.GetExecutingAssembly().GetName().Version.Major,
                                    Assembly.GetExecutingAssembly().GetName().Version.Minor,
                                    Assembly.GetExecutingAssembly().GetName().Version.Revision, LogPath);
            glLogger.StartLog();

            InitializeBtDRAF();
        }

        /// <summary>
        /// Uses the caller's logger, so log output and IsLogging are shared with the caller.
        /// </summary>
        public BtDRAF(ref BtLogger Logger)
        {
            glLogger = Logger;
            InitializeBtDRAF();
        }
        #endregion

        #region BTDRAF METHODS
        /// <summary>
        /// Get list of devices that meet the condition
        /// </summary>
        public XmlDocument GetDevices(String param, String value)
        {
            XmlDocument dev = new XmlDocument();
            XmlDeclaration dc_d = dev.CreateXmlDeclaration("1.0", "UTF-8", "yes");
            dev.AppendChild(dc_d);

            XmlElement root_d = dev.CreateElement("UPNPData");

            if (glSearchCompleted)
            {
                // Single quotes in value are doubled so it stays one string literal: O'Neil
                // becomes 'O''Neil'. A null value matches empty strings. param is inserted as
                // given and must name a device column.
                DataRow[] Devfilteredrows = glDeviceTable.Select(param + " = '" + (value ?? String.Empty).Replace("'", "''") + "'");

                for (int i = 0; i <= Devfilteredrows.Length - 1; i++)
                    root_d.AppendChild(dev.ImportNode(glXmlDataConverter.GetElementFromRow(Devfilteredrows[i]), true));
            }
            dev.AppendChild(root_d);

            return dev;
        }
        /// <summary>
        /// Get list of services that meet the condition
        /// </summary>
        public XmlDocument GetServices(String param, String value)
        {
            XmlDocument srv = new XmlDocument();
            XmlDeclaration dc_s = srv.CreateXmlDeclaration("1.0", "UTF-8", "yes");
            srv.AppendChild(dc_s);

            XmlElement root_s = srv.CreateElement("UPNPData");

            if (glSearchCompleted)
            {
                DataRow[] Servfilteredrows = glServiceTable.Select(param + " = '" + (value ?? String.Empty).Replace("'", "''") + "'");

                for (int i = 0; i <= Servfilteredrows.Length - 1; i++)
                    root_s.AppendChild(srv.ImportNode(glXmlDataConverter.GetElementFromRow(Servfilteredrows[i]), true));
            }
            srv.AppendChild(root_s);

            return srv;
        }
        /// <summary>
        /// Start a search for UPnP device, updating devices into database
        /// </summary>
        public void Refresh()
        {
            try
            {
                if (!glSearchCompleted)
                {
                    glLogger.AppendSLL(glAssemblyName, "Refresh", "Search already started");
                    return;
                }

                // Clearing first means the tables and the XML view only hold devices found by the
                // new search.
                ClearDevices();

                // Asks the finder for every root device (the type "upnp:rootdevice", flags 0),
                // with results sent to the shared callback object.
                glFindData = glUPNPFinder.CreateAsyncFind("upnp:rootdevice", Convert.ToUInt32(0), glUPNPFinderCallback);
                glLogger.AppendSLL(glAssemblyName, "Refresh", "Start searching");

                glUPNPFinder.StartAsyncFind(glFindData);

                // Cleared only after the search has started, so a failure in the calls above
                // leaves the search state idle.
                glSearchCompleted = false;

                if (StartWait != null)
                    StartWait();
            }
            catch (Exception ex)
            {
                glLogger.AppendMLL(glAssemblyName, "Refresh", "Exception", ex.Message.ToString() + "\r\n" + ex.StackTrace.ToString());
            }
        }

        /// <summary>
        /// Return interface IP address
        /// </summary>
        public string GetIPFromSysAddress()
        {
            return "0.0.0.0";
        }
        #endregion
    }

    /// <summary>
    /// UPnP service callback bound to one device UDN. It re-raises the COM notifications as .NET
    /// events that carry that UDN.
    /// </summary>
    public class ServiceFinderCallback : IUPnPServiceCallback
    {
        /// <summary>
        /// UDN supplied at construction and appended to each state-variable event so handlers know
        /// which device the change came from.
        /// </summary>
        private string _UDN;

        public string UDN
        {
            get { return _UDN; }
            set { _UDN = value; }
        }

        #region Constructors

        public ServiceFinderCallback(string udn)
        {
            UDN = udn;
        }
        #endregion Constructors


        #region Events

        public event StateVariableChangedDelegate UPnPStateVariableChanged;

        public event ServiceInstanceDiedDelegate UPnPServiceInstanceDied;


        #endregion Events


        #region Protected Methods

        /// <summary>
        ///	Raises the state variable changed event.
        /// </summary>
        protected virtual void OnStateVariableChanged(IUPnPService pus,
                                                     string pcwszStateVarName,
                                                     object vaValue)
        {
            //Proxy call
            if (UPnPStateVariableChanged != null)
                UPnPStateVariableChanged(this, pus, pcwszStateVarName, vaValue, UDN);
        }


        /// <summary>
        ///	Raises the service instance died event.
        /// </summary>
        protected virtual void OnServiceInstanceDied(IUPnPService pus)
        {
            //Proxy call
            if (UPnPServiceInstanceDied != null)
                UPnPServiceInstanceDied(this, pus);

            //// release the COM object
            try
            {
                // Releases the runtime wrapper of the dead service, so handlers must not use pus
                // after the event returns.
                System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pus);
            }
            catch (Exception)
            {
                throw;
            }
        }

        #endregion Protected Methods


        #region IUPnPServiceCallback Members

        /// <summary>
        /// Entry point called by UPnP for each state-variable change; it routes through the virtual
        /// method so subclasses can change the behaviour.
        /// </summary>
        public void StateVariableChanged(IUPnPService pus, string pcwszStateVarName, object vaValue)
        {
            OnStateVariableChanged(pus, pcwszStateVarName, vaValue);
        }

        /// <summary>
        /// Entry point called by UPnP when the service instance goes away; it raises
        /// UPnPServiceInstanceDied via OnServiceInstanceDied and releases the COM wrapper.
        /// </summary>
        public void ServiceInstanceDied(IUPnPService pus)
        {
            OnServiceInstanceDied(pus);

            //release the com object
            try
            {
                System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pus);
            }
            catch (Exception)
            {
                throw;
            }
        }


        #endregion IUPnPServiceCallback Members

    }
}
