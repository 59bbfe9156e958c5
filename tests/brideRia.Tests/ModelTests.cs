using System.Data.Objects;
using System.IO;
using System.Linq;
using Xunit;

namespace brideRia.Tests
{
    public class ModelTests
    {
        /// <summary>
        /// The context built from icamnetclient.dbparams as DBConnector builds it loads the embedded
        /// IcamNet_Model under Mono and maps the plant and note navigations on their key columns.
        /// </summary>
        [Fact]
        public void PlantQueriesMapToTheirColumns()
        {
            string dbParams = Path.Combine(Path.GetTempPath(), "icamnetclient.dbparams");
            File.WriteAllText(dbParams, "<DBParams><Row><DBConnectionName>icamnetclient</DBConnectionName><DBTYPE>MSSQL</DBTYPE>" +
                "<DBSERVER>127.0.0.1,1</DBSERVER><DBUSERNAME>sa</DBUSERNAME><DBPASSWD>x</DBPASSWD><DBNAME>IcamNet</DBNAME><MODELNAME>IcamNet_Model</MODELNAME></Row></DBParams>");
            IcamNet_Entities entities = new IcamNet_Entities(syreTix.DBTools.GetEntityConnectionString(dbParams));

            Assert.Contains("[IDServeur]", ((ObjectQuery)entities.T_Serveur.Include("T_Atelier").Where(s => s.ID == 1)).ToTraceString());
            Assert.Contains("[IDCreateur]", ((ObjectQuery)entities.T_Note.Include("T_User_Createur")).ToTraceString());
        }
    }
}
