/*
 * Edits one-week shift templates shown in a CalendarTeamListView, keeps a per-year list of public
 * holidays, and copies a chosen template onto a date range of a destination production calendar.
 * The constructor fills the team-count combo, localizes the texts, starts the week view on a
 * Monday, then fills the template-name combo; selecting a name there points the list view at that
 * calendar and loads it. The list view's ChangedValue and LoadedFromDB events show and hide
 * btnSave, and that visibility is the unsaved-changes flag read by
 * askUserForSaveIfChangedDataAndDoSaveIfAnswerYes. Setting SelectedDate reloads holidays when the
 * year changes, syncs the holiday list and the Add/Remove button, and resets the From/To pickers
 * to that date's Monday-to-Sunday week. Filling walks each day from From to To, uses the Sunday
 * template on holidays, shifts the template records to that day and writes them all in one call.
 */
using System;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Linq;

namespace GarbeNex
{
    public partial class CalendarTeamTemplateCtl : UserControl
    {
        /// <summary>
        /// These delegates carry no arguments, so subscribers read SelectedCalendarName or
        /// SelectedDate back from the control when the event fires.
        /// </summary>
        public delegate void SelectedCalendarChangedHandler();
        public delegate void SelectedDateChangedHandler();
        public delegate void ProductionCalendarFilledHandler();
        
        /// <summary>
        /// Set while loadPublicHolidaysForYear rebuilds the list box, so
        /// listBoxPublicHolidays_SelectedIndexChanged does not push the clearing and re-adding of
        /// items back into SelectedDate.
        /// </summary>
        private bool isLoadingPublicHolidaysForYear = false;
        /// <summary>
        /// DateTime.MinValue means no date is selected; the SelectedDate setter hides the date
        /// labels in that case.
        /// </summary>
        private DateTime fSelectedDate = DateTime.MinValue;
        private bool fEditable = false;
        private string fSelectedCalendarName;
        /// <summary>
        /// Year whose holidays are in the list box; 0 matches no real date, so the first date set
        /// always loads holidays, and btnPublicHolidaysLikePreviousYear_Click resets it to 0 to
        /// force a reload.
        /// </summary>
        private int fSelectedYear = 0;

        public event SelectedCalendarChangedHandler SelectedCalendarChanged;
        public event SelectedDateChangedHandler SelectedDateChanged;
        public event ProductionCalendarFilledHandler ProductionCalendarFilled;
        public CalendarTeamTemplateCtl()
        {
            InitializeComponent();
            // Item i is the string of i, so the selected index equals the number of teams shown as
            // a table; setNumberEditable appends further entries if the list view reports more
            // than 7.
            cbNumberTeamsAsTable.Items.Clear();
            for (int i = 0; i <= 7; i++)
            {
                cbNumberTeamsAsTable.Items.Add(i.ToString());
            }
            {
                // Any exception from the text lookups or from setNumberEditable is swallowed so
                // the control still builds; the texts not yet assigned keep their designer values
                // and the combo may stay unselected.
                try
                {
                    this.labelTitle.Text = Globals.Lang.GetMsg("CalendarTitleTemplate");
                    this.labelNumberTeamsAsTable.Text = Globals.Lang.GetMsg("CalendarlabelNumberTeamsAsTable");
                    this.btnAddTemplate.Text = Globals.Lang.GetMsg("CalendarAdd");
                    this.btnRemove.Text = Globals.Lang.GetMsg("CalendarRemove");
                    this.btnReload.Text = Globals.Lang.GetMsg("CalendarReadDB");
                    this.btnSave.Text = Globals.Lang.GetMsg("CalendarSave");
                    this.btnAddRemovePublicHoliday.Text = Globals.Lang.GetMsg("CalendarAdd");
                    this.btnPublicHolidaysLikePreviousYear.Text = Globals.Lang.GetMsg("CalendarPublicHolidaysLikePreviousYear");
                    this.labelSelectedDate.Text = Globals.Lang.GetMsg("CalendarLabelSelectedDate");
                    this.labelPublicHolidays.Text = Globals.Lang.GetMsg("CalendarLabelPublicHolidays");
                    this.lblTemplateCalendarToProduction.Text = Globals.Lang.GetMsg("CalendarlblTemplateCalendarToProduction");
                    this.lblDestinationCalendar.Text = Globals.Lang.GetMsg("CalendarlblDestinationCalendar");
                    this.lbldtFrom.Text = Globals.Lang.GetMsg("CalendarlbldtFrom");
                    this.lbldtTo.Text = Globals.Lang.GetMsg("CalendarlbldtTo");
                    this.lbldtToIncluded.Text = Globals.Lang.GetMsg("CalendarlbldtToIncluded");
                    this.btnTemplateCalendarToProduction.Text = Globals.Lang.GetMsg("CalendarbtnTemplateCalendarToProduction");

                    // Selecting the index raises cbNumberTeamsAsTable_SelectedIndexChanged, which
                    // writes the value back to the list view and reloads it; the designer sets
                    // NumberTeamsAsTable to 3, so index 3 is chosen here.
                    setNumberEditable(this.calendarTeamListViewOneWeek.NumberTeamsAsTable);
                }
                catch
                {
                }
            }
            // Moves forward day by day until Monday, so row 0 of the week view is a Monday; for
            // example a constant falling on a Thursday needs four steps. setXx8 and the fill both
            // rely on each row's DayOfWeek.
            DateTime dt = CalendarTeamRecDef.CALENDAR_TEMPLATE_DATETIME_MINVALUE;
            while (!dt.DayOfWeek.Equals(DayOfWeek.Monday))
            {
                dt = dt.AddDays(1d);
            }
            this.calendarTeamListViewOneWeek.BeginDate = dt;
            // Done last because selecting a name fires
            // comboBoxTemplateCalendarNames_SelectedIndexChanged, which needs BeginDate already
            // set before it loads from the database.
            this.setTemplateCalendarNames();
        }

