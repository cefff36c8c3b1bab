/*
 * Holds one audio source entry as a type, a description and an address string, and turns it into
 * an item XML fragment that ListOfSourcesUtility.SetXmlData parses back. The copy constructor lets
 * items and utility methods keep their own instances, so that setting a property on one copy
 * leaves the other unchanged.
 */
using System;

namespace calravia.Plugins.ListOfSources
{
	public class ListOfSourcesEntity
	{
		ListOfSourcesType _type;
		string _descr;
		string _addressValue;

		public ListOfSourcesEntity()
		{
		}

		public ListOfSourcesEntity(string addressValue, string descr, ListOfSourcesType type)
		{
			_type = type;
			_descr = descr;
			_addressValue = addressValue;
		}

		/// <summary>
		/// Copies the fields one by one, so a null argument throws a NullReferenceException.
		/// </summary>
		public ListOfSourcesEntity(ListOfSourcesEntity listOfSourcesEntity)
		{
			_type = listOfSourcesEntity.Type;
			_descr = listOfSourcesEntity.Descr;
			_addressValue = listOfSourcesEntity.AddressValue;
		}

		public string Descr
		{
			get{return(_descr);}
			set{_descr = value;}
		}

		public ListOfSourcesType Type
		{
			get{return(_type);}
			set{_type = value;}
		}

		public string AddressValue 
		{
			get {return _addressValue ;}
			set {_addressValue = value ;}
		}

		public string ToXml()
		{
			// Radio writes id 17 and cid 6002, anything else writes 16 and 6001; ids must match
			// radioID and auxID read back in SetXmlData. Descr and address are XML-escaped.
			return String.Concat(new String[]{
				"<item>",
				String.Format(" <id>{0}</id>", (_type==ListOfSourcesType.Radio)?17:16),
				String.Format(" <cid>{0}</cid>", (_type==ListOfSourcesType.Radio)?6002:6001),
				String.Format(" <descr>{0}</descr>", System.Security.SecurityElement.Escape(_descr)),
				String.Format(" <where>{0}</where>", System.Security.SecurityElement.Escape(_addressValue)),
				"</item>"});
		}
	}
}
