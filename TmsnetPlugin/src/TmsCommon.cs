using System.Windows.Forms;

namespace TmsnetPlugin
{
    static class TmsCommon
    {
        /// <summary>
        /// "005" gives "T5", "012" gives "T12".
        /// </summary>
        internal static string FormatToolNr(string toolNr)
        {
            string nr = (toolNr ?? string.Empty).Trim().TrimStart('0');
            return "T" + (nr.Length == 0 ? "0" : nr);
        }

        internal static void ShowError(string msg, string title)
        {
            MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }

    /// <summary>
    /// Curseur d'attente le temps d'un bloc using.
    /// </summary>
    class HourGlass : System.IDisposable
    {
        public HourGlass()
        {
            Application.UseWaitCursor = true;
            Cursor.Current = Cursors.WaitCursor;
        }

        public void Dispose()
        {
            Application.UseWaitCursor = false;
            Cursor.Current = Cursors.Default;
        }
    }

    /// <summary>
    /// Bouton de module de vue dans le menu : cliqué, il est coché et décoche les autres.
    /// </summary>
    class ToolStripButtonMenuItem : ToolStripMenuItem
    {
        public ToolStripButtonMenuItem(System.Drawing.Image image) : base(image) { }

        protected override void OnClick(System.EventArgs e)
        {
            Checked = true;
            base.OnClick(e);
        }

        protected override void OnCheckedChanged(System.EventArgs e)
        {
            if (Checked && Owner != null)
                foreach (ToolStripItem item in Owner.Items)
                    if (item != this && item is ToolStripButtonMenuItem)
                        ((ToolStripButtonMenuItem)item).Checked = false;
            base.OnCheckedChanged(e);
        }
    }
}
