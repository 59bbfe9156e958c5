using System.Drawing;
using System.Windows.Forms;

namespace DncnetPlugin
{
    /// <summary>
    /// Dialogues de la liaison WinUnicom : valeur "à partir de", identifiant du programme à recevoir
    /// et fenêtre d'attente affichée pendant que le programme externe travaille.
    /// </summary>
    public class WinUnicomCallFrm : Form
    {
        private readonly Label lText = new Label();
        private readonly TextBox tbValue = new TextBox();
        private readonly Button btnOk = new Button { Text = "OK", DialogResult = DialogResult.OK };
        private readonly Button btnCancel = new Button { Text = "Annuler", DialogResult = DialogResult.Cancel };

        public WinUnicomCallFrm()
        {
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = ShowInTaskbar = false;
            ClientSize = new Size(420, 150);
            lText.SetBounds(10, 10, 400, 60);
            tbValue.SetBounds(10, 80, 400, 20);
            btnOk.SetBounds(250, 115, 75, 25);
            btnCancel.SetBounds(335, 115, 75, 25);
            AcceptButton = btnOk;
            CancelButton = btnCancel;
            Controls.AddRange(new Control[] { lText, tbValue, btnOk, btnCancel });
        }

        /// <summary>
        /// Demande la valeur "à partir de" (0 à 255) ; Annuler arrête l'envoi.
        /// </summary>
        public byte getaPartirDe(IWin32Window owner, string title, byte defaultValue, ref bool wantToStop)
        {
            byte value = defaultValue;
            while (true)
            {
                if (Ask(owner, title, "A partir de (0-255) :", value.ToString()) != DialogResult.OK)
                {
                    wantToStop = true;
                    return defaultValue;
                }
                if (byte.TryParse(tbValue.Text.Trim(), out value))
                    return value;
                value = defaultValue;
            }
        }

        /// <summary>
        /// Demande l'identifiant du programme à recevoir ; Annuler arrête la réception.
        /// </summary>
        public string getProgIdentToReceive(IWin32Window owner, string title, string defaultValue, ref bool wantToStop)
        {
            if (Ask(owner, title, "Identifiant du programme à recevoir :", defaultValue) != DialogResult.OK)
            {
                wantToStop = true;
                return string.Empty;
            }
            return tbValue.Text.Trim();
        }

        /// <summary>
        /// Affiche le texte sans bouton ; l'appelant ferme la fenêtre (Close) quand le traitement est fini.
        /// </summary>
        public void showProcessDeveloperWillCloseTheFormWhenProcessFinished(IWin32Window owner, string title, string text)
        {
            Text = title;
            lText.Text = text;
            lText.Height = 240;
            ClientSize = new Size(420, 260);
            tbValue.Visible = btnOk.Visible = btnCancel.Visible = false;
            ControlBox = false;
            Show(owner);
            Application.DoEvents();
        }

        private DialogResult Ask(IWin32Window owner, string title, string prompt, string value)
        {
            Text = title;
            lText.Text = prompt;
            tbValue.Text = value;
            return ShowDialog(owner);
        }
    }
}
