/*
 * Fills five fields from ActSupplier on load. On OK it writes them into a new Supplier for
 * AddObject, or into the entity fetched by SupplierID for ModifyObject. OK stays disabled while
 * the name is empty, and a failed save sets DialogResult back to None.
 */
using System;
using System.Linq;
using System.Windows.Forms;

namespace LorroTro
{
    /// <summary>
    /// Adds a supplier when ActSupplier is null, edits it otherwise.
    /// </summary>
    public class FormSupplierDetail : FormDialogBase
    {
        private readonly TextBox TxtName = new TextBox();
        private readonly TextBox TxtShortName = new TextBox();
        private readonly TextBox TxtEmail = new TextBox();
        private readonly TextBox TxtHomePage = new TextBox();
        private readonly CheckBox ChkMachineSupplier = new CheckBox();

        public brideRia.Supplier ActSupplier { get; set; }

        public FormSupplierDetail()
        {
            Text = Msg("FormSupplierDetailTitle");
            AddField("FormSupplierDetailName", TxtName).MaxLength = 50;
            // MaxLength limits only typed input, so a longer stored value set in Load is kept as
            // it is.
            AddField("FormSupplierDetailShortName", TxtShortName).MaxLength = 10;
            AddField("FormSupplierDetailEmail", TxtEmail);
            AddField("FormSupplierDetailHomePage", TxtHomePage);
            AddField("FormSupplierDetailIsMachineSupplier", ChkMachineSupplier);
            // Setting TxtName.Text in Load raises this handler, so edit mode starts with OK
            // enabled when the name is non-empty.
            TxtName.TextChanged += (s, e) => BtnOk.Enabled = !string.IsNullOrEmpty(TxtName.Text);
            BtnOk.Enabled = false;
            BtnOk.Click += BtnOk_Click;
            Load += FormSupplierDetail_Load;
        }

        private void FormSupplierDetail_Load(object sender, EventArgs e)
        {
            if (ActSupplier != null)
            {
                TxtName.Text = ActSupplier.SupplierName;
                TxtShortName.Text = ActSupplier.SupplierShortName;
                TxtEmail.Text = ActSupplier.Email;
                TxtHomePage.Text = ActSupplier.HomePage;
                ChkMachineSupplier.Checked = ActSupplier.IsMachineSupplier;
            }
            TxtName.Select();
        }

        private void BtnOk_Click(object sender, EventArgs e)
        {
            // The edit path changes the tracked entity loaded by ID, not the ActSupplier instance.
            brideRia.Supplier supplier = ActSupplier == null ? new brideRia.Supplier()
                : Globals.MmsConnector.MmsEntities.Supplier.Where(item => item.SupplierID == ActSupplier.SupplierID).FirstOrDefault();
            supplier.SupplierName = TxtName.Text;
            supplier.SupplierShortName = TxtShortName.Text;
            supplier.Email = TxtEmail.Text;
            supplier.HomePage = TxtHomePage.Text;
            supplier.IsMachineSupplier = ChkMachineSupplier.Checked;
            // One null test picks both the object and the save call, so a new Supplier goes to
            // AddObject and a fetched one goes to ModifyObject.
            if (!(ActSupplier == null ? Globals.DbManager.AddObject(supplier) : Globals.DbManager.ModifyObject(supplier)))
            {
                DialogResult = DialogResult.None;
            }
        }
    }
}
