/*
 * Holds the wizard's shared settings as static fields that every part of the program reads and
 * writes: the current step, connection type, operation, credentials, folders and device data.
 * Reset puts most of them back to defaults, but it leaves some untouched, such as
 * AppWorkingFolder, ExtraFileName, ExtraPwd, DevInfo, WatershedVer, UsbSerialTxDelay,
 * RebootMinDelay and RunMode. The instance part keeps a running flag behind a lock. Each change to
 * that flag raises OperationStatusChanged.
 */
using System;
using System.Collections.Generic;
using System.Management;
using System.Runtime.InteropServices;

using calravia.common.utils;

namespace calravia.BtESUWizard.parameters
{
	/// <summary>
	/// The values are distinct powers of two (1, 2, 4), so they can be combined with a bitwise OR,
	/// as a value such as DefaultAllowedProtocols may need.
	/// </summary>
	public enum SupportedProtocol
	{
		Undefined = -1,
		Serial = 0x01,
		Ethernet = 0x02,
		USB = 0x04
	}
	
	[ComVisible(false)]
	public enum OperationType
	{
		Undefined = -1,
		DeviceInfo = 0,
		UploadConf = 1,
		DownloadConfiguration = 2,
		UploadConfAndExtra = 3,
		DownloadFullConfiguration = 4,
		DownloadExtra = 5,
		UploadExtra = 6,
		FirmwareUpdate = 7,
		FirmwareUpdateRecovery = 8,
		FirmwareUpdateUboot = 9,
		FirmwareUpdateLastFwVersion = 10,
		/// <summary>
		/// Download and Upload are aliases with the same numbers as DownloadFullConfiguration (4)
		/// and UploadConf (1), so a switch case or comparison on one also matches the other.
		/// </summary>
		Download = DownloadFullConfiguration,
		Upload = UploadConf
	}
	
	[ComVisible(false)]
	public delegate void OperationStatusChangeEventHandler(OperationStatus status);
	
	[ComVisible(false)]
	public enum OperationStatus
	{
		running = 0,
		notRunning = 1,
		/// <summary>
		/// Running is an alias of running (0), not a separate state.
		/// </summary>
		Running = running
	}

	internal class WizardParameter
	{
		
		/// <summary>
		/// Embedded shares the value of opInited (0) and Standalone that of opNotInited (1).
		/// StepManager treats opNotInited as the mode where the Operation step can be reached.
		/// </summary>
		public enum RunningMode
		{
			opInited,
			opNotInited,
			Embedded = opInited,
			Standalone = opNotInited
		}
		
		public enum ExtraManagementEnum
		{
			withDoubleList,
			withRules
		}
		
		public event OperationStatusChangeEventHandler OperationStatusChanged;


		/// <summary>
		/// Starts at Init. StepManager.Next leaves Init for a step chosen by OperType.
		/// </summary>
		public static steps.Step CurrentStep = steps.Step.Init;
		public static SupportedProtocol ConnType = SupportedProtocol.Undefined;
		public static OperationType OperType = OperationType.Undefined;

		/// <summary>
		/// Null until Reset runs, and Reset sets it to "en".
		/// </summary>
		public static string Language;
		
		public static string IPAddress = "";
		public static string PasswordOpen = "";
		public static DateTime DeviceDateTime = DateTime.Now;
		public static string SerialPortName = "";
		public static bool AutomaticSerialPort = false;
		public static string StartPort = "";
		public static string EndPort = "";
		public static string LastValidSerialPost = "";
		
		public static bool DowngradeVersEn = true;
		public static string USBDevice = "";
		
		public static string FirmwareFilePath = "";
		public static int NoCheck = 0;

		
		/// <summary>
		/// Reset assigns a new list instead of clearing this one, so a reference taken earlier
		/// keeps pointing at the old contents.
		/// </summary>
		public static List<BTFileInfo> FilesTransferList = new List<BTFileInfo>();
		
		public static string ProjectTmpFolder = "";
		public static string ProjectTmpFrwFolder = "";
		public static string ManagedFirmwareVersion = "";
		
		public static string AppWorkingFolder = "";
		
		public static string ExtraFileName = "";
		public static string ExtraPwd = "";
		
		public static string DefaultPwd = "";
		public static string FirmwareFilePwd = "";
		public static string DeviceID = "";
		
		public static string DeviceCodeEthOpen = "";
		public static string DeviceCodeUSB = "";
		public static string Ftp_user_uploadCfg = "";
		public static string Ftp_pwd_uploadCfg = "";
		public static string Ftp_user_downloadCfg = "";
		public static string Ftp_pwd_downloadCfg = "";
		public static string Ftp_user_updateFw = "";
		public static string Ftp_pwd_updateFw = "";
		public static string Ftp_user_ConfRecovery = "";
		public static string Ftp_pwd_ConfRecovery = "";
		public static string Ftp_user_UpdateRecovery = "";
		public static string Ftp_pwd_UpdateRecovery = "";
		
		public static string ZipConfFileName = "";
		public static string ZipConfFullPath = "";

		public static string LogFolder = "";
		public static short LogLevel = 0;

		public static int UsbSerialTxDelay = 0;
		public static int RebootMinDelay
		{
			get
			{
				return _rebootMinDelay;
			}
			set
			{
				_rebootMinDelay = value;
			}
		}
		public static string TimeZone = "";
		
