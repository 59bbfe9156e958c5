/*
 * Hosts a week view of team production calendars: a header with the title, a count of teams shown
 * as a table, previous and next buttons, and reload and save buttons above a CalendarTeamListView.
 * Edits reported by the list view are collected as calendar names, and the Save button is visible
 * exactly while that collection is non-empty. That visibility also serves as the unsaved-changes
 * flag when the week changes. Saving writes each changed calendar to the database and then
 * reloads, and the LoadedFromDB handler clears the change list. Row selection is mirrored into
 * SelectedDate, and navigation and date changes are reported through two parameterless events.
 */
using System.Collections.Generic;
using System.Windows.Forms;
namespace GarbeNex {
    public partial class CalendarTeamProductionCtl : UserControl {

        public delegate void NavigatedDateHandler();
        public event NavigatedDateHandler NavigatedDate;

        public delegate void SelectedDateChangedHandler();
        public event SelectedDateChangedHandler SelectedDateChanged;

        bool fEditable = false;
        /// <summary>
        /// Deduplicated names of calendars edited since the last load. It is filled by the
        /// ChangedValue handler and cleared by the LoadedFromDB handler.
        /// </summary>
        List<string> changedCalendarNames = new List<string>();
        /// <summary>
        /// Calendar whose last filled date is shown in the header label.
        /// </summary>
        string selectedCalendarName = CalendarTeamRecDef.CALENDAR_ALL_NAME;

        public CalendarTeamProductionCtl() {
            InitializeComponent();
            // The designer also creates the control, and the Globals lookups are skipped there.
            if (!this.DesignMode) {
                cbNumberTeamsAsTable.Items.Clear();
                for (int i = 0; i <= 7; i++) {
                    cbNumberTeamsAsTable.Items.Add(i.ToString());
                }
                // If any message lookup throws, the remaining labels keep their designer text and
                // the combo selection is not synced.
                try {
                    labelTitle.Text = Globals.Lang.GetMsg("CalendarTitleProduction");
                    labelNumberTeamsAsTable.Text = Globals.Lang.GetMsg("CalendarlabelNumberTeamsAsTable");
                    labelCalAllFilledUntil.Text = Globals.Lang.GetMsg("CalendarlabelCalAllFilledUntil");
                    btnReload.Text = Globals.Lang.GetMsg("CalendarReadDB");
                    btnSave.Text = Globals.Lang.GetMsg("CalendarSave");
                    setNumberEditable(this.calendarTeamListViewOneWeek.NumberTeamsAsTable);
                } catch { }
            }
        }

        public bool Editable {
            get {
                return fEditable;
            }
            set {
                fEditable = value;
                calendarTeamListViewOneWeek.Editable = value;
            }
        }

        internal ServerParams SrvParams {
            get {
                return this.calendarTeamListViewOneWeek.SrvParams;
            }
            set {
                this.calendarTeamListViewOneWeek.SrvParams = value;
                try {
                    // Any failure here, such as null parameters, leaves the previous day count in
                    // place.
                    this.calendarTeamListViewOneWeek.NumberDays = this.SrvParams.CALShowNumberDays;
                } catch { }
            }
        }

        public System.DateTime BeginDate {
            get {
                return this.calendarTeamListViewOneWeek.BeginDate;
            }
            set {
                if (!this.DesignMode) {
                    System.DateTime BeginDate = value;
                    // Snaps back to the Monday of the given week. For example, a Thursday moves
                    // back three days.
                    while (!BeginDate.DayOfWeek.Equals(System.DayOfWeek.Monday)) {
                        BeginDate = BeginDate.AddDays(-1);
                    }
                    if (!this.calendarTeamListViewOneWeek.BeginDate.Equals(BeginDate.Date)) {
                        // Then ask user to save possible changed calendars otherwise don't refresh.
                        askUserForSaveIfChangedDataAndDoSaveIfAnswerYes();
                    }
                    this.calendarTeamListViewOneWeek.BeginDate = BeginDate;
                    // For example, with 7 days starting on Monday the 3rd, the title shows the 3rd
                    // to the 9th.
                    labelTitle.Text = Globals.Lang.GetMsg("CalendarTitleProduction") + ", " +
                        string.Format("{0:d}", this.calendarTeamListViewOneWeek.BeginDate) + " - " +
                        string.Format("{0:d}", this.calendarTeamListViewOneWeek.BeginDate.AddDays(this.calendarTeamListViewOneWeek.NumberDays - 1));
                }
            }
        }

        internal void setCalendarNames(string[] calNames) {
            this.calendarTeamListViewOneWeek.setCalendarNames(calNames);
        }

