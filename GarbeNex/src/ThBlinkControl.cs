/*
 * Blinks a control's background on a worker thread, switching between a blink colour and the
 * colour captured at construction every Speed milliseconds. The loop runs until Stop clears the
 * volatile Run flag, and colour changes are marshalled to the UI thread through Invoke.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Threading;

namespace GarbeNex
{
    class ThBlinkControl
    {
        //Variables
        private volatile bool Run = false;
        private readonly Control Ctrl;
        private readonly Color BlkCol;
        private readonly Color InitCol;
        private int Speed;

        //Constructor
        public ThBlinkControl(Control aControl, Color aBlinkColor, int aSpeed)
        {
            Ctrl = aControl;
            BlkCol = aBlinkColor;
            Speed = aSpeed;
            InitCol = aControl.BackColor;
        }

        //Methods
        public void BlinkControl()
        {
            Run = true;
            while (Run)
            {
                SetBackColor(BlkCol); //Change Control's backcolor sync.
                Thread.Sleep(Speed);
                SetBackColor(InitCol);
                Thread.Sleep(Speed);
            }
        }

        public void Stop()
        {
            Run = false;
        }


        /// <summary>
        /// Returns silently once the control is disposing, and ignores Invoke failures, so a blink
        /// thread that outlives its control does not crash.
        /// </summary>
        private void SetBackColor(Color color)
        {
            if (Ctrl.Disposing || Ctrl.IsDisposed)
                return;

            if (Ctrl.InvokeRequired)
            {
                try {
                    Ctrl.Invoke(new Action(() => { SetBackColor(color); }));
                }
                catch {}
            }
            else
            {
                Ctrl.BackColor = color;
            }
        }

    }

}
