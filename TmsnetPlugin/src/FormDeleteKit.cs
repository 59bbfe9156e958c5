/*
 * Small modal dialog with two text fields built by AddField. When the form closes, their trimmed
 * text is copied into the public fields kitName and potCommun, which the caller reads after
 * ShowDialog returns.
 */
using System.Windows.Forms;

namespace TmsnetPlugin
{
    /// <summary>
    /// Saisie du kit à supprimer : nom du kit et pot commun (fichier &lt;pot&gt;-KIT-&lt;kit&gt;.dnc).
    /// </summary>
    public class FormDeleteKit : Form
    {
        public string kitName = string.Empty;
        public string potCommun = string.Empty;

        public FormDeleteKit()
        {
            Name = "FormDeleteKit";
            Text = Globals.Lang.GetMsg("MenuManageKit");
            ClientSize = new System.Drawing.Size(260, 150);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            TextBox tbPot = AddField("PotCommun", 10);
            TextBox tbKit = AddField("KitName", 60);
            Button btnOk = new Button { Name = "btnOk", Text = "OK", DialogResult = DialogResult.OK };
            btnOk.SetBounds(90, 115, 75, 25);
            Button btnCancel = new Button { Name = "btnCancel", Text = Globals.Lang.GetMsg("BtnCancel"), DialogResult = DialogResult.Cancel };
            btnCancel.SetBounds(175, 115, 75, 25);
            Controls.Add(btnOk);
            Controls.Add(btnCancel);
            AcceptButton = btnOk;
            CancelButton = btnCancel;
            // This runs on every close, including Cancel, so the caller must check the dialog
            // result before using the values. Both fields stay empty strings until the form
            // closes.
            FormClosing += (s, e) => { kitName = tbKit.Text.Trim(); potCommun = tbPot.Text.Trim(); };
        }

        /// <summary>
        /// Places a label at the given top and its text box 20 px below it, so top 10 gives the
        /// label at y 10 and the box at y 30. The label text comes from the language key
        /// FormDeleteKit_&lt;name&gt;.
        /// </summary>
        private TextBox AddField(string name, int top)
        {
            Label label = new Label { Name = "l" + name, Text = Globals.Lang.GetMsg("FormDeleteKit_" + name) };
            label.SetBounds(10, top, 240, 18);
            TextBox textBox = new TextBox { Name = "tb" + name };
            textBox.SetBounds(10, top + 20, 240, 20);
            Controls.Add(label);
            Controls.Add(textBox);
            return textBox;
        }
    }
}
