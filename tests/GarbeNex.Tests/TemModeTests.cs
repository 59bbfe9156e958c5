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
        /// its timelines on screen. A long click on M01's header opens FormDataMachine; M01's TEM button of state 4, given a
        /// reason from its menu, sends the change, which the plant server logs in MDE_LOG.
        /// </summary>
        [Fact]
        public void TemModeShowsTheMdeView()
        {
            var db = new syreTix.DBTools(Path.Combine(host.Config, "icamnetclient.dbparams"), System.Globalization.CultureInfo.InvariantCulture);
            db.SqlNonQuery("INSERT INTO [T_Atelier] ([Name],[Position],[IDServeur]) VALUES ('Atelier1',0,1)");
            db.SqlNonQuery("INSERT INTO [T_Machine] ([Name],[Position],[IDAtelier],[IDServeur]) VALUES ('M01',0,1,1)");
            // Params keeps its ini files open for the process; the main window opens them again.
            typeof(syreTix.Init).GetField("filesInit", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, null);
            // A user who has run it before: the language chosen, the window opens where it was left (InitFormDesign moves it).
            File.WriteAllText(Path.Combine(Path.GetDirectoryName(Application.UserAppDataPath), "brideRia.ini"), "LANGUAGE=F\nTOP=88\nLEFT=88\nWIDTH=1164\nHEIGHT=698\n");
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

                // A long click (2 s) on M01's header opens its data; a short one picks it for the TEM buttons.
                var designer = (MdeDesigner)view.Controls.Find("mdeDesigner", true)[0];
                HostFixture.WaitFor(() => false, 1000); // the window laid out and drawn, as the user sees it
                var at = designer.Drawer.ListHeaderLabels.GetMachineLabelFromName("M01").RectangleF;
                var e = new MouseEventArgs(MouseButtons.Left, 1, (int)(at.X + at.Width / 2), (int)(at.Y + at.Height / 2), 0);
                Form popup = null;
                HostFixture.OnDialog(f => { popup = f; f.Close(); });
                foreach (int hold in new[] { 2000, 0 })
                    foreach (string ev in new[] { "OnMouseMove", "OnMouseDown", "OnMouseUp", "OnMouseClick" })
                    {
                        if (ev == "OnMouseUp") HostFixture.WaitFor(() => false, hold);
                        typeof(Control).GetMethod(ev, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(designer, new object[] { e });
                    }
                Assert.IsType<FormDataMachine>(popup);
                // The button of state 4 with a reason of its menu: the plant server logs the change in MDE_LOG_<year>.
                HostFixture.OnDialog(f => { ((ListBox)f.Controls.Find("lstMenu", true)[0]).SelectedIndex = 0; ((Button)f.Controls.Find("btnOk", true)[0]).PerformClick(); });
                typeof(Control).GetMethod("OnClick", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(view.Controls.Find("T3", true)[0], new object[] { System.EventArgs.Empty });
                string select = "SELECT [NR] FROM [MDE_LOG_" + System.DateTime.Now.Year + "] WHERE [MACHINE_NAME] = 'M01' AND [OPERATION_CODE] = 4 AND [THEDATE] >= @d";
                Assert.True(HostFixture.WaitFor(() => { try { return host.Mde.SqlSelect(select, new[] { "@d" }, new[] { System.Data.DbType.DateTime }, new object[] { System.DateTime.Today }).Tables[0].Rows.Count == 1; } catch { return false; } }));
                plugin.Unload();
            }
        }
    }
}
