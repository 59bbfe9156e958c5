using System;
using System.Windows.Forms;

namespace DncnetPlugin
{
    /// <summary>
    /// Suspend le dessin et la mise en page d'un contrôle le temps d'une mise à jour en masse.
    /// </summary>
    internal class DrawingControl
    {
        private readonly Control control;

        internal DrawingControl(Control control)
        {
            this.control = control;
        }

        internal void Suspend()
        {
            control.SuspendLayout();
            if (control is ListBox)
                (control as ListBox).BeginUpdate();
        }

        internal void Resume()
        {
            if (control is ListBox)
                (control as ListBox).EndUpdate();
            control.ResumeLayout();
            control.Invalidate(true);
        }
    }
}
