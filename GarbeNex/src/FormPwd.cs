/*
 * Shows a small modal password box whose Enter and Escape keys act as OK and Cancel; GetPwd runs
 * it once and disposes it.
 */
using System.Windows.Forms;

namespace GarbeNex
{
    /// <summary>
    /// Asks for the second-level password (calendar setup); GetPwd returns what was typed, or an
    /// empty string when the box is cancelled.
    /// </summary>
    public class FormPwd : Form
    {
        private TextBox txtPwd = new TextBox { Left = 12, Top = 12, Width = 200, UseSystemPasswordChar = true, Name = "txtPwd" };
        private Button btnOk = new Button { Left = 56, Top = 44, DialogResult = DialogResult.OK, Name = "btnOk" };
        private Button btnCancel = new Button { Left = 137, Top = 44, DialogResult = DialogResult.Cancel, Name = "btnCancel" };

        public FormPwd()
        {
            // The title reuses the warning text rather than a message of its own.
            Text = Globals.Lang.GetMsg("warning");
            btnOk.Text = Globals.Lang.GetMsg("btnOk");
            btnCancel.Text = Globals.Lang.GetMsg("btnCancel");
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = false;
            ClientSize = new System.Drawing.Size(226, 78);
            Controls.AddRange(new Control[] { txtPwd, btnOk, btnCancel });
            AcceptButton = btnOk;
            CancelButton = btnCancel;
        }

        /// <summary>
        /// The form is disposed when GetPwd returns, so each instance serves one call. An empty
        /// password and a cancelled box both give an empty string.
        /// </summary>
        public string GetPwd()
        {
            using (this)
            {
                return ShowDialog() == DialogResult.OK ? txtPwd.Text : string.Empty;
            }
        }
    }
}
