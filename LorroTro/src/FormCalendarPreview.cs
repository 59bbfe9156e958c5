/*
 * Lists generated work orders for review, then commits or discards the generation depending on the
 * button pressed. The caller sets the properties before showing the form, and the Load handler
 * reads them for the title and the query.
 */
using System;
using System.Linq;
using System.Windows.Forms;

namespace LorroTro
{
    /// <summary>
    /// Shows the work orders a map generation made (those carrying GenerationTag) between
    /// BeginDate and EndDate; OK confirms the generation, Cancel removes it
    /// (SP_ConfirmOrRemoveMapGeneration).
    /// </summary>
    public class FormCalendarPreview : FormDialogBase
    {
        private readonly ListView LvwWorkOrder = new ListView { View = View.Details, FullRowSelect = true };

        public DateTime BeginDate { get; set; }
        public DateTime EndDate { get; set; }
        public int EquipmentID { get; set; }
        public int ActMaintenanceType { get; set; }
        public DateTime GenerationTag { get; set; }
        public string MaintenanceMapName { get; set; }

        public FormCalendarPreview()
        {
            ClientSize = new System.Drawing.Size(640, 420);
            AddWide(LvwWorkOrder);
            LvwWorkOrder.Columns.Add(Msg("FormCalendarPreviewExecutionDate"), 130);
            LvwWorkOrder.Columns.Add(Msg("FormCalendarPreviewWorkOrder"), 250);
            LvwWorkOrder.Columns.Add(Msg("FormCalendarPreviewEquipment"), 200);
            // Each button first asks the database manager to keep (true) or drop (false) the work
            // orders carrying GenerationTag, then closes. Escape also reaches the Cancel path
            // through the base class's CancelButton.
            BtnOk.Click += (s, e) => { Globals.DbManager.ConfirmOrRemoveMapGeneration(GenerationTag, true); Close(); };
            BtnCancel.Click += (s, e) => { Globals.DbManager.ConfirmOrRemoveMapGeneration(GenerationTag, false); Close(); };
            Load += FormCalendarPreview_Load;
        }

        private void FormCalendarPreview_Load(object sender, EventArgs e)
        {
            Text = string.Format("{0} {1} ({2:d} - {3:d})", Msg("FormCalendarPreviewTitle"), MaintenanceMapName, BeginDate, EndDate);
            Globals.MmsConnector.ResetEntities();
            // Include loads each work order's Equipment with it, so the name column needs no
            // further load. EquipmentID 0 shows all equipment. Rows are selected by tag,
            // maintenance type and equipment only; BeginDate and EndDate appear only in the title.
            var workOrders = Globals.MmsConnector.MmsEntities.WorkOrder.Include("Equipment")
                .Where(wo => wo.GenerationTag == GenerationTag && wo.MaintenanceType == ActMaintenanceType
                    && (EquipmentID == 0 || wo.Equipment.EquipmentID == EquipmentID))
                .OrderBy(wo => wo.ExecutionDate).ToList();
            foreach (var wo in workOrders)
            {
                // A work order without an execution date or without equipment gets an empty cell
                // instead of failing.
                LvwWorkOrder.Items.Add(new ListViewItem(new[] {
                    wo.ExecutionDate.HasValue ? wo.ExecutionDate.Value.ToString("g") : string.Empty,
                    wo.WorkOrderName, wo.Equipment != null ? wo.Equipment.EquipmentName : string.Empty }));
            }
        }
    }
}
