/*
 * Grid validator for a description: null passes, while a value that is empty after trimming or
 * longer than 20 characters fails and sets the shared validator message from RM.
 */
using System;
using VisualHint.SmartPropertyGrid;

namespace calravia.Plugins.ListOfSources
{
	internal class PropertyValidatorDescr : PropertyValidatorBase
	{
		public override bool Check(object value, bool modify)
		{
			if (value == null)
			{
                return true ;
			}
            string strValue = value.ToString();
			strValue = strValue.Trim();
			if (strValue == String.Empty) 
			{
				PropertyValidatorBase.Message = ListOfSourcesUtility.RM.GetString("emptyValueError");
				return false;
			}
			if (strValue.Length > 20)
			{
				PropertyValidatorBase.Message = ListOfSourcesUtility.RM.GetString("mistakenDescr");
				return false;
			}

			return true;
		}
	}
}
