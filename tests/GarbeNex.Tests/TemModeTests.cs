using System.IO;
using System.Reflection;
using System.Windows.Forms;
using brideRia;
using Xunit;

namespace GarbeNex.Tests
{
    [Collection("host")]
    public class TemModeTests
    {
        readonly HostFixture host;
        public TemModeTests(HostFixture host) { this.host = host; }

        /// <summary>
        /// brideRia started as "brideRia.exe TEM" on the sample plant (workshop Atelier1 with the MDE machine M01): the MDE
        /// plugin, handed in behind the licence check to the main window's own PluginsManager where MainForm.LoadPlugins
        /// loads it (inside MainForm_Load, before InitFormDesign selects the trees), gets its tab, and the TEM tree keeps
        /// its timelines on screen.
        /// </summary>
        [Fact]
        public void TemModeShowsTheMdeView()
        {
            var db = new syreTix.DBTools(Path.Combine(host.Config, "icamnetclient.dbparams"), System.Globalization.CultureInfo.InvariantCulture);
            db.SqlNonQuery("INSERT INTO [T_Atelier] ([Name],[Position],[IDServeur]) VALUES ('Atelier1',0,1)");
            db.SqlNonQuery("INSERT INTO [T_Machine] ([Name],[Position],[IDAtelier],[IDServeur]) VALUES ('M01',0,1,1)");
            // Params keeps its ini files open for the process; the main window opens them again.
            typeof(syreTix.Init).GetField("filesInit", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, null);
            AvailablePlugin plugin = null;
            using (var main = new MainForm(new[] { "TEM" }))
            {
                var tabs = (TabControl)main.Controls.Find("tabCPlugins", true)[0];
                // The window's first move comes from InitFormDesign, right after LoadPlugins.
                main.LocationChanged += (s, e) =>
                {
                    var manager = (PluginsManager)typeof(MainForm).GetField("pluginManager", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(main);
                    if (plugin != null || manager == null) return;
                    plugin = new AvailablePlugin("MainClass", "GarbeNex.MainClass", Path.Combine(HostFixture.Bin, "Plugins", "MdenetPlugin.dll"));
                    plugin.Load(manager);
                    var page = new TabPage(plugin.Caption) { Name = plugin.Name, Tag = plugin };
                    plugin.Instance.MainUserControl.Dock = DockStyle.Fill;
                    page.Controls.Add(plugin.Instance.MainUserControl);
                    tabs.Controls.Add(page);
                    manager.PluginSelected(plugin);
                };
                // the start errors: no licence code is listed, so the host itself loads no plugin
                HostFixture.OnDialog(f => f.Close());
                main.Show();
                Assert.False(main.IsDisposed);
                var view = plugin.Instance.MainUserControl as MdeTEMInterface;
                Assert.NotNull(view);
                Assert.True(view.Visible && view.Height > 0);
                Assert.Equal(1, view.MachineListCount);
                plugin.Unload();
            }
        }
    }
}
