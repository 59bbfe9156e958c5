/*
 * Mirrors a CustomComboBox's visibility onto another control. EvenHandler is meant for a
 * PropertyChanged subscription and copies only "Visible" changes raised by a CustomComboBox.
 */
using System.ComponentModel;
using System.Windows.Forms;

namespace AlraLio
{
	sealed class VisibilityHandler
	{
		private readonly Control control;

		public VisibilityHandler(Control control)
		{
			this.control = control;
		}

		public void EvenHandler(object sender, PropertyChangedEventArgs eventArgs)
		{
			if (sender is CustomComboBox && eventArgs.PropertyName == "Visible")
			{
				control.Visible = (sender as CustomComboBox).Visible;
			}
		}
	}
}
