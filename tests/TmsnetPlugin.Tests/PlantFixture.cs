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
            // ICAMUSERS=TRUE as MainForm takes it; the seed user's group holds TmsRight 3 and the user signs in.
            Scalar("INSERT INTO T_UserGroupFeature (Feature, DependMachine) VALUES ('TmsRight', 0)");
            Scalar("INSERT INTO T_UserGroupFeatureRight (IDUserGroup, IDUserGroupFeature, Droit, ConcernedMachines) SELECT g.ID, f.ID, 3, '' FROM T_UserGroup g, T_UserGroupFeature f WHERE g.Name = 'DefaultGroup' AND f.Feature = 'TmsRight'");
            UserManager.GetField("ICAMUsers").SetValue(null, brideRia.Enumerations.UserType.TRUE);
            var entreprise = SamplePlant();

            LoadPlugin("TmsnetPlugin", "TmsnetPlugin.dll", entreprise, "F");
            // As MainForm_Load: the splash closed once the plugins are loaded, then the user signs in.
            SignIn();
            Pm.MainEventOccurs(syreTix.VIcamNetPlugin.LOADED);
            Pm.PluginSelected(Plugin);
            Select(Machine("M01"));
        }

        static readonly System.Type UserManager = typeof(PluginsManager).Assembly.GetType("brideRia.UserManager");

        /// <summary>User > Login as the seed user "default" in the host's sign-in dialog.</summary>
        public void SignIn()
        {
            OnDialog(f =>
            {
                f.Controls["tblUser"].Text = f.Controls["tblPassword"].Text = "default";
                ((Button)f.Controls["btnOk"]).PerformClick();
            });
            UserManager.GetMethod("Login", System.Type.EmptyTypes).Invoke(null, null);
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
