/*
 * Holds the plugin's session-wide static state, which Init fills from the host's parameters: the
 * company object, DB connector, user login, paths, plugin settings, log, language and DB manager.
 * Init also tries to read an XML connection-parameters file from the general config folder. When
 * that read succeeds and finds the named connection, GetTmsNetEntities rewrites the entity
 * context's connection string from it. Otherwise the context keeps its default connection string.
 * Members such as Lang and LogSystem are null until Init runs, so it must be called before
 * SetContainerLanguage or anything that logs.
 */
using System;
using System.Data.SqlClient;
using System.Windows.Forms;
using System.IO;
using System.Data;

namespace TmsnetPlugin
{
    /// <summary>
    /// Données globales de session du plugin
    /// </summary>
    internal class Globals
    {
        /// <summary>
        /// Set only by Init, and only when the host object is a MainEntreprise; on a type mismatch
        /// it keeps its previous value, which is null on the first call.
        /// </summary>
        private static brideRia.MainEntreprise fEntreprise;
        internal static brideRia.MainEntreprise Entreprise
        {
            get { return fEntreprise; }
        }

        internal static EntityManagerInterface EntityManagerInterface { get; set; }
        internal static Params PluginParams { get; set; }
        internal static brideRia.DBConnector DbConnector { get; set; }
        internal static DBManager DbManager { get; set; }
        internal static syreTix.LogSystem LogSystem { get; set; }
        internal static syreTix.Language Lang { get; set; }
        internal static string LangCode { get; set; }
        internal static string UserDataPath { get; set; }
        internal static string GeneralConfigPath { get; set; }
        internal static bool Loaded { get; set; }
        internal static bool bSelectedNode { get; set; }
        internal static int iSelectedPKMachine { get; set; }
        internal static brideRia.UserLogin UserLogin { get; set; }
        internal static TreeNode IcamnetCurrentTreeNode { get; set; }

        /// <summary>
        /// Stays null when the parameters file could not be read, and GetTmsNetEntities then keeps
        /// the default connection string.
        /// </summary>
        static DbParams dbParams;

        /// <summary>
        /// Initialisation des paramètres globaux
        /// </summary>
        /// <param name="icamNetParams">Paramètres globaux</param>
        public static void Init(syreTix.IcamNetPluginParams icamNetParams)
        {
            // These type checks never throw: on a mismatch the existing value is left as is.
            if (icamNetParams.Entreprise is brideRia.MainEntreprise)
                fEntreprise = (brideRia.MainEntreprise)icamNetParams.Entreprise;

            if (icamNetParams.DbConnector is brideRia.DBConnector)
                DbConnector = (brideRia.DBConnector)icamNetParams.DbConnector;

            UserDataPath = icamNetParams.UserDataPath;
            GeneralConfigPath = icamNetParams.GeneralConfigPath;
            // PluginParams is built before the log and language objects because both take their
            // file paths from it.
            PluginParams = new Params(UserDataPath, GeneralConfigPath);

            // Any failure here is swallowed and leaves dbParams null, including a missing file,
            // unreadable XML, a file with no table, or a missing column.
            try { dbParams = new DbParams(GeneralConfigPath + "\\icamnetclient.dbparams", "icamnetclient"); }
            catch { dbParams = null; }

            EntityManagerInterface = new EntityManagerInterface();
            // The log file path is StartupPath followed by PluginName plus ".log".
            LogSystem = new syreTix.LogSystem(PluginParams.StartupPath + "\\" + PluginParams.PluginName + ".log");
            Lang = new syreTix.Language(PluginParams.LangFilePath, icamNetParams.Lang);
            LangCode = icamNetParams.Lang;
            DbManager = new DBManager();
            // Reset on every Init; it becomes true only when MainClass receives the host's LOADED
            // message.
            Loaded = false;
            bSelectedNode = false;
            iSelectedPKMachine = 0;
            if (icamNetParams.UserLogin is brideRia.UserLogin)
                UserLogin = (brideRia.UserLogin)icamNetParams.UserLogin;
        }



        /// <summary>
        /// Passes the exclusion names through unchanged to the current Lang, so it requires Init to
        /// have set Lang.
        /// </summary>
        internal static void SetContainerLanguage(ContainerControl containerControl, params string[] controlNamesToExclude)
        {
            Globals.Lang.SetContainerLanguage(containerControl, controlNamesToExclude);
        }

