/*
 * Wraps ADO.NET access to one database whose provider, server, credentials and catalog come either
 * from a row of an XML parameters file or from constructor arguments. The constructors fill the
 * connection fields, then CreateDbObjects builds the connection string, the shared data adapter
 * and the identity suffix that later calls reuse. Each query kind has a connected form, which runs
 * on an open connection the caller supplies and closes, and a non-connected form, which gets a
 * connection from GetConnection, opens it and closes it in a finally block. SELECTs fill a DataSet
 * through the adapter, non-queries call ExecuteNonQuery, and inserts append an identity query and
 * parse the scalar it returns. Most failures are rethrown as plain Exceptions whose message puts
 * the operation, and often the database name, before the inner message.
 */
using System;
using System.Data;
using System.Data.Common;
using System.Data.EntityClient;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.Globalization;
using System.IO;

namespace syreTix
{
    /// <summary>
    /// One instance holds one provider and one connection string for its whole life, and has no
    /// method to change them after construction.
    /// </summary>
    public class DBTools
    {
        /// <summary>
        /// Created once by CreateDbObjects and shared by every SELECT on this instance; each SELECT
        /// replaces its SelectCommand before calling Fill. It stays null when the provider is Null.
        /// </summary>
        private DbDataAdapter dataAdapter;
        /// <summary>
        /// Built by CreateDbObjects and used only by GetConnection, which reads it for the Mssql
        /// provider only.
        /// </summary>
        private string connectionString;
        private string dbServer;
        private string user;
        private string passwd;
        private string dbName;
        private CultureInfo culture;
        /// <summary>
        /// Text appended to an INSERT so that ExecuteScalar returns the new identity. It is
        /// ";select scope_identity()" for Mssql and empty for the other providers.
        /// </summary>
        private string lastInsertIdReq;
        /// <summary>
        /// Holds the text of the most recent SELECT, for reading through CurrentRequest. Only the
        /// SELECT paths set it; non-queries and inserts leave it unchanged.
        /// </summary>
        private string fCurrentRequest;
        public string CurrentRequest { get { return fCurrentRequest; } }

        /// <summary>
        /// Set once in a constructor. Every provider-dependent switch in the class reads it, and
        /// DBProvider.Null falls through to the default branches.
        /// </summary>
        private DBProvider fDbProvider;
        public DBProvider DbProvider { get { return fDbProvider; } }

        /// <summary>
        /// Constructeur à partir du fichier paramètres pour la base de données concernée
        /// </summary>
        /// <param name="dbParamsFilePath">Le chemin du fichier de paramètres (généralement : VidéoSurveillance.DatabaseParams.xml)</param>
        /// <param name="aCulture">La culture à utiliser en base de données</param>
        public DBTools(string dbParamsFilePath, CultureInfo aCulture)
        {
            culture = aCulture;
            string aVersion;
            // The connection name is taken from the file name, so the file must hold a row named
            // after itself. The boolean result is not checked: when no row matches, the provider
            // stays Null and CreateDbObjects builds no connection string or adapter. The model
            // name read here is not kept.
            GetDbParamsXml(dbParamsFilePath, out fDbProvider, out dbServer, out user, out passwd, out dbName, out aVersion);
            CreateDbObjects();
        }

        /// <summary>
        /// Constructeur "manuel" (pas à partire du fichier paramètres)
        /// </summary>
        /// <param name="provider"></param>
        /// <param name="server">Adresse du serveur de la base de données</param>
        /// <param name="userId">Nom d'utilisateur autorisé sur la bdd, null si intégré</param>
        /// <param name="password">Mot de passe de userId</param>
        /// <param name="catalog">Nom de la base de données</param>
        /// <param name="aCulture">La culture à utiliser en base de données</param>
        public DBTools(string provider, string server, string userId, string password, string catalog, CultureInfo aCulture)
        {
            // The culture is used only when formatting Mssql date literals in GetDateTime and
            // GetDate.
            culture = aCulture;
            this.dbServer = server;
            this.user = userId;
            this.passwd = password;
            this.dbName = catalog;
            // Matching is exact and case-sensitive, so "mssql" or any other spelling gives
            // DBProvider.Null and later non-connected calls throw "the connection is null".
            switch (provider)
            {
                case "MSSQL": this.fDbProvider = DBProvider.Mssql; break;
                case "SQLITE": this.fDbProvider = DBProvider.SQLite; break;
                default: this.fDbProvider = DBProvider.Null; break;
            }
            CreateDbObjects();
        }

