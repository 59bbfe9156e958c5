/*
 * Lets a user view and edit which machines a user group's right on one feature applies to, held as
 * a newline-separated list of definitions in the list box and shown as a checkbox list view.
 * Setting UserGroup or UserGroupFeature arms a one-shot timer whose tick loads the stored
 * definition, records it as the unchanged baseline and calls showSelection to build the list view.
 * Checkbox edits rewrite Text through getTextServerMachinesFromCheckBoxAllAndListViewMachines, and
 * OK/Cancel appear whenever Text differs from the baseline. Saving asks for password confirmation,
 * stores the comma-joined list through UserManager and raises DataSaved, while leaving the control
 * with pending edits prompts to save or revert.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace brideRia
{
    public partial class UserManagerDependMachineCtl : UserControl
    {

        /// <summary>
        /// True while showSelection rebuilds the checkbox and list view, so the CheckedChanged and
        /// ItemChecked handlers skip these changes made by code and don't rewrite Text in the
        /// middle of a rebuild.
        /// </summary>
        bool isShowSelection = false;
        /// <summary>
        /// Baseline for change detection: the Text as last loaded or saved. viewOrHideButtons
        /// compares against it, doCancel restores it and doSave checks it.
        /// </summary>
        string machinesDefOriginal;
        UserGroup fUserGroup;
        UserGroupFeature fUserGroupFeature;
        /// <summary>
        /// Right level passed unchanged to UserManager.ChangeGroupRight on save. Nothing in this
        /// class assigns it, so it stays 0 unless the host sets it.
        /// </summary>
        public int droit = 0;

        internal UserGroup UserGroup
        {
            get { return fUserGroup; }
            // Only schedules a refresh. The rebuild happens on the next timer tick, so setting
            // UserGroup and then UserGroupFeature in a row gives a single rebuild.
            set {
                fUserGroup = value;
                updateView();
            }
        }

        public delegate void DataSavedHandler();
        /// <summary>
        /// Raised only from doSave, after ChangeGroupRight reports success.
        /// </summary>
        public event DataSavedHandler DataSaved;
        private void OnDataSaved()
        {
            if (DataSaved != null)
                DataSaved();
        }

        public UserManagerDependMachineCtl()
        {
            InitializeComponent();
            // A failure while translating is swallowed, so the control still builds with the
            // designer's button texts.
            try
            {
                Translate();
            }
            catch { }
        }

        private void Translate()
        {
            btnOk.Text = Globals.Lang.GetMsg("btnOk");
            btnCancel.Text = Globals.Lang.GetMsg("btnCancel");
        }

        public override string Text
        {
            get
            {
                // Joins the list box items in display order with Environment.NewLine. The setter
                // has already sorted them, so the value comes back normalized and comparable with
                // machinesDefOriginal.
                string LesMachines = "";
                for (int i = 0; i < listBoxServerMachines.Items.Count; i++)
                {
                    if (LesMachines != "")
                        LesMachines += Environment.NewLine;
                    LesMachines += listBoxServerMachines.Items[i]?.ToString();
                }
                return LesMachines;
            }

            set
            {
                listBoxServerMachines.Items.Clear();
                if (value != "")
                {
                    // Splits on '\r' and '\n' separately; RemoveEmptyEntries drops the empty piece
                    // between them, so each line gives exactly one entry.
                    string[] pLesMachines = value.Split(Environment.NewLine.ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                    List<string> oLesMachines = new List<string>();
                    bool bAll = false;
                    for (int i = 0; i < pLesMachines.Length; i++)
                    {
                        // "*" means all machines. It is kept out of the sort and put back at index
                        // 0, so it always comes first.
                        if (pLesMachines[i] == "*")
                            bAll = true;
                        else
                            oLesMachines.Add(pLesMachines[i]);
                    }
                    // Example: "B/m2\r\n*\r\nA/m1" gives the items "*", "A/m1", "B/m2", and the
                    // getter then returns "*\r\nA/m1\r\nB/m2".
                    oLesMachines.Sort();
                    if (bAll)
                        oLesMachines.Insert(0, "*");
                    string stt = "";
                    foreach (string o in oLesMachines)
                    {
                        if (stt != "")
                            stt += Environment.NewLine;
                        stt += o;
                    }
                    listBoxServerMachines.Items.AddRange(oLesMachines.ToArray());
                    // The whole list is also shown as a tooltip on the list box and both buttons,
                    // since the narrow left pane can cut long entries.
                    toolTip1.SetToolTip(listBoxServerMachines, stt);
                    toolTip1.SetToolTip(btnOk, stt);
                    toolTip1.SetToolTip(btnCancel, stt);
                }
            }
        }

        internal UserGroupFeature UserGroupFeature
        {
            get { return fUserGroupFeature; }
            set
            {
                fUserGroupFeature = value;
                updateView();
            }
        }

        private void updateView()
        {
            // The designer sets a 50 ms interval and the tick turns the timer off, so several
            // calls before the tick merge into one refresh.
            timerUpdateView.Enabled = true;
        }

        private void timerUpdateView_Tick(object sender, EventArgs e)
        {
            // Turned off first so that each updateView leads to only one tick.
            timerUpdateView.Enabled = false;


            this.labelSummary.Text = Globals.Lang.GetMsg("msg_Summary");
            this.checkBoxAll.Text = Globals.Lang.GetMsg("msg_AllMachines");

            string Message = "";
            string strLevel = "";
            string MachinesDefs = "";
            if (this.UserGroupFeature != null)
            {
                // l is the group's right level for the feature. MachinesDefs receives the stored
                // machine definition as a comma-separated string.
                int l = UserManager.GroupRightForFeature(this.UserGroup, this.UserGroupFeature.Feature, out MachinesDefs);
                string oDescr = "";
                try
                {
                    // The description is looked up by level index. A failed lookup leaves it empty
                    // rather than stopping the refresh.
                    oDescr = UserManager.GetUserGroupFeatureRightsWithDescription(this.UserGroupFeature.Feature)[l];
                }
                catch { }

                strLevel = this.UserGroupFeature.Description + ", " + oDescr;
            }
            if (this.UserGroup != null)
                strLevel += Environment.NewLine + Globals.Lang.GetMsg("msg_Group") + " " + this.UserGroup.Name;

            Message = Globals.Lang.GetMsg("msg_ConcernedMachines", Environment.NewLine + strLevel);

            lblTitle.Text = Message;

            // Routing the stored string through the Text setter sorts it, and reading Text back
            // gives a baseline in the same normalized form that later edits produce. Example:
            // "B/m2,*" becomes "*\r\nB/m2".
            this.Text = MachinesDefs.Replace(",", Environment.NewLine);
            machinesDefOriginal = this.Text;

            string m_sGroupName = "";
            try
            {
                // When UserGroup is null the name stays empty.
                m_sGroupName = this.UserGroup.Name;
            }
            catch { }
            // Editing is enabled only for groups other than "Administrators" and only when the
            // logged-in user holds the modify-all user right. showSelection copies this state to
            // the list view.
            if (m_sGroupName != "Administrators" && (Globals.UserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL)))
                checkBoxAll.Enabled = true;
            else
                checkBoxAll.Enabled = false;
            showSelection();
        }

        private void showSelection()
        {
            this.isShowSelection = true;
            // The enabled state set by the tick is saved here and put back after Checked is
            // assigned, so only the rights check decides whether the checkbox can be edited.
            bool lEnabledForAll = this.checkBoxAll.Enabled;
            
            Dictionary<string, string> dicMachines = new Dictionary<string, string>();
            string[] pLesMachines = Text.Split(Environment.NewLine.ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            for (int i = 0; i < pLesMachines.Length; i++)
                try { dicMachines.Add(pLesMachines[i], pLesMachines[i]); } catch { }
            // "*" switches to exclusion mode, where a checked row marks a machine left out (entry
            // prefixed with "!") instead of one included.
            bool bAll = pLesMachines.Contains("*");
            checkBoxAll.Enabled = true;
            checkBoxAll.Checked = bAll;
            checkBoxAll.Enabled = lEnabledForAll;
            if (bAll)
                checkBoxAll.Font = new Font(checkBoxAll.Font, FontStyle.Bold);
            else
                checkBoxAll.Font = new Font(checkBoxAll.Font, FontStyle.Regular);
            string title = "";
            if (bAll)
                title = Globals.Lang.GetMsg("msg_Exclude");
            else
                title = Globals.Lang.GetMsg("msg_Include");
            listViewMachines.Enabled = true;
            // Tag records the mode the rows were built for.
            // getTextServerMachinesFromCheckBoxAllAndListViewMachines compares it with
            // checkBoxAll.Checked to detect a mode switch.
            listViewMachines.Tag = bAll;
            listViewMachines.Items.Clear();
            listViewMachines.Columns.Clear();

            // Initialisation de la list view
            listViewMachines.View = View.Details;
            listViewMachines.MultiSelect = false;
            listViewMachines.GridLines = true;
            listViewMachines.HideSelection = false;
            listViewMachines.ShowItemToolTips = false;
            listViewMachines.CheckBoxes = true;
            listViewMachines.Sorting = System.Windows.Forms.SortOrder.Ascending;
            listViewMachines.Columns.Add(title);
            listViewMachines.Columns.Add(Globals.Lang.GetMsg("lMachine").Replace(":", ""));
            listViewMachines.Columns.Add(Globals.Lang.GetMsg("lAtelier").Replace(":", ""));
            listViewMachines.Columns.Add(Globals.Lang.GetMsg("lServeur").Replace(":", ""));
            string MachineName = "";
            string ServerName = "";
            string AtelierName = "";
            List<ListViewItem> LesNouveauxItems = new List<ListViewItem>();

            // The control must be hosted on a MainForm, because the enterprise's server list is
            // read from that form.
            MainForm mf = (MainForm)this.FindForm();
            // Servers are taken in order of Position, then ServeurID. Each machine becomes a row
            // whose Tag "Server/Machine" is its definition entry. The row is checked when that
            // entry, with "!" in exclusion mode, is in the current list.
            foreach (MainServeur os in mf.Entreprise.ServeurList.OrderBy(s => s.Position).ThenBy(s => s.ServeurID))
            {
                foreach (MainMachine oMachine in os.MachineList)
                {
                    MachineName = oMachine.DncDescription;
                    ServerName = oMachine.Serveur.Name;
                    AtelierName = oMachine.Atelier.Name;
                    ListViewItem lvi = new ListViewItem();
                    if (bAll)
                        lvi.Checked = pLesMachines.Contains("!" + ServerName + "/" + oMachine.Name);
                    else
                        lvi.Checked = pLesMachines.Contains(ServerName + "/" + oMachine.Name);
                    lvi.Tag = ServerName + "/" + oMachine.Name;
                    lvi.SubItems.Add(MachineName);
                    lvi.SubItems.Add(AtelierName);
                    lvi.SubItems.Add(ServerName);
                    LesNouveauxItems.Add(lvi);
                }
            }
            if (this.UserGroupFeature != null)
            {
                foreach (MainServeur os in mf.Entreprise.ServeurList)
                {
                    ServerName = os.Name;
                    ListViewItem lvi = new ListViewItem();
                    if (bAll)
                        lvi.Checked = pLesMachines.Contains("!" + ServerName + "/" + "*");
                    else
                        lvi.Checked = pLesMachines.Contains(ServerName + "/" + "*");

                    lvi.Tag = ServerName + "/" + "*";
                    lvi.SubItems.Add("*");
                    lvi.SubItems.Add("*");
                    lvi.SubItems.Add(ServerName);
                    LesNouveauxItems.Add(lvi);

                    if (this.UserGroupFeature.Feature == "DncRight")
                    {
                        foreach (DncPotCommun oDncPC in os.PotsCommuns.Values)
                        {
                            // Pots with no machines are skipped. The row shows DncParams[0] as its
                            // name, and its Tag uses the pot's Name.
                            if (oDncPC.Machines.Count > 0)
                            {
                                MachineName = oDncPC.DncParams[0];
                                ServerName = os.Name;
                                AtelierName = Globals.Lang.GetMsg("tpPots");
                                lvi = new ListViewItem();
                                if (bAll)
                                    lvi.Checked = pLesMachines.Contains("!" + ServerName + "/" + oDncPC.Name);
                                else
                                    lvi.Checked = pLesMachines.Contains(ServerName + "/" + oDncPC.Name);
                                lvi.Tag = ServerName + "/" + oDncPC.Name;
                                lvi.SubItems.Add(MachineName);
                                lvi.SubItems.Add(AtelierName);
                                lvi.SubItems.Add(ServerName);
                                LesNouveauxItems.Add(lvi);
                            }
                        }
                    }

                    if (this.UserGroupFeature.Feature == "DncRight" || this.UserGroupFeature.Feature == "MdeRight")
                    {
                        foreach (MainAtelier oAtelier in os.AtelierList)
                        {
                            MachineName = oAtelier.Name;
                            ServerName = os.Name;
                            AtelierName = Globals.Lang.GetMsg("lAtelier").Replace(":", "");
                            lvi = new ListViewItem();
                            if (bAll)
                                lvi.Checked = pLesMachines.Contains("!" + ServerName + "/@" + oAtelier.Name);
                            else
                                lvi.Checked = pLesMachines.Contains(ServerName + "/@" + oAtelier.Name);
                            lvi.Tag = ServerName + "/@" + oAtelier.Name;
                            lvi.SubItems.Add("@" + oAtelier.Name);
                            lvi.SubItems.Add(AtelierName);
                            lvi.SubItems.Add(ServerName);
                            LesNouveauxItems.Add(lvi);
                        }
                    }
                }
            }
            if (LesNouveauxItems.Count > 0)
                listViewMachines.Items.AddRange(LesNouveauxItems.ToArray());

            foreach (ColumnHeader ch in listViewMachines.Columns)
            {
                ch.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize);
            }
            // Each rebuild sorts by ListViewItemCheckboxComparer again, which replaces any sort
            // chosen by clicking a column.
            listViewMachines.ListViewItemSorter = new ListViewItemCheckboxComparer();
            listViewMachines.Sort();
            // Users without the edit right get a read-only list.
            listViewMachines.Enabled = checkBoxAll.Enabled;

            viewOrHideButtons();
            this.isShowSelection = false;
        }

        private void listViewMachines_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            // Only checks made by the user rebuild Text. Checks set during showSelection are
            // ignored through the flag.
            if (!isShowSelection)
            {
                Text = getTextServerMachinesFromCheckBoxAllAndListViewMachines();
                viewOrHideButtons();
            }
        }

        private void viewOrHideButtons()
        {
            // Both sides went through the Text setter's sort, so the buttons appear only when the
            // content really differs.
            bool hasChanged = this.Text != machinesDefOriginal;
            btnOk.Visible = hasChanged;
            btnCancel.Visible = hasChanged;
        }

        private string getTextServerMachinesFromCheckBoxAllAndListViewMachines()
        {
            string servermachines = "";
            // The list starts with "*" when All machines is ticked.
            if (checkBoxAll.Checked)
                servermachines = "*";
            bool InverseSelection = false;
            try { InverseSelection = (bool)listViewMachines.Tag; }
            catch { }
            foreach (ListViewItem lvi in listViewMachines.Items)
            {
                // Rows count only when the checkbox state matches the mode the list was built for.
                // Right after All is toggled the two differ and the rows are dropped. For example,
                // include mode with A/m1 checked gives "*", and leaving exclusion mode gives "",
                // which discards all exclusions.
                if (checkBoxAll.Checked && InverseSelection)
                {
                    if (lvi.Checked)
                    {
                        if (servermachines != "")
                            servermachines += Environment.NewLine;
                        // Example: with All ticked and B/m2 checked the result is "*\r\n!B/m2".
                        servermachines += "!" + lvi.Tag?.ToString();
                    }
                }
                else
                    if (!checkBoxAll.Checked && !InverseSelection)
                    {
                        if (lvi.Checked)
                        {
                            if (servermachines != "")
                                servermachines += Environment.NewLine;
                            servermachines += lvi.Tag?.ToString();
                        }
                    }
            }
            return servermachines;
        }

        public void Closing()
        {
            // Lets the host trigger the same save-or-revert prompt as losing focus.
            OnLeave();
        }

        private void UserManagerDependMachineCtl_Leave(object sender, EventArgs e)
        {
            OnLeave();
        }

        private void OnLeave()
        {
            // A visible OK button means there are unsaved edits. Any answer other than OK reverts
            // them.
            if (btnOk.Visible)
            {
                string sTitle = Globals.Lang.GetMsg("msg_ConfirmDependMachineListChangeTitle") + "?";
                string Message = lblTitle.Text + Environment.NewLine + Environment.NewLine + sTitle;
                MessageBoxButtons MsgBoxBtns = MessageBoxButtons.OKCancel;
                if (MessageBox.Show(this, Message, sTitle, MsgBoxBtns) == DialogResult.OK)
                    doSave();
                else
                    doCancel();
            }
        }

        private void checkBoxAll_CheckedChanged(object sender, EventArgs e)
        {
            if (!isShowSelection)
            {
                // Text is worked out while Tag still holds the old mode, and then the list is
                // rebuilt for the new mode.
                Text = getTextServerMachinesFromCheckBoxAllAndListViewMachines();
                showSelection();
            }
        }

        private void listViewMachines_ColumnClick(object sender, ColumnClickEventArgs e)
        {
            // Column 0 holds the checkboxes, and clicking it puts back the checkbox ordering.
            // Other columns sort through ListViewItemTextComparer, with the clicked column as
            // SubItemIndex.
            if (e.Column == 0)
            {
                listViewMachines.ListViewItemSorter = new ListViewItemCheckboxComparer();
                listViewMachines.Sort();
                return;
            }
            ListViewItemTextComparer listViewItemTextComparer = new ListViewItemTextComparer();
            listViewItemTextComparer.SubItemIndex = e.Column;
            listViewMachines.ListViewItemSorter = listViewItemTextComparer;
            listViewMachines.Sort();
        }

        private void splitContainer1_SplitterMoved(object sender, SplitterEventArgs e)
        {
            // Caps the left pane at 240 px. The designer fixes Panel1, so resizing the control
            // doesn't widen it.
            if (splitContainer1.SplitterDistance > 240)
                splitContainer1.SplitterDistance = 240;
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            doCancel();
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            doSave();
        }

        private void doCancel()
        {
            // Restoring the baseline and rebuilding also hides OK/Cancel, because Text then equals
            // machinesDefOriginal.
            Text = machinesDefOriginal;
            showSelection();
        }

        private void doSave()
        {
            // Does nothing when there is nothing to save.
            if (machinesDefOriginal != Text)
            {
                // Without the modify-all right, and likewise on a refused password or a failed
                // save, the edits are discarded through doCancel.
                if (Globals.UserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL))
                {
                    string sdefdesmachines = "";
                    // Example: "*\r\n!B/m2" becomes "*,!B/m2", with empty pieces removed.
                    string[] pLesMachines = Text.Replace(Environment.NewLine, ",").Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                    sdefdesmachines = String.Join(",", pLesMachines);
                    string sTitle = Globals.Lang.GetMsg("msg_ConfirmDependMachineListChangeTitle");
                    string Message = Globals.Lang.GetMsg("msg_ConfirmDependMachineListChange", "\n\n", sdefdesmachines + "\n\n" + lblTitle.Text + "\n\n" + Globals.Lang.GetMsg("msg_CarefullChangeRights"));
                    // Asks for the password again. The message shows the new definition, the title
                    // text and a warning.
                    if (Globals.UserLogin.HasRightForFeatureWithPasswordConfirm("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL, sTitle, Message))
                    {
                        // On success, the saved string becomes both Text and the baseline, so the
                        // buttons hide. DataSaved is then raised and the view is rebuilt.
                        if (UserManager.ChangeGroupRight(this.UserGroup.ID, this.UserGroupFeature, droit,  sdefdesmachines))
                        {
                            Text = sdefdesmachines.Replace(",", Environment.NewLine);
                            machinesDefOriginal = Text;
                            OnDataSaved();
                            showSelection();
                        }
                        else
                            doCancel();
                    }
                    else
                        doCancel();
                }
                else
                    doCancel();
            }
        }

    }
}
