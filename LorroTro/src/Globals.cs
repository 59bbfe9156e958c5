using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Windows.Forms;
using System.Linq;
using System.Collections;
using System.Data.Objects.DataClasses;
using System.Xml.Serialization;
using System.Data.SqlClient;

using syreTix;
using brideRia;

namespace LorroTro
{
    /// <summary>
    /// Class permmitting to declare global variables used in several places of the plugin
    /// </summary>
    class Globals
    {
        // Preview
        internal static EntityManagerInterface EntityManagerInterface { get; set; }

        /// <summary>
        /// Entries are matched by exact, lower-case SearchCriteria. The "*.*" entry has no preview
        /// type, so it triggers "Preview not available".
        /// </summary>
        private static readonly List<FileType> fileTypes = new List<FileType>
        {
            new FileType("JPG Files", "*.jpg", typeof(ImagePreview)),
            new FileType("JPEG Files", "*.jpeg", typeof(ImagePreview)),
            new FileType("TIFF Files", "*.tif", typeof(ImagePreview)),
            new FileType("GIF Files", "*.gif", typeof(ImagePreview)),
            new FileType("BMP Files", "*.bmp", typeof(ImagePreview)),
            new FileType("PNG Files", "*.png", typeof(ImagePreview)),

            new FileType("MP3 Files", "*.mp3", typeof(MediaPreview)),
            new FileType("Wav Files", "*.wav", typeof(MediaPreview)),
            new FileType("Wma Files", "*.wma", typeof(MediaPreview)),
            new FileType("Midi Files", "*.mid", typeof(MediaPreview)),
            new FileType("Avi Files", "*.avi", typeof(MediaPreview)),
            new FileType("Mpg Files", "*.mpg", typeof(MediaPreview)),
            new FileType("Wmv Files", "*.wmv", typeof(MediaPreview)),

            new FileType("Html Files", "*.html", typeof(HtmlPreview)),
            new FileType("Htm Files", "*.htm", typeof(HtmlPreview)),
            new FileType("Txt Files", "*.txt", typeof(TextPreview)),
            new FileType("Ini Files", "*.ini", typeof(TextPreview)),
            new FileType("Rtf Files", "*.rtf", typeof(TextPreview)),

            new FileType("Docx Files", "*.docx", typeof(WordPreview)),
            new FileType("Doc Files", "*.doc", typeof(WordPreview)),

            new FileType("Xlsx Files", "*.xlsx", typeof(ExcelPreview)),
            new FileType("Xls Files", "*.xls", typeof(ExcelPreview)),

            new FileType("Pptx Files", "*.pptx", typeof(PowerPointPreview)),
            new FileType("Ppt Files", "*.ppt", typeof(PowerPointPreview)),
            new FileType("Ppsx Files", "*.ppsx", typeof(PowerPointPreview)),
            new FileType("Pps Files", "*.pps", typeof(PowerPointPreview)),

            new FileType("Other Files", "*.*", null)
        };

        internal static Params PluginParams { get; set; }
        internal static brideRia.DBConnector DbConnector { get; set; }
        internal static DBManager DbManager { get; set; }
        internal static DradeNorConnector MmsConnector { get; set; }
        internal static LogSystem LogSystem { get; set; }
        internal static Language Lang { get; set; }

        internal static string LangCode { get; set; }
        internal static string UserDataPath { get; set; }
        internal static string GeneralConfigPath { get; set; }
        internal static String DocumentsPath { get; set; }
        static MainEntreprise entreprise;

        static Globals.DbParams dbParams;

        internal static bool StoreModeTypeComplex { get; set; }

        internal static bool Loaded { get; set; }
        internal static bool bSelectedNode { get; set; }
        internal static int iSelectedPKMachine { get; set; }

        internal static Mdp Mdp { get; set; }
        internal static UserLogin UserLogin { get; set; }

        /// <summary>Actual tree node of the main interface.</summary>
        internal static System.Windows.Forms.TreeNode IcamnetCurrentTreeNode { get; set; }

