using System.Drawing;
using System.Threading;
using System.Windows.Forms;

namespace DncnetPlugin
{
	public class FormWaitController
	{
		private readonly FormWait formWait;
		private readonly Thread thread;

		public FormWaitController(string message, Point position)
		{
			this.formWait = new FormWait();
			this.formWait.StartPosition = FormStartPosition.Manual;
			// Centres the dialog on the given point, using the form's size before it is shown.
			this.formWait.Location = new Point(position.X - formWait.Width / 2, position.Y - formWait.Height / 2);
			this.formWait.SetMessage(message);
			this.formWait.TopMost = true;
			// The dialog runs its own modal loop on a separate thread, so it keeps painting while
			// the calling thread is busy.
			var handleReady = new ManualResetEvent(false);
			this.formWait.HandleCreated += (sender, e) => handleReady.Set();
			this.thread = new Thread(() =>
			{
				try
				{
					if (this.formWait == null || this.formWait.IsDisposed)
						return;
					this.formWait.ShowDialog();
				}
				finally
				{
					handleReady.Set();
				}
			});
			this.thread.Start();
			// Waits until the dialog thread owns the window handle, so later calls are marshalled to it.
			handleReady.WaitOne();
		}

		public void Show()
		{
			if (this.formWait == null || this.formWait.IsDisposed)
			{
				return;
			}
			// The form belongs to the dialog thread, so calls from other threads are marshalled
			// there and then return.
			if (formWait.InvokeRequired)
			{
				formWait.Invoke(new MethodInvoker(() => { this.Show(); }));
				return;
			}
			this.formWait.Visible = true;
		}

		public void Hide()
		{
			if (this.formWait == null || this.formWait.IsDisposed)
			{
				return;
			}
			if (formWait.InvokeRequired)
			{
				formWait.Invoke(new MethodInvoker(() => { this.Hide(); }));
				return;
			}
			this.formWait.Visible = false;
			// it's mandatory otherwise, the form is not redrawn (client area) on Form.Visible = true (method Show)
			Application.DoEvents();
		}

		/// <summary>
		/// Closing ends ShowDialog, which lets the dialog thread finish.
		/// </summary>
		public void Close()
		{
			if (this.formWait == null || this.formWait.IsDisposed)
			{
				return;
			}
			this.formWait.CloseWhenShown = true;
			if (formWait.InvokeRequired)
			{
				formWait.Invoke(new MethodInvoker(() => { this.Close(); }));
				return;
			}
			// Not shown yet: the dialog thread closes it once shown (Mono disposes a form closed before
			// it has its window, and the dialog thread would then wait for ever on it).
			if (!this.formWait.IsHandleCreated)
			{
				return;
			}
			this.formWait.Close();
		}
	}
}
