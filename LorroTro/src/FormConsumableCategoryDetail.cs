using syreTix;
using System;
using System.ComponentModel;
using System.Windows.Forms;


namespace LorroTro
{
    public partial class FormConsumableCategoryDetail : Form
    {

        /// <summary>
        /// Null puts the dialog in add mode; a non-null value, set before the dialog is shown,
        /// makes OK edit that instance in place.
        /// </summary>
        private ConsumableCategory actConsumableCategory;

        /// <summary>
        /// Gets or sets the act ConsumableCategory.
        /// </summary>
        /// <value>
        /// The act ConsumableCategory.
        /// </value>
        public ConsumableCategory ActConsumableCategory
        {
            get { return actConsumableCategory; }
            set { actConsumableCategory = value; }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="FormConsumableCategoryDetail"/> class.
        /// </summary>
        public FormConsumableCategoryDetail()
        {
            // InitializeComponent must precede Translate, which sets texts on the controls it
            // creates.
            InitializeComponent();
            Translate();
        }

        /// <summary>
        /// Handles the Load event of the FormConsumableCategoryDetail control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
        private void FormConsumableCategoryDetail_Load(object sender, EventArgs e)
        {
            // Fields are filled only when the category has a name; otherwise both boxes stay
            // empty.
            if (ActConsumableCategory != null && !String.IsNullOrEmpty(ActConsumableCategory.ConsumableCategoryName))
            {
                TxtConsumableCategoryName.Text = ActConsumableCategory.ConsumableCategoryName;
                TxtDescription.Text = ActConsumableCategory.Description;
            }

            // Focus starts in the name box in both modes.
            TxtConsumableCategoryName.Select();
        }

        /// <summary>
        /// Ajoute l'obj en paramêtre.
        /// </summary>
        private void ObjectAdd()
        {
            var message = string.Empty;

            var consumableCategory = new ConsumableCategory
            {
                ConsumableCategoryName = TxtConsumableCategoryName.Text,
                Description = TxtDescription.Text
            };

            // No check is made here beyond what the entity manager does; the description may be
            // empty.
            if (!Globals.EntityManagerInterface.ConsumableCategorySave(consumableCategory, out message))
            {
                MessageBox.Show(this, message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                DialogResult = DialogResult.None;
            }
        }

        /// <summary>
        /// Modifie l'obj en paramêtre.
        /// </summary>
        private void ObjectModify()
        {
            var message = string.Empty;
            var oldName = ActConsumableCategory.ConsumableCategoryName;
            var oldDescription = ActConsumableCategory.Description;

            // Changes go into the instance the caller passed in, before the entity manager is
            // called.
            ActConsumableCategory.ConsumableCategoryName = TxtConsumableCategoryName.Text;
            ActConsumableCategory.Description = TxtDescription.Text;

            if (!Globals.EntityManagerInterface.ConsumableCategoryModify(ActConsumableCategory, out message))
            {
                ActConsumableCategory.ConsumableCategoryName = oldName;
                ActConsumableCategory.Description = oldDescription;
                MessageBox.Show(this, message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                DialogResult = DialogResult.None;
            }
        }

        /// <summary>
        /// Handles the Click event of the BtnOk control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
        private void BtnOk_Click(object sender, EventArgs e)
        {
            // A non-null category always takes the modify path, even if its name was empty when
            // the dialog loaded.
            if (ActConsumableCategory != null)
            {
                ObjectModify();
            }
            else
            {
                ObjectAdd();
            }
        }

        /// <summary>
        /// Handles the TextChanged event of the TxtConsumableCategoryName control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
        private void TxtConsumableCategoryName_TextChanged(object sender, EventArgs e)
        {
            // OK is enabled only while the name box has text; the description is never checked.
            BtnOk.Enabled = !String.IsNullOrEmpty(TxtConsumableCategoryName.Text);
        }

        /// <summary>
        /// Translates this instance.
        /// </summary>
        private void Translate()
        {
            Text = Globals.Lang.GetMsg("FormConsumableCategoryDetailTitle");
            LblConsumableCategoryName.Text = Globals.Lang.GetMsg("FormConsumableCategoryDetailConsumableCategoryName");
            LblDescription.Text = Globals.Lang.GetMsg("FormConsumableCategoryDetailDescription");
            
            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }
    }
}