        /// <summary>
        /// Must run after the connection fields and fDbProvider are set, because it reads all of
        /// them. Returns true only for the Mssql and SQLite providers; both constructors ignore the
        /// result.
        /// </summary>
        private bool CreateDbObjects()
        {
            bool result = false;
            SqlConnectionStringBuilder sqlConnectionStringBuilder = new SqlConnectionStringBuilder();
            switch (this.fDbProvider)
            {
                case DBProvider.Mssql:
                    sqlConnectionStringBuilder.DataSource = dbServer;
                    sqlConnectionStringBuilder.InitialCatalog = dbName;
                    // An empty or null user name switches to Windows integrated security and
                    // leaves the password unused. Multiple active result sets are turned on only
                    // in the user-and-password branch.
                    if (!string.IsNullOrEmpty(user))
                    {
                        sqlConnectionStringBuilder.UserID = user;
                        sqlConnectionStringBuilder.Password = passwd;
                        sqlConnectionStringBuilder.MultipleActiveResultSets = true;
                    }
                    else
                    {
                        sqlConnectionStringBuilder.IntegratedSecurity = true;
                    }
                    connectionString = sqlConnectionStringBuilder.ToString();
                    dataAdapter = new SqlDataAdapter();
                    // The leading semicolon makes the suffix a second statement in the same batch,
                    // so the INSERT runs first and the SELECT then returns the identity it
                    // produced in this scope.
                    lastInsertIdReq = ";select scope_identity()";
                    result = true;
                    break;
                case DBProvider.SQLite:
                    // The file path is built from the server field, a backslash and the database
                    // name, with fixed credentials; the adapter below is the OleDb one to match.
                    connectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + dbServer + "\\" + dbName + "; User Id=admin; Password=";
                    dataAdapter = new OleDbDataAdapter();
                    lastInsertIdReq = "";
                    result = true;
                    break;
                // A Null provider leaves connectionString unset, and the adapter null, so any
                // later SELECT would fail before reaching the database.
                default:
                    dataAdapter = null;
                    lastInsertIdReq = "";
                    break;
            }
            return result;
        }

        // Get a new connection regarding the DBProvider
        // May return Null if the connection could not be created
        private DbConnection GetConnection()
        {
            DbConnection aConnection;
            // Each call creates a new, unopened connection from the stored string; callers open it
            // and are responsible for closing it. Only Mssql yields a connection, so every other
            // provider makes the non-connected methods throw "the connection is null".
            switch (this.fDbProvider)
            {
                case DBProvider.Mssql:
                    aConnection = new SqlConnection(this.connectionString);
                    break;
                case DBProvider.SQLite:
                    aConnection = null;
                    break;
                default:
                    aConnection = null;
                    break;
            }
            return aConnection;
        }

        /// <summary>
        /// Lit les paramètres de connexion correspondant au nom du fichier dans le fichier XML de paramètres
        /// </summary>
        /// <param name="paramsFilePath">Le chemin du fichier de paramètres</param>
        /// <returns>true si le fournisseur, le serveur et le nom de la base sont renseignés</returns>
        public static bool GetDbParamsXml(string paramsFilePath, out DBProvider provider, out string server, out string usr, out string pwd, out string name, out string model)
        {
            int rowIndex;
            bool found;
            DataSet aDataSet = new DataSet();
            provider = DBProvider.Null;
            server = "";
            usr = "";
            pwd = "";
            name = "";
            model = "";
            // The row is chosen by the file's own name without extension, compared
            // case-insensitively below; for example a path ending in "Main.xml" selects the row
            // whose DBConnectionName is "main" or "MAIN".
            string connectionName = Path.GetFileNameWithoutExtension(paramsFilePath);
            // Only the first table of the XML is searched. ReadXml throws if the file is missing
            // or malformed, and that exception reaches the caller unwrapped.
            aDataSet.ReadXml(paramsFilePath);
            DataTable aTable = aDataSet.Tables[0];
            found = false;
            // The loop stops on the first match, so duplicate connection names resolve to the
            // earliest row.
            for (rowIndex = 0; (!found) && (rowIndex < aTable.Rows.Count); rowIndex++)
            {
                found = aTable.Rows[rowIndex]["DBConnectionName"].ToString().ToUpper() == connectionName.ToUpper();
            }
            if (!found) return false;
            // The for loop increments rowIndex once more after the matching test succeeds, hence
            // the minus one; a match on row 0 leaves rowIndex at 1 and selects row 0.
            DataRow aRow = aTable.Rows[rowIndex - 1];
            switch (aRow["DBTYPE"].ToString())
            {
                case "MSSQL": provider = DBProvider.Mssql; break;
                case "SQLITE": provider = DBProvider.SQLite; break;
                default: provider = DBProvider.Null; break;
            }
            server = aRow["DBSERVER"].ToString();
            usr = aRow["DBUSERNAME"].ToString();
            pwd = aRow["DBPASSWD"].ToString();
            name = aRow["DBNAME"].ToString();
            // MODELNAME is optional; without that column the model output stays the empty string
            // set above.
            if (aTable.Columns.Contains("MODELNAME"))
            {
                model = aRow["MODELNAME"].ToString();
            }
            // The out values are filled even when this returns false, for example when the server
            // or database name cell is empty.
            return provider != DBProvider.Null && !string.IsNullOrEmpty(name) && !string.IsNullOrEmpty(server);
        }

        // Open a new Db connection, or throw an Exception if already opened or connection impossible
        public DbConnection OpenConnection()
        {
            // For any provider other than Mssql GetConnection returns null, so Open fails and the
            // catch tries to read Database on a null reference, which throws a
            // NullReferenceException instead of the wrapped message.
            DbConnection aConnection = this.GetConnection();
            try
            {
                aConnection.Open();
                return aConnection;
            }
            catch (Exception ex)
            {
                // The caller receives the opened connection and must release it with
                // CloseConnection; this method keeps no reference to it.
                throw new System.Exception("Error on ConnectionOpen for db " + aConnection.Database + " : " + ex.Message);
            }
        }

