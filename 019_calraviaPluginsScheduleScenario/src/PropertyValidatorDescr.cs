/*
 * Accepts null. Fails when the text, once trimmed, is empty or longer than 20 characters, and puts
 * the matching localized error in Message.
 */
using VisualHint.SmartPropertyGrid;

namespace calravia.Plugins.ScheduleScenario
{
    internal class PropertyValidatorDescr : PropertyValidatorBase
    {
        public override bool Check(object value, bool modify)
        {
            if (value == null) { return true; }

            string valore = value.ToString();
            valore = valore.Trim();
            if (valore == string.Empty)
            { Message = ScheduleScenarioUtility.RM.GetString("emptyValueError"); return false; }

            // Length is measured after Trim, so a 20-character description padded with spaces
            // still passes.
            if (valore.Length > 20)
            { 
                Message = ScheduleScenarioUtility.RM.GetString("mistakenDescr"); return false; 
            }

            return true;
        }
    }
}
