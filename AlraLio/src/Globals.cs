/*
 * Holds the plugin's shared state in static members and chooses a preview for a document from its
 * extension. Init fills the state from the host's parameters and must run before anything reads
 * Lang, LogSystem, PluginParams or the paths, which stay null until then. The static constructor
 * builds a table of search patterns and preview types. ViewDocumentWithFullPath turns a filter
 * into a pattern, looks it up, and hands the file to the Preview, opens it through Utils.Shell for
 * PDF, or returns -1.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;

using brideRia;
using syreTix;

namespace AlraLio
{
    static class Globals
    {
        internal static LogSystem LogSystem { get; set; }
        internal static ServerComm SrvComm { get; set; }
        internal static Language Lang { get; set; }
        /// <summary>
        /// Stays null unless the host's connector really is a DBConnector, because Init assigns it
        /// only after a type check; entreprise and UserLogin follow the same rule.
        /// </summary>
        internal static DBConnector DbConnector = null;
        internal static MainEntreprise entreprise = null;
        internal static UserLogin UserLogin = null;
        internal static DBManager DbManager { get; set; }
        internal static Params PluginParams { get; set; }
        internal static string UserDataPath { get; set; }
        internal static string GeneralConfigPath { get; set; }

        internal static string DocumentsPath { get; set; }

        public const int NIV_SYSTEM = 4;
        public const int NIV_ELEVE = 3;
        public const int NIV_MOYEN = 2;
        public const int NIV_FAIBLE = 1;

        public const int AL_AUCUNE = 0;
        public const int AL_UNIQUE = 1;
        public const int AL_ON_OPEN = 2;

        public const int EN_AUCUN = 0;
        public const int EN_SMS = 1;
        public const int EN_MAIL= 2;

        public const int DR_ALL = 1;
        public const int DR_USER = 2;
        public const int DR_ADMIN = 3;

        public const int NBR_MAX_NOTE_AFF = 100;

        public const int INTERVAL_ACTU_AL = 300000; // 5 minutes

        /// <summary>
        /// Patterns are stored in lower case because the lookup lowercases the filter before
        /// comparing; an upper-case entry here would never match. Find returns the first match, so
        /// "*.*" must stay last.
        /// </summary>
        static List<FileType> fileTypes = new List<FileType>();

        static Globals()
        {
            fileTypes.Add(new FileType("JPG Files", "*.jpg", typeof(ImagePreview)));
            fileTypes.Add(new FileType("JPEG Files", "*.jpeg", typeof(ImagePreview)));
            fileTypes.Add(new FileType("TIFF Files", "*.tif", typeof(ImagePreview)));
            fileTypes.Add(new FileType("GIF Files", "*.gif", typeof(ImagePreview)));
            fileTypes.Add(new FileType("BMP Files", "*.bmp", typeof(ImagePreview)));
            fileTypes.Add(new FileType("PNG Files", "*.png", typeof(ImagePreview)));

            fileTypes.Add(new FileType("MP3 Files", "*.mp3", typeof(MediaPreview)));
            fileTypes.Add(new FileType("Wav Files", "*.wav", typeof(MediaPreview)));
            fileTypes.Add(new FileType("Wma Files", "*.wma", typeof(MediaPreview)));
            fileTypes.Add(new FileType("Midi Files", "*.mid", typeof(MediaPreview)));
            fileTypes.Add(new FileType("Avi Files", "*.avi", typeof(MediaPreview)));
            fileTypes.Add(new FileType("Mpg Files", "*.mpg", typeof(MediaPreview)));
            fileTypes.Add(new FileType("Wmv Files", "*.wmv", typeof(MediaPreview)));

            fileTypes.Add(new FileType("Html Files", "*.html", typeof(HtmlPreview)));
            fileTypes.Add(new FileType("Htm Files", "*.htm", typeof(HtmlPreview)));
            
            fileTypes.Add(new FileType("Txt Files", "*.txt", typeof(TextPreview)));
            fileTypes.Add(new FileType("Ini Files", "*.ini", typeof(TextPreview)));
            fileTypes.Add(new FileType("Rtf Files", "*.rtf", typeof(RtfPreview)));

            fileTypes.Add(new FileType("Docx Files", "*.docx", typeof(WordPreview)));
            fileTypes.Add(new FileType("Doc Files", "*.doc", typeof(WordPreview)));

            fileTypes.Add(new FileType("Xlsx Files", "*.xlsx", typeof(ExcelPreview)));
            fileTypes.Add(new FileType("Xls Files", "*.xls", typeof(ExcelPreview)));

            fileTypes.Add(new FileType("Pptx Files", "*.pptx", typeof(PowerPointPreview)));
            fileTypes.Add(new FileType("Ppt Files", "*.ppt", typeof(PowerPointPreview)));
            fileTypes.Add(new FileType("Ppsx Files", "*.ppsx", typeof(PowerPointPreview)));
            fileTypes.Add(new FileType("Pps Files", "*.pps", typeof(PowerPointPreview)));

            // Matched when the filter is null, since ViewDocumentWithFullPath turns a null filter
            // into "*.*".
            fileTypes.Add(new FileType("Other Files", "*.*", null));
        }

        /// <summary>
        /// PluginParams is built before LogSystem, Lang and DocumentsPath because they all read
        /// their paths from it.
        /// </summary>
        internal static void Init(IcamNetPluginParams icamNetParams)
        {
            UserDataPath = icamNetParams.UserDataPath;
            GeneralConfigPath = icamNetParams.GeneralConfigPath; 

            PluginParams = new Params(UserDataPath, GeneralConfigPath);
            // The log sits in the startup folder and takes the plugin's name, so PluginName "X"
            // gives "<StartupPath>\X.log".
            LogSystem = new LogSystem(PluginParams.StartupPath + "\\" + PluginParams.PluginName + ".log");
            // When the type check fails, the field keeps its earlier value, which is null on the
            // first call.
            if (icamNetParams.Entreprise is MainEntreprise) entreprise = icamNetParams.Entreprise as MainEntreprise;
            if (icamNetParams.DbConnector is DBConnector) DbConnector = icamNetParams.DbConnector as DBConnector;
            SrvComm = icamNetParams.ServerComm;
            Lang = new Language(PluginParams.LangFilePath, icamNetParams.Lang);
            DbManager = new DBManager();
            DocumentsPath = PluginParams.DocumentsPath;

            if (icamNetParams.UserLogin is UserLogin) UserLogin = icamNetParams.UserLogin as UserLogin;
        }
        internal static void SetContainerLanguage(ContainerControl containerControl, params string[] controlNamesToExclude)
        {
            Lang.SetContainerLanguage(containerControl, controlNamesToExclude);
        }
        /// <summary>
        /// Reloads the language, then relabels the container but leaves "lbNomObj" untouched.
        /// </summary>
        internal static void ResetContainerLanguage(ContainerControl containerControl, string lang)
        {
            Lang.ResetLanguage(lang);
            Lang.SetContainerLanguage(containerControl, "lbNomObj");
        }
        /// <summary>
        /// Rebuilds the path from its directory and file name joined by a backslash before
        /// delegating.
        /// </summary>
        public static int ViewDocument(string sDocument, Preview preview, string filter)//document Type(eg:.xlsx,rtf 
        {
            return ViewDocumentWithFullPath(Path.GetDirectoryName(sDocument) + "\\" + Path.GetFileName(sDocument), preview, filter);
        }
        public static int ViewDocumentWithFullPath(string filenamePath, Preview preview, string filter)
        {
            // Normalizes the filter into a pattern: ".xlsx" becomes "*.xlsx", "*.RTF" becomes
            // "*.rtf" after the next line, null becomes "*.*".
            string searchCriteria = (filter == null) ? "*.*" : ((filter.StartsWith("*")) ? filter : "*" + filter);
            searchCriteria = searchCriteria.ToLower();

            FileType ft = fileTypes.Find(delegate(FileType a)
            {
                return (a.SearchCriteria == searchCriteria);
            });
            // Stays 0 when a preview handles the file; DoAction's own outcome is not reported.
            int ret = 0;
            if (ft != null)
            {
                preview.DoAction(filenamePath, ft);
            }
            else if (searchCriteria.Equals("*.pdf")) 
            {
                ret = Utils.Shell(filenamePath, "");
            }
            else
            {   
                ret = -1;//File Type  not Support
            }
            return ret;
        }
        /// <summary>
        /// Returns true only when the path is non-empty and the file was read; an empty or null
        /// path gives false with an empty array and no message.
        /// </summary>
        public static bool ReadImageData(string imagePath, out byte[] pictureBytes)
        {
            bool flag = false;
            pictureBytes = new byte[0];
            try
            {
                if (!string.IsNullOrEmpty(imagePath))
                {
                    FileStream fileOnDisk = new FileStream(imagePath, FileMode.Open, FileAccess.Read);
                    pictureBytes = new byte[fileOnDisk.Length];
                    // The whole file is read in one call sized by its length; a length too large
                    // for an int makes Convert throw, which the catch below handles.
                    fileOnDisk.Read(pictureBytes, 0, Convert.ToInt32(fileOnDisk.Length));
                    fileOnDisk.Close();
                    flag = true;
                }
            }
            catch (Exception ex)
            {
                // Errors are shown to the user rather than rethrown, and the method returns false.
                MessageBox.Show(ex.Message);
            }
            return flag;
        }
    }
}
