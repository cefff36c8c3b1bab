// Stand-in for the Janus Windows Forms controls (Janus.Windows.CalendarCombo): a date/time
// picker on the WinForms DateTimePicker.
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace Janus.Windows.CalendarCombo
{
    public enum DateFormat { Short, Long, Time, DateTime, Custom }

    public enum VisualStyle { Standard, Office2003, Office2007, VS2005 }

    /// <summary>Settings of the drop-down month calendar; style only.</summary>
    public class DropDownCalendar
    {
        public DateTime FirstMonth { get; set; }
        public Point Location { get; set; }
        public string Name { get; set; }
        public Size Size { get; set; }
        public int TabIndex { get; set; }
        public VisualStyle VisualStyle { get; set; }
    }

    /// <summary>A date (and time) picker; Value is the date shown.</summary>
    public class CalendarCombo : DateTimePicker
    {
        DateFormat dateFormat = DateFormat.Short;

        /// <summary>
        /// Kept as settings only: the DateTimePicker's own calendar ignores them, so FirstMonth and
        /// VisualStyle change nothing here, whereas the Janus control uses them for its drop-down.
        /// </summary>
        public DropDownCalendar DropDownCalendar { get; } = new DropDownCalendar();

        public DateFormat DateFormat
        {
            get { return dateFormat; }
            set
            {
                dateFormat = value;
                DateTimeFormatInfo f = CultureInfo.CurrentCulture.DateTimeFormat;
                switch (value)
                {
                    case DateFormat.Long: Format = DateTimePickerFormat.Long; break;
                    case DateFormat.Time: Format = DateTimePickerFormat.Time; break;
                    case DateFormat.DateTime: Format = DateTimePickerFormat.Custom; CustomFormat = f.ShortDatePattern + " " + f.LongTimePattern; break;
                    case DateFormat.Custom: Format = DateTimePickerFormat.Custom; break;
                    default: Format = DateTimePickerFormat.Short; break;
                }
            }
        }
    }
}