        // Close an existing opened Db connection, or throw an Exception if not opened or impossible
        public void CloseConnection(DbConnection aConnection)
        {
            // Only closes the connection; it does not dispose it.
            try
            {
                aConnection.Close();
            }
            catch (Exception ex)
            {
                throw new System.Exception("Error on ConnectionClose for db " + aConnection.Database + " : " + ex.Message);
            }
        }

        // Effectue une requete SELECT
        private void CommandSelect(string aRequest, DbConnection aConnection, ref DataSet aDataSet)
        {
            // Runs on a connection the caller has already opened and does not close it afterwards.
            if (aConnection != null)
            {
                DbCommand update = aConnection.CreateCommand();
                aRequest = CorrectStringForSql(aRequest);
                update.CommandText = aRequest;
                fCurrentRequest = aRequest;
                // Fill appends result tables to the given DataSet rather than replacing it, which
                // lets the ref overloads gather several queries into one DataSet.
                dataAdapter.SelectCommand = update;
                dataAdapter.Fill(aDataSet);
            }
            else
            {
                throw new Exception("CommandSelect error : the connection is null");
            }
        }

        // Effectue une requete SELECT, en créant et trashant la connection à la demande
        private void CommandSelect(string aRequest, ref DataSet aDataSet)
        {
            // Non-connected SELECT: the connection lives only for this call and is closed in the
            // finally block even when Fill throws.
            DbCommand update;
            DbConnection aConnection = this.GetConnection();
            if (aConnection != null)
            {
                try
                {
                    aConnection.Open();
                    update = aConnection.CreateCommand();
                    aRequest = CorrectStringForSql(aRequest);
                    update.CommandText = aRequest;
                    fCurrentRequest = aRequest;
                    dataAdapter.SelectCommand = update;
                    dataAdapter.Fill(aDataSet);
                }
                finally { aConnection.Close(); }
            }
            else
            {
                throw new Exception("CommandSelect error : the connection is null");
            }
        }

        // Effectue une requete SELECT avec parametres
        private void CommandParamSelect(string aRequest, DbConnection aConnection, ref DataSet aDataSet, string[] ParamNames, DbType[] DbTypes, object[] Values)
        {
            if (aConnection != null)
            {
                DbCommand update = aConnection.CreateCommand();
                aRequest = CorrectStringForSql(aRequest);
                update.CommandText = aRequest;
                fCurrentRequest = aRequest;
                // ParamNames, DbTypes and Values are read by the same index, so DbTypes and Values
                // must have at least as many entries as ParamNames or an IndexOutOfRangeException
                // is thrown.
                for (int i = 0; i < ParamNames.Length; i++)
                {
                    DbParameter tmpParam = update.CreateParameter();
                    tmpParam.ParameterName = ParamNames[i];
                    tmpParam.DbType = DbTypes[i];
                    // A C# null becomes DBNull.Value so the provider sends SQL NULL.
                    tmpParam.Value = (Values[i] == null ? DBNull.Value : Values[i]);
                    update.Parameters.Add(tmpParam);
                    // for debug : current request with the parameter values
                    object aValue = update.Parameters[update.Parameters.Count - 1].Value;
                    string aStrValue = "NULL";
                    if (aValue != null && aValue != DBNull.Value)
                    {
                        aStrValue = "'" + aValue.ToString() + "'";
                    }
                    // Each parameter name in the stored text is replaced with its quoted value;
                    // for example "id = @id" with name "@id" and value 5 becomes "id = '5'", and a
                    // null value becomes NULL. Replace matches plain substrings, so a name
                    // contained in a longer name is replaced inside it as well.
                    fCurrentRequest = fCurrentRequest.Replace(ParamNames[i], aStrValue);
                }
                dataAdapter.SelectCommand = update;
                dataAdapter.Fill(aDataSet);
            }
            else
            {
                throw new Exception("CommandParamSelect error : the connection is null");
            }
        }

        // Effectue une requete SELECT avec parametres, en créant et trashant la connection à la demande
        private void CommandParamSelect(string aRequest, ref DataSet aDataSet, string[] ParamNames, DbType[] DbTypes, object[] Values)
        {
            DbConnection aConnection = this.GetConnection();
            if (aConnection != null)
            {
                try
                {
                    aConnection.Open();
                    // Delegates to the connected overload once the temporary connection is open,
                    // so both paths build parameters and fCurrentRequest the same way.
                    CommandParamSelect(aRequest, aConnection, ref aDataSet, ParamNames, DbTypes, Values);
                }
                finally { ;  aConnection.Close(); }
            }
            else
            {
                throw new Exception("CommandParamSelect error : the connection is null");
            }
        }

        /// <summary>
        /// SqlSelect, fonction "connectée"
        /// </summary>
        /// <param name="aRequest">Requête à envoyer en BDD</param>
        /// <param name="aConnection">Connection ouverte sur la BDD</param>
        /// <returns>Le DataSet </returns>
        public DataSet SqlSelect(string aRequest, DbConnection aConnection)
        {
            // The connected overloads rethrow with the connection's database name in the message;
            // a new DataSet is made for each call.
            DataSet aDataSet = new DataSet();
            try
            {
                this.CommandSelect(aRequest, aConnection, ref aDataSet);
            }
            catch (Exception ex)
            {
                throw new Exception("Error on SqlSelect for db " + aConnection.Database + " : " + ex.Message);
            }
            return aDataSet;
        }

