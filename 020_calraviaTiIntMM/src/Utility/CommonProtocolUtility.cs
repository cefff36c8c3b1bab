using calravia.common.GestIR;
using calravia.common.GestIRLib.IRService;

namespace calravia.TiIntMM.Utility
{
	/// <summary>
	/// Declares no fields or methods.
	/// </summary>
	class CommonProtocolUtility
	{
	}
}
