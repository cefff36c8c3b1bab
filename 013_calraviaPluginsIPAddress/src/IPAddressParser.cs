/*
 * Parses a dotted four-part address string into four integer octets and a validity flag, with
 * range rules chosen by IPType. The string constructors and ParseValue run ParsingOperation, which
 * splits on dots, parses each part and calls CheckValues. SetValue goes the other way, changing
 * one octet and rebuilding the string through GenerateValue. GetDescription reads the shared flag
 * and string to return either the text or a localized invalid message.
 */
using System;
using System.Collections;
using System.Text;
using System.Windows.Forms;
using calravia.common.Exceptions;
using calravia.common.ResManager;
namespace calravia.Plugins.IPAddress
{
	public class IPAddressParser : IPluginsValueParser
	{
        #region interface IPluginsValueParser implementation

        /// <summary>
        /// Keeps the last string given even when it fails to parse, so it can differ from the
        /// stored octets.
        /// </summary>
        private string _value;
		private int _value0;
		private int _value1;
		private int _value2;
		private int _value3;
		private IPType _ipType;
		private bool _isValid;
        private readonly BTResourceManager RM;

		public IPAddressParser(string value, IPType ipType)
		{
            _value = value;
			_ipType = ipType;
            RM = IPAddressUtility.RM;
			this.ParsingOperation();
		}

        public IPAddressParser(string value, BTResourceManager rm, IPType ipType)
        {
            _value = value;
            _ipType = ipType;
            RM = rm;
            this.ParsingOperation();
        }

        /// <summary>
        /// Copies the state as it stands without parsing again, so a copy of an invalid instance
        /// stays invalid.
        /// </summary>
        public IPAddressParser(IPAddressParser ipAddressParser)
		{
			_value = ipAddressParser.Value;
			_value0 = ipAddressParser.Value0;
			_value1 = ipAddressParser.Value1;
			_value2 = ipAddressParser.Value2;
			_value3 = ipAddressParser.Value3;
			_isValid = ipAddressParser.IsValid;
			_ipType = ipAddressParser._ipType;
            RM = ipAddressParser.RM; 
		}

        public string GetStrValue
        {
            get
            {
                return this._value;
            }
        }

		public string Value
		{
			get
			{
				return _value;
			}
		}

		public bool IsValid
		{
			get
			{
				return _isValid;
			}
		}

		public int Value0
		{
			get
			{
				return _value0;
			}
		}

		public int Value1
		{
			get
			{
				return _value1;
			}
		}
		
		public int Value2
		{
			get
			{
				return _value2;
			}
		}
	
		public int Value3
		{
			get
			{
				return _value3;
			}
		}
		
		/// <summary>
		/// Indexes outside 0 to 3 return without changing anything. The new octet is not
		/// range-checked and _isValid is left as it was; only the string is rebuilt.
		/// </summary>
		public void SetValue(int index, int value)
		{
			switch(index)
			{
				case 0:
			        _value0 = value;
					break;
				case 1:
			        _value1 = value;
					break;
				case 2:
			        _value2 = value;
					break;
				case 3:
			        _value3 = value;
					break;
				default:
					return;
			}
			this.GenerateValue();
		}

		public void ParseValue(string value)
		{
			this._value = value;
			this.ParsingOperation();
		}

		/// <summary>
		/// Any exception other than BTException is logged and wrapped in a BTException with a
		/// resource message; a BTException is logged and rethrown unchanged.
		/// </summary>
		public string GetDescription()
		{
			try
			{
				if(! _isValid)
				{
					return RM.GetString("unValid");
				}

				return _value; 
			}
			catch(Exception ex)
			{
                IPAddressUtility.LogException("[IPAddressParser][GetDescription]", ex);
				if(ex is BTException)
				{
					throw;
				}
                throw new BTException(RM.GetString("cantGeneratePlugin"), ex);
			}
		}

        #endregion
        #region private operations

        private void ParsingOperation()
		{
			try
			{
				string[] values = Value.Split('.');

				int value0;
				int value1;
				int value2;
				int value3;

				// The flag starts true and each failure path clears it; a non-numeric part makes
				// int.Parse throw and lands in the catch.
				_isValid = true;
				if(values.Length != 4)
				{
					_isValid = false;
					return;
				}

				value0 = int.Parse(values[0]);
				value1 = int.Parse(values[1]);
				value2 = int.Parse(values[2]);
				value3 = int.Parse(values[3]);

				if(!IPAddressParser.CheckValues(values, _ipType))
				{
					_isValid = false;
					return;
				}

				// Octets are stored only after every check passes, so on failure they keep their
				// previous values.
				_value0 = value0;
				_value1 = value1;
				_value2 = value2;
				_value3 = value3;
			}
			catch
			{
				_isValid = false;
			}
		}
		
		private void GenerateValue()
		{
			try
			{
				this._value = string.Format("{0}.{1}.{2}.{3}", _value0.ToString(), _value1.ToString(), _value2.ToString(), _value3.ToString());
			}
			catch(Exception ex)
			{
                IPAddressUtility.LogException("[IPAddressParser][GenerateValue]", ex);
                if(ex is BTException)
				{
					throw;
				}
                throw new BTException(RM.GetString("cantGeneratePlugin"), ex);
			}
		}
        
		internal static bool CheckValues(string[] values, IPType ipType)
		{
			switch(ipType)
			{
				case IPType.classicIP:
					if(!PluginsUtility.CheckNumericValue(values[0], 1, 255, false) ||
						!PluginsUtility.CheckNumericValue(values[1], 0, 255, false) ||
						!PluginsUtility.CheckNumericValue(values[2], 0, 255, false) ||
						!PluginsUtility.CheckNumericValue(values[3], 1, 254, false))
					{
						return false;
					}
					break;
				case IPType.mask:
					if(!PluginsUtility.CheckNumericValue(values[0], 0, 255, false) ||
						!PluginsUtility.CheckNumericValue(values[1], 0, 255, false) ||
						!PluginsUtility.CheckNumericValue(values[2], 0, 255, false) ||
						!PluginsUtility.CheckNumericValue(values[3], 0, 255, false))
					{
						return false;
					}
					break;
			}
			return true;
		}

        #endregion
	}

    public enum IPType
    {
        classicIP = 0,
        mask = 1
    }

    public delegate void ConfirmClickedEventHandler(ArrayList tmpItemList);
}
