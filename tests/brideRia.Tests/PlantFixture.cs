using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Tests.Common;
using Xunit;

namespace brideRia.Tests
{
    /// <summary>
    /// The sample plant of config/ in a temp folder, on the SQL Server and plant server stand-ins
    /// (free ports), with the company, Server1 (workshop Fraisage: M01, M02), a server whose BinDir
    /// is missing and a personal group in the database, and the main window loaded from them.
    /// </summary>
    public class PlantFixture : PlantFixtureBase
    {
        public readonly MainForm Main;
        /// <summary>What the desktop's opener (xdg-open, first on PATH here) was given.</summary>
        public readonly string Opened;

        public PlantFixture() : this("FALSE") { }

        /// <summary>users: the ICAMUSERS mode of the copied brideRia.ini; beforeStart: what is set up before the main window.</summary>
        protected PlantFixture(string users, System.Action<PlantFixture> beforeStart = null) : base("brideria")
        {
            Ini("brideRia.ini", "ICAMUSERS", users);
            string dir = Path.Combine(Root, "opener");
            Opened = Path.Combine(dir, "opened.txt");
            Directory.CreateDirectory(dir);
            File.WriteAllText(Path.Combine(dir, "xdg-open"), "#!/bin/sh\necho \"$1\" >> \"" + Opened + "\"\n");
            System.Diagnostics.Process.Start("chmod", "+x \"" + Path.Combine(dir, "xdg-open") + "\"").WaitForExit();
            System.Environment.SetEnvironmentVariable("PATH", dir + ":" + System.Environment.GetEnvironmentVariable("PATH"));
            StartSql();
            Execute("INSERT INTO T_Entreprise (Name) VALUES ('Usine');" +
                "INSERT INTO T_Serveur (Name, BinDir, Position, IDEntreprise) VALUES ('Server1', @bin, 0, 1), ('Absent', @absent, 1, 1);" +
                "INSERT INTO T_Atelier (Name, Position, IDServeur) VALUES ('Fraisage', 0, 1), ('Absent', 0, 2);" +
                "INSERT INTO T_Machine (Name, Position, IDAtelier, IDServeur) VALUES ('M01', 0, 1, 1), ('M02', 1, 1, 1), ('X01', 0, 2, 2);" +
                "INSERT INTO T_GroupePerso (Name, IDEntreprise) VALUES ('Mes machines', 1);" +
                "UPDATE T_Machine SET IDGroupePerso = 1 WHERE Name = 'M02'", "@bin", Plant, "@absent", Path.Combine(Root, "absent"));
            StartIcam(false);

            // the host's plugin folder beside the running program (the test runner here)
            Directory.CreateDirectory(Path.Combine(Application.StartupPath, "Plugins"));
            ReleaseInits();
            beforeStart?.Invoke(this);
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

        public new T Find<T>(string name) where T : Control
        {
            return Main.Controls.Find(name, true).OfType<T>().First();
        }

        public T Field<T>(string name)
        {
            return (T)typeof(MainForm).GetField(name, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(Main);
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

        public override void Dispose()
        {
            Main.Dispose();
            // the next fixture's main window gets a sign-in of its own, as in a new process
            typeof(Globals).GetField("fUserLogin", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static).SetValue(null, null);
            base.Dispose();
        }
    }

    [CollectionDefinition("plant")]
    public class PlantCollection : ICollectionFixture<PlantFixture> { }
}
