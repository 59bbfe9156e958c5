using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace brideRia.Tests
{
    /// <summary>
    /// The sample plant with ICAMUSERS=AD and the directory account added at start: the directory (the
    /// stand-ins' users file) holds this login as "Jean Dupont" and op7 as "Paul Martin".
    /// </summary>
    public sealed class AdFixture : PlantFixture
    {
        public static readonly Guid Op7 = Guid.NewGuid();

        public AdFixture() : base("AD", f =>
        {
            File.AppendAllText(Path.Combine(f.Config, "brideRia.ini"), "\nICAMUSERSADDWINDOWSLOGIN=TRUE\n");
            string users = Path.Combine(f.Root, "directory.txt");
            File.WriteAllText(users, Environment.UserName + ";Jean Dupont;" + Guid.NewGuid() + "\nop7;Paul Martin;" + Op7 + "\n");
            Environment.SetEnvironmentVariable("ACCOUNTMANAGEMENT_USERS", users);
        }) { }
    }

    [CollectionDefinition("ad")]
    public class AdCollection : ICollectionFixture<AdFixture> { }

    [Collection("ad")]
    public class AdTests
    {
        readonly AdFixture plant;

        public AdTests(AdFixture plant)
        {
            this.plant = plant;
        }

        /// <summary>The directory account created at start is the one signed in.</summary>
        [Fact]
        public void DirectoryAccountSignedInAtStart()
        {
            Assert.Equal(Environment.UserName, UserManager.LoggedUser.Utilisateur);
        }

        /// <summary>Users > add lists the directory's users not yet known; the one ticked is added with its Guid.</summary>
        [Fact]
        public void DirectoryUserAdded()
        {
            PlantFixture.OnDialog(f =>
            {
                var list = (CheckedListBox)f.Controls["clbUsers"];
                Assert.Equal(new[] { "Paul Martin" }, list.Items.Cast<UserAD>().Select(u => u.DisplayName));
                list.SetItemChecked(0, true);
                ((Button)f.Controls["btnOk"]).PerformClick();
            });
            var ctl = plant.Find<UserManagerCtl>("userManagerCtl1");
            typeof(UserManagerCtl).GetMethod("ContextMenuDroitItem_Click", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                .Invoke(ctl, new object[] { new ToolStripMenuItem { Tag = "UserAdd" }, null });
            Assert.Equal(AdFixture.Op7.ToString(), plant.Scalar("SELECT GUID FROM T_User WHERE Utilisateur = 'op7'")?.ToString(), StringComparer.OrdinalIgnoreCase);
        }
    }
}
