/*
 * Lets any WinForms control accept dropped files as a copy. Attach and Dettach wire the control's
 * drag events to one check, IsDragAllowed, which decides the drag effect on enter, over and drop.
 * That check asks DragDropRight subscribers for permission each time. Only drops that pass it are
 * forwarded through DragDropFiles.
 */
using System;
using System.Windows.Forms;

namespace DncnetPlugin {
	internal class DragDropDocImg {

		public enum DragDropDocImgType {
			DOC = 0,
			IMG = 1
		}

		/// <summary>
		/// Raised with the original drag arguments; the file paths can be read from them with
		/// GetData.
		/// </summary>
		public event DragDropFilesHandler DragDropFiles;
		public event DragDropRightHandler DragDropRight;

		public DragDropDocImg(DragDropDocImgType docImgType) {
			this.DocImgType = docImgType;
		}

		public string[] Files {
			get;
			set;
		}

		public DragDropDocImgType DocImgType {
			get;
			private set;
		}

		public void Attach(Control ctrl) {
			ctrl.AllowDrop = true;
			ctrl.DragEnter += this.DragEnter;
			ctrl.DragOver += this.DragOver;
			ctrl.DragDrop += this.DragDrop;
		}

		public void Dettach(Control ctrl) {
			ctrl.DragDrop -= this.DragDrop;
			ctrl.DragOver -= this.DragOver;
			ctrl.DragEnter -= this.DragEnter;
			ctrl.AllowDrop = false;
		}

		#region IDataObject specifications handling
		public bool IsDataPresent(IDataObject dataObj) {
			bool result = false;
			if (dataObj != null) {
				// Only the file-drop format is accepted, without automatic conversion from other
				// formats.
				result = dataObj.GetDataPresent(DataFormats.FileDrop, false);
			}
			return result;
		}

		public string[] GetData(IDataObject dataObj) {
			string[] result = null;
			if (dataObj != null) {
				result = dataObj.GetData(DataFormats.FileDrop, false) as string[];
			}
			return result;
		}
		#endregion

		public delegate void DragDropFilesHandler(object sender, DragEventArgs eventArgs);
		public delegate void DragDropRightHandler(object sender, DragDropRightEventArgs eventArgs);

		#region UI Event Handlers
		private void DragDrop(object sender, DragEventArgs eventArgs) {
			// Permission and data are checked again at drop time, because the right may change
			// during the drag.
			if (this.IsDragAllowed(sender, eventArgs)) {
				if (this.DragDropFiles != null) {
					this.DragDropFiles(this, eventArgs);
				}
			}
		}

		private void DragOver(object sender, DragEventArgs eventArgs) {
			this.IsDragAllowed(sender, eventArgs);
		}

		private void DragEnter(object sender, DragEventArgs eventArgs) {
			this.IsDragAllowed(sender, eventArgs);
		}

		/// <summary>
		/// The effect is Copy only when the sender is a Control, permission is granted, file-drop
		/// data is present and the source allows Copy; every other case sets None. With no
		/// DragDropRight subscriber, permission defaults to granted.
		/// </summary>
		private bool IsDragAllowed(object sender, DragEventArgs eventArgs) {
			bool result = false;
			if (!(sender is Control)) {
				eventArgs.Effect = DragDropEffects.None;
			} else {
				bool hasRight = true;
				if (this.DragDropRight != null) {
					DragDropRightEventArgs eArgs = new DragDropRightEventArgs();
					// With several subscribers, each gets the same args, so the last one to set
					// HasRight decides.
					this.DragDropRight(this, eArgs);
					hasRight = eArgs.HasRight;
				}
				if (hasRight) {
					try {
						if (this.IsDataPresent(eventArgs.Data) && (eventArgs.AllowedEffect & DragDropEffects.Copy) == DragDropEffects.Copy) {
							eventArgs.Effect = DragDropEffects.Copy;
							result = true;
						} else {
							eventArgs.Effect = DragDropEffects.None;
						}
					} catch {
						eventArgs.Effect = DragDropEffects.None;
						result = false;
					}
				} else {
					eventArgs.Effect = DragDropEffects.None;
				}
			}
			return result;
		}
		#endregion
	}

	internal class DragDropRightEventArgs : EventArgs {
		public DragDropRightEventArgs() {
			// Default false means a subscriber must set HasRight to true to allow the drop.
			this.HasRight = false;
		}

		public bool HasRight {
			get;
			set;
		}
	}
}
