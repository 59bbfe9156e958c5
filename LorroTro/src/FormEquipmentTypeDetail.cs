/*
 * Edits one equipment type in a dialog. When ActEquipmentType is set, Load fills the type name,
 * NameF, NameD, NameE and description from it, and OK writes them back to the stored type with the
 * same ID. When it is null, OK adds a new type. A failed add or modify sets DialogResult back to
 * None so the dialog stays open.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using brideRia;

namespace LorroTro
{
    public partial class FormEquipmentTypeDetail : Form
    {
        public EquipmentType ActEquipmentType { get; set; }

        public FormEquipmentTypeDetail()
        {
            InitializeComponent();

            Translate();
        }

        private void FormEquipmentTypeDetail_Load(object sender, EventArgs e)
        {
            // Fields are filled only for a type with a non-empty name; otherwise the boxes stay
            // empty for a new entry.
            if (ActEquipmentType != null && !String.IsNullOrEmpty(ActEquipmentType.EquipmentTypeName))
            {
                TxtEquipmentTypeName.Text = ActEquipmentType.EquipmentTypeName;
                TxtNameF.Text = ActEquipmentType.NameF;
                TxtNameD.Text = ActEquipmentType.NameD;
                TxtNameE.Text = ActEquipmentType.NameE;
                TxtDescription.Text = ActEquipmentType.Description;
            }
            TxtEquipmentTypeName.Select();
        }

        private void BtnOk_Click(object sender, EventArgs e)
        {
            if (ActEquipmentType != null)
                ObjectModify();
            else
                ObjectAdd();

        }
        
        /// <summary>
        /// Wired to both the type-name box and TxtNameF, so OK is enabled only while both are
        /// non-empty.
        /// </summary>
        private void TxtName_TextChanged(object sender, EventArgs e)
        {
            BtnOk.Enabled = !String.IsNullOrEmpty(TxtEquipmentTypeName.Text) && !String.IsNullOrEmpty(TxtNameF.Text);
        }

        private void ObjectAdd()
        {
            EquipmentType eq = new EquipmentType();
            eq.EquipmentTypeName = TxtEquipmentTypeName.Text;
            eq.NameF = TxtNameF.Text;
            eq.NameD = TxtNameD.Text;
            eq.NameE = TxtNameE.Text;
            eq.Description = TxtDescription.Text;
            

            // On success the connector's entities are reset; on failure DialogResult goes from OK
            // back to None, which keeps the dialog open.
            if (Globals.DbManager.AddObject(eq))
            {
                Globals.DbConnector.ResetEntities();
            }
            else
            {
                DialogResult = System.Windows.Forms.DialogResult.None;
            }
        }

        private void ObjectModify()
        {
            // Edits the entity fetched from MmsEntities by ID rather than ActEquipmentType itself,
            // then saves it through ModifyObject.
            brideRia.EquipmentType eq = Globals.MmsConnector.MmsEntities.EquipmentType.Where(item => item.EquipmentTypeID == ActEquipmentType.EquipmentTypeID).FirstOrDefault();
            eq.EquipmentTypeName = TxtEquipmentTypeName.Text;
            eq.NameF = TxtNameF.Text;
            eq.NameD = TxtNameD.Text;
            eq.NameE = TxtNameE.Text;
            eq.Description = TxtDescription.Text;

            if (!Globals.DbManager.ModifyObject(eq))
            {
                DialogResult = System.Windows.Forms.DialogResult.None;
            }
        }

        private void Translate()
        {
            // Replaces the designer captions with texts looked up by key in the language table.
            this.Text = Globals.Lang.GetMsg("FormEquipmentTypeDetailTitle");
            LblEquipmentTypeName.Text = Globals.Lang.GetMsg("FormEquipmentTypeDetailEquipmentTypeName");
            LblNameF.Text = Globals.Lang.GetMsg("FormEquipmentTypeDetailNameF");
            LblNameD.Text = Globals.Lang.GetMsg("FormEquipmentTypeDetailNameD");
            LblNameE.Text = Globals.Lang.GetMsg("FormEquipmentTypeDetailNameE");
            LblDescription.Text = Globals.Lang.GetMsg("FormEquipmentTypeDetailDescription");

            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }

    }
}
