/*
 * Fills the left list with the menu entries of a MenuCode; each choice there reloads the right
 * list with that entry's sub-entries. OK stays disabled until the choice is complete.
 * ShowDialog(state, cause, code, ...) preselects the current cause, runs the dialog once and turns
 * the selection into a code and a label.
 */
using System.Linq;
using System.Windows.Forms;

namespace GarbeNex
{
    /// <summary>
    /// Choice of the cause of a state from its menu (Menu/Mainmenu&lt;code&gt;.txt and
    /// Submenu&lt;code&gt;_&lt;n&gt;.txt). ShowDialog returns entry * 100 + sub-entry (305 = entry 3,
    /// sub-entry 5; 300 = entry 3 alone), or -1 when cancelled; reason gets the chosen label(s).
    /// </summary>
    public class FormSubMenus : Form
    {
        private ListBox lstMenu = new ListBox { Left = 8, Top = 8, Width = 260, Height = 260, Name = "lstMenu" };
        private ListBox lstSubMenu = new ListBox { Left = 276, Top = 8, Width = 260, Height = 260, Name = "lstSubMenu" };
        private Button btnOk = new Button { Left = 380, Top = 276, DialogResult = DialogResult.OK, Name = "btnOk" };
        private Button btnCancel = new Button { Left = 461, Top = 276, DialogResult = DialogResult.Cancel, Name = "btnCancel" };

        public FormSubMenus()
        {
            btnOk.Text = Globals.Lang.GetMsg("btnOk");
            btnCancel.Text = Globals.Lang.GetMsg("btnCancel");
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = false;
            ClientSize = new System.Drawing.Size(544, 308);
            Controls.AddRange(new Control[] { lstMenu, lstSubMenu, btnOk, btnCancel });
            AcceptButton = btnOk;
            CancelButton = btnCancel;
            lstMenu.DisplayMember = lstSubMenu.DisplayMember = "Libelle";
            // Sub-entries are cleared on every change. OK is enabled at once for an entry with no
            // submenu; for an entry with a submenu it stays off until a sub-entry is picked, since
            // the list was just cleared.
            lstMenu.SelectedIndexChanged += (s, e) =>
            {
                MdeMenu menu = lstMenu.SelectedItem as MdeMenu;
                lstSubMenu.Items.Clear();
                if (menu != null && menu.SubMenu != null)
                    lstSubMenu.Items.AddRange(menu.SubMenu.Values.ToArray());
                btnOk.Enabled = menu != null && (menu.SubMenu == null || lstSubMenu.SelectedItem != null);
            };
            lstSubMenu.SelectedIndexChanged += (s, e) => btnOk.Enabled = lstSubMenu.SelectedItem != null;
        }

        public int ShowDialog(int state, int cause, int code, MenuCode menuCode, out string reason)
        {
            // The form is disposed on return, so each instance serves one call.
            using (this)
            {
                Text = Globals.Lang.GetMsg("FormTEMConfigTitle") + " " + code;
                lstMenu.Items.AddRange(menuCode.Values.ToArray());
                btnOk.Enabled = false;
                // Le motif en cours est présélectionné quand la machine est déjà dans cet état.
                if (state == code && cause > 0 && cause < 1000)
                {
                    // A cause above 99 splits into entry cause / 100 and sub-entry cause % 100, so
                    // 412 gives entry 4 and sub-entry 12. A cause from 1 to 99 selects the entry
                    // alone.
                    lstMenu.SelectedItem = menuCode.Values.FirstOrDefault(m => m.Code == (cause > 99 ? cause / 100 : cause));
                    // Selecting the entry first fires SelectedIndexChanged, which fills
                    // lstSubMenu, so the sub-entry can be looked up right after.
                    if (cause > 99)
                        lstSubMenu.SelectedItem = lstSubMenu.Items.Cast<MdeMenu>().FirstOrDefault(m => m.Code == cause % 100);
                }
                reason = string.Empty;
                MdeMenu menu = lstMenu.SelectedItem as MdeMenu;
                // The entry is read again after the dialog because the user may have changed it;
                // cancel, or no entry selected, gives -1.
                if (ShowDialog() != DialogResult.OK || (menu = lstMenu.SelectedItem as MdeMenu) == null)
                    return -1;
                MdeMenu subMenu = lstSubMenu.SelectedItem as MdeMenu;
                reason = menu.Libelle + (subMenu != null ? " / " + subMenu.Libelle : string.Empty);
                return menu.Code * 100 + (subMenu != null ? subMenu.Code : 0);
            }
        }
    }
}
