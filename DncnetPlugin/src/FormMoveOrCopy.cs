/*
 * Shows a modal three-button prompt, built on each call to Show, and reports through Copy whether
 * move or copy was chosen.
 */
using System.Drawing;
using System.Windows.Forms;

namespace DncnetPlugin
{
    /// <summary>
    /// Demande s'il faut déplacer ou copier les fichiers déposés ; Copy donne le choix fait.
    /// </summary>
    public class FormMoveOrCopy : Form
    {
        public bool Copy { get; private set; }

        public DialogResult Show(IWin32Window owner, string text, string title, string textMove, string textCopy, string textCancel, bool copyByDefault)
        {
            Text = title;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = ShowInTaskbar = false;
            ClientSize = new Size(420, 200);
            Label lText = new Label { Text = text };
            Button btnMove = new Button { Text = textMove, DialogResult = DialogResult.OK };
            Button btnCopy = new Button { Text = textCopy, DialogResult = DialogResult.OK };
            Button btnCancel = new Button { Text = textCancel, DialogResult = DialogResult.Cancel };
            lText.SetBounds(10, 10, 400, 145);
            btnMove.SetBounds(170, 165, 75, 25);
            btnCopy.SetBounds(250, 165, 75, 25);
            btnCancel.SetBounds(335, 165, 75, 25);
            // Both action buttons return OK, so only Copy tells them apart; each Click handler
            // sets it before the form closes.
            btnMove.Click += (s, e) => Copy = false;
            btnCopy.Click += (s, e) => Copy = true;
            Controls.AddRange(new Control[] { lText, btnMove, btnCopy, btnCancel });
            AcceptButton = copyByDefault ? btnCopy : btnMove;
            CancelButton = btnCancel;
            // Escape or closing the window leaves Copy at this default, so callers must check the
            // returned result before reading Copy.
            Copy = copyByDefault;
            return ShowDialog(owner);
        }
    }
}
