/*
 * Starts the device wizard dialog, either for a COM caller that passes an XML configuration file
 * or for .NET callers that pass every setting as an argument, and reports how it ended. The COM
 * path loads the file and reads each setting by XPath into locals. It turns any failed read into a
 * BTException carrying an error code and the failing path, then hands everything to the static
 * RunEmbedded overload. That overload resets the shared static WizardParameter state, fills it,
 * builds FormBtESUWizard and shows it modally. It then copies the device info, transfer list and
 * completion flag back out before disposing the form. After its try block, whether or not it
 * failed, the COM path writes the result code, message and outputs through
 * XmlIOManager.OutputToXML; the older overloads and RunStandalone repeat the build-and-show
 * sequence with a different file-list mode or a message loop, and UnInit releases the protocol
 * through the last created form.
 */
using System;
using System.Collections.Generic;
using calravia.BtESUWizard.utility;
using calravia.BtESUWizard.parameters;
using calravia.common.Exceptions;
using System.Windows.Forms;
using calravia.common.utils;
using Janus.Windows.CalendarCombo;
using System.IO;
using SmartPropertyGrid;

using System.Linq;



using System.Runtime.InteropServices;
using System.Xml;
using calravia.BtESUProtocol;

namespace calravia.BtESUWizard
{
    /// <summary>
    /// The fixed GUID gives the class a stable COM class identity, so COM clients keep binding to
    /// it across rebuilds; ComVisible(true) exposes it, while the static overloads below opt out
    /// one by one.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(true)]
    [System.Runtime.InteropServices.Guid("310B7EBB-1C24-42fc-89CF-62397668CF53")]
    public class BtESUWizard : IBtESUWizard
    {
        /// <summary>
        /// Result codes written to the output XML. Members after internalError are numbered
        /// implicitly, so cfgFileKo is 9001, cfgFileNotValid 9002, cfgFileNotValidMissingData 9003
        /// and cfgFileNotValidWrongFieldValue 9004; inserting a member between them would shift
        /// every later code.
        /// </summary>
        [Guid("98270BCF-C84F-4c6d-8910-1347EE97E223")]
        public enum BTESUWizErrorCodes
        {
            undefined = -1,

            /// <summary>
            /// noError is what the COM path reports whenever the wizard call returned without
            /// throwing, whatever the user did inside the form.
            /// </summary>
            noError = 0,
            internalError = 9000,
            /// <summary>
            /// Thrown when the configuration path does not point to an existing file.
            /// </summary>
            cfgFileKo,
            /// <summary>
            /// Thrown when the file exists but XmlDocument.Load fails, for example on malformed
            /// XML.
            /// </summary>
            cfgFileNotValid,
            cfgFileNotValidMissingData,
            /// <summary>
            /// Thrown for any single setting that is missing, empty where a number is parsed, or
            /// not parsable; the exception also carries the XPath of that setting.
            /// </summary>
            cfgFileNotValidWrongFieldValue
        }

        /// <summary>
        /// A public parameterless constructor lets COM clients create the class; the instance holds
        /// no state, since every field is static.
        /// </summary>
        public BtESUWizard() { }
        /// <summary>
        /// Last form created by any RunEmbedded or RunStandalone call; it is static so UnInit can
        /// reach it after the call that created it has returned.
        /// </summary>
        private static FormBtESUWizard btESUWizardForm = null;
        /// <summary>
        /// Result code of the last COM run, reset to noError at its start and changed only by the
        /// catch block; being static, every run shares it.
        /// </summary>
        private static Int32 _resultCode = 0;
        /// <summary>
        /// Exception message of the last failed COM run, empty on success; it is written to the
        /// output XML together with _resultCode.
        /// </summary>
        private static String _arg = String.Empty;

        /// <summary>
        /// COM entry point: the caller passes only a caption and the path of an XML file holding
        /// every other setting; nothing is returned, and results go to the file named by that XML's
        /// outputFilename node.
        /// </summary>
        [System.Runtime.InteropServices.ComVisible(true)]
        public void RunEmbedded(string formCaption, string xmlCfgFilePath)
        {
            // Delegates to a static method, so nothing is carried on the instance between calls.
            RunEmbeddedWithInterfaceConversion(formCaption, xmlCfgFilePath);
        }
        
