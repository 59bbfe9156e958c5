using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace TmsnetPlugin
{
    /// <summary>
    /// Base TMSNET (Entity Framework 6) : la connexion "TMSNET_DBEntities", que Globals.GetTmsNetEntities
    /// complète depuis icamnetclient.dbparams.
    /// </summary>
    public class TMSNET_DBEntities : DbContext
    {
        static TMSNET_DBEntities()
        {
            // La base existe déjà (db/): ni création ni migration.
            Database.SetInitializer<TMSNET_DBEntities>(null);
        }

        public TMSNET_DBEntities() : base("TMSNET_DBEntities") { }

        public virtual DbSet<TMSLiveTool> TMSLiveTool { get; set; }
    }

    /// <summary>
    /// Outil d'un kit : DataTool01 plan, 02 kit, 03 outil, 04 correcteur, 05 longueur, 06 valeur de
    /// correction, 07 tasseau, 10 VQZ, 19 rayon.
    /// </summary>
    [Table("TMSLiveTool", Schema = "dbo")]
    public class TMSLiveTool
    {
        public int ID { get; set; }
        public string DataTool01 { get; set; }
        public string DataTool02 { get; set; }
        public string DataTool03 { get; set; }
        public string DataTool04 { get; set; }
        public string DataTool05 { get; set; }
        public string DataTool06 { get; set; }
        public string DataTool07 { get; set; }
        public string DataTool08 { get; set; }
        public string DataTool09 { get; set; }
        public string DataTool10 { get; set; }
        public string DataTool11 { get; set; }
        public string DataTool12 { get; set; }
        public string DataTool13 { get; set; }
        public string DataTool14 { get; set; }
        public string DataTool15 { get; set; }
        public string DataTool16 { get; set; }
        public string DataTool17 { get; set; }
        public string DataTool18 { get; set; }
        public string DataTool19 { get; set; }
        public string DataTool20 { get; set; }
    }
}
