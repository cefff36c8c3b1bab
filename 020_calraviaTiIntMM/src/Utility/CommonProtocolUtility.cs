/*
 * Declares an empty class with no members.
 */
namespace calravia.TiIntMM.Utility
{
	class CommonProtocolUtility
	{
	}
}
