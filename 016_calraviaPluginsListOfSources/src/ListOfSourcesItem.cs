/*
 * Wraps a private copy of a ListOfSourcesEntity for editing in the property grid, and reports
 * which of its fields break the plugin's rules. The entity stores the address as a string, but
 * this class reads and writes it as an int. IsValid requires a type of Aux or Radio, a non-empty
 * description of at most 20 characters, and an address that parses to a value from 1 to 8.
 */
using System;

namespace calravia.Plugins.ListOfSources
{
	public class ListOfSourcesItem : PluginsItem
	{
		// MEMBER
		private ListOfSourcesEntity _listOfSourcesEntity;

		// BUILDER - from entity
		public ListOfSourcesItem(ListOfSourcesEntity entity)
		{
			// Copies the entity, so this item's setters never change the caller's instance.
			_listOfSourcesEntity = new ListOfSourcesEntity(entity);
		}

		// PROPERTIES
		public ListOfSourcesEntity ListOfSourcesEntity
		{
			get {return _listOfSourcesEntity;}
			set {_listOfSourcesEntity = value;}
		}

		// METHODS
		public ListOfSourcesType GetType()
		{
			return _listOfSourcesEntity.Type;
		}

		public void SetType(ListOfSourcesType value)
		{
			_listOfSourcesEntity.Type = value;
		}

		public int GetAddressValue()
		{
			// Throws if the stored address is null or is not an integer.
			return int.Parse(_listOfSourcesEntity.AddressValue);
		}

		public void SetAddressValue(int value)
		{
			_listOfSourcesEntity.AddressValue = value.ToString();
		}

		public string GetDescription()
		{
			return _listOfSourcesEntity.Descr;
		}

		public void SetDescritpion(string value)
		{
			_listOfSourcesEntity.Descr = value;
		}

		public ListOfSourcesValidationResult IsValid()
		{
			bool isTypeValid =  true;
			bool isAddressValueValid = true;
			// A null description is reported as invalid before Length is read.
			bool isDescrValid = (!string.IsNullOrEmpty(_listOfSourcesEntity.Descr) &&  _listOfSourcesEntity.Descr.Length <=20) ? true: false;

			try
			{
				// Any parse failure, including a null address, marks the address invalid; "9"
				// parses but is rejected because it is above 8.
				int addressValue =int.Parse(_listOfSourcesEntity.AddressValue);
				if (addressValue < 1 || addressValue > 8)
					isAddressValueValid = false;
			}
			catch
			{
				isAddressValueValid = false;
			}

			// Any enum value other than Aux or Radio fails here.
			if (_listOfSourcesEntity.Type != ListOfSourcesType.Aux && _listOfSourcesEntity.Type != ListOfSourcesType.Radio)
				isTypeValid = false;

			return 	new ListOfSourcesValidationResult(isTypeValid,isDescrValid,isAddressValueValid);
		}
	}
}