        public bool loadFromDB()
        {
            return true;
        }

        /// <summary>
        /// Only the list view's editing is switched; the buttons of this control stay enabled
        /// either way.
        /// </summary>
        public bool Editable
        {
            get
            {
                return fEditable;
            }
            set
            {
                fEditable = value;
                calendarTeamListViewOneWeek.Editable = value;
            }
        }

        /// <summary>
        /// Pass-through to the list view; this control keeps no field of its own for it.
        /// </summary>
        internal ServerParams SrvParams
        {
            get
            {
                return calendarTeamListViewOneWeek.SrvParams;
            }
            set
            {
                calendarTeamListViewOneWeek.SrvParams = value;
            }
        }

        /// <summary>
        /// btnSave.Visible serves as the dirty flag: ChangedValue sets it and LoadedFromDB clears
        /// it. Exceptions are swallowed so the caller can go on closing even if the save fails.
        /// </summary>
        internal void askUserForSaveIfChangedDataAndDoSaveIfAnswerYes()
        {
            try
            {
                if (this.btnSave.Visible)
                {
                    if (MessageBox.Show(Globals.Lang.GetMsg("CalendarMsgSaveChangedDataBeforeQuit"), this.labelTitle.Text + " - " + Globals.Lang.GetMsg("CalendarSave") + "?", MessageBoxButtons.YesNo) == DialogResult.Yes)
                    {
                        btnSave_Click(this, new EventArgs());
                    }
                }
            }
            catch { }
        }

        /// <summary>
        /// Appends entries until index n exists; for example n = 9 with 8 items adds 8 and 9. The
        /// index is only assigned when it differs, because assigning fires the SelectedIndexChanged
        /// handler, which reloads from the database.
        /// </summary>
        private void setNumberEditable(int calendarNumberTeamsAsTable)
        {
            while (this.cbNumberTeamsAsTable.Items.Count < calendarNumberTeamsAsTable + 1)
            {
                this.cbNumberTeamsAsTable.Items.Add(this.cbNumberTeamsAsTable.Items.Count);
            }
            if (this.cbNumberTeamsAsTable.SelectedIndex != calendarNumberTeamsAsTable)
            {
                this.cbNumberTeamsAsTable.SelectedIndex = calendarNumberTeamsAsTable;
            }
        }

        /// <summary>
        /// The index is the team count because item i holds i; the list view reloads from the
        /// database with the new layout.
        /// </summary>
        private void cbNumberTeamsAsTable_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.calendarTeamListViewOneWeek.NumberTeamsAsTable = this.cbNumberTeamsAsTable.SelectedIndex;
            this.calendarTeamListViewOneWeek.loadFromDB();
        }