        /// <summary>
        /// Reads every setting into locals, runs the wizard and ends by writing the output XML, so
        /// exceptions reach the COM caller only if OutputToXML itself throws. Each read has its own
        /// try so the error argument names the exact XPath; for required nodes a missing element
        /// makes .InnerText throw a NullReferenceException, which is reported with the same
        /// WrongFieldValue code as a bad number.
        /// </summary>
        private static void RunEmbeddedWithInterfaceConversion(string formCaption, string xmlCfgFilePath)
        {
            System.Xml.XmlDocument pDataXmlDoc = new System.Xml.XmlDocument();
            // Default output path, used when outputFilename is absent or when a failure happens
            // before that node is read: a missing or unloadable file, or a bad watershedVer or
            // rebootMinDelay.
            String pOutputFilename = ".";
            // Stays null unless the static RunEmbedded call returns, so the output XML gets no
            // device data on configuration errors.
            DeviceInfo pDeviceInfo = null;
            // Stays false on configuration errors, so the output carries a false flag alongside
            // the error code.
            Boolean pCancelledOperation = false;

            // Replaced by the list read from XML and then, through the ref argument, by the
            // wizard's transfer list; if a failure comes before the list is read, an empty list is
            // written.
            List<BTFileInfo> pExtraFileList = new List<BTFileInfo>(); //ref
            // Stays empty for the two upload operations, whose rules are never read.
            List<ExtraFileRule> pXtrFilesRules = new List<ExtraFileRule>();
            String watershedVer = String.Empty;
            // Required setting: a missing node or non-integer text aborts the run before the
            // wizard starts.
            int rebootMinDelay = 0; // ref

            // Reset because these fields are static and may still hold the previous run's outcome.
            _resultCode = (int)BTESUWizErrorCodes.noError;
            _arg = String.Empty;

            // Every step inside, parsing and the wizard run alike, funnels its failure into the
            // single catch below, so OutputToXML is called exactly once per call.
            try
            {
                // Checked before loading so a missing file gets its own code, cfgFileKo, instead
                // of the generic load failure.
                if (!File.Exists(xmlCfgFilePath))
                    throw new BTException((int)BTESUWizErrorCodes.cfgFileKo);

                // Any load or parse failure is reported as cfgFileNotValid; the underlying message
                // is not kept.
                try { pDataXmlDoc.Load(xmlCfgFilePath); }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValid); }

