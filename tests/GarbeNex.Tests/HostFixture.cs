using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Threading;
using brideRia;

namespace GarbeNex.Tests
{
    /// <summary>
    /// A sample plant (006_GarbeNex/sample: plugin ini and language file, server BinDir with bdenet.ini,
    /// dncnet.ini and MDENET_INI) in a temp folder, the SQL Server stand-in on a free port, brideRia's
    /// Globals initialised as brideRia starts them, and the plugin loaded behind the licence check as the
    /// host does: new AvailablePlugin("MainClass", "GarbeNex.MainClass", path).Load(pluginsManager).
    /// </summary>
    public sealed class HostFixture : IDisposable
    {
        public static readonly string Repo = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(typeof(HostFixture).Assembly.Location), "..", "..", ".."));
        public static readonly string PluginPath = Path.Combine(Repo, "bin", "Plugins", "MdenetPlugin.dll");
        public readonly string Root = Path.Combine(Path.GetTempPath(), "garbenex-tests-" + Guid.NewGuid().ToString("N"));
        public readonly string Config, User, BinDir;
        public readonly PluginsManager Manager;
        public readonly AvailablePlugin Plugin;
        public readonly int Port, TcpPort;
        readonly Process sql, icam;

        public HostFixture()
        {
            AppDomain.CurrentDomain.AssemblyResolve += (s, e) => new AssemblyName(e.Name).Name == "GarbeNex" ? Assembly.LoadFrom(PluginPath) : null;
            Config = Path.Combine(Root, "config");
            User = Path.Combine(Root, "user");
            BinDir = Path.Combine(Config, "plant", "Server1");
            Copy(Path.Combine(Repo, "config"), Config);
            Copy(Path.Combine(Repo, "006_GarbeNex", "sample", "config"), Config);
            Copy(Path.Combine(Repo, "006_GarbeNex", "sample", "server"), BinDir);
            Directory.CreateDirectory(User);

            Port = FreePort();
            sql = Start("SqlServer.exe", string.Format("--port {0} --data \"{1}\" --schema \"{2}\"", Port, Path.Combine(Root, "sqldata"), Path.Combine(Repo, "db")), Port);
            DbParams(Path.Combine(BinDir, "dncnetclient.dbparams"), "mdenet");
            DbParams(Path.Combine(Config, "logexportclient.dbparams"), "mdenet");
            DbParams(Path.Combine(Config, "icamnetclient.dbparams"), "icamnetclient");
            // The plant server stand-in on free ports, knowing Server1 from T_Serveur as the real one does.
            var main = new syreTix.DBTools(Path.Combine(Config, "icamnetclient.dbparams"), System.Globalization.CultureInfo.InvariantCulture);
            main.SqlNonQuery("INSERT INTO [T_Entreprise] ([Name]) VALUES ('Sample')");
            main.SqlNonQuery("INSERT INTO [T_Serveur] ([Name],[BinDir],[Position],[IDEntreprise]) VALUES ('Server1',@b,0,1)", new[] { "@b" }, new[] { System.Data.DbType.String }, new object[] { BinDir });
            string appIni = Path.Combine(Config, "brideRia.ini");
            string ini = File.ReadAllText(appIni);
            foreach (string key in new[] { "SERVERTCPPORT", "SERVERLOGINPORT", "SERVERMSGPORT" })
                ini = System.Text.RegularExpressions.Regex.Replace(ini, "(?m)^" + key + "=.*$", key + "=" + (key == "SERVERTCPPORT" ? TcpPort = FreePort() : FreePort()));
            File.WriteAllText(appIni, ini);
            // Server1's own ports (UDP P+4, clients P+offset, MDE TCP P+60) away from any other running plant.
            string dncnetIni = Path.Combine(BinDir, "dncnet.ini");
            File.WriteAllText(dncnetIni, System.Text.RegularExpressions.Regex.Replace(File.ReadAllText(dncnetIni), @"(?m)^(PARAM=[^,]*,[^,]*,)\d+", "${1}" + (FreePort() / 100 * 100)));
            File.WriteAllText(Path.Combine(Root, "config.ini"), "GENERALCONFIGPATH=" + Config + "\n");
            icam = Start("IcamServer.exe", "\"" + Path.Combine(Root, "config.ini") + "\"", TcpPort);
            File.WriteAllText(Path.Combine(Path.GetDirectoryName(typeof(PluginsManager).Assembly.Location), "config.ini"), "GENERALCONFIGPATH=" + Config + "\n");

            // brideRia starts its globals, then builds the PluginsManager of the plugin tabs (MainForm).
            typeof(PluginsManager).Assembly.GetType("brideRia.Globals").GetMethod("Init", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, new object[] { User });
            Manager = new PluginsManager(Path.Combine(Repo, "bin", "Plugins"), null, "F");
            Plugin = new AvailablePlugin("MainClass", "GarbeNex.MainClass", PluginPath);
            Plugin.Load(Manager);
            BuildPlant();
        }

        void BuildPlant()
        {
            // The sample plant as brideRia builds it from its tables: company, server Server1, workshop
            // Atelier1 with the MDE machines M01 and T01; the host then reports the selected server.
            Entreprise = new MainEntreprise(new T_Entreprise { ID = 1, Name = "Sample" });
            Serveur = new MainServeur(new T_Serveur { ID = 1, Name = "Server1", BinDir = BinDir, Position = 0, EntityKey = new System.Data.EntityKey("IcamNet_Entities.T_Serveur", "ID", 1) }, Entreprise);
            Entreprise.ServeurList.Add(Serveur);
            Atelier = new MainAtelier(Entreprise, Serveur, new T_Atelier { ID = 1, Name = "Atelier1" });
            Entreprise.AtelierList.Add(Atelier);
            foreach (string name in new[] { "M01", "T01" })
                Entreprise.MachineList.Add(new MainMachine(Entreprise, Serveur, 1, new T_Machine { ID = Entreprise.MachineList.Count + 1, Name = name }));
            Manager.MainEventOccurs(Serveur);
            Server = new Server(Serveur);
            Mde = new syreTix.DBTools(Path.Combine(BinDir, "dncnetclient.dbparams"), System.Globalization.CultureInfo.InvariantCulture);
        }

        public MainEntreprise Entreprise;
        public MainServeur Serveur;
        public MainAtelier Atelier;
        /// <summary>The plugin's view of Server1 (a GarbeNex.Server; typed object so that the fixture loads before the plugin).</summary>
        public object Server;
        public syreTix.DBTools Mde;

        /// <summary>Writes MDE_LOG_&lt;year&gt; rows as the plant server logs them: (date, machine, code, cause, good pieces).</summary>
        public void Log(params object[][] rows)
        {
            foreach (object[] r in rows)
            {
                string table = "MDE_LOG_" + ((DateTime)r[0]).Year;
                if (Mde.SqlSelect("SELECT * FROM sysobjects WHERE name = '" + table + "'").Tables[0].Rows.Count == 0)
                    Mde.SqlNonQuery("CREATE TABLE [" + table + "] ([NR] int IDENTITY(1,1) PRIMARY KEY, [THEDATE] datetime NOT NULL, [MACHINE_NAME] varchar(15) NOT NULL, [OPERATION_CODE] int NOT NULL, "
                        + "[ARTICLE] varchar(80) NOT NULL DEFAULT (''), [NUMBER_OF_GOOD_PIECES] int NOT NULL DEFAULT ((0)), [NUMBER_OF_BAD_PIECES] int NOT NULL DEFAULT ((0)), "
                        + "[TIME_OF_CYCLE_SECONDS] float NOT NULL DEFAULT ((0)), [CAUSE_OF_BAD_PIECES] int NOT NULL DEFAULT ((0)), [WORKER_NR] int NOT NULL DEFAULT ((0)), "
                        + "[EQUIPE_NR] int NOT NULL DEFAULT ((-1)), [EQUIPE_DEF] varchar(120) NOT NULL DEFAULT ('-'), [RESERVE_1] varchar(80) NOT NULL DEFAULT ('-'), "
                        + "[RESERVE_2] varchar(80) NOT NULL DEFAULT ('-'), [RESERVE_3] varchar(80) NOT NULL DEFAULT ('-'))");
                Mde.SqlNonQuery("INSERT INTO [" + table + "] ([THEDATE],[MACHINE_NAME],[OPERATION_CODE],[CAUSE_OF_BAD_PIECES],[NUMBER_OF_GOOD_PIECES],[ARTICLE],[NUMBER_OF_BAD_PIECES],[TIME_OF_CYCLE_SECONDS],"
                    + "[WORKER_NR],[EQUIPE_NR],[EQUIPE_DEF],[RESERVE_1],[RESERVE_2],[RESERVE_3]) VALUES (@d,@m,@c,@k,@g,'A1',0,0,0,1,'-','-','-','-')",
                    new[] { "@d", "@m", "@c", "@k", "@g" }, new[] { System.Data.DbType.DateTime, System.Data.DbType.String, System.Data.DbType.Int32, System.Data.DbType.Int32, System.Data.DbType.Int32 }, r);
            }
        }

        static int FreePort()
        {
            var l = new TcpListener(IPAddress.Loopback, 0); l.Start(); int port = ((IPEndPoint)l.LocalEndpoint).Port; l.Stop();
            return port;
        }

        Process Start(string exe, string args, int port)
        {
            Process p = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(Repo, "bin", exe) + "\" " + args) { UseShellExecute = false, RedirectStandardOutput = true });
            p.OutputDataReceived += (s, e) => { };
            p.BeginOutputReadLine();
            for (int i = 0; i < 100; i++)
            {
                try { using (new TcpClient("127.0.0.1", port)) break; } catch (SocketException) { Thread.Sleep(100); }
            }
            return p;
        }

        void DbParams(string path, string dbName)
        {
            File.WriteAllText(path, "<?xml version=\"1.0\" standalone=\"yes\"?>\n<NewDataSet>\n  <Table>\n    <DBConnectionName>" + Path.GetFileNameWithoutExtension(path) + "</DBConnectionName>\n"
                + "    <DBTYPE>MSSQL</DBTYPE>\n    <DBSERVER>127.0.0.1," + Port + "</DBSERVER>\n    <DBUSERNAME>icam</DBUSERNAME>\n    <DBPASSWD>icam</DBPASSWD>\n"
                + "    <DBNAME>" + dbName + "</DBNAME>\n    <MODELNAME>IcamNet_Model</MODELNAME>\n  </Table>\n</NewDataSet>\n");
        }

        static void Copy(string from, string to)
        {
            foreach (string dir in Directory.GetDirectories(from, "*", SearchOption.AllDirectories))
                Directory.CreateDirectory(dir.Replace(from, to));
            Directory.CreateDirectory(to);
            foreach (string file in Directory.GetFiles(from, "*", SearchOption.AllDirectories))
                File.Copy(file, file.Replace(from, to), true);
        }

        public void Dispose()
        {
            foreach (Process p in new[] { icam, sql })
                try { if (!p.HasExited) p.Kill(); } catch { }
            try { Directory.Delete(Root, true); } catch { }
        }
    }
}
