using System;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;
using Xunit;

namespace brideRia.Tests
{
    /// <summary>
    /// The sample plant of config/ in a temp folder, on the SQL Server and plant server stand-ins
    /// (free ports), with the company, Server1 (workshop Fraisage: M01, M02), a server whose BinDir
    /// is missing and a personal group in the database, and the main window loaded from them.
    /// </summary>
    public sealed class PlantFixture : IDisposable
    {
        public static readonly string Bin = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(typeof(PlantFixture).Assembly.Location), "..", ".."));
        public readonly string Root = Path.Combine(Path.GetTempPath(), "brideria" + Guid.NewGuid().ToString("N"));
        public readonly string Config, Plant, Sql;
        public readonly MainForm Main;
        readonly Process[] servers = new Process[2];

        public PlantFixture()
        {
            Config = Path.Combine(Root, "config");
            Plant = Path.Combine(Config, "plant", "Server1");
            Copy(Path.Combine(Path.GetDirectoryName(Bin), "config"), Config);
            Directory.CreateDirectory(Path.Combine(Root, "user"));
            int port = FreePort();
            foreach (string db in Directory.GetFiles(Config, "*.dbparams", SearchOption.AllDirectories))
                File.WriteAllText(db, File.ReadAllText(db).Replace("127.0.0.1,14330", "127.0.0.1," + port));
            string ini = Path.Combine(Config, "brideRia.ini");
            File.WriteAllText(ini, File.ReadAllText(ini).Replace("4710", FreePort().ToString()).Replace("4711", FreePort().ToString())
                .Replace("4712", FreePort().ToString()).Replace("4713", FreePort().ToString()));
            string dncnet = Path.Combine(Plant, "dncnet.ini");
            File.WriteAllText(dncnet, File.ReadAllText(dncnet).Replace(",4800,", "," + (FreePort() / 100 * 100 - 100) + ","));
            File.WriteAllText(Path.Combine(Root, "config.ini"), "GENERALCONFIGPATH=" + Config + "\n");
            File.Copy(Path.Combine(Root, "config.ini"), Path.Combine(Path.GetDirectoryName(typeof(MainForm).Assembly.Location), "config.ini"), true);

            servers[0] = Start("SqlServer.exe", string.Format("--port {0} --data \"{1}\" --schema \"{2}\"", port, Path.Combine(Root, "sqldata"), Path.Combine(Path.GetDirectoryName(Bin), "db")));
            Sql = "Data Source=127.0.0.1," + port + ";Initial Catalog=IcamNet;User ID=icam;Password=icam";
            for (int i = 0; i < 100; i++)
                try { using (new TcpClient("127.0.0.1", port)) break; } catch (SocketException) { Thread.Sleep(100); }
            Execute("INSERT INTO T_Entreprise (Name) VALUES ('Usine');" +
                "INSERT INTO T_Serveur (Name, BinDir, Position, IDEntreprise) VALUES ('Server1', @bin, 0, 1), ('Absent', @absent, 1, 1);" +
                "INSERT INTO T_Atelier (Name, Position, IDServeur) VALUES ('Fraisage', 0, 1), ('Absent', 0, 2);" +
                "INSERT INTO T_Machine (Name, Position, IDAtelier, IDServeur) VALUES ('M01', 0, 1, 1), ('M02', 1, 1, 1), ('X01', 0, 2, 2);" +
                "INSERT INTO T_GroupePerso (Name, IDEntreprise) VALUES ('Mes machines', 1);" +
                "UPDATE T_Machine SET IDGroupePerso = 1 WHERE Name = 'M02'", "@bin", Plant, "@absent", Path.Combine(Root, "absent"));
            servers[1] = Start("IcamServer.exe", "\"" + Path.Combine(Root, "config.ini") + "\"");
            Thread.Sleep(1500);

            // the host's plugin folder beside the running program (the test runner here)
            Directory.CreateDirectory(Path.Combine(Application.StartupPath, "Plugins"));
            ReleaseInits();
            Main = new MainForm(new string[0]);
            Main.Show();
            Application.DoEvents();
        }

        /// <summary>
        /// Params keeps its ini files open for writing for the life of the process; a second Params
        /// (another test) may open them again.
        /// </summary>
        public static void ReleaseInits()
        {
            typeof(syreTix.Init).GetField("filesInit", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static).SetValue(null, null);
        }

        public T Find<T>(string name) where T : Control
        {
            return Main.Controls.Find(name, true).OfType<T>().First();
        }

        public T Field<T>(string name)
        {
            return (T)typeof(MainForm).GetField(name, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(Main);
        }

        public object Scalar(string sql)
        {
            using (var c = new SqlConnection(Sql))
            {
                c.Open();
                return new SqlCommand(sql, c).ExecuteScalar();
            }
        }

        public void Execute(string sql, params string[] nameValues)
        {
            using (var c = new SqlConnection(Sql))
            {
                c.Open();
                var cmd = new SqlCommand(sql, c);
                for (int i = 0; i < nameValues.Length; i += 2)
                    cmd.Parameters.AddWithValue(nameValues[i], nameValues[i + 1]);
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>Acts on the next modal dialog, from a UI timer.</summary>
        public static void OnDialog(Action<Form> act, Form except = null)
        {
            var t = new System.Windows.Forms.Timer { Interval = 300 };
            t.Tick += (s, e) =>
            {
                Form f = Application.OpenForms.Cast<Form>().LastOrDefault(x => x.Modal && x != except);
                if (f == null) return;
                t.Stop();
                act(f);
            };
            t.Start();
        }

        /// <summary>Pumps the UI until the condition holds or 10 s have passed.</summary>
        public static bool WaitFor(Func<bool> condition)
        {
            for (int i = 0; i < 100 && !condition(); i++)
            {
                Application.DoEvents();
                Thread.Sleep(100);
            }
            return condition();
        }

        Process Start(string exe, string args)
        {
            return Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(Bin, exe) + "\" " + args) { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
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
            Main.Dispose();
            foreach (var p in servers)
                try { p.Kill(); } catch (InvalidOperationException) { } catch (NullReferenceException) { }
            try { Directory.Delete(Root, true); } catch { }
        }
    }

    [CollectionDefinition("plant")]
    public class PlantCollection : ICollectionFixture<PlantFixture> { }
}
