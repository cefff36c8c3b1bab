/*
 * Converts a time of day between a seconds-since-midnight string and a DateTime, exposing
 * validity, hours, minutes, seconds and a padded description. The seconds constructor builds an
 * "h:m:s" string, lets DateTime.TryParse accept or reject it, and on success copies the parts into
 * the hour, minute and second fields. GetStrValue turns those fields back into a seconds count.
 * The copy constructor lets the plugin edit a separate list of items without touching the
 * committed ones.
 */
#region Using Directives

using System;
using System.Text;
using calravia.common.Exceptions;

#endregion

namespace calravia.Plugins.CondTime
{
    internal class CondTimeParser : IPluginsValueParser
    {
        #region | Private Variables |

        private int _hour = 0;
        private int _min = 0;
        private int _sec = 0;

        /// <summary>
        /// Holds whatever TryParse produced; after a failed parse it is the default DateTime, so
        /// Value is only meaningful when IsValid is true.
        /// </summary>
        private DateTime _value;
        private bool _isValid = false;

        #endregion

        #region | Public Costructor |

        /// <summary>
        /// Takes seconds, not a time string. For example, "3725" becomes "1:2:5", parses to
        /// 01:02:05, and IsValid is true. Non-numeric input makes SecondsToDTStr return an empty
        /// string, which TryParse rejects, leaving IsValid false and the parts at 0, so GetStrValue
        /// yields "0".
        /// </summary>
        public CondTimeParser(string value)
        {
            string strDT = SecondsToDTStr(value);
            _isValid = DateTime.TryParse(strDT, out _value);

            if (_isValid)
                ParsingOperation();

        }

        public CondTimeParser(CondTimeParser condTimeParser)
        {
            _hour = condTimeParser.Hour;
            _min = condTimeParser.Min;
            _sec = condTimeParser.Sec;
            _value = condTimeParser.Value;
            _isValid = condTimeParser.IsValid;
        }

        #endregion

        #region | Public Property |

        public bool IsValid { get { return _isValid; } }

        public DateTime Value { get { return _value; } }

        public string GetStrValue { get { return GetSecondsValue(); } }

        public int Hour { get { return _hour; } }

        public int Min { get { return _min; } }

        public int Sec { get { return _sec; } }

        #endregion

        #region | Public Methods |

        /// <summary>
        /// Unlike the constructor, this takes a time string such as "01:02:05". On failure it only
        /// clears IsValid, and the hour, minute and second fields keep their earlier values.
        /// </summary>
        public void ParseValue(string value)
        {
            _isValid = DateTime.TryParse(value, out _value);
            if (_isValid)
                ParsingOperation();
        }

        #region | GetDescription |
        /// <summary>
        /// Get description
        /// </summary>
        /// <returns>Valore convertito in Description</returns>
        public string GetDescription()
        {
            try
            {
                if (!_isValid)
                    return CondTimeUtility.RM.GetString("unValid");

                // Builds a zero-padded "HH:mm:ss" form from the parsed DateTime, e.g. 1:2:5
                // becomes "01:02:05".
                return string.Format("{0}:{1}:{2}", _value.Hour.ToString().PadLeft(2, '0'), _value.Minute.ToString().PadLeft(2, '0'), _value.Second.ToString().PadLeft(2, '0'));
            }
            catch (Exception ex)
            {
                CondTimeUtility.LogException("[CondTimeParser][GetDescription]", ex);

                // A BTException is rethrown as is; any other exception is wrapped in one with the
                // localized "cantGeneratePlugin" message.
                if (ex is BTException) throw;
                else throw new calravia.common.Exceptions.BTException(CondTimeUtility.RM.GetString("cantGeneratePlugin"), ex);
            }
        }
        #endregion

        #region | ParsingOperation |

        private void ParsingOperation()
        {
            try
            {
                _isValid = true;
                #region | Setting Properties |

                _hour = _value.Hour;
                _min = _value.Minute;
                _sec = _value.Second;

                #endregion


            }
            catch
            {
                _isValid = false;
            }
        }

        #endregion

        /// <summary>
        /// Splits a seconds count into hours, minutes and seconds. For example, 3725 gives tm = 62
        /// and s = 5, then h = 1 and m = 2. A count of 86400 or more yields an hour of 24 or above,
        /// which TryParse then rejects.
        /// </summary>
        private string SecondsToDTStr(string secValue)
        {
            try
            {
                double secs = double.Parse(secValue);
                double h, m, s;

                double tm = Math.Truncate(secs / 60);
                s = secs % 60;

                h = Math.Truncate(tm / 60);
                m = tm % 60;

                return string.Format("{0}:{1}:{2}", h, m, s);
            }
            catch
            {
                return string.Empty;
            }
        }

        private string GetSecondsValue()
        {
            return (_hour * 3600 + _min * 60 + _sec).ToString();
        }

        /// <summary>
        /// Inverse of the seconds constructor for a time string: "01:02:05" gives "3725". The
        /// TryParse result is ignored, so an unparseable string leaves dt at its default and gives
        /// "0".
        /// </summary>
        public static string GetSecondsValue(string dtstr)
        {
            DateTime dt;
            DateTime.TryParse(dtstr, out dt);
            return (dt.Hour * 3600 + dt.Minute * 60 + dt.Second).ToString();
        }

        #endregion
    }
}
