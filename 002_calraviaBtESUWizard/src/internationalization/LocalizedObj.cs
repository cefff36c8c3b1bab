/*
 * Contract, hidden from COM, for objects that apply localized text to themselves.
 */
using System.Windows.Forms;
using System.Runtime.InteropServices;

using calravia.BtESUWizard.parameters;

namespace calravia.BtESUWizard.internationalization
{
	[ComVisible(false)]
	public interface LocalizedObj
	{
		void Localize();
	}
}
