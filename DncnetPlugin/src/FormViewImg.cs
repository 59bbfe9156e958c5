using System.Drawing;
using System.Windows.Forms;

namespace DncnetPlugin
{
    /// <summary>
    /// Affiche une image du programme à la taille de la fenêtre.
    /// </summary>
    public class FormViewImg : Form
    {
        public FormViewImg(Image image, string title)
        {
            Text = title;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(800, 600);
            Controls.Add(new PictureBox { Dock = DockStyle.Fill, SizeMode = PictureBoxSizeMode.Zoom, Image = image });
        }
    }
}
