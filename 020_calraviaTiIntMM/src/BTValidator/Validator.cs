using System;
using System.Text.RegularExpressions;

namespace calravia.common.BTValidator
{
    /// <summary>
    /// Checks of the texts the user types in the configurator.
    /// </summary>
    public class Validator
    {
        /// <summary>
        /// A description is valid when it is not blank and holds no control character and none of
        /// the characters that XML markup reserves (&lt; &gt; &amp; "), as it is written into the
        /// project's XML files as typed.
        /// </summary>
        public static bool CheckGenericDescription(String description)
        {
            if (description == null || description.Trim().Length == 0)
                return false;
            return !Regex.IsMatch(description, "[<>&\"\\p{C}]");
        }
    }
}
