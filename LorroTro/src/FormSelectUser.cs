/*
 * Lists users flagged IsMaintenanceUser as "first last", ordered by last name. OK sets UserID to
 * the chosen item's ID, and double-clicking a selected item presses OK.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace LorroTro
{
    /// <summary>
    /// Picks a maintenance user; UserID is 0 until one is chosen.
    /// </summary>
    public class FormSelectUser : FormDialogBase
    {
        private readonly ListBox LstUser = new ListBox();

        public int UserID { get; set; }

        public FormSelectUser()
        {
            Text = Msg("FormSelectUserTitle");
            AddWide(LstUser).DoubleClick += (s, e) => { if (LstUser.SelectedItem != null) { BtnOk.PerformClick(); } };
            // With nothing selected, OK stores 0 instead of setting DialogResult to None, so
            // callers have to treat 0 as no choice.
            BtnOk.Click += (s, e) => UserID = LstUser.SelectedItem != null ? ((StringIntKvp)LstUser.SelectedItem).Pair.Value : 0;
            Load += FormSelectUser_Load;
        }

        private void FormSelectUser_Load(object sender, EventArgs e)
        {
            foreach (var user in Globals.MmsConnector.MmsEntities.User.Where(u => u.IsMaintenanceUser).OrderBy(u => u.UserLastName).ToList())
                LstUser.Items.Add(new StringIntKvp(new KeyValuePair<string, int>(user.UserFirstName + " " + user.UserLastName, user.UserID)));
        }
    }
}
