using System.Drawing;
using System.Windows.Forms;

namespace DncnetPlugin
{
    /// <summary>
    /// Onglet de messages d'un serveur : liste des messages avec icône, barre de progression
    /// du transfert en cours et nombre d'octets transférés.
    /// </summary>
    public class CtlMessages : UserControl
    {
        private readonly ListView lvMessages = new ListView();
        private readonly ProgressBar pbTransfer = new ProgressBar();
        private readonly Label lBytes = new Label();
        private readonly Panel pBottom = new Panel();

        public CtlMessages()
        {
            lvMessages.View = View.Details;
            lvMessages.HeaderStyle = ColumnHeaderStyle.None;
            lvMessages.FullRowSelect = true;
            lvMessages.Columns.Add("msg", 2000);
            lvMessages.Dock = DockStyle.Fill;
            pbTransfer.Dock = DockStyle.Fill;
            pbTransfer.Visible = false;
            lBytes.Dock = DockStyle.Right;
            lBytes.Width = 140;
            pBottom.Height = 18;
            pBottom.Dock = DockStyle.Bottom;
            pBottom.Controls.Add(pbTransfer);
            pBottom.Controls.Add(lBytes);
            Controls.Add(lvMessages);
            Controls.Add(pBottom);
        }

        /// <summary>
        /// Fichier des messages affichés (pot courant du serveur).
        /// </summary>
        public string MsgFilePath { get; set; }

        /// <summary>
        /// Clé serveur_pot du transfert dont la barre affiche la progression.
        /// </summary>
        public string PBKey { get; set; }

        public string Bytes
        {
            get { return lBytes.Text; }
            set { lBytes.Text = value; }
        }

        public bool PBVisible
        {
            get { return pbTransfer.Visible; }
            set { pbTransfer.Visible = value; }
        }

        public Color PBBarColor
        {
            get { return pbTransfer.ForeColor; }
            set { pbTransfer.ForeColor = value; }
        }

        public Color PBFontColor
        {
            get { return lBytes.ForeColor; }
            set { lBytes.ForeColor = value; }
        }

        public int PBMaximum
        {
            get { return pbTransfer.Maximum; }
            set { pbTransfer.Maximum = value; }
        }

        public int PBValue
        {
            get { return pbTransfer.Value; }
            set { pbTransfer.Value = System.Math.Max(pbTransfer.Minimum, System.Math.Min(value, pbTransfer.Maximum)); }
        }

        /// <summary>
        /// Ajoute un message en fin de liste ; les icônes sont celles de l'interface du plugin.
        /// </summary>
        public void AddMessage(string msg, int icoIndex)
        {
            if (lvMessages.SmallImageList == null)
            {
                Control parent = Parent;
                while (parent != null && !(parent is MainInterface))
                    parent = parent.Parent;
                if (parent != null)
                    lvMessages.SmallImageList = (parent as MainInterface).MessageImages;
            }
            // Pas d'EnsureVisible : sous Mono, le défilement attend un événement X qu'une fenêtre
            // d'attente sur un autre fil retient (blocage).
            lvMessages.Items.Add(msg, icoIndex);
        }

        public void Clear()
        {
            lvMessages.Items.Clear();
        }
    }
}
