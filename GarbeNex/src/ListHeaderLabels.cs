/*
 * Header labels with lookups by date, machine name and text, each returning the first match or
 * null.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace GarbeNex
{
    public class ListHeaderLabels : ListGraphElements<HeaderLabel>
    {
        private void SetCurrentLabelAt(int x, int y)
        {
            pointToFind = new Point(x, y);
            currentElement = Find(IsUnderPoint);
        }
        /// <summary>
        /// The label's date loses its time part but aDate is compared as given, so aDate must be at
        /// midnight: 10:00 on the same day matches nothing.
        /// </summary>
        public HeaderLabel GetDayLabelFromDate(DateTime aDate)
        {
            return Find(delegate(HeaderLabel l)
                        { return l.Date.Date == aDate; });
        }
        public HeaderLabel GetMachineLabelFromName(string name)
        {
            return Find(delegate(HeaderLabel l)
                        { return l.Machine.Name == name; });
        }
        public HeaderLabel GetDateLabelFromName(string date)
        {
            return Find(delegate(HeaderLabel l) { return l.Text == date; });
        }
        /// <summary>
        /// Unlike the base test, edges are rounded to whole pixels and all four are inclusive.
        /// </summary>
        private bool IsUnderPoint(HeaderLabel label)
        {
            int top = (int)Math.Round(label.Top);
            int bottom = (int)Math.Round(label.Top + label.Height);
            int left = (int)Math.Round(label.Left);
            int right = (int)Math.Round(label.Left + label.Width);
            return (top <= pointToFind.Y && bottom >= pointToFind.Y && left <= pointToFind.X && right >= pointToFind.X);
        }
    }
}