        internal void askUserForSaveIfChangedDataAndDoSaveIfAnswerYes() {
            try {
                // Save visibility stands for "unsaved changes exist". On Yes, the same path as the
                // Save button runs, and exceptions are swallowed.
                if (btnSave.Visible) {
                    if (MessageBox.Show(Globals.Lang.GetMsg("CalendarMsgSaveChangedDataBeforeQuit"), labelTitle.Text + " - " + Globals.Lang.GetMsg("CalendarSave") + "?", MessageBoxButtons.YesNo) == DialogResult.Yes) {
                        btnSave_Click(this, new System.EventArgs());
                    }
                }
            } catch { }
        }

        private void setNumberEditable(int calendarNumberTeamsAsTable) {
            // The combo grows so that the wanted index exists. For example, a value of 9 with
            // items 0 to 7 adds 8 and 9.
            while (this.cbNumberTeamsAsTable.Items.Count < calendarNumberTeamsAsTable + 1) {
                this.cbNumberTeamsAsTable.Items.Add(this.cbNumberTeamsAsTable.Items.Count);
            }
            // Setting SelectedIndex raises SelectedIndexChanged, which writes the value back into
            // the list view; the check avoids that when they already match.
            if (this.cbNumberTeamsAsTable.SelectedIndex != calendarNumberTeamsAsTable) {
                this.cbNumberTeamsAsTable.SelectedIndex = calendarNumberTeamsAsTable;
            }
        }

        private void cbNumberTeamsAsTable_SelectedIndexChanged(object sender, System.EventArgs e) {
            this.calendarTeamListViewOneWeek.NumberTeamsAsTable = cbNumberTeamsAsTable.SelectedIndex;
        }


        private void calendarTeamListViewOneWeek_ViewUpdated(CalendarTeamListView sender) {
            // After the view layout changes, the data is reloaded and the combo is brought back in
            // line with the list view's count.
            this.calendarTeamListViewOneWeek.loadFromDB();
            setNumberEditable(this.calendarTeamListViewOneWeek.NumberTeamsAsTable);
        }

        private void calendarTeamListViewOneWeek_LoadedFromDB(CalendarTeamListView sender) {
            labelCalAllFilledUntilValue.Text = string.Format("{0:g}", Globals.DbManager.GetDataCalendarAllLastDate(this.selectedCalendarName));
            // A fresh load discards all pending changes, which hides the Save button.
            changedCalendarNames.Clear();
            btnSave.Visible = (changedCalendarNames.Count > 0);
        }


        private void btnReload_Click(object sender, System.EventArgs e) {
            this.loadFromDB();
        }

        internal void loadFromDB() {
            this.calendarTeamListViewOneWeek.loadFromDB();
        }

        private void btnPreviousWeek_Click(object sender, System.EventArgs e) {
            // This goes through the BeginDate setter, so the save prompt and the Monday snapping
            // apply.
            this.BeginDate = this.BeginDate.AddDays(-this.calendarTeamListViewOneWeek.NumberDays);
            OnNavigatedDate();
        }

        private void btnNextWeek_Click(object sender, System.EventArgs e) {
            // Because of the Monday snapping, a 10-day step from a Monday lands on a Thursday and
            // snaps back three days, so the net move is 7 days.
            this.BeginDate = this.BeginDate.AddDays(this.calendarTeamListViewOneWeek.NumberDays);
            OnNavigatedDate();
        }

        private void OnNavigatedDate() {
            if (NavigatedDate != null) {
                NavigatedDate();
            }
        }

        private void OnSelectedDateChanged() {
            if (SelectedDateChanged != null) {
                SelectedDateChanged();
            }
        }

        private void calendarTeamListViewOneWeek_SelectedIndexChanged(object sender, System.EventArgs e) {
            if (!this.DesignMode && this.calendarTeamListViewOneWeek.SelectedItems.Count > 0) {
                // A row click becomes a date selection, which runs the SelectedDate setter.
                this.SelectedDate = this.calendarTeamListViewOneWeek.getBeginDateForRow(this.calendarTeamListViewOneWeek.SelectedItems[0].Index);
            }
        }