		public static SupportedProtocol DefaultAllowedProtocols
		{
			get
			{
				return _defaultAllowedProtocols;
			}
			set
			{
				_defaultAllowedProtocols = value;
			}
		}
		/// <summary>
		/// Null both at start and after Reset, so readers must handle null.
		/// </summary>
		public static int[] CustomChecks = null;
			
		private static SupportedProtocol _defaultAllowedProtocols = SupportedProtocol.Undefined;
		
		private static DeviceInfo _devInfo = null;
		public static DeviceInfo DevInfo
		{
			get
			{
				return _devInfo;
			}
			set
			{
				_devInfo = value;
			}
		}
		
		private static string _watershedVer = null;
		public static string WatershedVer
		{
			get
			{
				return _watershedVer;
			}
			set
			{
				_watershedVer = value;
			}
		}
		
		/// <summary>
		/// The operation's own name: ToString may give the alias (Download, Upload) sharing its value.
		/// </summary>
		public static string OperationName(OperationType op)
		{
			// Because the aliases share values, OperationType.Download and
			// DownloadFullConfiguration both return "DownloadFullConfiguration" here, and 1
			// returns "UploadConf". Any other value, for example FirmwareUpdate (7), falls through
			// to ToString.
			return op == OperationType.Download ? nameof(OperationType.DownloadFullConfiguration)
				: op == OperationType.Upload ? nameof(OperationType.UploadConf) : op.ToString();
		}

		public static void Reset()
		{
			// Language gets "en" here, although the field starts as null, so its value before the
			// first Reset differs from its value after.
			Language = "en";
			CurrentStep = steps.Step.Init;
			ConnType = SupportedProtocol.Undefined;
			OperType = OperationType.Undefined;
			
			IPAddress = "";
			PasswordOpen = "";
			DeviceDateTime = DateTime.Now;
			SerialPortName = "";
			AutomaticSerialPort = false;
			StartPort = "";
			EndPort = "";
			LastValidSerialPost = "";
			DowngradeVersEn = true;
			USBDevice = "";
			FirmwareFilePath = "";
			
			NoCheck = 0;
			TimeZone = "";
			
			ProjectTmpFolder = "";
			ProjectTmpFrwFolder = "";
			ManagedFirmwareVersion = "";
			
			DefaultPwd = "";
			FirmwareFilePwd = "";
			DeviceCodeEthOpen = "";
			DeviceCodeUSB = "";
			DeviceID = "";
			Ftp_user_uploadCfg = "";
			Ftp_pwd_uploadCfg = "";
			Ftp_user_downloadCfg = "";
			Ftp_pwd_downloadCfg = "";
			Ftp_user_updateFw = "";
			Ftp_pwd_updateFw = "";
			Ftp_user_ConfRecovery = "";
			Ftp_pwd_ConfRecovery = "";
			Ftp_user_UpdateRecovery = "";
			Ftp_pwd_UpdateRecovery = "";
			
			ZipConfFileName = "";
			LogFolder = "";
			LogLevel = 0;
			
			// A fresh list replaces the old one, so holders of the previous reference are not
			// affected.
			FilesTransferList = new List<BTFileInfo>();

			ZipConfFullPath = "";
			_defaultAllowedProtocols = SupportedProtocol.Undefined;
			CustomChecks = null;
			UsbVidsPids = null;
			RestoreCfgFiles = null;
			ExtraManagementType = ExtraManagementEnum.withDoubleList;
			// The field initializer leaves ExtraRules null, so it is an empty list only after
			// Reset has run.
			ExtraRules = new List<ExtraFileRule>();
		}
		
		/// <summary>
		/// The lock object is static, so IsRunning and SetRunning on any instance all serialize on
		/// the same object.
		/// </summary>
		private static object padlock = new object();
		
		public static string[]		UsbVidsPids = null;
		public static List<BTFileInfo> RestoreCfgFiles = null;
		/// <summary>
		/// Null until Reset assigns an empty list.
		/// </summary>
		public static List<ExtraFileRule> ExtraRules = null;
		
		private static ExtraManagementEnum _extraManagementType = ExtraManagementEnum.withDoubleList;

		public static ExtraManagementEnum ExtraManagementType
		{
			get 
			{
				return _extraManagementType;
			}
			set 
			{
				_extraManagementType = value;
			}
		}
		
		private static int _rebootMinDelay = 0;
		
		/// <summary>
		/// Neither timeout value is touched by Reset, so they keep whatever was last assigned.
		/// </summary>
		public static int UsbSerialTransferResultTimeoutFactor;
		public static int UsbSerialDefaultReadTimeout;

		private static RunningMode _runMode;

		internal static RunningMode RunMode
		{
			get 
			{
				return _runMode;
			}
			set 
			{
				_runMode = value;
			}
		}
		
		/// <summary>
		/// Unlike the static settings, this flag belongs to each instance and is read and written
		/// only under padlock.
		/// </summary>
		private bool _isRunning;
		public bool IsRunning()
		{
			bool retval;
		
			lock (padlock)
			{
				retval = _isRunning;
			}
			
			return retval;
		}
		
		/// <summary>
		/// The event is raised on every call, even when the value does not change. The handlers run
		/// while padlock is still held, so an IsRunning call from another thread waits until they
		/// return.
		/// </summary>
		public void SetRunning(bool v)
		{
			lock (padlock)
			{
				_isRunning = v;
				// Without this check, calling SetRunning with no subscribers would throw a
				// NullReferenceException.
				if (OperationStatusChanged != null)
					OperationStatusChanged(_isRunning == true ? OperationStatus.running : OperationStatus.notRunning);
			}
		}
	}
}