        /// <summary>
        /// The default template name cannot be removed, so Remove is hidden for it in any letter
        /// case; the list view is then restricted to the selected name and reloaded.
        /// </summary>
        private void comboBoxTemplateCalendarNames_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.btnRemove.Visible = !this.comboBoxTemplateCalendarNames.Text.Equals("CalendarTemplate", StringComparison.CurrentCultureIgnoreCase);
            this.calendarTeamListViewOneWeek.setCalendarNames(new string[] { this.comboBoxTemplateCalendarNames.Text });
            this.calendarTeamListViewOneWeek.loadFromDB();
        }

        /// <summary>
        /// Rebuilds the combo with the default name first, then the database names except the
        /// default in any case, re-selecting the name the list view currently shows (exact-case
        /// match) or falling back to index 0. Every assignment of SelectedIndex fires the load
        /// handler.
        /// </summary>
        private void setTemplateCalendarNames()
        {
            string calendarTemplate = "CalendarTemplate";
            this.comboBoxTemplateCalendarNames.Items.Clear();
            string selectedCalendarName = "";
            try
            {
                // An empty or missing name list throws here; selectedCalendarName then stays
                // empty, nothing matches and index 0 is chosen below.
                selectedCalendarName = this.calendarTeamListViewOneWeek.getCalendarNames()[0];
            }
            catch { }
            this.comboBoxTemplateCalendarNames.Items.Add(calendarTemplate);
            if (calendarTemplate.Equals(selectedCalendarName))
            {
                this.comboBoxTemplateCalendarNames.SelectedIndex = this.comboBoxTemplateCalendarNames.Items.Count - 1;
            }
            try
            {
                // If reading the names fails, only the default entry remains and it gets selected
                // below.
                List<string> templateNames = Globals.DbManager.CalendarTemplateNames;
                foreach (string s in templateNames)
                {
                    if (!s.Equals(calendarTemplate, StringComparison.CurrentCultureIgnoreCase))
                    {
                        this.comboBoxTemplateCalendarNames.Items.Add(s);
                        if (s.Equals(selectedCalendarName))
                        {
                            this.comboBoxTemplateCalendarNames.SelectedIndex = this.comboBoxTemplateCalendarNames.Items.Count - 1;
                        }
                    }
                }
            }
            catch { }
            // Items.Clear reset the selection to -1, so without a match this selects the first
            // entry and triggers its load.
            if (this.comboBoxTemplateCalendarNames.SelectedIndex < 0 && this.comboBoxTemplateCalendarNames.Items.Count > 0)
            {
                this.comboBoxTemplateCalendarNames.SelectedIndex = 0;
            }
        }

        /// <summary>
        /// The prompt shows the allowed length, CalendarGroupeMaxChar minus the suffix length,
        /// leaving room for the suffix appended below; for example 20 and a 5-character suffix give
        /// 15.
        /// </summary>
        private void btnAddTemplate_Click(object sender, EventArgs e)
        {
            string newTemplateName = "";
            newTemplateName = InputBox.getInputBox(Globals.Lang.GetMsg("CalendarTemplateNameToAdd") + (Globals.DbManager.CalendarGroupeMaxChar - CalendarTeamRecDef.CALENDAR_TEMPLATE_SUFFIX.Length).ToString(),
                                                   Globals.Lang.GetMsg("CalendarTemplateAdd"), 
                                                   newTemplateName,
                                                   Globals.Lang.GetMsg("btnOk"),
                                                   Globals.Lang.GetMsg("btnCancel"),
                                                   getParentForm());
            // A name that is too long is cut to the limit and offered again pre-filled, repeating
            // until the entered name fits; an empty result adds nothing.
            while (newTemplateName.Length > Globals.DbManager.CalendarGroupeMaxChar - CalendarTeamRecDef.CALENDAR_TEMPLATE_SUFFIX.Length)
            {
                newTemplateName = newTemplateName.Substring(0, Globals.DbManager.CalendarGroupeMaxChar - CalendarTeamRecDef.CALENDAR_TEMPLATE_SUFFIX.Length);
                newTemplateName = InputBox.getInputBox(Globals.Lang.GetMsg("CalendarTemplateNameToAdd") + (Globals.DbManager.CalendarGroupeMaxChar - CalendarTeamRecDef.CALENDAR_TEMPLATE_SUFFIX.Length).ToString(),
                                                   Globals.Lang.GetMsg("CalendarTemplateAdd"),
                                                   newTemplateName,
                                                   Globals.Lang.GetMsg("btnOk"),
                                                   Globals.Lang.GetMsg("btnCancel"),
                                                   getParentForm());
            }
            // The suffix is appended before the duplicate check, which compares combo entries
            // case-insensitively and just selects an existing match. This method writes nothing to
            // the database; the new entry is loaded through the selection handler.
            if (newTemplateName.Length > 0)
            {
                newTemplateName += CalendarTeamRecDef.CALENDAR_TEMPLATE_SUFFIX;
                bool exists = false;
                for (int i = 0; i < this.comboBoxTemplateCalendarNames.Items.Count; i++)
                {
                    if (this.comboBoxTemplateCalendarNames.Items[i].ToString().Equals(newTemplateName, StringComparison.CurrentCultureIgnoreCase))
                    {
                        exists = true;
                        this.comboBoxTemplateCalendarNames.SelectedIndex = i;
                        break;
                    }
                }
                if (!exists)
                {
                    this.comboBoxTemplateCalendarNames.Items.Add(newTemplateName);
                    this.comboBoxTemplateCalendarNames.SelectedIndex = this.comboBoxTemplateCalendarNames.Items.Count - 1;
                }
            }
        }

        /// <summary>
        /// Climbs the Parent chain to the first Form; returns null when the control is not inside
        /// one, which is why callers wrap its use in try blocks.
        /// </summary>
        private Form getParentForm()
        {
            Form form = null;
            Control parentCont = this;
            while (!(parentCont == null || (parentCont is Form)))
            {
                parentCont = parentCont.Parent;
            }
            if (parentCont is Form)
            {
                form = ((Form)parentCont);
            }
            return form;
        }

        /// <summary>
        /// The server id must parse as an int; if it or the delete throws, the exception is
        /// swallowed and the combo is left unchanged. After deleting, the rebuild finds no match
        /// for the removed name and selects index 0.
        /// </summary>
        private void btnRemove_Click(object sender, EventArgs e)
        {
            string defaultTemplateName = "CalendarTemplate";
            if (!this.comboBoxTemplateCalendarNames.Text.Equals("") && !this.comboBoxTemplateCalendarNames.Text.Equals(defaultTemplateName, StringComparison.CurrentCultureIgnoreCase))
            {
                try
                {
                    int srvRec = int.Parse(Globals.CurrentServer.StrId);
                    Globals.DbManager.deleteCalendar(this.comboBoxTemplateCalendarNames.Text, srvRec);
                    this.setTemplateCalendarNames();
                }
                catch
                {
                }
            }
        }

        /// <summary>
        /// Reloading fires LoadedFromDB, which hides btnSave.
        /// </summary>
        private void btnReload_Click(object sender, EventArgs e)
        {
            this.calendarTeamListViewOneWeek.loadFromDB();
        }

        /// <summary>
        /// Saves only the first calendar the list view shows; the list view supplies its records
        /// and the begin/end range, and a successful write reloads, which hides btnSave through
        /// LoadedFromDB.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            // An empty or missing name list leaves calendarName empty, and nothing is saved.
            string calendarName = "";
            try
            {
                calendarName = this.calendarTeamListViewOneWeek.getCalendarNames()[0];
            }
            catch { }
            if (calendarName.Length > 0)
            {
                string errMsg;
                List<CalendarTeamRecDef> calendarTeamRecDefList; DateTime dtBegin, dtEnd;
                if (this.calendarTeamListViewOneWeek.getCalendarTeamRecDefListOneCalendar(calendarName, out calendarTeamRecDefList, out dtBegin, out dtEnd))
                {
                    if (CalendarTeamRecDef.setCalendarTeamRecDefListsSomeDaysToDB(calendarName, calendarTeamRecDefList, dtBegin, dtEnd, this.calendarTeamListViewOneWeek.BeginTime, out errMsg))
                    {
                        this.calendarTeamListViewOneWeek.loadFromDB();
                    }
                    else
                    {
                        MessageBox.Show("CalendarTeamTemplateCtl.btnSave_Click, CalendarTeamRecDef.setCalendarTeamRecDefListsSomeDaysToDB Error: " + errMsg);
                    }
                }
                else
                {
                    MessageBox.Show("CalendarTeamTemplateCtl.btnSave_Click calendarTeamListViewOneWeek.getCalendarTeamRecDefListOneCalendar failed");
                }
            }
        }

        private void calendarTeamListViewOneWeek_LoadedFromDB(CalendarTeamListView sender)
        {
            this.btnSave.Visible = false;
        }

        /// <summary>
        /// After the list view changes its layout, it is reloaded and the team-count combo is
        /// re-synced to its value.
        /// </summary>
        private void calendarTeamListViewOneWeek_ViewUpdated(CalendarTeamListView sender)
        {
            this.calendarTeamListViewOneWeek.loadFromDB();
            this.setNumberEditable(this.calendarTeamListViewOneWeek.NumberTeamsAsTable);
        }

        /// <summary>
        /// Any edit in the grid shows Save, marking the data as unsaved.
        /// </summary>
        private void calendarTeamListViewOneWeek_ChangedValue(CalendarTeamListView sender, string CalendarName)
        {
            this.btnSave.Visible = true;
        }

        private void btn2x8_Click(object sender, EventArgs e)
        {
            this.setXx8(2);
        }

        private void btn3x8_Click(object sender, EventArgs e)
        {
            this.setXx8(3);
        }

        /// <summary>
        /// Fills every row of the week: x is clamped to 2..3. Saturday and Sunday get one 24-hour
        /// record with team 0. Weekdays get three 8-hour shifts from the row start; shift j takes
        /// team j+1, capped at EquipeMax, and team 0 once j+1 exceeds x.
        /// </summary>
        private void setXx8(int x)
        {
            if (x < 2)
            {
                x = 2;
            }
            if (x > 3)
            {
                x = 3;
            }
            for (int i = 0; i < this.calendarTeamListViewOneWeek.Items.Count; i++)
            {
                DayOfWeek dow = this.calendarTeamListViewOneWeek.getBeginDateForRow(i).DayOfWeek;
                DateTime dowStart = this.calendarTeamListViewOneWeek.getBeginDateTimeForRow(i);
                List<CalendarTeamRecDef> calendarTeamRecDefList = new List<CalendarTeamRecDef>();
                if (dow.Equals(DayOfWeek.Saturday) || dow.Equals(DayOfWeek.Sunday))
                {
                    CalendarTeamRecDef tempCalendarTeamRecDef = new CalendarTeamRecDef();
                    tempCalendarTeamRecDef.DateBegin = dowStart;
                    tempCalendarTeamRecDef.DateEnd = tempCalendarTeamRecDef.DateBegin.AddDays(1d);
                    tempCalendarTeamRecDef.TeamNr = 0;
                    calendarTeamRecDefList.Add(tempCalendarTeamRecDef);
                }
                else
                {
                    // Trace for 2x8 with EquipeMax 3: teams 1, 2, 0. For 3x8 with EquipeMax 2: j=2
                    // gives 3, capped to 2, so 1, 2, 2.
                    int equipe = 1;
                    for (int j = 0; j < 3; j++)
                    {
                        if (equipe > this.calendarTeamListViewOneWeek.EquipeMax)
                        {
                            equipe = this.calendarTeamListViewOneWeek.EquipeMax;
                        }
                        if (j + 1 > x)
                        {
                            equipe = 0;
                        }
                        CalendarTeamRecDef tempCalendarTeamRecDef = new CalendarTeamRecDef();
                        // A row starting at 05:00 yields the shifts 05:00-13:00, 13:00-21:00 and
                        // 21:00-05:00 of the next day.
                        tempCalendarTeamRecDef.DateBegin = dowStart.AddHours(j * 8);
                        tempCalendarTeamRecDef.DateEnd = tempCalendarTeamRecDef.DateBegin.AddHours(8);
                        tempCalendarTeamRecDef.TeamNr = equipe;
                        calendarTeamRecDefList.Add(tempCalendarTeamRecDef);
                        equipe++;
                    }
                }
                this.calendarTeamListViewOneWeek.setCalendarTeamRecDefListOneDayByUser(i, calendarTeamRecDefList, dowStart, dowStart.AddDays(1));
            }
        }

        public string SelectedCalendarName
        {
            get
            {
                return fSelectedCalendarName;
            }
        }

        /// <summary>
        /// Only a real selection is stored; clearing the combo leaves fSelectedCalendarName at its
        /// previous value.
        /// </summary>
        private void comboBoxDestinationCalendar_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (((ComboBox)sender).SelectedIndex > -1)
            {
                fSelectedCalendarName = ((ComboBox)sender).SelectedItem.ToString();
                OnSelectedCalendarChanged();
            }
        }

        private void OnSelectedCalendarChanged()
        {
            if (SelectedCalendarChanged != null)
            {
                SelectedCalendarChanged();
            }
        }

        /// <summary>
        /// Only the date part is kept, and nothing happens when it equals the current date. Because
        /// of that check, the holiday list selection set below, which fires
        /// listBoxPublicHolidays_SelectedIndexChanged with the same date, returns here without
        /// recursing.
        /// </summary>
        public DateTime SelectedDate
        {
            get
            {
                return fSelectedDate;
            }
            set
            {
                if (!(value.Date.Equals(fSelectedDate)))
                {
                    fSelectedDate = value.Date;
                    // Holidays are reloaded before the list lookup below, so the lookup searches
                    // the new year's list.
                    if (fSelectedDate.Year != fSelectedYear)
                    {
                        fSelectedYear = fSelectedDate.Year;
                        this.loadPublicHolidaysForYear(fSelectedYear);
                    }
                    if (SelectedDate.Equals(DateTime.MinValue))
                    {
                        this.labelSelectedDate.Visible = false;
                        this.labelSelectedDateValue.Visible = false;
                        this.labelSelectedDate.Visible = false;
                    }
                    else
                    {
                        this.labelSelectedDateValue.Text = string.Format("{0:D}", SelectedDate);
                        this.labelSelectedDate.Visible = true;
                        this.labelSelectedDateValue.Visible = true;

                        // Items are matched by the same short-date "{0:d}" text used when loading
                        // them, so both sides must be formatted under the same culture; -1 clears
                        // the selection when the date is not a holiday.
                        string selDayStr = string.Format("{0:d}", this.SelectedDate);
                        int index = -1;
                        for (int i = 0; i < this.listBoxPublicHolidays.Items.Count; i++)
                        {
                            if (this.listBoxPublicHolidays.Items[i].ToString().Equals(selDayStr))
                            {
                                index = i;
                                break;
                            }
                        }
                        this.listBoxPublicHolidays.SelectedIndex = index;
                    }
                    this.setbtnAddRemovePublicHolidayTextAndTag();
                    this.setDtPickFromTo();
                    OnSelectedDateChanged();
                }
            }
        }

        /// <summary>
        /// Steps back to the Monday of SelectedDate, for example two days from a Wednesday, and
        /// sets To to Monday + 6, the Sunday. The ValueChanged handlers are called directly so
        /// their clamping also runs when Value does not change.
        /// </summary>
        public void setDtPickFromTo()
        {
            DateTime tempDt = SelectedDate;
            while (!tempDt.DayOfWeek.Equals(DayOfWeek.Monday))
            {
                tempDt = tempDt.AddDays(-1);
            }
            this.dtPickFrom.Value = tempDt;
            this.dtPickFrom_ValueChanged(null, null);
            this.dtPickTo.Value = tempDt.AddDays(6);
            this.dtPickTo_ValueChanged(null, null);
        }

        /// <summary>
        /// The Tag holds the command string read by btnAddRemovePublicHoliday_Click, while the Text
        /// is localized; the command is Remove when the selected date is a listed holiday.
        /// </summary>
        private void setbtnAddRemovePublicHolidayTextAndTag()
        {
            if (this.listBoxPublicHolidays.SelectedIndex >= 0)
            {
                this.btnAddRemovePublicHoliday.Tag = "Remove";
                this.btnAddRemovePublicHoliday.Text = Globals.Lang.GetMsg("CalendarRemove");
            }
            else
            {
                this.btnAddRemovePublicHoliday.Tag = "Add";
                this.btnAddRemovePublicHoliday.Text = Globals.Lang.GetMsg("CalendarAdd");
            }
        }

        private void OnSelectedDateChanged()
        {
            if (SelectedDateChanged != null)
            {
                SelectedDateChanged();
            }
        }
        private void OnProductionCalendarFilled()
        {
            if (ProductionCalendarFilled != null)
            {
                ProductionCalendarFilled();
            }
        }

        /// <summary>
        /// Items are the short-date strings in the order returned by the database; addPublicHoliday
        /// inserts by position assuming that order is ascending.
        /// </summary>
        private void loadPublicHolidaysForYear(int year)
        {
            List<DateTime> publicHoliDayList = Globals.DbManager.getCalendarTemplatePublicHoliDayListForYear(year);
            this.isLoadingPublicHolidaysForYear = true;
            {
                this.labelPublicHolidays.Text = Globals.Lang.GetMsg("CalendarLabelPublicHolidays") + " " + year.ToString();
                this.btnPublicHolidaysLikePreviousYear.Text = Globals.Lang.GetMsg("CalendarPublicHolidaysLikePreviousYear") + " " + (year - 1).ToString(); 

                this.listBoxPublicHolidays.Items.Clear();
                foreach (DateTime d in publicHoliDayList)
                {
                    this.listBoxPublicHolidays.Items.Add(string.Format("{0:d}", d));
                }
            }
            this.isLoadingPublicHolidaysForYear = false;
        }

        /// <summary>
        /// Picking a holiday makes it the selected date; unparsable text leaves SelectedDate
        /// unchanged, and the button is refreshed either way.
        /// </summary>
        private void listBoxPublicHolidays_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (!this.isLoadingPublicHolidaysForYear)
            {
                try
                {
                    this.SelectedDate = DateTime.Parse(this.listBoxPublicHolidays.Text);
                }
                catch { }
                this.setbtnAddRemovePublicHolidayTextAndTag();
            }
        }

        /// <summary>
        /// Dispatches on the Tag set by setbtnAddRemovePublicHolidayTextAndTag; a missing or
        /// non-string Tag does nothing besides refreshing the button.
        /// </summary>
        private void btnAddRemovePublicHoliday_Click(object sender, EventArgs e)
        {
            string totDo = "";
            try
            {
                totDo = (string)btnAddRemovePublicHoliday.Tag;
            }
            catch { }
            if (totDo == "Add")
            {
                this.addPublicHoliday();
            }
            else if (totDo == "Remove")
            {
                this.removePublicHoliday();
            }
            this.setbtnAddRemovePublicHolidayTextAndTag();
        }

        /// <summary>
        /// Searches for the selected date's text and remembers the last earlier entry. With 01/01,
        /// 14/07 and 25/12 listed and 15/08 selected, insertAfter is 1 and the day goes in at index
        /// 2; with no earlier entry it goes first. Only a newly inserted day is written to the
        /// database.
        /// </summary>
        private void addPublicHoliday()
        {
            bool dayAdded = false;
            int existsAt = -1; int insertAfter = -1;
            string selDayStr = string.Format("{0:d}", this.SelectedDate);
            for (int i = 0; i < this.listBoxPublicHolidays.Items.Count; i++)
            {
                if (this.listBoxPublicHolidays.Items[i].ToString().Equals(selDayStr))
                {
                    existsAt = i;
                    break;
                }
                else
                {
                    try
                    {
                        DateTime itemDt = DateTime.Parse(this.listBoxPublicHolidays.Items[i].ToString());
                        if (itemDt.CompareTo(this.SelectedDate) < 0)
                        {
                            insertAfter = i;
                        }
                    }
                    catch { }
                }
            }
            if (existsAt >= 0)
            {
                this.listBoxPublicHolidays.SelectedIndex = existsAt;
            }
            else if (insertAfter >= 0)
            {
                this.listBoxPublicHolidays.Items.Insert(insertAfter + 1, selDayStr);
                // Selecting the new entry fires the list handler with the same date, so
                // SelectedDate does not change again.
                this.listBoxPublicHolidays.SelectedIndex = insertAfter + 1;
                dayAdded = true;
            }
            else
            {
                this.listBoxPublicHolidays.Items.Insert(0, selDayStr);
                this.listBoxPublicHolidays.SelectedIndex = 0;
                dayAdded = true;
            }
            if (dayAdded)
            {
                Globals.DbManager.addCalendarTemplatePublicHoliDay(this.SelectedDate);
            }
        }

        /// <summary>
        /// The text is parsed before removal, so an unparsable entry is neither removed from the
        /// list nor from the database.
        /// </summary>
        private void removePublicHoliday()
        {
            if (this.listBoxPublicHolidays.SelectedIndex >= 0)
            {
                try
                {
                    DateTime itemDt = DateTime.Parse(this.listBoxPublicHolidays.Text);
                    this.listBoxPublicHolidays.Items.RemoveAt(this.listBoxPublicHolidays.SelectedIndex);
                    Globals.DbManager.removeCalendarTemplatePublicHoliDay(itemDt);
                }
                catch { }
            }
        }

        /// <summary>
        /// After confirmation, copies the previous year's holidays into the current year by month
        /// and day, replacing the current year's list; nothing changes if the previous year has
        /// none.
        /// </summary>
        private void btnPublicHolidaysLikePreviousYear_Click(object sender, EventArgs e)
        {
            int thisYear = SelectedDate.Year;
            int previousYear = thisYear - 1;
            string title = Globals.Lang.GetMsg("CalendarLabelPublicHolidays") + " " + thisYear.ToString() + " " + Globals.Lang.GetMsg("CalendarPublicHolidaysLikePreviousYear") + " " + previousYear.ToString();
            if (MessageBox.Show(this, title + "?", title + "?", MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                List<DateTime> publicHoliDayList = Globals.DbManager.getCalendarTemplatePublicHoliDayListForYear(previousYear);
                if (publicHoliDayList.Count > 0)
                {
                    Globals.DbManager.removeCalendarTemplatePublicHoliDayForYear(thisYear);
                    foreach (DateTime d in publicHoliDayList)
                    {
                        try
                        {
                            // A 29 February copied into a non-leap year makes the DateTime
                            // constructor throw, and that day is skipped.
                            DateTime newDt = new DateTime(thisYear, d.Month, d.Day);
                            Globals.DbManager.addCalendarTemplatePublicHoliDay(newDt);
                        }
                        catch { }
                    }
                    // Resetting the stored date and year makes the setter see a change and reload
                    // the holiday list from the database.
                    DateTime selDtSaved = SelectedDate;
                    this.fSelectedDate = DateTime.MinValue;
                    fSelectedYear = 0;
                    this.SelectedDate = selDtSaved;
                    MessageBox.Show(title + Environment.NewLine + Globals.Lang.GetMsg("CalendarPublicHolidaysLikePreviousYearVerify"));
                }
                else
                {
                    MessageBox.Show("0 " + Globals.Lang.GetMsg("CalendarLabelPublicHolidays") + " " + previousYear.ToString() + Environment.NewLine + Globals.Lang.GetMsg("CalendarPublicHolidaysNothingDone"));
                }
            }
        }
 
        /// <summary>
        /// Selecting index 0 fires comboBoxDestinationCalendar_SelectedIndexChanged, which raises
        /// SelectedCalendarChanged; null or empty input leaves the combo empty and the stored name
        /// unchanged.
        /// </summary>
        internal void setCalendarNames(string[] calNames)
        {
            this.comboBoxDestinationCalendar.Items.Clear();
            if (calNames != null && calNames.Length > 0)
            {
                for (int i = 0; i < calNames.Length; i++)
                {
                    this.comboBoxDestinationCalendar.Items.Add(calNames[i]);
                }
                this.comboBoxDestinationCalendar.SelectedIndex = 0;
            }
        }
        /// <summary>
        /// From plus the calendar's begin time may not be earlier than the earliest changeable
        /// moment, else From is raised to that date; To is then pushed up to From. The assignments
        /// fire this handler again, which finds nothing left to change.
        /// </summary>
        private void dtPickFrom_ValueChanged(object sender, EventArgs e)
        {
            TimeSpan calBeginTime = this.calendarTeamListViewOneWeek.BeginTime;
            DateTime dtFrom = this.dtPickFrom.Value;
            dtFrom = dtFrom.Add(calBeginTime);
            if (dtFrom.CompareTo(CalendarTeamRecDef.getSmallestDateChangePossible(calBeginTime)) < 0)
            {
                this.dtPickFrom.Value = CalendarTeamRecDef.getSmallestDateChangePossible(calBeginTime).Date;
            }
            dtFrom = this.dtPickTo.Value;
            if (dtFrom.CompareTo(this.dtPickFrom.Value) < 0)
            {
                this.dtPickTo.Value = this.dtPickFrom.Value;
            }
        }

        /// <summary>
        /// Keeps To on or after From.
        /// </summary>
        private void dtPickTo_ValueChanged(object sender, EventArgs e)
        {
            if (this.dtPickTo.Value.CompareTo(this.dtPickFrom.Value) < 0)
            {
                this.dtPickTo.Value = this.dtPickFrom.Value;
            }
        }

        /// <summary>
        /// The range runs from From at BeginTime to the day after To at BeginTime, so To is
        /// included: From Monday and To Sunday with a 05:00 begin cover seven days ending next
        /// Monday 05:00.
        /// </summary>
        private void btnTemplateCalendarToProduction_Click(object sender, EventArgs e)
        {
            DateTime dtBeginTotalTemplate;
            DateTime dtEndTotalTemplate;
            DateTime dtBegin = this.dtPickFrom.Value.Add(calendarTeamListViewOneWeek.BeginTime);
            DateTime dtEnd = this.dtPickTo.Value.AddDays(1d).Add(calendarTeamListViewOneWeek.BeginTime);
            Dictionary<DayOfWeek, List<CalendarTeamRecDef>> calTeamDayRecDefListDictionary = new Dictionary<DayOfWeek, List<CalendarTeamRecDef>>();
            List<CalendarTeamRecDef> calTeamDayRecDefList;
            bool someEquipesAreLost = false;
            for (int i = 0; i < calendarTeamListViewOneWeek.Items.Count; i++)
            {
                // Collects each row's records keyed by the weekday of that row's start.
                calTeamDayRecDefList = calendarTeamListViewOneWeek.getCalendarTeamRecDefListOneDay(i, out dtBeginTotalTemplate, out dtEndTotalTemplate);
                if (!someEquipesAreLost)
                {
                    if (this.comboBoxDestinationCalendar.Text.Equals(CalendarTeamRecDef.CALENDAR_ALL_NAME, StringComparison.CurrentCultureIgnoreCase))
                    {
                        // we have to see if some equipes are lost
                        foreach (CalendarTeamRecDef ctrd in calTeamDayRecDefList)
                        {
                            if (ctrd.TeamNr < 0)
                            {
                                someEquipesAreLost = true;
                                break;
                            }
                        }
                    }
                }
                try
                {
                    // A second row with the same weekday throws on Add; the exception is swallowed
                    // and the first row's records are kept.
                    calTeamDayRecDefListDictionary.Add(dtBeginTotalTemplate.DayOfWeek, calTeamDayRecDefList);
                }
                catch { }
            }
            if (someEquipesAreLost)
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("CalendarTemplateHasHolesNotAllowedForAll"), this.lblTemplateCalendarToProduction.Text, MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
            else
            {
                string msg = this.lblTemplateCalendarToProduction.Text + Environment.NewLine + Environment.NewLine;
                msg += this.lblDestinationCalendar.Text + ": " + this.comboBoxDestinationCalendar.Text + Environment.NewLine;
                msg += this.lbldtFrom.Text + ": " + string.Format("{0:d}", this.dtPickFrom.Value) + Environment.NewLine;
                msg += this.lbldtTo.Text + ": " + string.Format("{0:d}", this.dtPickTo.Value) + " " + lbldtToIncluded.Text + Environment.NewLine + Environment.NewLine;
                // The summary built here is reused for the final confirmation message.
                if (MessageBox.Show(this, msg + this.btnTemplateCalendarToProduction.Text + "?", this.lblTemplateCalendarToProduction.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    try
                    {
                        getParentForm().Cursor = Cursors.WaitCursor;
                    }
                    catch { }
                    DateTime dtDay = dtBegin;
                    List<CalendarTeamRecDef> allTemplateList = new List<CalendarTeamRecDef>();
                    while (dtDay.CompareTo(dtEnd) < 0)
                    {
                        DayOfWeek dayOfWeek = dtDay.DayOfWeek;
                        // A holiday is filled with the Sunday template.
                        if (Globals.DbManager.isCalendarHoliDay(dtDay.Date))
                        {
                            dayOfWeek = DayOfWeek.Sunday;
                        }
                        calTeamDayRecDefList = null;
                        try
                        {
                            calTeamDayRecDefList = calTeamDayRecDefListDictionary[dayOfWeek];
                        }
                        catch { }
                        if (calTeamDayRecDefList != null)
                        {
                            // The shift is the gap between this day's start and the first template
                            // record's start, so a record at template start + 8 h lands at dtDay +
                            // 8 h.
                            TimeSpan timeDiff = dtDay - calTeamDayRecDefList[0].DateBegin;
                            calTeamDayRecDefList = CalendarTeamRecDef.cloneAndShiftRecDefList(calTeamDayRecDefList, timeDiff);
                            foreach (CalendarTeamRecDef c in calTeamDayRecDefList)
                            {
                                allTemplateList.Add(c);
                            }
                        }
                        else
                        {
                            // Only shown when no row in the week has the weekday needed; that day
                            // is left without records.
                            MessageBox.Show("CalendarTeamTemplateCtl.btnTemplateCalendarToProduction_Click problem lineList == null");
                        }
                        dtDay = dtDay.AddDays(1d);
                    }
                    {
                        string errMsg;
                        // The whole range is written in one call for the destination name;
                        // ProductionCalendarFilled is raised and the closing message shown after
                        // the call whether or not it reported an error.
                        if (!CalendarTeamRecDef.setCalendarTeamRecDefListsSomeDaysToDB(this.comboBoxDestinationCalendar.Text, allTemplateList, dtBegin, dtEnd, this.calendarTeamListViewOneWeek.BeginTime, out errMsg))
                        {
                            MessageBox.Show("CalendarTeamTemplateCtl.btnTemplateCalendarToProduction_Click, CalendarTeamRecDef.setCalendarTeamRecDefListsSomeDaysToDB Error: " + Environment.NewLine + errMsg);
                        }
                        OnProductionCalendarFilled();
                        try
                        {
                            getParentForm().Cursor = Cursors.Default;
                        }
                        catch { }
                        MessageBox.Show(this, msg + Globals.Lang.GetMsg("btnOk") + ".", this.lblTemplateCalendarToProduction.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    }
                }
            }
        }
    }
}
