/*
 * Groups one list view row with its begin, team and end cells and the CalendarTeamRecDef it shows.
 */
using System.Windows.Forms;

namespace GarbeNex
{
    internal class CalendarTeamListV1Item3SubItems1RecDef
    {
        internal ListViewItem Item;
        internal ListViewItem.ListViewSubItem SubItemBegin;
        internal ListViewItem.ListViewSubItem SubItemTeam;
        internal ListViewItem.ListViewSubItem SubItemEnd;

        internal CalendarTeamRecDef RecDef;
    }
}
