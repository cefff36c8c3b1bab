/*
 * Defines the contract every wizard page implements, covering its identity, validation, placement
 * and teardown, along with the Step values that StepManager uses to key and route pages.
 */
using System;
using System.Runtime.InteropServices;

namespace calravia.BtESUWizard.steps
{
	[ComVisible(false)]
	public interface IStep : IDisposable
	{
		Step GetStepName();
		void Initialize();
		bool Validate();
		bool SetFirst(bool val);
		bool IsFirst();
		bool IsLast();
		void UnInit();
	}
	
	[ComVisible(false)]
	public enum Step
	{
		Init = 0,
		Operation = 1,
		Connection = 2,
		SerialPort = 3,
		EthernetSelectionMode = 4,
		Ethernet = 5,
		EthernetUPNP = 6,
		USBDevice = 7,
		Firmware = 8,
		DataTransfer = 9,
		DateTimer = 10
	}
}
