/*
 * Hosts an equipment selection control. On OK it loads the Equipment whose ID matches the first
 * selected node. With no node selected, OK sets DialogResult back to None and leaves Equipment
 * unchanged.
 */
using System.Linq;
using System.Windows.Forms;
using brideRia;

namespace LorroTro
{
    /// <summary>
    /// Picks one equipment in the equipment tree of a group (CtlEquipmentSelect).
    /// </summary>
    public class FormSelectEquipment : FormDialogBase
    {
        private readonly CtlEquipmentSelect CtlEquipmentSelect1 = new CtlEquipmentSelect();

        public Equipment Equipment { get; set; }

        public FormSelectEquipment()
        {
            Text = Msg("FormSelectEquipmentTitle");
            ClientSize = new System.Drawing.Size(600, 450);
            AddWide(CtlEquipmentSelect1);
            BtnOk.Click += BtnOk_Click;
        }

        private void BtnOk_Click(object sender, System.EventArgs e)
        {
            var nodes = CtlEquipmentSelect1.SelectedNodes;
            if (nodes == null || nodes.Count == 0)
            {
                DialogResult = DialogResult.None;
                return;
            }
            // Only the first of several selected nodes is used. FirstOrDefault leaves Equipment
            // null when no row has that ID.
            int id = nodes[0].ID;
            Equipment = Globals.MmsConnector.MmsEntities.Equipment.Where(eq => eq.EquipmentID == id).FirstOrDefault();
        }
    }
}
