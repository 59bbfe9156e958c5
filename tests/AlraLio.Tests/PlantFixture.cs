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

namespace AlraLio.Tests
{
    /// <summary>
    /// The host once the licence check has passed: 001_AlraLio/sample (plugin ini, language, icons,
    /// documents, server bdenet.ini, notes.sql rows) in a temp folder, the SQL Server and plant server
    /// stand-ins on free ports, brideRia's Globals from config.ini, and the plugin loaded by the host's
    /// PluginsManager and AvailablePlugin, shown in a form with machine M01 selected.
    /// </summary>
    public sealed class PlantFixture : IDisposable
    {
        public static readonly string Bin = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(typeof(PlantFixture).Assembly.Location), "..", ".."));
        public readonly string Root = Path.Combine(Path.GetTempPath(), "alralio" + Guid.NewGuid().ToString("N"));
        public readonly string Sql;
        public readonly PluginsManager Pm;
        public readonly AvailablePlugin Plugin;
        public readonly MainServeur Server;
        public readonly Form Host = new Form();
        readonly Process[] servers = new Process[2];

        public PlantFixture()
        {
            string plugin = Path.Combine(Bin, "Plugins", "EvderexPlugin.dll"), sample = Path.Combine(Path.GetDirectoryName(Bin), "001_AlraLio", "sample");
            // The plugin under its file name, and the host's neighbours (bin/Plugins, bin) whatever version was asked
            // (brideRia's resources name System.Resources.Extensions 4.0.0.0).
            AppDomain.CurrentDomain.AssemblyResolve += (s, e) => new AssemblyName(e.Name).Name == "AlraLio" ? Assembly.LoadFrom(plugin)
                : new[] { Path.Combine(Bin, "Plugins"), Bin }.Select(d => Path.Combine(d, new AssemblyName(e.Name).Name + ".dll")).Where(File.Exists).Select(Assembly.LoadFrom).FirstOrDefault();
            string config = Path.Combine(Root, "config"), plant = Path.Combine(Root, "server"), docs = Path.Combine(Root, "documents");
            Copy(Path.Combine(sample, "config"), config);
            Copy(Path.Combine(sample, "server"), plant);
            Copy(Path.Combine(sample, "documents"), docs);
            Directory.CreateDirectory(Path.Combine(Root, "user"));
            string ini = Path.Combine(config, "EvderexPlugin.ini");
            File.WriteAllText(ini, File.ReadAllText(ini).Replace(@"DOCUMENTSPATH=..\documents", "DOCUMENTSPATH=" + docs));

            int port = FreePort();
            servers[0] = Start("SqlServer.exe", string.Format("--port {0} --data \"{1}\" --schema \"{2}\"", port, Path.Combine(Root, "sqldata"), Path.Combine(Path.GetDirectoryName(Bin), "db")));
            Sql = "Data Source=127.0.0.1," + port + ";Initial Catalog=icamnet;User ID=icam;Password=icam";
            foreach (string dbparams in new[] { Path.Combine(config, "icamnetclient.dbparams"), Path.Combine(plant, "dncnetclient.dbparams") })
                File.WriteAllText(dbparams, "<?xml version=\"1.0\" standalone=\"yes\"?>\n<NewDataSet>\n  <Table>\n    <DBConnectionName>" + Path.GetFileNameWithoutExtension(dbparams) + "</DBConnectionName>\n"
                + "    <DBTYPE>MSSQL</DBTYPE>\n    <DBSERVER>127.0.0.1," + port + "</DBSERVER>\n    <DBUSERNAME>icam</DBUSERNAME>\n    <DBPASSWD>icam</DBPASSWD>\n"
                + "    <DBNAME>icamnet</DBNAME>\n    <MODELNAME>IcamNet_Model</MODELNAME>\n  </Table>\n</NewDataSet>\n");
            File.WriteAllText(Path.Combine(config, "brideRia.ini"),
                "CULTUREINFO=fr-FR\nSERVERIP=127.0.0.1\nATELIERSDIRNAME=Ateliers\nTEMINTERFACE=FALSE\nSERVERTCPPORT=" + FreePort() +
                "\nSERVERHTTPPORT=" + FreePort() + "\nSERVERLOGINPORT=" + FreePort() + "\nSERVERMSGPORT=" + FreePort() +
                "\nSERVERTCPTIMEOUT=5000\nUDPSRVPORTOFFSET=100\nLANGUAGE=F\nICAMUSERS=FALSE\n");
            File.WriteAllText(Path.Combine(Root, "config.ini"), "GENERALCONFIGPATH=" + config + "\n");
            File.Copy(Path.Combine(Root, "config.ini"), Path.Combine(Path.GetDirectoryName(typeof(PluginsManager).Assembly.Location), "config.ini"), true);
            for (int i = 0; i < 100; i++)
                try { using (new TcpClient("127.0.0.1", port)) break; } catch (SocketException) { Thread.Sleep(100); }
            using (var c = new SqlConnection(Sql))
            {
                c.Open();
                var cmd = new SqlCommand(File.ReadAllText(Path.Combine(sample, "notes.sql")), c);
                cmd.Parameters.AddWithValue("@BINDIR", plant);
                cmd.ExecuteNonQuery();
            }
            servers[1] = Start("IcamServer.exe", string.Format("\"{0}\" -bindir \"{1}\"", Path.Combine(Root, "config.ini"), plant));
            Thread.Sleep(1500);

            typeof(PluginsManager).Assembly.GetType("brideRia.Globals").GetMethod("Init", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, new object[] { Path.Combine(Root, "user") });
            var entreprise = new MainEntreprise(new T_Entreprise { ID = 1, Name = "Usine" });
            Server = new MainServeur(new T_Serveur { ID = 1, Name = "Server1", BinDir = plant }, entreprise);
            foreach (var m in new[] { "M01", "M02" })
                entreprise.MachineList.Add(new MainMachine(entreprise, Server, 1, new T_Machine { ID = m == "M01" ? 1 : 2, Name = m }));
            entreprise.ServeurList.Add(Server);

            Pm = new PluginsManager(Path.Combine(Bin, "Plugins"), entreprise, "F");
            Plugin = new AvailablePlugin("MainClass", "AlraLio.MainClass", plugin);
            Plugin.Load(Pm);
            Assert.True(Plugin.Loaded);
            Host.Controls.Add(Plugin.Instance.MainUserControl);
            Plugin.Instance.MainUserControl.Dock = DockStyle.Fill;
            Host.Size = new System.Drawing.Size(1200, 800);
            Host.Show();
            Pm.MainEventOccurs(syreTix.VIcamNetPlugin.LOADED);
            // The host's sign-in (ICAMUSERS=FALSE: password files) ends with UserLogin.OnLoggedUserChanged.
            var globals = typeof(PluginsManager).Assembly.GetType("brideRia.Globals");
            Call((globals.GetProperty("UserLogin", BindingFlags.Static | BindingFlags.NonPublic)?.GetValue(null)) ?? globals.GetField("UserLogin", BindingFlags.Static | BindingFlags.NonPublic).GetValue(null), "OnLoggedUserChanged");
            Pm.PluginSelected(Plugin);
            Select(Machine("M01"));
        }

        public static void Call(object o, string name, params object[] args) { o.GetType().GetMethod(name, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(o, args); }

        public MainMachine Machine(string name) { return Server.MachineList.First(m => m.Name == name); }

        public void Select(object obj) { Pm.ObjectSelected(new TreeNode { Tag = obj }); }

        public T Find<T>(string name) where T : Control
        {
            return Plugin.Instance.MainUserControl.Controls.Find(name, true).FirstOrDefault() as T;
        }

        public object Scalar(string sql)
        {
            using (var c = new SqlConnection(Sql))
            {
                c.Open();
                return new SqlCommand(sql, c).ExecuteScalar();
            }
        }

        /// <summary>Acts on the next modal dialog the plugin opens, from a UI timer (given up after 6 s, so a dialog
        /// that never came does not act on a later test's).</summary>
        public static void OnDialog(Action<Form> act)
        {
            var t = new System.Windows.Forms.Timer { Interval = 300 };
            int ticks = 0;
            t.Tick += (s, e) =>
            {
                Form f = Application.OpenForms.Cast<Form>().LastOrDefault(x => x.Modal);
                if (f == null && ++ticks < 20) return;
                t.Stop();
                // An error in the action closes the dialog instead of unwinding the plugin's modal loop; the test's
                // asserts then fail on their own.
                try { if (f != null) act(f); }
                catch (Exception ex) { Console.WriteLine("OnDialog: " + ex.GetBaseException().Message); f.Close(); }
            };
            t.Start();
        }

        Process Start(string exe, string args)
        {
            var p = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(Bin, exe) + "\" " + args) { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
            p.BeginOutputReadLine(); p.BeginErrorReadLine(); // drained, so a chatty server never blocks
            return p;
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
            foreach (var p in servers)
                try { p.Kill(); } catch (InvalidOperationException) { } catch (NullReferenceException) { }
            try { Directory.Delete(Root, true); } catch { }
        }
    }

    [CollectionDefinition("plant")]
    public class PlantCollection : ICollectionFixture<PlantFixture> { }
}
