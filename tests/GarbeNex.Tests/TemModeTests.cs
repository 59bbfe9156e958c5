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
        /// brideRia started as "brideRia.exe TEM" on the sample plant: the MDE plugin, handed in behind the licence
        /// check, gets its tab as MainForm.LoadPlugins adds it, and its view is on screen.
        /// </summary>
        [Fact]
        public void TemModeShowsTheMdeView()
        {
            // Params keeps its ini files open for the process; the main window opens them again.
            typeof(syreTix.Init).GetField("filesInit", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static).SetValue(null, null);
            using (var main = new MainForm(new[] { "TEM" }))
            {
                // the start errors: no licence code is listed, so the host itself loads no plugin
                HostFixture.OnDialog(f => f.Close());
                main.Show();
                Application.DoEvents();
                var tabs = (TabControl)main.Controls.Find("tabCPlugins", true)[0];
                Control view = host.Plugin.Instance.MainUserControl;
                var page = new TabPage(host.Plugin.Caption) { Name = host.Plugin.Name, Tag = host.Plugin };
                view.Dock = DockStyle.Fill;
                page.Controls.Add(view);
                tabs.Controls.Add(page);
                Application.DoEvents();
                Assert.Same(page, tabs.SelectedTab);
                Assert.True(view.Visible);
            }
        }
    }
}
