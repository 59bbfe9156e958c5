// Stand-in for System.Windows.Forms.Calendar.CalendarItem (calendar control library, not served):
// one entry of a calendar, from StartDate to EndDate, with its text and the object it shows.
using System;

namespace System.Windows.Forms.Calendar
{
    public class CalendarItem
    {
        public CalendarItem(DateTime startDate, DateTime endDate, string text)
        {
            StartDate = startDate;
            EndDate = endDate;
            Text = text;
        }

        public DateTime StartDate { get; set; }
        public DateTime EndDate { get; set; }
        public string Text { get; set; }
        public object Tag { get; set; }

        /// <summary>True when the item covers part of the given day.</summary>
        public bool IsOnDate(DateTime day)
        {
            return StartDate.Date <= day.Date && EndDate.Date >= day.Date;
        }
    }
}
