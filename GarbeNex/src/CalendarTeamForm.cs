/*
 * Keeps a template calendar control, a production calendar control and a month calendar on the
 * same date. setBeginValues must run first: it gives both controls the server parameters, loads
 * the templates, and builds the calendar names and the window title. A date change from either
 * control is written into the month calendar's selection, and setCalendarDatesLikeMonthCalendar1
 * then copies that selection back into both controls. When the template control fills the
 * production calendar, the production control reloads; on closing, both controls may save and the
 * shared accept-today flag is cleared.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

using brideRia;


namespace GarbeNex
{
    public partial class CalendarTeamForm : Form
    {
        private ServerParams srvParams;

        /// <summary>
        /// Besides this value, the Editable setter drives the template control and the accept-today
        /// panel.
        /// </summary>
        private bool fEditable = false;

        private TimeSpan fShowLineBeginTime;
        /// <summary>
        /// Holds the moment setBeginValues ran; later navigation does not change it.
        /// </summary>
        private DateTime fBeginDate;

        public CalendarTeamForm()
        {
            InitializeComponent();
        }

        public bool Editable
        {
            get { return fEditable; }
            set
            {
                // Setting false hides the template control and the accept-today panel, so only the
                // production calendar and the month calendar stay visible.
                fEditable = value;
                templateCalCtl.Editable = value;
                templateCalCtl.Visible = value;
                panelAcceptTodayModif.Visible = value;
            }
        }

        public TimeSpan ShowLineBeginTime
        {
            get { return fShowLineBeginTime; }
        }

        public DateTime BeginDate
        {
            get { return fBeginDate; }
        }

        /// <summary>
        /// srvParams is dereferenced without a check, and machines is read only when the user does
        /// not restrict the list to one machine.
        /// </summary>
        internal void setBeginValues(string machineName, string groupeMachineName, string serverName, ListMachines machines
            , ServerParams srvParams, bool editable)
        {
            this.checkBoxAcceptTodayModif.Text = Globals.Lang.GetMsg("CalendarCheckBoxAcceptTodayModif");
            this.labelAcceptTodayModif.Text = Globals.Lang.GetMsg("CalendarLabelAcceptTodayModif");

            Editable = editable;

            this.srvParams = srvParams;

            fShowLineBeginTime = srvParams.BeginTime;
            fBeginDate = DateTime.Now;

            productionCalCtl.SrvParams = srvParams;
            templateCalCtl.SrvParams = srvParams;

            // Both controls have their SrvParams before the templates load.
            templateCalCtl.loadFromDB();

            List<string> names = new List<string>();

            // The all-calendars name is always in the list, but in the group path the later Sort
            // decides where it ends up.
            names.Add(CalendarTeamRecDef.CALENDAR_ALL_NAME);

            string title = "MDENet " + Globals.Lang.GetMsg("mCalendrier") + " - ";

            title += serverName + " - ";

            bool machineOnly = false;

            // The user is asked only when both names are given, and the default button is No; Yes
            // limits the list to that group and machine, in that order.
            if (!String.IsNullOrEmpty(machineName) && !String.IsNullOrEmpty(groupeMachineName))
            {
                if (System.Windows.Forms.DialogResult.Yes == MessageBox.Show(this
                        , Globals.Lang.GetMsg("msg_42", machineName)
                        , Globals.Lang.GetMsg("question")
                        , MessageBoxButtons.YesNo
                        , MessageBoxIcon.Question, MessageBoxDefaultButton.Button2))
                {
                    names.Add(groupeMachineName);
                    names.Add(machineName);
                    machineOnly = true;
                }
            }

            if (!machineOnly)
            {
                // Used as a set so each group appears once, e.g. three machines spread over two
                // groups add two names.
                Dictionary<string, string> machineNames = new Dictionary<string, string>();

                foreach (KeyValuePair<int, brideRia.MainMachine> pair in machines)
                {
                    if (!machineNames.ContainsKey(pair.Value.Groupe.Name))
                        machineNames.Add(pair.Value.Groupe.Name, pair.Value.Groupe.Name);
                }

                foreach (KeyValuePair<string, string> pair in machineNames)
                {
                    names.Add(pair.Value);
                }

                names.Sort();
            }

            templateCalCtl.setCalendarNames(names.ToArray());
            productionCalCtl.setCalendarNames(names.ToArray());

            // Example: server "S1" and names [A, G, M] give a title ending in "S1 - A, G, M".
            int count = 0;

            foreach (string name in names)
            {
                if (count > 0)
                    title += ", ";

                title += name;

                count ++;
            }

            this.Text = title;
        }

        /// <summary>
        /// The month calendar's selection is the single reference; the production control gets it
        /// both as begin date and as selected date.
        /// </summary>
        private void setCalendarDatesLikeMonthCalendar1()
        {
            productionCalCtl.BeginDate = monthCalendar1.SelectionStart;
            productionCalCtl.SelectedDate = monthCalendar1.SelectionStart;

            templateCalCtl.SelectedDate = monthCalendar1.SelectionStart;
        }

        private void CalendarTeamForm_Load(object sender, EventArgs e)
        {
            setCalendarDatesLikeMonthCalendar1();
        }

        private void CalendarTeamForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // The template control prompts before the production control.
            templateCalCtl.askUserForSaveIfChangedDataAndDoSaveIfAnswerYes();
            productionCalCtl.askUserForSaveIfChangedDataAndDoSaveIfAnswerYes();

            // The flag is static, so clearing it keeps the next opened form from starting with
            // today's changes accepted.
            CalendarTeamRecDef.acceptModifToday = false;
        }

        private void checkBoxAcceptTodayModif_CheckedChanged(object sender, EventArgs e)
        {
            this.labelAcceptTodayModif.Visible = this.checkBoxAcceptTodayModif.Checked;
            // Sets the static flag shared through CalendarTeamRecDef, then the template control
            // refreshes its date picker range.
            CalendarTeamRecDef.acceptModifToday = this.checkBoxAcceptTodayModif.Checked;

            templateCalCtl.setDtPickFromTo();
        }

        private void productionCalCtl_NavigatedDate()
        {
            // Collapses the selection to one day; after the sync the production control's selected
            // date equals its begin date.
            monthCalendar1.SetSelectionRange(productionCalCtl.BeginDate, productionCalCtl.BeginDate);

            setCalendarDatesLikeMonthCalendar1();
        }

        private void templateCalCtl_SelectedCalendarChanged()
        {
            // Skips the sync while the form is hosted in the designer.
            if (this.DesignMode)
                return;

            productionCalCtl.SelectedCalendarName = templateCalCtl.SelectedCalendarName;
        }

        private void templateCalCtl_SelectedDateChanged()
        {
            if (this.DesignMode)
                return;

            monthCalendar1.SetSelectionRange(templateCalCtl.SelectedDate, templateCalCtl.SelectedDate);

            setCalendarDatesLikeMonthCalendar1();
        }

        private void productionCalCtl_SelectedDateChanged()
        {
            if (this.DesignMode)
                return;

            monthCalendar1.SetSelectionRange(productionCalCtl.SelectedDate, productionCalCtl.SelectedDate);

            setCalendarDatesLikeMonthCalendar1();
        }

        private void templateCalCtl_ProductionCalendarFilled()
        {
            // Reloads the production control from the database each time the template control
            // reports it filled the production calendar.
            productionCalCtl.loadFromDB();
        }

        private void monthCalendar1_KeyUp(object sender, KeyEventArgs e)
        {
            // Syncs after key releases as well as on DateChanged; syncing twice writes the same
            // values.
            setCalendarDatesLikeMonthCalendar1();
        }

        private void monthCalendar1_DateChanged(object sender, DateRangeEventArgs e)
        {
            setCalendarDatesLikeMonthCalendar1();
        }
    }
}
