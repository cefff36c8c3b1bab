/*
 * Converts between an address string and its parts: a lone "0" is GEN, any other single character
 * is AMB with that digit as PF, and two characters are Numeric with A from the first and PF from
 * the second; any other length is invalid. The constructors and ParseValue go from string to
 * parts, while SetAType, SetA and SetPF go from parts to string through GenerateValue.
 * GetDescription renders the current state as localized text, and the copy constructor lets the
 * grid edit copies.
 */
using System;
using System.Text;
using calravia.common.Exceptions;
using System.Windows.Forms;
using calravia.common.ResManager;

namespace calravia.Plugins.DiffAddress
{
    public class DiffAddressParser : IPluginsValueParser
    {
        #region Membri privati
        /// <summary>
        /// These hold the last successful parse; a failed parse only clears _isValid, so they keep
        /// earlier values or their defaults (Numeric, 0, 0).
        /// </summary>
        private ADiffType _aDiffType;
        private int _a;
        private int _pf;
        private string _value;
        private bool _isValid;

        /// <summary>
        /// Source of every localized string here; the one-argument constructors take
        /// DiffAddressUtility.RM, which is null until a utility instance exists.
        /// </summary>
        BTResourceManager RM;
        
        #endregion Membri privati

        #region Costruttore
        public DiffAddressParser(string value)
        {
            _value = value;
            RM = DiffAddressUtility.RM;
            ParsingOperation();
        }

        public DiffAddressParser(string value, BTResourceManager rm)
        {
            _value = value;
            this.RM = rm;
            ParsingOperation();
        }

        /// <summary>
        /// Copies every field as stored without re-parsing, so an invalid source gives an invalid
        /// copy, and later setters on the copy leave the source untouched.
        /// </summary>
        public DiffAddressParser(DiffAddressParser diffAddressParser)
        {
            _aDiffType = diffAddressParser.ADiffType;
            _a = diffAddressParser.A;
            _pf = diffAddressParser.PF;
            _value = diffAddressParser.Value;
            _isValid = diffAddressParser.IsValid;
            this.RM = diffAddressParser.RM;
        }
        #endregion Costruttore
        
        #region Membri ereditati
        public ADiffType ADiffType
        {
            get { return _aDiffType; }
        }

        public int A
        {
            get { return _a; }
        }

        public int PF
        {
            get { return _pf; }
        }

        public bool IsValid
        {
            get { return _isValid; }
        }

        public string Value
        {
            get { return _value; }
        }

        public string GetStrValue
        {
            get { return _value; }
        }

        /// <summary>
        /// Each setter rebuilds _value from the parts at once through GenerateValue; IsValid is
        /// left as it was.
        /// </summary>
        public void SetAType(ADiffType aDiffType)
        {
            _aDiffType = aDiffType;
            GenerateValue();
        }

        public void SetA(int a)
        {
            _a = a;
            GenerateValue();
        }

        public void SetPF(int pf)
        {
            _pf = pf;
            GenerateValue();
        }

        public void ParseValue(string value)
        {
            _value = value;
            ParsingOperation();
        }

        /// <summary>
        /// An invalid parser gives the "unValid" text; otherwise the type picks the inserted part,
        /// e.g. Numeric with A 3 and PF 5 gives "35", and AMB with PF 7 gives the "amb" text, a
        /// space and 7, which then fills "descrAddDiff".
        /// </summary>
        public string GetDescription()
        {
            string value = string.Empty;

            try
            {
                if (!_isValid)
                    return RM.GetString("unValid");
                else
                {
                    if (_aDiffType == ADiffType.Numeric)
                        value = string.Format("{0}{1}", _a, _pf);
                    else if (_aDiffType == ADiffType.GEN)
                        value = RM.GetString("gen");
                    else if (_aDiffType == ADiffType.AMB)
                        value = string.Format("{0} {1}", RM.GetString("amb"), _pf);

                    return RM.GetString("descrAddDiff", value);
                }
            }
            catch (Exception ex)
            {
                DiffAddressUtility.LogException("[DiffAddressParser][GetDescription]", ex);
                if (ex is BTException)
                    throw;
                else
                    throw new BTException(RM.GetString("cantGeneratePlugin"), ex);
            }
        }
        #endregion Membri ereditati

        #region Metodi privati
        /// <summary>
        /// Traces, when the bound checks pass: "0" gives GEN with A and PF 0, "7" gives AMB with A
        /// 0 and PF 7, "35" gives Numeric with A 3 and PF 5; "123" or "" is invalid by length.
        /// </summary>
        private void ParsingOperation()
        {
            ADiffType TipoA = ADiffType.Undefined;
            string valoreA = null;
            string valorePF = null;

            try
            {
                // Set first so each failure path only has to clear it and return before any field
                // is written.
                _isValid = true;

                // A null string throws here, and the catch below turns that into an invalid
                // result.
                switch (Value.Length)
                {
                    case 1:
                        if (Value == "0")
                            TipoA = ADiffType.GEN;
                        else
                        {
                            TipoA = ADiffType.AMB;
                            valorePF = Value;
                            if (!PluginsUtility.CheckNumericValue(valorePF, 1, 9))
                            {
                                _isValid = false;
                                return;
                            }
                        }
                        break;
                    case 2:
                        TipoA = ADiffType.Numeric;
                        valoreA = Value.Substring(0, 1);
                        valorePF = Value.Substring(1);
                        if ((!PluginsUtility.CheckNumericValue(valoreA, 0, 9)) || (!PluginsUtility.CheckNumericValue(valorePF, 1, 9)))
                        {
                            _isValid = false;
                            return;
                        }
                        break;
                    default:
                        _isValid = false;
                        return;
                }
                // TryParse on the null left by the GEN and AMB branches yields 0, so parsing "0"
                // sets PF to 0, whereas GenerateValue sets it to 1.
                Int32.TryParse(valoreA, out _a);
                Int32.TryParse(valorePF, out _pf);
                _aDiffType = TipoA;
            }
            catch
            {
                _isValid = false;
            }
        }

        /// <summary>
        /// Numeric with A 3 and PF 5 yields "35"; GEN forces A 0, PF 1 and "0"; AMB forces A 0 and
        /// uses PF's digits; Undefined leaves _value unchanged.
        /// </summary>
        private void GenerateValue()
        {
            try
            {
                if (_aDiffType == ADiffType.Numeric)
                    _value = string.Format("{0}{1}", _a.ToString(), _pf.ToString());
                else if (_aDiffType == ADiffType.GEN)
                {
                    _a = 0;
                    _pf = 1;
                    _value = "0";
                }
                else if (_aDiffType == ADiffType.AMB)
                {
                    _a = 0;
                    _value = _pf.ToString();
                }
            }
            catch (Exception ex)
            {
                DiffAddressUtility.LogException("[DiffAddressParser][GenerateValue]", ex);
                if (ex is BTException)
                    throw;
                else
                    throw new BTException(RM.GetString("cantGeneratePlugin"), ex);
            }
        }
        #endregion Metodi privati
    }
}