        /// <summary>
        /// SqlSelect, fonction "non connectée"
        /// </summary>
        /// <param name="aRequest">Requête à envoyer en BDD</param>
        /// <returns>Le DataSet </returns>
        public DataSet SqlSelect(string aRequest)
        {
            // Non-connected variant: the message carries no database name because the temporary
            // connection is not reachable from this method.
            DataSet aDataSet = new DataSet();
            try
            {
                this.CommandSelect(aRequest, ref aDataSet);
            }
            catch (Exception ex)
            {
                throw new Exception("Error on SqlSelect not connected mode : " + ex.Message);
            }
            return aDataSet;
        }

        /// <summary>
        /// Same as the connected SqlSelect but adds the results to a DataSet the caller supplies
        /// and already owns.
        /// </summary>
        public void SqlSelect(string aRequest, DbConnection aConnection, ref DataSet aDataSet)
        {
            try
            {
                this.CommandSelect(aRequest, aConnection, ref aDataSet);
            }
            catch (Exception ex)
            {
                throw new Exception("Error on SqlSelect for db " + aConnection.Database + " : " + ex.Message);
            }
        }

        /// <summary>
        /// Adds the results to the caller's DataSet, using a temporary connection opened and closed
        /// inside CommandSelect.
        /// </summary>
        public void SqlSelect(string aRequest, ref DataSet aDataSet)
        {
            try
            {
                this.CommandSelect(aRequest, ref aDataSet);
            }
            catch (Exception ex)
            {
                throw new Exception("Error on SqlSelect not connected mode : " + ex.Message);
            }
        }

        /// <summary>
        /// Parameterised connected SELECT; the three arrays follow the index rule described in
        /// CommandParamSelect.
        /// </summary>
        public DataSet SqlSelect(string aRequest, DbConnection aConnection, string[] ParamNames, DbType[] DbTypes, object[] Values)
        {
            DataSet aDataSet = new DataSet();
            try
            {
                this.CommandParamSelect(aRequest, aConnection, ref aDataSet, ParamNames, DbTypes, Values);
            }
            catch (Exception ex)
            {
                throw new Exception("Error on SqlSelect for db " + aConnection.Database + " : " + ex.Message);
            }
            return aDataSet;
        }

        /// <summary>
        /// Parameterised SELECT on a temporary connection; ObjectExists uses this overload.
        /// </summary>
        public DataSet SqlSelect(string aRequest, string[] ParamNames, DbType[] DbTypes, object[] Values)
        {
            DataSet aDataSet = new DataSet();
            try
            {
                this.CommandParamSelect(aRequest, ref aDataSet, ParamNames, DbTypes, Values);
            }
            catch (Exception ex)
            {
                throw new Exception("Error on SqlSelect not connected mode : " + ex.Message);
            }
            return aDataSet;
        }

        /// <summary>
        /// Parameterised connected SELECT that adds its results to the caller's DataSet.
        /// </summary>
        public void SqlSelect(string aRequest, DbConnection aConnection, ref DataSet aDataSet, string[] ParamNames, DbType[] DbTypes, object[] Values)
        {
            try
            {
                this.CommandParamSelect(aRequest, aConnection, ref aDataSet, ParamNames, DbTypes, Values);
            }
            catch (Exception ex)
            {
                throw new Exception("Error on SqlSelect for db " + aConnection.Database + " : " + ex.Message);
            }
        }

        /// <summary>
        /// Parameterised SELECT on a temporary connection that adds its results to the caller's
        /// DataSet.
        /// </summary>
        public void SqlSelect(string aRequest, ref DataSet aDataSet, string[] ParamNames, DbType[] DbTypes, object[] Values)
        {
            try
            {
                this.CommandParamSelect(aRequest, ref aDataSet, ParamNames, DbTypes, Values);
            }
            catch (Exception ex)
            {
                throw new Exception("Error on SqlSelect not connected mode : " + ex.Message);
            }
        }

        /// <summary>
        /// SqlNonQuery, fonction "connectée"
        /// </summary>
        /// <param name="aRequest">Requête à envoyer en BDD</param>
        /// <param name="aConnection">Connection ouverte sur la BDD</param>
        public void SqlNonQuery(string aRequest, DbConnection aConnection)
        {
            // Connected non-query: the affected-row count returned by ExecuteNonQuery is dropped,
            // so callers cannot tell whether any row changed.
            if (aConnection != null)
            {
                try
                {
                    DbCommand update = aConnection.CreateCommand();
                    aRequest = CorrectStringForSql(aRequest);
                    update.CommandText = aRequest;
                    update.ExecuteNonQuery();
                }
                catch (Exception ex)
                {
                    throw new System.Exception("Error on SqlNonQuery for db " + aConnection.Database + " : " + ex.Message);
                }
            }
            else
            {
                throw new System.Exception("SqlNonQuery error : the connection is null");
            }
        }

