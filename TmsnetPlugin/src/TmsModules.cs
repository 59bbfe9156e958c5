using System.Linq;
using System.Windows.Forms;
using syreTix;

namespace TmsnetPlugin
{
    /// <summary>
    /// Module TMSDefault : réglages courants des outils (TMSSettings) ; liste seule, sans bouton d'action.
    /// </summary>
    class TmsDefaultModule : AbstractTmsModule
    {
        public TmsDefaultModule(Init initFileModule, Language language) : base(initFileModule, language) { }

        public override object GetRequest()
        {
            return Globals.DbConnector.DbEntities.TMSSettings.AsQueryable();
        }

        public override DialogResult Process(string name, object model)
        {
            return DialogResult.None;
        }
    }

    /// <summary>
    /// Module TMSDefaultHisto : historique des réglages (TMSSettings_History).
    /// </summary>
    class TmsDefaultHistoModule : TmsDefaultModule
    {
        public TmsDefaultHistoModule(Init initFileModule, Language language) : base(initFileModule, language) { }

        public override object GetRequest()
        {
            return Globals.DbConnector.DbEntities.TMSSettings_History.AsQueryable();
        }
    }

    /// <summary>
    /// Module TMSLiveTool : outils des kits (table TMSLiveTool de la base TMSNET).
    /// </summary>
    class TmsLiveToolModule : TmsDefaultModule
    {
        public TmsLiveToolModule(Init initFileModule, Language language) : base(initFileModule, language) { }

        protected override BrightIdeasSoftware.OLVColumn SetColumnProperties(string columnName, BrightIdeasSoftware.OLVColumn column)
        {
            // DataToolNN : valeurs de l'outil, liées par leur nom
            return columnName.StartsWith("DataTool") ? null : base.SetColumnProperties(columnName, column);
        }

        public override object GetRequest()
        {
            string errMsg;
            var list = Globals.EntityManagerInterface.TMSLiveToolGetList(out errMsg);
            if (errMsg.Length > 0)
                WriteLog(errMsg, true);
            return list;
        }
    }
}
