using System.Data.SqlClient;
using System.IO;
using System.Windows.Forms;
using brideRia;
using Tests.Common;
using Xunit;

namespace AlraLio.Tests
{
    /// <summary>
    /// The host once the licence check has passed: the sample configuration (config/) with the test's documents
    /// and notes.sql rows (AlraLio/sample), the stand-ins, brideRia's Globals, and the plugin loaded by the
    /// host's PluginsManager and AvailablePlugin, shown in a form with machine M01 selected.
    /// </summary>
    public sealed class PlantFixture : PlantFixtureBase
    {
        public PlantFixture() : base("alralio", "AlraLio", "EvderexPlugin.dll")
        {
            string sample = Path.Combine(Repo, "AlraLio", "sample"), docs = Path.Combine(Root, "documents");
            Copy(Path.Combine(Config, "documents"), docs);
            Copy(Path.Combine(sample, "documents"), docs);
            // brideRia runs in its folder (start.sh); DOCUMENTSPATH relative to it, as in the sample configuration
            System.Environment.CurrentDirectory = Root;
            Ini("EvderexPlugin.ini", "DOCUMENTSPATH", "documents");
            StartSql();
            DbName(Path.Combine("plant", "Server1", "dncnetclient.dbparams"), "icamnet");
            using (var c = new SqlConnection(Sql))
            {
                c.Open();
                var cmd = new SqlCommand(File.ReadAllText(Path.Combine(sample, "notes.sql")), c);
                cmd.Parameters.AddWithValue("@BINDIR", Plant);
                cmd.ExecuteNonQuery();
            }
            StartIcam();

            InitGlobals(User);
            var entreprise = SamplePlant();

            LoadPlugin("AlraLio", "EvderexPlugin.dll", entreprise, "F");
            Pm.MainEventOccurs(syreTix.VIcamNetPlugin.LOADED);
            Pm.PluginSelected(Plugin);
            Select(Machine("M01"));
        }

        public void Select(object obj) { Pm.ObjectSelected(new TreeNode { Tag = obj }); }
    }

    [CollectionDefinition("plant")]
    public class PlantCollection : ICollectionFixture<PlantFixture> { }
}
