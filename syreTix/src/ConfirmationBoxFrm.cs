using System.Drawing;
using System.Windows.Forms;

namespace syreTix
{
    /// <summary>
    /// Asks to confirm an action with a reason typed or picked from cbbReason; RetVal is that
    /// reason once the dialog is closed with OK.
    /// </summary>
    public class ConfirmationBoxFrm : Form
    {
        public Label lblText = new Label();
        public ComboBox cbbReason = new ComboBox();
        public Button btnOk = new Button();
        public Button btnCancel = new Button();

        public string RetVal { get { return DialogResult == DialogResult.OK ? cbbReason.Text : null; } }

        public ConfirmationBoxFrm()
        {
            Name = "ConfirmationBoxFrm";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = ShowInTaskbar = false;
            ClientSize = new Size(400, 120);
            lblText.SetBounds(10, 10, 380, 30);
            cbbReason.SetBounds(10, 45, 380, 21);
            btnOk.SetBounds(230, 82, 75, 25);
            btnCancel.SetBounds(315, 82, 75, 25);
            btnOk.DialogResult = DialogResult.OK;
            btnCancel.DialogResult = DialogResult.Cancel;
            CancelButton = btnCancel;
            Controls.AddRange(new Control[] { lblText, cbbReason, btnOk, btnCancel });
        }
    }
}
