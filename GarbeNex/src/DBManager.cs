/*
 * Reads and writes machine log data in two SQL databases: an MDE database and a log-export
 * database, each reached through its own DBTools helper built in the constructor from a dbparams
 * file. Read methods mostly build SQL text per year-suffixed table MDE_LOG_<year>, taking the
 * years from GetMdeYearList, which filters a cached list of existing year tables. They fall back
 * to the single MDE_LOG table when no year table lies in range. Writes go through
 * Globals.DbConnector.ExecuteSql with a server id; modifications pair each change with a
 * LogHistoryFor* stored procedure that copies old and new values into MDE_LOG_HISTORY, and those
 * procedures come from CreateLogHistoryTableAndSP. Many readers catch exceptions, report them
 * through Globals.LogSystem.ShowError and return whatever DataSet they hold, while the calendar
 * region manages MDE_CALENDAR, public holidays and a per-machine status value.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.SqlTypes;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using syreTix;

namespace GarbeNex
{
    /// <summary>
    /// Owns the two DBTools helpers and the cached year list; every query in the class is built as
    /// SQL text here and sent either through those helpers (reads) or through Globals.DbConnector
    /// with DbName.Mde (writes).
    /// </summary>
    internal class DBManager
    {
        /// <summary>
        /// Helper for the log-export database, built from logexportclient.dbparams under the
        /// general config path; used by GetDataLogExport, GetDataLogExport2 and GetDataGraphMde,
        /// and by the LogExport open/close pair.
        /// </summary>
        private DBTools dbToolsLogExport;
        /// <summary>
        /// Helper for the MDE database; it serves the reads of log, history and calendar tables,
        /// while inserts, updates and procedure creation go through Globals.DbConnector instead.
        /// </summary>
        private DBTools dbToolsMde;
        /// <summary>
        /// Path given to the constructor; kept only so GetDbParamsFilePath can hand it back.
        /// </summary>
        private string dbParamsFileMde;
        private string dbParamsFileLogExport;
        /// <summary>
        /// Cache for GetDbMdeLogYears: null until the first call, then the list of year suffixes
        /// found. It is only assigned inside GetDbMdeLogYears, so a year table created after the
        /// first call is not seen by this instance.
        /// </summary>
        private List<int> dbMdeYearList;
        /// <summary>
        /// Prepended to LOGEXPORT in the log-export queries. If the setter is never called the
        /// field stays null, and string.Format renders a null argument as an empty string, so the
        /// table name is plain LOGEXPORT.
        /// </summary>
        private string fLogExportDbPrefix;
        /// <summary>
        /// Write-only: callers set it, nothing here reads it back except the two GetDataLogExport
        /// methods.
        /// </summary>
        public string LogExportDbPrefix { set { fLogExportDbPrefix = value; } }

        /// <summary>
        /// constructeur de la factory, si il y a un probleme de parametre ou de connection
        /// une exception est levee
        /// </summary>
        /// <param name="mdenetDbParamsFile">le path vers le fichier
        /// dbparams de mdenet</param>
        internal DBManager(string mdenetDbParamsFile)
        {
            dbParamsFileMde = mdenetDbParamsFile;
            // The log-export params file is not passed in; its path is fixed as the general config
            // folder joined with a backslash and the file name.
            dbParamsFileLogExport = Globals.GeneralConfigPath + @"\logexportclient.dbparams";
            try
            {
                // Both helpers use the plugin culture. If either constructor throws, the exception
                // leaves this constructor and no DBManager is produced, so later methods can
                // assume both helpers exist.
                dbToolsLogExport = new DBTools(dbParamsFileLogExport, Globals.PluginParams.Culture);
                dbToolsMde = new DBTools(mdenetDbParamsFile, Globals.PluginParams.Culture);
                //si ca marche pas, une exception est levee, terminant le plugin
            }
            catch (Exception ex)
            {
                // Rethrows the caught exception to the caller, so construction fails with the same
                // error DBTools raised.
                throw ex;
            }
        }

        /// <summary>
        /// renvoie le path du fichier dbparams
        /// </summary>
        /// <returns>le path du fichier dbparams</returns>
        internal string GetDbParamsFilePath()
        {
            // Returns the MDE params path given to the constructor, not the log-export one.
            return dbParamsFileMde;
        }

        /// <summary>
        /// ouvre la connection a la database logexport
        /// </summary>
        /// <returns>l'objet dbconnection</returns>
        internal DbConnection OpenLogExportConnection()
        {
            // Hands out a connection from the log-export helper; the caller owns it and must give
            // it back through CloseLogExportConnection, as GetDataGraphMde does in its finally
            // block.
            return dbToolsLogExport.OpenConnection();
        }
        internal DbConnection OpenConnection()
        {
            // Same as the log-export variant but for the MDE database; callers pair it with
            // CloseConnection in a finally block so the connection is released even when a query
            // throws.
            return dbToolsMde.OpenConnection();
        }

        /// <summary>
        /// ferme la connection passee en parametre
        /// </summary>
        /// <param name="aConnection">la connection a fermer</param>
        internal void CloseLogExportConnection(DbConnection aConnection)
        {
            // Closes through the helper that opened the connection; mixing the MDE and log-export
            // pairs would hand a connection to the wrong helper.
            dbToolsLogExport.CloseConnection(aConnection);
        }
        internal void CloseConnection(DbConnection aConnection)
        {
            // Counterpart of OpenConnection, used by every MDE reader that opens its own
            // connection.
            dbToolsMde.CloseConnection(aConnection);
        }

        /// <summary>
        /// Only checks that dbo.MDE_LOG_HISTORY exists as a base table; it creates nothing. The out
        /// flag lets callers tell "table absent" (false, flag false) from "check failed" (false,
        /// flag true), which GetDataMde uses to skip its query.
        /// </summary>
        internal bool EnsureLogHistoryTableExists(out bool exceptionRaised)
        {
            exceptionRaised = false;
            bool result = false;
            // The CASE turns EXISTS into a single integer row, 1 or 0, so the result can be read
            // as the first column of the first row.
            string req = "SELECT CASE WHEN EXISTS (" +
                                                    "SELECT *" +
                                                    " FROM   INFORMATION_SCHEMA.TABLES" +
                                                    " WHERE  TABLE_SCHEMA = N'dbo'" +
                                                    "    AND TABLE_NAME = N'MDE_LOG_HISTORY'" +
                                                    "    AND TABLE_TYPE = 'BASE TABLE'" +
                                                  ") THEN 1" +
                                                  " ELSE 0 END";
            try
            {
                // Reads row 0, column 0 as int and compares with 1; any failure in the select or
                // the cast lands in the catch and leaves result false.
                result = dbToolsMde.SqlSelect(req).Tables[0].Rows[0].Field<int>(0) == 1;
            }
            catch (Exception ex)
            {
                Globals.LogSystem.ShowError(ex, "GarbeNex.DBManager.EnsureLogHistoryTableExists");
                // Set only after the error is shown, so a true flag always comes with a reported
                // exception and a false result.
                exceptionRaised = true;
            }
            return result;
        }

        /// <summary>
        /// Creates the history table, its defaults and its NR index in one batch, then the five
        /// LogHistoryFor* procedures. The procedures are attempted only when the table batch
        /// reports success; each procedure method has its own try/catch, so one failing does not
        /// stop the others.
        /// </summary>
        internal void CreateLogHistoryTableAndSP(int serverId)
        {
            // OLD_* and NEW_* columns hold the log row before and after a change; YEAR and NR
            // locate the source row, because NR is looked up per year table. OLD_* columns get no
            // defaults, NEW_* and the key columns do; DEFAULT 0 on a datetime column is read by
            // SQL Server as its base date. The nonclustered NR index serves the NR lookups in
            // GetLogHistory and in the IS_MODIFIED subquery of GetDataMde.
            string req = "CREATE TABLE [dbo].[MDE_LOG_HISTORY]" +
                        "(" +
	                        "[ID] [bigint] IDENTITY(1,1) NOT NULL," +
	                        "[USERNAME] [varchar] (80) NOT NULL," +
	                        "[MODIFICATIONDATE] [datetime] NOT NULL," +
	                        "[YEAR] [bigint] NOT NULL," +
	                        "[NR] [bigint] NOT NULL," +
	                        "[OLD_THEDATE] [datetime] NOT NULL," +
	                        "[OLD_MACHINE_NAME] [varchar](15) NOT NULL," +
	                        "[OLD_OPERATION_CODE] [bigint] NOT NULL," +
	                        "[OLD_ARTICLE] [varchar](80) NOT NULL," +
	                        "[OLD_NUMBER_OF_GOOD_PIECES] [bigint] NOT NULL," +
	                        "[OLD_NUMBER_OF_BAD_PIECES] [bigint] NOT NULL," +
	                        "[OLD_TIME_OF_CYCLE_SECONDS] [float] NOT NULL," +
	                        "[OLD_CAUSE_OF_BAD_PIECES] [bigint] NOT NULL," +
	                        "[OLD_WORKER_NR] [bigint] NOT NULL," +
	                        "[OLD_EQUIPE_NR] [bigint] NOT NULL," +
	                        "[OLD_EQUIPE_DEF] [varchar](120) NOT NULL," +
	                        "[OLD_RESERVE_1] [varchar](80) NOT NULL," +
	                        "[OLD_RESERVE_2] [varchar](80) NOT NULL," +
	                        "[OLD_RESERVE_3] [varchar](80) NOT NULL," +
	                        "[NEW_THEDATE] [datetime] NOT NULL," +
	                        "[NEW_MACHINE_NAME] [varchar](15) NOT NULL," +
	                        "[NEW_OPERATION_CODE] [bigint] NOT NULL," +
	                        "[NEW_ARTICLE] [varchar](80) NOT NULL," +
	                        "[NEW_NUMBER_OF_GOOD_PIECES] [bigint] NOT NULL," +
	                        "[NEW_NUMBER_OF_BAD_PIECES] [bigint] NOT NULL," +
	                        "[NEW_TIME_OF_CYCLE_SECONDS] [float] NOT NULL," +
	                        "[NEW_CAUSE_OF_BAD_PIECES] [bigint] NOT NULL," +
	                        "[NEW_WORKER_NR] [bigint] NOT NULL," +
	                        "[NEW_EQUIPE_NR] [bigint] NOT NULL," +
	                        "[NEW_EQUIPE_DEF] [varchar](120) NOT NULL," +
	                        "[NEW_RESERVE_1] [varchar](80) NOT NULL," +
	                        "[NEW_RESERVE_2] [varchar](80) NOT NULL," +
	                        "[NEW_RESERVE_3] [varchar](80) NOT NULL," +
                        "PRIMARY KEY CLUSTERED " +
                        "(" +
	                        "[ID] ASC" +
                        ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]" +
                        ") ON [PRIMARY];" +

                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ('-') FOR [USERNAME];" +
                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ((0)) FOR [MODIFICATIONDATE];" +
                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ((0)) FOR [YEAR];" +
                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ((0)) FOR [NR];" +
                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ((0)) FOR [NEW_THEDATE];" +
                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ('') FOR [NEW_MACHINE_NAME];" +
                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ((0)) FOR [NEW_OPERATION_CODE];" +
                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ('') FOR [NEW_ARTICLE];" +
                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ((0)) FOR [NEW_NUMBER_OF_GOOD_PIECES];" +
                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ((0)) FOR [NEW_NUMBER_OF_BAD_PIECES];" +
                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ((0)) FOR [NEW_TIME_OF_CYCLE_SECONDS];" +
                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ((0)) FOR [NEW_CAUSE_OF_BAD_PIECES];" +
                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ((0)) FOR [NEW_WORKER_NR];" +
                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ((-1)) FOR [NEW_EQUIPE_NR];" +
                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ('-') FOR [NEW_EQUIPE_DEF];" +
                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ('-') FOR [NEW_RESERVE_1];" +
                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ('-') FOR [NEW_RESERVE_2];" +
                        "ALTER TABLE [dbo].[MDE_LOG_HISTORY] ADD  DEFAULT ('-') FOR [NEW_RESERVE_3];" +
                        
                        // index mais non clustered
                        "CREATE NONCLUSTERED INDEX [IX_MDE_LOG_HISTORY_NR] ON [dbo].[MDE_LOG_HISTORY] " + 
                        "([NR]);";
            try
            {
                // The batch has no parameters, so all three arrays are empty. If the table already
                // exists the CREATE TABLE fails and the procedures are not created in this call.
                if (Globals.DbConnector.ExecuteSql(DbName.Mde, new SqlReq(req, new string[] { }, new DbType[] { }, new object[] { }, serverId), true))
                {
                    // The order of these calls does not matter: the procedures do not reference
                    // each other, only MDE_LOG_HISTORY and the year tables.
                    CreateSPForAddLog(serverId);
                    CreateSPForModifArticle(serverId);
                    CreateSPForModifLog(serverId);
                    CreateSPForModifSeveralLogs(serverId);
                    CreateSPForUpdateLog(serverId);
                }
            }
            catch (Exception ex)
            {
                Globals.LogSystem.ShowError(ex, "GarbeNex.DBManager.CreateLogHistoryTableAndSP");
            }
        }

        internal void CreateSPForAddLog(int serverId)
        {
            // The table name depends on the year, so the INSERT is built as text and run with
            // sp_executesql; the values stay parameters inside that call. For a date in year Y,
            // @Year is 'Y' and the source is MDE_LOG_Y. The doubled quotes are SQL escapes inside
            // the dynamic string, producing '2000-1-1' and empty string literals in the executed
            // INSERT.
            string req = @"CREATE PROCEDURE [dbo].[LogHistoryForAddLog] " + Environment.NewLine +
                          "  @pUser    VARCHAR(80), " + Environment.NewLine + 
                          "  @pTHEDATE DATETIME, " + Environment.NewLine +
                          "  @pMACHINE VARCHAR(15), " + Environment.NewLine +
                          "  @pCODE    BIGINT " + Environment.NewLine +
                          "AS " + Environment.NewLine +
                          "BEGIN " + Environment.NewLine +
                          "    DECLARE @InsertString NVARCHAR(1000) " + Environment.NewLine +
                          "    DECLARE @Year VARCHAR(4) " + Environment.NewLine +
                          " " + Environment.NewLine +
                          "    SET @Year = CONVERT(VARCHAR(4), YEAR(@pTHEDATE)) " + Environment.NewLine +
                          "    -- Build the INSERT statement. " + Environment.NewLine +
                          " " + Environment.NewLine + 
                          "    SET @InsertString = " + Environment.NewLine +
                          "        'INSERT INTO dbo.[MDE_LOG_HISTORY] SELECT @pUser, GETDATE(), @Year, [NR], ' + " + Environment.NewLine +
                          "            'cast(''2000-1-1'' as datetime), '''',           0,                '''',      0,                       0,                      0,                       0,                     0,           0,           '''',         '''',        '''',        '''', ' + " + Environment.NewLine +
                          "            '[THEDATE],                      [MACHINE_NAME], [OPERATION_CODE], [ARTICLE], [NUMBER_OF_GOOD_PIECES], [NUMBER_OF_BAD_PIECES], [TIME_OF_CYCLE_SECONDS], [CAUSE_OF_BAD_PIECES], [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3]' + " + Environment.NewLine +
                          "            'FROM dbo.[MDE_LOG_' + @Year + '] WHERE [THEDATE] = @pTHEDATE AND [MACHINE_NAME] = @pMACHINE AND [OPERATION_CODE] = @pCODE' " + Environment.NewLine +
                          " " + Environment.NewLine +
                          "    EXEC sp_executesql @InsertString, " + Environment.NewLine +
                          "        N'@Year VARCHAR(4), @pUser VARCHAR(80), @pTHEDATE DATETIME, @pMACHINE VARCHAR(15), @pCODE BIGINT', " + Environment.NewLine	+ 
                          "        @Year, @pUser, @pTHEDATE, @pMACHINE, @pCODE " + Environment.NewLine +
                          "END";
            try
            {
                // The CREATE PROCEDURE text is sent as-is with no parameters; if the procedure
                // already exists, the error is caught below and shown.
                Globals.DbConnector.ExecuteSql(DbName.Mde, new SqlReq(req, new string[] { }, new DbType[] { }, new object[] { }, serverId), true);
            }
            catch (Exception ex)
            {
                Globals.LogSystem.ShowError(ex, "GarbeNex.DBManager.CreateSPForAddLog");
            }
        }

        internal void CreateSPForModifArticle(int serverId)
        {
            // When the two dates fall in different years, the IF block first copies matching rows
            // from MDE_LOG_<fromYear>; the final INSERT always reads MDE_LOG_<toYear>. With from
            // in year Y and to in Y+1, rows come from MDE_LOG_Y and MDE_LOG_Y+1; only the two
            // end-year tables are read. @fromYear is a string and is converted to the bigint YEAR
            // column on insert.
            string req = @"CREATE PROCEDURE [dbo].[LogHistoryForModifArticle] " + Environment.NewLine +
                          "    @pUser     VARCHAR(80), " + Environment.NewLine +
                          "    @pFromDate DATETIME, " + Environment.NewLine +
                          "    @pToDate   DATETIME, " + Environment.NewLine +
                          "    @pArticle  VARCHAR(80), " + Environment.NewLine +
                          "    @pMachine  VARCHAR(15) " + Environment.NewLine +
                          "AS " + Environment.NewLine +
                          "BEGIN " + Environment.NewLine +
                          "    DECLARE @InsertString NVARCHAR(1000) " + Environment.NewLine +
                          "    DECLARE @fromYear VARCHAR(4) " + Environment.NewLine +
                          "    DECLARE @toYear VARCHAR(4) " + Environment.NewLine +
                          " " + Environment.NewLine +
                          "    SET @fromYear = CONVERT(VARCHAR(4), YEAR(@pFromDate)) " + Environment.NewLine +
                          "    SET @toYear = CONVERT(VARCHAR(4), YEAR(@pToDate)) " + Environment.NewLine +
                          " " + Environment.NewLine +
                          "    IF @fromYear <> @toYear " + Environment.NewLine +
                          "    BEGIN " + Environment.NewLine +
                          "        -- Build the INSERT statement. " + Environment.NewLine +
                          "        SET @InsertString = " + Environment.NewLine +
                          "            'INSERT INTO dbo.[MDE_LOG_HISTORY] SELECT @pUser, GETDATE(), @fromYear, [NR], ' + " + Environment.NewLine +
                          "                  '[THEDATE], [MACHINE_NAME], [OPERATION_CODE], [ARTICLE], [NUMBER_OF_GOOD_PIECES], [NUMBER_OF_BAD_PIECES], [TIME_OF_CYCLE_SECONDS], [CAUSE_OF_BAD_PIECES], [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3],' + " + Environment.NewLine +
                          "                  '[THEDATE], [MACHINE_NAME], [OPERATION_CODE], @pArticle, [NUMBER_OF_GOOD_PIECES], [NUMBER_OF_BAD_PIECES], [TIME_OF_CYCLE_SECONDS], [CAUSE_OF_BAD_PIECES], [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3]' + " + Environment.NewLine +
                          "                 'FROM dbo.[MDE_LOG_' + @fromYear + '] WHERE [MACHINE_NAME] = @pMachine AND [THEDATE] >= @pFromDate AND [THEDATE] < @pToDate' " + Environment.NewLine +
                          " " + Environment.NewLine +
                          "        EXEC sp_executesql @InsertString, " + Environment.NewLine +
                          "            N'@fromYear VARCHAR(4), @toYear VARCHAR(4), @pUser VARCHAR(80), @pFromDate DATETIME, @pToDate DATETIME, @pArticle VARCHAR(80), @pMachine VARCHAR(15)', " + Environment.NewLine +
                          "            @fromYear, @toYear, @pUser, @pFromDate, @pToDate, @pArticle, @pMachine " + Environment.NewLine +
                          "    END " + Environment.NewLine +

                          " " + Environment.NewLine +
                          "    -- Build the INSERT statement. " + Environment.NewLine +
                          "    SET @InsertString = " + Environment.NewLine +
                          "        'INSERT INTO dbo.[MDE_LOG_HISTORY] SELECT @pUser, GETDATE(), @toYear, [NR], ' + " + Environment.NewLine +
                          "              '[THEDATE], [MACHINE_NAME], [OPERATION_CODE], [ARTICLE], [NUMBER_OF_GOOD_PIECES], [NUMBER_OF_BAD_PIECES], [TIME_OF_CYCLE_SECONDS], [CAUSE_OF_BAD_PIECES], [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3],' + " + Environment.NewLine +
                          "              '[THEDATE], [MACHINE_NAME], [OPERATION_CODE], @pArticle, [NUMBER_OF_GOOD_PIECES], [NUMBER_OF_BAD_PIECES], [TIME_OF_CYCLE_SECONDS], [CAUSE_OF_BAD_PIECES], [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3]' + " + Environment.NewLine +
                          "             'FROM dbo.[MDE_LOG_' + @toYear + '] WHERE [MACHINE_NAME] = @pMachine AND [THEDATE] >= @pFromDate AND [THEDATE] < @pToDate' " + Environment.NewLine +
                          " " + Environment.NewLine +
                          "    EXEC sp_executesql @InsertString, " + Environment.NewLine +
                          "        N'@fromYear VARCHAR(4), @toYear VARCHAR(4), @pUser VARCHAR(80), @pFromDate DATETIME, @pToDate DATETIME, @pArticle VARCHAR(80), @pMachine VARCHAR(15)', " + Environment.NewLine +
                          "        @fromYear, @toYear, @pUser, @pFromDate, @pToDate, @pArticle, @pMachine " + Environment.NewLine +
                          "END";
            try
            {
                Globals.DbConnector.ExecuteSql(DbName.Mde, new SqlReq(req, new string[] { }, new DbType[] { }, new object[] { }, serverId), true);
            }
            catch (Exception ex)
            {
                Globals.LogSystem.ShowError(ex, "GarbeNex.DBManager.CreateSPForModifArticle");
            }
        }

        internal void CreateSPForModifLog(int serverId)
        {
            // Here the year comes directly from @pYEAR instead of from a date, so the caller
            // decides which year table is read.
            string req = @"CREATE PROCEDURE [dbo].[LogHistoryForModifLog] " + Environment.NewLine +
                          "    @pUser  VARCHAR(80), " + Environment.NewLine +
                          "    @pNR    BIGINT, " + Environment.NewLine +
                          "    @pYEAR  BIGINT, " + Environment.NewLine +
                          "    @pCODE  BIGINT, " + Environment.NewLine +
                          "    @pCAUSE BIGINT" + Environment.NewLine +
                          "AS " + Environment.NewLine +
                          "BEGIN " + Environment.NewLine +
                          "    DECLARE @InsertString NVARCHAR(1000) " + Environment.NewLine +
                          "    DECLARE @Year VARCHAR(4) " + Environment.NewLine +
                          " " + Environment.NewLine +
                          "    SET @Year = CONVERT(VARCHAR(4), @pYEAR) " + Environment.NewLine +
                          " " + Environment.NewLine +
                          "    -- Build the INSERT statement. " + Environment.NewLine +
                          "    SET @InsertString = " + Environment.NewLine +
                          "        'INSERT INTO dbo.[MDE_LOG_HISTORY] SELECT @pUser, GETDATE(), @Year, [NR], ' + " + Environment.NewLine +
                          "              '[THEDATE], [MACHINE_NAME], [OPERATION_CODE], [ARTICLE], [NUMBER_OF_GOOD_PIECES], [NUMBER_OF_BAD_PIECES], [TIME_OF_CYCLE_SECONDS], [CAUSE_OF_BAD_PIECES], [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3],' + " + Environment.NewLine +
                          "              '[THEDATE], [MACHINE_NAME], @pCODE,           [ARTICLE], [NUMBER_OF_GOOD_PIECES], [NUMBER_OF_BAD_PIECES], [TIME_OF_CYCLE_SECONDS], @pCAUSE,               [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3]' + " + Environment.NewLine +
                          "             'FROM dbo.[MDE_LOG_' + @Year + '] WHERE [NR] = @pNR' " + Environment.NewLine +
                          " " + Environment.NewLine +
                          "    EXEC sp_executesql @InsertString, " + Environment.NewLine +
                          "        N'@Year VARCHAR(4), @pUser VARCHAR(80), @pNR BIGINT, @pCODE BIGINT, @pCAUSE BIGINT', " + Environment.NewLine +
                          "        @Year, @pUser, @pNR, @pCODE, @pCAUSE " + Environment.NewLine +
                          "END";
            try
            {
                Globals.DbConnector.ExecuteSql(DbName.Mde, new SqlReq(req, new string[] { }, new DbType[] { }, new object[] { }, serverId), true);
            }
            catch (Exception ex)
            {
                Globals.LogSystem.ShowError(ex, "GarbeNex.DBManager.CreateSPForModifLog");
            }
        }

        internal void CreateSPForModifSeveralLogs(int serverId)
        {
            // Both INSERT strings carry the same NOT IN list; a change to the excluded codes has
            // to be made here and in the three update statements of ModifSeveralLogs to keep
            // history and data in step.
            string req = @"CREATE PROCEDURE [dbo].[LogHistoryForModifSeveralLogs] " + Environment.NewLine +
                          "    @pUser     VARCHAR(80), " + Environment.NewLine +
                          "    @pFromDate DATETIME, " + Environment.NewLine +
                          "    @pToDate   DATETIME, " + Environment.NewLine +
                          "    @pCode     BIGINT, " + Environment.NewLine +
                          "    @pCause    BIGINT, " + Environment.NewLine +
                          "    @pMachine  VARCHAR(15) " + Environment.NewLine +
                          "AS " + Environment.NewLine +
                          "BEGIN " + Environment.NewLine +
                          "    DECLARE @InsertString NVARCHAR(1000) " + Environment.NewLine +
                          "    DECLARE @fromYear VARCHAR(4) " + Environment.NewLine +
                          "    DECLARE @toYear VARCHAR(4) " + Environment.NewLine +
                          " " + Environment.NewLine +
                          "    SET @fromYear = CONVERT(VARCHAR(4), YEAR(@pFromDate)) " + Environment.NewLine +
                          "    SET @toYear = CONVERT(VARCHAR(4), YEAR(@pToDate)) " + Environment.NewLine +
                          " " + Environment.NewLine +
                          "    IF @fromYear <> @toYear " + Environment.NewLine +
                          "    BEGIN " + Environment.NewLine +
                          "        -- Build the INSERT statement. " + Environment.NewLine +
                          "        SET @InsertString = " + Environment.NewLine +
                          "            'INSERT INTO dbo.[MDE_LOG_HISTORY] SELECT @pUser, GETDATE(), @fromYear, [NR], ' + " + Environment.NewLine +
                          "                  '[THEDATE], [MACHINE_NAME], [OPERATION_CODE], [ARTICLE], [NUMBER_OF_GOOD_PIECES], [NUMBER_OF_BAD_PIECES], [TIME_OF_CYCLE_SECONDS], [CAUSE_OF_BAD_PIECES], [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3],' + " + Environment.NewLine +
                          "                  '[THEDATE], [MACHINE_NAME], @pCode,           [ARTICLE], [NUMBER_OF_GOOD_PIECES], [NUMBER_OF_BAD_PIECES], [TIME_OF_CYCLE_SECONDS], @pCause,               [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3]' + " + Environment.NewLine +
                          "                 'FROM dbo.[MDE_LOG_' + @fromYear + '] WHERE [OPERATION_CODE] NOT IN (2,52,21,22) AND [MACHINE_NAME] = @pMachine AND [THEDATE] >= @pFromDate AND [THEDATE] < @pToDate' " + Environment.NewLine +
                          " " + Environment.NewLine +
                          "        EXEC sp_executesql @InsertString, " + Environment.NewLine +
                          "            N'@fromYear VARCHAR(4), @toYear VARCHAR(4), @pUser VARCHAR(80), @pFromDate DATETIME, @pToDate DATETIME, @pCode BIGINT, @pCause BIGINT, @pMachine VARCHAR(15)', " + Environment.NewLine +
                          "            @fromYear, @toYear, @pUser, @pFromDate, @pToDate, @pCode, @pCause, @pMachine " + Environment.NewLine +
                          "    END " + Environment.NewLine +

                          " " + Environment.NewLine +
                          "    -- Build the INSERT statement. " + Environment.NewLine +
                          "    SET @InsertString = " + Environment.NewLine +
                          "        'INSERT INTO dbo.[MDE_LOG_HISTORY] SELECT @pUser, GETDATE(), @toYear, [NR], ' + " + Environment.NewLine +
                          "              '[THEDATE], [MACHINE_NAME], [OPERATION_CODE], [ARTICLE], [NUMBER_OF_GOOD_PIECES], [NUMBER_OF_BAD_PIECES], [TIME_OF_CYCLE_SECONDS], [CAUSE_OF_BAD_PIECES], [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3],' + " + Environment.NewLine +
                          "              '[THEDATE], [MACHINE_NAME], @pCode,           [ARTICLE], [NUMBER_OF_GOOD_PIECES], [NUMBER_OF_BAD_PIECES], [TIME_OF_CYCLE_SECONDS], @pCause,               [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3]' + " + Environment.NewLine +
                          "             'FROM dbo.[MDE_LOG_' + @toYear + '] WHERE [OPERATION_CODE] NOT IN (2,52,21,22) AND [MACHINE_NAME] = @pMachine AND [THEDATE] >= @pFromDate AND [THEDATE] < @pToDate' " + Environment.NewLine +
                          " " + Environment.NewLine +
                          "    EXEC sp_executesql @InsertString, " + Environment.NewLine +
                          "        N'@fromYear VARCHAR(4), @toYear VARCHAR(4), @pUser VARCHAR(80), @pFromDate DATETIME, @pToDate DATETIME, @pCode BIGINT, @pCause BIGINT, @pMachine VARCHAR(15)', " + Environment.NewLine +
                          "        @fromYear, @toYear, @pUser, @pFromDate, @pToDate, @pCode, @pCause, @pMachine " + Environment.NewLine +
                          "END";
            try
            {
                Globals.DbConnector.ExecuteSql(DbName.Mde, new SqlReq(req, new string[] { }, new DbType[] { }, new object[] { }, serverId), true);
            }
            catch (Exception ex)
            {
                // The error label reads CreateSPForModifSeveralLog, without the final s used in
                // the method name.
                Globals.LogSystem.ShowError(ex, "GarbeNex.DBManager.CreateSPForModifSeveralLog");
            }
        }

        internal void CreateSPForUpdateLog(int serverId)
        {
            // Unlike the other procedures the name is not qualified with [dbo], so it is created
            // in the default schema of the connecting login.
            string req = @"CREATE PROCEDURE LogHistoryForUpdateLog " + Environment.NewLine +
                          "  @pUser                  VARCHAR(80), " + Environment.NewLine +
                          "  @pNR                    BIGINT, " + Environment.NewLine +
                          "  @pTHEDATE               DATETIME, " + Environment.NewLine +
                          "  @pMACHINE_NAME          VARCHAR(15), " + Environment.NewLine +
                          "  @pOPERATION_CODE        BIGINT, " + Environment.NewLine +
                          "  @pARTICLE               VARCHAR(80), " + Environment.NewLine +
                          "  @pNUMBER_OF_GOOD_PIECES BIGINT, " + Environment.NewLine +
                          "  @pNUMBER_OF_BAD_PIECES  BIGINT, " + Environment.NewLine +
                          "  @pTIME_OF_CYCLE_SECONDS FLOAT, " + Environment.NewLine +
                          "  @pCAUSE_OF_BAD_PIECES   BIGINT, " + Environment.NewLine +
                          "  @pWORKER_NR             BIGINT, " + Environment.NewLine +
                          "  @pEQUIPE_NR             BIGINT, " + Environment.NewLine +
                          "  @pEQUIPE_DEF            VARCHAR(120), " + Environment.NewLine +
                          "  @pRESERVE_1             VARCHAR(80), " + Environment.NewLine +
                          "  @pRESERVE_2             VARCHAR(80), " + Environment.NewLine +
                          "  @pRESERVE_3             VARCHAR(80)   " + Environment.NewLine +
                          "AS " + Environment.NewLine +
                          "BEGIN " + Environment.NewLine +
                          "    DECLARE @InsertString NVARCHAR(1000) " + Environment.NewLine +
                          "    DECLARE @Year VARCHAR(4) " + Environment.NewLine +
                          " " + Environment.NewLine +
                          "    SET @Year = CONVERT(VARCHAR(4), YEAR(@pTHEDATE)) " + Environment.NewLine +
                          " " + Environment.NewLine +
                          "    -- Build the INSERT statement. " + Environment.NewLine +
                          "    SET @InsertString = " + Environment.NewLine +
                          "        'INSERT INTO dbo.[MDE_LOG_HISTORY] SELECT @pUser, GETDATE(), @Year, [NR], ' + " + Environment.NewLine +
                          "            '[THEDATE], [MACHINE_NAME], [OPERATION_CODE], [ARTICLE], [NUMBER_OF_GOOD_PIECES], [NUMBER_OF_BAD_PIECES], [TIME_OF_CYCLE_SECONDS], [CAUSE_OF_BAD_PIECES], [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3],' + " + Environment.NewLine +
                          "            '@pTHEDATE, @pMACHINE_NAME, @pOPERATION_CODE, @pARTICLE, @pNUMBER_OF_GOOD_PIECES, @pNUMBER_OF_BAD_PIECES, @pTIME_OF_CYCLE_SECONDS, @pCAUSE_OF_BAD_PIECES, @pWORKER_NR, @pEQUIPE_NR, @pEQUIPE_DEF, @pRESERVE_1, @pRESERVE_2, @pRESERVE_3 ' + " + Environment.NewLine +
                          "            'FROM dbo.[MDE_LOG_' + @Year + '] WHERE [NR] = @pNR';  " + Environment.NewLine +
                          "    EXEC sp_executesql @InsertString, " + Environment.NewLine +
                          "        N'@Year VARCHAR(4), @pUser VARCHAR(80), @pNR BIGINT, @pTHEDATE DATETIME, @pMACHINE_NAME VARCHAR(15), @pOPERATION_CODE BIGINT, @pARTICLE VARCHAR(80), @pNUMBER_OF_GOOD_PIECES BIGINT, @pNUMBER_OF_BAD_PIECES BIGINT, @pTIME_OF_CYCLE_SECONDS FLOAT, @pCAUSE_OF_BAD_PIECES BIGINT, @pWORKER_NR BIGINT, @pEQUIPE_NR BIGINT, @pEQUIPE_DEF VARCHAR(120), @pRESERVE_1 VARCHAR(80), @pRESERVE_2 VARCHAR(80), @pRESERVE_3 VARCHAR(80)', " + Environment.NewLine +
                          "        @Year, @pUser, @pNR, @pTHEDATE, @pMACHINE_NAME, @pOPERATION_CODE, @pARTICLE, @pNUMBER_OF_GOOD_PIECES, @pNUMBER_OF_BAD_PIECES, @pTIME_OF_CYCLE_SECONDS, @pCAUSE_OF_BAD_PIECES, @pWORKER_NR, @pEQUIPE_NR, @pEQUIPE_DEF, @pRESERVE_1, @pRESERVE_2, @pRESERVE_3 " + Environment.NewLine +
                          "END;";
            try
            {
                Globals.DbConnector.ExecuteSql(DbName.Mde, new SqlReq(req, new string[] { }, new DbType[] { }, new object[] { }, serverId), true);
            }
            catch (Exception ex)
            {
                Globals.LogSystem.ShowError(ex, "GarbeNex.DBManager.CreateSPForUpdateLog");
            }
        }

        /// <summary>
        /// Returns all columns of &lt;prefix&gt;LOGEXPORT for the given machines with THEDATE in
        /// [startDate, stopDate). On failure the error is shown and the set built below, holding
        /// one empty table, is returned, so callers can still read Tables[0].
        /// </summary>
        internal DataSet GetDataLogExport(string[] machines, DateTime startDate, DateTime stopDate)
        {
            string whereMachines = GetMachineListWhereClause(machines);
            string req = string.Empty;
            DataSet ds = new DataSet();
            // Gives the fallback DataSet one empty table; it is replaced by the helper's result
            // when the select succeeds.
            ds.Tables.Add();

            try
            {
                // The prefix and the machine clause are placed into the SQL text, the two dates
                // stay parameters. Machine names are escaped by GetMachineListWhereClause.
                req = string.Format("SELECT * FROM {0}LOGEXPORT WHERE ([THEDATE]>= @startdate) AND ([THEDATE] < @stopdate) AND {1}", fLogExportDbPrefix, whereMachines);

                ds = dbToolsLogExport.SqlSelect(
                        req,
                        new string[] { "@startdate", "@stopdate" },
                        new DbType[] { DbType.DateTime, DbType.DateTime },
                        new object[] { startDate, stopDate });
            }
            catch (Exception ex)
            {
                Globals.LogSystem.ShowError(ex, "GarbeNex.DBManager.GetDataLogExport");
            }
            return ds;
        }

        /// <summary>
        /// Same range and machine filter as GetDataLogExport, but with an explicit column list and
        /// rows ordered by machine, date, then NR, so rows of one machine come together in time
        /// order.
        /// </summary>
        internal DataSet GetDataLogExport2(string[] machines, DateTime startDate, DateTime stopDate)
        {
            string whereMachines = GetMachineListWhereClause(machines);
            string req = string.Empty;
            DataSet ds = new DataSet();
            ds.Tables.Add();

            try
            {
                string fields = "MACHINE_NAME, THEDATE, OPERATION_CODE, ARTICLE, NUMBER_OF_GOOD_PIECES, NUMBER_OF_BAD_PIECES, TIME_OF_CYCLE_SECONDS, CAUSE_OF_BAD_PIECES, WORKER_NR, EQUIPE_NR, EQUIPE_DEF, RESERVE_1, RESERVE_2, RESERVE_3, ARTICLE_PART_1, ARTICLE_PART_2, ARTICLE_PART_3, ARTICLE_PART_4, ARTICLE_PART_5, ARTICLE_PART_6, ARTICLE_PART_7, ARTICLE_PART_8, ARTICLE_PART_9, ARTICLE_PART_10, ENTITLED_CODE, DURATION, ATELIER_NAME, GROUPE_NAME, GROUPEPERSO_NAME";
                req = string.Format("SELECT {2} FROM {0}LOGEXPORT WHERE ([THEDATE]>= @startdate) AND ([THEDATE] < @stopdate) AND {1} ORDER BY [MACHINE_NAME], [THEDATE], [NR]", fLogExportDbPrefix, whereMachines, fields);

                ds = dbToolsLogExport.SqlSelect(
                    req,
                    new string[] { "@startdate", "@stopdate" },
                    new DbType[] { DbType.DateTime, DbType.DateTime },
                    new object[] { startDate, stopDate });
            }
            catch (Exception ex)
            {
                // Errors here are reported under the GetDataLogExport label.
                Globals.LogSystem.ShowError(ex, "GarbeNex.DBManager.GetDataLogExport");
            }
            return ds;
        }

        /// <summary>
        /// Machines without an MDE IP address are left out of the clause. The closing parenthesis
        /// is added only while handling the last index, either after that machine's condition or as
        /// "1=0)" when the last machine is skipped.
        /// </summary>
        internal DataSet GetDataMde(Machine[] machines, DateTime startDate, DateTime stopDate)
        {
            // Example: machines A (with IP) and B (without) give "((machine_name='A') or 1=0)"; B
            // then A gives "((machine_name='A'))"; A, B, C with only B lacking an IP gives
            // "((machine_name='A') or (machine_name='C'))".
            string whereMachines = "(";
            for (int i = 0; i < machines.Length; i++)
            {
                if (!string.IsNullOrEmpty(machines[i].MdeIpAdress))
                {
                    // Quotes in the name are doubled by EscapeSqlString before the name is placed
                    // inside the quoted literal.
                    whereMachines += "(machine_name='" + EscapeSqlString(machines[i].Name) + "')";
                    if (i == machines.Length - 1)
                        whereMachines += ")";
                    else
                        whereMachines += " or ";
                }
                else if (i == machines.Length - 1)
                    whereMachines += "1=0)";
            }
            return GetDataMde(whereMachines, startDate, stopDate);
        }
        /// <summary>
        /// Same as the Machine[] overload but with no IP filter; the clause comes from the shared
        /// builder.
        /// </summary>
        internal DataSet GetDataMde(string[] machines, DateTime startDate, DateTime stopDate)
        {
            string whereMachines = GetMachineListWhereClause(machines);

            return GetDataMde(whereMachines, startDate, stopDate);
        }
        internal DataSet GetDataMde(Machine machine, DateTime startDate, DateTime stopDate)
        {
            // Single-machine clause; a null name is returned as null by EscapeSqlString and
            // concatenates as an empty string, giving machine_name=''.
            string whereMachines = "(machine_name='" + EscapeSqlString(machine.Name) + "')";
            return GetDataMde(whereMachines, startDate, stopDate);
        }

        private DataSet GetDataMde(string whereMachines, DateTime startDate, DateTime stopDate)
        {
            // récupérer les années
            List<int> years = GetMdeYearList(startDate, stopDate);

            string req = string.Empty;
            DataSet ds = new DataSet();
            ds.Tables.Add();

            // Holds the outcome of the last history-table check; when true the final query is not
            // sent and the empty one-table set is returned.
            bool exceptionRaised = false;
            if (years.Count > 0)
            {
                // Years arrive in the order of the cached list, which GetDbMdeLogYears sorts by
                // table name, so the last one handled is the largest.
                foreach (int year in years)
                {
                    string isModifiedReq = ", 0";
                    // The existence check runs once per year, each time a separate query, before
                    // that year's SELECT text is built.
                    if (EnsureLogHistoryTableExists(out exceptionRaised))
                    {
                        // IS_MODIFIED is 1 when at least one history row has the same NR and a
                        // YEAR equal to the year of the log row's THEDATE, otherwise 0. The year
                        // placeholder names the current year table in both references.
                        isModifiedReq = string.Format(", case when (select count(*) from [dbo].[MDE_LOG_HISTORY] where [dbo].[MDE_LOG_{0}].[NR] = [dbo].[MDE_LOG_HISTORY].[NR] AND YEAR([dbo].[MDE_LOG_{0}].[THEDATE]) = [dbo].[MDE_LOG_HISTORY].[YEAR]) > 0 then 1 else 0 end AS IS_MODIFIED ", year);
                    }

                    // The start year uses both bounds, strictly (> start, < stop); later years
                    // only need the upper bound because all their rows come after startDate. Years
                    // before startDate.Year never reach here, as GetMdeYearList drops them.
                    if (year.Equals(startDate.Year))
                        req = req + "Select *" + isModifiedReq + " from mde_log_" + year.ToString() + " where (thedate>@startdate) and (thedate<@stopdate) and " + whereMachines;
                    else if (year > startDate.Year)
                        req = req + "Select *" + isModifiedReq + " from mde_log_" + year.ToString() + " where (thedate<@stopdate) and " + whereMachines;

                    // Example with year tables Y and Y+1 in range: "Select ... from mde_log_Y
                    // where (thedate>@startdate) and (thedate<@stopdate) and (...) union Select
                    // ... from mde_log_Y+1 where (thedate<@stopdate) and (...) order by
                    // machine_name, thedate, nr". With one year, no UNION is added.
                    if (year < years.Max())
                        req += " union ";
                    else
                        req += " order by machine_name, thedate, nr";
                }
            }
            else
            {
                string isModifiedReq = ", 0";
                if (EnsureLogHistoryTableExists(out exceptionRaised))
                {
                    // For the single MDE_LOG table only NR is compared; YEAR is not part of the
                    // match. The format call has no placeholder, so the 0 argument changes
                    // nothing.
                    isModifiedReq = string.Format(", case when (select count(*) from [dbo].[MDE_LOG_HISTORY] where [dbo].[MDE_LOG].[NR] = [dbo].[MDE_LOG_HISTORY].[NR]) > 0 then 1 else 0 end AS IS_MODIFIED ", 0);
                }

                // Fallback when no year table lies in range: one query on MDE_LOG with both bounds
                // strict.
                req = req + "Select *" + isModifiedReq + " from mde_log where (thedate>@startdate) and (thedate<@stopdate) and " + whereMachines;
                req += " order by machine_name, thedate, nr";
            }

            try
            {
                // Skips the database call when the history check failed, leaving ds with one empty
                // table.
                if (!exceptionRaised)
                {
                    ds = dbToolsMde.SqlSelect(
                    req,
                    new string[] { "@startdate", "@stopdate" },
                    new DbType[] { DbType.DateTime, DbType.DateTime },
                    new object[] { startDate, stopDate });
                }
            }
            catch (Exception ex)
            {
                Globals.LogSystem.ShowError(ex, "GarbeNex.DBManager.GetDataMde");
            }
            return ds;
        }

        /// <summary>
        /// Fills one DataSet with log rows for the machines from startDate to stopDate inclusive,
        /// using a single MDE connection for all queries. In the start-year table each machine gets
        /// its own query; later year tables are read for all machines in one query. Results of each
        /// query go into the same ds through the ref overload of SqlSelect.
        /// </summary>
        internal DataSet GetDataGraphMaint(string[] machines, DateTime startDate, DateTime stopDate)
        {
            // récupérer les années
            List<int> years = GetMdeYearList(startDate, stopDate);

            //bricolage pour récupérer la ligne du machine_name qui commence bien un jour (de 00h00 à 24h00) sinon on risque de trouver un delais de définition à J et des lignes à J avec des code 2,3 ou 53
            string req = string.Empty;
            // No table is added here, so if the connection or the first query fails, the returned
            // set has no tables at all.
            DataSet ds = new DataSet();
            DbConnection connection = null;
            try
            {
                connection = OpenConnection();
                if (years.Count > 0)
                {
                    foreach (int year in years)
                    {
                        if (year.Equals(startDate.Year))
                        {
                            foreach (string mc in machines)
                            {
                                // The subquery moves the lower bound back to the machine's last
                                // row before startDate, falling back to startDate when there is
                                // none. Example: rows at 06:00 and 10:00, start at 08:00, so the
                                // bound becomes 06:00 and that row is included. The lookup only
                                // searches the start year's table.
                                req =
                                     "select *  from mde_log_" + year.ToString() + " where " +
                                     "   (MACHINE_NAME = @machine AND THEDATE >= (select case when max(THEDATE) IS NULL THEN @startdate else max(THEDATE) END from mde_log_" + year.ToString() + " where machine_name=@machine AND THEDATE < @startdate )) and (thedate<=@stopdate) and (machine_name=@machine) " +
                                     " order by machine_name, thedate, nr";

                                dbToolsMde.SqlSelect(
                                    req,
                                    connection,
                                    ref ds,
                                    new string[] { "@startdate", "@stopdate", "@machine" },
                                    new DbType[] { DbType.DateTime, DbType.DateTime, DbType.String },
                                    new object[] { startDate, stopDate, mc });
                            }
                        }
                        else if (year > startDate.Year)
                        {
                            // Later years take every row up to and including stopDate for the
                            // listed machines, without the per-machine look-back.
                            req = "select * from mde_log_" + year.ToString() + " where (thedate<=@stopdate) and " + GetMachineListWhereClause(machines) + " order by machine_name, thedate, nr";
                            dbToolsMde.SqlSelect(
                                    req,
                                    connection,
                                    ref ds,
                                    new string[] { "@stopdate" },
                                    new DbType[] { DbType.DateTime },
                                    new object[] { stopDate });
                        }
                    }
                }
                else
                {
                    // Single-table fallback with the same per-machine look-back as the start-year
                    // query.
                    foreach (string mc in machines)
                    {
                            req =
                                     "select * from mde_log where " +
                                     "   (MACHINE_NAME = @machine AND THEDATE >= (select case when max(THEDATE) IS NULL THEN @startdate else max(THEDATE) END from mde_log where machine_name=@machine AND THEDATE < @startdate )) and (thedate<=@stopdate) and (machine_name=@machine) " +
                                     " order by machine_name, thedate, nr";

                            dbToolsMde.SqlSelect(
                                req,
                                connection,
                                ref ds,
                                new string[] { "@startdate", "@stopdate", "@machine" },
                                new DbType[] { DbType.DateTime, DbType.DateTime, DbType.String },
                                new object[] { startDate, stopDate, mc });
                    }
                }
            }
            catch (Exception ex)
            {
                Globals.LogSystem.ShowError(ex, "GarbeNex.DBManager.GetDataGraphMaint");
            }
            finally
            {
                // Runs whether or not a query threw; connection is null only if OpenConnection
                // itself failed.
                if (connection != null) CloseConnection(connection);
            }
            return ds;	
        }
        /// <summary>
        /// Reads per-day rows of [&lt;prefix&gt;ARTICLEDAYEXPORT] in the log-export database with
        /// DAYDATE between startDate and stopDate, both inclusive. The prefix comes from the
        /// argument, not from LogExportDbPrefix.
        /// </summary>
        internal DataSet GetDataGraphMde(string[] machines, DateTime startDate, DateTime stopDate, string prefix, bool isWeekCalculation)
        {
            string req = string.Empty;
            DataSet ds = new DataSet();
            DbConnection connection = null;
            try
            {
                connection = OpenLogExportConnection();
                // Builds a label "<ISO year>-<ISO week>" with the week zero-padded to two digits:
                // week 7 gives RIGHT('007', 2) = '07'. dbo.ISOyearweek is a function in the
                // log-export database.
                string weekFunction = ",CAST(dbo.ISOyearweek([DAYDATE]) AS NVARCHAR(4)) +'-' + RIGHT('00' + CAST(DATEPART(ISO_WEEK, [DAYDATE]) AS NVARCHAR), 2) AS [WEEK] ";
                string machineNameFunction = ",[MACHINE_NAME] ";                                
                string fullFieldList = ",[EQUIPE] ,[ARTICLE] ,[ARTICLE_PART_1] ,[ARTICLE_PART_2] ,[ARTICLE_PART_3] ,[ARTICLE_PART_4] ,[ARTICLE_PART_5] ,[ARTICLE_PART_6] ,[ARTICLE_PART_7] ,[ARTICLE_PART_8] ,[ARTICLE_PART_9] ,[ARTICLE_PART_10] ,[T1] ,[T2] ,[T3] ,[T4] ,[T5] ,[T6] ,[T7] ,[T8] ,[T9] ,[T10] ,[T11] ,[T12] ,[T14] ,[T15],[T21] ,[T22],[T51] ,[T52],[T53] ,[T54] ,[T55] ,[T56] ,[T57] ,[T58] ,[T59] ,[T60] ,[T61] ,[T62] ,[T64] ,[T65] ,[CODECAUSE1] ,[CODECAUSE2] ,[CODECAUSE3] ,[CODECAUSE4] ,[CODECAUSE5] ,[CODECAUSE6] ,[CODECAUSE7] ,[CODECAUSE8] ,[CODECAUSE9] ,[CODECAUSE10] ,[CODECAUSE11] ,[CODECAUSE12] ,[CODECAUSE13] ,[CODECAUSE14] ,[CODECAUSE15] ,[CODECAUSE16] ,[CODECAUSE17] ,[CODECAUSE18] ,[CODECAUSE19] ,[CODECAUSE20] ,[GOODPCE] ,[BADPCE] ,[TCGDURATION] ,[TCMDURATION] ,[NIGHTGOODPCE] ,[NIGHTTCGDURATION] ,[NIGHTTCMDURATION]  ,[ATELIER_NAME] ,[GROUPE_NAME] ,[GROUPEPERSO_NAME]";
                // With isWeekCalculation the second column is WEEK instead of MACHINE_NAME; the
                // rest of the column list is the same either way.
                req = string.Format(
                "SELECT [ID] " + (isWeekCalculation? weekFunction : machineNameFunction) + "," +
                       "[DAYDATE] " + fullFieldList +
                " FROM [dbo].[{0}ARTICLEDAYEXPORT]" +
		        " WHERE [DAYDATE] >= @startdate AND [DAYDATE] <= @stopdate" +
		               " AND [MACHINE_NAME] IN ('" + string.Join("','", machines.Select(EscapeSqlString)) + "')"                 
                , prefix);

                // Uses the ref overload on the connection opened above; the set starts with no
                // tables.
                dbToolsLogExport.SqlSelect(
                    req,
                    connection,
                    ref ds,
                    new string[] { "@startdate", "@stopdate" },
                    new DbType[] { DbType.DateTime, DbType.DateTime },
                    new object[] { startDate, stopDate });
            }
            catch (Exception ex)
            {
                Globals.LogSystem.ShowError(ex, "GarbeNex.DBManager.GetDataGraphMde");
            }
            finally
            {
                if (connection != null) CloseLogExportConnection(connection);
            }
            return ds;
        }

        /// <summary>
        /// Like GetDataGraphMaint but with the machine loop outside the year loop, so every year
        /// table is queried once per machine, and every query also filters equipe_nr through
        /// GetEquipeInClause.
        /// </summary>
        internal DataSet GetDataGraph(string[] machines, DateTime startDate, DateTime stopDate, string inEquipes)
        {
            // récupérer les années
            List<int> years = GetMdeYearList(startDate, stopDate);

            //bricolage pour récupérer la ligne du machine_name qui commence bien un jour (de 00h00 à 24h00) sinon on risque de trouver un delais de définition à J et des lignes à J avec des code 2,3 ou 53
            string req = string.Empty;
            DataSet ds = new DataSet();
            DbConnection connection = null;
            try
            {
                connection = OpenConnection();
                if (years.Count > 0)
                {
                    foreach (string mc in machines)
                    {
                        foreach (int year in years)
                        {
                            if (year.Equals(startDate.Year))
                            {
                                // Same look-back to the machine's last row before startDate as in
                                // GetDataGraphMaint, limited to the start year's table, with the
                                // equipe filter appended before ORDER BY.
                                req =
                                     "select * from mde_log_" + year.ToString() + " where " +
                                     "   (MACHINE_NAME = @machine AND THEDATE >= (select case when max(THEDATE) IS NULL THEN @startdate else max(THEDATE) END from mde_log_" + year.ToString() + " where machine_name=@machine AND THEDATE < @startdate )) and (thedate<=@stopdate) and (machine_name=@machine)" + GetEquipeInClause(inEquipes) + 
                                     " order by machine_name, thedate, nr";
                                dbToolsMde.SqlSelect(
                                    req,
                                    connection,
                                    ref ds,
                                    new string[] { "@startdate", "@stopdate", "@machine" },
                                    new DbType[] { DbType.DateTime, DbType.DateTime, DbType.String },
                                    new object[] { startDate, stopDate, mc });
                            }
                            else if (year > startDate.Year)
                            {
                                // Later years for one machine: all rows up to stopDate inclusive,
                                // no look-back.
                                req = "select * from mde_log_" + year.ToString() + " where (thedate<=@stopdate) and (machine_name=@machine)" + GetEquipeInClause(inEquipes) + " order by machine_name, thedate, nr";
                                dbToolsMde.SqlSelect(
                                    req,
                                    connection,
                                    ref ds,
                                    new string[] { "@stopdate", "@machine" },
                                    new DbType[] { DbType.DateTime, DbType.String },
                                    new object[] { stopDate, mc });
                            }
                        }
                    }
                }
                else
                {
                    foreach (string mc in machines)
                    {
                            // Fallback on MDE_LOG when no year table lies in range, same look-back
                            // and equipe filter.
                            req =
                                     "select * from mde_log where " +
                                     "   (MACHINE_NAME = @machine AND THEDATE >= (select case when max(THEDATE) IS NULL THEN @startdate else max(THEDATE) END from mde_log where machine_name=@machine AND THEDATE < @startdate )) and (thedate<=@stopdate) and (machine_name=@machine)" + GetEquipeInClause(inEquipes) + 
                                     " order by machine_name, thedate, nr";
                            dbToolsMde.SqlSelect(
                                req,
                                connection,
                                ref ds,
                                new string[] { "@startdate", "@stopdate", "@machine" },
                                new DbType[] { DbType.DateTime, DbType.DateTime, DbType.String },
                                new object[] { startDate, stopDate, mc });
                    }
                }
            }
            catch (Exception ex)
            {
                Globals.LogSystem.ShowError(ex, "GarbeNex.DBManager.GetDataGraph");
            }
            finally
            {
                if (connection != null) CloseConnection(connection);
            }
            return ds;	
        }

        /// <summary>
        /// Returns the earliest THEDATE after from for the machine, in MDE_LOG_&lt;from.Year&gt; or
        /// in MDE_LOG. Only that one table is searched, so a later row in the next year's table is
        /// not found.
        /// </summary>
        internal DateTime GetNextLogDate(bool dbTablesYear, string machine, DateTime from)
        {
            try
            {
                string req;
                if (dbTablesYear)
                    req = "select min(THEDATE) as thedate from mde_log_" + from.Year.ToString() + " where MACHINE_NAME=@machine and THEDATE>@from";
                else
                    req = "select min(THEDATE) as thedate from mde_log where MACHINE_NAME=@machine and THEDATE>@from";
                // When no row matches, MIN yields NULL; casting that DBNull to DateTime throws,
                // and the catch then returns DateTime.Now. Any query error leads to the same
                // result.
                return
                    (DateTime)
                    dbToolsMde.SqlSelect(
                        req,
                        new string[] { "@machine","@from" },
                        new DbType[] { DbType.String, DbType.DateTime },
                        new object[] { machine, from }).Tables[0].Rows[0]["thedate"];
            }
            catch
            {
                return DateTime.Now;
            }
        }

        /// <summary>
        /// Lists the history entries of one log row, identified by NR and YEAR. For each tracked
        /// column the result holds "old =&gt; new" when the values differ and NULL when they are
        /// equal, so callers see only what changed.
        /// </summary>
        internal DataSet GetLogHistory(long nr, int year)
        {
            string req = string.Empty;
            DataSet ds = new DataSet();
            DbConnection connection = null;
            try
            {
                connection = OpenConnection();
                // Dates use CONVERT styles 104 and 108, giving day.month.year followed by
                // hours:minutes:seconds. Example: OLD_OPERATION_CODE 3 and NEW_OPERATION_CODE 5
                // give "3 => 5"; equal values give NULL.
                req =  "SELECT [USERNAME], [MODIFICATIONDATE], [YEAR], [NR]," +
		               " CASE WHEN [OLD_THEDATE] <> [NEW_THEDATE] THEN CONVERT(VARCHAR, [OLD_THEDATE], 104) + ' ' + CONVERT(VARCHAR, [OLD_THEDATE], 108) + ' => ' + CONVERT(VARCHAR, [NEW_THEDATE], 104) + ' ' + CONVERT(VARCHAR, [NEW_THEDATE], 108) ELSE NULL END AS THEDATE," +
		               " CASE WHEN [OLD_MACHINE_NAME] <> [NEW_MACHINE_NAME] THEN [OLD_MACHINE_NAME] + ' => ' + [NEW_MACHINE_NAME] ELSE NULL END AS MACHINE_NAME," +
		               " CASE WHEN [OLD_OPERATION_CODE] <> [NEW_OPERATION_CODE] THEN CONVERT(VARCHAR(15),[OLD_OPERATION_CODE]) + ' => ' + CONVERT(VARCHAR(15),[NEW_OPERATION_CODE]) ELSE NULL END AS OPERATION_CODE," +
		               " CASE WHEN [OLD_ARTICLE] <> [NEW_ARTICLE] THEN [OLD_ARTICLE] + ' => ' + [NEW_ARTICLE] ELSE NULL END AS ARTICLE," +
		               " CASE WHEN [OLD_NUMBER_OF_GOOD_PIECES] <> [NEW_NUMBER_OF_GOOD_PIECES] THEN CONVERT(VARCHAR(15),[OLD_NUMBER_OF_GOOD_PIECES]) + ' => ' + CONVERT(VARCHAR(15),[NEW_NUMBER_OF_GOOD_PIECES]) ELSE NULL END AS NUMBER_OF_GOOD_PIECES," +
		               " CASE WHEN [OLD_NUMBER_OF_BAD_PIECES] <> [NEW_NUMBER_OF_BAD_PIECES] THEN CONVERT(VARCHAR(15),[OLD_NUMBER_OF_BAD_PIECES]) + ' => ' + CONVERT(VARCHAR(15),[NEW_NUMBER_OF_BAD_PIECES]) ELSE NULL END AS NUMBER_OF_BAD_PIECES," +
		               " CASE WHEN [OLD_TIME_OF_CYCLE_SECONDS] <> [NEW_TIME_OF_CYCLE_SECONDS] THEN CONVERT(VARCHAR(15),[OLD_TIME_OF_CYCLE_SECONDS]) + ' => ' + CONVERT(VARCHAR(15),[NEW_TIME_OF_CYCLE_SECONDS]) ELSE NULL END AS TIME_OF_CYCLE_SECONDS," +
		               " CASE WHEN [OLD_CAUSE_OF_BAD_PIECES] <> [NEW_CAUSE_OF_BAD_PIECES] THEN CONVERT(VARCHAR(15),[OLD_CAUSE_OF_BAD_PIECES]) + ' => ' + CONVERT(VARCHAR(15),[NEW_CAUSE_OF_BAD_PIECES]) ELSE NULL END AS CAUSE_OF_BAD_PIECES," +
		               " CASE WHEN [OLD_WORKER_NR] <> [NEW_WORKER_NR] THEN CONVERT(VARCHAR(15),[OLD_WORKER_NR]) + ' => ' + CONVERT(VARCHAR(15),[NEW_WORKER_NR]) ELSE NULL END AS WORKER_NR," +
		               " CASE WHEN [OLD_EQUIPE_NR] <> [NEW_EQUIPE_NR] THEN CONVERT(VARCHAR(15),[OLD_EQUIPE_NR]) + ' => ' + CONVERT(VARCHAR(15),[NEW_EQUIPE_NR]) ELSE NULL END AS EQUIPE_NR," +
		               " CASE WHEN [OLD_EQUIPE_DEF] <> [NEW_EQUIPE_DEF] THEN [OLD_EQUIPE_DEF] + ' => ' + [NEW_EQUIPE_DEF] ELSE NULL END AS EQUIPE_DEF," +
		               " CASE WHEN [OLD_RESERVE_1] <> [NEW_RESERVE_1] THEN [OLD_RESERVE_1] + ' => ' + [NEW_RESERVE_1] ELSE NULL END AS RESERVE_1," +
		               " CASE WHEN [OLD_RESERVE_2] <> [NEW_RESERVE_2] THEN [OLD_RESERVE_2] + ' => ' + [NEW_RESERVE_2] ELSE NULL END AS RESERVE_2," +
		               " CASE WHEN [OLD_RESERVE_3] <> [NEW_RESERVE_3] THEN [OLD_RESERVE_3] + ' => ' + [NEW_RESERVE_3] ELSE NULL END AS RESERVE_3" +
	                " FROM [dbo].[MDE_LOG_HISTORY] WHERE NR = @NR AND [YEAR] = @YEAR";
                // This select goes through the overload without a connection argument, so the
                // helper handles its own connection.
                ds = dbToolsMde.SqlSelect(
                    req,
                    new string[] { "@NR", "@YEAR" },
                    new DbType[] { DbType.Int32, DbType.Int32 },
                    new object[] { nr, year });
            }
            catch (Exception ex)
            {
                Globals.LogSystem.ShowError(ex, "GarbeNex.DBManager.GetLogHistory");
            }
            finally
            {
                if (connection != null) CloseConnection(connection);
            }
            return ds;
        }

        /// <summary>
        /// Récupère les dates de production
        /// </summary>
        /// <param name="startDate">Date de début de la recherche</param>
        /// <param name="stopDate">Date de fin de la recherche</param>
        /// <param name="articlePartNb">0 = article complet, others = Nb de partie(s) de l'article</param>
        /// <param name="articleParts">liste des critéres article</param>
        /// <param name="separator">Séparateur des parties d'article</param>
        /// <param name="TCMminSelect">récupère le cycle minimum</param>
        /// <returns></returns>
        internal DataSet GetProductionDates(DateTime startDate, DateTime stopDate, int articlePartNb, string[] articleParts, string separator, bool TCMminSelect)
        {
            // récupérer les années
            List<int> years = GetMdeYearList(startDate, stopDate);
            // The LIKE pattern is built by GetArticleLikeString and then has its quotes doubled; %
            // and _ inside it still act as wildcards.
            string article = EscapeSqlString(GetArticleLikeString(articlePartNb, articleParts, separator));

            //La table des LOG n'est plus une table d'aggrégation [thedate] n'est plus forcément au 0h00 du jour
            //on groupe par CONVERT(varchar, [THEDATE], 103) pour récupérer seulement la date au format 00/00/0000 sans les heures

            string req = string.Empty;
            DataSet ds = new DataSet();
            DbConnection connection = null;
            try
            {
                connection = OpenConnection();
                // Each year table gets one grouped query appended into ds. Each query is ordered
                // by DayDateMin and machine on its own; no order across year tables is imposed
                // here.
                if (years.Count > 0)
                {
                    foreach (int year in years)
                    {
                        if (year.Equals(startDate.Year))
                        {
                            // With TCMminSelect, rows whose cycle time is 0 or less are left out
                            // of every aggregate, not just TCMMin, so NbrPieces also ignores them.
                            if (TCMminSelect)
                            {
                                // Grouping by CONVERT style 103 (day/month/year text) merges all
                                // rows of one calendar day per machine, article and RESERVE_2;
                                // DayDateMin and DayDateMax give the first and last time seen that
                                // day.
                                req = "SELECT" + Environment.NewLine +
                                      "  MIN([THEDATE]) AS DayDateMin" + Environment.NewLine +
                                      " ,MAX([THEDATE]) AS DayDateMax" + Environment.NewLine +
                                      " ,[MACHINE_NAME]" + Environment.NewLine +
                                      " ,[ARTICLE]" + Environment.NewLine +
                                      " ,MIN([TIME_OF_CYCLE_SECONDS]) AS TCMMin" + Environment.NewLine +
                                      " ,AVG([TIME_OF_CYCLE_SECONDS]) AS TCMAvg" + Environment.NewLine +
                                      " ,MAX([TIME_OF_CYCLE_SECONDS]) AS TCMMax" + Environment.NewLine +
                                      " ,[RESERVE_2] AS TCG" + Environment.NewLine +
                                      " ,SUM(ISNULL([NUMBER_OF_GOOD_PIECES], 0)) AS NbrPieces" + Environment.NewLine +
                                      " FROM [MDE_LOG_" + year.ToString() + "]" + Environment.NewLine +
                                      " WHERE [ARTICLE] LIKE '" + article + "'" + Environment.NewLine +
                                      " AND [THEDATE] >= @startdate AND [THEDATE] <= @stopdate AND[TIME_OF_CYCLE_SECONDS] >0" + Environment.NewLine +
                                      " GROUP BY CONVERT(varchar, [THEDATE], 103), [MACHINE_NAME], [ARTICLE], [RESERVE_2]" + Environment.NewLine +
                                      " ORDER BY DayDateMin, [MACHINE_NAME]";
                            }
                            else
                            {
                                req = "SELECT" + Environment.NewLine +
                                      "  MIN([THEDATE]) AS DayDateMin" + Environment.NewLine +
                                      " ,MAX([THEDATE]) AS DayDateMax" + Environment.NewLine +
                                      " ,[MACHINE_NAME]" + Environment.NewLine +
                                      " ,[ARTICLE]" + Environment.NewLine +
                                      " ,MIN([TIME_OF_CYCLE_SECONDS]) AS TCMMin" + Environment.NewLine +
                                      " ,AVG([TIME_OF_CYCLE_SECONDS]) AS TCMAvg" + Environment.NewLine +
                                      " ,MAX([TIME_OF_CYCLE_SECONDS]) AS TCMMax" + Environment.NewLine +
                                      " ,[RESERVE_2] AS TCG" + Environment.NewLine +
                                      " ,SUM(ISNULL([NUMBER_OF_GOOD_PIECES], 0)) AS NbrPieces" + Environment.NewLine +
                                      " FROM [MDE_LOG_" + year.ToString() + "]" + Environment.NewLine +
                                      " WHERE [ARTICLE] LIKE '" + article + "'" + Environment.NewLine +
                                      " AND [THEDATE] >= @startdate AND [THEDATE] <= @stopdate" + Environment.NewLine +
                                      " GROUP BY CONVERT(varchar, [THEDATE], 103), [MACHINE_NAME], [ARTICLE], [RESERVE_2]" + Environment.NewLine +
                                      " ORDER BY DayDateMin, [MACHINE_NAME]";
                            }
                            // Start-year query uses both bounds inclusive.
                            dbToolsMde.SqlSelect(req, connection, ref ds, new string[] { "@startdate", "@stopdate" }, new DbType[] { DbType.DateTime, DbType.DateTime }, new object[] { startDate, stopDate });
                        }
                        else if (year > startDate.Year && year <= stopDate.Year)
                        {
                            // Later years up to stopDate.Year use only the upper bound, since
                            // their rows all follow startDate.
                            if (TCMminSelect)
                            {
                                req = "SELECT" + Environment.NewLine +
                                      "  MIN([THEDATE]) AS DayDateMin" + Environment.NewLine +
                                      " ,MAX([THEDATE]) AS DayDateMax" + Environment.NewLine +
                                      " ,[MACHINE_NAME]" + Environment.NewLine +
                                      " ,[ARTICLE]" + Environment.NewLine +
                                      " ,MIN([TIME_OF_CYCLE_SECONDS]) AS TCMMin" + Environment.NewLine +
                                      " ,AVG([TIME_OF_CYCLE_SECONDS]) AS TCMAvg" + Environment.NewLine +
                                      " ,MAX([TIME_OF_CYCLE_SECONDS]) AS TCMMax" + Environment.NewLine +
                                      " ,[RESERVE_2] AS TCG" + Environment.NewLine +
                                      " ,SUM(ISNULL([NUMBER_OF_GOOD_PIECES], 0)) AS NbrPieces" + Environment.NewLine +
                                      " FROM [MDE_LOG_" + year.ToString() + "]" + Environment.NewLine +
                                      " WHERE [ARTICLE] LIKE '" + article + "'" + Environment.NewLine +
                                      " AND [THEDATE] <= @stopdate AND[TIME_OF_CYCLE_SECONDS] >0" + Environment.NewLine +
                                      " GROUP BY CONVERT(varchar, [THEDATE], 103), [MACHINE_NAME], [ARTICLE], [RESERVE_2]" + Environment.NewLine +
                                      " ORDER BY DayDateMin, [MACHINE_NAME]";
                            }
                            else
                            {
                                req = "SELECT" + Environment.NewLine +
                                      "  MIN([THEDATE]) AS DayDateMin" + Environment.NewLine +
                                      " ,MAX([THEDATE]) AS DayDateMax" + Environment.NewLine +
                                      " ,[MACHINE_NAME]" + Environment.NewLine +
                                      " ,[ARTICLE]" + Environment.NewLine +
                                      " ,MIN([TIME_OF_CYCLE_SECONDS]) AS TCMMin" + Environment.NewLine +
                                      " ,AVG([TIME_OF_CYCLE_SECONDS]) AS TCMAvg" + Environment.NewLine +
                                      " ,MAX([TIME_OF_CYCLE_SECONDS]) AS TCMMax" + Environment.NewLine +
                                      " ,[RESERVE_2] AS TCG" + Environment.NewLine +
                                      " ,SUM(ISNULL([NUMBER_OF_GOOD_PIECES], 0)) AS NbrPieces" + Environment.NewLine +
                                      " FROM [MDE_LOG_" + year.ToString() + "]" + Environment.NewLine +
                                      " WHERE [ARTICLE] LIKE '" + article + "'" + Environment.NewLine +
                                      " AND [THEDATE] <= @stopdate" + Environment.NewLine +
                                      " GROUP BY CONVERT(varchar, [THEDATE], 103), [MACHINE_NAME], [ARTICLE], [RESERVE_2]" + Environment.NewLine +
                                      " ORDER BY DayDateMin, [MACHINE_NAME]";
                            }
                            dbToolsMde.SqlSelect(req, connection, ref ds, new string[] { "@stopdate" }, new DbType[] { DbType.DateTime }, new object[] { stopDate });
                        }
                    }
                }
                else
                {
                    // Fallback on MDE_LOG with both bounds; this branch builds the query without
                    // the cycle-time filter.
                    req = "SELECT" + Environment.NewLine +
                          "  MIN([THEDATE]) AS DayDateMin" + Environment.NewLine +
                          " ,MAX([THEDATE]) AS DayDateMax" + Environment.NewLine +
                          " ,[MACHINE_NAME]" + Environment.NewLine +
                          " ,[ARTICLE]" + Environment.NewLine +
                          " ,MIN([TIME_OF_CYCLE_SECONDS]) AS TCMMin" + Environment.NewLine +
                          " ,AVG([TIME_OF_CYCLE_SECONDS]) AS TCMAvg" + Environment.NewLine +
                          " ,MAX([TIME_OF_CYCLE_SECONDS]) AS TCMMax" + Environment.NewLine +
                          " ,[RESERVE_2] AS TCG" + Environment.NewLine +
                          " ,SUM(ISNULL([NUMBER_OF_GOOD_PIECES], 0)) AS NbrPieces" + Environment.NewLine +
                          " FROM [MDE_LOG]" + Environment.NewLine +
                          " WHERE [ARTICLE] LIKE '" + article + "'" + Environment.NewLine +
                          " AND [THEDATE] >= @startdate AND [THEDATE] <= @stopdate" + Environment.NewLine +
                          " GROUP BY CONVERT(varchar, [THEDATE], 103), [MACHINE_NAME], [ARTICLE], [RESERVE_2]" + Environment.NewLine +
                          " ORDER BY DayDateMin, [MACHINE_NAME]";
                    dbToolsMde.SqlSelect(req, connection, ref ds, new string[] { "@startdate", "@stopdate" }, new DbType[] { DbType.DateTime, DbType.DateTime }, new object[] { startDate, stopDate });
                }
            }
            catch (Exception ex)
            {
                Globals.LogSystem.ShowError(ex, "GarbeNex.DBManager.GetProductionDates");
            }
            finally
            {
                if (connection != null) CloseConnection(connection);
            }
            return ds;
        }

        /// <summary>
        /// Returns the THEDATE of the first row for the machine with THEDATE after startDate and up
        /// to stopDate, ordered by date then NR. Each year table in range contributes at most one
        /// row through TOP(1); if nothing is found or the query fails, stopDate is returned.
        /// </summary>
        internal DateTime GetNextLogDate(string machineName, DateTime startDate, DateTime stopDate)
        {
            // récupérer les années
            List<int> years = GetMdeYearList(startDate, stopDate);
            string req = string.Empty;
            DbConnection connection = null;
            DataSet ds = new DataSet();
            try
            {
                connection = OpenConnection();
                if (years.Count > 0)
                {
                    foreach (int year in years)
                    {
                        if (year.Equals(startDate.Year))
                        {
                            // The start-year query applies both bounds; later years only the upper
                            // one.
                            req = "SELECT TOP(1) * FROM [MDE_LOG_" + year.ToString() + "]" + Environment.NewLine +
                                  " WHERE [MACHINE_NAME] = @machinename AND" + Environment.NewLine +
                                  " [THEDATE] > @startDate AND [THEDATE] <= @stopDate" + Environment.NewLine +
                                  " ORDER BY [THEDATE], [NR]";
                            dbToolsMde.SqlSelect(req, connection, ref ds, new string[] { "@machinename", "@startdate", "@stopdate" }, new DbType[] { DbType.String, DbType.DateTime, DbType.DateTime }, new object[] { machineName, startDate, stopDate });
                        }
                        else if (year > startDate.Year && year <= stopDate.Year)
                        {
                            req = "SELECT TOP(1) * FROM [MDE_LOG_" + year.ToString() + "]" + Environment.NewLine +
                                  " WHERE [MACHINE_NAME] = @machinename AND" + Environment.NewLine +
                                  " [THEDATE] <= @stopDate" + Environment.NewLine +
                                  " ORDER BY [THEDATE], [NR]";
                            dbToolsMde.SqlSelect(req, connection, ref ds, new string[] { "@machinename", "@stopdate" }, new DbType[] { DbType.String, DbType.DateTime }, new object[] { machineName, stopDate });
                        }
                    }
                }
                else
                {
                    req = "SELECT TOP(1) * FROM [MDE_LOG]" + Environment.NewLine +
                          " WHERE [MACHINE_NAME] = @machinename AND" + Environment.NewLine +
                          " [THEDATE] > @startDate AND [THEDATE] <= @stopDate" + Environment.NewLine +
                          " ORDER BY [THEDATE], [NR]";
                    dbToolsMde.SqlSelect(req, connection, ref ds, new string[] { "@machinename", "@startdate", "@stopdate" }, new DbType[] { DbType.String, DbType.DateTime, DbType.DateTime }, new object[] { machineName, startDate, stopDate });
                }
            }
            catch (Exception ex)
            {
                Globals.LogSystem.ShowError(ex, "GarbeNex.DBManager.GetNextLogDate");
            }
            finally
            {
                if (connection != null) CloseConnection(connection);
            }
            // Reads the first row of the first table; with several year tables queried, that is
            // the row collected first, from the earliest year in the list.
            if (ds.Tables.Count > 0 && ds.Tables[0].Rows.Count > 0)
                return (DateTime)ds.Tables[0].Rows[0]["THEDATE"];
            else
                return stopDate;
        }

        /// <summary>
        /// Retourne un SQL LIKE du/des critéres article avec sa/leurs parties.
        /// </summary>
        /// <param name="articlePartNb">0 = article complet, others = Nb de partie(s) de l'article</param>
        /// <param name="articleParts">liste des critéres article</param>
        /// <param name="separator">Séparateur des parties d'article</param>
        /// <returns></returns>
        public string GetArticleLikeString(int articlePartNb, string[] articleParts, string separator)
        {
            string article = string.Empty; // article retourné pour le LIKE
            string underlinedParts = string.Empty; // les parties d'article masquées, idée = Aaa__ à Aaa_Ccc

            bool premier = true; // premier passage dans la boucle
            if (articlePartNb == 0)
            {
                //===> si c'est l'article complet
                article = articleParts[0];
            }
            else
            {
                //===> si ce sont les parties d'article
                foreach (string par in articleParts)
                {
                    if (string.IsNullOrEmpty(par))
                    {
                        // An empty part is not written yet; it is held back and flushed only when
                        // a later non-empty part follows.
                        underlinedParts += string.Format("{0}%", (premier ? string.Empty : separator));
                    }
                    else
                    {
                        // Flushes the held-back wildcards, then adds this part with a separator
                        // unless it is the first position.
                        article += string.Format("{0}{1}{2}", underlinedParts, (premier ? string.Empty : separator), par);
                        underlinedParts = string.Empty;
                    }
                    premier = false; // premier passage dans la boucle
                }
                // Trailing empty parts are collapsed into a single %, added only when the pattern
                // does not already end in %.
                if (!string.IsNullOrEmpty(underlinedParts))
                {
                    if (string.IsNullOrEmpty(article) || !article.Substring(article.Length - 1).Equals("%"))
                    {
                        article += "%";
                    }
                }
            }
            return article;
        }

        /// <summary>
        /// Records the change through LogHistoryForModifLog before the update, because the
        /// procedure copies the row's current values as OLD_*; after the update it would store the
        /// new values as old. The procedure's result is not checked; the return value is that of
        /// the update.
        /// </summary>
        internal bool ModifLog(bool dbTablesYear, int year, int id, int code, int cause, int serverId)
        {
            //***** lecture du SP
            SqlReq sqlReq;
            string req;
            // The user recorded in history is "login / Windows user" when a login is set,
            // otherwise only the Windows user name.
            string user = string.IsNullOrEmpty(Globals.Mdp.Login) ? Environment.UserName : string.Format("{0} / {1}", Globals.Mdp.Login, Environment.UserName);
            req = "EXEC [LogHistoryForModifLog] @user, @nr, @year, @code, @cause";
            sqlReq = new SqlReq(req,
                new string[] { "@user", "@nr", "@year", "@code", "@cause" },
                new DbType[] { DbType.String, DbType.Int32, DbType.Int32, DbType.Int32, DbType.Int32 },
                new object[] { user, id, year, code, cause }, serverId);
            Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);

            //***** update la ligne flaguée des logs concernée
            if (dbTablesYear)
                req = "update mde_log_" +
                            year.ToString() +
                            " set OPERATION_CODE=@code, CAUSE_OF_BAD_PIECES=@cause where NR=@id";
            else
                req = "update mde_log set OPERATION_CODE=@code, CAUSE_OF_BAD_PIECES=@cause where NR=@id";
            sqlReq = new SqlReq(req,
                new string[] { "@id", "@code", "@cause" },
                new DbType[] { DbType.Int32, DbType.Int32, DbType.Int32 },
                new object[] { id, code, cause }, serverId);
            return Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
        }

        /// <summary>
        /// Records history, then changes operation code and cause for the machine's rows in the
        /// range, leaving rows with OPERATION_CODE 2, 52, 21 or 22 untouched. The return value is
        /// the outcome of the last update run; the history call's result is overwritten.
        /// </summary>
        internal bool ModifSeveralLogs(bool dbTablesYear, string machine, DateTime from, DateTime to, int code, int cause, int serverId)
        {
            SqlReq sqlReq;
            bool res;
            string user = string.IsNullOrEmpty(Globals.Mdp.Login) ? Environment.UserName : string.Format("{0} / {1}", Globals.Mdp.Login, Environment.UserName);
            sqlReq = new SqlReq("EXEC [LogHistoryForModifSeveralLogs] @user, @from, @to, @code, @cause, @machine",
                new string[] { "@user", "@from", "@to", "@code", "@cause", "@machine" },
                new DbType[] { DbType.String, DbType.DateTime, DbType.DateTime, DbType.Int32, DbType.Int32, DbType.String },
                new object[] { user, from, to, code, cause, machine }, serverId);
            res = Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);

            if (dbTablesYear)
            {
                // Across two years the from-year table takes rows from from onward, and the
                // to-year table, updated only if the first update succeeded, takes rows up to to,
                // inclusive. Tables of years in between are not updated.
                if (from.Year != to.Year)
                {
                    sqlReq = new SqlReq("update mde_log_" +
                            from.Year.ToString() +
                            " set OPERATION_CODE=@code, CAUSE_OF_BAD_PIECES=@cause where (MACHINE_NAME=@machine) and (THEDATE>=@from) and OPERATION_CODE not in(2,52,21,22)",
                            new string[] { "@code", "@cause", "@machine", "@from" },
                            new DbType[] { DbType.Int32, DbType.Int32, DbType.String, DbType.DateTime },
                            new object[] { code, cause, machine, from }, serverId);
                    res = Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
                    if (res)
                    {
                        sqlReq = new SqlReq("update mde_log_" +
                            to.Year.ToString() +
                            " set OPERATION_CODE=@code, CAUSE_OF_BAD_PIECES=@cause where (MACHINE_NAME=@machine) and (THEDATE<=@to) and OPERATION_CODE not in(2,52,21,22)",
                            new string[] { "@code", "@cause", "@machine", "@to" },
                            new DbType[] { DbType.Int32, DbType.Int32, DbType.String, DbType.DateTime },
                            new object[] { code, cause, machine, to }, serverId);
                        res = Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
                    }
                }
                else
                {
                    // Within one year the upper bound is to minus one second, inclusive: with to
                    // at 12:00:00 the bound is 11:59:59, so a row at 11:59:59.500 is not updated.
                    sqlReq = new SqlReq("update mde_log_" +
                            to.Year.ToString() +
                            " set OPERATION_CODE=@code, CAUSE_OF_BAD_PIECES=@cause where (MACHINE_NAME=@machine) and (THEDATE<=@to) and (THEDATE>=@from) and OPERATION_CODE not in(2,52,21,22)",
                            new string[] { "@code", "@cause", "@machine", "@from", "@to" },
                            new DbType[] { DbType.Int32, DbType.Int32, DbType.String, DbType.DateTime, DbType.DateTime },
                            new object[] { code, cause, machine, from, to.AddSeconds(-1) }, serverId);
                    res = Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
                }
            }
            else
            {
                // Single-table case, with the same to minus one second bound.
                sqlReq = new SqlReq("update mde_log set OPERATION_CODE=@code, CAUSE_OF_BAD_PIECES=@cause where (MACHINE_NAME=@machine) and (THEDATE<=@to) and (THEDATE>=@from) and OPERATION_CODE not in(2,52,21,22)",
                            new string[] { "@code", "@cause", "@machine", "@from", "@to" },
                            new DbType[] { DbType.Int32, DbType.Int32, DbType.String, DbType.DateTime, DbType.DateTime },
                            new object[] { code, cause, machine, from, to.AddSeconds(-1) }, serverId);
                res = Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
            }

            return res;
        }

        /// <summary>
        /// méthode destinée à la lecture de la base de donnée pour rajouter une ligne de cycle
        /// </summary>
        /// <param name="log">la ligne de cycle à rajouter</param>
        /// <returns>true sir tout c'est bien passé</returns>
        internal bool AddLog(bool dbTablesYear, PeriodLog log, int serverId)
        {
            SqlReq sqlReq;
            string req;
            // The target table follows the year of the row's own start date when year tables are
            // in use.
            if (dbTablesYear)
                req = "insert into mde_log_" +
                            log.DateStart.Year.ToString() +
                            " (THEDATE, MACHINE_NAME, OPERATION_CODE, ARTICLE, NUMBER_OF_GOOD_PIECES, NUMBER_OF_BAD_PIECES, TIME_OF_CYCLE_SECONDS, CAUSE_OF_BAD_PIECES, WORKER_NR, EQUIPE_NR, EQUIPE_DEF, RESERVE_1, RESERVE_2, RESERVE_3) values (@date,@name,@code,@article,@gpces,@bpces,@cycle,@cause,@worker,@eqnr,@eqdef,@res1,@res2,@res3)";
            else
                req = "insert into mde_log (THEDATE, MACHINE_NAME, OPERATION_CODE, ARTICLE, NUMBER_OF_GOOD_PIECES, NUMBER_OF_BAD_PIECES, TIME_OF_CYCLE_SECONDS, CAUSE_OF_BAD_PIECES, WORKER_NR, EQUIPE_NR, EQUIPE_DEF, RESERVE_1, RESERVE_2, RESERVE_3) values (@date,@name,@code,@article,@gpces,@bpces,@cycle,@cause,@worker,@eqnr,@eqdef,@res1,@res2,@res3)";
            // CycleTime is sent as Decimal; the other numeric fields as Int32, in the same order
            // as the column list.
            sqlReq = new SqlReq(req,
                new string[] { "@date", "@name", "@code", "@article", "@gpces", "@bpces", "@cycle", "@cause", "@worker", "@eqnr", "@eqdef", "@res1", "@res2", "@res3" },
                new DbType[] { DbType.DateTime, DbType.String, DbType.Int32, DbType.String, DbType.Int32, DbType.Int32, DbType.Decimal, DbType.Int32, DbType.Int32, DbType.Int32, DbType.String, DbType.String, DbType.String, DbType.String },
                new object[] 
                            {
                                log.DateStart,
                                log.MachineName,
                                log.Code,
                                log.Article,
                                log.GoodPces,
                                log.BadPces,
                                log.CycleTime,
                                log.CauseBadPces,
                                log.Worker,
                                log.Equipe,
                                log.EquipeDef,
                                log.Res1,
                                log.Res2,
                                log.Res3
                            }, serverId);
            // History is written only after the insert succeeds, because LogHistoryForAddLog reads
            // the new row back from its table by date, machine and code.
            if (Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true))
            {
                string user = string.IsNullOrEmpty(Globals.Mdp.Login) ? Environment.UserName : string.Format("{0} / {1}", Globals.Mdp.Login, Environment.UserName);
                sqlReq = new SqlReq(@"EXEC [LogHistoryForAddLog] @user, @date, @name, @code",
                    new string[] { "@user", "@date", "@name", "@code" },
                    new DbType[] { DbType.String, DbType.DateTime, DbType.String, DbType.Int32 },
                    new object[] { user, log.DateStart, log.MachineName, log.Code }, serverId);
                // The history call's outcome does not affect the result; a successful insert
                // returns true.
                Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Records history through LogHistoryForModifArticle, then sets ARTICLE for the machine's
        /// rows with THEDATE in [from, to). The return value is that of the last update.
        /// </summary>
        internal bool ModifArticle(bool dbTablesYear, string machine, DateTime from, DateTime to, string article, int serverId)
        {
            SqlReq sqlReq;
            bool res;
            string user = string.IsNullOrEmpty(Globals.Mdp.Login) ? Environment.UserName : string.Format("{0} / {1}", Globals.Mdp.Login, Environment.UserName);
            sqlReq = new SqlReq("EXEC [LogHistoryForModifArticle] @user, @from, @to, @article, @machine",
                new string[] { "@user", "@from", "@to", "@article", "@machine" },
                new DbType[] { DbType.String, DbType.DateTime, DbType.DateTime, DbType.String, DbType.String },
                new object[] { user, from, to, article, machine }, serverId);
            res = Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);

            if (dbTablesYear)
            {
                // Across two years: rows from from onward in the from-year table, then, if that
                // succeeded, rows before to in the to-year table; tables of years in between are
                // not changed.
                if (from.Year != to.Year)
                {
                    sqlReq = new SqlReq("update mde_log_" +
                                        from.Year.ToString() +
                                        " set ARTICLE=@article where (MACHINE_NAME=@machine) and (THEDATE>=@from) ",
                                        new string[] { "@machine", "@article", "@from" },
                                        new DbType[] { DbType.String, DbType.String, DbType.DateTime },
                                        new object[] { machine, article, from }, serverId);
                    res = Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
                    if (res)
                    {
                        sqlReq = new SqlReq("update mde_log_" +
                                        to.Year.ToString() +
                                        " set ARTICLE=@article where (MACHINE_NAME=@machine) and (THEDATE<@to) ",
                                        new string[] { "@machine", "@article", "@to" },
                                        new DbType[] { DbType.String, DbType.String, DbType.DateTime },
                                        new object[] { machine, article, to }, serverId);
                        res = Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
                    }
                }
                else
                {
                    sqlReq = new SqlReq("update mde_log_" +
                                        to.Year.ToString() +
                                        " set ARTICLE=@article where (MACHINE_NAME=@machine) and (THEDATE>=@from) and (THEDATE<@to)",
                                        new string[] { "@machine", "@article", "@from", "@to" },
                                        new DbType[] { DbType.String, DbType.String, DbType.DateTime, DbType.DateTime },
                                        new object[] { machine, article, from, to }, serverId);
                    res = Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
                }
            }
            else
            {
                sqlReq = new SqlReq("update mde_log set ARTICLE=@article where (MACHINE_NAME=@machine) and (THEDATE>=@from) and (THEDATE<@to)",
                                        new string[] { "@machine", "@article", "@from", "@to" },
                                        new DbType[] { DbType.String, DbType.String, DbType.DateTime, DbType.DateTime },
                                        new object[] { machine, article, from, to }, serverId);
                res = Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
            }

            return res;
        }

        /// <summary>
        /// Writes history through LogHistoryForUpdateLog, then overwrites all fourteen fields of
        /// the row with NR equal to id. objects must hold at least 14 values in the order date,
        /// machine, code, article, good pieces, bad pieces, cycle time, cause, worker, equipe
        /// number, equipe definition, reserves 1 to 3.
        /// </summary>
        internal bool UpdateLog(bool dbTablesYear, int id, object[] objects, int serverId)
        {
            //***** lecture table des logs sur la période AVANT modif
            SqlReq sqlReq;
            string req;
            string user = string.IsNullOrEmpty(Globals.Mdp.Login) ? Environment.UserName : string.Format("{0} / {1}", Globals.Mdp.Login, Environment.UserName);
            req = "EXEC [LogHistoryForUpdateLog] @user, @nr, @date, @name, @code, @article, @gpces, @bpces, @cycle, @cause, @worker, @eqnr, @eqdef, @res1, @res2, @res3";
            sqlReq = new SqlReq(req,
                new string[] { "@user", "@nr", "@date", "@name", "@code", "@article", "@gpces", "@bpces", "@cycle", "@cause", "@worker", "@eqnr", "@eqdef", "@res1", "@res2", "@res3" },
                new DbType[] { DbType.String, DbType.Int32, DbType.DateTime, DbType.String, DbType.Int32, DbType.String, DbType.Int32, DbType.Int32, DbType.Decimal, DbType.Int32, DbType.Int32, DbType.Int32, DbType.String, DbType.String, DbType.String, DbType.String },
                new object[]
                            { 
                                user,
                                id,
                                objects[0],
                                objects[1],
                                objects[2],
                                objects[3],
                                objects[4],
                                objects[5],
                                objects[6],
                                objects[7],
                                objects[8],
                                objects[9],
                                objects[10],
                                objects[11],
                                objects[12],
                                objects[13]
                            }, serverId);
            // History is written before the update so the procedure still sees the old values as
            // OLD_*. Its result is not checked.
            Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);

            // objects[0] must be a DateTime; this cast is not guarded, so any other type throws to
            // the caller.
            DateTime theDate = (DateTime)objects[0];

            //***** update la ligne concernée
            if (dbTablesYear)
                req = "update mde_log_" +
                            theDate.Year.ToString() +
                            " set THEDATE=@date, MACHINE_NAME=@name, OPERATION_CODE=@code, ARTICLE=@article, NUMBER_OF_GOOD_PIECES=@gpces, NUMBER_OF_BAD_PIECES=@bpces, TIME_OF_CYCLE_SECONDS=@cycle, CAUSE_OF_BAD_PIECES=@cause, WORKER_NR=@worker, EQUIPE_NR=@eqnr, EQUIPE_DEF=@eqdef, RESERVE_1=@res1, RESERVE_2=@res2, RESERVE_3=@res3 where NR=" + id.ToString();
            else
                req = "update mde_log set THEDATE=@date, MACHINE_NAME=@name, OPERATION_CODE=@code, ARTICLE=@article, NUMBER_OF_GOOD_PIECES=@gpces, NUMBER_OF_BAD_PIECES=@bpces, TIME_OF_CYCLE_SECONDS=@cycle, CAUSE_OF_BAD_PIECES=@cause, WORKER_NR=@worker, EQUIPE_NR=@eqnr, EQUIPE_DEF=@eqdef, RESERVE_1=@res1, RESERVE_2=@res2, RESERVE_3=@res3 where NR=" + id.ToString();
            // objects is passed as-is, so its order must match these fourteen parameter names.
            sqlReq = new SqlReq(req,
                new string[] { "@date", "@name", "@code", "@article", "@gpces", "@bpces", "@cycle", "@cause", "@worker", "@eqnr", "@eqdef", "@res1", "@res2", "@res3" },
                new DbType[] { DbType.DateTime, DbType.String, DbType.Int32, DbType.String, DbType.Int32, DbType.Int32, DbType.Decimal, DbType.Int32, DbType.Int32, DbType.Int32, DbType.String, DbType.String, DbType.String, DbType.String },
                objects, serverId);
            return Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
        }

        /// <summary>
        /// Returns the year suffixes of the MDE_LOG_&lt;year&gt; tables, from the cache after the
        /// first call. On an exception the years gathered so far, possibly none, are cached, so
        /// later calls use that list without asking the database again.
        /// </summary>
        internal List<int> GetDbMdeLogYears()
        {
            // Optimisation
            if (dbMdeYearList != null)
                return dbMdeYearList;

            //***** liste des tables mde_log_*
            string req;
            List<int> years = new List<int>();
            try
            {
                // Lists user tables (xtype 'U') whose names match MDE_LOG_% and strips the prefix;
                // ordering by name gives ascending years for four-digit suffixes. The _ in the
                // LIKE pattern is a wildcard, so names such as MDE_LOG_HISTORY also come back.
                req = "SELECT REPLACE(NAME, 'MDE_LOG_', '') FROM sysobjects WHERE (xtype = 'U') AND NAME LIKE 'MDE_LOG_%' ORDER BY NAME";
                foreach (DataRow row in dbToolsMde.SqlSelect(req).Tables[0].Rows)
                {
                    //***** suffixe "printable" est l'année 
                    int year = 0;
                    // Non-numeric suffixes are dropped here: MDE_LOG_HISTORY yields "HISTORY",
                    // which fails TryParse.
                    if (int.TryParse((string)row.ItemArray[0], out year))
                        years.Add(year);
                }
                dbMdeYearList = years;
            }
            catch
            {
                dbMdeYearList = years;
            }

            return dbMdeYearList;
        }

        /// <summary>
        /// Returns the distinct articles logged for the machines between the dates, restricted to
        /// the equipe numbers and, when likeArticle is given, to a LIKE pattern. An empty machine
        /// array returns an empty list without touching the database.
        /// </summary>
        internal List<string> GetArticles(string[] machines, DateTime startDate, DateTime stopDate, string inEquipes, string likeArticle)
        {
            List<string> articles = new List<string>();
            if (machines.Count() == 0) return articles;

            // récupérer les années
            List<int> years = GetMdeYearList(startDate, stopDate);

            //bricolage pour récupérer la ligne du machine_name qui commence bien un jour (de 00h00 à 24h00) sinon on risque de trouver un delais de définition à J et des lignes à J avec des code 2,3 ou 53
            string req = string.Empty;
            DataSet ds = new DataSet();
            DbConnection connection = null;
            try
            {
                connection = OpenConnection();
                if (years.Count > 0)
                {
                    foreach (int year in years)
                    {
                        if (year.Equals(startDate.Year))
                        {
                            foreach (string mc in machines)
                            {
                                // Start-year query per machine, with the same look-back to the
                                // last row before startDate as the graph queries.
                                req =
                                     "select distinct article from mde_log_" + year.ToString() + " where " +
                                     "   (MACHINE_NAME = @machine AND THEDATE >= (select case when max(THEDATE) IS NULL THEN @startdate else max(THEDATE) END from mde_log_" + year.ToString() + " where machine_name=@machine AND THEDATE < @startdate )) and (thedate<=@stopdate) and (machine_name=@machine) " + GetEquipeInClause(inEquipes) + (string.IsNullOrEmpty(likeArticle) ? string.Empty : " and article like '" + EscapeSqlString(likeArticle) + "'");

                                dbToolsMde.SqlSelect(req,
                                    connection,
                                    ref ds,
                                    new string[] { "@startdate", "@stopdate", "@machine" },
                                    new DbType[] { DbType.DateTime, DbType.DateTime, DbType.String },
                                    new object[] { startDate, stopDate, mc });
                            }
                        }
                        else if (year > startDate.Year)
                        {
                            // Later years cover all machines in one query, up to stopDate
                            // inclusive.
                            req = "select distinct article from mde_log_" + year.ToString() + " where (thedate<=@stopdate) and " + GetMachineListWhereClause(machines) + GetEquipeInClause(inEquipes) + (string.IsNullOrEmpty(likeArticle) ? string.Empty : " and article like '" + EscapeSqlString(likeArticle) + "'");
                            dbToolsMde.SqlSelect(
                                    req,
                                    connection,
                                    ref ds,
                                    new string[] { "@stopdate" },
                                    new DbType[] { DbType.DateTime },
                                    new object[] { stopDate });
                        }
                    }
                }
                else
                {
                    foreach (string mc in machines)
                    {
                            req =
                                     "select distinct article from mde_log where " +
                                     "   (MACHINE_NAME = @machine AND THEDATE >= (select case when max(THEDATE) IS NULL THEN @startdate else max(THEDATE) END from mde_log where machine_name=@machine AND THEDATE < @startdate )) and (thedate<=@stopdate) and (machine_name=@machine) " + GetEquipeInClause(inEquipes) + (string.IsNullOrEmpty(likeArticle) ? string.Empty : " and article like '" + EscapeSqlString(likeArticle) + "'");
                            dbToolsMde.SqlSelect(req,
                                connection,
                                ref ds,
                                new string[] { "@startdate", "@stopdate", "@machine" },
                                new DbType[] { DbType.DateTime, DbType.DateTime, DbType.String },
                                new object[] { startDate, stopDate, mc });
                    }
                }
            }
            catch (Exception ex)
            {
                Globals.LogSystem.ShowError(ex, "GarbeNex.DBManager.GetArticles");
            }
            finally
            {
                if (connection != null) CloseConnection(connection);
            }

            // Only the first table of the set is read, taking column 0 of each row as the article.
            if (ds.Tables.Count > 0)
            {
                foreach (DataRow row in ds.Tables[0].Rows)
                {
                    articles.Add((string)row.ItemArray[0]);                    
                }
            }

            // Per-machine and per-year queries can return the same article several times; Distinct
            // keeps each once.
            return articles.Distinct().ToList();
        }

        /// <summary>
        /// Runs the database procedure SP_CopyDemoLogs with the three dates and returns
        /// ExecuteSql's result; the procedure is not created in this class.
        /// </summary>
        internal bool GenerateDemoDatas(DateTime from, DateTime to, DateTime at, int serverId)
        {
            // Execution du SP
            SqlReq sqlReq = new SqlReq("EXEC SP_CopyDemoLogs @from, @to, @at",
                new string[] { "@from", "@to", "@at" },
                new DbType[] { DbType.DateTime, DbType.DateTime, DbType.DateTime },
                new object[] { from, to, at }, serverId);
            return Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
        }

        /// <summary>
        /// Keeps the cached years that lie between startDate.Year and stopDate.Year inclusive, in
        /// cache order. An empty result makes callers use the single MDE_LOG table.
        /// </summary>
        private List<int> GetMdeYearList(DateTime startDate, DateTime stopDate)
        {
            List<int> years = new List<int>();
            List<int> dbmdeyears = GetDbMdeLogYears();
            foreach (int year in dbmdeyears)
            {
                if (year >= startDate.Year && year <= stopDate.Year)
                {
                    years.Add(year);
                }
            }
            return years;
        }

        /// <summary>
        /// Example: ["M1", "M2"] gives "((machine_name='M1') or (machine_name='M2'))"; a name O'K
        /// is written 'O''K'. An empty array returns an empty string.
        /// </summary>
        private string GetMachineListWhereClause(string[] machines)
        {
            string whereMachines = "(";
            for (int i = 0; i < machines.Length; i++)
            {
                whereMachines += "(machine_name='" + EscapeSqlString(machines[i]) + "')";
                if (i == machines.Length - 1)
                    whereMachines += ")";
                else
                    whereMachines += " or ";
            }
            if (machines.Length == 0)
                return string.Empty;
            return whereMachines;
        }

        /// <summary>
        /// double les apostrophes d'une valeur inseree dans un litteral SQL
        /// </summary>
        private static string EscapeSqlString(string value)
        {
            // A null value stays null; concatenated into a query it becomes an empty string, so
            // the literal reads ''.
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// construit la clause IN des numeros d'equipe a partir d'une liste separee par des virgules
        /// </summary>
        private static string GetEquipeInClause(string inEquipes)
        {
            List<string> equipes = new List<string>();
            if (!string.IsNullOrEmpty(inEquipes))
            {
                foreach (string part in inEquipes.Split(','))
                {
                    long nr;
                    if (long.TryParse(part.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out nr))
                        equipes.Add(nr.ToString(CultureInfo.InvariantCulture));
                }
            }
            return " and equipe_nr in (" + (equipes.Count == 0 ? "999" : string.Join(",", equipes)) + ")";
        }

        #region Emploi de travail

        /// <summary>
        /// Returns the calendar rows of a group, ordered by date and NR, with THEDATE in [fromDate,
        /// toDate). Each bound is added only when the date is not below the smallest SQL Server
        /// datetime, so DateTime.MinValue means "no bound". On any error the result is null.
        /// </summary>
        internal DataSet GetDataCalendarFromToDate(string groupName, DateTime fromDate, DateTime toDate)
        {
            DataSet ds = null;

            List<string> parametersNames = new List<string>() { "@GroupName", };
            List<DbType> parametersDbType = new List<DbType>() { DbType.String };
            List<object> parametersValues = new List<object>() { groupName };

            string strFromDate = string.Empty;
            if (fromDate >= (DateTime)SqlDateTime.MinValue)
            {
                strFromDate = " AND THEDATE >= @FromDate";
                parametersNames.Add("@FromDate");
                parametersDbType.Add(DbType.DateTime);
                parametersValues.Add(fromDate);
            }
            string strToDate = string.Empty;
            if (toDate >= (DateTime)SqlDateTime.MinValue)
            {
                strToDate = " AND THEDATE < @ToDate";
                parametersNames.Add("@ToDate");
                parametersDbType.Add(DbType.DateTime);
                parametersValues.Add(toDate);
            }

            // Example with both bounds: "... WHERE GROUPE = @GroupName  AND THEDATE >= @FromDate
            // AND THEDATE < @ToDate ORDER BY THEDATE, NR"; with neither, only the group filter
            // remains.
            string req = string.Format("SELECT * FROM MDE_CALENDAR WHERE GROUPE = @GroupName {0}{1} ORDER BY THEDATE, NR",
                strFromDate, strToDate);

            try
            {
                ds = dbToolsMde.SqlSelect(req, parametersNames.ToArray(), parametersDbType.ToArray(), parametersValues.ToArray());
            }
            catch { }


            return ds;
        }
        /// <summary>
        /// Finds the group's latest THEDATE before beforeDate, then returns the rows whose NR
        /// equals the largest NR among the group's rows at that date. With no earlier row, MAX
        /// yields NULL and the result table is empty; on error the result is null.
        /// </summary>
        internal DataSet GetDataCalendarLastBeforeDate(string GroupName, DateTime beforeDate)
        {
            DataSet ds = null;
            string req = "SELECT * FROM MDE_CALENDAR WHERE NR IN (SELECT MAX (NR) FROM MDE_CALENDAR WHERE GROUPE = @GroupName AND THEDATE IN (SELECT MAX (THEDATE) FROM MDE_CALENDAR WHERE GROUPE = @GroupName AND THEDATE < @beforeDate))";
            try
            {
                ds = dbToolsMde.SqlSelect(req, new string[] { "@GroupName", "@beforeDate" }, new DbType[] { DbType.String, DbType.DateTime }, new object[] { GroupName, beforeDate });
            }
            catch { }
            return ds;
        }

        /// <summary>
        /// Mirror of the previous method: the earliest THEDATE at or after afterDate, then the rows
        /// with the largest NR at that date.
        /// </summary>
        internal DataSet GetDataCalendarFirstAtOrAfterDate(string GroupName, DateTime afterDate)
        {
            DataSet ds = null;
            string req = "SELECT * FROM MDE_CALENDAR WHERE NR IN (SELECT MAX (NR) FROM MDE_CALENDAR WHERE GROUPE = @GroupName AND THEDATE IN (SELECT MIN (THEDATE) FROM MDE_CALENDAR WHERE GROUPE = @GroupName AND THEDATE >= @afterDate))";
            try
            {
                ds = dbToolsMde.SqlSelect(req, new string[] { "@GroupName", "@afterDate" }, new DbType[] { DbType.String, DbType.DateTime }, new object[] { GroupName, afterDate });
            }
            catch { }
            return ds;
        }

        /// <summary>
        /// Returns the group's latest calendar date, or DateTime.MinValue when it has none. This
        /// method has no try/catch, so query errors reach the caller.
        /// </summary>
        internal DateTime GetDataCalendarAllLastDate(string groupName)
        {
            DateTime lastdate = DateTime.MinValue;
            DataSet ds = null;

            //recupère la dernière date du calendrier
            string req = "SELECT MAX(THEDATE) AS MAXDATE FROM MDE_CALENDAR WHERE GROUPE = @GroupName";

            ds = dbToolsMde.SqlSelect(req, new string[] { "@GroupName" }, new DbType[] { DbType.String }, new object[] { groupName });

            // MAX over no rows still returns one row holding NULL, which is why DBNull is checked
            // and not just the row count.
            if (ds != null
                && ds.Tables[0].Rows.Count > 0
                && ds.Tables[0].Rows[0]["MAXDATE"] != System.DBNull.Value)
            {
                lastdate = (DateTime)ds.Tables[0].Rows[0]["MAXDATE"];
            }

            return lastdate;
        }

        internal bool DeleteDataCalendarFromToDate(string GroupName, DateTime fromDate, DateTime toDate, int serverId)
        {
            SqlReq sqlReq;
            string req;

            // Removes the group's rows in [fromDate, toDate); the upper bound is excluded,
            // matching GetDataCalendarFromToDate.
            req = "DELETE FROM MDE_CALENDAR WHERE GROUPE = @GroupName AND THEDATE >= @fromDate AND THEDATE < @toDate";

            sqlReq = new SqlReq(req,
                new string[] { "@GroupName", "@fromDate", "@toDate" },
                new DbType[] { DbType.String, DbType.DateTime, DbType.DateTime },
                new object[] { GroupName, fromDate, toDate }, serverId);
            return Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
        }

        internal bool insertDataCalendarOneTeamBegin(string GroupName, DateTime fromDate, int teamNr, int serverId)
        {
            SqlReq sqlReq;
            string req;

            // Inserts one row with group, date and team number only; no other column is set here.
            req = "INSERT INTO MDE_CALENDAR (GROUPE, THEDATE, EQUIPE_NR) VALUES (@GroupName, @fromDate, @teamNr)";

            sqlReq = new SqlReq(req,
                new string[] { "@GroupName", "@fromDate", "@teamNr" },
                new DbType[] { DbType.String, DbType.DateTime, DbType.Int32 },
                new object[] { GroupName, fromDate, teamNr }, serverId);
            return Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
        }

        internal int CalendarGroupeMaxChar
        {
            // Fixed value, not read from the database schema.
            get { return 50; }
        }

        internal List<string> CalendarTemplateNames
        {
            get
            {
                List<string> templateNames = new List<string>();
                DataSet ds = null;
                // Groups whose name ends in "Template", each listed once through GROUP BY and
                // sorted by name. Query or read errors leave the list empty or partly filled.
                string req = "select [GROUPE] from [MDE_CALENDAR] WHERE GROUPE LIKE '%Template' GROUP BY GROUPE order by GROUPE";

                try
                {
                    ds = dbToolsMde.SqlSelect(req, new string[] { }, new DbType[] { }, new object[] { });
                }
                catch { }
                if (ds != null)
                {
                    try
                    {
                        foreach (DataRow row in ds.Tables[0].Rows)
                        {
                            templateNames.Add(row["GROUPE"].ToString());
                        }
                    }
                    catch { }
                }
                return templateNames;
            }
        }
        internal bool deleteCalendar(string GroupName, int serverId)
        {
            SqlReq sqlReq;
            string req;

            // Removes every row of the group, whatever its date.
            req = "DELETE FROM MDE_CALENDAR WHERE GROUPE = @GroupName";

            sqlReq = new SqlReq(req,
                new string[] { "@GroupName" },
                new DbType[] { DbType.String },
                new object[] { GroupName }, serverId);
            return Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
        }

        /// <summary>
        /// Creates MDE_CALENDAR_PUBLIC_HOLIDAYS, keyed by THEDATE, when it is missing. Returns true
        /// if the table already exists, false when the MDE helper is null, and otherwise the
        /// outcome of the CREATE, with false on any exception including a server id that does not
        /// parse.
        /// </summary>
        private bool createMdeTable_MDE_CALENDAR_PUBLIC_HOLIDAYS_ifNotExist()
        {
            bool res = false;

            if (dbToolsMde != null)
            {
                if (!dbToolsMde.TableExists("MDE_CALENDAR_PUBLIC_HOLIDAYS"))
                {
                    string req = "";
                    // The CREATE statement exists only for the SQL Server provider; other
                    // providers get an error message box.
                    if (dbToolsMde.DbProvider == DBProvider.Mssql)
                    {

                        req = "CREATE TABLE [dbo].[MDE_CALENDAR_PUBLIC_HOLIDAYS]("
                  + "[THEDATE] [datetime] NOT NULL,"
                    + "CONSTRAINT [PK_MDE_CALENDAR_PUBLIC_HOLIDAYS] PRIMARY KEY CLUSTERED ("
                        + "[THEDATE] ASC"
                    + ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]"
                      + ") ON [PRIMARY]";

                    }
                    else
                    {
                        MessageBox.Show("NOT implemented Sql for create table MDE_CALENDAR_PUBLIC_HOLIDAYS with DbProvider " + dbToolsMde.DbProvider.ToString(), "Problem", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                    int serverId = 0;
                    try
                    {
                        // The server id comes from the current server's string id and must parse
                        // as an int.
                        serverId = int.Parse(Globals.CurrentServer.StrId);
                        SqlReq sqlRequest2 = new SqlReq(req, null, null, null, serverId);
                        res = Globals.DbConnector.ExecuteSql(DbName.Mde, sqlRequest2, true);
                    }
                    catch
                    {
                        res = false;
                    }
                }
                else
                {
                    res = true;
                }
            }

            return res;
        }

        /// <summary>
        /// Adds one holiday date, creating the table first if needed; the creation result is
        /// ignored. THEDATE is the primary key, so a date already present conflicts with it, and
        /// any exception returns false.
        /// </summary>
        internal bool addCalendarTemplatePublicHoliDay(DateTime theDate)
        {
            SqlReq sqlReq;
            string req;

            int serverId = 0;
            try
            {
                serverId = int.Parse(Globals.CurrentServer.StrId);
                createMdeTable_MDE_CALENDAR_PUBLIC_HOLIDAYS_ifNotExist();

                req = "INSERT INTO MDE_CALENDAR_PUBLIC_HOLIDAYS (THEDATE) VALUES (@theDate)";

                sqlReq = new SqlReq(req,
                    new string[] { "@theDate" },
                    new DbType[] { DbType.DateTime },
                    new object[] { theDate }, serverId);
                return Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Deletes the row whose THEDATE equals theDate exactly, time of day included.
        /// </summary>
        internal bool removeCalendarTemplatePublicHoliDay(DateTime theDate)
        {
            SqlReq sqlReq;
            string req;

            int serverId = 0;
            try
            {
                serverId = int.Parse(Globals.CurrentServer.StrId);

                req = "DELETE FROM MDE_CALENDAR_PUBLIC_HOLIDAYS WHERE THEDATE=@theDate";

                sqlReq = new SqlReq(req,
                    new string[] { "@theDate" },
                    new DbType[] { DbType.DateTime },
                    new object[] { theDate }, serverId);
                return Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Deletes holidays from January 1 to December 31 of the year, both at midnight and both
        /// inclusive: a row on December 31 at 00:00 is removed, one at 08:00 that day is not. A
        /// year outside 1..9999 throws before the try block.
        /// </summary>
        internal bool removeCalendarTemplatePublicHoliDayForYear(int year)
        {
            SqlReq sqlReq;
            string req;

            DateTime dateYearBegin = new DateTime(year, 1, 1);
            DateTime dateYearEnd = new DateTime(year, 12, 31);

            int serverId = 0;
            try
            {
                serverId = int.Parse(Globals.CurrentServer.StrId);

                req = "DELETE FROM MDE_CALENDAR_PUBLIC_HOLIDAYS WHERE THEDATE>=@dateBegin AND THEDATE<=@dateEnd";

                sqlReq = new SqlReq(req,
                    new string[] { "@dateBegin", "@dateEnd" },
                    new DbType[] { DbType.DateTime, DbType.DateTime },
                    new object[] { dateYearBegin, dateYearEnd }, serverId);
                return Globals.DbConnector.ExecuteSql(DbName.Mde, sqlReq, true);
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Returns the year's holiday dates sorted ascending, over the same midnight-to-midnight
        /// range as the removal method. Errors leave the list empty or partly filled.
        /// </summary>
        internal List<DateTime> getCalendarTemplatePublicHoliDayListForYear(int year)
        {
            List<DateTime> holidays = new List<DateTime>();
            DataSet ds = null;

            DateTime dateYearBegin = new DateTime(year, 1, 1);
            DateTime dateYearEnd = new DateTime(year, 12, 31);

            string req = "select [THEDATE] from [MDE_CALENDAR_PUBLIC_HOLIDAYS] WHERE THEDATE>=@dateBegin AND THEDATE<=@dateEnd ORDER BY THEDATE";

            try
            {
                ds = dbToolsMde.SqlSelect(req, new string[] { "@dateBegin", "@dateEnd" }, new DbType[] { DbType.DateTime, DbType.DateTime },
                    new object[] { dateYearBegin, dateYearEnd });
            }
            catch { }
            if (ds != null)
            {
                try
                {
                    foreach (DataRow row in ds.Tables[0].Rows)
                    {
                        holidays.Add((DateTime)row["THEDATE"]);
                    }
                }
                catch { }
            }

            return holidays;
        }

        // PANIERPLEIN
        internal DataSet GetPanierPleinInfo()
        {
            // The variable name is the PANIERPLEIN constant of PanierPleinManager; all machines'
            // rows for it are returned, or null on error.
            DataSet ds = null;
            string variable = PanierPleinManager.PANIERPLEIN;
            string req = "SELECT * FROM MACHINE_STATUS WHERE VARIABLE = @variable";
            try
            {
                ds = dbToolsMde.SqlSelect(req, new string[] { "@variable" }, new DbType[] { DbType.String }, new object[] { variable });
            }
            catch
            {
                return null;
            }
            return ds;
        }

        /// <summary>
        /// Accepts only "0" or "1"; any other value returns false without touching the database.
        /// Returns true when the batch runs without throwing, even if nothing was written.
        /// </summary>
        internal bool SetResetPanierPlein(string machineName, string valueM)
        {
            if (valueM == "0" || valueM == "1")
            {
                string variable = PanierPleinManager.PANIERPLEIN;
                // The outer IF runs the rest only when the variable is defined in
                // MACHINE_STATUS_VARIABLE; ELSE binds to the inner IF, so an existing
                // machine/variable row is updated and a missing one inserted. An undefined
                // variable changes nothing.
                string req = "IF EXISTS(SELECT * FROM MACHINE_STATUS_VARIABLE WHERE  \r\n" +
                                  "                                  [Variable] = @variable)\r\n" +
                                  "                      IF EXISTS(SELECT * FROM Machine_Status WHERE([MachineName] = \r\n" +
                                  "                       @machinename AND [Variable]= @variable))\r\n" +
                                  "                                  \r\n" +
                                  "                      UPDATE Machine_Status \r\n" +
                                  "                              SET Value = @value\r\n" +
                                  "                              WHERE([MachineName] = @machinename AND [Variable]=  \r\n" +
                                  "                              @variable)\r\n" +
                                  "                      ELSE\r\n" +
                                  "                        INSERT INTO Machine_Status([MachineName], [Variable], \r\n" +
                                  "                        [Value]) VALUES(@machinename, @variable, @value) ";
                try
                {
                    // The batch is sent through SqlSelect even though it writes; its returned set
                    // is not used.
                    dbToolsMde.SqlSelect(req, new string[] { "@variable", "@machinename", "@value" },
                        new DbType[] { DbType.String, DbType.String, DbType.String }, new object[] { variable, machineName, valueM });
                }
                catch
                {
                    return false;
                }
                return true;
            }
            return false;
        }

        // jour feriés
        internal bool isCalendarHoliDay(DateTime theDate)
        {
            bool res = false;
            DataSet ds = null;

            string req = "select [THEDATE] from [MDE_CALENDAR_PUBLIC_HOLIDAYS] WHERE THEDATE>=@theDate AND THEDATE<=@theDate";

            try
            {
                ds = dbToolsMde.SqlSelect(req, new string[] { "@theDate" }, new DbType[] { DbType.DateTime }, new object[] { theDate });
            }
            catch { }
            if (ds != null)
            {
                try
                {
                    res = ds.Tables[0].Rows.Count > 0;
                }
                catch { }
            }

            return res;
        }

        #endregion
    }
}
