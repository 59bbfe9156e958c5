/*
 * Routes entity and raw SQL operations to the DradeNor database through the shared
 * Globals.DbConnector, so callers never handle connections themselves. Entity calls are passed
 * straight to the connector. Link-table edits and the two stored procedures are built as SqlReq
 * objects, where the Variables, Types and Values arrays are read by index and must stay the same
 * length and order. Every method returns the connector's bool result unchanged, except
 * RefreshEntity.
 */
using System;
using System.Data;
using System.Data.Objects;
using System.Data.Objects.DataClasses;
using System.Windows.Forms;
using System.Linq;

using syreTix;
using brideRia;

namespace LorroTro
{
    /// <summary>
    /// Thin wrapper that routes entity and SQL operations to the DradeNor database through the shared
    /// connector in Globals.
    /// </summary>
    class DBManager
    {
        /// <summary>
        /// Inserts through the connector, passing MmsConnector.MmsEntities as the context that
        /// holds the new entity.
        /// </summary>
        internal bool AddObject(EntityObject entityObj)
        {
            return Globals.DbConnector.AddObject(entityObj, syreTix.DbName.DradeNor,
                Globals.MmsConnector.MmsEntities);
        }

        /// <summary>
        /// Same insert, but insertID receives the key the connector reports for the new row.
        /// </summary>
        internal bool AddObject(EntityObject entityObj, out String insertID)
        {
            return Globals.DbConnector.AddObject(entityObj, syreTix.DbName.DradeNor,
                Globals.MmsConnector.MmsEntities, out insertID);
        }

        /// <summary>
        /// Links a schema document to a machine by inserting one Document_TableLink row tagged with
        /// the table name "Equipment".
        /// </summary>
        internal bool AddSchemaToMachine(Equipment machine, Document schema)
        {
            SqlReq reqInsert = new SqlReq();

            // The insert has no column list, so the three values must match the table's column
            // order exactly.
            reqInsert.Request = "insert into Document_TableLink values (@idmach, @idschema, @tablename)";
            reqInsert.Variables = new string[] { "@idmach", "@idschema", "@tablename" };
            reqInsert.Types = new System.Data.DbType[] { System.Data.DbType.Int32, System.Data.DbType.Int32, System.Data.DbType.String };
            reqInsert.Values = new object[] { machine.EquipmentID, schema.DocumentID, "Equipment" };

            return Globals.DbConnector.ExecuteSql(syreTix.DbName.DradeNor, reqInsert, true);
        }

        internal bool DelAllMachineToPiece(Consumable piecesCons)
        {
            SqlReq reqDelete = new SqlReq();

            // Removes every Utilise row that points at this consumable, not just one link; it
            // succeeds even when no rows match.
            reqDelete.Request = "delete from Utilise where IDPiecesCons=@idpce";
            reqDelete.Variables = new string[] { "@idpce" };
            reqDelete.Types = new System.Data.DbType[] { System.Data.DbType.Int32 };
            reqDelete.Values = new object[] { piecesCons.ConsumableID };

            return Globals.DbConnector.ExecuteSql(syreTix.DbName.DradeNor, reqDelete, true);
        }

        internal bool DeleteObject(EntityObject entityObj)
        {
            return Globals.DbConnector.DeleteObject(entityObj, syreTix.DbName.DradeNor);
        }

        /// <summary>
        /// The stored procedure receives the tag and the confirm flag; what it keeps or removes is
        /// decided on the server.
        /// </summary>
        internal bool ConfirmOrRemoveMapGeneration(DateTime generationTag, bool confirm)
        {
            SqlReq request = new SqlReq("EXEC SP_ConfirmOrRemoveMapGeneration @tag, @confirm",
                new string[] { "@tag", "@confirm" },
                new DbType[] { DbType.DateTime, DbType.Boolean },
                new object[] { generationTag, confirm });
            return Globals.DbConnector.ExecuteSql(syreTix.DbName.DradeNor, request, true);
        }

        internal bool GenerateWorkOrders(DateTime from, DateTime to, DateTime tag, int maintenanceMapId)
        {
            // Parameter order in all three arrays must match the stored procedure's own order:
            // from, to, tag, map ID.
            SqlReq request = new SqlReq("EXEC SP_GenerateWorkOrders @from, @to, @tag, @mapID",
                new string[] { "@from", "@to", "@tag", "@mapID" },
                new DbType[] { DbType.DateTime, DbType.DateTime, DbType.DateTime, DbType.Int32 },
                new object[] { from, to, tag, maintenanceMapId});
            return Globals.DbConnector.ExecuteSql(syreTix.DbName.DradeNor, request, true);
        }

        internal bool ModifyObject(EntityObject entityObj)
        {
            return Globals.DbConnector.ModifyObject(entityObj, syreTix.DbName.DradeNor);
        }

        internal void RefreshEntity(EntityObject entity)
        {
            // StoreWins overwrites any unsaved local edits on the entity with the current database
            // values. This uses DbConnector.DbEntities, not the MmsEntities context that AddObject
            // uses.
            Globals.DbConnector.DbEntities.Refresh(RefreshMode.StoreWins, entity);
        }
    }
}
