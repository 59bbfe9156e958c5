using System.Windows.Forms;

namespace AlraLio
{
    /// <summary>
    /// Saisie d'une entrée du journal de bord : le titre (l'équipe) en tête, le texte de l'entrée
    /// en dessous ; OK écrit le texte dans l'entrée, une ligne par ligne saisie.
    /// </summary>
    internal class FormInputDialog : Form
    {
        private readonly Logbook.LogbookEntry entry;
        private readonly TextBox tbContent = new TextBox { Multiline = true, ScrollBars = ScrollBars.Vertical, Dock = DockStyle.Fill, AcceptsReturn = true };

        internal FormInputDialog(Logbook.LogbookEntry entry, string title)
        {
            this.entry = entry;
            tbContent.Lines = entry.GetLines();
            Label lbTitle = new Label { Text = title, Dock = DockStyle.Top, Height = 24 };
            FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 36, FlowDirection = FlowDirection.RightToLeft };
            Button btnCancel = new Button { Text = Globals.Lang.GetMsg("Cancel"), DialogResult = DialogResult.Cancel };
            Button btnOk = new Button { Text = "OK", DialogResult = DialogResult.OK };
            btnOk.Click += delegate { this.entry.Content = string.Join("\n", tbContent.Lines); };
            buttons.Controls.Add(btnCancel);
            buttons.Controls.Add(btnOk);
            Controls.Add(tbContent);
            Controls.Add(lbTitle);
            Controls.Add(buttons);
            CancelButton = btnCancel;
            ClientSize = new System.Drawing.Size(480, 320);
            StartPosition = FormStartPosition.CenterParent;
        }
    }
}
