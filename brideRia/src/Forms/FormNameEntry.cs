using System.Drawing;
using System.Windows.Forms;

namespace brideRia
{
    /// <summary>
    /// Base of the small entry dialogs (company, server, workshop or personal group, machine, pick
    /// lists): an optional list or tree, one row per label name with a text box, OK and Cancel. OK
    /// closes only when Apply accepts the input; the labels and buttons are translated by control
    /// name.
    /// </summary>
    public class FormNameEntry : Form
    {
        protected readonly TextBox[] TextBoxes;
        protected readonly Button btnOk;
        protected readonly Button btnCancel;

        public FormNameEntry(string formName, params string[] labelNames) : this(formName, null, labelNames) { }

        /// <summary>
        /// body (a list or tree) stands above the rows when given.
        /// </summary>
        protected FormNameEntry(string formName, Control body, params string[] labelNames)
        {
            Name = formName;
            Text = formName;
            int top = 12;
            // final size first: the anchored buttons keep their distance to the bottom right corner
            ClientSize = new Size(392, top + (body != null ? 308 : 0) + 28 * labelNames.Length + 38);
            if (body != null)
            {
                body.SetBounds(12, top, 368, 300);
                body.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
                Controls.Add(body);
                top += 308;
            }
            TextBoxes = new TextBox[labelNames.Length];
            for (int i = 0; i < labelNames.Length; i++, top += 28)
            {
                Controls.Add(new Label { Name = labelNames[i], Text = labelNames[i], Location = new Point(12, top + 3), AutoSize = true });
                TextBoxes[i] = new TextBox { Name = "tb" + labelNames[i], Location = new Point(120, top), Width = 260 };
                Controls.Add(TextBoxes[i]);
            }
            btnOk = new Button { Name = "btnOk", Text = "OK", DialogResult = DialogResult.OK, Location = new Point(224, top + 4), Anchor = AnchorStyles.Bottom | AnchorStyles.Right };
            btnCancel = new Button { Name = "btnCancel", Text = "Annuler", DialogResult = DialogResult.Cancel, Location = new Point(305, top + 4), Anchor = AnchorStyles.Bottom | AnchorStyles.Right };
            Controls.Add(btnOk);
            Controls.Add(btnCancel);
            AcceptButton = btnOk;
            CancelButton = btnCancel;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Globals.SetContainerLanguage(this);
            FormClosing += (sender, e) =>
            {
                if (DialogResult == DialogResult.OK && !Apply())
                {
                    e.Cancel = true;
                    DialogResult = DialogResult.None;
                }
            };
        }

        /// <summary>
        /// Checks and stores the input when OK is pressed; false keeps the dialog open.
        /// </summary>
        protected virtual bool Apply()
        {
            return true;
        }

        /// <summary>
        /// Shows the message of a refused input and keeps the dialog open.
        /// </summary>
        protected bool Refuse(string msg)
        {
            MessageBox.Show(this, msg, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            return false;
        }
    }
}
