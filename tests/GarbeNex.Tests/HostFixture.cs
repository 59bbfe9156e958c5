using System;
using System.IO;
using brideRia;
using Tests.Common;

namespace GarbeNex.Tests
{
    /// <summary>
    /// The sample configuration (config/: plugin ini and language file, server BinDir with bdenet.ini,
    /// dncnet.ini and MDENET_INI) in a temp folder, the SQL Server stand-in on a free port, brideRia's
    /// Globals initialised as brideRia starts them, and the plugin loaded behind the licence check as the
    /// host does: new AvailablePlugin("MainClass", "GarbeNex.MainClass", path).Load(pluginsManager).
    /// </summary>
    public sealed class HostFixture : PlantFixtureBase
    {
        public string BinDir { get { return Plant; } }
        public PluginsManager Manager { get { return Pm; } }

        public HostFixture() : base("garbenex-tests-", "GarbeNex", "MdenetPlugin.dll")
        {
            StartSql();
            DbName(Path.Combine("plant", "Server1", "dncnetclient.dbparams"), "mdenet");
            DbName("logexportclient.dbparams", "mdenet");
            DbName("icamnetclient.dbparams", "icamnetclient");
            // The plant server stand-in, knowing Server1 from T_Serveur as the real one does.
            var main = new syreTix.DBTools(Path.Combine(Config, "icamnetclient.dbparams"), System.Globalization.CultureInfo.InvariantCulture);
            main.SqlNonQuery("INSERT INTO [T_Entreprise] ([Name]) VALUES ('Sample')");
            main.SqlNonQuery("INSERT INTO [T_Serveur] ([Name],[BinDir],[Position],[IDEntreprise]) VALUES ('Server1',@b,0,1)", new[] { "@b" }, new[] { System.Data.DbType.String }, new object[] { BinDir });
            StartIcam(false);

            // brideRia starts its globals, then builds the PluginsManager of the plugin tabs (MainForm).
            InitGlobals(User);
            LoadPlugin("GarbeNex", "MdenetPlugin.dll", null, "F", false);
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
        public new object Server;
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
    }
}
