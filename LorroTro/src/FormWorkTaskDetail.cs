/*
 * Lets the user create or edit a work task in a dialog, including its state, duration, time used,
 * external flag and execution date. The caller sets ActWorkTask to edit a task, or leaves it null
 * and sets ActWorkOrder to add a task under that order. Load copies the task into the controls.
 * The date box opens a separate picker and keeps the choice in executionDate. The OK click checks
 * the description before routing to ObjectModify or ObjectAdd, and a failed check or database call
 * sets DialogResult to None so the form stays open.
 */
namespace LorroTro
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Data.Common;
    using System.Data.Entity;
    using System.Data.Objects.DataClasses;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Linq;
    using System.Windows.Forms;
    using AxWMPLib;
    using IWshRuntimeLibrary;
    using LorroTro.Enumerations;
    using syreTix;
    using brideRia;

    public partial class FormWorkTaskDetail : Form
    {
        #region Public Properties

        public WorkOrder ActWorkOrder { get; set; }

        public WorkTask ActWorkTask { get; set; }

        #endregion

        #region Private Fields

        /// <summary>
        /// DateTime.MinValue means no date was picked in this dialog; ObjectAdd and ObjectModify
        /// then leave ExecutionDate unchanged.
        /// </summary>
        private DateTime executionDate = DateTime.MinValue;

        #endregion

        #region Public Constructors

        public FormWorkTaskDetail()
        {
            this.InitializeComponent();
            this.Translate();
        }

        #endregion

        #region Private Methods

        private void FormWorkTaskDetail_Load(object sender, EventArgs e)
        {
            if (this.ActWorkTask != null && !String.IsNullOrEmpty(this.ActWorkTask.WorkTaskName))
            {
                this.TxtWorkTaskName.Text = this.ActWorkTask.WorkTaskName;
                this.TxtDescription.Text = this.ActWorkTask.Description;
                this.TxtDuration.Text = this.ActWorkTask.Duration.ToString();
                this.ChbNeedExtern.Checked = this.ActWorkTask.NeedExtern;
                // A time used of zero or less is shown as an empty box instead of "0".
                this.TxtTimeUsed.Text = (this.ActWorkTask.TimeUsed > 0) ? this.ActWorkTask.TimeUsed.ToString() : String.Empty;
                this.TxtExecutionDate.Text = String.Format("{0} {1}", this.ActWorkTask.ExecutionDate.ToShortDateString(), this.ActWorkTask.ExecutionDate.ToShortTimeString());
                // The list is filled only at run time and only when editing a named task, so for a
                // new task the combo stays empty and its SelectedIndex stays -1.
                if (!this.DesignMode)
                {
                    this.FillCmbWorkTaskState();
                    // The stored state number is used directly as the list position. This matches
                    // only while the WorkTaskState values are 0, 1, 2 and so on with no gaps,
                    // because FillCmbWorkTaskState adds them in ascending value order.
                    this.CmbWorkTaskState.SelectedIndex = this.ActWorkTask.WorkTaskState;
                }
            }

            this.TxtWorkTaskName.Select();
        }

        private void BtnOk_Click(object sender, EventArgs e)
        {
            bool blFormOk = true;

            // Only the description is checked here; an empty one turns the box salmon and keeps
            // the dialog open.
            if (String.IsNullOrEmpty(this.TxtDescription.Text))
            {
                this.TxtDescription.BackColor = Color.Salmon;
                blFormOk = false;
            }

            if (!blFormOk)
            {
                this.DialogResult = DialogResult.None;
                return;
            }

            if (this.ActWorkTask != null)
            {
                this.ObjectModify();
            }
            else
            {
                this.ObjectAdd();
            }
        }

        private void TxtExecutionDate_MouseClick(object sender, MouseEventArgs e)
        {
            using (FormDateTimeSelect fdts = new FormDateTimeSelect())
            {
                // The picker starts at the task's execution date only when that date lies in the
                // future. For a new task or a past date it starts at now, so a task dated
                // yesterday opens at the current time.
                fdts.NewDateTime = (this.ActWorkTask == null || this.ActWorkTask.ExecutionDate < DateTime.Now) ? DateTime.Now : this.ActWorkTask.ExecutionDate;
                if (System.Windows.Forms.DialogResult.OK.Equals(fdts.ShowDialog(this)))
                {
                    // Only an OK result updates executionDate and the text box; cancelling keeps
                    // the earlier choice.
                    this.executionDate = fdts.NewDateTime;
                    this.TxtExecutionDate.Text = String.Format("{0} {1}", this.executionDate.ToShortDateString(), this.executionDate.ToShortTimeString());
                }
            }
        }

        private void TxtName_TextChanged(object sender, EventArgs e)
        {
            // Both the name box and the description box are wired to this handler, so OK is
            // enabled only while neither is empty.
            this.BtnOk.Enabled = !String.IsNullOrEmpty(this.TxtWorkTaskName.Text) && !String.IsNullOrEmpty(this.TxtDescription.Text);
        }

        private void ObjectAdd()
        {
            int iTempInt;
            WorkTask newWorkTask = new WorkTask();
            newWorkTask.WorkOrder = ActWorkOrder;
            newWorkTask.WorkTaskName = this.TxtWorkTaskName.Text;
            newWorkTask.Description = this.TxtDescription.Text;
            // SelectedIndex -1 means no state was chosen, and the new task's state and OnWorkDate
            // are then not set.
            if (this.CmbWorkTaskState.SelectedIndex > -1)
            {
                newWorkTask.WorkTaskState = this.CmbWorkTaskState.SelectedIndex;
                if (newWorkTask.WorkTaskState.Equals((int)Enumerations.WorkTaskState.CheckNotOk))
                {
                    newWorkTask.OnWorkDate = DateTime.Now;
                }
                else
                {
                    newWorkTask.OnWorkDate = DateTime.Now;
                }
            }

            // Text that does not parse as an integer, such as "1.5" or an empty box, is skipped
            // and Duration keeps its default.
            if (Int32.TryParse(this.TxtDuration.Text, out iTempInt))
            {
                newWorkTask.Duration = iTempInt;
            }

            newWorkTask.NeedExtern = this.ChbNeedExtern.Checked;
            if (Int32.TryParse(this.TxtTimeUsed.Text, out iTempInt))
            {
                newWorkTask.TimeUsed = iTempInt;
            }

            if (!this.executionDate.Equals(DateTime.MinValue))
            {
                newWorkTask.ExecutionDate = this.executionDate;
            }

            string error = string.Empty;
            if (Globals.DbManager.AddObject(newWorkTask, out error))
            {
                Globals.DbConnector.ResetEntities();
            }
            else
            {
                this.DialogResult = DialogResult.None;
            }
        }

        private void ObjectModify()
        {
            int iTempInt;
            // The edit is applied to the entity found in Globals.MmsConnector.MmsEntities by
            // WorkTaskID, not to the ActWorkTask instance.
            WorkTask actWorkTask = Globals.MmsConnector.MmsEntities.WorkTask.Where(item => item.WorkTaskID == this.ActWorkTask.WorkTaskID).FirstOrDefault();
            actWorkTask.WorkTaskName = this.TxtWorkTaskName.Text;
            actWorkTask.Description = this.TxtDescription.Text;
            if (this.CmbWorkTaskState.SelectedIndex > -1)
            {
                int iSelectWorkTaskState = this.CmbWorkTaskState.SelectedIndex;
                // OnWorkDate changes only when the state changes. Switching to CheckNotOk stamps
                // the current time, switching to any other state clears it, and keeping the same
                // state leaves it as it was.
                if (!iSelectWorkTaskState.Equals(actWorkTask.WorkTaskState))
                {
                    if (iSelectWorkTaskState.Equals((int)Enumerations.WorkTaskState.CheckNotOk))
                    {
                        actWorkTask.OnWorkDate = DateTime.Now;
                    }
                    else
                    {
                        actWorkTask.OnWorkDate = null;
                    }

                    actWorkTask.WorkTaskState = iSelectWorkTaskState;
                }
            }

            // As in ObjectAdd, text that does not parse leaves the stored value as it was, so an
            // empty time-used box does not reset TimeUsed to zero.
            if (Int32.TryParse(this.TxtDuration.Text, out iTempInt))
            {
                actWorkTask.Duration = iTempInt;
            }

            if (Int32.TryParse(this.TxtTimeUsed.Text, out iTempInt))
            {
                actWorkTask.TimeUsed = iTempInt;
            }

            if (!this.executionDate.Equals(DateTime.MinValue))
            {
                actWorkTask.ExecutionDate = this.executionDate;
            }

            actWorkTask.NeedExtern = this.ChbNeedExtern.Checked;

            if (!Globals.DbManager.ModifyObject(actWorkTask))
            {
                this.DialogResult = DialogResult.None;
            }
        }

        private void FillCmbWorkTaskState()
        {
            this.CmbWorkTaskState.Items.Clear();
            foreach (WorkTaskState eWorkTaskState in Enum.GetValues(typeof(WorkTaskState)).Cast<WorkTaskState>())
            {
                // Each entry pairs a translated label with the member's integer value. The label
                // is looked up under "WorkTaskState" plus the member name, so CheckNotOk gives
                // "WorkTaskStateCheckNotOk".
                var vStringIntKvp = new StringIntKvp(new KeyValuePair<string, int>(Globals.Lang.GetMsg(String.Format("WorkTaskState{0}", Enum.GetName(typeof(WorkTaskState), eWorkTaskState))), (int)eWorkTaskState));
                this.CmbWorkTaskState.Items.Add(vStringIntKvp);
            }

            // The combo is left with no state selected until the caller sets SelectedIndex.
            this.CmbWorkTaskState.SelectedIndex = -1;
        }

        private void Translate()
        {
            // Called from the constructor after InitializeComponent, since the labels must exist
            // before their texts are replaced.
            this.Text = Globals.Lang.GetMsg("FormWorkTaskDetailTitle");
            this.LblWorkTaskName.Text = Globals.Lang.GetMsg("FormWorkTaskDetailWorkTaskName");
            this.LblDescription.Text = Globals.Lang.GetMsg("FormWorkTaskDetailDescription");
            this.LblWorkTaskState.Text = Globals.Lang.GetMsg("FormWorkTaskDetailWorkTaskState");
            this.LblDuration.Text = Globals.Lang.GetMsg("FormWorkTaskDetailDuration");
            this.LblNeedExtern.Text = Globals.Lang.GetMsg("FormWorkTaskDetailNeedExtern");
            this.LblTimeUsed.Text = Globals.Lang.GetMsg("FormWorkTaskDetailTimeUsed");
            this.LblExecutionDate.Text = Globals.Lang.GetMsg("FormWorkTaskDetailExecutionDate");
            this.BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            this.BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }

        #endregion
    }
}
