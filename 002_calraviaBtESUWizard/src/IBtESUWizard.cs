/*
 * Declares the COM interface, with a fixed Guid, through which a host starts the wizard embedded
 * in its own form, given a caption and an XML configuration file path.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Xml.Schema;
using System.Security.Cryptography;


using calravia.BtESUWizard.steps;
using calravia.BtESUWizard.parameters;
using calravia.BtESUWizard.service;
using calravia.BtESUWizard.internationalization;

using calravia.common.utils;

namespace calravia.BtESUWizard
{
	[Guid("832123AE-4BF5-4c65-BF6D-FFF0FC0E888B")]
	public interface IBtESUWizard
	{
		void RunEmbedded(string formCaption, string xmlCfgFilePath);
	}
}
