/*
 * Lists every EquipmentType, sorted by name, when the form loads and returns the picked one
 * through ActEquipmentType. Double-clicking a selected item presses OK. Pressing OK with nothing
 * selected sets DialogResult back to None, so the dialog stays open.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using brideRia;

namespace LorroTro
{
    /// <summary>
    /// Picks the type of a new equipment; ActEquipmentType stays null on Cancel.
    /// </summary>
    public class FormEquipmentTypeSelection : FormDialogBase
    {
        /// <summary>
        /// DisplayMember makes the list show each entity's EquipmentTypeName instead of its
        /// ToString text.
        /// </summary>
        private readonly ListBox LstEquipmentType = new ListBox { DisplayMember = "EquipmentTypeName" };

        public EquipmentType ActEquipmentType { get; set; }

        public FormEquipmentTypeSelection()
        {
            Text = Msg("FormEquipmentTypeSelectionTitle");
            AddWide(LstEquipmentType).DoubleClick += (s, e) => { if (LstEquipmentType.SelectedItem != null) { BtnOk.PerformClick(); } };
            BtnOk.Click += (s, e) =>
            {
                ActEquipmentType = LstEquipmentType.SelectedItem as EquipmentType;
                if (ActEquipmentType == null) DialogResult = DialogResult.None;
            };
            Load += (s, e) => LstEquipmentType.Items.AddRange(Globals.MmsConnector.MmsEntities.EquipmentType.OrderBy(t => t.EquipmentTypeName).ToArray());
        }
    }
}
