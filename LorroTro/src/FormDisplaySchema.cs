using System.Windows.Forms;

namespace LorroTro
{
    /// <summary>
    /// Window of a document preview: the preview control is put into the panel "pnlPreview".
    /// </summary>
    public class FormDisplaySchema : Form
    {
        public FormDisplaySchema()
        {
            Controls.Add(new Panel { Name = "pnlPreview", Dock = DockStyle.Fill });
            StartPosition = FormStartPosition.CenterParent;
        }
    }
}
