/*
 * Parses automation address text into a kind with its room, group or light point number, and
 * rebuilds the text when the editor changes the kind or a number. Construction from text,
 * ParseValue and every setter end in ParsingOperation, which recomputes validity from the text and
 * from the kinds allowed by the flags given at construction. The setters first regenerate the text
 * from the fields, so edited and typed addresses pass the same check. A failed parse clears only
 * the validity flag.
 */
using System;
using System.Collections.Generic;
using calravia.common.ResManager;
using calravia.common.Exceptions;

namespace calravia.Plugins.AutomationAddress
{
    /// <summary>
    /// Converts between the text of an automation address and its kind and numbers: "0" general,
    /// "3" room 3, "#3" group 3, "37" room 3 light point 7. A text is valid when it has one of
    /// these forms and its kind is one the caller accepts (AllowedKinds).
    /// </summary>
    public class AutomationAddressParser : IPluginsValueParser
    {
        #region Members
        /// <summary>
        /// Stays Undefined until a text parses to an accepted kind; a later failed parse leaves the
        /// last accepted kind in place.
        /// </summary>
        private AutomationAddressKind _kind = AutomationAddressKind.Undefined;
        private int _a;
        private int _pl;
        /// <summary>
        /// The text as last given or generated, untrimmed; it may be invalid while the kind and
        /// numbers still describe an older valid address.
        /// </summary>
        private string _value;
        private bool _isValid;
        private readonly AddressType _addressType;
        private readonly bool _isPointToPoint;

        private BTResourceManager RM;
        #endregion Members

        #region Constructors
        public AutomationAddressParser(string value, AddressType addressType, bool isPointToPoint)
        {
            _value = value;
            _addressType = addressType;
            _isPointToPoint = isPointToPoint;
            RM = AutomationAddressUtility.RM;
            ParsingOperation();
        }

        /// <summary>
        /// Copy constructor, used to keep edits to the working list apart from the stored list.
        /// </summary>
        public AutomationAddressParser(AutomationAddressParser parser)
        {
            // Fields are copied as they are, with no re-parse, so an invalid source gives an
            // invalid copy carrying the same text.
            _kind = parser._kind;
            _a = parser._a;
            _pl = parser._pl;
            _value = parser._value;
            _isValid = parser._isValid;
            _addressType = parser._addressType;
            _isPointToPoint = parser._isPointToPoint;
            RM = parser.RM;
        }
        #endregion Constructors

        #region Properties
        public AutomationAddressKind Kind { get { return _kind; } }

        /// <summary>Room of a point-to-point address, or the number of a room or group.</summary>
        public int A { get { return _a; } }

        /// <summary>Light point of a point-to-point address.</summary>
        public int PL { get { return _pl; } }

        public bool IsValid { get { return _isValid; } }

        public string Value { get { return _value; } }

        public string GetStrValue { get { return _value; } }
        #endregion Properties

        #region Methods
        /// <summary>
        /// The kinds of address accepted: point-to-point when isPointToPoint, general, room and
        /// group when addressType is worldwide.
        /// </summary>
        public static List<AutomationAddressKind> AllowedKinds(AddressType addressType, bool isPointToPoint)
        {
            // The grid lists kinds in this order and maps its selected index back through the same
            // list. Example: worldwide with point-to-point gives General, Room, Group,
            // PointToPoint; unicast without it gives an empty list, so no text is ever valid.
            List<AutomationAddressKind> kinds = new List<AutomationAddressKind>();
            if (addressType == AddressType.worldwide)
            {
                kinds.Add(AutomationAddressKind.General);
                kinds.Add(AutomationAddressKind.Room);
                kinds.Add(AutomationAddressKind.Group);
            }
            if (isPointToPoint)
                kinds.Add(AutomationAddressKind.PointToPoint);
            return kinds;
        }

        /// <summary>
        /// Changes the kind, keeping the numbers where the new kind has them (a room or group takes
        /// 1 when the number was 0, a point-to-point address light point 1 when it had none).
        /// </summary>
        public void SetKind(AutomationAddressKind kind)
        {
            _kind = kind;
            // Room and group numbers run 1-9, so a 0 left by a general address becomes 1;
            // switching room 3 to point-to-point keeps 3 and sets light point 1, giving "31".
            if ((kind == AutomationAddressKind.Room || kind == AutomationAddressKind.Group) && _a == 0)
                _a = 1;
            if (kind == AutomationAddressKind.PointToPoint && _pl == 0)
                _pl = 1;
            GenerateValue();
        }