        /// <summary>
        /// SqlNonQuery, fonction "non connectée"
        /// </summary>
        /// <param name="aRequest">Requête à envoyer en BDD</param>
        public void SqlNonQuery(string aRequest)
        {
            // Opens its own connection and closes it in the finally block, whether the command
            // succeeds or the catch rethrows.
            DbConnection aConnection = this.GetConnection();
            if (aConnection != null)
            {
                try
                {
                    aConnection.Open();
                    DbCommand update = aConnection.CreateCommand();
                    aRequest = CorrectStringForSql(aRequest);
                    update.CommandText = aRequest;
                    update.ExecuteNonQuery();
                }
                catch (Exception ex)
                {
                    throw new System.Exception("Error on SqlNonQuery for db " + aConnection.Database + " : " + ex.Message);
                }
                finally { aConnection.Close(); }
            }
            else
            {
                throw new System.Exception("SqlNonQuery error : the connection is null");
            }
        }

        /// <summary>
        /// SqlNonQuery avec paramètres, fonction "connectée"
        /// </summary>
        /// <param name="aRequest">Requête à envoyer en BDD</param>
        /// <param name="aConnection">Connection ouverte sur la BDD</param>
        /// <param name="ParamNames">Tableau des noms des paramètres</param>
        /// <param name="DbTypes">Tableau des types des paramètres (DbType.Int32, DbType.DateTime, ...)</param>
        /// <param name="Values">Tableau des valeurs des paramètres</param>
        public void SqlNonQuery(string aRequest, DbConnection aConnection, string[] ParamNames, DbType[] DbTypes, object[] Values)
        {
            // Parameter building matches CommandParamSelect except that no readable request text
            // is recorded.
            if (aConnection != null)
            {
                try
                {
                    DbCommand update = aConnection.CreateCommand();
                    aRequest = CorrectStringForSql(aRequest);
                    update.CommandText = aRequest;
                    for (int i = 0; i < ParamNames.Length; i++)
                    {
                        DbParameter tmpParam = update.CreateParameter();
                        tmpParam.ParameterName = ParamNames[i];
                        tmpParam.DbType = DbTypes[i];
                        // Null entries in Values are sent as SQL NULL through DBNull.Value.
                        tmpParam.Value = (Values[i] == null ? DBNull.Value : Values[i]);
                        update.Parameters.Add(tmpParam);
                    }
                    update.ExecuteNonQuery();
                }
                catch (Exception ex)
                {
                    throw new System.Exception("Error on SqlNonQuery for db " + aConnection.Database + " : " + ex.Message);
                }
            }
            else
            {
                throw new System.Exception("SqlNonQuery error : the connection is null");
            }
        }

        /// <summary>
        /// SqlNonQuery avec paramètres, fonction "non connectée"
        /// </summary>
        /// <param name="aRequest">Requête à envoyer en BDD</param>
        /// <param name="ParamNames">Tableau des noms des paramètres</param>
        /// <param name="DbTypes">Tableau des types des paramètres (DbType.Int32, DbType.DateTime, ...)</param>
        /// <param name="Values">Tableau des valeurs des paramètres</param>
        public void SqlNonQuery(string aRequest, string[] ParamNames, DbType[] DbTypes, object[] Values)
        {
            DbCommand update;
            DbParameter tmpParam;
            // Combines the temporary-connection pattern with the parameter loop; every array
            // shares the index bound set by ParamNames.Length.
            DbConnection aConnection = this.GetConnection();
            if (aConnection != null)
            {
                try
                {
                    aConnection.Open();
                    update = aConnection.CreateCommand();
                    aRequest = CorrectStringForSql(aRequest);
                    update.CommandText = aRequest;
                    for (int i = 0; i < ParamNames.Length; i++)
                    {
                        tmpParam = update.CreateParameter();
                        tmpParam.ParameterName = ParamNames[i];
                        tmpParam.DbType = DbTypes[i];
                        tmpParam.Value = (Values[i] == null ? DBNull.Value : Values[i]);
                        update.Parameters.Add(tmpParam);
                    }
                    update.ExecuteNonQuery();
                }
                catch (Exception ex)
                {
                    throw new System.Exception("Error on SqlNonQuery for db " + aConnection.Database + " : " + ex.Message);
                }
                finally { aConnection.Close(); }
            }
            else
            {
                throw new System.Exception("SqlNonQuery error : the connection is null");
            }
        }

        /// <summary>
        /// SqlInsert, fonction "connectée"
        /// </summary>
        /// <param name="aRequest">Requête à envoyer en BDD</param>
        /// <param name="aConnection">Connection ouverte sur la BDD</param>
        /// <returns>int la dernière identité inséré (meilleure compatiblité que IDENTITY)</returns>
        public int SqlInsert(string aRequest, DbConnection aConnection)
        {
            // Returns the identity created by the INSERT, or int.MinValue when the scalar cannot
            // be parsed as an int.
            int result;
            object lastId = null;
            // The check runs before any database access, so on SQLite no insert is ever executed
            // by this method.
            if(fDbProvider == DBProvider.SQLite) throw new System.Exception("Warning ! Doesn't return the last insert ID !");
            if (aConnection != null)
            {
                try
                {
                    DbCommand update = aConnection.CreateCommand();
                    aRequest = CorrectStringForSql(aRequest);
                    // With Mssql the batch reads like "INSERT ... ;select scope_identity()", and
                    // ExecuteScalar returns the first column of the first row, which is the new
                    // identity.
                    update.CommandText = aRequest + lastInsertIdReq;
                    lastId = update.ExecuteScalar();
                }
                catch (Exception ex)
                {
                    throw new System.Exception("Error on SqlInsert for db " + aConnection.Database + " : " + ex.Message);
                }
            }
            else
            {
                throw new System.Exception("SqlInsert error : the connection is null");
            }
            // scope_identity() returns a decimal, so its text is a whole number such as "42" and
            // parses to 42; a result that does not parse as an int, such as a value above
            // int.MaxValue, gives int.MinValue. A null scalar makes ToString throw here, outside
            // the try block, so that exception is not wrapped.
            if (int.TryParse(lastId.ToString(), out result)) return result;
            return int.MinValue;
        }