        /// <summary>Init the main globals variables</summary>
        public static void Init(syreTix.IcamNetPluginParams icamNetParams)
        {
            if ((icamNetParams.Entreprise is MainEntreprise))
            {
                entreprise = icamNetParams.Entreprise as MainEntreprise;
            }

            if (icamNetParams.DbConnector is brideRia.DBConnector)
            {
                DbConnector = icamNetParams.DbConnector as brideRia.DBConnector;
            }

            UserDataPath = icamNetParams.UserDataPath;
            GeneralConfigPath = icamNetParams.GeneralConfigPath;

            PluginParams = new Params(UserDataPath, GeneralConfigPath);
            try
            {
                // If the params file is missing or unreadable, dbParams stays null and
                // GetDradeNorEntities keeps its default connection string.
                dbParams = new DbParams(GeneralConfigPath + @"\icamnetclient.dbparams", "icamnetclient");
            }
            catch
            {
                dbParams = null;
            }
            EntityManagerInterface = new EntityManagerInterface();

            // Relies on PluginParams having been created above.
            LogSystem = new LogSystem(PluginParams.StartupPath + @"\" + PluginParams.PluginName + ".log");
            Lang = new Language(PluginParams.LangFilePath, icamNetParams.Lang);
            LangCode = icamNetParams.Lang;
            // Built once the log and language are set: its catch writes to both.
            MmsConnector = new DradeNorConnector();
            DbManager = new DBManager();
            DocumentsPath = PluginParams.DocumentsPath;
            StoreModeTypeComplex = PluginParams.StoreModeTypeComplex;
            Loaded = false;
            bSelectedNode = false;
            iSelectedPKMachine = 0;

            if (icamNetParams.UserLogin is UserLogin)
            {
                UserLogin = icamNetParams.UserLogin as UserLogin;
            }
            Mdp = icamNetParams.Mdp as Mdp;
        }

        internal static void SetContainerLanguage(ContainerControl containerControl, params string[] controlNamesToExclude)
        {
            Lang.SetContainerLanguage(containerControl, controlNamesToExclude);
        }

        /// <summary>Gets the full name of a tree node item, by using iteratively its parent names, separated by the given separator.
        /// ex : A tree node item has the following names : Bureau/Documents/ICAM/report.doc, we will return Bureau/Documents/ICAM.</summary>
        /// <param name="node">The tree node item to get the full path.</param>
        /// <param name="separator">The separator of names.</param>
        /// <returns>The full name of a tree node item, by using iteratively its parent names, separated by the given separator.</returns>
        internal static string GetItemTreeName(brideRia.TreeNodeItem node, string separator = "/")
        {
            // Each step adds the parent's name in front of the path and then reloads that parent
            // from the database, continuing until no parent is found.
            if (node == null)
                return string.Empty;

            string path = node.TreeNodeItemName;
            brideRia.TreeNodeItem parentNode = node.TreeNodeItem2;
            while (parentNode != null)
            {
                path = string.Format("{0}{1}{2}", parentNode.TreeNodeItemName, separator, path);
                if (parentNode.TreeNodeItem2 == null)
                    break;
                int parentNodeID = parentNode.TreeNodeItem2.TreeNodeItemID;

                // The parent is looked up by ID; the loop ends when there is no parent or no matching row.
                parentNode =
                    Globals.MmsConnector.MmsEntities.TreeNodeItem.Where(treeNode => treeNode.TreeNodeItemID == parentNodeID).FirstOrDefault();
            }

            return path;
        }

        /// <summary>
        /// This function launches the preview of a document
        /// </summary>
        /// <param name="sDocument">Full path of the document</param>
        /// <param name="preview">Preview in which we have to preview document</param>
        /// <param name="filter">Extension of the file.</param>
        /// <returns>
        /// 0  if preview appends inside the control
        /// 1  if preview is done with ext program	
        /// </returns>
        public static int ViewDocument(String sDocument, Preview preview, string filter)
        {
            // Rebuilds the path from its directory and file name before delegating.
            return ViewDocumentWithFullPath(Path.GetDirectoryName(sDocument) + "\\" + Path.GetFileName(sDocument), preview, filter);
        }

        /// <summary>
        /// This function launches the preview of a document
        /// </summary>
        /// <param name="filenamePath">Full path of the document</param>
        /// <param name="preview">Preview in which we have to preview document</param>
        /// <param name="filter">Extension of the file.</param>
        /// <returns>
        /// 0  if preview appends inside the control
        /// 1  if preview is done with ext program	
        /// </returns>
        public static int ViewDocumentWithFullPath(String filenamePath, Preview preview, string filter)
        {
            string extension;
            // Normalises the filter to "*.ext" form, for example ".DOC" becomes "*.doc", so it
            // matches the list. A null filter becomes "*.*".
            if (filter == null)
            {
                extension = "*.*";
            }
            else
            {
                if (filter.StartsWith("*"))
                {
                    extension = filter;
                }
                else
                {
                    extension = "*" + filter;
                }
            }

            extension = extension.ToLower();

            FileType fileType = fileTypes.Find(type => type.SearchCriteria == extension);

            int retVal = 0;

            if (fileType != null)
            {
                preview.DoAction(filenamePath, fileType);
            }
            else if (extension.Equals("*.pdf"))
            {
                retVal = Utils.Shell(filenamePath, "");
            }
            else
            {
                // Unknow document type
                retVal = -1;
            }

            return retVal;
        }

        /// <summary>Reads image data from a given file.</summary>
        /// <param name="imagePath">The path of the image to read.</param>
        /// <param name="pictureBytes">The output byte[] containing the image data.</param>
        /// <returns>Is the operation successful.</returns>
        public static bool ReadImageData(string imagePath, out byte[] pictureBytes)
        {
            bool success = false;
            // On failure the caller gets an empty array rather than null.
            pictureBytes = new byte[0];
            try
            {
                if (!string.IsNullOrEmpty(imagePath))
                {
                    FileStream InputFile = new FileStream(imagePath, FileMode.Open, FileAccess.Read);
                    pictureBytes = new byte[InputFile.Length];
                    // A single Read call, with the length converted to int, so files of 2 GB or
                    // more overflow here.
                    InputFile.Read(pictureBytes, 0, Convert.ToInt32(InputFile.Length));
                    InputFile.Close();

                    success = true;
                }
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }

            return success;
        }

        /// <summary>
        /// Checks if there are restrictions for deleting an object given as parameter
        /// </summary>
        /// <param name="obj">Object to check</param>
        /// <param name="relatedObjectTypeList">Counts of related entities by type</param>
        /// <param name="objects">List of related entities</param>
        /// <returns>Is there restriction</returns>
        public static bool HasDeleteConstraints(object obj, out List<string> relatedObjectTypeList, out List<EntityObject> objects)
        {
            // <Type, number>
            Dictionary<string, int> dicObjectType = new Dictionary<string, int>();
            // Throws InvalidCastException if obj does not implement IEntityWithRelationships.
            IEnumerable<IRelatedEnd> relatedEnds = ((IEntityWithRelationships)obj).RelationshipManager.GetAllRelatedEnds();

            relatedObjectTypeList = new List<string>();
            objects = new List<EntityObject>();
            foreach (IRelatedEnd ire in relatedEnds)
            {
                System.Data.Metadata.Edm.RelationshipEndMember relatedEndMember =
                   ire.RelationshipSet.ElementType.RelationshipEndMembers[ire.SourceRoleName];

                // EDM: (Entity Data Model)
                // EDM.RelationshipMultiplicity = * Multiplicity representing zero or more relationships. 
                // EDM.RelationshipMultiplicity = 1 Multiplicity representing exactly one relationship. 
                // EDM.RelationshipMultiplicity = 0..1 Multiplicity representing zero or one relationship. 
                if (relatedEndMember.RelationshipMultiplicity == System.Data.Metadata.Edm.RelationshipMultiplicity.One ||
                    relatedEndMember.RelationshipMultiplicity == System.Data.Metadata.Edm.RelationshipMultiplicity.ZeroOrOne)
                {
                    if (relatedEndMember.DeleteBehavior != System.Data.Metadata.Edm.OperationAction.Cascade)
                    {

                        // Will contain tables records
                        foreach (var item in ire.CreateSourceQuery())
                        {
                            // Entities are grouped by their ToString text, which usually is the
                            // type name.
                            string key = item.ToString();

                            if (dicObjectType.ContainsKey(key))
                            {
                                dicObjectType[key]++;
                            }
                            else
                            {
                                dicObjectType.Add(key, 1);
                            }

                            objects.Add((EntityObject)item);
                        }
                    }
                }
            }


            foreach (var item in dicObjectType)
            {
                // Produces entries such as "3 x Equipment".
                relatedObjectTypeList.Add(string.Format("{0} x {1}", item.Value, item.Key));
            }

            // True when at least one blocking related entity was found.
            return dicObjectType.Count > 0;
        }

        internal static DRADENOR_Entities GetDradeNorEntities()
        {
            DRADENOR_Entities entities = new DRADENOR_Entities();
            // Without params, the connection string compiled into the entities is used as is.
            if (dbParams != null)
            {
                SqlConnectionStringBuilder builder =
                    new SqlConnectionStringBuilder(entities.Database.Connection.ConnectionString);

                builder.DataSource = dbParams.DataSource;
                builder.UserID = dbParams.UserID;
                builder.Password = dbParams.Password;
                builder.InitialCatalog = dbParams.InitialCatalog;
                // Integrated security is turned on exactly when no user name is configured.
                builder["integrated security"] = dbParams.IntegratedSecurity;

                entities.Database.Connection.ConnectionString = builder.ConnectionString;
            }
            return entities;
        }

        private sealed class DbParams
        {
            public DbParams(string dbParamsFilePath, string connectionName)
            {
                ReadParams(dbParamsFilePath, connectionName);
            }

            private void ReadParams(string dbParamsFilePath, string connectionName)
            {
                DataSet ds = new DataSet();
                ds.ReadXml(dbParamsFilePath);

                bool found = false;
                int index = 0;
                DataTable table = ds.Tables[0];
                // Stops at the first row whose DBConnectionName matches, ignoring case.
                while (!found && index < table.Rows.Count)
                {
                    found = table.Rows[index]["DBConnectionName"].ToString().Equals(connectionName, StringComparison.OrdinalIgnoreCase);
                    index++;
                }
                if (found)
                {
                    // index has already moved one past the matching row, so it is stepped back
                    // here.
                    index--;
                    DataSource = table.Rows[index]["DBSERVER"].ToString();
                    UserID = table.Rows[index]["DBUSERNAME"].ToString();
                    Password = table.Rows[index]["DBPASSWD"].ToString();
                    InitialCatalog = table.Rows[index]["DBNAME"].ToString();
                }
                else
                {
                    throw new InvalidOperationException("Connection name not found in params file.");
                }
            }

            public string DataSource { get; private set; }
            public string UserID { get; private set; }
            public string Password { get; private set; }
            /// <summary>
            /// An empty or whitespace-only user name means Windows authentication.
            /// </summary>
            public bool IntegratedSecurity { get { return string.IsNullOrWhiteSpace(UserID); } }
            public string InitialCatalog { get; private set; }
        }
    }
}
