using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using brideRia;
using Tests.Common;

namespace TmsnetPlugin.Tests
{
    /// <summary>
    /// The host as Program.Main leaves it once the licence check has passed: the sample plant
    /// (config/, db/tms.sql rows) in a temp folder, the SQL Server and plant server
    /// stand-ins on free ports, brideRia's Globals from config.ini, and the plugin loaded by the host's
    /// own PluginsManager and AvailablePlugin, shown in a form with machine M01 selected.
    /// </summary>
    public sealed class PlantFixture : PlantFixtureBase
    {
        public PlantFixture() : base("tmsnet")
        {
            Ini("TMSRenvevik.ini", "DIRECTORIESKITTOOLSFILE", Path.Combine(Config, "kits"));
            StartSql();
            DbName(Path.Combine("plant", "Server1", "BDENETSERVER.dbparams"), "icamnet");
            StartIcam();

            InitGlobals(User);
            var entreprise = SamplePlant();

            LoadPlugin("TmsnetPlugin", "TmsnetPlugin.dll", entreprise, "F");
            Pm.MainEventOccurs(syreTix.VIcamNetPlugin.LOADED);
            Pm.PluginSelected(Plugin);
            Select(Machine("M01"));
        }

        /// <summary>The TMS tab shown, then the object selected in the tree.</summary>
        public void Select(object obj)
        {
            Pm.PluginSelected(Plugin);
            Pm.ObjectSelected(new TreeNode { Tag = obj });
        }

        public System.Collections.IEnumerable Objects(string list) { return Find<CtlToolList>(list).OlvToolData.Objects; }

        /// <summary>Left click in a row's cell, as the list receives it.</summary>
        public void Click(string list, object model, string column)
        {
            var olv = Find<CtlToolList>(list).OlvToolData;
            var item = olv.ModelToItem(model);
            int x = item.GetBounds(ItemBoundsPortion.Entire).Left;
            foreach (ColumnHeader c in olv.Columns.Cast<ColumnHeader>().OrderBy(c => c.DisplayIndex).TakeWhile(c => c.Name != column))
                x += c.Width;
            var r = item.Bounds;
            typeof(Control).GetMethod("OnMouseClick", BindingFlags.Instance | BindingFlags.NonPublic)
                .Invoke(olv, new object[] { new MouseEventArgs(MouseButtons.Left, 1, x + 4, r.Top + r.Height / 2, 0) });
        }

        public System.Drawing.Color RowColor(string list, object model)
        {
            return Find<CtlToolList>(list).OlvToolData.ModelToItem(model).BackColor;
        }

        public ToolStripItem MenuItem(string name)
        {
            var items = Find<MenuStrip>("mainMenu").Items.Cast<ToolStripItem>();
            items = items.Concat(items.OfType<ToolStripMenuItem>().SelectMany(m => m.DropDownItems.Cast<ToolStripItem>()));
            return items.First(i => i.Name == name);
        }

        public string UserParam(string name)
        {
            return File.ReadAllLines(Path.Combine(User, "TmsnetPlugin.ini")).Where(l => l.StartsWith(name + "=")).Select(l => l.Substring(name.Length + 1).Trim()).FirstOrDefault();
        }
    }
}
