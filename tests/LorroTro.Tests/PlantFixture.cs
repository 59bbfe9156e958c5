using System;
using System.Configuration;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using brideRia;
using Tests.Common;

namespace LorroTro.Tests
{
    /// <summary>
    /// The host as Program.Main leaves it once the licence check has passed: the plugin's configuration
    /// (config/) and sample data (LorroTro/sample) in a temp folder, the SQL Server and plant server
    /// stand-ins on free ports, brideRia's Globals from config.ini, and the plugin loaded by the host's
    /// own PluginsManager and AvailablePlugin, shown in a form.
    /// </summary>
    public sealed class PlantFixture : PlantFixtureBase
    {
        public MainEntreprise Entreprise;

        public PlantFixture() : base("dradenor")
        {
            string sample = Path.Combine(Repo, "LorroTro", "sample");
            Directory.CreateDirectory(Path.Combine(Root, "documents", "Document"));
            // The documents folder relative to the working folder, as the sample ini gives it; the breakdown program of the
            // disconnected machines is a script of the test.
            Ini("DradenorPlugin.ini", "DOCUMENTSPATH", Uri.UnescapeDataString(new Uri(Environment.CurrentDirectory + "/").MakeRelativeUri(new Uri(Path.Combine(Root, "documents"))).ToString()),
                "BREAKDOWNFORDISCONNECTEDMACHINES", "TRUE", "BREAKDOWNFORDISCONNECTEDMACHINESEXENAME", Path.Combine(Root, "Breakdown.sh"));
            Ini("brideRia.ini", "LANGUAGE", "E", "ICAMUSERS", "TRUE");
            StartSql();
            foreach (string batch in Regex.Split(File.ReadAllText(Path.Combine(sample, "dradenor_sample.sql")), @"^GO\s*$", RegexOptions.Multiline).Where(b => b.Trim().Length > 0))
                Execute(batch);
            StartIcam();

            InitGlobals(User);
            // Signed in as the seed user "default" (MmsRight 3 from the sample data), as the host's login leaves it.
            var userManager = typeof(PluginsManager).Assembly.GetType("brideRia.UserManager");
            userManager.GetField("ICAMUsers").SetValue(null, brideRia.Enumerations.UserType.TRUE); // as MainForm takes it from ICAMUSERS
            userManager.GetProperty("LoggedUser", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic)
                .SetValue(null, Activator.CreateInstance(typeof(PluginsManager).Assembly.GetType("brideRia.InternalUser"), 1, "default", "", true, Guid.Empty));
            var entreprise = Entreprise = SamplePlant();
            // The host's configuration holds the EF6 connection string of the plugin (brideRia.exe.config); the test runner's does not.
            var connections = ConfigurationManager.ConnectionStrings;
            typeof(ConfigurationElement).GetField("readOnly", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(connections, false);
            connections.Add(new ConnectionStringSettings("DRADENOR_Entities", "metadata=res://*/DRADENOR_Model.csdl|res://*/DRADENOR_Model.ssdl|res://*/DRADENOR_Model.msl;provider=System.Data.SqlClient;provider connection string=\"" + Sql + ";MultipleActiveResultSets=True\"", "System.Data.EntityClient"));
            LoadPlugin("LorroTro", "DradenorPlugin.dll", entreprise, "E");
            Pm.MainEventOccurs(syreTix.VIcamNetPlugin.LOADED);
            Pm.PluginSelected(Plugin);
        }

        /// <summary>Shows a tab (a parameter sub-tab too) and reloads it as F5 does.</summary>
        public void Tab(string name)
        {
            var page = Find<TabPage>(name);
            ((TabControl)page.Parent).SelectedTab = page;
            if (page.Parent.Parent is TabPage) ((TabControl)page.Parent.Parent.Parent).SelectedTab = (TabPage)page.Parent.Parent;
            var ui = Plugin.Instance.MainUserControl;
            ui.GetType().GetMethod("LoadSpecificTab", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(ui, null);
            Application.DoEvents();
        }

        /// <summary>Sets a static setting of the plugin's Globals (as its ini would).</summary>
        public void Global(string name, object value)
        {
            Plugin.Instance.GetType().Assembly.GetType("LorroTro.Globals").GetProperty(name, BindingFlags.Static | BindingFlags.NonPublic).SetValue(null, value);
        }

        /// <summary>Fills text boxes of the next dialog and presses its OK button.</summary>
        public static void OnDialogOk(params string[] nameValues)
        {
            OnDialog(form =>
            {
                for (int i = 0; i < nameValues.Length; i += 2)
                    form.Controls.Find(nameValues[i], true)[0].Text = nameValues[i + 1];
                ((Button)form.Controls.Find("BtnOk", true).FirstOrDefault() ?? (Button)form.AcceptButton).PerformClick();
            });
        }

        void Execute(string sql)
        {
            using (var c = new SqlConnection(Sql))
            {
                c.Open();
                new SqlCommand(sql, c).ExecuteNonQuery();
            }
        }
    }
}
