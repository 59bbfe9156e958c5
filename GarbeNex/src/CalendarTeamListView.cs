/*
 * Shows and edits team shifts in a details-mode list view, one row per calendar per day. The
 * columns are the day label, one begin/team/end group per team slot, and a last column over which
 * a CalendarTeamOneLine control is laid for each visible row. Each row item's ItemTag holds the
 * record list and one-day span that callers read, while the cells show the same records as text.
 * setCalendarTeamRecDefListOneDay writes both, and combo edits are read back from the cells.
 * Changing days, calendars, team slots, begin time or server parameters runs updateView, which
 * discards every stored list and refills default slots; short timers defer column sizing and
 * timeline placement.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;

namespace GarbeNex
{
    /// <summary>
    /// A list view subclass, so rows, columns, scrolling and subitem bounds come from ListView
    /// itself. The class adds the overlaid combo, the timeline controls, the per-row tags and the
    /// load, copy and paste logic.
    /// </summary>
    public class CalendarTeamListView : ListView
    {
        #region attribut and subclass
        /// <summary>
        /// Marks a time that falls on the following calendar day, namely the end of the row's day.
        /// </summary>
        const string TIME_END_SUFFIX = "(+1)";
        const int CAL_LINE_NOT_FIRST_TOP_BOTTOM_BORDER = 3;
        /// <summary>
        /// Step between the default slot boundaries that updateView writes into a new row. Only the
        /// first three slots move forward by this amount, so three slots cover 24 hours.
        /// </summary>
        const int EIGHT_HOURS = 8;
        /// <summary>
        /// Label dates up to this many days after the template minimum date show only a capitalized
        /// weekday name instead of a full date.
        /// </summary>
        const int NUMBERDAYS_FOR_TEMPLATE_FROM_DATE_MIN_VALUE = 14;
        public const int MAX_NumberTeamsAsTable = 7;

        /// <summary>
        /// The calendar name passed is the one of the edited row, as getCalendarNameAtRow gives it,
        /// so a listener can tell which calendar changed.
        /// </summary>
        public delegate void ChangedValueHandler(CalendarTeamListView sender, string CalendarName);
        public delegate void LoadedFromDBHandler(CalendarTeamListView sender);
        public delegate void ViewUpdatedHandler(CalendarTeamListView sender);

        /// <summary>
        /// Raised through OnViewUpdated at the end of updateView and of setDatesLabels, except
        /// while avoidReactOnViewUpdated is set.
        /// </summary>
        public event ViewUpdatedHandler ViewUpdated;
        /// <summary>
        /// Raised only when loadFromDB finishes without an exception and every row was stored.
        /// </summary>
        public event LoadedFromDBHandler LoadedFromDB;
        /// <summary>
        /// Raised after a combo selection, after a successful paste and after a successful
        /// setCalendarTeamRecDefListOneDayByUser.
        /// </summary>
        public event ChangedValueHandler ChangedValue;

        /// <summary>
        /// Attached in two roles. On a row item it carries the weekday or weekend type plus the
        /// stored record list and its span. On a cell it carries only itemType, which tells the
        /// mouse handler and the read-back loop whether the cell is a begin, team or end cell.
        /// </summary>
        internal class ItemTag
        {
            public enum ItemTagType
            {
                /// <summary>
                /// Day_Week and Day_WeekEnd are used on row items, and TimeBegin, TeamNr and
                /// TimeEnd on cells. undefined is the enum default and is not assigned anywhere
                /// here.
                /// </summary>
                undefined, Day_Week, Day_WeekEnd, TimeBegin, TimeEnd, TeamNr
            }
            public ItemTagType itemType;
            /// <summary>
            /// Stays DateTime.MinValue until setCalendarTeamRecDefListOneDay stores a list for the
            /// row. From then on it is the row's start instant.
            /// </summary>
            public DateTime recDefBegin = DateTime.MinValue;
            public DateTime recDefEnd = DateTime.MinValue;
            /// <summary>
            /// Null until a list is first stored. Readers get this same list object back, so
            /// changing their result changes what the row holds.
            /// </summary>
            public List<CalendarTeamRecDef> recDefList;

            /// <summary>
            /// Gives zero when both ends are still DateTime.MinValue, and one day for a properly
            /// stored row.
            /// </summary>
            internal TimeSpan Duration
            {
                get
                {
                    return recDefEnd - recDefBegin;
                }
            }
        }

        /// <summary>
        /// Time of day at which each row's day starts and ends. Default 05:00; SrvParams replaces
        /// it.
        /// </summary>
        TimeSpan fBeginTime = new TimeSpan(5, 0, 0);
        /// <summary>
        /// Holds only a date part and starts at DateTime.MinValue. Row dates count forward from it.
        /// </summary>
        DateTime fBeginDate = DateTime.MinValue;
        /// <summary>
        /// Number of days shown. The row count is this times NumberCalendarNames.
        /// </summary>
        int fNumberDays = 1;
        /// <summary>
        /// Order matters: row i belongs to the calendar at index i modulo the name count. An empty
        /// list still gives one unnamed row per day.
        /// </summary>
        List<String> fCalendarNames = new List<String>();
        /// <summary>
        /// Number of begin/team/end column groups. Zero leaves only the day label and timeline
        /// columns, and edits then go through the stored tag list only.
        /// </summary>
        int fNumberTeamsAsTable = 3;
        /// <summary>
        /// Lowest team number the team combo offers. The default -1 is the same value used for gap
        /// records, so choosing it marks a slot as having no team.
        /// </summary>
        int fEquipeMin = -1;//can be change to 0 see property EquipeMin 
        /// <summary>
        /// Highest team number the combo offers. Default slots also wrap back to 0 once their count
        /// goes past it.
        /// </summary>
        int fEquipeMax = 3; /// see property EquipeMax 

        /// <summary>
        /// Minute step between the entries of the begin and end combos.
        /// </summary>
        int fRoundMinutes = 15;

        /// <summary>
        /// Set only around internal rebuilds, to stop ViewUpdated from being raised.
        /// </summary>
        bool avoidReactOnViewUpdated; // can be used to avoid view updated on subroutines like if property NumberTeamsAsTable is changed when data is loaded to fit to the correct number of column

        /// <summary>
        /// A single combo reused for every cell. It is created on first use in addCombo, then added
        /// to and removed from Controls as the user moves between cells.
        /// </summary>
        ComboBox cb;
        /// <summary>
        /// Row and cell being edited; both are null while no combo is open, and
        /// cb_SelectedIndexChanged then does nothing.
        /// </summary>
        ListViewItem cbItem;
        ListViewItem.ListViewSubItem cbSubItem;
        /// <summary>
        /// Timeline controls: entry 0 is the header strip, and entry k is laid over the visible row
        /// k-1 counted from TopItem.
        /// </summary>
        List<CalendarTeamOneLine> calLines;
        /// <summary>
        /// Guard set while the tick handler auto-sizes columns, so a second tick arriving during
        /// that work does not start another pass.
        /// </summary>
        bool autoResizingColumns;
        /// <summary>
        /// Row on which the context menu was opened, kept so the click handler, which runs later,
        /// knows which day to copy or paste.
        /// </summary>
        int contextMenuRowIndex;
        ///
        /// copy/paste part
        static DateTime copiedBeginDateTime;
        /// <summary>
        /// Filled by Copy together with copiedBeginDateTime through the out parameters. Paste
        /// computes its shift from copiedBeginDateTime.
        /// </summary>
        static DateTime copiedEndDateTime;
        /// <summary>
        /// Null until the first Copy, and the Paste entry is offered only when it is set. Because
        /// it is static, the copy outlives the instance it came from.
        /// </summary>
        static List<CalendarTeamRecDef> copiedRecDefList;
        ///

        DateTime lastSmallestDateToday;
        #endregion

        /// <summary>
        /// InitializeComponent must run first, since it creates the timers that updateView enables.
        /// calLines must exist before the first updateView.
        /// </summary>
        public CalendarTeamListView()
        {
            InitializeComponent();
            calLines = new List<CalendarTeamOneLine>();

            // Builds the first grid from the defaults: one day, no calendar names, so a single
            // row.
            updateView();
            // The handler is hooked to MouseUp despite its name, so combos and the context menu
            // open when the button is released.
            this.MouseUp += new MouseEventHandler(WeekListView_MouseDown);
        }

        #region public Properties
        bool fEditable;
        /// <summary>
        /// False by default. Switching it off closes any open combo, and addCombo and the Paste
        /// entry both check it.
        /// </summary>
        public bool Editable
        {
            get { return fEditable; }
            set
            {
                fEditable = value;
                if (!Editable)
                {
                    removeCombo();
                }
            }
        }

        internal TimeSpan BeginTime
        {
            get { return fBeginTime; }
            set
            {
                // An equal value is ignored, so setting the same time does not rebuild the grid
                // and lose the stored lists.
                if (!value.Equals(fBeginTime))
                {
                    fBeginTime = value;
                    // Keeps the remembered "today" in step with the new begin time, so the timer
                    // does not redraw for no reason.
                    lastSmallestDateToday = CalendarTeamRecDef.getSmallestDateToday(BeginTime);
                    // Rebuilds all rows, because every row's start instant and its default slots
                    // depend on the begin time.
                    updateView();
                }
            }
        }

        /// <summary>
        /// Unlike the other layout setters, this keeps the rows and moves their stored lists to the
        /// new dates instead of rebuilding.
        /// </summary>
        public DateTime BeginDate
        {
            get { return fBeginDate; }
            set
            {
                // Compared on the date part only, so a value on the same day with another time of
                // day changes nothing.
                if (!value.Date.Equals(fBeginDate))
                {
                    fBeginDate = value.Date;
                    setDatesLabels();
                }
            }
        }

        /// <summary>
        /// Relabels every row after BeginDate changes, recomputes its colour and weekday or weekend
        /// type, and moves its stored list so it starts at the row's new start instant. Cell texts
        /// hold only times, so they stay valid after the move.
        /// </summary>
        private void setDatesLabels()
        {
            int calendarNameIndex = 0;
            string alabel = "";
            string calName = "";
            int i;
            for (i = 0; i < Items.Count; i++)
            {
                // Rows are laid out day-major: each day has NumberCalendarNames consecutive rows,
                // one per calendar, in the same order as fCalendarNames.
                calendarNameIndex = i % NumberCalendarNames;
                // Gives null for an index out of range, and such rows are skipped.
                ListViewItem item = getItemForRow(i);
                if (item != null)
                {
                    // labelDate is the row's calendar date, and valueDate is that date plus
                    // BeginTime, the instant at which the row's day starts.
                    DateTime labelDate = getBeginDateForRow(i);
                    DateTime valueDate = getBeginDateTimeForRow(i);

                    alabel = "";
                    // Only the first calendar row of a day shows the date. The other rows show
                    // just their calendar name.
                    if (calendarNameIndex == 0)
                    {
                        // Dates within NUMBERDAYS_FOR_TEMPLATE_FROM_DATE_MIN_VALUE days of the
                        // template minimum value count as template days, so only the weekday name
                        // is shown for them.
                        if (labelDate.CompareTo(CalendarTeamRecDef.CALENDAR_TEMPLATE_DATETIME_MINVALUE.AddDays(NUMBERDAYS_FOR_TEMPLATE_FROM_DATE_MIN_VALUE)) > 0)
                        {
                            alabel = string.Format("{0:D}", labelDate);
                        }
                        else
                        {
                            // with PermanentDate Template we don't display the date text but the week day text only
                            // if user can see date it will interpret as a Calendar Date this is why they will be translated in CanalendarNames messages
                            alabel = string.Format("{0:dddd}", labelDate);
                            // Capitalizes the first letter, because some cultures give weekday
                            // names in lower case. Example: "lundi" becomes "Lundi".
                            alabel = alabel.Substring(0, 1).ToUpper() + alabel.Substring(1);
                        }
                    }

                    calName = getCalendarNameAtRow(i);
                    if (!alabel.Equals("") && !calName.Equals(""))
                    {
                        // A row with both a date and a calendar name reads "date, name". Otherwise
                        // the one that is not empty is shown.
                        item.Text = alabel + ", " + calName;
                    }
                    else
                    {
                        item.Text = alabel + calName;
                    }

                    ItemTag atag = null;
                    try
                    {
                        // Any exception from the cast is swallowed, so atag stays null and the
                        // else branch below runs.
                        atag = (ItemTag)item.Tag;
                    }
                    catch { }
                    if (atag != null)
                    {
                        // Recomputed here because the row now stands for another date, which can
                        // move it across the "today" boundary.
                        item.BackColor = getItemBackColor(item.Index, labelDate.DayOfWeek);
                        if (labelDate.DayOfWeek == DayOfWeek.Saturday || labelDate.DayOfWeek == DayOfWeek.Sunday)
                        {
                            atag.itemType = ItemTag.ItemTagType.Day_WeekEnd;
                        }
                        else
                        {
                            atag.itemType = ItemTag.ItemTagType.Day_Week;
                        }

                        DateTime oldRecBegin = atag.recDefBegin;
                        DateTime oldRecEnd = atag.recDefEnd;
                        // The tag can only be moved if its span is still exactly one day. Moving
                        // begin and end by the same amount keeps the recDef times aligned with the
                        // new row date.
                        TimeSpan shiftDuration = valueDate - oldRecBegin;
                        // Example: the stored span runs from day 0 05:00 to day 1 05:00, and the
                        // new start is day 2 05:00. Both differences are two days, so the list is
                        // moved by two days.
                        if (shiftDuration.CompareTo(valueDate.AddDays(1) - oldRecEnd) == 0)
                        {
                            atag.recDefBegin = valueDate;
                            atag.recDefEnd = valueDate.AddDays(1);
                            CalendarTeamRecDef.doShiftTimeInRecDefList(atag.recDefList, shiftDuration);
                        }
                        else
                        {
                            MessageBox.Show("GarbeNex.CalendarTeamListView.setDatesLabels problem 1." + Environment.NewLine + "Please printscreen this message and contact prileVel");
                        }
                    }
                    else
                    {
                        MessageBox.Show("GarbeNex.CalendarTeamListView.setDatesLabels problem 2." + Environment.NewLine + "Please printscreen this message and contact prileVel");
                    }
                }
            }

            // The timelines read recDefBegin and recDefEnd from the tags, so they must be rebuilt
            // after the shift above.
            setCalendarTeamLines();

            // Column widths and timeline positions are refreshed on the next tick, after the list
            // view has taken in the new label texts.
            timerAutoresizeColumnsAndSetCalLines.Enabled = true;
            OnViewUpdated();

        }

        /// <summary>
        /// The setter always rebuilds, even for an equal value, so every stored list is replaced by
        /// defaults.
        /// </summary>
        public int NumberDays
        {
            get { return fNumberDays; }
            set
            {
                fNumberDays = value;
                updateView();
            }
        }

        /// <summary>
        /// Replaces the names in the given order and rebuilds, since both the row count and each
        /// row's calendar depend on them.
        /// </summary>
        internal void setCalendarNames(string[] calNames)
        {
            fCalendarNames.Clear();
            for (int i = 0; i < calNames.Length; i++)
            {
                fCalendarNames.Add(calNames[i]);
            }
            updateView();
        }

        /// <summary>
        /// Gives a single empty name when none is set, so callers iterate once, in step with
        /// NumberCalendarNames being 1.
        /// </summary>
        internal string[] getCalendarNames()
        {
            if (fCalendarNames != null && fCalendarNames.Count > 0)
            {
                return fCalendarNames.ToArray();
            }
            else
            {
                return (new List<string>() { "" }).ToArray();
            }
        }

        /// <summary>
        /// Never below 1, so the day and calendar divisions by it never divide by zero.
        /// </summary>
        public int NumberCalendarNames
        {
            get
            {
                int count = 0;
                try
                {
                    count = fCalendarNames.Count;
                }
                catch { }
                if (count < 1)
                {
                    count = 1;
                }
                return count;
            }
        }

        /// <summary>
        /// Gives an empty string when no names are set, so the label falls back to the date alone.
        /// </summary>
        internal string getCalendarNameAtRow(int rowIndex)
        {
            string name = "";
            if (fCalendarNames.Count > (rowIndex % NumberCalendarNames))
            {
                name = fCalendarNames[(rowIndex % NumberCalendarNames)];
            }
            return name;
        }

        /// <summary>
        /// Negative values become 0. A changed value rebuilds the grid with that many
        /// begin/team/end groups.
        /// </summary>
        public int NumberTeamsAsTable
        {
            get { return fNumberTeamsAsTable; }
            set
            {
                int newValue = value;
                if (value < 0)
                {
                    newValue = 0;
                }
                if (newValue != fNumberTeamsAsTable)
                {
                    fNumberTeamsAsTable = newValue;
                    updateView();
                }
            }
        }

        /// <summary>
        /// The setter ignores negatives, so once set to 0 or more it can never go back to -1.
        /// </summary>
        private int EquipeMin
        {
            get { return fEquipeMin; }
            set
            {
                if (value >= 0)
                {
                    fEquipeMin = value;
                }
            }
        }

        /// <summary>
        /// Negative values are ignored, so EquipeMax stays at 0 or above.
        /// </summary>
        internal int EquipeMax
        {
            get { return fEquipeMax; }
            set
            {
                if (value >= 0)
                {
                    fEquipeMax = value;
                }
            }
        }

        //displayed in combobox for Begin and End
        private int RoundMinutes
        {
            // Values of 0 or less are ignored. A zero step would keep the combo-fill loop in
            // setCbTimingItems from ever moving forward.
            get { return fRoundMinutes; }
            set
            {
                if (value > 0)
                {
                    fRoundMinutes = value;
                }
            }
        }

        ServerParams fSrvParams;
        /// <summary>
        /// Writes fBeginTime directly, so the BeginTime setter's equality check and its update of
        /// lastSmallestDateToday are skipped. It always rebuilds the grid, and null restores the
        /// built-in defaults.
        /// </summary>
        internal ServerParams SrvParams
        {
            get { return fSrvParams; }
            set
            {
                fSrvParams = value;
                if (fSrvParams != null)
                {
                    fBeginTime = SrvParams.BeginTime;
                    RoundMinutes = SrvParams.CalEquipeBeginRoundMinutes;
                    // The number of team colours sets the highest team number. Example: 4 colours
                    // give teams 0 to 4 in the combo.
                    EquipeMax = SrvParams.ListColorEquipes.Count;
                }
                else
                {
                    fBeginTime = new TimeSpan(5, 0, 0);
                    RoundMinutes = 15;
                    EquipeMax = 3;
                }
                updateView();
            }
        }

        private void OnChangedValue(string CalendarName)
        {
            if (ChangedValue != null)
            {
                ChangedValue(this, CalendarName);
            }
        }

        /// <summary>
        /// Only ViewUpdated is gated by avoidReactOnViewUpdated; ChangedValue and LoadedFromDB are
        /// always raised.
        /// </summary>
        private void OnViewUpdated()
        {
            if (!avoidReactOnViewUpdated)
            {
                if (ViewUpdated != null)
                {
                    ViewUpdated(this);
                }
            }
        }

        private void OnLoadedFromDB()
        {
            if (LoadedFromDB != null)
            {
                LoadedFromDB(this);
            }
        }
        #endregion public Properties

        #region mouse and comboBox
        /// <summary>
        /// Any click first closes the open combo, which also checks that the row's tag and cells
        /// still agree, before a new cell is looked at.
        /// </summary>
        private void WeekListView_MouseDown(object sender, MouseEventArgs e)
        {
            removeCombo();
            // Uses x = 0 so the row is found even when the click lands on the timeline control
            // laid over the last column.
            ListViewItem item = GetItemAt(0, e.Y);
            if (item != null)
            {
                ListViewItem.ListViewSubItem subItem = null;
                // Uses the real X position here, so clicks beside every cell give null and nothing
                // happens.
                subItem = item.GetSubItemAt(e.X, e.Y);
                if (subItem != null)
                {
                    // Finds the column by adding up header widths from the left. Example: with
                    // 100-pixel columns, X 250 falls in column 2. A click past the last column
                    // leaves the index at the last column.
                    int columnIndex = -1;
                    int l = 0;
                    foreach (ColumnHeader ch in Columns)
                    {
                        columnIndex++;
                        if (e.X >= l && e.X < l + ch.Width)
                        {
                            break;
                        }
                        l += ch.Width;
                    }
                    // Column 0 is the day label and the last column holds the timeline, so only
                    // the team columns between them open a combo.
                    if (columnIndex > 0 && columnIndex < (Columns.Count - 1))
                    {
                        ItemTag atag = null;
                        try
                        {
                            // Cell tags set by updateView carry only the cell type; untagged
                            // cells, such as the timeline cell, are ignored.
                            atag = (ItemTag)subItem.Tag;
                        }
                        catch { }
                        if (atag != null)
                        {
                            // Only begin, team and end cells open a combo.
                            if (atag.itemType.Equals(ItemTag.ItemTagType.TimeBegin) || atag.itemType.Equals(ItemTag.ItemTagType.TimeEnd) || atag.itemType.Equals(ItemTag.ItemTagType.TeamNr))
                            {
                                // need TeamCountIndex to easier access to subitems need concerned columnIndex is the same as CurrentColumnIndex
                                int TeamCountIndex = 1;
                                // Folds the clicked column back into team slot 1..3 and counts the
                                // slot. Example: column 8 gives slot 3 and column 2 within it. The
                                // next line then restores the absolute column index for addCombo.
                                while (columnIndex > 3)
                                {
                                    TeamCountIndex++;
                                    columnIndex -= 3;
                                }
                                columnIndex += (TeamCountIndex - 1) * 3;
                                // Passes the whole begin/team/end group of the clicked slot, so
                                // the time combo can read its own other end and the neighbouring
                                // slots.
                                addCombo(atag.itemType, item, subItem, get1Item3SubItems1RecDef(item, TeamCountIndex), TeamCountIndex, columnIndex);
                            }
                        }
                    }
                    else if (columnIndex == 0 && e.Button == MouseButtons.Right)
                    {
                        prepareAndShowContextMenu(item.Index, this, e.X, e.Y);
                    }
                }
            }
        }

        /// <summary>
        /// Rebuilds the menu on every opening, adding only the entries that apply to this row now.
        /// When neither applies, an empty strip is shown.
        /// </summary>
        private void prepareAndShowContextMenu(int rowIndex, Control baseCtl, int X, int Y)
        {
            contextMenuRowIndex = rowIndex;
            
            DateTime DateBegin = getBeginDateTimeForRow(rowIndex);
            // Paste follows the same rule as editing: the control must be editable, and either the
            // calendar name ends with "Template" or the row starts no earlier than the smallest
            // changeable date.
            bool canPasteToThisRow = Editable && ((getCalendarNameAtRow(rowIndex).EndsWith(CalendarTeamRecDef.CALENDAR_TEMPLATE_SUFFIX, StringComparison.CurrentCultureIgnoreCase)) ||
                                                  (!(DateBegin.CompareTo(CalendarTeamRecDef.getSmallestDateChangePossible(BeginTime)) < 0)));

            // Clearing drops the earlier items and their Click handlers, so one click never runs
            // an action twice.
            contextMenuStrip1.Items.Clear();
            string menuName = "";
            if (Editable)
            {
                menuName = "Copy";
                try
                {
                    // Localized text when available. A failing lookup keeps the English fallback
                    // set just above.
                    menuName = Globals.Lang.GetMsg("CalendarMenuCopy");
                }
                catch { }
                ToolStripItem menuItemCopyClipboard = contextMenuStrip1.Items.Add(menuName);
                // The action key is kept in Tag, so the click switch does not depend on the
                // translated text.
                menuItemCopyClipboard.Tag = "CalendarMenuCopy";
                menuItemCopyClipboard.Click += new EventHandler(contextMenuDroitItem_Click);
            }
            if ((canPasteToThisRow) && (copiedRecDefList != null))
            {
                menuName = "Paste";
                try
                {
                    menuName = Globals.Lang.GetMsg("CalendarMenuPaste");
                }
                catch { }
                ToolStripItem menuItemCopyClipboard = contextMenuStrip1.Items.Add(menuName);
                menuItemCopyClipboard.Tag = "CalendarMenuPaste";
                menuItemCopyClipboard.Click += new EventHandler(contextMenuDroitItem_Click);
            }
            contextMenuStrip1.Show(baseCtl, new Point(X, Y));
        }

        /// <summary>
        /// Dispatches on the Tag key of the clicked menu item. Any other sender or key does
        /// nothing.
        /// </summary>
        private void contextMenuDroitItem_Click(object sender, EventArgs e)
        {
            string action = "";
            if (sender is ToolStripItem)
            {
                ToolStripItem item = sender as ToolStripItem;
                if (item.Tag != null)
                {
                    action = item.Tag.ToString();
                }
                switch (action)
                {
                    case "CalendarMenuCopy":
                        // The copied day is stored in static fields, so a copy made in one
                        // instance of this list can be pasted into any other. It is cloned with no
                        // shift so later edits to the source row do not change the copy.
                        copiedRecDefList = CalendarTeamRecDef.cloneAndShiftRecDefList(getCalendarTeamRecDefListOneDay(contextMenuRowIndex, out copiedBeginDateTime, out copiedEndDateTime), new TimeSpan(0));
                        break;
                    case "CalendarMenuPaste":
                        if (copiedRecDefList != null)
                        {
                            DateTime DateBegin = getBeginDateTimeForRow(contextMenuRowIndex);
                            // The edit rule is checked again at click time, since the one-second
                            // timer may have locked the row while the menu was open.
                            if (getCalendarNameAtRow(contextMenuRowIndex).EndsWith(CalendarTeamRecDef.CALENDAR_TEMPLATE_SUFFIX, StringComparison.CurrentCultureIgnoreCase) || DateBegin.CompareTo(CalendarTeamRecDef.getSmallestDateChangePossible(BeginTime)) >= 0)
                            {
                                DateTime DateEnd = DateBegin.AddDays(1);
                                // The copied records are moved by the distance between the two day
                                // starts, so pasted times fall inside the target row's one-day
                                // span.
                                TimeSpan timeShift = DateBegin - copiedBeginDateTime;
                                // Cloned again, so one copied day can be pasted many times without
                                // the targets sharing record objects.
                                List<CalendarTeamRecDef> recDefListPasted = CalendarTeamRecDef.cloneAndShiftRecDefList(copiedRecDefList, timeShift);
                                int nbEditableTeamNrDefFoundInValidList;
                                // A pasted list that fails validation for the target day is
                                // dropped without any message.
                                if (CalendarTeamRecDef.isValidRecDefList(recDefListPasted, DateBegin, DateEnd, out nbEditableTeamNrDefFoundInValidList))
                                {
                                    string calendarNameAtRow = getCalendarNameAtRow(contextMenuRowIndex);
                                    // For the "ALL" calendar, pasted gaps (TeamNr -1) become team
                                    // 0.
                                    if (calendarNameAtRow.Equals(CalendarTeamRecDef.CALENDAR_ALL_NAME, StringComparison.CurrentCultureIgnoreCase))
                                    {
                                        foreach (CalendarTeamRecDef recDef in recDefListPasted)
                                        {
                                            if (recDef.TeamNr < 0)
                                            {
                                                recDef.TeamNr = 0;
                                            }
                                        }
                                    }
                                    // true also writes the pasted values into the begin, team and
                                    // end cells, not just into the tag.
                                    if (setCalendarTeamRecDefListOneDay(contextMenuRowIndex, recDefListPasted, DateBegin, DateEnd, true))
                                    {
                                        // Listeners are told about the calendar of the target row
                                        // only.
                                        OnChangedValue(calendarNameAtRow);
                                    }
                                    else
                                    {
                                        MessageBox.Show("GarbeNex.CalendarTeamListView.contextMenuDroitItem_Click problem pasting team data." + Environment.NewLine + "Please printscreen this message and contact prileVel");
                                    }
                                }
                            }
                        }
                        break;
                    default: break;
                }
            }
        }

        /// <summary>
        /// Detaches the combo, forgets the edited cell, and then compares the row's stored list
        /// with the list rebuilt from its cells, showing a message when they differ.
        /// </summary>
        private void removeCombo()
        {
            // The combo is detached only while it is a child of this control, so calling this with
            // no open combo only clears state.
            if ((cb != null) && (cb.Parent == this))
            {
                cb.Visible = false;
                this.SuspendLayout();
                this.Controls.Remove(cb);
                // Layout is held while the control is removed, then run once.
                this.ResumeLayout(false);
                this.PerformLayout();
            }
            int beforeRemoveCbItemIndex = -1;
            if (cbItem != null)
            {
                // The index is taken before cbItem is cleared, because the check below needs it.
                beforeRemoveCbItemIndex = cbItem.Index;
            }
            cbItem = null;
            cbSubItem = null;

            DateTime DateBegin; DateTime DateEnd;
            // After editing, the tag and the visible cells must describe the same records. A
            // mismatch means the two have drifted apart.
            if (beforeRemoveCbItemIndex >= 0 && !CalendarTeamRecDef.areRecDefListEquals(getCalendarTeamRecDefListOneDay(beforeRemoveCbItemIndex, out DateBegin, out DateEnd), getCalendarTeamRecDefListOneDayFromEdit(beforeRemoveCbItemIndex, out DateBegin, out DateEnd)))
            {
                MessageBox.Show("GarbeNex.CalendarTeamListView.removeCombo problem." + Environment.NewLine + "detail: list of records is different in the Tag and in the edit part of the list at row " + beforeRemoveCbItemIndex + Environment.NewLine + "Please printscreen this message and contact prileVel");
            }
        }

        /// <summary>
        /// Opens the combo over a begin, end or team cell when the row may be edited. Nothing
        /// happens for rows before the smallest changeable date, except on template calendars.
        /// </summary>
        private void addCombo(ItemTag.ItemTagType tagType, ListViewItem itm, ListViewItem.ListViewSubItem subItem, CalendarTeamListV1Item3SubItems1RecDef def, int TeamCountIndex, int columnIndex)
        {
            // Same edit rule as for paste: template calendars can always be edited, and other
            // calendars only from the smallest changeable date on.
            if ((Editable) && ((getCalendarNameAtRow(itm.Index).EndsWith(CalendarTeamRecDef.CALENDAR_TEMPLATE_SUFFIX, StringComparison.CurrentCultureIgnoreCase))
             || !(getBeginDateTimeForRow(itm.Index).CompareTo(CalendarTeamRecDef.getSmallestDateChangePossible(BeginTime)) < 0)))
            {
                // Created once and kept. Its selection and leave handlers are attached only here,
                // so they are never added twice.
                if (cb == null)
                {
                    cb = new ComboBox();
                    cb.DropDownStyle = ComboBoxStyle.DropDownList;
                    cb.SelectedIndexChanged += new EventHandler(cb_SelectedIndexChanged);
                    cb.Leave += new EventHandler(cb_Leave);
                }
                int i;
                bool goToForm = false;
                // Hidden while its entries are refilled, so the old list is not shown at the new
                // cell.
                cb.Visible = false;
                cb.Items.Clear();
                int maxCbWidth = 0;
                // Used only to measure entry widths for the drop-down, and disposed once the list
                // is filled.
                Graphics graCb = cb.CreateGraphics();
                if (tagType.Equals(ItemTag.ItemTagType.TimeBegin) || tagType.Equals(ItemTag.ItemTagType.TimeEnd))
                {
                    setCbTimingItems(cb, tagType, itm, subItem, def, TeamCountIndex, columnIndex, graCb, out maxCbWidth);
                    goToForm = true;
                }
                else if (tagType.Equals(ItemTag.ItemTagType.TeamNr))
                {
                    // Team numbers run from EquipeMin through EquipeMax inclusive. Example: -1..3
                    // gives five entries.
                    for (int j = EquipeMin; j <= EquipeMax; j++)
                    {
                        i = cb.Items.Add(j.ToString());
                        // Preselects the entry equal to the cell text. Setting SelectedIndex here
                        // runs cb_SelectedIndexChanged, but cbItem is not yet set for the new cell
                        // then.
                        if (j.ToString().Equals(subItem.Text))
                        {
                            cb.SelectedIndex = i;
                            setComboToolTip();
                        }
                        // Tracks the widest entry so the drop-down can be widened below.
                        if (((int)graCb.MeasureString((string)cb.Items[i], cb.Font).Width) > maxCbWidth)
                        {
                            maxCbWidth = ((int)graCb.MeasureString((string)cb.Items[i], cb.Font).Width);
                        }
                    }
                    goToForm = true;
                }
                graCb.Dispose();

                // Set only when the cell type matched and entries were added.
                if (goToForm)
                {
                    cbItem = itm;
                    cbSubItem = subItem;
                    // The combo is sized to cover the cell exactly.
                    cb.Location = new Point(subItem.Bounds.Left, subItem.Bounds.Top);
                    cb.Size = new Size(subItem.Bounds.Width, subItem.Bounds.Height);
                    // The drop-down is widened to fit the widest entry plus the scroll bar, since
                    // the cell can be narrower than the times shown.
                    cb.DropDownWidth = maxCbWidth + SystemInformation.VerticalScrollBarWidth + 5;
                    cb.Visible = true;

                    this.SuspendLayout();
                    this.Controls.Add(cb);
                    this.ResumeLayout(false);
                    this.PerformLayout();

                    // Focus is needed so that the combo's Leave event, which closes it, fires once
                    // the user moves elsewhere.
                    cb.Focus();
                }
            }
        }

        /// <summary>
        /// Fills a begin or end combo with times on the RoundMinutes grid, limited so the slot
        /// cannot overlap its neighbours. newWidth returns the widest entry in pixels.
        /// </summary>
        private void setCbTimingItems(ComboBox cb, ItemTag.ItemTagType tagType, ListViewItem itm, ListViewItem.ListViewSubItem subItem, CalendarTeamListV1Item3SubItems1RecDef def, int TeamCountIndex, int columnIndex, Graphics g, out int newWidth)
        {
            newWidth = 0;
            if (cb != null && def != null && itm != null && subItem != null)
            {
                // Converts back to the column within the team slot: 1 is begin and 3 is end.
                columnIndex -= (TeamCountIndex - 1) * 3;
                // Back in slot terms, column 1 is begin and column 3 is end. Any other pairing
                // leaves the combo empty.
                if (((columnIndex == 1) && (tagType.Equals(ItemTag.ItemTagType.TimeBegin)))
                 || ((columnIndex == 3) && (tagType.Equals(ItemTag.ItemTagType.TimeEnd))))
                {
                    cb.Items.Clear();
                    // The neighbours are the slots to the left and right. Slot 0 or a slot past
                    // the last column group gives null, and the limits then fall back to the day
                    // bounds.
                    CalendarTeamListV1Item3SubItems1RecDef defPrev = get1Item3SubItems1RecDef(itm, TeamCountIndex - 1);
                    CalendarTeamListV1Item3SubItems1RecDef defNext = get1Item3SubItems1RecDef(itm, TeamCountIndex + 1);
                    DateTime cbDateValue = getRowTimeStringDateTime(def.Item.Index, subItem.Text);
                    DateTime dayBegin = getBeginDateForRow(def.Item.Index).Add(BeginTime);
                    DateTime dayEnd = dayBegin.AddDays(1);
                    DateTime firstItem = dayBegin;
                    DateTime lastItem = dayEnd;
                    // A begin may range from the previous slot's end, or the day start, up to this
                    // slot's end. Example: previous end 13:00 and own end 21:00 give 13:00 to
                    // 21:00.
                    if ((columnIndex == 1) && (tagType.Equals(ItemTag.ItemTagType.TimeBegin)))
                    {
                        if (defPrev != null)
                        {
                            firstItem = getRowTimeStringDateTime(defPrev.Item.Index, defPrev.SubItemEnd.Text);
                        }
                        lastItem = getRowTimeStringDateTime(def.Item.Index, def.SubItemEnd.Text);
                    }
                    else if ((columnIndex == 3) && (tagType.Equals(ItemTag.ItemTagType.TimeEnd)))
                    {
                        firstItem = getRowTimeStringDateTime(def.Item.Index, def.SubItemBegin.Text);
                        if (defNext != null)
                        {
                            lastItem =  getRowTimeStringDateTime(defNext.Item.Index, defNext.SubItemBegin.Text);
                        }
                    }

                    string suffix = "";
                    // Entries are spaced RoundMinutes apart, and both limits are included.
                    // Example: 05:00..07:00 at 15 minutes gives 9 entries.
                    for (DateTime i = firstItem; i.CompareTo(lastItem) <= 0; i = i.Add(new TimeSpan(0, RoundMinutes, 0)))
                    {
                        // Only the exact day-end instant carries "(+1)". It reads as the following
                        // day through getRowTimeStringDateTime.
                        if (i.Equals(dayEnd))
                        {
                            suffix = TIME_END_SUFFIX;
                        }
                        else
                        {
                            suffix = "";
                        }
                        string itemStr = getTimeStr(i, suffix);
                        cb.Items.Add(itemStr);
                        if (((int)g.MeasureString(itemStr, cb.Font).Width) > newWidth)
                        {
                            newWidth = ((int)g.MeasureString(itemStr, cb.Font).Width);
                        }
                        // The entry equal to the current cell time is preselected. A time off the
                        // RoundMinutes grid has no entry, so nothing is selected.
                        if (i.Equals(cbDateValue))
                        {
                            cb.SelectedIndex = cb.Items.Count - 1;
                        }
                    }
                }
            }
        }

        private void cb_Leave(object sender, EventArgs e)
        {
            removeCombo();
        }

        /// <summary>
        /// Copies the selected text into the cell, rebuilds the row list from all cells, and stores
        /// it in the tag only. The change is then reported even when storing failed.
        /// </summary>
        private void cb_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cb != null && cbItem != null && cbSubItem != null)
            {
                // The cell must hold the new text before the read-back below, which reads cells
                // only.
                cbSubItem.Text = cb.Text;
                setComboToolTip();

                DateTime newDateBegin, newDateEnd;
                // The row is rebuilt from its cells; the cells are not rewritten here, because
                // they already hold the value just selected.
                List<CalendarTeamRecDef> newRecDefList = getCalendarTeamRecDefListOneDayFromEdit(cbItem.Index, out newDateBegin, out newDateEnd);
                bool doSetValuesToEditPartOfListView = false;
                if (!setCalendarTeamRecDefListOneDay(cbItem.Index, newRecDefList, newDateBegin, newDateEnd, doSetValuesToEditPartOfListView))
                {
                    MessageBox.Show("GarbeNex.CalendarTeamListView.cb_SelectedIndexChanged problem." + Environment.NewLine + "detail: method setCalendarTeamRecDefListOneDay failed with these parameters" + Environment.NewLine + "Please printscreen this message and contact prileVel");
                }
                // The edited row's calendar name goes out with the event.
                OnChangedValue(getCalendarNameAtRow(cbItem.Index));
            }
        }
        #endregion

        #region view col/row/item
        /// <summary>
        /// Returns the timeline laid over a row, or null when the row is not visible.
        /// </summary>
        private CalendarTeamOneLine getCalLineForRow(int rowIndex)
        {
            CalendarTeamOneLine ret = null;
            // Follows the same mapping as setCalendarTeamLines: calLines[0] is the header, so a
            // row's line sits at offset 1 from the top item. Rows scrolled out of view return
            // null.
            int index = rowIndex - TopItem.Index + 1;
            if (index > 0 && calLines.Count > index)
            {
                ret = calLines[index];
            }
            return ret;
        }

        internal DateTime getBeginDateForRow(int rowIndex)
        {
            // Integer division by the number of calendars gives the day offset. Example: with 3
            // calendars, row 7 is day 2 and calendar 1.
            int decalDays = rowIndex / NumberCalendarNames;
            return this.BeginDate.AddDays(decalDays);
        }

        /// <summary>
        /// Start instant of a row's day. Example: with 3 calendars and BeginTime 05:00, row 4
        /// starts at BeginDate plus one day, 05:00.
        /// </summary>
        internal DateTime getBeginDateTimeForRow(int rowIndex)
        {
            int decalDays = rowIndex / NumberCalendarNames;
            return this.getBeginDateForRow(rowIndex).Add(BeginTime);
        }

        /// <summary>
        /// Shows the combo's text as a tooltip for two seconds at the combo's top left corner. Any
        /// failure is ignored.
        /// </summary>
        private void setComboToolTip()
        {
            try
            {
                toolTip1.SetToolTip(cb, cb.Text);
                toolTip1.Show(cb.Text, this, cb.Left, cb.Top, 2000);
            }
            catch { }
        }

        /// <summary>
        /// Any scroll moves the rows under the combo and the timelines, so the combo is dropped and
        /// the lines are laid out again. Exceptions in message handling are swallowed.
        /// </summary>
        protected override void WndProc(ref Message m)
        {
            try
            {
                base.WndProc(ref m);
                const int WM_VSCROLL = 0x115;
                const int WM_HSCROLL = 0x114;
                const int WM_MOUSEWHEEL = 0x20A;
                // The base handler has already scrolled, so the timelines are placed using the new
                // row bounds.
                if ((m.Msg == WM_VSCROLL) || (m.Msg == WM_HSCROLL) || (m.Msg == WM_MOUSEWHEEL))
                {
                    removeCombo();
                    setCalendarTeamLines();
                }
            }
            catch { }
        }

        /// <summary>
        /// Resizing only enables the timer, so a burst of resizes leads to one pass when it ticks.
        /// </summary>
        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            timerAutoresizeColumnsAndSetCalLines.Enabled = true;
        }

        /// <summary>
        /// The timer adds a short delay so a burst of resizes causes a single resize pass. The flag
        /// stops setCalendarTeamLines from re-entering while columns are being auto-sized.
        /// </summary>
        private void timerAutoresizeColumnsAndSetCalLines_Tick(object sender, EventArgs e)
        {
            timerAutoresizeColumnsAndSetCalLines.Enabled = false;
            if (!autoResizingColumns)
            {
                autoResizingColumns = true;
                foreach (ColumnHeader ch in Columns)
                {
                    // Sizes each column to its header text, not to its cell contents.
                    ch.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize);
                }
                setCalendarTeamLines();
                autoResizingColumns = false;
            }
        }

        /// <summary>
        /// Rebuilds columns and rows from scratch and writes default slots into every row. Every
        /// list stored before is lost, so callers reload data after any property that calls this.
        /// </summary>
        private void updateView()
        {
            Clear();
            Items.Clear();
            Columns.Clear();
            // Details view is what makes the columns and subitems visible.
            View = View.Details;
            MultiSelect = false;
            GridLines = true;
            HideSelection = false;
            ShowItemToolTips = true;

            // A failing language lookup falls back to French headers.
            try
            {
                Columns.Add(Globals.Lang.GetMsg("CalendarMsgJour"), 100, HorizontalAlignment.Right);
            }
            catch
            {
                Columns.Add("Jour", 100, HorizontalAlignment.Right);
            }
            // Every team slot adds three columns: begin, team and end.
            for (int i = 0; i < NumberTeamsAsTable; i++)
            {
                try
                {
                    Columns.Add(Globals.Lang.GetMsg("CalendarMsgBegin"), 100, HorizontalAlignment.Right);
                    Columns.Add(Globals.Lang.GetMsg("lEquipe"), 100, HorizontalAlignment.Center);
                    Columns.Add(Globals.Lang.GetMsg("CalendarMsgEnd"), 100, HorizontalAlignment.Left);
                }
                catch
                {
                    Columns.Add("Début", 100, HorizontalAlignment.Right);
                    Columns.Add("Equipe", 100, HorizontalAlignment.Center);
                    Columns.Add("Fin", 100, HorizontalAlignment.Left);
                }
            }

            // The last, untitled column is the one the timelines are laid over.
            Columns.Add("");

            string alabel = "";
            string calName = "";
            // labelDate moves forward once per day, so every calendar row of the same day gets
            // that day's date and colour.
            DateTime labelDate = BeginDate;
            for (int i = 0; i < NumberDays; i++)
            {
                for (int j = 0; j < NumberCalendarNames; j++)
                {
                    alabel = "";
                    if (j == 0)
                    {
                        if (labelDate.CompareTo(CalendarTeamRecDef.CALENDAR_TEMPLATE_DATETIME_MINVALUE.AddDays(NUMBERDAYS_FOR_TEMPLATE_FROM_DATE_MIN_VALUE)) > 0)
                        {
                            alabel = string.Format("{0:D}", labelDate);
                        }
                        else
                        {
                            // with PermanentDate Template we don't display the date text but the week day text only
                            // if user can see date it will interpret as a Calendar Date this is why they will be translated in CanalendarNames messages
                            alabel = string.Format("{0:dddd}", labelDate);
                            alabel = alabel.Substring(0, 1).ToUpper() + alabel.Substring(1);
                        }
                    }
                    // Same day-major index as getCalendarNameAtRow uses elsewhere: day i, calendar
                    // j.
                    calName = getCalendarNameAtRow(i * NumberCalendarNames + j);

                    ListViewItem item;
                    if (!alabel.Equals("") && !calName.Equals(""))
                    {
                        item = Items.Add(alabel + ", " + calName);
                    }
                    else
                    {
                        item = Items.Add(alabel + calName);
                    }
                    item.BackColor = getItemBackColor(item.Index, labelDate.DayOfWeek);

                    // The weekend type set here later chooses team 0 for the row's default slots.
                    if (labelDate.DayOfWeek == DayOfWeek.Saturday || labelDate.DayOfWeek == DayOfWeek.Sunday)
                    {
                        ItemTag itemTag = new ItemTag();
                        itemTag.itemType = ItemTag.ItemTagType.Day_WeekEnd;
                        item.Tag = itemTag;
                    }
                    else
                    {
                        ItemTag itemTag = new ItemTag();
                        itemTag.itemType = ItemTag.ItemTagType.Day_Week;
                        item.Tag = itemTag;
                    }
                }
                labelDate = labelDate.AddDays(1);
            }

            // Default cells: each team starts where the previous one ended, 8 hours apart.
            // Example: with BeginTime 05:00, the slots are 05-13, 13-21 and 21-05(+1). From the
            // fourth slot on, begin and end are equal, so those slots are empty.
            foreach (ListViewItem item in Items)
            {
                //workaround to initialize begin at 00:00 if time is begin = [New TimeSpan(0,0,0]
                labelDate = DateTime.MinValue;
                // Only the time of day matters here. The day part is a placeholder compared only
                // against itself.
                labelDate = labelDate.Add(BeginTime);
                // The day's start time; a boundary exactly one day after it is shown with "(+1)".
                DateTime prevLabelDate = labelDate;

                //suffix is composed of TIME END_SUFFIX if timestr is like 00:00(+1)
                string suffix = "";

                
                // Weekdays start at team 1 and count upward, wrapping to 0 past EquipeMax. Weekend
                // rows are all team 0.
                int teamNr = 1;
                try
                {
                    if (((ItemTag)item.Tag).itemType.Equals(ItemTag.ItemTagType.Day_WeekEnd))
                    {
                        teamNr = 0;
                    }
                }
                catch { }

                for (int i = 0; i < NumberTeamsAsTable; i++)
                {
                    CalendarTeamListV1Item3SubItems1RecDef def = new CalendarTeamListV1Item3SubItems1RecDef();

                    def.Item = item;

                    // Example: with BeginTime 05:00, the third slot ends at the next day's 05:00
                    // and shows "05:00(+1)". Slots from the fourth on show that same time for
                    // begin and end.
                    if (prevLabelDate.AddDays(1).CompareTo(labelDate) == 0)
                    {
                        suffix = TIME_END_SUFFIX;

                    }
                    else
                    {
                        suffix = "";
                    }
                    def.SubItemBegin = item.SubItems.Add(getTimeStr(labelDate, suffix));
                    ItemTag atag = new ItemTag();
                    atag.itemType = ItemTag.ItemTagType.TimeBegin;
                    def.SubItemBegin.Tag = atag;

                    if (i < 3)
                    {
                        labelDate = labelDate.AddHours(EIGHT_HOURS);
                    }

                    //TeamNr
                    def.SubItemTeam = item.SubItems.Add(teamNr.ToString());
                    atag = new ItemTag();
                    atag.itemType = ItemTag.ItemTagType.TeamNr;
                    def.SubItemTeam.Tag = atag;

                    // Weekend rows start at 0 and stay there. Weekday rows count up. Example:
                    // EquipeMax 3 gives teams 1, 2, 3, then 0 for any fourth slot.
                    if (teamNr > 0)
                    {
                        teamNr++;
                    }
                    if (teamNr > EquipeMax)
                    {
                        teamNr = 0;
                    }

                    // END time
                    if (prevLabelDate.AddDays(1).CompareTo(labelDate) == 0)
                    {
                        suffix = TIME_END_SUFFIX;

                    }
                    else
                    {
                        suffix = "";
                    }
                    def.SubItemEnd = item.SubItems.Add(getTimeStr(labelDate, suffix));
                    atag = new ItemTag();
                    atag.itemType = ItemTag.ItemTagType.TimeEnd;
                    def.SubItemEnd.Tag = atag;
                }
                // Empty text for the timeline column, so every row has a cell there for bounds.
                item.SubItems.Add("");
            }
            //initialize without EditRecDef because grids where just (re)created
            for (int r = 0; r < Items.Count; r++)
            {
                DateTime DateBegin; DateTime DateEnd;
                bool doSetValuesToEditPartOfListView = true;
                // Each row's default cells are read back into a gap-filled list, then stored in
                // the tag and written to the cells again. Zero-length slots disappear on the way,
                // so the cells end up in the standard form.
                if (!setCalendarTeamRecDefListOneDay(r, getCalendarTeamRecDefListOneDayFromEdit(r, out DateBegin, out DateEnd), DateBegin, DateEnd, doSetValuesToEditPartOfListView))
                {
                    MessageBox.Show("GarbeNex.CalendarTeamListView.updateView problem." + Environment.NewLine + "detail: method setCalendarTeamRecDefListOneDay failed with these parameters" + Environment.NewLine + "Please printscreen this message and contact prileVel");
                }
            }

            // Column widths and timelines are placed on the next tick, after the list view has
            // laid out the new rows.
            timerAutoresizeColumnsAndSetCalLines.Enabled = true;
            OnViewUpdated();
        }

        /// <summary>
        /// Row colour: template calendars keep the control background, other rows depend on their
        /// date relative to the smallest "today" date, and weekends are darkened.
        /// </summary>
        private Color getItemBackColor(int rowIndex, DayOfWeek weekDay)
        {
            Color color;
            if (getCalendarNameAtRow(rowIndex).EndsWith(CalendarTeamRecDef.CALENDAR_TEMPLATE_SUFFIX))
            {
                color = this.BackColor;
            }
            else
            {
                DateTime label = getBeginDateTimeForRow(rowIndex);
                // Compares against the day before the smallest "today" day: that day is light
                // blue, earlier days are grey, and later days keep the normal background.
                switch (label.CompareTo(CalendarTeamRecDef.getSmallestDateToday(BeginTime).AddDays(-1)))
                {
                    case 0:
                        color = Color.LightBlue; break;
                    case -1:
                        // A light grey marks days before the light blue one.
                        color = Color.FromArgb(235, 235, 235); break;
                    case 1:
                        color = this.BackColor; break;
                    default:
                        color = this.BackColor; break;
                }
            }
            // Weekends are shaded by taking 20 off green and blue, clamped at 0.
            if (weekDay == DayOfWeek.Saturday || weekDay == DayOfWeek.Sunday)
            {
                // Example: LightBlue (173, 216, 230) on a weekend becomes (173, 196, 210).
                int red = color.R;
                int green = color.G - 20;
                int blue = color.B - 20;
                if (red < 0)
                {
                    red = 0;
                }
                if (green < 0)
                {
                    green = 0;
                }
                if (blue < 0)
                {
                    blue = 0;
                }
                color = Color.FromArgb(red, green, blue);
            }

            return color;
        }

        /// <summary>
        /// A change in selection can scroll the list, so the timelines are placed again on the next
        /// tick.
        /// </summary>
        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            timerSetCalLines.Enabled = true;
        }

        /// <summary>
        /// Arrow and page keys can scroll without a scroll message, hence the same deferred
        /// placement.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            timerSetCalLines.Enabled = true;
        }

        private void timerSetCalLines_Tick(object sender, EventArgs e)
        {
            timerSetCalLines.Enabled = false;
            setCalendarTeamLines();
        }

        /// <summary>
        /// Makes calLines match the visible rows, places each line over the last column, and gives
        /// it its row's stored list. The header line gets the day span of BeginDate only.
        /// </summary>
        private void setCalendarTeamLines()
        {
            // Header strip: the last column's horizontal extent, from the top of the client area
            // to the top of the first visible row.
            Rectangle topLeft = new Rectangle();

            int prevTopItemIndex = -1;
            int calLinesCount = 0;
            int index = -1;
            try
            {
                // With no rows, TopItem throws and the catch leaves the counts at 0 and -1, so
                // only the header line is kept.
                prevTopItemIndex = TopItem.Index;
                ListViewItem.ListViewSubItem col3 = TopItem.SubItems[Columns.Count - 1];
                topLeft = new Rectangle(col3.Bounds.Left, 0, col3.Bounds.Width, col3.Bounds.Top);
                if (TopItem.SubItems[Columns.Count - 1].Bounds.Height > 0)
                {
                    // Number of rows visible from the top item down, rounded up so a partly shown
                    // last row still gets a timeline. Example: client height 300, first row top
                    // 20, row height 17 gives 16.47, which rounds to 16 and is then bumped to 17.
                    double nbItAfterTop = ((double)this.ClientRectangle.Height - (double)TopItem.SubItems[Columns.Count - 1].Bounds.Top) / (double)TopItem.SubItems[Columns.Count - 1].Bounds.Height;
                    calLinesCount = (int)Math.Round(nbItAfterTop, 0);
                    if (nbItAfterTop > calLinesCount)
                    {
                        calLinesCount++;
                    }
                }
                else
                {
                    calLinesCount = 0;
                }
            }
            catch { }
            // Never create more timelines than there are rows left below the top item, so the last
            // rows of a short list do not get empty lines.
            if (calLinesCount > Items.Count - prevTopItemIndex)
            {
                calLinesCount = Items.Count - prevTopItemIndex;
            }
            this.SuspendLayout();
            // calLines holds one extra entry at index 0 for the header strip above the first row,
            // hence the "+ 1" in both loops.
            while (calLines.Count > calLinesCount + 1)
            {
                // Extra lines are removed from both the control and the list, so neither keeps
                // stale timelines.
                this.Controls.Remove(calLines[calLines.Count - 1]);
                calLines.Remove(calLines[calLines.Count - 1]);
            }
            while (calLines.Count < calLinesCount + 1)
            {
                CalendarTeamOneLine newItem = new CalendarTeamOneLine();
                newItem.BorderStyle = BorderStyle.FixedSingle;
                // New lines stay hidden until positioned below, so they do not flash at the
                // origin.
                newItem.Visible = false;
                calLines.Add(newItem);
                this.Controls.Add(newItem);
            }

            int prevLinesOrder = -1;
            // The header line always shows the first day's span, wherever the list is scrolled.
            DateTime lineBeginDate = BeginDate.Add(BeginTime);
            foreach (CalendarTeamOneLine line in calLines)
            {
                // prevLinesOrder starts at -1, so the first line in calLines is the header and
                // line k (k >= 1) maps to row TopItem.Index + k - 1.
                index = prevTopItemIndex + prevLinesOrder;
                // Every line gets the current server parameters again, so later changes to them
                // reach existing lines.
                line.SrvParams = SrvParams;
                if (prevLinesOrder == -1)
                {
                    // The header line gets a null list and only the day span, starting at
                    // BeginDate plus BeginTime.
                    line.setCalendarTeamRecDefListOneDay(null, lineBeginDate, lineBeginDate.AddDays(1), true);
                    try
                    {
                        line.Location = new Point(topLeft.Left, topLeft.Top);
                        line.Size = new Size(topLeft.Width, topLeft.Height);
                    }
                    catch { }
                }
                else
                {
                    ListViewItem item = null;
                    ListViewItem.ListViewSubItem subItem = null;
                    try
                    {
                        item = Items[index];
                        subItem = item.SubItems[Columns.Count - 1];
                    }
                    catch { }

                    if (item != null && subItem != null)
                    {
                        try
                        {
                            ItemTag tag = null; ;
                            tag = (ItemTag)item.Tag;
                            // Rows whose tag has no stored list pass null together with MinValue
                            // dates.
                            line.setCalendarTeamRecDefListOneDay(tag.recDefList, tag.recDefBegin, tag.recDefEnd, false);
                        }
                        catch { }
                    }
                    try
                    {
                        subItem = Items[index].SubItems[Columns.Count - 1];
                    }
                    catch { }

                    if (subItem != null)
                    {
                        try
                        {
                            // Only the first calendar row of each day keeps a full-height bordered
                            // line. The other calendars of the same day are drawn thinner and
                            // without a border, so a day reads as one block.
                            if ((index % NumberCalendarNames) == 0)
                            {
                                line.Location = new Point(subItem.Bounds.Left, subItem.Bounds.Top);
                                line.Size = new Size(subItem.Bounds.Width, subItem.Bounds.Height);
                                line.BorderStyle = BorderStyle.FixedSingle;
                            }
                            else
                            {
                                line.Location = new Point(subItem.Bounds.Left, subItem.Bounds.Top + CAL_LINE_NOT_FIRST_TOP_BOTTOM_BORDER);
                                line.Size = new Size(subItem.Bounds.Width, subItem.Bounds.Height - 2 * CAL_LINE_NOT_FIRST_TOP_BOTTOM_BORDER);
                                line.BorderStyle = BorderStyle.None;
                            }
                        }
                        catch { }
                    }
                }

                // Every line in calLines is made visible, also when its row could not be placed.
                line.Visible = true;

                prevLinesOrder++;
            }
            this.ResumeLayout(false);
            this.PerformLayout();

            // The header is refreshed on a later tick, once the layout above has run.
            timerRefreshHeaderCalLine.Enabled = true;
        }

        private void timerRefreshHeaderCalLine_Tick(object sender, EventArgs e)
        {
            timerRefreshHeaderCalLine.Enabled = false;
            //Refresh is used to avoid empty "WeekCalendarOneLine Header:"
            try
            {
                calLines[0].Refresh();
            }
            catch { }
        }

        /// <summary>
        /// Gives null for an index out of range instead of throwing, so callers only test for null.
        /// </summary>
        private ListViewItem getItemForRow(int rowIndex)
        {
            ListViewItem item = null;
            try
            {
                item = Items[rowIndex];
            }
            catch { }
            return item;
        }

        /// <summary>
        /// Entry point for edits made outside this control: writes both the tag and the cells, then
        /// reports the change, or shows a message on failure.
        /// </summary>
        internal void setCalendarTeamRecDefListOneDayByUser(int rowIndex, List<CalendarTeamRecDef> recDefList, DateTime DateBegin, DateTime DateEnd)
        {
            bool doSetValuesToEditPartOfListView = true;
            if (setCalendarTeamRecDefListOneDay(rowIndex, recDefList, DateBegin, DateEnd, doSetValuesToEditPartOfListView))
                {
                    OnChangedValue(getCalendarNameAtRow(rowIndex));
                }
                else
                {
                    MessageBox.Show("GarbeNex.CalendarTeamListView.setCalendarTeamRecDefListOneDayByUser problem." + Environment.NewLine + "detail: method setCalendarTeamRecDefListOneDay failed with these parameters" + Environment.NewLine + "Please printscreen this message and contact prileVel");
                }
        }

        /// <summary>
        /// Stores a list only when the span is exactly the row's day and the records start and end
        /// at its bounds. When asked, the cells are written first, and the tag is set only if that
        /// works. The list object is kept as given, not copied.
        /// </summary>
        private bool setCalendarTeamRecDefListOneDay(int rowIndex, List<CalendarTeamRecDef> recDefList, DateTime DateBegin, DateTime DateEnd, bool doSetValuesToEditPartOfListView)
        {
            bool succeeded = false;
            ListViewItem item = getItemForRow(rowIndex);
            if (recDefList != null && item != null)
            {
                ItemTag tag = null;
                try
                {
                    tag = (ItemTag)item.Tag;
                }
                catch { }
                DateTime RowDateBegin = getBeginDateTimeForRow(rowIndex);
                // Example: for a row starting on day 2 at 05:00, DateBegin must be exactly that
                // instant, and DateEnd day 3 at 05:00.
                if (RowDateBegin.CompareTo(DateBegin) == 0)
                {
                    // The list is only stored if it covers exactly the row's day: the first record
                    // starts at DateBegin and the last one ends at DateBegin plus one day.
                    if (RowDateBegin.AddDays(1).CompareTo(DateEnd) == 0 && tag != null && recDefList.Count > 0 && recDefList[0].DateBegin.CompareTo(DateBegin) == 0 && recDefList[recDefList.Count - 1].DateEnd.CompareTo(DateEnd) == 0)
                    {
                        bool setResult = true;
                        if (doSetValuesToEditPartOfListView)
                        {
                            setResult = setCalendarTeamRecDefListOneDayToEdit(rowIndex, recDefList, DateBegin, DateEnd);
                            if (!setResult)
                            {
                                MessageBox.Show("GarbeNex.CalendarTeamListView.setCalendarTeamRecDefListOneDay problem." + Environment.NewLine + "detail: method setCalendarTeamRecDefListOneDayToEdit failed with these parameters" + Environment.NewLine + "Please printscreen this message and contact prileVel");
                            }
                        }
                        if (setResult)
                        {
                            // Set only after the cells were written, so a failed cell update
                            // leaves the previous tag contents in place.
                            tag.recDefBegin = DateBegin;
                            tag.recDefEnd = DateEnd;
                            tag.recDefList = recDefList;
                            succeeded = true;
                            // A row scrolled out of view has no timeline here.
                            // setCalendarTeamLines gives it the list when it comes into view.
                            CalendarTeamOneLine calLine = getCalLineForRow(rowIndex);
                            if (calLine != null)
                            {
                                calLine.setCalendarTeamRecDefListOneDay(tag.recDefList, DateBegin, DateEnd, false);
                            }
                        }
                    }
                }
            }
            return succeeded;
        }

        /// <summary>
        /// Writes each non-gap record of the list into the next begin/team/end group, in list
        /// order, and fills the remaining groups with empty day-end slots. Returns false when the
        /// span or the list is not valid, or when too many teams are present.
        /// </summary>
        private bool setCalendarTeamRecDefListOneDayToEdit(int rowIndex, List<CalendarTeamRecDef> recDefList, DateTime DateBegin, DateTime DateEnd)
        {
            bool succeeded = false;
            if (recDefList != null)
            {
                ListViewItem item = getItemForRow(rowIndex);
                if (item != null)
                {
                    // Without team columns there are no cells to fill, so this always succeeds.
                    if (NumberTeamsAsTable <= 0)
                    {
                        try
                        {
                            succeeded = true;
                        }
                        catch { succeeded = false; }
                    }
                    else
                    {
                        DateTime RowDateBegin = getBeginDateTimeForRow(rowIndex);
                        DateTime RowDateEnd = RowDateBegin.AddDays(1);

                        if (DateBegin.CompareTo(RowDateBegin) == 0)
                        {
                            // The span must be exactly 24 hours.
                            bool OkToSetValuesContinueProcessing = (DateEnd - DateBegin).CompareTo(new TimeSpan(1, 0, 0, 0)) == 0;
                            int nbEditableTeamNrDefFoundInValidList = 0;
                            if (OkToSetValuesContinueProcessing)
                            {
                                OkToSetValuesContinueProcessing = CalendarTeamRecDef.isValidRecDefList(recDefList, DateBegin, DateEnd, out nbEditableTeamNrDefFoundInValidList);
                            }
                            if (OkToSetValuesContinueProcessing)
                            {
                                // Each team with TeamNr other than -1 takes three cells. More such
                                // teams than team columns would run past the row, so this case is
                                // rejected.
                                if (nbEditableTeamNrDefFoundInValidList > NumberTeamsAsTable)
                                {
                                    MessageBox.Show("GarbeNex.CalendarTeamListView.setCalendarTeamRecDefListOneDayToEdit problem." + Environment.NewLine + "detail: because ((nbEditableTeamNrDefFoundInValidList > NumberTeamsAsTable), method failed with these parameters" + Environment.NewLine + "Please printscreen this message and contact prileVel");
                                }
                                else
                                {
                                    try
                                    {
                                        int j = 0;
                                        int colIndex = 0;
                                        string suffix = "";
                                        foreach (CalendarTeamRecDef recDef in recDefList)
                                        {
                                            // TeamNr -1 entries fill the gaps between teams and
                                            // have no cells of their own.
                                            if (recDef.TeamNr != -1)
                                            {
                                                suffix = "";
                                                // colIndex moves forward before each write, so slot
                                                // k uses subitems 3k-2, 3k-1 and 3k. Example: the
                                                // second team goes into columns 4, 5 and 6.
                                                colIndex++;

                                                // A begin exactly at the day end is shown with
                                                // "(+1)" so reading it back gives the next day.
                                                if (RowDateEnd.CompareTo(recDef.DateBegin) == 0)
                                                {
                                                    suffix = TIME_END_SUFFIX;
                                                }
                                                else
                                                {
                                                    suffix = "";
                                                }
                                                item.SubItems[colIndex].Text = getTimeStr(recDef.DateBegin, suffix);

                                                colIndex++;
                                                item.SubItems[colIndex].Text = recDef.TeamNr.ToString();

                                                colIndex++;
                                                if (RowDateEnd.CompareTo(recDef.DateEnd) == 0)
                                                {
                                                    suffix = TIME_END_SUFFIX;
                                                }
                                                else
                                                {
                                                    suffix = "";
                                                }
                                                item.SubItems[colIndex].Text = getTimeStr(recDef.DateEnd, suffix);

                                                // j counts filled slots, so the loop below knows how
                                                // many slots remain.
                                                j++;
                                            }
                                        }
                                        // Unused team slots are filled with an empty span at the
                                        // day end and team 0.
                                        // getCalendarTeamRecDefListOneDayFromEdit drops these
                                        // again, because their length is zero.
                                        while (j < NumberTeamsAsTable)
                                        {
                                            // Every padding slot begins and ends at the day end,
                                            // shown as for example "05:00(+1)" in both cells.
                                            suffix = TIME_END_SUFFIX;
                                            colIndex++;
                                            item.SubItems[colIndex].Text = getTimeStr(RowDateEnd, suffix);
                                            colIndex++;
                                            item.SubItems[colIndex].Text = "0";
                                            colIndex++;
                                            item.SubItems[colIndex].Text = getTimeStr(RowDateEnd, suffix);

                                            j++;
                                        }

                                        succeeded = true;
                                    }
                                    catch { }
                                }
                            }
                        }
                    }
                }
            }

            return succeeded;
        }

        /// <summary>
        /// Collects one calendar's records for all shown days into one list, in day order. Returns
        /// false when the name is unknown or any day's stored span does not match its place.
        /// </summary>
        internal bool getCalendarTeamRecDefListOneCalendar(string calendarName, out List<CalendarTeamRecDef> recDefList, out DateTime DateBegin, out DateTime DateEnd)
        {
            bool outputOk = false;
            DateBegin = DateTime.MinValue;
            DateEnd = DateTime.MinValue;
            recDefList = null;
            int index = -1;
            string[] calNames = getCalendarNames();
            for (int calIndex = 0; calIndex < calNames.Length; calIndex++)
            {
                // Case-insensitive; the first matching name wins.
                if (calNames[calIndex].Equals(calendarName, StringComparison.CurrentCultureIgnoreCase))
                {
                    index = calIndex;
                    outputOk = true;
                    break;
                }
            }
            if (outputOk)
            {
                DateBegin = BeginDate.Add(BeginTime);
                // The overall span covers NumberDays whole days from the first row's start
                // instant.
                DateEnd = DateBegin.AddDays(NumberDays);

                recDefList = new List<CalendarTeamRecDef>();
                for (int i = 0; i < NumberDays; i++)
                {
                    DateTime thisDateBegin = DateTime.MinValue;
                    DateTime thisDateEnd = DateTime.MinValue;
                    // Example: with 2 calendars, calendar 1 on day 3 is row 7.
                    int itemIndex = i * NumberCalendarNames + index;
                    if (itemIndex >= 0 && itemIndex < Items.Count)
                    {
                        List<CalendarTeamRecDef> recDefListOneDay = getCalendarTeamRecDefListOneDay((i * NumberCalendarNames + index), out thisDateBegin, out thisDateEnd);
                        // Each day's stored span must match its position in the requested range.
                        // Otherwise the whole result is reported as failed, although recDefList
                        // still holds the days gathered so far.
                        if (thisDateBegin.Equals(DateBegin.AddDays(i)) && thisDateEnd.Equals(DateEnd.AddDays(-NumberDays + i + 1)))
                        {
                            // The records are added as they are, so the result shares record
                            // objects with the rows' tags.
                            foreach (CalendarTeamRecDef recDef in recDefListOneDay)
                            {
                                recDefList.Add(recDef);
                            }
                        }
                        else
                        {
                            outputOk = false;
                        }
                    }
                    else
                    {
                        outputOk = false;
                    }
                }
            }
            return outputOk;
        }

        /// <summary>
        /// Returns the list stored in the row's tag together with its span. Gives null and MinValue
        /// dates when the row or its tag is missing or nothing was stored.
        /// </summary>
        internal List<CalendarTeamRecDef> getCalendarTeamRecDefListOneDay(int rowIndex, out DateTime DateBegin, out DateTime DateEnd)
        {
            List<CalendarTeamRecDef> recDefList = null;
            DateBegin = DateTime.MinValue;
            DateEnd = DateTime.MinValue;
            ItemTag tag = null;
            getItemForRow(rowIndex);
            try
            {
                tag = (ItemTag)getItemForRow(rowIndex).Tag;
            }
            catch { }
            if (tag != null)
            {
                DateBegin = tag.recDefBegin;
                DateEnd = tag.recDefEnd;
                recDefList = tag.recDefList;
            }
            return recDefList;
        }

        /// <summary>
        /// Rebuilds a row's list from its cells, reading begin, team and end groups from left to
        /// right. Empty slots are dropped and gaps become TeamNr -1 records. The result always
        /// holds at least one record.
        /// </summary>
        private List<CalendarTeamRecDef> getCalendarTeamRecDefListOneDayFromEdit(int rowIndex, out DateTime DateBegin, out DateTime DateEnd)
        {
            List<CalendarTeamRecDef> recDefGetFromGridList = new List<CalendarTeamRecDef>();
            ListViewItem item = getItemForRow(rowIndex);
            // Both ends default to the row's own day, and the gap filling uses them.
            DateBegin = getBeginDateTimeForRow(rowIndex);
            DateEnd = DateBegin.AddDays(1);
            if (item != null)
            {
                if (NumberTeamsAsTable > 0)
                {
                    string timeBegin = "";
                    string timeEnd = "";
                    int teamNr = -1;


                    // Cells are read in begin, team, end groups; a record is made after every
                    // third tagged cell.
                    int states = 0;
                    foreach (ListViewItem.ListViewSubItem subitem in item.SubItems)
                    {
                        ItemTag atag = null;
                        try
                        {
                            atag = (ItemTag)subitem.Tag;
                        }
                        catch { }
                        if (atag != null)
                        {
                            if (atag.itemType.Equals(ItemTag.ItemTagType.TimeBegin))
                            {
                                timeBegin = subitem.Text;
                                states++;
                            }
                            if (atag.itemType.Equals(ItemTag.ItemTagType.TimeEnd))
                            {
                                timeEnd = subitem.Text;
                                states++;
                            }
                            if (atag.itemType.Equals(ItemTag.ItemTagType.TeamNr))
                            {
                                try
                                {
                                    teamNr = -1;
                                    // Team text that is not a number gives -1, which the list
                                    // treats as a gap.
                                    teamNr = int.Parse(subitem.Text);
                                }
                                catch { }
                                states++;
                            }

                            if (states == 3)
                            {
                                CalendarTeamRecDef recDef = new CalendarTeamRecDef();
                                recDef.TeamNr = teamNr;
                                // Times are read relative to the row, so "(+1)" and times before
                                // BeginTime map onto the following calendar day.
                                recDef.DateBegin = getRowTimeStringDateTime(item.Index, timeBegin);
                                recDef.DateEnd = getRowTimeStringDateTime(item.Index, timeEnd);
                                // Records of zero or negative length (unused slots) are skipped.
                                if (recDef.Duration.CompareTo(new TimeSpan(0)) > 0)
                                {
                                    recDefGetFromGridList.Add(recDef);
                                }
                                // Reset for the next group, so a missing cell cannot carry over
                                // values from the group before.
                                timeBegin = "";
                                timeEnd = "";
                                teamNr = -1;
                                states = 0;
                            }
                        }
                    }

                    List<CalendarTeamRecDef> recDefListToReturn = new List<CalendarTeamRecDef>();
                    bool gotFirstTeamNrDataFromListView = true;
                    CalendarTeamRecDef recDefLastInRecDefListToReturn = null;
                    foreach (CalendarTeamRecDef recDef in recDefGetFromGridList)
                    {
                        // Gaps before, between and after the teams are filled with TeamNr -1
                        // records, so the list always covers the whole day without holes.
                        if (gotFirstTeamNrDataFromListView)
                        {
                            // Example: day start 05:00 with the first team at 06:00 adds a -1
                            // record from 05:00 to 06:00.
                            if (recDef.DateBegin.CompareTo(DateBegin) > 0)
                            {
                                CalendarTeamRecDef recDefTeamNrNever = new CalendarTeamRecDef();
                                recDefTeamNrNever.DateBegin = DateBegin;
                                recDefTeamNrNever.DateEnd = recDef.DateBegin;
                                recDefTeamNrNever.TeamNr = -1;
                                recDefListToReturn.Add(recDefTeamNrNever);
                            }
                        }
                        else
                        {
                            // Only a forward gap is filled. Overlapping or out-of-order groups are
                            // added as read.
                            if (recDef.DateBegin.CompareTo(recDefLastInRecDefListToReturn.DateEnd) > 0)
                            {
                                CalendarTeamRecDef recDefTeamNrNever = new CalendarTeamRecDef();
                                recDefTeamNrNever.DateBegin = recDefLastInRecDefListToReturn.DateEnd;
                                recDefTeamNrNever.DateEnd = recDef.DateBegin;
                                recDefTeamNrNever.TeamNr = -1;
                                recDefListToReturn.Add(recDefTeamNrNever);
                            }
                        }

                        recDefListToReturn.Add(recDef);
                        gotFirstTeamNrDataFromListView = false;
                        recDefLastInRecDefListToReturn = recDef;
                    }
                    // A last team that ends before the day end is followed by a -1 record up to
                    // the end.
                    if (recDefLastInRecDefListToReturn != null && recDefLastInRecDefListToReturn.DateEnd.CompareTo(DateEnd) < 0)
                    {
                        CalendarTeamRecDef recDefTeamNrNever = new CalendarTeamRecDef();
                        recDefTeamNrNever.DateBegin = recDefLastInRecDefListToReturn.DateEnd;
                        recDefTeamNrNever.DateEnd = DateEnd;
                        recDefTeamNrNever.TeamNr = -1;
                        recDefListToReturn.Add(recDefTeamNrNever);
                    }

                    recDefGetFromGridList = recDefListToReturn;
                }
                else
                {
                    // With no team columns, the stored list is the only source, so it is returned
                    // as stored.
                    recDefGetFromGridList = getCalendarTeamRecDefListOneDay(rowIndex, out DateBegin, out DateEnd);
                    if (recDefGetFromGridList == null)
                    {
                        recDefGetFromGridList = new List<CalendarTeamRecDef>();
                        CalendarTeamRecDef recDefTeamNrNever = new CalendarTeamRecDef();
                        // Without a stored list, the row's own day is used with a single gap
                        // record.
                        DateBegin = getBeginDateTimeForRow(rowIndex);
                        DateEnd = DateBegin.AddDays(1);
                        recDefTeamNrNever.DateBegin = DateBegin;
                        recDefTeamNrNever.DateEnd = DateEnd;
                        recDefTeamNrNever.TeamNr = -1;
                        recDefGetFromGridList.Add(recDefTeamNrNever);
                    }
                }
            }
            if (recDefGetFromGridList == null)
            {
                recDefGetFromGridList = new List<CalendarTeamRecDef>();
            }
            // An empty result becomes a single TeamNr -1 record spanning the whole day.
            if (recDefGetFromGridList.Count <= 0)
            {
                CalendarTeamRecDef recDefTeamNrNever = new CalendarTeamRecDef();
                recDefTeamNrNever.DateBegin = DateBegin;
                recDefTeamNrNever.DateEnd = DateEnd;
                recDefTeamNrNever.TeamNr = -1;
                recDefGetFromGridList.Add(recDefTeamNrNever);
            }
            return recDefGetFromGridList;
        }

        /// <summary>
        /// Overload by row index. An index out of range gives null.
        /// </summary>
        private CalendarTeamListV1Item3SubItems1RecDef get1Item3SubItems1RecDef(int rowIndex, int TeamCountIndex)
        {
            CalendarTeamListV1Item3SubItems1RecDef i3s1r = null;
            try
            {
                i3s1r = get1Item3SubItems1RecDef(Items[rowIndex], TeamCountIndex);
            }
            catch { }
            return i3s1r;
        }

        /// <summary>
        /// Collects the three cells of a team slot. Slot k uses subitems 1+3(k-1) to 3+3(k-1) and
        /// needs at least 2+3k columns, counting day and timeline. Example: k = 2 needs 8 columns
        /// and uses cells 4 to 6. RecDef stays null unless all three texts parse.
        /// </summary>
        private CalendarTeamListV1Item3SubItems1RecDef get1Item3SubItems1RecDef(ListViewItem item, int TeamCountIndex)
        {
            CalendarTeamListV1Item3SubItems1RecDef i3s1r = null;
            if (item != null && TeamCountIndex > 0 && Columns.Count >= 2 + (TeamCountIndex * 3))
            {
                int firstSubItemCol = 1 + ((TeamCountIndex - 1) * 3);
                i3s1r = new CalendarTeamListV1Item3SubItems1RecDef();
                i3s1r.Item = item;
                i3s1r.SubItemBegin = item.SubItems[firstSubItemCol];
                i3s1r.SubItemTeam = item.SubItems[firstSubItemCol + 1];
                i3s1r.SubItemEnd = item.SubItems[firstSubItemCol + 2];
                TimeSpan beginTimeInput;
                TimeSpan endTimeInput;
                int teamNrI;
                if (TimeSpan.TryParse(i3s1r.SubItemBegin.Text, out beginTimeInput) && TimeSpan.TryParse(i3s1r.SubItemEnd.Text, out endTimeInput) && int.TryParse(i3s1r.SubItemTeam.Text, out teamNrI))
                {
                    // An end earlier than its begin is taken to fall on the next day.
                    if (beginTimeInput.CompareTo(endTimeInput) > 0)
                    {
                        endTimeInput = endTimeInput.Add(new TimeSpan(1, 0, 0, 0));
                    }
                    i3s1r.RecDef = new CalendarTeamRecDef();
                    i3s1r.RecDef.TeamNr = teamNrI;
                    i3s1r.RecDef.DateBegin = BeginDate.AddDays(item.Index).Add(beginTimeInput);
                    i3s1r.RecDef.DateEnd = BeginDate.AddDays(item.Index).Add(endTimeInput);
                    int.TryParse(i3s1r.SubItemTeam.Text, out i3s1r.RecDef.TeamNr);

                }
            }
            return i3s1r; ;
        }

        /// <summary>
        /// Splits on ':' into hours and minutes. Example: "07:30" gives 7 h 30 min. Any failure
        /// gives zero.
        /// </summary>
        private TimeSpan getHourMinutesTimeSpan(string hourMinString)
        {
            TimeSpan ret = new TimeSpan(0);
            try
            {
                string[] hourMinAfterSplit = hourMinString.Split(':');
                ret = new TimeSpan(int.Parse(hourMinAfterSplit[0]), int.Parse(hourMinAfterSplit[1]), 0);
            }
            catch { }
            return ret;
        }

        /// <summary>
        /// Turns a cell text into an instant within the row's day. Example: row day D with
        /// BeginTime 05:00 and text "05:00(+1)": the suffix is stripped, 05:00 parses and is not
        /// earlier than BeginTime, so D 05:00 plus one day gives D+1 05:00. Text that does not
        /// parse gives DateTime.MinValue.
        /// </summary>
        public DateTime getRowTimeStringDateTime(int rowIndex, string timeString)
        {
            DateTime output = DateTime.MinValue;
            bool nextDay = false;
            // "(+1)" marks the end of the row's day, one day after the parsed time.
            if (timeString.EndsWith(TIME_END_SUFFIX))
            {
                timeString = timeString.Substring(0, timeString.Length - TIME_END_SUFFIX.Length);
                nextDay = true;
            }
            TimeSpan t = new TimeSpan(0);
            if (TimeSpan.TryParse(timeString, out t))
            {
                // Times earlier than BeginTime belong to the next calendar day, because a row's
                // day runs from BeginTime to BeginTime. Example: with a 05:00 start, 03:00 means
                // 03:00 on the next day.
                if (t.CompareTo(BeginTime) < 0)
                {
                    t = t.Add(new TimeSpan(1, 0, 0, 0));
                }
                output = getBeginDateForRow(rowIndex).Add(t);
                if (nextDay)
                {
                    output = output.AddDays(1);
                }
            }
            return output;
        }

        /// <summary>
        /// "t" is the current culture's short time pattern, and the suffix is appended unchanged.
        /// </summary>
        private string getTimeStr(DateTime oneDateTime, string suffix)
        {
            return string.Format("{0:t}", oneDateTime) + suffix;
        }
        #endregion

        //ready for plugin call, ready to load from Database
        public bool loadFromDB()
        {
            bool ret = true;
            try
            {
                string[] CalendarNames = getCalendarNames();
                Dictionary<string, List<List<CalendarTeamRecDef>>> recDefListsSomeDaysFromDB = new Dictionary<string, List<List<CalendarTeamRecDef>>>();
                // Every day list is expected to start at the first row's start instant and follow
                // day after day.
                DateTime DateBegin = BeginDate.Add(BeginTime);
                for(int calNamesIndex=0;calNamesIndex < CalendarNames.Length;calNamesIndex++)
                {
                    // A calendar name that appears twice makes Dictionary.Add throw. The catch
                    // below then returns false without changing the rows.
                    recDefListsSomeDaysFromDB.Add(CalendarNames[calNamesIndex], CalendarTeamRecDef.getCalendarTeamRecDefListsSomeDaysFromDB(CalendarNames[calNamesIndex], DateBegin, NumberDays));
                }


                int daysListsCount = 0;
                int nbTeamNrDefFoundInListsMax = 0;
                bool thereIsInvalidRecDefListFound = false;
                foreach (KeyValuePair<string, List<List<CalendarTeamRecDef>>> calNameRecDefListLists in recDefListsSomeDaysFromDB)
                {
                    DateTime dateTemp = DateBegin;
                    foreach (List<CalendarTeamRecDef> listOneDay in calNameRecDefListLists.Value)
                    {
                        int nbTeamNrDefFoundInList;
                        // Day n of each calendar is checked against the span from DateBegin plus n
                        // days to one day later.
                        if (!CalendarTeamRecDef.isValidRecDefList(listOneDay, dateTemp, dateTemp.AddDays(1), out nbTeamNrDefFoundInList))
                        {
                            thereIsInvalidRecDefListFound = true;
                        }
                        if (nbTeamNrDefFoundInList > nbTeamNrDefFoundInListsMax)
                        {
                            nbTeamNrDefFoundInListsMax = nbTeamNrDefFoundInList;
                        }

                        // Counts day lists over all calendars, which must equal the row count,
                        // NumberDays times the calendars.
                        ++daysListsCount;
                        dateTemp = dateTemp.AddDays(1);
                    }
                }
                // If any day is invalid, or the number of day lists does not match the number of
                // rows, every row is reset to a single TeamNr -1 record for the whole day.
                if (thereIsInvalidRecDefListFound || daysListsCount != Items.Count)
                {
                    //an error occurs, set all as empty
                    for (int r = 0; r < Items.Count; r++)
                    {
                        // Each row gets one gap record over its own day, so the grid shows empty
                        // days instead of partial data.
                        DateTime altDateBeginOneDayRowFromDB = getBeginDateTimeForRow(r);

                        List<CalendarTeamRecDef> recDefListOneDayPart = new List<CalendarTeamRecDef>();
                        CalendarTeamRecDef recDefTeamNrNever = new CalendarTeamRecDef();
                        recDefTeamNrNever.DateBegin = altDateBeginOneDayRowFromDB;
                        recDefTeamNrNever.DateEnd = altDateBeginOneDayRowFromDB.AddDays(1);
                        recDefTeamNrNever.TeamNr = -1;
                        recDefListOneDayPart.Add(recDefTeamNrNever);

                        bool doSetValuesToEditPartOfListView = true;
                        if (!setCalendarTeamRecDefListOneDay(r, recDefListOneDayPart, altDateBeginOneDayRowFromDB, altDateBeginOneDayRowFromDB.AddDays(1), doSetValuesToEditPartOfListView))
                        {
                            ret = false;
                            MessageBox.Show("GarbeNex.CalendarTeamListView.loadFromDB problem 1 setting team -1 data." + Environment.NewLine + "detail: method setCalendarTeamRecDefListOneDay failed with these parameters" + Environment.NewLine + "Please printscreen this message and contact prileVel");
                        }
                    }
                }
                else
                {
                    // The number of team columns grows to fit the widest day.
                    // avoidReactOnViewUpdated keeps the rebuild inside the setter from raising
                    // ViewUpdated in the middle of loading.
                    if (NumberTeamsAsTable > 0 && nbTeamNrDefFoundInListsMax > NumberTeamsAsTable)
                    {
                        avoidReactOnViewUpdated = true;
                        // This setter rebuilds the grid, which replaces every row with defaults.
                        // The loop below then overwrites every row with the loaded data.
                        NumberTeamsAsTable = nbTeamNrDefFoundInListsMax;
                        avoidReactOnViewUpdated = false;
                    }

                    int calIndex = 0;
                    foreach (KeyValuePair<string, List<List<CalendarTeamRecDef>>> calNameRecDefListLists in recDefListsSomeDaysFromDB)
                    {
                        DateTime altDateBeginOneDay = DateBegin;
                        int daysListsIndex = 0;
                        foreach (List<CalendarTeamRecDef> recDefListOneDay in calNameRecDefListLists.Value)
                        {
                            bool doSetValuesToEditPartOfListView = true;
                            // Row index = day × number of calendars + calendar index, following
                            // the day-major row layout.
                            if (!setCalendarTeamRecDefListOneDay((daysListsIndex * recDefListsSomeDaysFromDB.Count) + calIndex, recDefListOneDay, altDateBeginOneDay, altDateBeginOneDay.AddDays(1), doSetValuesToEditPartOfListView))
                            {
                                ret = false;
                                MessageBox.Show("GarbeNex.CalendarTeamListView.loadFromDB problem 2 setting data." + Environment.NewLine + "detail: method setCalendarTeamRecDefListOneDay failed with these parameters" + Environment.NewLine + "Please printscreen this message and contact prileVel");
                            }
                            altDateBeginOneDay = altDateBeginOneDay.AddDays(1);
                            daysListsIndex++;
                        }
                        calIndex++;
                    }
                }


                if (ret)
                {
                    // Raised only when every day was stored. A partial load returns false without
                    // the event.
                    OnLoadedFromDB();
                }
            }
            catch
            {
                // Any exception during loading, such as a duplicate calendar name, gives false.
                // Rows stored before it keep their new data.
                ret = false;
            }

            return ret;
        }

        private void TimerDateChangePossibleTomorrow_Tick(object sender, EventArgs e)
        {
            // Runs each second. When the smallest "today" date changes, the rows are recoloured
            // and locked again, and any open combo is closed.
            DateTime dt = CalendarTeamRecDef.getSmallestDateToday(BeginTime);
            if (!lastSmallestDateToday.Equals(dt))
            {
                lastSmallestDateToday = dt;
                // The combo is closed first, since its row may have just become locked.
                removeCombo();
                setDatesLabels();
            }
        }

        #region Component Designer generated code

        /// <summary> 
        /// Nettoyage des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Code généré par le Concepteur de composants

        /// <summary> 
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas 
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.timerRefreshHeaderCalLine = new System.Windows.Forms.Timer(this.components);
            this.timerAutoresizeColumnsAndSetCalLines = new System.Windows.Forms.Timer(this.components);
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.TimerDateChangePossibleTomorrow = new System.Windows.Forms.Timer(this.components);
            this.timerSetCalLines = new System.Windows.Forms.Timer(this.components);
            this.SuspendLayout();
            // 
            // timerRefreshHeaderCalLine
            // 
            this.timerRefreshHeaderCalLine.Interval = 1;
            this.timerRefreshHeaderCalLine.Tick += new System.EventHandler(this.timerRefreshHeaderCalLine_Tick);
            // 
            // timerAutoresizeColumnsAndSetCalLines
            // 
            this.timerAutoresizeColumnsAndSetCalLines.Interval = 1;
            this.timerAutoresizeColumnsAndSetCalLines.Tick += new System.EventHandler(this.timerAutoresizeColumnsAndSetCalLines_Tick);
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(61, 4);
            // 
            // TimerDateChangePossibleTomorrow
            // 
            this.TimerDateChangePossibleTomorrow.Enabled = true;
            this.TimerDateChangePossibleTomorrow.Interval = 1000;
            this.TimerDateChangePossibleTomorrow.Tick += new System.EventHandler(this.TimerDateChangePossibleTomorrow_Tick);
            // 
            // timerSetCalLines
            // 
            this.timerSetCalLines.Interval = 1;
            this.timerSetCalLines.Tick += new System.EventHandler(this.timerSetCalLines_Tick);
            this.ResumeLayout(false);

        }

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.ToolTip toolTip1;
        /// <summary>
        /// With a 1 ms interval, this and the other short timers tick as soon as the message loop
        /// handles them, so enabling one defers its work until after the current layout.
        /// </summary>
        private System.Windows.Forms.Timer timerRefreshHeaderCalLine;
        private System.Windows.Forms.Timer timerAutoresizeColumnsAndSetCalLines;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        /// <summary>
        /// Enabled with a one-second interval from the start, unlike the other timers, which are
        /// enabled only on demand.
        /// </summary>
        private System.Windows.Forms.Timer TimerDateChangePossibleTomorrow;
        private System.Windows.Forms.Timer timerSetCalLines;

        #endregion
        #endregion
    }
}
