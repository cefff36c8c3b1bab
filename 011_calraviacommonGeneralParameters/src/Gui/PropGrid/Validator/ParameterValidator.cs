/*
 * Static checks on a parameter value. There is a per-type format check and an optional
 * regular-expression check; each returns a bool and, on failure, a localized message. CheckType
 * picks a type method by the parameter's type. Every type method fails on null. Beyond that, only
 * Date, DateTime, Time, Float, Int, Ip, NumericRange and PwdOpen look at the text, while
 * AlphaRange, List, NumericList, Plugin, String and TagList accept any non-null value. The grid
 * validator and the project-wide validity check both call these two entry points.
 */
using System;
using System.Collections.Generic;
using System.Text;

using System.Text.RegularExpressions;

using calravia.common.GeneralParameters.Model;
using calravia.common.GeneralParameters.Internationalization;

namespace calravia.common.GeneralParameters.Gui.PropGrid.Validator
{
    class ParameterValidator
    {
        /// <summary>
        /// Undefined or any unlisted type fails. On failure the message combines three localized
        /// pieces: the parameter's tag, the type name looked up as "bt.common.genpars.par.type."
        /// plus the type, and a type-specific suffix. On success errMsg stays empty.
        /// </summary>
        public static bool CheckType (Parameter par, Object value, out String errMsg)
        {
            errMsg = "";
            bool checkRes;
            switch (par.Type)
            {
                case ParameterType.AlphaRange: checkRes = CheckAlphaRange(par, value);  break;
                case ParameterType.Date: checkRes = CheckDate(par, value); break;
                case ParameterType.DateTime: checkRes = CheckDateTime(par, value); break;
                case ParameterType.Float: checkRes = CheckFloat(par, value); break;
                case ParameterType.Int: checkRes = CheckInt(par, value); break;
                case ParameterType.Ip: checkRes = CheckIP(par, value); break;
                case ParameterType.List: checkRes = CheckList(par, value); break;
                case ParameterType.NumericList: checkRes = CheckNumericList(par, value); break;
                case ParameterType.NumericRange: checkRes = CheckNumericRange(par, value); break;                
                case ParameterType.Plugin: checkRes = CheckPlugin(par, value); break;
                case ParameterType.PwdOpen: checkRes = CheckPwdOpen(par, value); break;
                case ParameterType.String: checkRes = CheckString(par, value); break;
                case ParameterType.TagList: checkRes = CheckTagList(par, value); break;
                case ParameterType.Time: checkRes = CheckTime(par, value); break;

                case ParameterType.Undefined: checkRes = false; break;
                default: checkRes = false; break;
            }

            if (checkRes == false)
            {
                String suffix = GetErroreTypeSpecificMsg(par);
                errMsg = Localize.RM.GetString("err.invalidParameterFormatType", 
                    Localize.RM.GetString(par.Tag), 
                    Localize.RM.GetString("bt.common.genpars.par.type." + par.Type),
                    suffix
                    );
            }
            return checkRes;
        }

        /// <summary>
        /// Only NumericRange and PwdOpen get a suffix; every other type, AlphaRange included,
        /// yields an empty string. The NumericRange text is filled with the bounds, so Min 1 and
        /// Max 10 pass the arguments "1" and "10".
        /// </summary>
        private static String GetErroreTypeSpecificMsg(Parameter par)
        {
            String msg = "";
            switch (par.Type)
            {
                case ParameterType.AlphaRange:
                    break;
                case ParameterType.NumericRange:
                    msg = Localize.RM.GetString("bt.common.genpars.par.type." + par.Type + ".errmsg", par.Range.Min.ToString(), par.Range.Max.ToString());
                    break;
                case ParameterType.PwdOpen:
                    msg = Localize.RM.GetString("bt.common.genpars.par.type." + par.Type + ".errmsg");
                    break;
                default:
                    break;
            }
            return msg;
        }

        #region TYPE CHECK METHODS

