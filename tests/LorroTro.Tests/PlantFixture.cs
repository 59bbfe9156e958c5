using System;
using System.Configuration;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using brideRia;
using Xunit;

namespace LorroTro.Tests
{
    /// <summary>
    /// The host as Program.Main leaves it once the licence check has passed: the plugin's configuration
    /// (config/DradenorPlugin*) and sample data (007_LorroTro/sample) in a temp folder, the SQL Server and plant server
    /// stand-ins on free ports, brideRia's Globals from config.ini, and the plugin loaded by the host's
    /// own PluginsManager and AvailablePlugin, shown in a form.
    /// </summary>
    public sealed class PlantFixture : IDisposable
    {
        public static readonly string Bin = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(typeof(PlantFixture).Assembly.Location), "..", ".."));
        public readonly string Root = Path.Combine(Path.GetTempPath(), "dradenor" + Guid.NewGuid().ToString("N"));
        public readonly string Config, Plant, User;
        public string Sql;
        public PluginsManager Pm;
        public AvailablePlugin Plugin;
        public MainServeur Server;
        public MainEntreprise Entreprise;
        public readonly Form Host = new Form();
        Process sqlServer, icamServer;

        public PlantFixture()
        {
            string plugin = Path.Combine(Bin, "Plugins", "DradenorPlugin.dll"), sample = Path.Combine(Path.GetDirectoryName(Bin), "007_LorroTro", "sample");
            AppDomain.CurrentDomain.AssemblyResolve += (s, e) => new[] { Path.Combine(Bin, "Plugins"), Bin }.Select(d => Path.Combine(d, new AssemblyName(e.Name).Name + ".dll"))
                .Where(File.Exists).Select(Assembly.LoadFrom).FirstOrDefault();
            Config = Path.Combine(Root, "config"); Plant = Path.Combine(Root, "plant"); User = Path.Combine(Root, "user");
            Directory.CreateDirectory(Config);
            foreach (string file in new[] { "DradenorPlugin.ini", "DradenorPluginLang.txt" })
                File.Copy(Path.Combine(Path.GetDirectoryName(Bin), "config", file), Path.Combine(Config, file));
            Directory.CreateDirectory(Path.Combine(Root, "documents", "Document"));
            Directory.CreateDirectory(Plant); Directory.CreateDirectory(User);
            File.WriteAllText(Path.Combine(Config, "DradenorPlugin.ini"), File.ReadAllText(Path.Combine(Config, "DradenorPlugin.ini")).Replace("DOCUMENTSPATH=config/documents", "DOCUMENTSPATH=" + Path.Combine(Root, "documents")));

            int port = FreePort();
            sqlServer = Process.Start(new ProcessStartInfo("mono", string.Format("\"{0}\" --port {1} --data \"{2}\" --schema \"{3}\"",
                Path.Combine(Bin, "SqlServer.exe"), port, Path.Combine(Root, "sqldata"), Path.Combine(Path.GetDirectoryName(Bin), "db"))) { UseShellExecute = false, RedirectStandardOutput = true });
            try { Start(port, sample, plugin); } catch { Dispose(); throw; }
        }

        void Start(int port, string sample, string plugin)
        {
            Sql = "Data Source=127.0.0.1," + port + ";Initial Catalog=icamnet;User ID=icam;Password=icam";
            DbParams(Path.Combine(Config, "icamnetclient.dbparams"), port);
            File.WriteAllText(Path.Combine(Config, "brideRia.ini"),
                "CULTUREINFO=fr-FR\nSERVERIP=127.0.0.1\nATELIERSDIRNAME=Ateliers\nTEMINTERFACE=FALSE\nSERVERTCPPORT=" + FreePort() +
                "\nSERVERHTTPPORT=" + FreePort() + "\nSERVERLOGINPORT=" + FreePort() + "\nSERVERMSGPORT=" + FreePort() +
                "\nSERVERTCPTIMEOUT=5000\nUDPSRVPORTOFFSET=100\nLANGUAGE=E\nICAMUSERS=TRUE\n");
            File.WriteAllText(Path.Combine(Root, "config.ini"), "GENERALCONFIGPATH=" + Config + "\n");
            File.Copy(Path.Combine(Root, "config.ini"), Path.Combine(Path.GetDirectoryName(typeof(PluginsManager).Assembly.Location), "config.ini"), true);
            for (int i = 0; i < 100; i++)
                try { using (new TcpClient("127.0.0.1", port)) break; } catch (SocketException) { Thread.Sleep(100); }
            foreach (string batch in Regex.Split(File.ReadAllText(Path.Combine(sample, "dradenor_sample.sql")), @"^GO\s*$", RegexOptions.Multiline).Where(b => b.Trim().Length > 0))
                Execute(batch);
            icamServer = Process.Start(new ProcessStartInfo("mono", string.Format("\"{0}\" \"{1}\" -bindir \"{2}\"", Path.Combine(Bin, "IcamServer.exe"), Path.Combine(Root, "config.ini"), Plant))
            { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
            Thread.Sleep(1500);

            typeof(PluginsManager).Assembly.GetType("brideRia.Globals").GetMethod("Init", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, new object[] { User });
            // Signed in as the seed user "default" (MmsRight 3 from the sample data), as the host's login leaves it.
            var userManager = typeof(PluginsManager).Assembly.GetType("brideRia.UserManager");
            userManager.GetField("ICAMUsers").SetValue(null, brideRia.Enumerations.UserType.TRUE); // as MainForm takes it from ICAMUSERS
            userManager.GetProperty("LoggedUser", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic)
                .SetValue(null, Activator.CreateInstance(typeof(PluginsManager).Assembly.GetType("brideRia.InternalUser"), 1, "default", "", true, Guid.Empty));
            var entreprise = Entreprise = new MainEntreprise(new T_Entreprise { ID = 1, Name = "Usine" });
            Server = new MainServeur(new T_Serveur { ID = 1, Name = "SRV1", BinDir = Plant }, entreprise);
            foreach (var m in new[] { "M1", "M2" })
                entreprise.MachineList.Add(new MainMachine(entreprise, Server, 1, new T_Machine { ID = m == "M1" ? 1 : 2, Name = m }));
            entreprise.ServeurList.Add(Server);
            // The host's configuration holds the EF6 connection string of the plugin (brideRia.exe.config); the test runner's does not.
            var connections = ConfigurationManager.ConnectionStrings;
            typeof(ConfigurationElement).GetField("readOnly", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(connections, false);
            connections.Add(new ConnectionStringSettings("DRADENOR_Entities", "metadata=res://*/DRADENOR_Model.csdl|res://*/DRADENOR_Model.ssdl|res://*/DRADENOR_Model.msl;provider=System.Data.SqlClient;provider connection string=\"" + Sql + ";MultipleActiveResultSets=True\"", "System.Data.EntityClient"));
            Pm = new PluginsManager(Path.Combine(Bin, "Plugins"), entreprise, "E");
            Plugin = new AvailablePlugin("MainClass", "LorroTro.MainClass", plugin);
            Plugin.Load(Pm);
            Assert.True(Plugin.Loaded);
            Host.Controls.Add(Plugin.Instance.MainUserControl);
            Plugin.Instance.MainUserControl.Dock = DockStyle.Fill;
            Host.Size = new System.Drawing.Size(1200, 700);
            Host.Show();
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

        /// <summary>Calls a private member of the plugin (a handler as its control raises it).</summary>
        public static object Call(object o, string name, params object[] args)
        {
            return o.GetType().GetMethod(name, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(o, args);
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

        public T Find<T>(string name) where T : Control
        {
            return Plugin.Instance.MainUserControl.Controls.Find(name, true).FirstOrDefault() as T;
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

        void Execute(string sql)
        {
            using (var c = new SqlConnection(Sql))
            {
                c.Open();
                new SqlCommand(sql, c).ExecuteNonQuery();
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

        public void Dispose()
        {
            if (Plugin != null) Plugin.Unload();
            Host.Dispose();
            foreach (var p in new[] { icamServer, sqlServer }.Where(p => p != null))
                try { p.Kill(); } catch (InvalidOperationException) { }
            try { Directory.Delete(Root, true); } catch { }
        }
    }
}
