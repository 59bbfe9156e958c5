/*
 * Shows a splash form with a sliding gradient bar on its own STA background thread, and lets other
 * threads raise or close it. ShowSplash starts that thread while none exists and waits up to ten
 * seconds for the form's Shown handler to repaint and set splashDrawn. DoShowSplash runs the
 * form's message loop. OnTop and CloseScreen re-invoke themselves on the splash thread when called
 * from another thread, and CloseScreen ends the loop and clears the shared form reference. Each
 * timer tick moves offsetX forward and repaints the panel, whose Paint handler draws the gradient
 * at that offset and wraps it back to the start.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

namespace brideRia
{
    public class SplashScreen : Form
    {
        private const int TICK_INTERVAL_IN_MILLISECOND = 75;
        private const int INCREMENTAL_STEP = 5;
        static Thread splashThread;
        static SplashScreen splashScreen;
        /// <summary>
        /// Set once by the Shown handler and never reset, so ShowSplash waits on it at most once.
        /// </summary>
        static readonly ManualResetEvent splashDrawn = new ManualResetEvent(false);
        private Label lCopyright;
        private PanelDoubleBuffered pnlProgressbar;
        private System.Windows.Forms.Timer timerTick;

        private int offsetX = 0;
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Alpha is zero, so the bar fades in from fully transparent toward END_COLOR.
        /// </summary>
        private readonly Color START_COLOR = Color.FromArgb(0x00, 0xff, 0xff, 0xff);
        private readonly Color END_COLOR = Color.FromArgb(0xff, 0xfc, 0x8a, 0x1c);

        public static void ShowSplash()
        {
            if (splashThread == null)
            {
                // Mono's WinForms synchronization context posts to the thread that made it first: it
                // is made here, on the caller's thread, so that it does not end with the splash thread.
                if (SynchronizationContext.Current == null)
                {
                    SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
                }
                splashThread = new Thread(DoShowSplash);
                // As a background thread it does not keep the process alive if the splash is never
                // closed.
                splashThread.IsBackground = true;
                // WinForms controls and their message loop need a single-threaded apartment.
                splashThread.SetApartmentState(ApartmentState.STA);
                splashThread.Start();
                // libgdiplus draws text with pango, which two threads may not use at once: the
                // main thread goes on once the splash has drawn its text.
                splashDrawn.WaitOne(10000);
            }
        }

        public static void OnTop()
        {
            if (splashScreen == null)
            {
                return;
            }

            if (splashScreen.InvokeRequired)
            {
                // Runs OnTop again on the splash thread, where InvokeRequired is false, and blocks
                // until it finishes.
                splashScreen.Invoke(new MethodInvoker(SplashScreen.OnTop));
                return;
            }

            if (Form.ActiveForm != splashScreen)
            {
                splashScreen.Activate();
            }
        }

        private static void DoShowSplash()
        {
            if (splashScreen == null)
            {
                splashScreen = new SplashScreen();
            }
            // Refresh paints synchronously before the event is set, so ShowSplash resumes only
            // after the form has drawn.
            splashScreen.Shown += (sender, e) => { splashScreen.Refresh(); splashDrawn.Set(); };
            Application.Run(splashScreen);
        }

        public static void CloseScreen()
        {
            if (splashScreen == null)
            {
                return;
            }

            // The local copy keeps the wait and the Invoke on the same form even if splashScreen
            // is cleared meanwhile.
            if (Thread.CurrentThread != splashThread)
            {
                SplashScreen form = splashScreen;
                // The handle is created on the splash thread; wait for it so Invoke can reach that thread.
                SpinWait.SpinUntil(() => form.IsHandleCreated);
                form.Invoke(new MethodInvoker(SplashScreen.CloseScreen));
                return;
            }

            // Ends the message loop Application.Run started on this thread. splashThread stays
            // set, so a later ShowSplash does not start a new splash.
            Application.ExitThread();
            splashScreen = null;
        }

        public SplashScreen()
        {
            InitializeComponent();
            timerTick.Interval = TICK_INTERVAL_IN_MILLISECOND;
        }

        private int WidthBar
        {
            // A third of the panel's client width: for 605 pixels, Math.Floor(201.67) gives a
            // 201-pixel bar.
            get { return (int)Math.Floor(pnlProgressbar.ClientRectangle.Width / 3.0); }
        }

        private void SplashScreen_Load(object sender, EventArgs e)
        {
            var assem = Assembly.GetExecutingAssembly();
            var att = (AssemblyCopyrightAttribute)assem.GetCustomAttributes(typeof(AssemblyCopyrightAttribute), false)[0];
            lCopyright.Text = att.Copyright;
            timerTick.Enabled = true;
            timerTick.Start();
        }

        private void TimerTick_Tick(object sender, EventArgs e)
        {
            if (sender != timerTick)
            {
                return;
            }

            // Stops later ticks once the form is being disposed, though this tick still advances
            // and repaints.
            if (Disposing || IsDisposed)
            {
                timerTick.Enabled = false;
            }
            // Five pixels every 75 ms, about 67 pixels per second.
            offsetX += INCREMENTAL_STEP;
            pnlProgressbar.Refresh();
        }

        private void pnlProgressBar_Paint(object sender, PaintEventArgs peArgs)
        {
            if (pnlProgressbar.Disposing || pnlProgressbar.IsDisposed)
            {
                return;
            }
            int width = WidthBar;
            int height = pnlProgressbar.ClientRectangle.Height;

            if (width > 0 && height > 0)
            {
                // The bar's left edge trails offsetX by its width: at offsetX 0 and width 201,
                // startX is -201, fully off the panel.
                int startX = pnlProgressbar.ClientRectangle.X + offsetX - width;
                // Wraps only once the bar has fully left the right side: width 605 and bar 201
                // reset offsetX after it passes 806. This frame still draws at the old startX.
                if (offsetX - width > pnlProgressbar.ClientRectangle.Width)
                {
                    offsetX = 0;
                }

                if (width > 0 && height > 0)
                {
                    int startY = pnlProgressbar.ClientRectangle.Y;
                    Rectangle gradientArea = new Rectangle(startX, startY, width, height);
                    using (LinearGradientBrush brush = new LinearGradientBrush(gradientArea, START_COLOR, END_COLOR, LinearGradientMode.Horizontal))
                    {
                        // Puts END_COLOR's peak three quarters of the way across at 75% strength,
                        // so the bar fades toward transparent at both ends.
                        brush.SetSigmaBellShape(.75f, .75f);
                        Rectangle drawArea = new Rectangle(gradientArea.X + 1, gradientArea.Y, gradientArea.Width - 1, gradientArea.Height);
                        peArgs.Graphics.FillRectangle(brush, drawArea);
                    }
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SplashScreen));
            this.pnlProgressbar = new PanelDoubleBuffered();
            this.lCopyright = new System.Windows.Forms.Label();
            this.timerTick = new System.Windows.Forms.Timer(this.components);
            this.SuspendLayout();
            // 
            // pnlProgressbar
            // 
            this.pnlProgressbar.BackColor = System.Drawing.Color.Transparent;
            this.pnlProgressbar.Location = new System.Drawing.Point(12, 13);
            this.pnlProgressbar.Name = "pnlProgressbar";
            this.pnlProgressbar.Size = new System.Drawing.Size(605, 13);
            this.pnlProgressbar.TabIndex = 4;
            this.pnlProgressbar.Paint += new System.Windows.Forms.PaintEventHandler(this.pnlProgressBar_Paint);
            // 
            // lCopyright
            // 
            this.lCopyright.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.lCopyright.AutoSize = true;
            this.lCopyright.BackColor = System.Drawing.Color.Transparent;
            this.lCopyright.Location = new System.Drawing.Point(12, 282);
            this.lCopyright.Name = "lCopyright";
            this.lCopyright.Size = new System.Drawing.Size(194, 13);
            this.lCopyright.TabIndex = 3;
            this.lCopyright.Text = "Copyright Example Software Ltd 2019";
            // 
            // timerTick
            // 
            this.timerTick.Tick += new System.EventHandler(this.TimerTick_Tick);
            // 
            // SplashScreen
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.BackgroundImage = global::brideRia.Properties.Resources.splash;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.ClientSize = new System.Drawing.Size(629, 304);
            this.ControlBox = false;
            this.Controls.Add(this.pnlProgressbar);
            this.Controls.Add(this.lCopyright);
            this.DoubleBuffered = true;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "SplashScreen";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Load += new System.EventHandler(this.SplashScreen_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
