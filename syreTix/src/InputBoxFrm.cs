/*
 * Builds a fixed-size dialog once in the constructor, then Show fills in the prompt, title,
 * default text and button captions on each call before showing it modally. The OK and Cancel
 * buttons close the dialog through their DialogResult, and Show copies the text box into RetVal
 * only for OK.
 */
using System.Drawing;
using System.Windows.Forms;

namespace syreTix
{
    /// <summary>
    /// Asks the user for one line of text. Show blocks until the dialog closes; RetVal holds the
    /// text when it was closed with OK, the default value otherwise.
    /// </summary>
    public class InputBoxFrm : Form
    {
        private readonly Label lblPrompt = new Label();
        private readonly TextBox txtValue = new TextBox();
        private readonly Button btnOk = new Button();
        private readonly Button btnCancel = new Button();

        public string RetVal { get; private set; }

        public InputBoxFrm()
        {
            Name = "InputBoxFrm";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = ShowInTaskbar = false;
            ClientSize = new Size(360, 110);
            lblPrompt.SetBounds(10, 10, 340, 20);
            txtValue.SetBounds(10, 35, 340, 20);
            btnOk.SetBounds(190, 72, 75, 25);
            btnCancel.SetBounds(275, 72, 75, 25);
            // Setting DialogResult on the buttons makes a click close the modal dialog with that
            // result; AcceptButton and CancelButton also map Enter and Escape to them.
            btnOk.DialogResult = DialogResult.OK;
            btnCancel.DialogResult = DialogResult.Cancel;
            AcceptButton = btnOk;
            CancelButton = btnCancel;
            Controls.AddRange(new Control[] { lblPrompt, txtValue, btnOk, btnCancel });
        }

        public DialogResult Show(IWin32Window owner, string prompt, string title, string defaultValue, string textOk, string textCancel)
        {
            Text = title;
            lblPrompt.Text = prompt;
            txtValue.Text = defaultValue;
            btnOk.Text = textOk;
            btnCancel.Text = textCancel;
            // Reset before showing so that a value from an earlier OK does not remain after Cancel
            // or a closed window.
            RetVal = defaultValue;
            DialogResult result = ShowDialog(owner);
            if (result == DialogResult.OK)
                RetVal = txtValue.Text;
            return result;
        }
    }
}
