/*
 * Shows a chart of one machine or a group of machines in the embedded MdeDesigner. One of three
 * ShowDialog overloads stores the source and server and picks a draw type. InitForm then sets the
 * title, date and checkbox state, calls DefineData to build a DbData for the chosen time window,
 * and opens the modal dialog. The date buttons, the picker and the checkboxes move dtpEndDate and
 * mdeDesigner.DtpEndDate by the same number of days, then rebuild the data. The timer and F5 go
 * through Refresh instead. Window geometry and display options are loaded from
 * Globals.PluginParams at construction and written back there.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.IO.Ports;

namespace GarbeNex
{
    public partial class FormMde : Form
    {
        /// <summary>
        /// Supplies SrvParams for every date window in DefineData and stays null until a ShowDialog
        /// overload sets it.
        /// </summary>
        Server serveur = null;
        public FormMde()
        {
            InitializeComponent();
            // Setting cbDisplayCause.Checked here raises its handler, which calls DefineData.
            // Nothing is built at that point, because the designer's draw type is still Machine
            // and machine is null, so serveur is not touched.
            InitInterface();
            mdeDesigner.DtpEndDate = DateTime.Now;

        }

        /// <summary>
        /// atelier and listMachines are the group sources read by GetArrayMachines, with atelier
        /// checked first; machine is the single source for the Machine draw type.
        /// </summary>
        Atelier atelier;
        Dictionary<int, Machine> listMachines;
        Machine machine;


        /// <summary>
        /// The draw type follows the checkbox as it stands now. InitForm then unchecks the box when
        /// no atelier is set, and its handler falls back to the one-day group.
        /// </summary>
        public DialogResult ShowDialog(Dictionary<int, Machine> sender, DateTime aDate, Server srv)
        {
            serveur = srv;
            listMachines = sender;
            mdeDesigner.Serveur = serveur;
            if (cbTwoDays.Checked)
                mdeDesigner.DrawType = DrawType.GroupeTwoDays;
            else
                mdeDesigner.DrawType = DrawType.GroupeOneDay;
            return InitForm(sender, aDate, true);
        }


        public DialogResult ShowDialog(Atelier sender, DateTime aDate)
        {
            atelier = sender;
            serveur = atelier.Server;
            mdeDesigner.Serveur = serveur;
            if (cbTwoDays.Checked)
                mdeDesigner.DrawType = DrawType.GroupeTwoDays;
            else
                mdeDesigner.DrawType = DrawType.GroupeOneDay;

            return InitForm(sender, aDate, true);
        }

        /// <summary>
        /// Only MachineView and MachineList senders set machine, serveur and the draw type; any
        /// other Machine leaves them as they were.
        /// </summary>
        public DialogResult ShowDialog(Machine sender, DateTime aDate)
        {
            if (sender is MachineView)
            {
                machine = sender as MachineView;
                mdeDesigner.DrawType = DrawType.Machine;
                serveur = (machine as MachineView).AtelierParent.Server;
                mdeDesigner.Serveur = serveur;
            }
            else if(sender is MachineList)
            {
                machine = sender as MachineList;
                mdeDesigner.DrawType = DrawType.Machine;
                serveur = machine.Server;
                mdeDesigner.Serveur = serveur;
            }
            return InitForm(sender, aDate, false);
        }

        /// <summary>
        /// The order matters: DefineData needs the date and checkbox state already set, and
        /// base.ShowDialog blocks until the form closes. Changing cbTwoDays.Checked can raise its
        /// handler, so the data may be built twice.
        /// </summary>
        public DialogResult InitForm(Object sender, DateTime aDate, Boolean enableTwoDays)
        {
            Globals.SetContainerLanguage(this, new string[] { "label1", "mainMenu" });
            if (sender is MachineView)
            {
                machine = sender as MachineView;
                Text = Globals.Lang.GetMsg("FormMde") + " - " + machine.DncDescription;
            }
            else if (sender is MachineList)
            {
                machine = sender as MachineList;
                Text = Globals.Lang.GetMsg("FormMde") + " - " + machine.DncDescription;
            }
            else
            {
                Text = Globals.Lang.GetMsg("FormMde");
            }
            mdeDesigner.MainObject = sender;
            dtpEndDate.Value = aDate;
            cbTwoDays.Enabled = enableTwoDays;
            // With an atelier source the saved choice is restored; a dictionary or machine source
            // always starts with the box unchecked.
            cbTwoDays.Checked = atelier == null ? false : Globals.PluginParams.TwoDaysChecked;
            mdeDesigner.ScrollFirst();
            DefineData();
            return base.ShowDialog();
        }


        /// <summary>
        /// Called by the timer and by F5. Data is rebuilt only while the designer reports
        /// CanRefresh, but the form is repainted either way.
        /// </summary>
        public override void Refresh()
        {
            if (mdeDesigner.CanRefresh)
                DefineData();
            base.Refresh();
        }

        void InitInterface()
        {
            // A saved height of zero is treated as no saved geometry, so the form opens maximized.
            if (Globals.PluginParams.MdeFormMaximized || Globals.PluginParams.MdeFormHeight == 0)
            {
                WindowState = FormWindowState.Maximized;
            }
            else
            {
                Top = Globals.PluginParams.MdeFormTop;
                Height = Globals.PluginParams.MdeFormHeight;
                Left = Globals.PluginParams.MdeFormLeft;
                Width = Globals.PluginParams.MdeFormWidth;
                WindowState = FormWindowState.Normal;
            }
            mdeDesigner.BackColor = Globals.PluginParams.MdeDesignerBackColor;
            cbPoints.Checked = Globals.PluginParams.DisplayPieces;
            cbDisplayCause.Checked = Globals.PluginParams.DiffCauses;
            mnuAutoRefresh.Checked = Globals.PluginParams.MdeAutoRefresh;
            // Overrides the designer's Enabled = true; the 180000 ms interval means one refresh
            // every three minutes.
            timerRefresh.Enabled = Globals.PluginParams.MdeAutoRefresh;
        }

        void SaveInterfaceParams()
        {
            // Nothing is saved while minimized, including the back colour, so the stored position
            // is never that of a minimized window.
            if (WindowState != FormWindowState.Minimized)
            {
                Globals.PluginParams.MdeFormTop = Top;
                Globals.PluginParams.MdeFormLeft = Left;
                Globals.PluginParams.MdeFormWidth = Width;
                Globals.PluginParams.MdeFormHeight = Height;
                Globals.PluginParams.MdeFormMaximized = WindowState == FormWindowState.Maximized;
                Globals.PluginParams.MdeDesignerBackColor = mdeDesigner.BackColor;
            }
        }

        void cbTwoDays_CheckedChanged(object sender, EventArgs e)
        {
            Cursor.Current = Cursors.WaitCursor;
            // Two-day mode is used only when no single machine is set and the box is checked;
            // every other case gives GroupeOneDay.
            if(machine == null && cbTwoDays.Checked)
                mdeDesigner.DrawType = DrawType.GroupeTwoDays;
            else
                mdeDesigner.DrawType = DrawType.GroupeOneDay;
            DefineData();
            Globals.PluginParams.TwoDaysChecked = cbTwoDays.Checked;
            Cursor.Current = Cursors.Default;
        }

        void cbDisplayCause_CheckedChanged(object sender, EventArgs e)
        {
            Cursor.Current = Cursors.WaitCursor;
            Globals.PluginParams.DiffCauses = cbDisplayCause.Checked;
            DefineData();
            Cursor.Current = Cursors.Default;
        }

        private void cbPoints_CheckedChanged(object sender, EventArgs e)
        {
            mdeDesigner.DisplayPoints = cbPoints.Checked;
            Globals.PluginParams.DisplayPieces = cbPoints.Checked;
        }

        private void mnuAutoRefresh_CheckStateChanged(object sender, EventArgs e)
        {
            Globals.PluginParams.MdeAutoRefresh = mnuAutoRefresh.Checked;
            timerRefresh.Enabled = mnuAutoRefresh.Checked;
        }

        Machine[] GetArrayMachines()
        {
            if (atelier != null)
            {
                // From an atelier, only machines with MdePort above zero are kept; dictionary
                // values are taken unfiltered.
                return atelier.ListMachines.Where(machine => machine.Value.MdePort > 0).Select(machine => machine.Value).ToArray();
            }
            else if(listMachines != null && listMachines.Count > 0)
            {
                return listMachines.Values.ToArray();
            }
            // An empty array makes DefineData skip the rebuild, so the previous DBData stays in
            // place.
            return new Machine[] { };
        }

        void DefineData()
        {
            switch (mdeDesigner.DrawType)
            {
                case DrawType.GroupeOneDay:
                    Machine[] machines = GetArrayMachines();
                    if (machines.Length > 0)
                    {
                        // If today's start time has not come yet, the window begins the day
                        // before. Example: with BeginTime 06:00 and the picker at today 04:30,
                        // today 06:00 is later than now, so the start becomes yesterday 06:00. For
                        // a past date the check never moves it.
                        DateTime beginDate = dtpEndDate.Value.Date;
                        if (beginDate + serveur.SrvParams.BeginTime > DateTime.Now)
                            beginDate = beginDate.AddDays(-1);
                        mdeDesigner.DBData = new DbData(machines, beginDate + serveur.SrvParams.BeginTime,
                            serveur.SrvParams.GetDayStopDate(dtpEndDate.Value), serveur);

                    }
                    break;
                // The window starts at the start time of the day before the picker date. Example:
                // an end date of the 10th gives a start of the 9th plus BeginTime.
                case DrawType.GroupeTwoDays:
                    Machine[] mTD = GetArrayMachines(); 
                    if(mTD.Length > 0)
                        mdeDesigner.DBData = new DbData(mTD, dtpEndDate.Value.Date.AddDays(-1) + serveur.SrvParams.BeginTime,
                            serveur.SrvParams.GetDayStopDate(dtpEndDate.Value), serveur);
                    break;
                // A single machine gets a fourteen-day window. Example: an end date of the 28th
                // gives a start of the 15th plus BeginTime.
                case DrawType.Machine:
                    if (machine != null)
                        mdeDesigner.DBData = new DbData( new Machine[] { machine },
                            dtpEndDate.Value.Date.AddDays(-13) + serveur.SrvParams.BeginTime,
                            serveur.SrvParams.GetDayStopDate(dtpEndDate.Value), serveur);
                    break;
            }
        }

        private void dtpEndDate_CloseUp(object sender, EventArgs e)
        {
            Cursor.Current = Cursors.WaitCursor;
            if (dtpEndDate.Value > DateTime.Now)
            {
                dtpEndDate.Value = DateTime.Now;
            }
            // TimeSpan.Days truncates toward zero and counts the time of day. Example: picker on
            // the 25th 13:34 and designer on the 28th 13:34 give -3, and both dates then move by
            // the same -3.
            Int32 diffDay = (dtpEndDate.Value - mdeDesigner.DtpEndDate).Days;
            if (diffDay != 0)
            {
                mdeDesigner.DtpEndDate = mdeDesigner.DtpEndDate.AddDays(diffDay);
                mdeDesigner.SetDate(diffDay);
            }
            DefineData();
            Cursor.Current = Cursors.Default;
        }

        private void btnDayDecrease_Click(object sender, EventArgs e)
        {
            Cursor.Current = Cursors.WaitCursor;
            dtpEndDate.Value = dtpEndDate.Value.AddDays(-1);
            mdeDesigner.DtpEndDate = mdeDesigner.DtpEndDate.AddDays(-1);
            mdeDesigner.SetDate(-1);
            DefineData();
            Cursor.Current = Cursors.Default;
        }

        private void btnDayIncrease_Click(object sender, EventArgs e)
        {
            Cursor.Current = Cursors.WaitCursor;

            // Compares dates only, so the picker can move forward up to today but never past it.
            if (dtpEndDate.Value.Date < DateTime.Now.Date)
            {
                dtpEndDate.Value = dtpEndDate.Value.AddDays(1);
                mdeDesigner.DtpEndDate = mdeDesigner.DtpEndDate.AddDays(1);
                mdeDesigner.SetDate(1);
                DefineData();
            }
            Cursor.Current = Cursors.Default;
        }

        private void btnDayToday_Click(object sender, EventArgs e)
        {
            Cursor.Current = Cursors.WaitCursor;
            // Truncated whole days. Example: a picker value three days and two hours ago gives 3,
            // which SetDate receives as the shift.
            Int32 diffDay = (DateTime.Now - dtpEndDate.Value).Days;
            dtpEndDate.Value = DateTime.Now;
            mdeDesigner.DtpEndDate = DateTime.Now;
            mdeDesigner.SetDate(diffDay);
            DefineData();
            Cursor.Current = Cursors.Default;
        }

        private void FormMde_FormClosed(object sender, FormClosedEventArgs e)
        {
            SaveInterfaceParams();
            this.atelier = null;
            this.machine = null;
            // The form disposes itself once it is closed.
            this.Dispose();
        }

        private void mnuBackColor_Click(object sender, EventArgs e)
        {
            colDlg.Color = mdeDesigner.BackColor;
            colDlg.ShowDialog();
            mdeDesigner.BackColor = colDlg.Color;
        }

        private void btnShowGraph_Click(object sender, EventArgs e)
        {
            Cursor.Current = Cursors.WaitCursor;
            // When the designer is scrolled, its Top and Left inside pDesigner are negative.
            // Negating them gives the visible area's offset in designer coordinates: Top -200
            // becomes top 200, with the panel's size as the extent.
            Single top = 0;
            if (mdeDesigner.Top < 0)
                top = -mdeDesigner.Top;
            Single left = 0;
            if (mdeDesigner.Left < 0)
                left = -mdeDesigner.Left;
            mdeDesigner.ShowGraph(new RectangleF(left, top, pDesigner.Width, pDesigner.Height));
            Cursor.Current = Cursors.Default;
        }

        private void timerRefresh_Tick(object sender, EventArgs e)
        {
            Refresh();
        }

        private void mdeDesigner_MouseMove(object sender, MouseEventArgs e)
        {
            // label1 is hidden in the designer, so this text appears only if the label is made
            // visible.
            label1.Text = "X : " + e.X.ToString() + "  Y : " + e.Y.ToString();
        }

        private void FormMde_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.F5)
                Refresh();
        }

        private void label1_Click(object sender, EventArgs e)
        {
            // Writes each point log's LeftI:TopI pair to the log system, one entry per point.
            foreach (PointLog p in mdeDesigner.Drawer.ListPointLogs)
            {
                Globals.LogSystem.WriteLog(p.LeftI.ToString() + ":" + p.TopI.ToString(), false);
            }
        }

    }
}
