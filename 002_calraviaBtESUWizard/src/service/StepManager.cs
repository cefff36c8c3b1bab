/*
 * Builds the wizard's step controls, indexes them by Step, hides them all, and moves
 * WizardParameter.CurrentStep forward or back according to the operation, connection type and run
 * mode. Both the current step and the routing inputs live in WizardParameter's static fields, so
 * OperType and RunMode must be set before construction, because the constructor reads them to mark
 * the first page. Next validates the current page before it moves on, while Prev does not. Both of
 * them call UnInit on the page they leave and hide it, but neither shows the new page.
 * StepException shows the new page itself.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using System.Collections;
using System.Runtime.InteropServices;

using calravia.BtESUWizard.steps;
using calravia.BtESUWizard.parameters;

namespace calravia.BtESUWizard.service
{
	[ComVisible(false)]
	public class StepManager
	{
		private List<Control> _stepList;
		
		/// <summary>
		/// Keyed by each step's GetStepName value. Steps with no control here (Init,
		/// EthernetSelectionMode, EthernetUPNP) look up to null, because the Hashtable indexer
		/// returns null for a missing key.
		/// </summary>
		private Hashtable _stepHT;

		internal List<Control> StepList
		{
			get { return _stepList; }
		}
		
		internal Control CurrentStep
		{
			get 
			{ 
				// At Step.Init this yields null, and callers such as Next and Prev rely on that to
				// skip UnInit on the first move.
				return (Control)_stepHT[WizardParameter.CurrentStep]; 
			}
		}
		
		internal IStep CurrentIStep
		{
			get 
			{ 
				return (IStep)_stepHT[WizardParameter.CurrentStep]; 
			}
		}


		public StepManager()
		{
			_stepList = new List<Control>();
			_stepHT = new Hashtable();
			
			// The list must be filled before InitStepHash, which builds its keys from the list's
			// controls.
			InitStepList();
			InitStepHash();
			UnvisibleAll();
		}
		
		private void InitStepList()
		{
			Control communicationStep = new StepCommunicationType(this);
			_stepList.Add(communicationStep);
			
			Control dateTimeStep = new StepDateTime(this);
			_stepList.Add(dateTimeStep);
			
			Control dataTransferStep = new StepDataTransfer(this);
			_stepList.Add(dataTransferStep);
			
			Control operationStep = new StepOperation(this);
			_stepList.Add(operationStep); 
			
			Control ethernetStep = new StepEthernet(this);
			_stepList.Add(ethernetStep);
			
			Control firmwareStep = new StepFirmware(this);
			_stepList.Add(firmwareStep);
			
			Control serialPortStep = new StepSerialPort(this);
			_stepList.Add(serialPortStep);

			Control usbDeviceStep = new StepUSBDevice(this);
			_stepList.Add(usbDeviceStep);

			// The foreach casts each Control to IStep, so a control that does not implement IStep
			// throws InvalidCastException here. Every flag is cleared first so that exactly one
			// page is marked first below.
			foreach (IStep i in _stepList)
				i.SetFirst(false);
			
			// DownloadFullConfiguration also covers the Download alias. Other operations start at
			// Operation in standalone mode and at Connection in embedded mode.
			switch (WizardParameter.OperType)
			{
				case OperationType.DownloadFullConfiguration:
					(dateTimeStep as IStep).SetFirst(true);
					break;
				case OperationType.FirmwareUpdate:
					(firmwareStep as IStep).SetFirst(true);
					break;
				default:
					if (WizardParameter.RunMode == WizardParameter.RunningMode.opNotInited)
						(operationStep as IStep).SetFirst(true);
					else
						(communicationStep as IStep).SetFirst(true);
					
					break;				
			}		
			
		}
		
		private void InitStepHash()
		{
			foreach (IStep s in _stepList)
			{
				// Hashtable.Add throws on a duplicate key, so two pages that report the same Step
				// would make the constructor fail.
				_stepHT.Add(s.GetStepName(), s);
			}
		}
		
		private void UnvisibleAll()
		{
			foreach (Control c in _stepList)
			{
				c.Visible = false;
			}
		}
		
		/// <summary>
		/// There is no validation when going back. Some cases leave the step unchanged: DateTimer
		/// or Firmware in embedded mode, SerialPort during FirmwareUpdateUboot, and DataTransfer
		/// with an Undefined ConnType.
		/// </summary>
		public void Prev()
		{
			Control old = CurrentStep;
			
			switch (WizardParameter.CurrentStep)
			{
				case Step.DateTimer:
					if (WizardParameter.RunMode == WizardParameter.RunningMode.opNotInited)
						WizardParameter.CurrentStep = Step.Operation;
					
					break;
				
				case Step.Firmware:
					if (WizardParameter.RunMode == WizardParameter.RunningMode.opNotInited)
						WizardParameter.CurrentStep = Step.Operation;
					
					break;

				case Step.Connection:
					switch (WizardParameter.OperType)
					{
						case OperationType.DownloadFullConfiguration:
							WizardParameter.CurrentStep = Step.DateTimer;
							break;
						case OperationType.FirmwareUpdate:
							WizardParameter.CurrentStep = Step.Firmware;
							break;
						default:
							if (WizardParameter.RunMode == WizardParameter.RunningMode.opNotInited)
								WizardParameter.CurrentStep = Step.Operation;
							
							break;
					}
					break;
				
				case Step.SerialPort:
					if (WizardParameter.OperType != OperationType.FirmwareUpdateUboot)
						WizardParameter.CurrentStep = Step.Connection;
					break;

				case Step.Ethernet:
					WizardParameter.CurrentStep = Step.Connection;
					break;
				
				case Step.USBDevice:
					WizardParameter.CurrentStep = Step.Connection;
					break;

				case Step.DataTransfer:
					switch (WizardParameter.ConnType)
					{
						case SupportedProtocol.Serial:
							WizardParameter.CurrentStep = Step.SerialPort;
							break;
						case SupportedProtocol.Ethernet:
							WizardParameter.CurrentStep = Step.Ethernet;
							break;
						case SupportedProtocol.USB:
							WizardParameter.CurrentStep = Step.USBDevice;
							break;
					}
					break;
			}

			// When the step did not change, the old page is kept as it is, with no UnInit and no
			// hiding.
			if (old == CurrentStep)
				return;
			
			if (old != null)
			{
				(old as IStep).UnInit();
				old.Visible = false;
			}
		}
		
		/// <summary>
		/// From Init the step is chosen without validation. Every other move requires the current
		/// page's Validate to return true. For example, with UploadConf and Ethernet the path is
		/// Init to Connection, then Ethernet, then DataTransfer. DataTransfer has no case, so Next
		/// leaves it in place.
		/// </summary>
		public void Next()
		{
			Control old = CurrentStep;
			
			switch (WizardParameter.CurrentStep)
			{
				case Step.Init:
					switch (WizardParameter.OperType)
					{
						case OperationType.Undefined:
							WizardParameter.CurrentStep = Step.Operation;
							break;
						
						case OperationType.DownloadFullConfiguration:
							WizardParameter.CurrentStep = Step.DateTimer;
							break;
						
						case OperationType.FirmwareUpdate:
							WizardParameter.CurrentStep = Step.Firmware;
							break;
						
						default:	
							WizardParameter.CurrentStep = Step.Connection;
							break;
					}
					break;			
					
				
				case Step.Operation:
					if (CurrentIStep.Validate())
					{
						switch (WizardParameter.OperType)
						{
							case OperationType.DownloadFullConfiguration:
								WizardParameter.CurrentStep = Step.DateTimer;
								break;
							
							case OperationType.FirmwareUpdate:
								WizardParameter.CurrentStep = Step.Firmware;
								break;
							
							default:
								WizardParameter.CurrentStep = Step.Connection;
								break;
						}
					}
					break;
					
				case Step.Connection:
					if (CurrentIStep.Validate())
					{
						// If ConnType is still Undefined, no case matches and the step stays on
						// Connection even after validation passes.
						switch (WizardParameter.ConnType)
						{
							case SupportedProtocol.Serial:
								WizardParameter.CurrentStep = Step.SerialPort;
								break;
							
							case SupportedProtocol.Ethernet:
								WizardParameter.CurrentStep = Step.Ethernet;
								break;
							
							case SupportedProtocol.USB:
								WizardParameter.CurrentStep = Step.USBDevice;
								break;
						}
					}
					break;
				
				case Step.SerialPort:
				case Step.Ethernet: 
				case Step.USBDevice:
					
					if (CurrentIStep.Validate())
						WizardParameter.CurrentStep = Step.DataTransfer;
					
					break;
				
				case Step.Firmware:
					if (CurrentIStep.Validate())
						WizardParameter.CurrentStep = Step.Connection;
					break;
					
				case Step.DateTimer:
					if (CurrentIStep.Validate())
						WizardParameter.CurrentStep = Step.Connection;
					break;
			}
			
			if (old == CurrentStep)
				return;
			
			if (old != null)
			{
				(old as IStep).UnInit();
				old.Visible = false;
			}
		}
		
		/// <summary>
		/// Only DataTransfer during FirmwareUpdateUboot moves anything, and it moves back to
		/// SerialPort. Every other listed step leaves the state as it is.
		/// </summary>
		public void StepException()
		{
			Control old = CurrentStep;
			switch (WizardParameter.CurrentStep)
			{
				case Step.DataTransfer:
					if (WizardParameter.OperType == OperationType.FirmwareUpdateUboot)
						WizardParameter.CurrentStep = Step.SerialPort;
					break;	
				case Step.Init:
					break;
				case Step.Operation:
					break;
				case Step.Connection:
					break;
				case Step.SerialPort:
					break;
				case Step.EthernetSelectionMode:
					break;
				case Step.Ethernet:
					break;
				case Step.EthernetUPNP:
					break;
				case Step.USBDevice:
					break;
				case Step.Firmware:
					break;
				case Step.DateTimer:
					break;
			}
			
			if (old == CurrentStep)
				return;
			
			// Unlike Prev and Next, this hides the old page without calling UnInit.
			if (old != null)
				old.Visible = false;

			// Reached only after the move to SerialPort, whose control exists, so CurrentStep is
			// not null here.
			CurrentStep.Visible = true;
		}
		
		internal void Dispose()
		{
			// Disposes every step control built in InitStepList, through IStep's IDisposable.
			foreach (IStep s in _stepList)
				s.Dispose();
		}
	}
}
