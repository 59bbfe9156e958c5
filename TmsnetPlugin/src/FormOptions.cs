/*
 * Font picker whose sample label holds the font being edited. The caller sets GridFont before
 * showing the dialog, the Font button opens a FontDialog seeded with it, and the caller reads
 * GridFont back when the result is OK.
 */
using System.Drawing;
using System.Windows.Forms;

namespace TmsnetPlugin
{
    /// <summary>
    /// Police de la liste : aperçu, choix par FontDialog, OK / Annuler.
    /// </summary>
    public class FormOptions : Form
    {
        private readonly Label lSample = new Label { Name = "lSample", Text = "T5  KIT-0001", Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter };

        /// <summary>
        /// The value lives only in the sample label's Font, so setting it redraws the sample at
        /// once.
        /// </summary>
        public Font GridFont
        {
            get { return lSample.Font; }
            set { lSample.Font = value; }
        }

        public FormOptions()
        {
            Name = "FormOptions";
            Text = Globals.Lang.GetMsg("MenuChangeFont");
            ClientSize = new Size(300, 140);
            StartPosition = FormStartPosition.CenterParent;
            FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 35, FlowDirection = FlowDirection.RightToLeft };
            Button btnCancel = new Button { Name = "btnCancel", Text = Globals.Lang.GetMsg("BtnCancel"), DialogResult = DialogResult.Cancel };
            Button btnOk = new Button { Name = "btnOk", Text = "OK", DialogResult = DialogResult.OK };
            Button btnFont = new Button { Name = "btnFont", Text = Globals.Lang.GetMsg("MenuChangeFont") + "..." };
            btnFont.Click += (s, e) =>
            {
                // Cancelling the font dialog leaves the sample unchanged. The dialog is disposed
                // after each use.
                using (FontDialog dialog = new FontDialog { Font = GridFont })
                {
                    if (dialog.ShowDialog(this) == DialogResult.OK)
                        GridFont = dialog.Font;
                }
            };
            // With right-to-left flow the first control added sits at the right edge, so the
            // buttons read Font, OK, Cancel from left to right.
            buttons.Controls.AddRange(new Control[] { btnCancel, btnOk, btnFont });
            Controls.Add(lSample);
            Controls.Add(buttons);
            AcceptButton = btnOk;
            CancelButton = btnCancel;
        }
    }
}
