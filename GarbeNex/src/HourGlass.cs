using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace GarbeNex
{
    /// <summary>
    ///     Dans l'exemple suivant 
    /// using(HourGlass hg = new HourGlass()) 
    /// { 
    ///     //Code qui sera long. Le curseur deviendra un sablier pour le user 
    /// } 
    /// </summary>
    class HourGlass : IDisposable
    {

        /// <summary>
        /// Used to send WM_SETCURSOR so the cursor changes right away instead of waiting for the
        /// next mouse move.
        /// </summary>
        [DllImport("user32.dll")]
        private static extern IntPtr SendMessage(IntPtr hWnd,
           int msg, IntPtr wp, IntPtr lp);

        public HourGlass()
        {
            Enabled = true;
        }
        public void Dispose()
        {
            Enabled = false;
        }

        public bool Enabled
        {
            get { return Application.UseWaitCursor; }
            set
            {
                // Only acts when the state changes, so setting the same value twice sends no
                // message.
                if (value != Application.UseWaitCursor)
                {
                    Application.UseWaitCursor = value;
                    Form f = Form.ActiveForm;
                    if (f != null)
                    {
                        IntPtr hWnd = f.Handle;
                        SendMessage(f.Handle, (int)WM.SETCURSOR, f.Handle, (IntPtr)HT.CLIENT);
                    }
                }
            }
        }

    }
    /// <summary>
    /// Windows message and hit-test codes sent by HourGlass (WM_SETCURSOR, HTCLIENT).
    /// </summary>
    enum WM { SETCURSOR = 0x0020 }
    enum HT { CLIENT = 1 }
}