        /// <summary>
        /// Callers keep a within the row's choices: a point-to-point address with a of 10 would
        /// give "101", which the re-parse rejects.
        /// </summary>
        public void SetA(int a)
        {
            _a = a;
            GenerateValue();
        }

        public void SetPL(int pl)
        {
            _pl = pl;
            GenerateValue();
        }

        /// <summary>
        /// Unlike the setters, the text is kept as given; kind and numbers change only if it parses
        /// to an allowed kind.
        /// </summary>
        public void ParseValue(string value)
        {
            _value = value;
            ParsingOperation();
        }

        public string GetDescription()
        {
            try
            {
                if (!_isValid)
                    return RM.GetString("unValid");
                switch (_kind)
                {
                    case AutomationAddressKind.General:
                        return RM.GetString("general");
                    case AutomationAddressKind.Room:
                        return RM.GetString("roomDescr", _a.ToString());
                    case AutomationAddressKind.Group:
                        return RM.GetString("groupDescr", _a.ToString());
                    default:
                        return RM.GetString("pointToPointDescr", new string[] { _a.ToString(), _pl.ToString() });
                }
            }
            catch (Exception ex)
            {
                AutomationAddressUtility.LogException("[AutomationAddressParser][GetDescription]", ex);
                // A BTException from the resource lookup passes on unchanged; anything else is
                // logged and wrapped with the generic plugin error text.
                if (ex is BTException)
                    throw;
                throw new BTException(RM.GetString("cantGeneratePlugin"), ex);
            }
        }
        #endregion Methods

        #region Private methods
        private void ParsingOperation()
        {
            // Validity is cleared first, so each early return below leaves the parser invalid with
            // its old kind and numbers.
            _isValid = false;
            // A null text is handled like an empty one, which matches no form and stays invalid.
            string value = _value == null ? string.Empty : _value.Trim();
            AutomationAddressKind kind;
            int a = 0;
            int pl = 0;

            if (value == "0")
                kind = AutomationAddressKind.General;
            else if (value.Length == 1 && PluginsUtility.CheckNumericValue(value, 1, 9))
            {
                kind = AutomationAddressKind.Room;
                a = int.Parse(value);
            }
            else if (value.Length == 2 && value[0] == '#' && PluginsUtility.CheckNumericValue(value.Substring(1), 1, 9))
            {
                kind = AutomationAddressKind.Group;
                a = int.Parse(value.Substring(1));
            }
            else if (value.Length == 2 && PluginsUtility.CheckNumericValue(value.Substring(0, 1), 0, 9)
                     && PluginsUtility.CheckNumericValue(value.Substring(1), 1, 9))
            {
                kind = AutomationAddressKind.PointToPoint;
                a = int.Parse(value.Substring(0, 1));
                pl = int.Parse(value.Substring(1));
            }
            else
                return;

            // A text of a correct form is still rejected when its kind is not accepted, for
            // example "3" when only point-to-point addresses are.
            if (!AllowedKinds(_addressType, _isPointToPoint).Contains(kind))
                return;

            _kind = kind;
            _a = a;
            _pl = pl;
            _isValid = true;
        }

        private void GenerateValue()
        {
            switch (_kind)
            {
                case AutomationAddressKind.General:
                    _a = 0;
                    _pl = 0;
                    _value = "0";
                    break;
                case AutomationAddressKind.Room:
                    _pl = 0;
                    _value = _a.ToString();
                    break;
                case AutomationAddressKind.Group:
                    _pl = 0;
                    _value = "#" + _a;
                    break;
                case AutomationAddressKind.PointToPoint:
                    _value = string.Format("{0}{1}", _a, _pl);
                    break;
            }
            // Re-parsing the generated text recomputes validity through the same rules as typed
            // text.
            ParsingOperation();
        }
        #endregion Private methods
    }
}
