/*
 * Modal picker that lists users, optionally narrowed to one group. Choosing a group in the combo
 * box refills the list box from DBAccess, and the OK button or a double-click on a user closes the
 * form with OK. The caller then reads the chosen login name through getUserSelected.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using brideRia;

namespace TmsnetPlugin
{
    /// <summary>
    /// Choix de l'utilisateur qui valide un traitement (VALIDATIONWITHANOTHERUSER) : groupe puis
    /// utilisateur.
    /// </summary>
    public class FormChooseUser : Form
    {
        private readonly ComboBox cbGroup = new ComboBox { Name = "cbGroup", DropDownStyle = ComboBoxStyle.DropDownList, Dock = DockStyle.Top };
        private readonly ListBox lbUsers = new ListBox { Name = "lbUsers", Dock = DockStyle.Fill };

        public FormChooseUser()
        {
            Name = "FormChooseUser";
            Text = Globals.Lang.GetMsg("FormChooseUser");
            Size = new System.Drawing.Size(300, 400);
            StartPosition = FormStartPosition.CenterParent;
            Button btnOk = new Button { Name = "btnOk", Text = "OK", Dock = DockStyle.Bottom, DialogResult = DialogResult.OK };
            Controls.Add(lbUsers);
            Controls.Add(cbGroup);
            Controls.Add(btnOk);
            AcceptButton = btnOk;

            // The empty first entry is not a GroupItem, so FillUsers treats it as all users.
            cbGroup.Items.Add(string.Empty);
            foreach (T_UserGroup group in DBAccess.GetGroups())
                cbGroup.Items.Add(new GroupItem(group));
            cbGroup.SelectedIndexChanged += (s, e) => FillUsers();
            // The handler is attached just above, so this assignment raises it and the list shows
            // every user when the form opens.
            cbGroup.SelectedIndex = 0;
            // A double-click on empty space closes nothing. Only a click on an actual user does.
            lbUsers.DoubleClick += (s, e) => { if (lbUsers.SelectedItem != null) DialogResult = DialogResult.OK; };
        }

        private void FillUsers()
        {
            GroupItem item = cbGroup.SelectedItem as GroupItem;
            List<T_User> users = item == null ? DBAccess.GetUsers() : DBAccess.GetUsersFromGroup(item.Group.ID);
            lbUsers.Items.Clear();
            foreach (T_User user in users)
                lbUsers.Items.Add(user.Utilisateur);
        }

        public string getUserSelected()
        {
            // This returns null when no user is highlighted. The OK button does not require a
            // selection, so callers must check the value even after OK.
            return lbUsers.SelectedItem as string;
        }

        private class GroupItem
        {
            public readonly T_UserGroup Group;
            public GroupItem(T_UserGroup group) { Group = group; }
            public override string ToString() { return Group.Name; }
        }
    }
}
