using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace DncnetPlugin
{
	/// <summary>
	/// Shows the wait cursor while an instance is alive.
	/// </summary>
	///	<example>
	/// -example code -
	///	using(new Hourglass())
	///	{	// do lengthy operation
	///	}
	/// </example>
	///	<remarks>
	/// Since Dispose() is declared, we can use the HourGlass as a context like above.
	/// Beware that the HourGlass==null, so hour.Member is forbidden.
	/// </remarks>
	internal class HourGlass : IDisposable
	{
		///
		/// <summary>
		/// Constructor class
		/// </summary>
		///	<remarks>
		/// Creates a new instance of the Hourglass class and automatically shows
		/// the wait cursor for the application.
		/// </remarks>
		/// 
		public HourGlass()
		{
			// Creating an instance shows the wait cursor at once, so wrap the long work in a using
			// block.
			Enabled = true;
		}
		//--------------------------------------------------------
		///
		/// <summary>
		///  Called when the Hourglass instance is destroyed
		/// </summary>
		///	<remarks>
		///  A nice simple public method inherited from IDisposable,
		///  allowing us to clean up any resources used by Hourglass
		///  and revert to default wait cursor for the application. 
		/// </remarks>
		public void Dispose()
		{
			// Dispose always turns the wait cursor off, even if it was already on before this
			// instance was created.
			Enabled = false;
		}
		//--------------------------------------------------------

		// Whether to show the wait cursor 
		// (hide it when calling Dispose())
		///
		/// <value>
		///	Enabled or disabled the Hourglass wait cursor
		/// </value>
		///	<remarks>
		/// When the Enabled property is true, display the Hourglass
		/// wait cursor.  When Enabled is false, if the cursor has been
		/// changed to the hourglass, then change it back to the default
		/// wait cursor.  The Application.UseWaitCursor returns true
		/// when the Hourglass wait cursor is visible.
		/// </remarks>
		///
		public bool Enabled
		{
			get
			{
				return Application.UseWaitCursor;
			}

			set
			{
				// Setting the same value again does nothing, so nested instances do not send extra
				// messages.
				if (value == Application.UseWaitCursor)
				{
					return;
				}
				// This changes the cursor for every form in the application, not just one form.
				Application.UseWaitCursor = value;

				// need to refresh the active form appearance
				Form form1 = Form.ActiveForm;
				// Message 0x20 with lParam 1 asks the active form to set its cursor again now,
				// rather than waiting for the mouse to move.
				if (form1 != null)
				{
					IntPtr handle = form1.Handle;
					SendMessage(form1.Handle, 0x20, form1.Handle, (IntPtr)1);
				}
			}
		}

		[DllImport("user32.dll", EntryPoint = "SendMessage")]
		private static extern IntPtr SendMessage(IntPtr hWnd, int msg, IntPtr wp, IntPtr lp);
	}
}
