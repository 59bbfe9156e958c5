using System.Windows.Forms;

namespace AlraLio
{
    /// <summary>
    /// Fenêtre d'aperçu d'un document : PreviewSchema place le contrôle d'aperçu dans "pnlPreview".
    /// </summary>
    internal class FormDisplaySchema : Form
    {
        public FormDisplaySchema()
        {
            Panel pnlPreview = new Panel { Name = "pnlPreview", Dock = DockStyle.Fill };
            this.Controls.Add(pnlPreview);
            this.StartPosition = FormStartPosition.CenterParent;
        }
    }
}