        public static Boolean CheckAlphaRange (Parameter par, Object value)
        {
            if (value == null)
            {
                return false;
            }
            else
            {
                return true;
            }                      
        }
        /// <summary>
        /// Date, DateTime and Time all use DateTime.TryParse with the current culture, so the three
        /// accept the same strings, including text with both a date and a time part.
        /// </summary>
        public static Boolean CheckDate (Parameter par, Object value)
        {
            if (value == null)
            {
                return false;
            }
            else            
            {
                DateTime date;
                bool res = DateTime.TryParse(value.ToString(), out date);
                return res;
            }            
        }
        public static Boolean CheckDateTime ( Parameter par, Object value)
        { 
            if (value == null)
            {
                return false;
            }
            else
            {
                DateTime datetime;
                bool res = DateTime.TryParse(value.ToString(), out datetime);
                return res;
            }                            
        }
        /// <summary>
        /// Uses float.TryParse with the current culture, so the accepted decimal separator follows
        /// the machine's regional settings.
        /// </summary>
        public static Boolean CheckFloat ( Parameter par, Object value)
        {
            if (value == null)
            {
                return false;
            }
            else
            {
                float f;
                bool res = float.TryParse(value.ToString(), out f);
                return res;
            }

        }
        /// <summary>
        /// Accepts what Int32.TryParse takes, so a number beyond the 32-bit range fails.
        /// </summary>
        public static Boolean CheckInt(Parameter par, Object value)
        {
            if (value == null)
            {
                return false;
            }
            else
            {
                int i;
                bool res = Int32.TryParse(value.ToString(), out i);
                return res;
            }
            
        }
        /// <summary>
        /// Delegates to RegExValidate with the IPAddress validation type.
        /// </summary>
        public static Boolean CheckIP(Parameter par, Object value)
        {
            if (value == null)
            {
                return false;
            }
            else
            {
                return Utility.RegExValidate.Process(Utility.ValidationTypes.IPAddress, value.ToString());
            }
        }
        public static Boolean CheckList (Parameter par, Object value)
        {
            if (value == null)
            {
                return false;
            }
            else
            {
                return true;
            }                      
        }
        public static Boolean CheckNumericList ( Parameter par, Object value)
        {
            if (value == null)
            {
                return false;
            }
            else
            {
                return true;
            }            
        }
        /// <summary>
        /// Bounds are inclusive. With Min 1 and Max 10, "1" and "10" pass and "11" fails. "abc"
        /// fails at the parse, before the range is compared.
        /// </summary>
        public static Boolean CheckNumericRange ( Parameter par, Object value)
        {
            if (value == null)
            {
                return false;
            }
            else
            {
                int i;
                bool res = Int32.TryParse(value.ToString(), out i);
                if (res == false)
                {
                    return false;
                }
                else
                {
                    if (i < par.Range.Min || i > par.Range.Max)
                    {
                        return false;
                    }
                }
                return true;
            }

        }
        public static Boolean CheckPlugin ( Parameter par, Object value)
        {
            if (value == null)
            {
                return false;
            }
            else
            {
                return true;
            }                      
        }
        /// <summary>
        /// Needs 5 to 9 characters that also parse as a 32-bit integer. "12345" passes, "1234" is
        /// too short, "1234567890" is too long and "12a45" fails to parse. A nine-digit value is at
        /// most 999999999, which always fits in an Int32.
        /// </summary>
        public static Boolean CheckPwdOpen ( Parameter par, Object value)
        {
            if (value == null)
            {
                return false;
            }
            else
            {
                String psw = value.ToString();
                if (psw.Length > 9)
                {
                    return false;
                }
                if (psw.Length < 5)
                {
                    return false;
                }

                int i;
                bool res = Int32.TryParse(value.ToString(), out i);
                if (res == false)
                {
                    return false;
                }
                return true;
            }
        }
        public static Boolean CheckString(Parameter par, Object value)
        {
            if (value == null)
            {
                return false;
            }
            else
            {
                return true;
            }                      
        }
        public static Boolean CheckTagList(Parameter par, Object value)
        {
            if (value == null)
            {
                return false;
            }
            else
            {
                return true;
            }                      
        }
        public static Boolean CheckTime ( Parameter par, Object value)
        {
            if (value == null)
            {
                return false;
            }
            else
            {
                DateTime datetime;
                bool res = DateTime.TryParse(value.ToString(), out datetime);
                return res;
            }            
        }        
        #endregion

        #region REGEXP CHECK FOR ALL TYPES
        /// <summary>
        /// An empty RegExp means there is no pattern, and the check passes. Otherwise the pattern
        /// is compiled on every call and matched against the value's text; IsMatch finds a match
        /// anywhere in the text unless the pattern is anchored with ^ and $. On a miss, the
        /// parameter's own message key is used if it is set, else Parameter.DefaultRegExpErrMsg,
        /// and either one is formatted with the localized tag.
        /// </summary>
        public static Boolean CheckRegExp(Parameter par, Object value, out string errMsg)
        {
            errMsg="";
            if (!par.RegExp.Equals(""))
            {
                Console.WriteLine("[Validator][Check] value={0}, regexp={1}", value, par.RegExp);
                Regex  regex = new Regex(par.RegExp);                
                if (!regex.IsMatch(value.ToString()))
                {
                    if (!par.RegExpMsg.Equals(""))
                    {
                        errMsg = Localize.RM.GetString(par.RegExpMsg, Localize.RM.GetString(par.Tag));
                    }
                    else
                    {
                        errMsg = Localize.RM.GetString(Parameter.DefaultRegExpErrMsg, Localize.RM.GetString(par.Tag));
                    }
                    Console.WriteLine("[Validator][Check] regexp ko");
                    return false;
                }
                else
                {
                    Console.WriteLine("[Validator][Check] regexp ok");
                }
            }
            return true;
        }
        #endregion
    }
}
