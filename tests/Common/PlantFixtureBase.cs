using System;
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

namespace Tests.Common
{
    /// <summary>
    /// What the fixtures of the test projects share (linked into each): the sample configuration of config/
    /// (plant config/plant/Server1) in a temp folder with ports of its own, the SQL Server and plant server
    /// stand-ins, brideRia's Globals, a plugin loaded behind the licence check as the host does, and the
    /// answers to the dialogs a job opens.
    /// </summary>
    public abstract class PlantFixtureBase : IDisposable
    {
        public static readonly string Bin = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(typeof(PlantFixtureBase).Assembly.Location), "..", ".."));
        public static readonly string Repo = Path.GetDirectoryName(Bin);
        public readonly string Root, Config, Plant, User, ConfigIni;
        public string Sql;
        public int SqlPort, TcpPort;
        public PluginsManager Pm;
        public AvailablePlugin Plugin;
        public MainServeur Server;
        public readonly Form Host;
        readonly Process[] servers = new Process[2];

        /// <summary>config/ copied under a temp folder; the application's and Server1's ports made free ones;
        /// the plugin's assembly (file name &lt;Key&gt;Plugin.dll) and the host's neighbours resolved from bin/.</summary>
        protected PlantFixtureBase(string name, string assembly = null, string dll = null)
        {
            AppDomain.CurrentDomain.AssemblyResolve += (s, e) => new AssemblyName(e.Name).Name == assembly ? Assembly.LoadFrom(Path.Combine(Bin, "Plugins", dll))
                : new[] { Path.Combine(Bin, "Plugins"), Bin }.Select(d => Path.Combine(d, new AssemblyName(e.Name).Name + ".dll")).Where(File.Exists).Select(Assembly.LoadFrom).FirstOrDefault();
            Root = Path.Combine(Path.GetTempPath(), name + Guid.NewGuid().ToString("N"));
            Config = Path.Combine(Root, "config");
            Plant = Path.Combine(Config, "plant", "Server1");
            User = Path.Combine(Root, "user");
            Copy(Path.Combine(Repo, "config"), Config);
            Directory.CreateDirectory(User);
            Ini("brideRia.ini", "SERVERTCPPORT", (TcpPort = FreePort()).ToString(), "SERVERHTTPPORT", FreePort().ToString(), "SERVERLOGINPORT", FreePort().ToString(), "SERVERMSGPORT", FreePort().ToString());
            // Server1's own ports (UDP P+4, clients P+offset, MDE TCP P+60) away from any other running plant.
            string dncnet = Path.Combine(Plant, "dncnet.ini");
            File.WriteAllText(dncnet, Regex.Replace(File.ReadAllText(dncnet), @"(?m)^(PARAM=[^,]*,[^,]*,)\d+", "${1}" + (FreePort() / 100 * 100 - 100)));
            ConfigIni = Path.Combine(Root, "config.ini");
            File.WriteAllText(ConfigIni, "GENERALCONFIGPATH=" + Config + "\n");
            File.Copy(ConfigIni, Path.Combine(Path.GetDirectoryName(typeof(PluginsManager).Assembly.Location), "config.ini"), true);
            // brideRia's Program.Main shows its splash first; the main window closes it once its plugins are loaded.
            SplashScreen.ShowSplash();
            Host = new Form();
        }

        /// <summary>Sets keys of an ini of the configuration (a path relative to config/), as an administrator would.</summary>
        public void Ini(string file, params string[] keyValues)
        {
            string path = Path.Combine(Config, file), text = File.ReadAllText(path);
            for (int i = 0; i < keyValues.Length; i += 2)
                text = Regex.Replace(text, "(?m)^" + keyValues[i] + "=.*$", keyValues[i] + "=" + keyValues[i + 1].Replace("$", "$$"));
            File.WriteAllText(path, text);
        }

        /// <summary>The SQL Server stand-in on a free port, with every .dbparams of the configuration pointing at it.</summary>
        protected void StartSql()
        {
            SqlPort = FreePort();
            foreach (string db in Directory.GetFiles(Config, "*.dbparams", SearchOption.AllDirectories))
                File.WriteAllText(db, File.ReadAllText(db).Replace("127.0.0.1,14330", "127.0.0.1," + SqlPort));
            servers[0] = Start("SqlServer.exe", string.Format("--port {0} --data \"{1}\" --schema \"{2}\"", SqlPort, Path.Combine(Root, "sqldata"), Path.Combine(Repo, "db")), SqlPort);
            Sql = "Data Source=127.0.0.1," + SqlPort + ";Initial Catalog=icamnet;User ID=icam;Password=icam";
        }

        /// <summary>Points a .dbparams of the configuration at another database of the stand-in.</summary>
        public void DbName(string file, string name)
        {
            string path = Path.Combine(Config, file);
            File.WriteAllText(path, Regex.Replace(File.ReadAllText(path), "<DBNAME>.*</DBNAME>", "<DBNAME>" + name + "</DBNAME>"));
        }

        /// <summary>The plant server stand-in, from config.ini and Server1's BinDir (else the servers of T_Serveur).</summary>
        protected void StartIcam(bool bindir = true)
        {
            servers[1] = Start("IcamServer.exe", string.Format(bindir ? "\"{0}\" -bindir \"{1}\"" : "\"{0}\"", ConfigIni, Plant), TcpPort);
            Thread.Sleep(1000);
        }

        /// <summary>brideRia's Globals as Program.Main starts them.</summary>
        protected static void InitGlobals(string user)
        {
            typeof(PluginsManager).Assembly.GetType("brideRia.Globals").GetMethod("Init", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, new object[] { user });
        }

        /// <summary>The sample plant as brideRia builds it from its tables: company Usine, Server1 (Plant) with M01 and M02,
        /// listed by the company or by the server.</summary>
        protected MainEntreprise SamplePlant(bool byServer = false)
        {
            var entreprise = new MainEntreprise(new T_Entreprise { ID = 1, Name = "Usine" });
            Server = new MainServeur(new T_Serveur { ID = 1, Name = "Server1", BinDir = Plant }, entreprise);
            foreach (var m in new[] { "M01", "M02" })
            {
                var machine = new MainMachine(entreprise, Server, 1, new T_Machine { ID = m == "M01" ? 1 : 2, Name = m });
                if (byServer) Server.AddMachine(machine); else entreprise.MachineList.Add(machine);
            }
            entreprise.ServeurList.Add(Server);
            return entreprise;
        }

        public MainMachine Machine(string name) { return Server.MachineList.First(m => m.Name == name); }

        /// <summary>The plugin loaded by the host's PluginsManager once the licence check has passed, shown in a form.</summary>
        protected void LoadPlugin(string assembly, string dll, MainEntreprise entreprise, string language, bool show = true)
        {
            Pm = new PluginsManager(Path.Combine(Bin, "Plugins"), entreprise, language);
            Plugin = new AvailablePlugin("MainClass", assembly + ".MainClass", Path.Combine(Bin, "Plugins", dll));
            Plugin.Load(Pm);
            Assert.True(Plugin.Loaded);
            SplashScreen.CloseScreen();
            if (!show) return;
            Host.Controls.Add(Plugin.Instance.MainUserControl);
            Plugin.Instance.MainUserControl.Dock = DockStyle.Fill;
            Host.Size = new System.Drawing.Size(1200, 800);
            Host.Show();
        }

        public T Find<T>(string name) where T : class
        {
            return Plugin.Instance.MainUserControl.Controls.Find(name, true).FirstOrDefault() as T;
        }

        /// <summary>Calls a private member of the plugin (a handler as its control raises it).</summary>
        public static object Call(object o, string name, params object[] args)
        {
            return o.GetType().GetMethod(name, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(o, args);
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

        /// <summary>Acts on the next modal dialog, from a UI timer (given up after 6 s, so a dialog that never came
        /// does not act on a later test's).</summary>
        public static void OnDialog(Action<Form> act, Form except = null)
        {
            var t = new System.Windows.Forms.Timer { Interval = 300 };
            int ticks = 0;
            t.Tick += (s, e) =>
            {
                Form f = Application.OpenForms.Cast<Form>().LastOrDefault(x => x.Modal && x != except);
                if (f == null && ++ticks < 20) return;
                t.Stop();
                // An error in the action closes the dialog instead of unwinding the plugin's modal loop; the test's
                // asserts then fail on their own.
                try { if (f != null) act(f); }
                catch (Exception ex) { Console.WriteLine("OnDialog: " + ex.GetBaseException().Message); f.Close(); }
            };
            t.Start();
        }

        /// <summary>Pumps the UI until the condition holds.</summary>
        public static bool WaitFor(Func<bool> condition, int ms = 10000)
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

        Process Start(string exe, string args, int port)
        {
            var p = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(Bin, exe) + "\" " + args) { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
            p.BeginOutputReadLine(); p.BeginErrorReadLine(); // drained, so a chatty server never blocks
            for (int i = 0; i < 100; i++)
                try { using (new TcpClient("127.0.0.1", port)) break; } catch (SocketException) { Thread.Sleep(100); }
            return p;
        }

        protected static int FreePort()
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        protected static void Copy(string from, string to)
        {
            foreach (string dir in Directory.GetDirectories(from, "*", SearchOption.AllDirectories))
                Directory.CreateDirectory(dir.Replace(from, to));
            Directory.CreateDirectory(to);
            foreach (string file in Directory.GetFiles(from, "*", SearchOption.AllDirectories))
                File.Copy(file, file.Replace(from, to), true);
        }

        public virtual void Dispose()
        {
            if (Plugin != null) Plugin.Unload();
            Host.Dispose();
            foreach (var p in servers.Where(p => p != null))
                try { p.Kill(); p.WaitForExit(5000); } catch (InvalidOperationException) { }
            try { Directory.Delete(Root, true); } catch { }
        }
    }
}
