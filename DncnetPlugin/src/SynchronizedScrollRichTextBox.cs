/*
 * Raises hScroll or vScroll for each horizontal or vertical scroll message before normal handling.
 * It also exposes the base handler, so a forwarded message can scroll this box without raising its
 * events again.
 */
using System.Windows.Forms;

namespace DncnetPlugin
{
    public class SynchronizedScrollRichTextBox : RichTextBox
    {
        public const int WM_HSCROLL = 0x0114;
        public const int WM_VSCROLL = 0x0115;

        public event hScrollEventHandler hScroll;
        public event vScrollEventHandler vScroll;

        public delegate void hScrollEventHandler(Message message);
        public delegate void vScrollEventHandler(Message message);

        protected override void WndProc(ref Message msg)        // 覆盖底层的方法
        {
            if (msg.Msg == WM_HSCROLL)
            {
                if (hScroll != null) hScroll(msg);
            }
            else if (msg.Msg == WM_VSCROLL)
            {
                if (vScroll != null) vScroll(msg);
            }
            base.WndProc(ref msg);
        }

        /// <summary>
        /// Calls base.WndProc directly and bypasses the override, so replaying a message from a
        /// scroll handler cannot loop back into the events.
        /// </summary>
        public void PubWndProc(ref Message msg)                 // 公开受保护的方法
        {
            base.WndProc(ref msg);
        }
    }
}
