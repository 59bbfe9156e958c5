using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace brideRia.Tests
{
    /// <summary>The sample plant with ICAMUSERS=TRUE: users, groups and rights in the database.</summary>
    public sealed class UsersFixture : PlantFixture
    {
        public UsersFixture() : base("TRUE") { }
    }

    [CollectionDefinition("users")]
    public class UsersCollection : ICollectionFixture<UsersFixture> { }

    [Collection("users")]
    public class UserTests
    {
        readonly UsersFixture plant;
        const BindingFlags Any = BindingFlags.NonPublic | BindingFlags.Instance;

        public UserTests(UsersFixture plant)
        {
            this.plant = plant;
        }

        static T Get<T>(object owner, string field)
        {
            return (T)owner.GetType().GetField(field, Any).GetValue(owner);
        }

        UserManagerCtl Ctl { get { return plant.Find<UserManagerCtl>("userManagerCtl1"); } }

        /// <summary>A command of the tab's context menus (the tag its menu items carry).</summary>
        void Command(params string[] tag)
        {
            typeof(UserManagerCtl).GetMethod("ContextMenuDroitItem_Click", Any).Invoke(Ctl, new object[] { new ToolStripMenuItem { Tag = string.Join("<NEXT_ELEMENT>", tag) }, null });
            Pace();
        }

        /// <summary>A user's pace: the tab's refresh timers (50 ms) run before the next action.</summary>
        static void Pace()
        {
            System.Threading.Thread.Sleep(100);
            Application.DoEvents();
        }

        /// <summary>Fills the tab's editor (userEditCtl, groupEditCtl) and presses OK.</summary>
        void Edit(string editor, params string[] tagValues)
        {
            var edit = (syreTix.EditCtl)typeof(UserManagerCtl).GetField(editor, Any).GetValue(Ctl);
            for (int i = 0; i < tagValues.Length; i += 2)
                edit.Items[tagValues[i]].setValueString(tagValues[i + 1]);
            typeof(syreTix.EditCtl).GetMethod("doFinishMyJob", Any).Invoke(edit, new object[] { false });
            Pace();
        }

        /// <summary>Answers the next sign-in dialog.</summary>
        static void SignIn(string user, string password)
        {
            PlantFixture.OnDialog(f =>
            {
                if (user != null) f.Controls["tblUser"].Text = user;
                f.Controls["tblPassword"].Text = password;
                ((Button)f.Controls["btnOk"]).PerformClick();
            });
        }

        /// <summary>A user (password = name) in a new group, written as the tab writes them.</summary>
        static void UserInGroup(string user, string group)
        {
            UserManager.AddUser(user, user, System.Guid.Empty, true);
            UserManager.AddUserGroup(group, "");
            UserManager.AddUserToGroup(UserManager.GetUser(user), UserManager.GetGroup(group), out bool added);
        }

        MainServeur Server1 { get { return plant.Field<MainEntreprise>("entreprise").ServeurList.First(s => s.Name == "Server1"); } }

        /// <summary>
        /// User > Login with the seed user: its group's UsrRight 3 is read through the rights query;
        /// a user in no group gets none; Logout falls back to the "default" account.
        /// </summary>
        [Fact]
        public void SeedUserSignsInWithItsRights()
        {
            SignIn("default", "default");
            plant.Field<ToolStripMenuItem>("tsmiLogin").PerformClick();
            Assert.Equal("default", UserManager.LoggedUser.Utilisateur);
            Assert.Equal(3, Server1.UsrRightLevel);

            UserManager.AddUser("op0", "op0", System.Guid.Empty, true);
            SignIn("op0", "op0");
            plant.Field<ToolStripMenuItem>("tsmiLogin").PerformClick();
            Assert.Equal("op0", UserManager.LoggedUser.Utilisateur);
            Assert.Equal(-1, Server1.UsrRightLevel);
            plant.Field<ToolStripMenuItem>("tsmiLogout").PerformClick();
            Assert.Equal("default", UserManager.LoggedUser.Utilisateur);
        }

        /// <summary>A wrong password confirms nothing and leaves the signed user as it was.</summary>
        [Fact]
        public void WrongPasswordIsRefused()
        {
            SignIn("default", "wrong");
            Assert.Equal(UserLogin.LoginResult.LoginWrong, UserManager.Login(false, "", ""));
            Assert.Equal("default", UserManager.LoggedUser.Utilisateur);
        }

        /// <summary>
        /// A user added on the tab (MD5 password), a group added, the user put in it (confirmed by
        /// password), and the new password changed by the editor.
        /// </summary>
        [Fact]
        public void UserCreatedAndPutInAGroup()
        {
            Command("UserAdd");
            Edit("userEditCtl", "user", "op1", "password", "pw1", "passwordConfirm", "pw1");
            Command("GroupAdd");
            Edit("groupEditCtl", "groupName", "Regleurs", "groupDescription", "Regleurs");
            SignIn(null, "default");
            Command("UserAddToGroup", "op1", "Regleurs");

            InternalUser op1 = UserManager.GetUser("op1");
            Assert.True(UserManager.VerifyPassword(op1, "pw1"));
            Assert.True(UserManager.IsUserInGroup(op1, UserManager.GetGroup("Regleurs")));
            Assert.Equal(1, System.Convert.ToInt32(plant.Scalar("SELECT COUNT(*) FROM T_User_T_UserGroup l JOIN T_User u ON u.ID = l.IDUser WHERE u.Utilisateur = 'op1'")));

            Command("UserEdit", "op1");
            PlantFixture.OnDialog(f => f.Close());
            Edit("userEditCtl", "password", "pw2", "passwordConfirm", "pw2");
            Assert.Equal("6d5779b9b85bd4f11e44c9772e0de602", plant.Scalar("SELECT Password FROM T_User WHERE Utilisateur = 'op1'"));
        }

        /// <summary>A user taken out of a group and removed; the group renamed, then removed.</summary>
        [Fact]
        public void UserAndGroupRemoved()
        {
            UserInGroup("op3", "Fraiseurs");
            SignIn(null, "default");
            Command("UserRemoveFromGroup", "op3", "Fraiseurs");
            Assert.False(UserManager.IsUserInGroup(UserManager.GetUser("op3"), UserManager.GetGroup("Fraiseurs")));
            SignIn(null, "default");
            Command("UserRemove", "op3");
            Assert.Null(UserManager.GetUser("op3"));
            Command("GroupEdit", "Fraiseurs");
            Edit("groupEditCtl", "groupName", "Fraiseurs 5 axes");
            SignIn(null, "default");
            Command("GroupRemove", "Fraiseurs 5 axes");
            Assert.Null(UserManager.GetGroup("Fraiseurs 5 axes"));
            Assert.Null(UserManager.GetGroup("Fraiseurs"));
        }

        /// <summary>
        /// DNC right 2 given to a group, then limited to machine M01 (machine-dependent rights): its
        /// member gets it there after sign-in, and none on M02.
        /// </summary>
        [Fact]
        public void MachineRightGivenToAGroup()
        {
            UserInGroup("op2", "Tourneurs");
            SignIn(null, "default");
            Command("ChangeRight", "2", "DncRight", "Tourneurs");
            Assert.Equal(2, UserManager.GroupRightForFeature(UserManager.GetGroup("Tourneurs"), "DncRight", out string machines));

            // User > UserManagement, groups page: the group, its DNC right, then machine M01 alone
            plant.Field<ToolStripMenuItem>("tsmiUserManagement").PerformClick();
            Get<TabControl>(Ctl, "tabControlUserGroupFeature").SelectedIndex = 1;
            Pace();
            Get<ListView>(Ctl, "ListViewGroups").Items.Cast<ListViewItem>().First(i => i.Text == "Tourneurs").Selected = true;
            Pace();
            Get<ListView>(Ctl, "listViewFeaturesForGroup").Items.Cast<ListViewItem>().First(i => i.Text == "DncRight").Selected = true;
            Pace();
            var dependMachine = Get<UserManagerDependMachineCtl>(Ctl, "userManagerDependMachineCtl1");
            Get<ListView>(dependMachine, "listViewMachines").Items.Cast<ListViewItem>().First(i => (string)i.Tag == "Server1/M01").Checked = true;
            SignIn(null, "default");
            typeof(UserManagerDependMachineCtl).GetMethod("doSave", Any).Invoke(dependMachine, null);
            Assert.Equal("Server1/M01", plant.Scalar("SELECT ConcernedMachines FROM T_UserGroupFeatureRight r JOIN T_UserGroup g ON g.ID = r.IDUserGroup WHERE g.Name = 'Tourneurs'"));

            SignIn("op2", "op2");
            plant.Field<ToolStripMenuItem>("tsmiLogin").PerformClick();
            Assert.Equal(2, Server1.MachineList.First(m => m.Name == "M01").DncRightLevel);
            Assert.Equal(-1, Server1.MachineList.First(m => m.Name == "M02").DncRightLevel);
            plant.Field<ToolStripMenuItem>("tsmiLogout").PerformClick();
        }

        /// <summary>The user report (HTML) and the user/group report (CSV) are written to UserDataPath and opened.</summary>
        [Fact]
        public void ReportsWrittenToUserDataPath()
        {
            string html = Path.Combine(Globals.AppParams.UserDataPath, "UserReport.html"), csv = Path.Combine(Globals.AppParams.UserDataPath, "UserGroupReport.csv");
            File.Delete(html);
            File.Delete(csv);
            Command("UserReport");
            Command("UserGroupReport");
            Assert.Contains("default", File.ReadAllText(html));
            Assert.Contains("DefaultGroup", File.ReadAllText(csv));
            // the desktop's opener gets each file by its path
            Assert.True(PlantFixture.WaitFor(() => File.Exists(plant.Opened) && File.ReadAllLines(plant.Opened).Contains(csv)));
            Assert.Contains(html, File.ReadAllLines(plant.Opened));
        }
    }
}
