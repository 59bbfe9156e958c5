using System;
using System.Windows.Forms;

namespace syreTix
{
    /// <summary>
    /// Shows an exception to the user: its message, and the inner exceptions' messages.
    /// </summary>
    public static class ExceptionDialog
    {
        public static DialogResult Show(IWin32Window owner, Exception exception)
        {
            string text = exception.Message;
            for (Exception inner = exception.InnerException; inner != null; inner = inner.InnerException)
                text += Environment.NewLine + inner.Message;
            return MessageBox.Show(owner, text, exception.GetType().Name, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }
}