        /// <summary>
        /// SqlInsert, fonction "non connectée"
        /// </summary>
        /// <param name="aRequest">Requête à envoyer en BDD</param>
        /// <returns>int la dernière identité inséré (meilleure compatiblité que IDENTITY)</returns>
        public int SqlInsert(string aRequest)
        {
            // Gets the connection before the SQLite check, but a SQLite provider still throws
            // before the connection is opened.
            DbConnection aConnection = this.GetConnection();
            int result;
            object lastId = null;
            if(fDbProvider == DBProvider.SQLite) throw new System.Exception("Warning ! Doesn't return the last insert ID !");
            if (aConnection != null)
            {
                try
                {
                    aConnection.Open();
                    DbCommand update = aConnection.CreateCommand();
                    aRequest = CorrectStringForSql(aRequest);
                    update.CommandText = aRequest + lastInsertIdReq;
                    lastId = update.ExecuteScalar();
                }
                catch (Exception ex)
                {
                    throw new System.Exception("Error on SqlInsert for db " + aConnection.Database + " : " + ex.Message);
                }
                finally { aConnection.Close(); }
            }
            else
            {
                throw new System.Exception("SqlInsert error : the connection is null");
            }
            if (int.TryParse(lastId.ToString(), out result)) return result;
            return int.MinValue;
        }

        /// <summary>
        /// SqlInsert avec paramètres, fonction "connectée"
        /// </summary>
        /// <param name="aRequest">Requête à envoyer en BDD</param>
        /// <param name="aConnection">Connection ouverte sur la BDD</param>
        /// <param name="ParamNames">Tableau des noms des paramètres</param>
        /// <param name="DbTypes">Tableau des types des paramètres (DbType.Int32, DbType.DateTime, ...)</param>
        /// <param name="Values">Tableau des valeurs des paramètres</param>
        /// <returns>int la dernière identité inséré (meilleure compatiblité que IDENTITY)</returns>
        public int SqlInsert(string aRequest, DbConnection aConnection, string[] ParamNames, DbType[] DbTypes, object[] Values)
        {
            // Parameterised connected insert; parameters are added after the identity suffix is
            // appended, which works because the suffix uses none of them.
            DbCommand update = null;
            DbParameter tmpParam;
            int result;
            object lastId = null;
            if(fDbProvider == DBProvider.SQLite) throw new System.Exception("Warning ! Doesn't return the last insert ID !");
            if (aConnection != null)
            {
                try
                {
                    update = aConnection.CreateCommand();
                    aRequest = CorrectStringForSql(aRequest);
                    // The request must be one INSERT statement without a trailing SELECT of its
                    // own, since ExecuteScalar returns the first value the batch produces.
                    update.CommandText = aRequest + lastInsertIdReq;
                    for (int i = 0; i < ParamNames.Length; i++)
                    {
                        tmpParam = update.CreateParameter();
                        tmpParam.ParameterName = ParamNames[i];
                        tmpParam.DbType = DbTypes[i];
                        tmpParam.Value = (Values[i] == null ? DBNull.Value : Values[i]);
                        update.Parameters.Add(tmpParam);
                    }
                    lastId = update.ExecuteScalar();
                }
                catch (Exception ex)
                {
                    throw new System.Exception("Error on SqlInsert for db " + aConnection.Database + " : " + ex.Message);
                }
            }
            else
            {
                throw new System.Exception("SqlInsert error : the connection is null");
            }
            if (int.TryParse(lastId.ToString(), out result)) return result;
            return int.MinValue;
        }

