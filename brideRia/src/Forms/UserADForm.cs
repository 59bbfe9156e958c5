/*
 * The list is passed to the base form as its body, with no text rows, so it sits above OK and
 * Cancel. OnLoad fills it with directory users whose SamAcccountName is not already a key of
 * UserManager.GetUsers, sorted by DisplayName. Apply adds each ticked user with the default first
 * password.
 */
using System;
using System.Linq;
using System.Windows.Forms;

namespace brideRia
{
    /// <summary>
    /// Lists the directory users (UserAD.GetADUsers) that are not yet users of the database; the
    /// ticked ones are added as active users with their directory Guid.
    /// </summary>
    public class UserADForm : FormNameEntry
    {
        private readonly CheckedListBox clbUsers;

        public UserADForm() : this(new CheckedListBox { Name = "clbUsers", CheckOnClick = true, DisplayMember = "DisplayName" }) { }

        /// <summary>
        /// Keeps a reference to the same list instance the base form placed on the dialog.
        /// </summary>
        private UserADForm(CheckedListBox list) : base("UserADForm", list)
        {
            clbUsers = list;
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            try
            {
                var known = UserManager.GetUsers();
                clbUsers.Items.AddRange(new UserAD().GetADUsers().Where(u => !known.ContainsKey(u.SamAcccountName)).OrderBy(u => u.DisplayName).ToArray());
            }
            catch (Exception ex)
            {
                // An error while reading the users is only shown, and the dialog still opens.
                MessageBox.Show(this, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        protected override bool Apply()
        {
            foreach (UserAD user in clbUsers.CheckedItems)
            {
                if (!UserManager.AddUser(user.SamAcccountName, UserManager.DEFAULT_USER_FIRST_PASSWORD, user.Guid, true))
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_UserAdd") + " " + user.SamAcccountName, Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            // A failed AddUser only shows a message naming that account. Apply still returns true,
            // so the dialog closes.
            return true;
        }
    }
}
