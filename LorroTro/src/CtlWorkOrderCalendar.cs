/*
 * Lists the work orders of one Monday-to-Sunday week in a detail list view that fills the control.
 * LoadDataAt queries WO_Summary, keeps one CalendarItem per work order in Items and adds a
 * matching list row tagged with the same record. EquipmentID is read on each load, so it must be
 * set before LoadDataAt is called.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Windows.Forms.Calendar;

namespace LorroTro
{
    /// <summary>
    /// Calendar view of the work orders: the week around a date, one line per work order on its
    /// execution date (all equipment, or only EquipmentID when it is set).
    /// </summary>
    public class CtlWorkOrderCalendar : UserControl
    {
        /// <summary>
        /// The three columns are added in date, work order, equipment order, and the subitem arrays
        /// in LoadDataAt follow that order.
        /// </summary>
        private readonly ListView LvwCalendar = new ListView();
        private readonly ColumnHeader ColDate = new ColumnHeader();
        private readonly ColumnHeader ColWorkOrder = new ColumnHeader();
        private readonly ColumnHeader ColEquipment = new ColumnHeader();

        public int EquipmentID { get; set; }

        /// <summary>Calendar items of the shown week.</summary>
        public List<CalendarItem> Items { get; } = new List<CalendarItem>();

        public CtlWorkOrderCalendar()
        {
            LvwCalendar.Dock = DockStyle.Fill;
            LvwCalendar.View = View.Details;
            LvwCalendar.FullRowSelect = true;
            ColDate.Width = 120;
            ColWorkOrder.Width = 250;
            ColEquipment.Width = 200;
            LvwCalendar.Columns.AddRange(new[] { ColDate, ColWorkOrder, ColEquipment });
            Controls.Add(LvwCalendar);
            Translate();
        }

        /// <summary>Loads the work orders of the week (Monday to Sunday) holding the given date.</summary>
        public void LoadDataAt(DateTime date)
        {
            // DayOfWeek counts Sunday as 0, so adding 6 modulo 7 gives the days since Monday:
            // Sunday gives 6, Monday 0, Wednesday 2. The time of day is dropped first, so the week
            // starts at midnight.
            DateTime begin = date.Date.AddDays(-(((int)date.DayOfWeek + 6) % 7));
            // The end is the next Monday at midnight, which the query's strict < test excludes.
            DateTime end = begin.AddDays(7);
            try
            {
                var workOrders = Globals.MmsConnector.MmsEntities.WO_Summary
                    .Where(wo => wo.ExecutionDate >= begin && wo.ExecutionDate < end && (EquipmentID == 0 || wo.EquipmentID == EquipmentID))
                    .OrderBy(wo => wo.ExecutionDate).ToList();
                // Both lists are cleared only after the query succeeds, so a failed load only logs
                // the error and the previous week stays on screen.
                Items.Clear();
                LvwCalendar.Items.Clear();
                foreach (var wo in workOrders)
                {
                    // Start and end are the same instant, the execution time.
                    var item = new CalendarItem(wo.ExecutionDate.Value, wo.ExecutionDate.Value, wo.WorkOrderName) { Tag = wo };
                    Items.Add(item);
                    LvwCalendar.Items.Add(new ListViewItem(new[] { item.StartDate.ToString("ddd dd/MM HH:mm"), item.Text, wo.EquipmentName }) { Tag = wo });
                }
            }
            catch (Exception ex)
            {
                Globals.LogSystem.WriteLog(ex.InnerException != null ? ex.InnerException.Message : ex.Message, true);
            }
        }

        internal void Translate()
        {
            // Without a language object the column headers keep their empty text.
            if (Globals.Lang == null)
            {
                return;
            }
            ColDate.Text = Globals.Lang.GetMsg("CtlWorkOrderCalendarColDate");
            ColWorkOrder.Text = Globals.Lang.GetMsg("CtlWorkOrderCalendarColWorkOrder");
            ColEquipment.Text = Globals.Lang.GetMsg("CtlWorkOrderCalendarColEquipment");
        }
    }
}
