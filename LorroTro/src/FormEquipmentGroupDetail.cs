/*
 * Edits one equipment group in a dialog. When ActEquipmentGroup is set before the form loads, its
 * values fill the controls, and OK writes them back to the stored group with the same ID. When it
 * is null, OK adds a new group built from the controls. The constructor fills the terminal-mode
 * list before Load runs, because Load picks the selected entry by its integer value. Colors are
 * stored as ARGB integers, and a failed save sets DialogResult to None so the dialog stays open.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using brideRia;
using LorroTro.Enumerations;

namespace LorroTro
{
    public partial class FormEquipmentGroupDetail : Form
    {
        /// <summary>
        /// Null makes OK add a new group; otherwise OK modifies the stored group whose ID matches
        /// this one.
        /// </summary>
        public EquipmentGroup ActEquipmentGroup { get; set; }

        public FormEquipmentGroupDetail()
        {
            InitializeComponent();

            // Must run before Load, which searches these items for the group's mode.
            FillCmbTerminalMode();

            Translate();
        }

        private void FormEquipmentTypeDetail_Load(object sender, EventArgs e)
        {
            // Controls are filled only for a group with a non-empty name; otherwise they keep
            // their designer defaults and the first terminal mode.
            if (ActEquipmentGroup != null && !String.IsNullOrEmpty(ActEquipmentGroup.EquipmentGroupName))
            {
                TxtEquipmentGroupName.Text = ActEquipmentGroup.EquipmentGroupName;
                TxtNameF.Text = ActEquipmentGroup.EquipmentGroupShortName;
                TxtDescription.Text = ActEquipmentGroup.Description;
                TxtColor.BackColor = System.Drawing.Color.FromArgb(ActEquipmentGroup.Color.Value);
                // Gives the list position that holds the stored mode value; -1 if none matches,
                // which leaves nothing selected.
                CmbTerminalMode.SelectedIndex = GetStringIntKvpIndex(CmbTerminalMode.Items.Cast<StringIntKvp>().ToArray(), ActEquipmentGroup.TerminalMode); 
                CkbRequestMustBeConfirmed.Checked = ActEquipmentGroup.RequestMustBeConfirmed;
                CkbSendMessageToMaintenance.Checked = ActEquipmentGroup.SendMessageToMaintenance;
            }
            TxtEquipmentGroupName.Select();
        }

        private void BtnOk_Click(object sender, EventArgs e)
        {
            if (ActEquipmentGroup != null)
                ObjectModify();
            else
                ObjectAdd();

        }

        private void TxtColor_Click(object sender, EventArgs e)
        {
            // Opens the picker on the current color; the box's background is what holds the chosen
            // color for saving.
            colorDialog1.Color = TxtColor.BackColor;
            colorDialog1.ShowDialog();
            TxtColor.BackColor = colorDialog1.Color;
        }

        private void TxtEquipmentGroupName_TextChanged(object sender, EventArgs e)
        {
            // Both name boxes share this handler, so OK is enabled only while the name and the
            // short name are both non-empty.
            BtnOk.Enabled = !String.IsNullOrEmpty(TxtEquipmentGroupName.Text) && !String.IsNullOrEmpty(TxtNameF.Text);
        }

        /// <summary>
        /// Linear scan that returns the zero-based position of the first item whose value equals
        /// enumValue, or -1. With item values 0, 1 and 2 and an enumValue of 2, it returns 2.
        /// </summary>
        int GetStringIntKvpIndex(StringIntKvp[] aKvp, int enumValue)
        {
            int result = -1;
            bool found = false;
            int index = 0;

            foreach (StringIntKvp kvp in aKvp)
            {
                if (kvp.Pair.Value.Equals(enumValue))
                {
                    found = true;
                    break;
                }
                index += 1;
            }

            if (found)
            {
                result = index;
            }

            return result;
        }

        void FillCmbTerminalMode()
        {
            CmbTerminalMode.Items.Clear();

            var values = Enum.GetValues(typeof(TerminalMode)).Cast<TerminalMode>();

            foreach (TerminalMode mode in values)
            {
                // Display text is looked up under the key TerminalMode plus the member name; the
                // member's integer is kept as the item value.
                string temp = String.Format("TerminalMode{0}", Enum.GetName(typeof(TerminalMode), mode));
                StringIntKvp kvp = new StringIntKvp(new System.Collections.Generic.KeyValuePair<string, int>(Globals.Lang.GetMsg(temp), (int)mode));
                CmbTerminalMode.Items.Add(kvp);
            }

            CmbTerminalMode.SelectedIndex = 0;
        }

        private void ObjectAdd()
        {
            EquipmentGroup eq = new EquipmentGroup();
            eq.EquipmentGroupName = TxtEquipmentGroupName.Text;
            eq.EquipmentGroupShortName = TxtNameF.Text;
            eq.Description = TxtDescription.Text;
            // Packed into an ARGB integer, the same form that Load turns back into a color.
            eq.Color = TxtColor.BackColor.ToArgb();
            eq.TerminalMode = ((StringIntKvp)CmbTerminalMode.SelectedItem).Pair.Value;
            eq.RequestMustBeConfirmed = CkbRequestMustBeConfirmed.Checked;
            eq.SendMessageToMaintenance = CkbSendMessageToMaintenance.Checked; 

            if (Globals.DbManager.AddObject(eq))
            {
                Globals.DbConnector.ResetEntities();
            }
            else
            {
                // BtnOk carries DialogResult.OK, which the form receives before this handler runs;
                // setting None keeps the dialog open.
                DialogResult = System.Windows.Forms.DialogResult.None;
            }
        }

        private void ObjectModify()
        {
            // Edits the entity fetched from MmsEntities by ID, not ActEquipmentGroup itself.
            brideRia.EquipmentGroup eq = Globals.MmsConnector.MmsEntities.EquipmentGroup.Where(item => item.EquipmentGroupID == ActEquipmentGroup.EquipmentGroupID).FirstOrDefault();
            eq.EquipmentGroupName = TxtEquipmentGroupName.Text;
            eq.EquipmentGroupShortName = TxtNameF.Text;
            eq.Description = TxtDescription.Text;
            eq.Color = TxtColor.BackColor.ToArgb();
            eq.TerminalMode = ((StringIntKvp)CmbTerminalMode.SelectedItem).Pair.Value;
            eq.RequestMustBeConfirmed = CkbRequestMustBeConfirmed.Checked;
            eq.SendMessageToMaintenance = CkbSendMessageToMaintenance.Checked;

            if (!Globals.DbManager.ModifyObject(eq))
            {
                DialogResult = System.Windows.Forms.DialogResult.None;
            }
        }

        private void Translate()
        {
            // Replaces the designer captions with texts looked up by key in the language table.
            this.Text = Globals.Lang.GetMsg("FormEquipmentGroupDetailTitle");
            LblEquipmentGroupName.Text = Globals.Lang.GetMsg("FormEquipmentGroupDetailEquipmentGroupName");
            LblEquipmentGroupShortName.Text = Globals.Lang.GetMsg("FormEquipmentGroupDetailEquipmentGroupShortName");
            LblDescription.Text = Globals.Lang.GetMsg("FormEquipmentGroupDetailDescription");
            LblColor.Text = Globals.Lang.GetMsg("FormEquipmentGroupDetailColor");
            LblTerminalMode.Text = Globals.Lang.GetMsg("FormEquipmentGroupDetailTerminalMode");
            LblRequestMustBeConfirmed.Text = Globals.Lang.GetMsg("FormEquipmentGroupDetailRequestMustBeConfirmed");
            LblSendMessageToMaintenance.Text = Globals.Lang.GetMsg("FormEquipmentGroupDetailSendMessageToMaintenance");

            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }

    }

}
