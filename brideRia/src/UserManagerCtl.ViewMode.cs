/*
 * Nested enum naming the user manager control's View and Edit modes.
 */
using System.Windows.Forms;

namespace brideRia {
    partial class UserManagerCtl : UserControl {
        enum ViewMode {
            View,
            Edit
        }
    }
}