                // Optional-node pattern, used for several settings below: the null test keeps the
                // default when the element is absent, while required settings skip the test and
                // fail through their catch.
                try { if (pDataXmlDoc.SelectSingleNode("btesuwizard/watershedVer") != null) watershedVer = pDataXmlDoc.SelectSingleNode("btesuwizard/watershedVer").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/watershedVer"); }

                // Int32.Parse accepts surrounding whitespace and a leading sign, so " 30 " gives
                // 30, while "30s" or an empty element fails with the rebootMinDelay path.
                try { rebootMinDelay = Int32.Parse(pDataXmlDoc.SelectSingleNode("btesuwizard/rebootMinDelay").InnerText); }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/rebootMinDelay"); }

                // This is read third, so errors in the two settings above are written to the
                // default "." path rather than to this file.
                try { if (pDataXmlDoc.SelectSingleNode("btesuwizard/outputFilename") != null) pOutputFilename = pDataXmlDoc.SelectSingleNode("btesuwizard/outputFilename").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/outputFilename"); }

                OperationType operation = OperationType.Undefined;
                // The text must be a decimal integer, which is cast directly to OperationType; its
                // value later picks the run mode and, for the two upload operations, the file-list
                // direction.
                try { operation = (OperationType)Int32.Parse(pDataXmlDoc.SelectSingleNode("btesuwizard/operation").InnerText); }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/operation"); }

                SupportedProtocol operationProtocols = SupportedProtocol.Undefined;
                // Likewise an integer cast to SupportedProtocol, then passed on as the default
                // allowed protocols.
                try { operationProtocols = (SupportedProtocol)Int32.Parse(pDataXmlDoc.SelectSingleNode("btesuwizard/supportedProtocols").InnerText); }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/supportedProtocols"); }

                String language = "en";
                // Defaults to "en" when absent; the value is later stored in
                // WizardParameter.Language and passed to GenericUtility.InitApplication.
                try { if (pDataXmlDoc.SelectSingleNode("btesuwizard/language") != null) language = pDataXmlDoc.SelectSingleNode("btesuwizard/language").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/language"); }

                String folderProject = ".";
                // Required despite the "." initial value: a missing node throws rather than
                // leaving the default, and the same holds for the two temp folders below.
                try { folderProject = pDataXmlDoc.SelectSingleNode("btesuwizard/folders/appWorkingFolder").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/folders/appWorkingFolder"); }
                
                String projectTempFolder = ".";
                try { projectTempFolder = pDataXmlDoc.SelectSingleNode("btesuwizard/folders/projectTmpFolder").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/folders/projectTmpFolder"); }

                String projectTempFrwFolder = ".";
                try { projectTempFrwFolder = pDataXmlDoc.SelectSingleNode("btesuwizard/folders/projectTmpFrwFolder").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/folders/projectTmpFrwFolder"); }

                String managedFirmwareVersion = String.Empty;
                // From here to zipConfFileName every node is required and read as raw text with no
                // trimming or validation, so an empty element yields an empty string rather than
                // an error.
                try { managedFirmwareVersion = pDataXmlDoc.SelectSingleNode("btesuwizard/managedFirmwareVersion").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/managedFirmwareVersion"); }

                String confPwd = String.Empty;
                // Both password settings are required and taken as raw InnerText.
                try { confPwd = pDataXmlDoc.SelectSingleNode("btesuwizard/passwords/confPwd").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/passwords/confPwd"); }

                String zipFrwPassword = String.Empty;
                try { zipFrwPassword = pDataXmlDoc.SelectSingleNode("btesuwizard/passwords/zipFrwPassword").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/passwords/zipFrwPassword"); }

                String deviceID = String.Empty;
                try { deviceID = pDataXmlDoc.SelectSingleNode("btesuwizard/device/deviceID").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/device/deviceID"); }

                String deviceCodeEthOpen = String.Empty;
                try { deviceCodeEthOpen = pDataXmlDoc.SelectSingleNode("btesuwizard/device/deviceCodeEthOpen").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/device/deviceCodeEthOpen"); }

                String deviceCodeUSB = String.Empty;
                try { deviceCodeUSB = pDataXmlDoc.SelectSingleNode("btesuwizard/device/deviceCodeUSB").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/device/deviceCodeUSB"); }
                
                // Left null only if the read throws, which aborts the run, so the wizard always
                // receives an array.
                String[] usbVidsPids = null;
                try
                {
                    // Each child's value attribute is kept verbatim; every child must be an
                    // element carrying that attribute, since a comment or text node has no
                    // Attributes collection and a missing attribute yields null, and either case
                    // throws and reports the usbVidsPids path.
                    List<String> listVidPid = new List<String>();
                    XmlNode nodesVidPid = pDataXmlDoc.SelectSingleNode("btesuwizard/usbVidsPids");
                    // An empty usbVidsPids element yields an empty array; only a missing element
                    // fails, because ChildNodes is then read on null.
                    foreach (XmlNode nodeVidPid in nodesVidPid.ChildNodes)
                        listVidPid.Add(nodeVidPid.Attributes["value"].Value.ToString());
                    usbVidsPids = listVidPid.ToArray();
                }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/usbVidsPids"); }

                // The ten FTP settings that follow are five user/password pairs read in turn, all
                // required.
                String ftp_user_uploadCfg = String.Empty;
                try { ftp_user_uploadCfg = pDataXmlDoc.SelectSingleNode("btesuwizard/passwords/ftp/ftp_user_uploadCfg").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/passwords/ftp/ftp_user_uploadCfg"); }

                String ftp_pwd_uploadCfg = String.Empty;
                try { ftp_pwd_uploadCfg = pDataXmlDoc.SelectSingleNode("btesuwizard/passwords/ftp/ftp_pwd_uploadCfg").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/passwords/ftp/ftp_pwd_uploadCfg"); }
                
                String ftp_user_downloadCfg = String.Empty;
                try { ftp_user_downloadCfg = pDataXmlDoc.SelectSingleNode("btesuwizard/passwords/ftp/ftp_user_downloadCfg").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/passwords/ftp/ftp_user_downloadCfg"); }

                String ftp_pwd_downloadCfg = String.Empty;
                try { ftp_pwd_downloadCfg = pDataXmlDoc.SelectSingleNode("btesuwizard/passwords/ftp/ftp_pwd_downloadCfg").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/passwords/ftp/ftp_pwd_downloadCfg"); }

                String ftp_user_updateFw = String.Empty;
                try { ftp_user_updateFw = pDataXmlDoc.SelectSingleNode("btesuwizard/passwords/ftp/ftp_user_updateFw").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/passwords/ftp/ftp_user_updateFw"); }

                String ftp_pwd_updateFw = String.Empty;
                try { ftp_pwd_updateFw = pDataXmlDoc.SelectSingleNode("btesuwizard/passwords/ftp/ftp_pwd_updateFw").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/passwords/ftp/ftp_pwd_updateFw"); }

                String ftp_user_ConfRecovery = String.Empty;
                try { ftp_user_ConfRecovery = pDataXmlDoc.SelectSingleNode("btesuwizard/passwords/ftp/ftp_user_ConfRecovery").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/passwords/ftp/ftp_user_ConfRecovery"); }

                String ftp_pwd_ConfRecovery = String.Empty;
                try { ftp_pwd_ConfRecovery = pDataXmlDoc.SelectSingleNode("btesuwizard/passwords/ftp/ftp_pwd_ConfRecovery").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/passwords/ftp/ftp_pwd_ConfRecovery"); }

                String ftp_user_UpdateRecovery = String.Empty;
                try { ftp_user_UpdateRecovery = pDataXmlDoc.SelectSingleNode("btesuwizard/passwords/ftp/ftp_user_UpdateRecovery").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/passwords/ftp/ftp_user_UpdateRecovery"); }

                String ftp_pwd_UpdateRecovery = String.Empty;
                try { ftp_pwd_UpdateRecovery = pDataXmlDoc.SelectSingleNode("btesuwizard/passwords/ftp/ftp_pwd_UpdateRecovery").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/passwords/ftp/ftp_pwd_UpdateRecovery"); }

                String zipConfFileName = String.Empty;
                // Required; passed unchanged to the form.
                try { zipConfFileName = pDataXmlDoc.SelectSingleNode("btesuwizard/cfgFile/zipConfFileName").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/cfgFile/zipConfFileName"); }

                String logFolder = ".";
                // Optional, defaulting to ".".
                try { if (pDataXmlDoc.SelectSingleNode("btesuwizard/log/logFolder") != null) logFolder = pDataXmlDoc.SelectSingleNode("btesuwizard/log/logFolder").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/log/logFolder"); }

                short logLevel = 0;
                // Optional; when present it must parse as Int16 (-32768 to 32767), so "40000"
                // fails with the logLevel path.
                try { if (pDataXmlDoc.SelectSingleNode("btesuwizard/log/logLevel") != null) logLevel = Int16.Parse(pDataXmlDoc.SelectSingleNode("btesuwizard/log/logLevel").InnerText); }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/log/logLevel"); }

                int usbSerialTransferResultTimeoutFactor = 0;
                // The three tuning values are required integers with no range check here; they are
                // forwarded unchanged to the form.
                try { usbSerialTransferResultTimeoutFactor = Int32.Parse(pDataXmlDoc.SelectSingleNode("btesuwizard/device/tuning/usbSerialTransferResultTimeoutFactor").InnerText); }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/device/tuning/usbSerialTransferResultTimeoutFactor"); }

                int usbSerialDefaultReadTimeout = 0;
                try { usbSerialDefaultReadTimeout = Int32.Parse(pDataXmlDoc.SelectSingleNode("btesuwizard/device/tuning/usbSerialDefaultReadTimeout").InnerText); }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/device/tuning/usbSerialDefaultReadTimeout"); }

                int usbSerialTxDelay = 0;
                try { usbSerialTxDelay = Int32.Parse(pDataXmlDoc.SelectSingleNode("btesuwizard/device/tuning/usbSerialTxDelay").InnerText); }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/device/tuning/usbSerialTxDelay"); }

                String fuso = "001";
                // Required despite the "001" initial value; the text is passed as is, with no
                // format check.
                try { fuso = pDataXmlDoc.SelectSingleNode("btesuwizard/timeZone").InnerText; }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/timeZone"); }

                int noCheckMode = 0;
                // Optional with default 0; when present it must be an integer.
                try { if (pDataXmlDoc.SelectSingleNode("btesuwizard/noCheckMode") != null) noCheckMode = Int32.Parse(pDataXmlDoc.SelectSingleNode("btesuwizard/noCheckMode").InnerText); }
                catch (Exception e) { throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/noCheckMode"); }

                #region list of File to tranfer

                // Controls whether extra-file rules are read; it is cleared only for the two
                // upload operations below.
                Boolean _extraFileRead = true;

                // tx is the direction for every operation not matched in the switch, including
                // Undefined.
                XmlIOManager.FileListType fileListType = XmlIOManager.FileListType.tx;

                switch(operation)
                {
                    // nel caso di upload di configurazione con eventuale aggiunta di file extra,
                    // lo user dovrà caricare i file da Rx
                    case OperationType.UploadConf:
                    case OperationType.UploadConfAndExtra:
                        // Upload operations read the rx list and leave pXtrFilesRules as the empty
                        // list created at the top, so the wizard gets an empty list, not null.
                        fileListType = XmlIOManager.FileListType.rx;
                        _extraFileRead = false;
                        break;
                }

                #region extra file list
                // FilesFromXML reads the list for the chosen direction; it is not wrapped in its
                // own try, so its failures reach the outer catch as internalError unless it throws
                // a BTException itself.
                pExtraFileList = XmlIOManager.FilesFromXML(fileListType, pDataXmlDoc).GetList();
                #endregion
                
                #region extra file rules

                // check if the list need to be read
                if (_extraFileRead)
                {
                    // Same unwrapped error handling as the file list above.
                    pXtrFilesRules = XmlIOManager.RulesFromXML(pDataXmlDoc).GetList();
                }
                #endregion

                #endregion


                #region custom wizard checks

                // Stays null when the customChecks node is absent, and the wizard then receives
                // null rather than an empty array.
                Int32[] customChecks = null;

                // list of custom checks
                try
                {
                    //<customChecks>
                    //    <check value="05"/>
                    //</customChecks>
                    
                    // se il nodo non esiste non prosegue nel parsing del xml...
                    if (pDataXmlDoc.SelectSingleNode("btesuwizard/customChecks") != null)
                    {
                        List<int> listCustomChecks = new List<int>();
                        XmlNode nodesCustomCheck = pDataXmlDoc.SelectSingleNode("btesuwizard/customChecks");
                        foreach (XmlNode nodeFile in nodesCustomCheck.ChildNodes)
                        {
                            // Each value is parsed as Int32, so the "05" shown above becomes 5; a
                            // non-numeric value or a child without a value attribute aborts with
                            // the customChecks path.
                            listCustomChecks.Add(Int32.Parse(nodeFile.Attributes["value"].Value));
                        }
                        customChecks = listCustomChecks.ToArray();
                    }
                }
                catch (Exception e)
                {
                    throw new BTException((int)BTESUWizErrorCodes.cfgFileNotValidWrongFieldValue, "btesuwizard/customChecks");
                }
                #endregion
                
                // Passes null as the parent form, so the dialog has no explicit owner;
                // pExtraFileList goes by ref and comes back as WizardParameter.FilesTransferList,
                // while pDeviceInfo and pCancelledOperation are filled only if this call returns.
                RunEmbedded(null,
                    formCaption,
                    operation,
                    operationProtocols,
                    language,
                    folderProject,
                    projectTempFolder,
                    projectTempFrwFolder,
                    managedFirmwareVersion,
                    watershedVer,
                    confPwd,
                    zipFrwPassword,
                    deviceID,
                    deviceCodeEthOpen,
                    deviceCodeUSB,
                    usbVidsPids,
                    ftp_user_uploadCfg,
                    ftp_pwd_uploadCfg,
                    ftp_user_downloadCfg,
                    ftp_pwd_downloadCfg,
                    ftp_user_updateFw,
                    ftp_pwd_updateFw,
                    ftp_user_ConfRecovery,
                    ftp_pwd_ConfRecovery,
                    ftp_user_UpdateRecovery,
                    ftp_pwd_UpdateRecovery,
                    zipConfFileName,
                    logFolder,
                    logLevel,
                    usbSerialTransferResultTimeoutFactor,
                    usbSerialDefaultReadTimeout,
                    usbSerialTxDelay,
                    fuso,
                    noCheckMode,
                    ref pExtraFileList,
                    pXtrFilesRules,
                    customChecks,
                    rebootMinDelay,
                    out pDeviceInfo,
                    out pCancelledOperation);
            }
            catch (Exception ex)
            {
                // Any exception, including ones raised inside the wizard, first becomes
                // internalError, with its message kept for the output.
                _resultCode = (int)BTESUWizErrorCodes.internalError;
                _arg = ex.Message;
                
                // A BTException keeps its own code, so configuration errors report 9001 to 9004
                // instead of 9000, while _arg still holds ex.Message.
                if (ex is BTException)
                    _resultCode = (ex as BTException).ErrorCode;
            }
            // Runs after both success and failure; the file name is whatever pOutputFilename held
            // when control left the try block.
            XmlIOManager.OutputToXML(
                                        pOutputFilename,
                                        pDeviceInfo,
                                        pExtraFileList,
                                        _resultCode,
                                        _arg,
                                        pCancelledOperation
                                    );
        }

        /// <summary>
        /// Main wizard entry for .NET callers and the COM path: it rebuilds the shared static
        /// WizardParameter state, creates the form, blocks in ShowDialog until the form closes,
        /// then returns results through the ref and out arguments. Because the settings live in
        /// static members, a second call while one is running would reset the first call's state.
        /// </summary>
        public static void RunEmbedded(Form parentForm,
                                       String caption,
                                       OperationType operation,
                                       SupportedProtocol defaultAllowedProtocols,
                                       String language,
                                       String appWorkingFolder,
                                       String projectTmpFolder,
                                       String projectTmpFrwFolder,
                                       String managedFirmwareVersion,
                                       String watershedVer,
                                       String confPwd,
                                       String zipFrwPassword,
                                       String deviceID,
                                       String deviceCodeEthOpen,
                                       String deviceCodeUSB,
                                       String[] usbVidsPids,
                                       String ftp_user_uploadCfg,
                                       String ftp_pwd_uploadCfg,
                                       String ftp_user_downloadCfg,
                                       String ftp_pwd_downloadCfg,
                                       String ftp_user_updateFw,
                                       String ftp_pwd_updateFw,
                                       String ftp_user_ConfRecovery,
                                       String ftp_pwd_ConfRecovery,
                                       String ftp_user_UpdateRecovery,
                                       String ftp_pwd_UpdateRecovery,
                                       String zipConfFileName,
                                       String logFolder,
                                       Int16 logLevel,
                                       Int32 usbSerialTransferResultTimeoutFactor,
                                       Int32 usbSerialDefaultReadTimeout,
                                       Int32 usbSerialTxDelay,
                                       String fuso,
                                       Int32 noCheckMode,
                                       ref List<BTFileInfo> extraFileList,
                                       List<ExtraFileRule> xtrFilesRules,
                                       Int32[] customChecks,
                                       int rebootMinDelay,
                                       out DeviceInfo deviceInfo,
                                       out Boolean CancelledOperation)
        {
            CancelledOperation = false;

            // Reset comes before the assignments below so it cannot clear them, and it starts each
            // run from the same base state.
            WizardParameter.Reset();

            // Only this overload sets RebootMinDelay and WatershedVer; the obsolete overloads
            // leave whatever Reset sets.
            WizardParameter.RebootMinDelay = rebootMinDelay;
            // withRules pairs with the xtrFilesRules argument, while the obsolete overloads use
            // withDoubleList and pass no rules.
            WizardParameter.ExtraManagementType = WizardParameter.ExtraManagementEnum.withRules;
            WizardParameter.WatershedVer = watershedVer;
            WizardParameter.Language = language;

            // Undefined selects Standalone mode and every other operation Embedded, whichever
            // entry point made the call.
            WizardParameter.RunMode =
                (operation == OperationType.Undefined)
                ? WizardParameter.RunningMode.Standalone
                : WizardParameter.RunningMode.Embedded;

            // Called after Language is stored, so initialisation uses the requested language.
            GenericUtility.InitApplication(WizardParameter.Language);

            // Also stored in the static field, so UnInit can reach the protocol after this method
            // returns.
            btESUWizardForm = new FormBtESUWizard(
                                                  caption,
                                                  operation,
                                                  defaultAllowedProtocols,
                                                  language,
                                                  appWorkingFolder,
                                                  projectTmpFolder,
                                                  projectTmpFrwFolder,
                                                  managedFirmwareVersion,
                                                  confPwd,
                                                  zipFrwPassword,
                                                  deviceID,
                                                  deviceCodeEthOpen,
                                                  deviceCodeUSB,
                                                  ftp_user_uploadCfg,
                                                  ftp_pwd_uploadCfg,
                                                  ftp_user_downloadCfg,
                                                  ftp_pwd_downloadCfg,
                                                  ftp_user_updateFw,
                                                  ftp_pwd_updateFw,
                                                  ftp_user_ConfRecovery,
                                                  ftp_pwd_ConfRecovery,
                                                  ftp_user_UpdateRecovery,
                                                  ftp_pwd_UpdateRecovery,
                                                  zipConfFileName,
                                                  logFolder,
                                                  logLevel,
                                                  usbSerialTransferResultTimeoutFactor,
                                                  usbSerialDefaultReadTimeout,
                                                  usbSerialTxDelay,
                                                  fuso,
                                                  noCheckMode,
                                                  extraFileList,
                                                  xtrFilesRules,
                                                  usbVidsPids,
                                                  customChecks);
            
            // Reading Control.Handle creates the window handle if it does not exist yet, so the
            // form's native window exists before ShowDialog; only that side effect matters.
            IntPtr bogushandle = btESUWizardForm.Handle;
            
            // Blocks until the form closes; the results read below are meaningful only after it
            // returns.
            btESUWizardForm.ShowDialog(parentForm);
            
            // The out flag takes the form's static OperationCompleted value as this run left it.
            CancelledOperation = FormBtESUWizard.OperationCompleted;
            // The caller's list reference is replaced by the wizard's transfer list, not merged
            // with the list passed in.
            extraFileList = WizardParameter.FilesTransferList;
            deviceInfo = WizardParameter.DevInfo;
            
            // Disposed only after the results are copied, which come from static state rather than
            // from the form instance.
            btESUWizardForm.Dispose();
        }


        
        /// <summary>
        /// metodo obsoleto ed estremamente pericoloso per la C-API da non piu usare
        /// </summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [Obsolete]
        public static void RunEmbedded(Form parentForm,
                                       String caption,
                                       OperationType operation,
                                       SupportedProtocol defaultAllowedProtocols,
                                       String language,
                                       String appWorkingFolder,
                                       String projectTmpFolder,
                                       String projectTmpFrwFolder,
                                       String managedFirmwareVersion,
                                       String confPwd,
                                       String zipFrwPassword,
                                       String deviceID,
                                       String deviceCodeEthOpen,
                                       String deviceCodeUSB,
                                       String[] usbVidsPids,
                                       List<BTFileInfo> restoreCfgFiles,
                                       String ftp_user_uploadCfg,
                                       String ftp_pwd_uploadCfg,
                                       String ftp_user_downloadCfg,
                                       String ftp_pwd_downloadCfg,
                                       String ftp_user_updateFw,
                                       String ftp_pwd_updateFw,
                                       String ftp_user_ConfRecovery,
                                       String ftp_pwd_ConfRecovery,
                                       String ftp_user_UpdateRecovery,
                                       String ftp_pwd_UpdateRecovery,
                                       String zipConfFileName,
                                       String logFolder,
                                       Int16 logLevel,
                                       Int32 usbSerialTransferResultTimeoutFactor,
                                       Int32 usbSerialDefaultReadTimeout,
                                       Int32 usbSerialTxDelay,
                                       String fuso,
                                       Int32 noCheckMode,
                                       ref List<BTFileInfo> extraFileList,
                                       out DeviceInfo deviceInfo,
                                       out Boolean CancelledOperation)
        {
            // The trailing null argument makes overload resolution pick the other obsolete
            // overload, so this one behaves as that overload with customChecks null.
            RunEmbedded(parentForm,
                                       caption,
                                       operation,
                                       defaultAllowedProtocols,
                                       language,
                                       appWorkingFolder,
                                       projectTmpFolder,
                                       projectTmpFrwFolder,
                                       managedFirmwareVersion,
                                       confPwd,
                                       zipFrwPassword,
                                       deviceID,
                                       deviceCodeEthOpen,
                                       deviceCodeUSB,
                                       usbVidsPids,
                                       restoreCfgFiles,
                                       ftp_user_uploadCfg,
                                       ftp_pwd_uploadCfg,
                                       ftp_user_downloadCfg,
                                       ftp_pwd_downloadCfg,
                                       ftp_user_updateFw,
                                       ftp_pwd_updateFw,
                                       ftp_user_ConfRecovery,
                                       ftp_pwd_ConfRecovery,
                                       ftp_user_UpdateRecovery,
                                       ftp_pwd_UpdateRecovery,
                                       zipConfFileName,
                                       logFolder,
                                       logLevel,
                                       usbSerialTransferResultTimeoutFactor,
                                       usbSerialDefaultReadTimeout,
                                       usbSerialTxDelay,
                                       fuso,
                                       noCheckMode,
                                       ref extraFileList,
                                       out deviceInfo,
                                       out CancelledOperation,
                                       null);
        }
        
        /// <summary>
        /// altro metodo obsoleto da non utilizzare nella C-API.
        /// </summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [Obsolete]
        public static void RunEmbedded(Form parentForm,
                                       String caption,
                                       OperationType operation,
                                       SupportedProtocol defaultAllowedProtocols,
                                       String language,
                                       String appWorkingFolder,
                                       String projectTmpFolder,
                                       String projectTmpFrwFolder,
                                       String managedFirmwareVersion,
                                       String confPwd,
                                       String zipFrwPassword,
                                       String deviceID,
                                       String deviceCodeEthOpen,
                                       String deviceCodeUSB,
                                       String[] usbVidsPids,
                                       List<BTFileInfo> restoreCfgFiles,
                                       String ftp_user_uploadCfg,
                                       String ftp_pwd_uploadCfg,
                                       String ftp_user_downloadCfg,
                                       String ftp_pwd_downloadCfg,
                                       String ftp_user_updateFw,
                                       String ftp_pwd_updateFw,
                                       String ftp_user_ConfRecovery,
                                       String ftp_pwd_ConfRecovery,
                                       String ftp_user_UpdateRecovery,
                                       String ftp_pwd_UpdateRecovery,
                                       String zipConfFileName,
                                       String logFolder,
                                       Int16 logLevel,
                                       Int32 usbSerialTransferResultTimeoutFactor,
                                       Int32 usbSerialDefaultReadTimeout,
                                       Int32 usbSerialTxDelay,
                                       String fuso,
                                       Int32 noCheckMode,
                                       ref List<BTFileInfo> extraFileList,
                                       out DeviceInfo deviceInfo,
                                       out Boolean CancelledOperation,
                                       Int32[] customChecks)
        {
            // Same sequence as the main overload, but with the double-list extra-file mode, a
            // separate restoreCfgFiles list and no rules, reboot delay or watershed version.
            CancelledOperation = false;

            WizardParameter.Reset();

            // withDoubleList pairs with the separate restoreCfgFiles and extraFileList lists
            // passed to the form.
            WizardParameter.ExtraManagementType = WizardParameter.ExtraManagementEnum.withDoubleList;
            WizardParameter.Language = language;
            // Here InitApplication runs before RunMode is set, the reverse of the main overload;
            // in both it follows the Language assignment.
            GenericUtility.InitApplication(WizardParameter.Language);
            WizardParameter.RunMode =
                (operation == OperationType.Undefined)
                ? WizardParameter.RunningMode.Standalone
                : WizardParameter.RunningMode.Embedded;

            // Form constructor overload taking restoreCfgFiles and no rules list; customChecks may
            // be null.
            btESUWizardForm = new FormBtESUWizard(
                                                    caption,
                                                    operation,
                                                    defaultAllowedProtocols,
                                                    language,
                                                    appWorkingFolder,
                                                    projectTmpFolder,
                                                    projectTmpFrwFolder,
                                                    managedFirmwareVersion,
                                                    confPwd,
                                                    zipFrwPassword,
                                                    deviceID,
                                                    deviceCodeEthOpen,
                                                    deviceCodeUSB,
                                                    restoreCfgFiles,
                                                    ftp_user_uploadCfg,
                                                    ftp_pwd_uploadCfg,
                                                    ftp_user_downloadCfg,
                                                    ftp_pwd_downloadCfg,
                                                    ftp_user_updateFw,
                                                    ftp_pwd_updateFw,
                                                    ftp_user_ConfRecovery,
                                                    ftp_pwd_ConfRecovery,
                                                    ftp_user_UpdateRecovery,
                                                    ftp_pwd_UpdateRecovery,
                                                    zipConfFileName,
                                                    logFolder,
                                                    logLevel,
                                                    usbSerialTransferResultTimeoutFactor,
                                                    usbSerialDefaultReadTimeout,
                                                    usbSerialTxDelay,
                                                    fuso,
                                                    noCheckMode,
                                                    extraFileList,
                                                    usbVidsPids,
                                                    customChecks);

            // for auto invoking side-effect
            IntPtr bogushandle = btESUWizardForm.Handle;

            // Same blocking dialog; the results below are copied only after it returns.
            btESUWizardForm.ShowDialog(parentForm);
            CancelledOperation = FormBtESUWizard.OperationCompleted;
            // As in the main overload, the ref list is replaced by
            // WizardParameter.FilesTransferList.
            extraFileList = WizardParameter.FilesTransferList;
            deviceInfo = WizardParameter.DevInfo;
            btESUWizardForm.Dispose();
        }


        /// <summary>
        /// Runs the wizard as the thread's main window through Application.Run rather than as a
        /// modal dialog, and gives the caller no results back.
        /// </summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [Obsolete]
        public static void RunStandalone(String caption,
                                       OperationType operation,
                                       String language,
                                       String appWorkingFolder,
                                       String projectTmpFolder,
                                       String projectTmpFrwFolder,
                                       String managedFirmwareVersion,
                                       String confPwd,
                                       String zipFrwPassword,
                                       String deviceID,
                                       String deviceCodeEthOpen,
                                       String deviceCodeUSB,
                                       List<BTFileInfo> restoreCfgFiles,
                                       String ftp_user_uploadCfg,
                                       String ftp_pwd_uploadCfg,
                                       String ftp_user_downloadCfg,
                                       String ftp_pwd_downloadCfg,
                                       String ftp_user_updateFw,
                                       String ftp_pwd_updateFw,
                                       String ftp_user_ConfRecovery,
                                       String ftp_pwd_ConfRecovery,
                                       String ftp_user_UpdateRecovery,
                                       String ftp_pwd_UpdateRecovery,
                                       String zipConfFileName,
                                       String logFolder,
                                       Int16 logLevel,
                                       Int32 usbSerialTransferResultTimeoutFactor,
                                       Int32 usbSerialDefaultReadTimeout,
                                       Int32 usbSerialTxDelay,
                                       String idSkin,
                                       String zipSkinFileName,
                                       String zipSkinPwd,
                                       String managedSkinVersion,
                                       String fuso,
                                       Int32 noCheckMode,
                                       List<BTFileInfo> extraFileList,
                                       List<String> confZipContent,
                                       String[] usbVidsPids)
        {
            // Reset and language setup as in the other overloads; ExtraManagementType keeps
            // whatever Reset leaves.
            WizardParameter.Reset();

            WizardParameter.Language = language;
            GenericUtility.InitApplication(WizardParameter.Language);
            WizardParameter.RunMode =
                (operation == OperationType.Undefined)
                ? WizardParameter.RunningMode.Standalone
                : WizardParameter.RunningMode.Embedded;


            // Both Application calls must run before any window is created, because
            // SetCompatibleTextRenderingDefault throws InvalidOperationException once the
            // application has created a window.
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            // Protocols are passed as Undefined and customChecks as null.
            btESUWizardForm = new FormBtESUWizard(
                                                    caption,
                                                    operation,
                                                    SupportedProtocol.Undefined,
                                                    language,
                                                    appWorkingFolder,
                                                    projectTmpFolder,
                                                    projectTmpFrwFolder,
                                                    managedFirmwareVersion,
                                                    confPwd,
                                                    zipFrwPassword,
                                                    deviceID,
                                                    deviceCodeEthOpen,
                                                    deviceCodeUSB,
                                                    restoreCfgFiles,
                                                    ftp_user_uploadCfg,
                                                    ftp_pwd_uploadCfg,
                                                    ftp_user_downloadCfg,
                                                    ftp_pwd_downloadCfg,
                                                    ftp_user_updateFw,
                                                    ftp_pwd_updateFw,
                                                    ftp_user_ConfRecovery,
                                                    ftp_pwd_ConfRecovery,
                                                    ftp_user_UpdateRecovery,
                                                    ftp_pwd_UpdateRecovery,
                                                    zipConfFileName,
                                                    logFolder,
                                                    logLevel,
                                                    usbSerialTransferResultTimeoutFactor,
                                                    usbSerialDefaultReadTimeout,
                                                    usbSerialTxDelay,
                                                    fuso,
                                                    noCheckMode,
                                                    extraFileList,
                                                    usbVidsPids,
                                                    null);
            // for auto invoking side-effect
            IntPtr bogushandle = btESUWizardForm.Handle;
            // Application.Run starts a message loop on the calling thread and returns when the
            // form closes; it throws if a message loop is already running on that thread.
            Application.Run(btESUWizardForm);
            Boolean completedOperation = FormBtESUWizard.OperationCompleted;
            btESUWizardForm.Dispose();
        }


        /// <summary>
        /// Acts only if some run has created a form, calling UninitBtESUProtocol on the most
        /// recently created one, so it has an effect only after at least one RunEmbedded or
        /// RunStandalone call.
        /// </summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        public static void UnInit()
        {
            if (btESUWizardForm != null)
                btESUWizardForm.UninitBtESUProtocol();
        }
    }
}
