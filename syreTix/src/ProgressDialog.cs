/*
 * Builds a fresh window on each Show from Title, Modal, CancelButton, CompactPaths and Marquee, so
 * these must be set before Show; changing them afterwards does not alter the shown window. Line1
 * and Line2 write straight into the labels. The caller polls HasUserCancelled, since the Cancel
 * button only sets that flag and leaves the window open. Close re-enables a disabled owner and
 * drops the form.
 */
using System.Drawing;
using System.Windows.Forms;

namespace syreTix
{
    /// <summary>
    /// A progress window with two text lines, shown while work runs elsewhere: Show returns at
    /// once; with Modal the owner is disabled until Close.
    /// </summary>
    public class ProgressDialog
    {
        private Form form;
        private Label lblLine1, lblLine2;
        private ProgressBar progressBar;
        private Button btnCancel;
        private IWin32Window fOwner;

        public string Title { get; set; }
        public bool Modal { get; set; }
        public bool CancelButton { get; set; }
        /// <summary>Lines too long for the window end with an ellipsis.</summary>
        public bool CompactPaths { get; set; }
        public bool Marquee { get; set; }
        public bool HasUserCancelled { get; private set; }

        /// <summary>
        /// Before the first Show the labels do not exist: the getter returns null and a set value
        /// is dropped.
        /// </summary>
        public string Line1 { get { return lblLine1 != null ? lblLine1.Text : null; } set { if (lblLine1 != null) lblLine1.Text = value; } }
        public string Line2 { get { return lblLine2 != null ? lblLine2.Text : null; } set { if (lblLine2 != null) lblLine2.Text = value; } }

        public void Show(IWin32Window owner)
        {
            fOwner = owner;
            form = new Form { Text = Title ?? string.Empty, FormBorderStyle = FormBorderStyle.FixedDialog, ControlBox = false, ShowInTaskbar = false,
                StartPosition = FormStartPosition.CenterParent, ClientSize = new Size(400, 110) };
            lblLine1 = new Label { Bounds = new Rectangle(10, 10, 380, 18), AutoEllipsis = CompactPaths };
            lblLine2 = new Label { Bounds = new Rectangle(10, 32, 380, 18), AutoEllipsis = CompactPaths };
            progressBar = new ProgressBar { Bounds = new Rectangle(10, 55, 380, 16), Style = Marquee ? ProgressBarStyle.Marquee : ProgressBarStyle.Continuous };
            form.Controls.AddRange(new Control[] { lblLine1, lblLine2, progressBar });
            if (CancelButton)
            {
                btnCancel = new Button { Bounds = new Rectangle(315, 78, 75, 25), Text = "Cancel" };
                // Once true, the flag stays true for the life of this object.
                btnCancel.Click += (s, e) => HasUserCancelled = true;
                form.Controls.Add(btnCancel);
            }
            if (Modal && owner is Control)
                ((Control)owner).Enabled = false;
            form.Show(owner);
        }

        public void Close()
        {
            // Modal is read again here, so the owner is re-enabled only if Modal is still true at
            // Close; a second call just re-enables it again.
            if (Modal && fOwner is Control)
                ((Control)fOwner).Enabled = true;
            if (form != null)
            {
                form.Close();
                form = null;
            }
        }
    }
}
