/*
 * Declares the source kinds, a confirm callback taking an item list, and per-kind constant groups
 * holding only compile-time values.
 */
namespace calravia.Plugins.ListOfSources
{
	using System.Collections;

	/// <summary>
	/// Handlers receive items as an untyped ArrayList, so each element must be cast.
	/// </summary>
	public delegate void PrpListOfSourcesConfirmClickedEventHandler(ArrayList tmpItemList);

	public enum ListOfSourcesType
	{
		Radio,
		Aux
	}

	public struct Radio
	{
		public const ListOfSourcesType type = ListOfSourcesType.Radio;
		public const int cid = 6002;
		public const int id = 17;
	}

	public struct Aux
	{
		public const ListOfSourcesType type = ListOfSourcesType.Aux;
		public const int cid = 6001;
		public const int id = 16;
	}

} // end of namespace
