using System.Drawing;
using System.Windows.Forms;

namespace DncnetPlugin
{
    /// <summary>
    /// Petite fenêtre d'attente sans bordure affichant un message (voir FormWaitController).
    /// </summary>
    public class FormWait : Form
    {
        private readonly Label lMessage = new Label();

        public FormWait()
        {
            FormBorderStyle = FormBorderStyle.FixedSingle;
            ControlBox = false;
            ShowInTaskbar = false;
            Size = new Size(320, 90);
            lMessage.Dock = DockStyle.Fill;
            lMessage.TextAlign = ContentAlignment.MiddleCenter;
            Controls.Add(lMessage);
        }

        /// <summary>
        /// Fermeture demandée avant l'affichage (le fil qui l'affiche n'a pas encore démarré) :
        /// la fenêtre se ferme dès qu'elle est montrée.
        /// </summary>
        internal bool CloseWhenShown { get; set; }

        protected override void OnShown(System.EventArgs e)
        {
            base.OnShown(e);
            // La demande peut arriver d'un autre fil à tout moment : elle est relevée sur le fil de la fenêtre.
            Timer timer = new Timer { Interval = 100 };
            timer.Tick += (s, a) => { if (CloseWhenShown) { timer.Stop(); Close(); } };
            timer.Start();
        }

        public void SetMessage(string message)
        {
            lMessage.Text = message;
        }
    }
}
