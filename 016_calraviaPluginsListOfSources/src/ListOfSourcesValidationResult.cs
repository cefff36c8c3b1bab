/*
 * Fixed record of which fields of one source passed validation. IsValid is computed once in the
 * constructor as the AND of the three flags, so a default value reports every flag false.
 */
namespace calravia.Plugins.ListOfSources
{
	public struct ListOfSourcesValidationResult
	{
		private bool _isValid;
		private bool _isDescrValid;
		private bool _isTypeValid;
		private bool _isAddressValueValid;

		public ListOfSourcesValidationResult(bool isTypeValid, bool isDescrValid, bool isAddressValue)
		{
			_isDescrValid = isDescrValid;
			_isTypeValid = isTypeValid;
			_isAddressValueValid = isAddressValue;
			_isValid = isTypeValid && isDescrValid &&  isAddressValue;
		}

		public bool IsValid
		{
			get {return _isValid;}
		}
		
		public bool IsDescrValid
		{
			get {return _isDescrValid;}
		}
		
		public bool IsTypeValid
		{
			get {return _isTypeValid;}
		}

		public bool IsAddressValueValid
		{
			get {return _isAddressValueValid;}
		}
	}
}
