/*
 * A Panel with double buffering enabled in its constructor, to reduce flicker when drawing.
 */
using System.Windows.Forms;

namespace brideRia
{
    class PanelDoubleBuffered : Panel
    {
        public PanelDoubleBuffered()
        {
            this.DoubleBuffered = true;
        }
    }
}
