/*
 * Lets the user create or edit a department in a dialog with name and description boxes. The
 * caller sets ActDepartment before showing the form to edit it, or leaves it null to add one. Load
 * copies its values into the boxes, and the OK click routes to ObjectModify or ObjectAdd. A failed
 * database call sets DialogResult to None, so the OK button does not close the form.
 */
namespace LorroTro
{
    using System;
    using System.Data.Common;
    using System.Data.Entity;
    using System.Linq;
    using System.Windows.Forms;
    using LorroTro.Enumerations;
    using syreTix;
    using brideRia;

    public partial class FormDepartmentDetail : Form
    {
        public Department ActDepartment { get; set; }

        public FormDepartmentDetail()
        {
            this.InitializeComponent();
            // Runs after InitializeComponent because it overwrites the designer's label and button
            // texts with messages from Globals.Lang.
            this.Translate();
        }

        private void FormDepartmentDetail_Load(object sender, EventArgs e)
        {
            // The boxes are filled only for a department that has a name; a null department leaves
            // both boxes empty.
            if (this.ActDepartment != null && !String.IsNullOrEmpty(this.ActDepartment.DepartmentName))
            {
                this.TxtDepartmentName.Text = this.ActDepartment.DepartmentName;
                this.TxtDescription.Text = this.ActDepartment.Description;
            }

            this.TxtDepartmentName.Select();
        }

        private void BtnOk_Click(object sender, EventArgs e)
        {
            if (this.ActDepartment != null)
            {
                // Any non-null ActDepartment is edited, even one whose name was empty so that the
                // boxes started blank.
                this.ObjectModify();
            }
            else
            {
                this.ObjectAdd();
            }
        }

        private void TxtName_TextChanged(object sender, EventArgs e)
        {
            // Only the name is needed to enable OK; the description may stay empty.
            this.BtnOk.Enabled = !String.IsNullOrEmpty(this.TxtDepartmentName.Text);
        }

        private void ObjectAdd()
        {
            Department newDepartment = new Department();
            newDepartment.DepartmentName = this.TxtDepartmentName.Text;
            newDepartment.Description = this.TxtDescription.Text;

            if (Globals.DbManager.AddObject(newDepartment))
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
            // The changes are written to the entity found in Globals.MmsConnector.MmsEntities by
            // DepartmentID, not to the ActDepartment instance itself.
            Department actDepartment = Globals.MmsConnector.MmsEntities.Department.Where(item => item.DepartmentID == this.ActDepartment.DepartmentID).FirstOrDefault();
            actDepartment.DepartmentName = this.TxtDepartmentName.Text;
            actDepartment.Description = this.TxtDescription.Text;
            if (!Globals.DbManager.ModifyObject(actDepartment))
            {
                this.DialogResult = DialogResult.None;
            }
        }

        private void Translate()
        {
            this.Text = Globals.Lang.GetMsg("FormDepartmentDetailTitle");
            this.LblDepartmentName.Text = Globals.Lang.GetMsg("FormDepartmentDetailDepartmentName");
            this.LblDescription.Text = Globals.Lang.GetMsg("FormDepartmentDetailDescription");
            this.BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            this.BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }
    }
}