        /// <summary>
        /// SqlInsert avec paramètres, fonction "non connectée"
        /// </summary>
        /// <param name="aRequest">Requête à envoyer en BDD</param>
        /// <param name="ParamNames">Tableau des noms des paramètres</param>
        /// <param name="DbTypes">Tableau des types des paramètres (DbType.Int32, DbType.DateTime, ...)</param>
        /// <param name="Values">Tableau des valeurs des paramètres</param>
        /// <returns>int la dernière identité inséré (meilleure compatiblité que IDENTITY)</returns>
        public int SqlInsert(string aRequest, string[] ParamNames, DbType[] DbTypes, object[] Values)
        {
            // Parameterised insert on a temporary connection; the connection is closed in the
            // finally block before the identity text is parsed.
            DbCommand update = null;
            DbParameter tmpParam;
            DbConnection aConnection = this.GetConnection();
            int result;
            object lastId = null;
            if(fDbProvider == DBProvider.SQLite) throw new System.Exception("Warning ! Doesn't return the last insert ID !");
            if (aConnection != null)
            {
                try
                {
                    aConnection.Open();
                    update = aConnection.CreateCommand();
                    aRequest = CorrectStringForSql(aRequest);
                    update.CommandText = aRequest + lastInsertIdReq;
                    for (int i = 0; i < ParamNames.Length; i++)
                    {
                        tmpParam = update.CreateParameter();
                        tmpParam.ParameterName = ParamNames[i];
                        tmpParam.DbType = DbTypes[i];
                        tmpParam.Value = (Values[i] == null ? DBNull.Value : Values[i]);
                        update.Parameters.Add(tmpParam);
                    }
                    lastId = update.ExecuteScalar();
                }
                catch (Exception ex)
                {
                    throw new System.Exception("Error on SqlInsert for db " + aConnection.Database + " : " + ex.Message);
                }
                finally { aConnection.Close(); }
            }
            else
            {
                throw new System.Exception("SqlInsert error : the connection is null");
            }
            if (int.TryParse(lastId.ToString(), out result)) return result;
            return int.MinValue;
        }

        /// <summary>
        /// Reads all user tables from sysobjects and compares their names with TableName,
        /// case-insensitively, on the caller's open connection.
        /// </summary>
        public bool TableExists(string TableName, DbConnection aConnection)
        {
            string aRequest = "";
            if (fDbProvider == DBProvider.Mssql)
            {
                // Only Mssql gets a query; for other providers the request stays empty, the select
                // fails and the empty catch leaves the result false.
                aRequest = "SELECT name FROM sysobjects WHERE (xtype = 'U')";
            }
            DataSet aDataSet;
            bool Result = false;
            try
            {
                aDataSet = SqlSelect(aRequest, aConnection);
                // Stops at the first name that matches; the first column of each row is cast
                // straight to string.
                for (int i = 0; (!Result) && (i < aDataSet.Tables[0].Rows.Count); i++)
                {
                    Result = ((string)(aDataSet.Tables[0].Rows[i][0])).ToUpper() == TableName.ToUpper();
                }
            }
            catch { }
            // Any exception, including a lost connection or a null TableName, is swallowed, so
            // false means either "not found" or "the check failed".
            return Result;
        }

        /// <summary>
        /// Same check as the connected overload, but on a temporary connection opened and closed by
        /// SqlSelect.
        /// </summary>
        public bool TableExists(string TableName)
        {
            string aRequest = "";
            if (fDbProvider == DBProvider.Mssql)
            {
                aRequest = "SELECT name FROM sysobjects WHERE (xtype = 'U')";
            }
            DataSet aDataSet;
            bool Result = false;
            try
            {
                aDataSet = SqlSelect(aRequest);
                for (int i = 0; (!Result) && (i < aDataSet.Tables[0].Rows.Count); i++)
                {
                    Result = ((string)(aDataSet.Tables[0].Rows[i][0])).ToUpper() == TableName.ToUpper();
                }
            }
            catch { }
            return Result;
        }

        /// <summary>
        /// Same search as TableExists but over stored procedures (xtype 'P'); the parameter named
        /// TableName holds the procedure name.
        /// </summary>
        public bool StoredProcedureExists(string TableName)
        {
            string aRequest = "";
            if (fDbProvider == DBProvider.Mssql)
            {
                aRequest = "SELECT name FROM sysobjects WHERE (xtype = 'P')";
            }
            DataSet aDataSet;
            bool Result = false;
            try
            {
                aDataSet = SqlSelect(aRequest);
                for (int i = 0; (!Result) && (i < aDataSet.Tables[0].Rows.Count); i++)
                {
                    Result = ((string)(aDataSet.Tables[0].Rows[i][0])).ToUpper() == TableName.ToUpper();
                }
            }
            catch { }
            return Result;
        }

        /// <summary>
        /// Delegates to ObjectExists with xtype 'V', so views are matched by the database query
        /// instead of a loop over every name.
        /// </summary>
        public bool ViewExists(string viewName)
        {
          return ObjectExists(viewName, "V");
        }

      /// <summary>
      /// Lets the database do the case-insensitive name match and the type filter, returning true
      /// when at least one row comes back; any failure yields false.
      /// </summary>
      protected bool ObjectExists(string objectName, string objectType)
        {
          string sqlBase = "";
          if (fDbProvider == DBProvider.Mssql)
          {
              sqlBase =
@"SELECT 1
                    FROM sysobjects
                   WHERE UPPER(name) = UPPER(@ObjectName) and xtype = @ObjectType;";
          }
          bool result = false;
          try
          {
              // Runs on a temporary connection through the parameterised SqlSelect, so the name
              // and type are passed as parameters rather than joined into the SQL text.
              DataSet ObjectDataset =
                  SqlSelect(sqlBase,
                            new string[2] { "ObjectName", "ObjectType" },
                            new DbType[2] { DbType.String, DbType.String },
                            new Object[2] { objectName, objectType });

              // The query returns one constant 1 per matching object, so any row count above zero
              // means the object exists.
              result = ObjectDataset.Tables[0].Rows.Count > 0;
          }
          catch {}
          return result;
        }

