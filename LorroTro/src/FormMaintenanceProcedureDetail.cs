/*
 * Lays out labelled fields for one maintenance procedure, fills them from ActMaintenanceProcedure
 * on load and writes them back into an entity on OK. Priority and interval unit come from combo
 * items that pair a translated label with the enum's integer value, so the stored ints are read
 * straight from the selected pair. In add mode the new procedure is linked to ParentMaintenanceMap
 * before AddObject. In edit mode the entity is fetched again by ID and passed to ModifyObject. A
 * failed save keeps the dialog open.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using brideRia;

namespace LorroTro
{
    /// <summary>
    /// Adds a procedure to ParentMaintenanceMap when ActMaintenanceProcedure is null, edits
    /// ActMaintenanceProcedure otherwise.
    /// </summary>
    public class FormMaintenanceProcedureDetail : FormDialogBase
    {
        private readonly TextBox TxtName = new TextBox();
        private readonly TextBox TxtDescription = new TextBox();
        private readonly TextBox TxtComment = new TextBox();
        private readonly ComboBox CmbPriority = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList };
        private readonly NumericUpDown NumCriticality = new NumericUpDown();
        /// <summary>
        /// NumericUpDown allows 0 to 100 by default, so Interval gets a larger maximum.
        /// NumCriticality keeps the default range.
        /// </summary>
        private readonly NumericUpDown NumInterval = new NumericUpDown { Maximum = 100000 };
        private readonly ComboBox CmbIntervalUnit = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList };
        private readonly NumericUpDown NumPreferedDay = new NumericUpDown { Maximum = 31 };
        /// <summary>
        /// With ShowCheckBox, an unchecked box means there is no first occurrence, and BtnOk_Click
        /// saves that as null.
        /// </summary>
        private readonly DateTimePicker DtpFirstOccurence = new DateTimePicker { ShowCheckBox = true, Checked = false };

        public MaintenanceMap ParentMaintenanceMap { get; set; }
        public MaintenanceProcedure ActMaintenanceProcedure { get; set; }

        public FormMaintenanceProcedureDetail()
        {
            Text = Msg("FormMaintenanceProcedureDetailTitle");
            AddField("FormMaintenanceProcedureDetailName", TxtName).MaxLength = 50;
            AddField("FormMaintenanceProcedureDetailDescription", TxtDescription).MaxLength = 255;
            AddField("FormMaintenanceProcedureDetailComment", TxtComment);
            AddField("FormMaintenanceProcedureDetailPriority", CmbPriority);
            AddField("FormMaintenanceProcedureDetailCriticality", NumCriticality);
            AddField("FormMaintenanceProcedureDetailInterval", NumInterval);
            AddField("FormMaintenanceProcedureDetailIntervalUnit", CmbIntervalUnit);
            AddField("FormMaintenanceProcedureDetailPreferedDay", NumPreferedDay);
            AddField("FormMaintenanceProcedureDetailFirstOccurence", DtpFirstOccurence);
            // One item is added per enum member, in Enum.GetValues order, which is ascending by
            // value. The label is looked up with the key "Priority" followed by the member name.
            foreach (Enumerations.Priority p in Enum.GetValues(typeof(Enumerations.Priority)))
                CmbPriority.Items.Add(new StringIntKvp(new System.Collections.Generic.KeyValuePair<string, int>(Msg("Priority" + p), (int)p)));
            foreach (Enumerations.IntervalUnit u in Enum.GetValues(typeof(Enumerations.IntervalUnit)))
                CmbIntervalUnit.Items.Add(new StringIntKvp(new System.Collections.Generic.KeyValuePair<string, int>(Msg("IntervalUnit" + u), (int)u)));
            // Preselecting index 0 gives BtnOk_Click a selected item to cast even when the user
            // never opens a combo.
            CmbPriority.SelectedIndex = 0;
            CmbIntervalUnit.SelectedIndex = 0;
            ClientSize = new System.Drawing.Size(420, 330);
            // Setting TxtName.Text in Load also raises this handler, so edit mode starts with OK
            // enabled when the stored name is non-empty.
            TxtName.TextChanged += (s, e) => BtnOk.Enabled = !string.IsNullOrEmpty(TxtName.Text);
            BtnOk.Enabled = false;
            BtnOk.Click += BtnOk_Click;
            Load += FormMaintenanceProcedureDetail_Load;
        }

        private void FormMaintenanceProcedureDetail_Load(object sender, EventArgs e)
        {
            MaintenanceProcedure mp = ActMaintenanceProcedure;
            if (mp != null)
            {
                TxtName.Text = mp.MaintenanceProcedureName;
                TxtDescription.Text = mp.Description;
                TxtComment.Text = mp.Comment;
                // The stored integer is used as a list index and clamped into range. With three
                // items, a stored 5 selects index 2 and -1 selects index 0. The index matches the
                // item with that value only when the enum values run 0, 1, 2 and so on.
                CmbPriority.SelectedIndex = Math.Max(0, Math.Min(mp.Priority, CmbPriority.Items.Count - 1));
                NumCriticality.Value = mp.Criticality;
                NumInterval.Value = mp.Interval;
                CmbIntervalUnit.SelectedIndex = Math.Max(0, Math.Min(mp.IntervalUnit, CmbIntervalUnit.Items.Count - 1));
                NumPreferedDay.Value = mp.PreferedDay;
                // The picker's Value is set only when a date exists; otherwise the picker keeps
                // its default value, unchecked.
                DtpFirstOccurence.Checked = mp.FirstOccurence.HasValue;
                if (mp.FirstOccurence.HasValue) DtpFirstOccurence.Value = mp.FirstOccurence.Value;
            }
            TxtName.Select();
        }

        private void BtnOk_Click(object sender, EventArgs e)
        {
            // Edit mode loads the context's tracked entity by ID instead of changing the instance
            // the caller passed in.
            MaintenanceProcedure mp = ActMaintenanceProcedure == null ? new MaintenanceProcedure()
                : Globals.MmsConnector.MmsEntities.MaintenanceProcedure.Where(item => item.MaintenanceProcedureID == ActMaintenanceProcedure.MaintenanceProcedureID).FirstOrDefault();
            mp.MaintenanceProcedureName = TxtName.Text;
            mp.Description = TxtDescription.Text;
            mp.Comment = TxtComment.Text;
            mp.Priority = ((StringIntKvp)CmbPriority.SelectedItem).Pair.Value;
            mp.Criticality = (int)NumCriticality.Value;
            mp.Interval = (int)NumInterval.Value;
            mp.IntervalUnit = ((StringIntKvp)CmbIntervalUnit.SelectedItem).Pair.Value;
            mp.PreferedDay = (int)NumPreferedDay.Value;
            // DateTimePicker.Value includes the time of day, so that time is saved along with the
            // date.
            mp.FirstOccurence = DtpFirstOccurence.Checked ? DtpFirstOccurence.Value : (DateTime?)null;
            bool ok;
            if (ActMaintenanceProcedure == null)
            {
                // Only a new procedure is linked to the parent map; an edited one keeps its
                // existing link.
                mp.MaintenanceMap = ParentMaintenanceMap;
                ok = Globals.DbManager.AddObject(mp);
            }
            else
            {
                ok = Globals.DbManager.ModifyObject(mp);
            }
            if (!ok)
            {
                DialogResult = DialogResult.None;
            }
        }
    }
}
