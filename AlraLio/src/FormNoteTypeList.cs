/*
 * Shows CtlNoteTypeList filling the window above a Close button.
 */
using System.Windows.Forms;

namespace AlraLio
{
    /// <summary>
    /// Fenêtre des types de note (Paramètres > types de note) : héberge CtlNoteTypeList.
    /// </summary>
    public class FormNoteTypeList : Form
    {
        private readonly CtlNoteTypeList ctlNoteTypeList = new CtlNoteTypeList();

        public FormNoteTypeList()
        {
            Button btnClose = new Button { Text = "Close", Dock = DockStyle.Bottom, Height = 32 };
            btnClose.Click += delegate { Close(); };
            // The fill control is added before the bottom button, so the button is docked first
            // and the list takes the remaining space.
            ctlNoteTypeList.Dock = DockStyle.Fill;
            Controls.Add(ctlNoteTypeList);
            Controls.Add(btnClose);
            ClientSize = new System.Drawing.Size(584, 346);
            MinimumSize = new System.Drawing.Size(450, 250);
            StartPosition = FormStartPosition.CenterParent;
            // Translation runs on Load and is skipped in design mode, so the designer shows the
            // default "Close" and makes no Globals call.
            Load += delegate
            {
                if (!DesignMode)
                {
                    Text = Globals.Lang.GetMsg("FormNoteTypeListTitle");
                    btnClose.Text = Globals.Lang.GetMsg("Close");
                }
            };
        }
    }
}
