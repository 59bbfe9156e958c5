/*
 * Exercises the DBTools data-access class against the database SqlServerFixture starts and seeds,
 * building each instance from the fixture's .dbparams file. Tests pass parallel arrays of
 * parameter names, types and values, as the program does, and check rows read back, returned
 * identities, schema lookups and raised errors. The fixture is shared by the whole class, so rows
 * and tables one test adds stay for the tests after it.
 */
using System;
using System.Data;
using System.Linq;
using Xunit;

namespace DBTools.Tests
{
    public class DBToolsTests : IClassFixture<SqlServerFixture>
    {
        readonly syreTix.DBTools db;
        /// <summary>
        /// xUnit builds the class anew for each test, so every test gets its own DBTools over the
        /// one shared server.
        /// </summary>
        public DBToolsTests(SqlServerFixture f) { db = f.NewDbTools(); }

        [Fact]
        public void SqlSelect_ReadsTheSeededDefaultUserAndHisRight()
        {
            // The lookup uses "DEFAULT" and expects the row back as "default", so the server's
            // comparison ignores case; Single below also requires the joins to give exactly one
            // row.
            DataSet ds = db.SqlSelect("SELECT T_User.Utilisateur, T_User.Active, T_UserGroupFeatureRight.Droit " +
                "FROM (T_User INNER JOIN T_User_T_UserGroup ON T_User.ID = T_User_T_UserGroup.IDUser) " +
                "INNER JOIN T_UserGroupFeatureRight ON T_User_T_UserGroup.IDUserGroup = T_UserGroupFeatureRight.IDUserGroup " +
                "WHERE T_User.Utilisateur = @0", new[] { "@0" }, new[] { DbType.String }, new object[] { "DEFAULT" });
            DataRow row = ds.Tables[0].Rows.Cast<DataRow>().Single();
            Assert.Equal("default", row["Utilisateur"]);
            Assert.Equal(true, row["Active"]);
            Assert.Equal(3, row["Droit"]);
        }

        [Fact]
        public void SqlInsert_ReturnsTheNewIdentity_AndSqlNonQueryChangesThatRow()
        {
            int id = db.SqlInsert("insert into T_User (Utilisateur, Password, Droit, GUID, Active) values (@0, @1, @2, @3, @4)",
                new[] { "@0", "@1", "@2", "@3", "@4" }, new[] { DbType.String, DbType.String, DbType.Int32, DbType.Guid, DbType.Boolean },
                new object[] { "anna", syreTix.CryptageMD5.Cryptage("pw"), 0, Guid.Empty, true });
            int next = db.SqlInsert("insert into T_User (Utilisateur, Password, Droit) values ('bob', 'x', 0)");
            Assert.True(id > 0);
            // Identities are expected to be consecutive: no insert runs between the two, so "bob"
            // gets anna's id plus one.
            Assert.Equal(id + 1, next);

            db.SqlNonQuery("update T_User set Password=@1 where Utilisateur=@0", new[] { "@0", "@1" }, new[] { DbType.String, DbType.String },
                new object[] { "anna", syreTix.CryptageMD5.Cryptage("new") });
            // The update sets Password only; the GUID check shows the other columns keep the
            // values inserted.
            DataSet ds = db.SqlSelect("SELECT Password, GUID FROM T_User WHERE ID = " + id);
            Assert.True(syreTix.CryptageMD5.VerifMD5("new", (string)ds.Tables[0].Rows[0]["Password"]));
            Assert.Equal(Guid.Empty, ds.Tables[0].Rows[0]["GUID"]);
        }

        [Fact]
        public void ObjectLookups_FindTablesProceduresAndViewsOfTheSchemaOnly()
        {
            // The lookups tell object kinds apart: a view is not found as a table, nor a table as
            // a view, and "t_machine" in lower case still finds the table.
            Assert.True(db.TableExists("t_machine"));
            Assert.False(db.TableExists("WO_Summary"));
            Assert.True(db.StoredProcedureExists("SP_GenerateWorkOrders"));
            Assert.True(db.ViewExists("WO_Summary"));
            Assert.False(db.ViewExists("T_Machine"));

            // A table created through SqlNonQuery is found at once; it then stays in the shared
            // database for the class's other tests.
            db.SqlNonQuery("CREATE TABLE [dbo].[MDE_CALENDAR_PUBLIC_HOLIDAYS]([THEDATE] [datetime] NOT NULL, CONSTRAINT [PK_MDE_CALENDAR_PUBLIC_HOLIDAYS] PRIMARY KEY CLUSTERED ([THEDATE] ASC)" +
                "WITH (PAD_INDEX  = OFF, IGNORE_DUP_KEY = OFF) ON [PRIMARY]) ON [PRIMARY]");
            Assert.True(db.TableExists("MDE_CALENDAR_PUBLIC_HOLIDAYS"));
        }

        [Fact]
        public void ConnectedMode_RunsSeveralRequestsOnOneOpenConnection()
        {
            var conn = db.OpenConnection();
            try
            {
                // These overloads take the open connection, so the insert and the select share one
                // connection that only CloseConnection in finally ends.
                int id = db.SqlInsert("INSERT INTO MDE_CALENDAR (GROUPE, THEDATE, EQUIPE_NR) VALUES (@g, @d, @t)", conn,
                    new[] { "@g", "@d", "@t" }, new[] { DbType.String, DbType.DateTime, DbType.Int32 }, new object[] { "G1", new DateTime(2024, 3, 4, 6, 0, 0), 2 });
                DataSet ds = db.SqlSelect("SELECT MAX(THEDATE) AS MAXDATE FROM MDE_CALENDAR WHERE GROUPE = @GroupName", conn,
                    new[] { "@GroupName" }, new[] { DbType.String }, new object[] { "G1" });
                Assert.True(id > 0);
                Assert.Equal(new DateTime(2024, 3, 4, 6, 0, 0), ds.Tables[0].Rows[0]["MAXDATE"]);
            }
            finally { db.CloseConnection(conn); }
        }

        [Fact]
        public void ServerErrors_ReachTheCallerWithTheServerMessage()
        {
            // Errors are expected as the base Exception type, which Assert.Throws matches exactly,
            // with the server's message kept in its text.
            var ex = Assert.Throws<Exception>(() => db.SqlSelect("SELECT * FROM T_Nothing"));
            Assert.Contains("Invalid object name 'T_Nothing'", ex.Message);
            // Copying every existing rights row again is expected to be refused by the server.
            Assert.Throws<Exception>(() => db.SqlNonQuery("INSERT INTO T_UserGroupFeatureRight (IDUserGroup, IDUserGroupFeature, Droit, ConcernedMachines) " +
                "SELECT IDUserGroup, IDUserGroupFeature, 1, '' FROM T_UserGroupFeatureRight"));
        }
    }
}