        /// <summary>
        /// Stored without time of day; the setter compares against the date part only.
        /// </summary>
        private System.DateTime fSelectedDate = System.DateTime.MinValue;
        public System.DateTime SelectedDate {
            get {
                return this.fSelectedDate;
            }
            set {
                if (!this.DesignMode) {
                    // Selecting a row below raises the list view's SelectedIndexChanged, which
                    // calls this setter again with the same date. The equality check turns that
                    // second call into a no-op.
                    if (!value.Date.Equals(this.fSelectedDate)) {
                        string SelectedCalendarName = "";
                        if (this.calendarTeamListViewOneWeek.SelectedItems.Count > 0) {
                            // The calendar of the currently selected row is remembered, so the
                            // same calendar can stay selected on the new date.
                            SelectedCalendarName = this.calendarTeamListViewOneWeek.getCalendarNameAtRow(this.calendarTeamListViewOneWeek.SelectedItems[0].Index);
                        }
                        this.fSelectedDate = value.Date;
                        for (int i = 0; i < this.calendarTeamListViewOneWeek.Items.Count; i++) {
                            if (this.calendarTeamListViewOneWeek.getBeginDateForRow(i).Equals(this.fSelectedDate)) {
                                int firstContainingFSelectedDate = i;
                                int firstCalendarNameMatchingSelectedCalendarName = i;
                                // Scans forward from the first row on the date for a row of the
                                // same calendar, ignoring case. That row replaces the first one
                                // only if it also starts on the selected date.
                                while (firstCalendarNameMatchingSelectedCalendarName < this.calendarTeamListViewOneWeek.Items.Count && !this.calendarTeamListViewOneWeek.getCalendarNameAtRow(firstCalendarNameMatchingSelectedCalendarName).Equals(SelectedCalendarName, System.StringComparison.CurrentCultureIgnoreCase)) {
                                    firstCalendarNameMatchingSelectedCalendarName++;
                                }
                                if (firstContainingFSelectedDate != firstCalendarNameMatchingSelectedCalendarName && firstCalendarNameMatchingSelectedCalendarName < this.calendarTeamListViewOneWeek.Items.Count) {
                                    if (this.calendarTeamListViewOneWeek.getBeginDateForRow(firstCalendarNameMatchingSelectedCalendarName).Equals(this.fSelectedDate)) {
                                        firstContainingFSelectedDate = firstCalendarNameMatchingSelectedCalendarName;
                                    }
                                }
                                // The first row of the date is scrolled into view before the
                                // chosen row.
                                this.calendarTeamListViewOneWeek.EnsureVisible(i);
                                this.calendarTeamListViewOneWeek.Items[firstContainingFSelectedDate].Selected = true;
                                this.calendarTeamListViewOneWeek.EnsureVisible(firstContainingFSelectedDate);
                                break;
                            }
                        }
                        // Raised even when no row starts on the date and nothing was selected.
                        OnSelectedDateChanged();
                    }
                }
            }
        }

        public string SelectedCalendarName {
            set {
                if (!this.DesignMode) {
                    this.selectedCalendarName = value;

                    // The "ALL" text in the label is replaced with the chosen calendar's name, and
                    // that calendar's last filled date is read from the database.
                    labelCalAllFilledUntil.Text = Globals.Lang.GetMsg("CalendarlabelCalAllFilledUntil").Replace("ALL", selectedCalendarName);
                    labelCalAllFilledUntilValue.Text = string.Format("{0:g}", Globals.DbManager.GetDataCalendarAllLastDate(this.selectedCalendarName));
                }
            }
        }

        private void calendarTeamListViewOneWeek_ChangedValue(CalendarTeamListView sender, string CalendarName) {
            if (!changedCalendarNames.Contains(CalendarName)) {
                changedCalendarNames.Add(CalendarName);
            }
            // Any change makes Save visible, which marks the view as having unsaved data.
            btnSave.Visible = (changedCalendarNames.Count > 0);
        }

        private void btnSave_Click(object sender, System.EventArgs e) {
            foreach (string CalendarName in this.changedCalendarNames) {
                // Entries with an empty name are skipped. Failures are reported one calendar at a
                // time and do not stop the loop.
                if (CalendarName.Length > 0) {
                    List<CalendarTeamRecDef> recDefList;
                    System.DateTime minDate;
                    System.DateTime maxDate;
                    if (this.calendarTeamListViewOneWeek.getCalendarTeamRecDefListOneCalendar(CalendarName, out recDefList, out minDate, out maxDate)) {
                        string Err = "";
                        if (!CalendarTeamRecDef.setCalendarTeamRecDefListsSomeDaysToDB(CalendarName, recDefList, minDate, maxDate, calendarTeamListViewOneWeek.BeginTime, out Err)) {
                            MessageBox.Show("CalendarTeamTemplateCtl.btnSave_Click, CalendarTeamRecDef.setCalendarTeamRecDefListsSomeDaysToDB Error: " + System.Environment.NewLine + Err);
                        }
                    } else {
                        MessageBox.Show("CalendarTeamTemplateCtl.btnSave_Click calendarTeamListViewOneWeek.getCalendarTeamRecDefListOneCalendar failed");
                    }
                }
            }
            // Reloads the view even after failures, so unsaved edits are replaced by database
            // contents.
            this.calendarTeamListViewOneWeek.loadFromDB();
        }
    }
}
