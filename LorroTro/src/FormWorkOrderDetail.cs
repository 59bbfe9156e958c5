/*
 * Loads all equipment into a combo of name and ID pairs. For a positive ActWorkOrderID, it fills
 * the fields from that work order, locks the equipment choice and lists the work order's tasks. OK
 * needs both a name and an equipment. A new work order takes its equipment from the combo, while
 * an existing one is fetched again and keeps its own. Double-clicking a task opens
 * FormWorkTaskDetail for this work order and reloads the list after OK.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using brideRia;
using LorroTro.Enumerations;

namespace LorroTro
{
    /// <summary>
    /// With ActWorkOrderID = 0 it adds a breakdown (a corrective work order, state Open) on the
    /// chosen equipment; otherwise it edits that work order and lists its tasks, which open in
    /// FormWorkTaskDetail.
    /// </summary>
    public class FormWorkOrderDetail : FormDialogBase
    {
        private readonly TextBox TxtName = new TextBox();
        private readonly TextBox TxtDescription = new TextBox { Multiline = true, Height = 60 };
        private readonly ComboBox CmbEquipment = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList };
        private readonly ComboBox CmbPriority = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList };
        /// <summary>
        /// The custom format shows hours and minutes, and Value carries that time into
        /// ExecutionDate. An unchecked box saves null.
        /// </summary>
        private readonly DateTimePicker DtpExecutionDate = new DateTimePicker { ShowCheckBox = true, Checked = false, Format = DateTimePickerFormat.Custom, CustomFormat = "dd/MM/yyyy HH:mm" };
        private readonly ListBox LstWorkTask = new ListBox();

        public int ActWorkOrderID { get; set; }

        public FormWorkOrderDetail()
        {
            Text = Msg("FormWorkOrderDetailTitle");
            AddField("FormWorkOrderDetailName", TxtName).MaxLength = 50;
            AddField("FormWorkOrderDetailDescription", TxtDescription);
            AddField("FormWorkOrderDetailEquipment", CmbEquipment);
            AddField("FormWorkOrderDetailPriority", CmbPriority);
            AddField("FormWorkOrderDetailExecutionDate", DtpExecutionDate);
            AddWide(LstWorkTask).DoubleClick += LstWorkTask_DoubleClick;
            foreach (Priority p in Enum.GetValues(typeof(Priority)))
                CmbPriority.Items.Add(new StringIntKvp(new KeyValuePair<string, int>(Msg("Priority" + p), (int)p)));
            CmbPriority.SelectedIndex = 0;
            ClientSize = new System.Drawing.Size(460, 380);
            // Both handlers apply the same rule because either field can change last. In Load,
            // setting the name runs this handler before the equipment is selected, so OK stays
            // disabled. Selecting the equipment then enables it. If the work order has no
            // equipment, OK stays disabled.
            TxtName.TextChanged += (s, e) => BtnOk.Enabled = !string.IsNullOrEmpty(TxtName.Text) && CmbEquipment.SelectedItem != null;
            CmbEquipment.SelectedIndexChanged += (s, e) => BtnOk.Enabled = !string.IsNullOrEmpty(TxtName.Text) && CmbEquipment.SelectedItem != null;
            BtnOk.Enabled = false;
            BtnOk.Click += BtnOk_Click;
            Load += FormWorkOrderDetail_Load;
        }

        private WorkOrder GetWorkOrder()
        {
            // Include loads the linked Equipment in the same query, which Load needs to preselect
            // the combo. Returns null when no row has the ID.
            return Globals.MmsConnector.MmsEntities.WorkOrder.Include("Equipment").Where(wo => wo.WorkOrderID == ActWorkOrderID).FirstOrDefault();
        }

        private void FormWorkOrderDetail_Load(object sender, EventArgs e)
        {
            var equipments = Globals.MmsConnector.MmsEntities.Equipment.OrderBy(eq => eq.EquipmentName).ToList();
            foreach (var eq in equipments)
                CmbEquipment.Items.Add(new StringIntKvp(new KeyValuePair<string, int>(eq.EquipmentName, eq.EquipmentID)));
            // A non-positive ID and an ID with no row both leave the fields empty and hide the
            // task list.
            WorkOrder wo = ActWorkOrderID > 0 ? GetWorkOrder() : null;
            if (wo != null)
            {
                TxtName.Text = wo.WorkOrderName;
                TxtDescription.Text = wo.Description;
                CmbPriority.SelectedIndex = Math.Max(0, Math.Min(wo.Priority, CmbPriority.Items.Count - 1));
                DtpExecutionDate.Checked = wo.ExecutionDate.HasValue;
                if (wo.ExecutionDate.HasValue) DtpExecutionDate.Value = wo.ExecutionDate.Value;
                if (wo.Equipment != null)
                    CmbEquipment.SelectedIndex = CmbEquipment.Items.Cast<StringIntKvp>().ToList().FindIndex(k => k.Pair.Value == wo.Equipment.EquipmentID);
                // The equipment is locked in edit mode because BtnOk_Click sets it only for a new
                // work order.
                CmbEquipment.Enabled = false;
                LoadWorkTasks();
            }
            else
            {
                LstWorkTask.Visible = false;
            }
            TxtName.Select();
        }

        private void LoadWorkTasks()
        {
            // Clearing first keeps a reload after a task edit from duplicating entries.
            LstWorkTask.Items.Clear();
            foreach (var wt in Globals.MmsConnector.MmsEntities.WorkTask.Where(wt => wt.WorkOrder.WorkOrderID == ActWorkOrderID).ToList())
                LstWorkTask.Items.Add(new StringIntKvp(new KeyValuePair<string, int>(wt.WorkTaskName, wt.WorkTaskID)));
        }

        private void LstWorkTask_DoubleClick(object sender, EventArgs e)
        {
            // The work order is fetched again on each double-click and passed as the task's
            // parent. With no task selected, the task form opens with only ActWorkOrder set.
            var wo = GetWorkOrder();
            using (var form = new FormWorkTaskDetail { ActWorkOrder = wo })
            {
                if (LstWorkTask.SelectedItem != null)
                {
                    int id = ((StringIntKvp)LstWorkTask.SelectedItem).Pair.Value;
                    form.ActWorkTask = Globals.MmsConnector.MmsEntities.WorkTask.Where(wt => wt.WorkTaskID == id).FirstOrDefault();
                }
                // Only an OK result reloads the list.
                if (DialogResult.OK.Equals(form.ShowDialog(this)))
                    LoadWorkTasks();
            }
        }

        private void BtnOk_Click(object sender, EventArgs e)
        {
            // A new work order starts Open and Corrective, with GenerationTag set to the current
            // local time. These values are set only here, at creation.
            WorkOrder wo = ActWorkOrderID > 0 ? GetWorkOrder() : new WorkOrder
            {
                WorkOrderState = (int)WorkOrderState.Open,
                MaintenanceType = (int)MaintenanceType.Corrective,
                GenerationTag = DateTime.Now
            };
            wo.WorkOrderName = TxtName.Text;
            wo.Description = TxtDescription.Text;
            wo.Priority = ((StringIntKvp)CmbPriority.SelectedItem).Pair.Value;
            wo.ExecutionDate = DtpExecutionDate.Checked ? DtpExecutionDate.Value : (DateTime?)null;
            bool ok;
            if (ActWorkOrderID > 0)
            {
                ok = Globals.DbManager.ModifyObject(wo);
            }
            else
            {
                // OK is enabled only while an equipment is selected, so SelectedItem is set when
                // this runs.
                int equipmentID = ((StringIntKvp)CmbEquipment.SelectedItem).Pair.Value;
                wo.Equipment = Globals.MmsConnector.MmsEntities.Equipment.Where(eq => eq.EquipmentID == equipmentID).FirstOrDefault();
                ok = Globals.DbManager.AddObject(wo);
            }
            if (!ok)
            {
                DialogResult = DialogResult.None;
            }
        }
    }
}