        /// <summary>
        /// Fonction chargeant le fichier passé en paramètre.
        /// </summary>
        /// <param name="imagePath"></param>
        /// <param name="pictureBytes"></param>
        /// <returns>Booléen pour indiquer le résultat de l'opération</returns>
        public static bool ReadImageData(string imagePath, out byte[] pictureBytes)
        {
            bool result = false;
            // Starts as an empty array so the out value is never null, even when the path is empty
            // or the file cannot be opened.
            pictureBytes = new byte[0];

            try
            {
                // A null or empty path returns false without showing any message.
                if (!String.IsNullOrEmpty(imagePath))
                {
                    FileStream fileStream = new FileStream(imagePath, FileMode.Open, FileAccess.Read);

                    pictureBytes = new byte[fileStream.Length];
                    fileStream.Read(pictureBytes, 0, Convert.ToInt32(fileStream.Length));
                    fileStream.Close();

                    result = true;
                }
            }
            catch (Exception e)
            {
                // Errors such as a missing file or denied access are shown to the user, and the
                // method returns false.
                MessageBox.Show(e.Message);
            }
            return result;
        }

        /// <summary>
        /// Sur la base d'un objet TMSNET_DBEntities, retourne un objet TMSNET_DBEntities adapté à la structure BD de en session.
        /// </summary>
        /// <returns></returns>
        internal static TMSNET_DBEntities GetTmsNetEntities()
        {
            // The context starts from its own default connection string, which is the base for the
            // overrides below.
            TMSNET_DBEntities entities = new TMSNET_DBEntities();

            // dbParams can be non-null with a null DataSource when no row matched the connection
            // name; the default is kept then.
            if (dbParams != null && dbParams.DataSource != null)
            {
                // The existing string is parsed so that any settings not overwritten below are
                // preserved.
                SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder(entities.Database.Connection.ConnectionString);
                builder.DataSource = dbParams.DataSource;
                builder.UserID = dbParams.UserID;
                builder.Password = dbParams.Password;
                builder.InitialCatalog = dbParams.InitialCatalog;
                // Integrated security is on exactly when the file gave no user name; for example,
                // an empty DBUSERNAME gives Windows authentication.
                builder["integrated security"] = dbParams.IntegratedSecurity;
                entities.Database.Connection.ConnectionString = builder.ConnectionString;
            }
            return entities;
        }

        /// <summary>
        /// Reads the server, user, password and database of one named connection from a DataSet XML
        /// file.
        /// </summary>
        class DbParams
        {
            public DbParams(string dbParamsFilePath, string connectionName)
            {
                ReadParams(dbParamsFilePath, connectionName);
            }
            void ReadParams(string dbParamsFilePath, string connectionName)
            {
                DataSet ds = new DataSet();
                ds.ReadXml(dbParamsFilePath);
                bool find = false;
                int i = 0;
                DataTable dt = ds.Tables[0];
                // A linear search that stops at the first row whose DBConnectionName matches the
                // name, ignoring case.
                while (!find && i < dt.Rows.Count)
                {
                    find = dt.Rows[i]["DBConnectionName"].ToString().Equals(connectionName, StringComparison.OrdinalIgnoreCase);
                    i++;
                }
                if (find)
                {
                    // The loop has already moved i past the match; for example, a match at row 0
                    // leaves i at 1, and this step returns it to 0.
                    i--;
                    DataSource = dt.Rows[i]["DBSERVER"].ToString();
                    UserID = dt.Rows[i]["DBUSERNAME"].ToString();
                    Password = dt.Rows[i]["DBPASSWD"].ToString();
                    InitialCatalog = dt.Rows[i]["DBNAME"].ToString();
                }
            }

            public string DataSource { get; private set; }
            public string UserID { get; private set; }
            public string Password { get; private set; }
            /// <summary>
            /// Derived on each read from UserID, with no stored value: true when UserID is null,
            /// empty or whitespace.
            /// </summary>
            public bool IntegratedSecurity { get { return String.IsNullOrWhiteSpace(UserID); } }
            public string InitialCatalog { get; private set; }
        }
    }
}
