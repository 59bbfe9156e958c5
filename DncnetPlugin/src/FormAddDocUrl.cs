/*
 * Collects a name and an address in a modal dialog and, on OK, writes a one-section Internet
 * shortcut into the folder passed to the constructor. The OK handler checks the input, builds the
 * path and writes the file before it sets the result, so FullFileName is set only once the dialog
 * returns OK.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace DncnetPlugin
{
    /// <summary>
    /// Saisie d'un nom et d'une adresse : écrit le raccourci Internet &lt;nom&gt;.url dans le dossier
    /// temporaire (FullFileName), que l'appelant transfère dans les documents du programme.
    /// </summary>
    public class FormAddDocUrl : Form
    {
        private readonly string tempDir;
        private readonly TextBox tbName = new TextBox();
        private readonly TextBox tbUrl = new TextBox();

        public string FullFileName { get; private set; }

        public FormAddDocUrl(string tempDir)
        {
            this.tempDir = tempDir;
            Text = Globals.Lang.GetMsg("mnuDocAddUrl");
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = ShowInTaskbar = false;
            ClientSize = new Size(420, 120);
            Label lName = new Label { Text = Globals.Lang.GetMsg("Filename") };
            Label lUrl = new Label { Text = "URL" };
            Button btnOk = new Button { Text = Globals.Lang.GetMsg("btnOk") };
            // Cancel closes through its own DialogResult and writes nothing.
            Button btnCancel = new Button { Text = Globals.Lang.GetMsg("btnCancel"), DialogResult = DialogResult.Cancel };
            lName.SetBounds(10, 13, 80, 20);
            tbName.SetBounds(95, 10, 315, 20);
            lUrl.SetBounds(10, 43, 80, 20);
            tbUrl.SetBounds(95, 40, 315, 20);
            btnOk.SetBounds(250, 85, 75, 25);
            btnCancel.SetBounds(335, 85, 75, 25);
            btnOk.Click += btnOk_Click;
            AcceptButton = btnOk;
            CancelButton = btnCancel;
            Controls.AddRange(new Control[] { lName, tbName, lUrl, tbUrl, btnOk, btnCancel });
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            string name = tbName.Text.Trim();
            string url = tbUrl.Text.Trim();
            // A failed check just returns, with no message: the dialog stays open and FullFileName
            // stays null.
            if (name.Length == 0 || url.Length == 0 || name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0)
                return;
            // For example the name "Spec" gives tempDir\Spec.url, and an existing file of that
            // name is overwritten.
            FullFileName = Path.Combine(tempDir, name + ".url");
            File.WriteAllText(FullFileName, "[InternetShortcut]\r\nURL=" + url + "\r\n");
            DialogResult = DialogResult.OK;
        }
    }
}
