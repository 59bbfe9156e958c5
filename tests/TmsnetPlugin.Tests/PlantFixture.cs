using System;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using brideRia;
using Xunit;

namespace TmsnetPlugin.Tests
{
    /// <summary>
    /// The host as Program.Main leaves it once the licence check has passed: the sample plant
    /// (008_TmsnetPlugin/sample, db/tms.sql rows) in a temp folder, the SQL Server and plant server
    /// stand-ins on free ports, brideRia's Globals from config.ini, and the plugin loaded by the host's
    /// own PluginsManager and AvailablePlugin, shown in a form with machine M1 selected.
    /// </summary>
    public sealed class PlantFixture : IDisposable
    {
        public static readonly string Bin = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(typeof(PlantFixture).Assembly.Location), "..", ".."));
        public readonly string Root = Path.Combine(Path.GetTempPath(), "tmsnet" + Guid.NewGuid().ToString("N"));
        public readonly string Config, Plant, User, Sql;
        public readonly PluginsManager Pm;
        public readonly AvailablePlugin Plugin;
        public readonly MainServeur Server;
        public readonly Form Host = new Form();
        readonly Process sqlServer, icamServer;

        public PlantFixture()
        {
            string plugin = Path.Combine(Bin, "Plugins", "TmsnetPlugin.dll"), sample = Path.Combine(Path.GetDirectoryName(Bin), "008_TmsnetPlugin", "sample");
            // The host's neighbours (bin/Plugins, bin) whatever version was asked: brideRia's resources name System.Resources.Extensions 4.0.0.0.
            AppDomain.CurrentDomain.AssemblyResolve += (s, e) => new[] { Path.Combine(Bin, "Plugins"), Bin }.Select(d => Path.Combine(d, new AssemblyName(e.Name).Name + ".dll"))
                .Where(File.Exists).Select(Assembly.LoadFrom).FirstOrDefault();
            Config = Path.Combine(Root, "config"); Plant = Path.Combine(Root, "plant"); User = Path.Combine(Root, "user");
            Copy(Path.Combine(sample, "config"), Config);
            Copy(Path.Combine(sample, "server"), Plant);
            Directory.CreateDirectory(User);
            File.WriteAllText(Path.Combine(Config, "TMSRenvevik.ini"), File.ReadAllText(Path.Combine(Config, "TMSRenvevik.ini")).Replace("DIRECTORIESKITTOOLSFILE=kits", "DIRECTORIESKITTOOLSFILE=" + Path.Combine(Config, "kits")));

            int port = FreePort();
            sqlServer = Process.Start(new ProcessStartInfo("mono", string.Format("\"{0}\" --port {1} --data \"{2}\" --schema \"{3}\"",
                Path.Combine(Bin, "SqlServer.exe"), port, Path.Combine(Root, "sqldata"), Path.Combine(Path.GetDirectoryName(Bin), "db"))) { UseShellExecute = false, RedirectStandardOutput = true });
            Sql = "Data Source=127.0.0.1," + port + ";Initial Catalog=icamnet;User ID=icam;Password=icam";
            DbParams(Path.Combine(Config, "icamnetclient.dbparams"), port);
            DbParams(Path.Combine(Plant, "BDENETSERVER.dbparams"), port);
            File.WriteAllText(Path.Combine(Config, "brideRia.ini"),
                "CULTUREINFO=fr-FR\nSERVERIP=127.0.0.1\nATELIERSDIRNAME=Ateliers\nTEMINTERFACE=FALSE\nSERVERTCPPORT=" + FreePort() +
                "\nSERVERHTTPPORT=" + FreePort() + "\nSERVERLOGINPORT=" + FreePort() + "\nSERVERMSGPORT=" + FreePort() +
                "\nSERVERTCPTIMEOUT=5000\nUDPSRVPORTOFFSET=100\nLANGUAGE=F\nICAMUSERS=FALSE\n");
            File.WriteAllText(Path.Combine(Root, "config.ini"), "GENERALCONFIGPATH=" + Config + "\n");
            File.Copy(Path.Combine(Root, "config.ini"), Path.Combine(Path.GetDirectoryName(typeof(PluginsManager).Assembly.Location), "config.ini"), true);
            for (int i = 0; i < 100; i++)
                try { using (new TcpClient("127.0.0.1", port)) break; } catch (SocketException) { Thread.Sleep(100); }
            icamServer = Process.Start(new ProcessStartInfo("mono", string.Format("\"{0}\" \"{1}\" -bindir \"{2}\"", Path.Combine(Bin, "IcamServer.exe"), Path.Combine(Root, "config.ini"), Plant))
            { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
            Thread.Sleep(1500);

            typeof(PluginsManager).Assembly.GetType("brideRia.Globals").GetMethod("Init", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, new object[] { User });
            var entreprise = new MainEntreprise(new T_Entreprise { ID = 1, Name = "Usine" });
            Server = new MainServeur(new T_Serveur { ID = 1, Name = "SRV1", BinDir = Plant }, entreprise);
            foreach (var m in new[] { "M1", "M2" })
                entreprise.MachineList.Add(new MainMachine(entreprise, Server, 1, new T_Machine { ID = m == "M1" ? 1 : 2, Name = m }));
            entreprise.ServeurList.Add(Server);

            Pm = new PluginsManager(Path.Combine(Bin, "Plugins"), entreprise, "F");
            Plugin = new AvailablePlugin("MainClass", "TmsnetPlugin.MainClass", plugin);
            Plugin.Load(Pm);
            Assert.True(Plugin.Loaded);
            Host.Controls.Add(Plugin.Instance.MainUserControl);
            Plugin.Instance.MainUserControl.Dock = DockStyle.Fill;
            Host.Size = new System.Drawing.Size(1200, 700);
            Host.Show();
            Pm.MainEventOccurs(syreTix.VIcamNetPlugin.LOADED);
            Pm.PluginSelected(Plugin);
            Select(Machine("M1"));
        }

        public MainMachine Machine(string name) { return Server.MachineList.First(m => m.Name == name); }

        /// <summary>The TMS tab shown, then the object selected in the tree.</summary>
        public void Select(object obj)
        {
            Pm.PluginSelected(Plugin);
            Pm.ObjectSelected(new TreeNode { Tag = obj });
        }

        public T Find<T>(string name) where T : Control
        {
            return Plugin.Instance.MainUserControl.Controls.Find(name, true).FirstOrDefault() as T;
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

        public object Scalar(string sql, params object[] values)
        {
            using (var c = new SqlConnection(Sql))
            {
                c.Open();
                var cmd = new SqlCommand(sql, c);
                for (int i = 0; i < values.Length; i++)
                    cmd.Parameters.AddWithValue("@p" + i, values[i]);
                return cmd.ExecuteScalar();
            }
        }

        /// <summary>Acts on the next dialog the plugin opens (modal forms, message boxes) from a UI timer.</summary>
        public static void OnDialog(Action<Form> act)
        {
            var t = new System.Windows.Forms.Timer { Interval = 300 };
            t.Tick += (s, e) =>
            {
                Form f = Application.OpenForms.Cast<Form>().LastOrDefault(x => x.Modal);
                if (f == null) return;
                t.Stop();
                act(f);
            };
            t.Start();
        }

        /// <summary>Pumps the UI until the condition holds.</summary>
        public static bool WaitFor(Func<bool> condition, int ms = 8000)
        {
            var sw = Stopwatch.StartNew();
            while (!condition())
            {
                if (sw.ElapsedMilliseconds > ms) return false;
                Application.DoEvents();
                Thread.Sleep(50);
            }
            return true;
        }

        static void DbParams(string path, int port)
        {
            File.WriteAllText(path, "<?xml version=\"1.0\" standalone=\"yes\"?>\n<NewDataSet>\n  <Table>\n    <DBConnectionName>" + Path.GetFileNameWithoutExtension(path) + "</DBConnectionName>\n"
                + "    <DBTYPE>MSSQL</DBTYPE>\n    <DBSERVER>127.0.0.1," + port + "</DBSERVER>\n    <DBUSERNAME>icam</DBUSERNAME>\n    <DBPASSWD>icam</DBPASSWD>\n"
                + "    <DBNAME>icamnet</DBNAME>\n    <MODELNAME>IcamNet_Model</MODELNAME>\n  </Table>\n</NewDataSet>\n");
        }

        static int FreePort()
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        static void Copy(string from, string to)
        {
            foreach (string dir in Directory.GetDirectories(from, "*", SearchOption.AllDirectories))
                Directory.CreateDirectory(dir.Replace(from, to));
            Directory.CreateDirectory(to);
            foreach (string file in Directory.GetFiles(from, "*", SearchOption.AllDirectories))
                File.Copy(file, file.Replace(from, to));
        }

        public void Dispose()
        {
            Plugin.Unload();
            Host.Dispose();
            foreach (var p in new[] { icamServer, sqlServer })
                try { p.Kill(); } catch (InvalidOperationException) { }
            try { Directory.Delete(Root, true); } catch { }
        }
    }
}
