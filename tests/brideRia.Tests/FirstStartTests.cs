using System.IO;
using System.Linq;
using System.Windows.Forms;
using Tests.Common;
using Xunit;

namespace brideRia.Tests
{
    /// <summary>The sample configuration on an empty database: the main window starts by asking for the company.</summary>
    public sealed class FirstStartFixture : PlantFixtureBase
    {
        public readonly MainForm Main;

        public FirstStartFixture() : base("brideria")
        {
            StartSql();
            StartIcam(false);
            Directory.CreateDirectory(Path.Combine(Application.StartupPath, "Plugins"));
            PlantFixture.ReleaseInits();
            PlantFixture.OnDialog(f => { f.Controls["tblNom"].Text = "Usine"; ((Button)f.Controls["btnOk"]).PerformClick(); });
            Main = new MainForm(new string[0]);
            Main.Show();
            Application.DoEvents();
        }

        public override void Dispose()
        {
            Main.Dispose();
            base.Dispose();
        }
    }

    public class FirstStartTests : IClassFixture<FirstStartFixture>
    {
        readonly FirstStartFixture plant;

        public FirstStartTests(FirstStartFixture plant)
        {
            this.plant = plant;
        }

        /// <summary>
        /// The README's first start in one session: company created, Company > add a server (Server1),
        /// Admin > show all groups, Company > manage the standard view > dncnet.ini (its machines, not yet stored, are
        /// listed as available) > Ok: the three machines are stored under the new server and shown.
        /// </summary>
        [Fact]
        public void FirstStartInOneSession()
        {
            TreeView tree = plant.Main.Controls.Find("tvStandard", true).OfType<TreeView>().First();
            Assert.Equal("Usine", tree.Nodes[0].Text);
            PlantTests.Answer(PlantTests.Admin, PlantTests.Ok("tblNom", "Server1", "tblBinDir", plant.Plant));
            PlantTests.Menu(plant.Main, tree.Nodes[0], "lib_0");
            ((ToolStripMenuItem)typeof(MainForm).GetField("mAfficherTousLesGroupes", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(plant.Main)).PerformClick();

            string[] available = null;
            PlantTests.Answer(PlantTests.Admin, f =>
            {
                ((Button)f.Controls.Find("BtnDncnet", true)[0]).PerformClick();
                available = ((BrightIdeasSoftware.TreeListView)f.Controls.Find("TlvAvailableMachine", true)[0]).Roots.Cast<ServerAtelierMachineModel>().Select(s => s.Name).ToArray();
                PlantTests.Answer(PlantTests.Reply(DialogResult.Yes), PlantTests.Reply(DialogResult.OK), PlantTests.Reply(DialogResult.OK));
                ((Button)f.Controls.Find("BtnOk", true)[0]).PerformClick();
            });
            PlantTests.Menu(plant.Main, tree.Nodes[0], "lib_9");
            Assert.Equal(new[] { "Server1" }, available);
            Assert.Equal(3, System.Convert.ToInt32(plant.Scalar("SELECT COUNT(*) FROM T_Machine m JOIN T_Serveur s ON s.ID = m.IDServeur WHERE s.Name = 'Server1'")));
            Assert.True(PlantFixture.WaitFor(() => tree.Nodes.Find("T01", true).Any()));
        }
    }
}