        /// <summary>
        /// Obtenir un texte de requête au format DATETIME en fonction du type de base
        /// </summary>
        public string GetDateTime(int Year, int Month, int Day, int Hour, int Minute, int Second)
        {
            // Builds a quoted literal to paste into SQL text. The DateTime constructor throws for
            // out-of-range parts, for example Month 13, before any provider check, and a Null
            // provider returns the empty string.
            string Result = "";
            DateTime aDateTime = new DateTime(Year, Month, Day, Hour, Minute, Second);
            switch (this.fDbProvider)
            {
                case DBProvider.Mssql:
                    // For Mssql the text uses the culture's default date and time pattern, so the
                    // server must read dates in a matching order.
                    Result = "'" + aDateTime.ToString(culture) + "'";
                    break;
                case DBProvider.SQLite:
                    // For SQLite a fixed year-month-day pattern with a 24-hour clock is used,
                    // independent of the configured culture.
                    Result = "'" + aDateTime.ToString("yyyy-MM-dd HH:mm:ss") + "'";
                    break;
            }
            return Result;
        }

        /// <summary>
        /// Obtenir un texte de requête au format DATETIME en fonction du type de base
        /// </summary>
        public string GetDateTime(DateTime aDateTime)
        {
            string Result = "";
            switch (this.fDbProvider)
            {
                case DBProvider.Mssql:
                    Result = "'" + aDateTime.ToString(culture) + "'";
                    break;
                case DBProvider.SQLite:
                    Result = "'" + aDateTime.ToString("yyyy-MM-dd HH:mm:ss") + "'";
                    break;
            }
            return Result;
        }

        /// <summary>
        /// Obtenir un texte de requête au format DATE en fonction du type de base
        /// </summary>
        public string GetDate(int Year, int Month, int Day)
        {
            string Result = "";
            DateTime aDateTime = new DateTime(Year, Month, Day, 0, 0, 0);
            switch (this.fDbProvider)
            {
                case DBProvider.Mssql:
                    // In the custom pattern the dots are literal, giving day.month.year order with
                    // two-digit day and month; the time of day is never included.
                    Result = "'" + aDateTime.ToString("dd.MM.yyyy", culture) + "'";
                    break;
                case DBProvider.SQLite:
                    Result = "'" + aDateTime.ToString("yyyy-MM-dd") + "'";
                    break;
            }
            return Result;
        }

        /// <summary>
        /// Obtenir un texte de requête au format DATE en fonction du type de base
        /// </summary>
        public string GetDate(DateTime aDateTime)
        {
            string Result = "";
            switch (this.fDbProvider)
            {
                case DBProvider.Mssql:
                    Result = "'" + aDateTime.ToString("dd.MM.yyyy", culture) + "'";
                    break;
                case DBProvider.SQLite:
                    Result = "'" + aDateTime.ToString("yyyy-MM-dd") + "'";
                    break;
            }
            return Result;
        }

        /// <summary>
        /// Every request passes through here before it runs; it currently returns the text
        /// unchanged and is the single place where provider-specific rewriting would go.
        /// </summary>
        private string CorrectStringForSql(string aString)
        {
            // remplacer selon la syntaxe aucune correction nécessaire
            return aString;
        }

        /// <summary>
        /// Crée un connectionString pour un EntityContext, à partir d'un fichier de paramètres
        /// </summary>
        /// <param name="dbParamsFilePath">Le chemin du fichier de paramètres</param>
        /// <returns></returns>
        public static string GetEntityConnectionString(string dbParamsFilePath)
        {
            DBProvider aProvider; string aServer; string aUser; string aPasswd; string aName; string aModel;
            // Reads the same parameter row as the file-based constructor, including the optional
            // MODELNAME that names the entity model resources; the boolean result is not checked.
            GetDbParamsXml(dbParamsFilePath, out aProvider, out aServer, out aUser, out aPasswd, out aName, out aModel);
            SqlConnectionStringBuilder aSqlCSB = new SqlConnectionStringBuilder();
            EntityConnectionStringBuilder aCSB = new EntityConnectionStringBuilder();
            switch (aProvider)
            {
                case DBProvider.Mssql:
                    aSqlCSB.DataSource = aServer;
                    aSqlCSB.InitialCatalog = aName;
                    if (!string.IsNullOrEmpty(aUser))
                    {
                        aSqlCSB.UserID = aUser;
                        aSqlCSB.Password = aPasswd;
                        aSqlCSB.MultipleActiveResultSets = true;
                    }
                    else
                    {
                        aSqlCSB.IntegratedSecurity = true;
                        // Unlike CreateDbObjects, multiple active result sets are enabled for both
                        // authentication modes here.
                        aSqlCSB.MultipleActiveResultSets = true;
                    }
                    aCSB.Provider = "System.Data.SqlClient";
                    aCSB.ProviderConnectionString = aSqlCSB.ToString();
                    break;
                case DBProvider.SQLite:
                    aCSB.Provider = "MySql.Data.MySqlClient";
                    aCSB.ProviderConnectionString = "server=" + aServer + ";user id=" + aUser + "; password=" + aPasswd + "; database=" + aName;
                    break;
            }
            aCSB.Metadata = "res://*/" + aModel + ".csdl" + "|" + "res://*/" + aModel + ".ssdl" + "|" + "res://*/" + aModel + ".msl";
            return aCSB.ConnectionString;
        }
    }
}
