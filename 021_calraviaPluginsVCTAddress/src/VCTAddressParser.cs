/*
 * Parses and rebuilds address strings of the form "N" or "N#x", where N is an integer from 0 to 95
 * and a second '#' part selects the public level. Each parser keeps the raw text, the parsed
 * address and level, and a validity flag. The constructors and ParseValue run the parse.
 * SetAddress and SetLIV change one field and regenerate the text, using the suffix "#2" for the
 * public level. GetDescription turns the parsed state into localized text.
 */
using System;
using calravia.common.ResManager;
using calravia.common.Exceptions;

namespace calravia.Plugins.VCTAddress
{
    public enum Level 
    { 
        privateLevel=0, 
        publicLevel=1 
    }

    public class VCTAddressParser : IPluginsValueParser
    {
        private int _address;
        private Level _liv;
        /// <summary>
        /// Raw encoded text. It is kept exactly as given when parsing fails, so it can then
        /// disagree with _address and _liv.
        /// </summary>
        private string _value;
        /// <summary>
        /// Set only by parsing. SetAddress and SetLIV do not update it.
        /// </summary>
        private Boolean _isValid;

        private BTResourceManager RM;

        public VCTAddressParser(string value)
        {
            _value = value;
            RM = VCTAddressUtility.RM;

            ParsingOperation();
        }
        public VCTAddressParser(string value, BTResourceManager rm)
        {
            _value = value;
            RM = rm;

            ParsingOperation();
        }

        /// <summary>
        /// Copies every field without reparsing, so an invalid parser stays invalid and keeps its
        /// original text.
        /// </summary>
        public VCTAddressParser(VCTAddressParser vCTAddressParser)
        {
            _address = vCTAddressParser.Address;
            _liv = vCTAddressParser.LIV;
            _value = vCTAddressParser.Value;
            _isValid = vCTAddressParser.IsValid;
            this.RM = vCTAddressParser.RM;
        }    

        #region GETTER/SETTER
        public int Address { get { return _address; } }
        public Level LIV { get { return _liv; } }

        public bool IsValid { get { return _isValid; } }

        public string Value { get { return _value; } }

        public string GetStrValue { get { return _value; } }

        /// <summary>
        /// Rebuilds _value from the new address and the current level, e.g. address 7 at public
        /// level gives "7#2".
        /// </summary>
        public void SetAddress(int address)
        {
            _address = address;
            GenerateValue();
        }
        public void SetLIV(Level level)
        {
            _liv = level;
            GenerateValue();
        }
        #endregion GETTER/SETTER

        public void ParseValue(String value)
        {
            _value = value;
            ParsingOperation();
        }
        /// <summary>
        /// Restituisce la descrizione testuale del valore codificato.
        /// </summary>
        /// <returns></returns>
        public string GetDescription()
        {
            string _levelString;
            string _address_level_string;
            try
            {
                if (_isValid == false)
                {
                    _address_level_string = RM.GetString("unValid");
                }
                else
                {
                    // Any level other than private is described as public.
                    _levelString = (_liv == Level.privateLevel ? RM.GetString("privateLevel") : RM.GetString("publicLevel"));
                    // The description resource takes the address and the level text as its two
                    // arguments.
                    _address_level_string = RM.GetString("description", new string[] { this._address.ToString(), _levelString});
                }
            }
            catch (Exception ex)
            {
                VCTAddressUtility.LogException("[VCTAddressParser][GetDescription]", ex);
                if (ex is BTException)
                    throw;
                throw new BTException(RM.GetString("cantGeneratePlugin"), ex);
            }
            return _address_level_string;
        }
        
        #region PRIVATE METHODS
        /// <summary>
        /// Operazione di Parsing sul valore dell'indirizzo
        /// </summary>
        /// 
        private void ParsingOperation()
        {
            Level tmpLevel = Level.privateLevel;
            string tmpAddress = null;
            try
            {
                // Splitting on '#': "12" gives one part and stays private, "12#2" gives two parts
                // and becomes public. Three or more parts leave tmpAddress null, so TryParse below
                // fails and the value is invalid.
                string[] addressArray = Value.Split('#');
                _isValid = true;
                //if the length is equal to one, I have an address not all right
                if (addressArray.Length == 1)
                {
                    tmpAddress = addressArray[0];
                }
                //Possible deviation
                if (addressArray.Length == 2)
                {
                    tmpAddress = addressArray[0];
                    tmpLevel = Level.publicLevel;
                }
                //If A -> D
                if (Int32.TryParse(tmpAddress, out this._address) == false)
                {
                    _isValid = false;
                    return;
                }
                //control
                if (this._address < 0 || this._address > 95)
                {
                    // Addresses outside 0 to 95 inclusive are rejected, e.g. "96" or "-1".
                    _isValid = false;
                    return;
                }
                // The level is stored only after both checks pass. On failure _liv keeps its
                // previous value, while _address holds what TryParse produced, which is 0 when
                // parsing failed.
                this._liv = tmpLevel;
            }
            catch
            {
                // A null value makes Split throw. It ends here and is reported as invalid, not
                // propagated.
                _isValid = false;
            }
        }

        private void GenerateValue()
        {
            try
            {
                // Only the two defined levels are handled. Any other value leaves _value
                // unchanged.
                switch (_liv)
                {
                    case Level.privateLevel:
                        _value = this._address.ToString();
                        break;
                    case Level.publicLevel:
                        _value = this._address + "#2";
                        break;
                }
            }
            catch (Exception ex)
            {
                VCTAddressUtility.LogException("[VCTAddressParser][GenerateValue]", ex);
                if (ex is BTException)
                    throw;
                throw new BTException(RM.GetString("cantGeneratePlugin"), ex);
            }
        }
        #endregion PRIVATE METHODS
    }
}
