/*
 * Holds the plugin's shared state, which Init fills once from the host parameters: paths, Params,
 * log, language, server link, the Mdp object and the logged user. Most helpers read that state, so
 * Init must run before them. Text printing works as a PrintDocument page handler. It reads
 * PrintReader, PrintFont, the header and footer token lists and the page counters between calls,
 * so the caller prepares them before printing starts. The other helpers launch the external
 * compare tool, build cID filter expressions for a pot, check DNC rights, and send directory
 * commands to the server as tab-separated client commands.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.IO.Ports;
using System.Security.Cryptography;
using System.Text;
using System.Windows.Forms;
using brideRia;
using syreTix;

namespace DncnetPlugin {
    /// <summary>
    ///     Global variables and functions
    /// </summary>
    static class Globals {
        /// <summary>
        /// Each extension keeps its leading dot and is upper case. EXT_PART and EXT_DBP are
        /// lowercased and added to the lock list by GetFileExtentionsToBeLocked.
        /// </summary>
        public const string EXT_PART = ".PART";
        public const string EXT_DBP = ".DBP";
        public const string EXT_TRF = ".TRF";
        public const string EXT_PTO = ".PTO";
        public const string EXT_CPD = ".CPD";
        public const string EXT_BACK = ".BACK";

        /// <summary>
        /// Assigned only when the host's Entreprise is a MainEntreprise; otherwise Init leaves it
        /// unchanged.
        /// </summary>
        internal static MainEntreprise entreprise;
        /// <summary>
        /// Set only when the host object is a UserLogin. GetCurrentUsername and HasDncLevelRight
        /// dereference it without a null check.
        /// </summary>
        internal static UserLogin UserLogin;

        /// <summary>
        ///     Plugin paramaters
        /// </summary>
        internal static Params PluginParams { get; set; }
        /// <summary>
        ///     Log feature
        /// </summary>
        internal static LogSystem LogSystem { get; set; }
        /// <summary>
        ///     Language features
        /// </summary>
        internal static Language Lang { get; set; }
        /// <summary>
        ///     localappdata\pluginname\
        /// </summary>
        internal static string UserDataPath { get; set; }
        /// <summary>
        ///     All users appdata\pluginname\
        /// </summary>
        internal static string GeneralConfigPath { get; set; }
        /// <summary>
        ///     Server communication
        /// </summary>
        internal static ServerComm SrvComm { get; set; }
        /// <summary>
        ///     Is this plugin selected in iCAMnet?
        /// </summary>
        internal static bool Selected { get; set; }
        /// <summary>
        ///     Unique tree object
        /// </summary>
        internal static Mdp Mdp { get; set; }
        /// <summary>
        ///     Letter size for printing
        /// </summary>
        internal static Font PrintFont { get; set; }
        /// <summary>
        ///     Buffer for reading the file to be printed
        /// </summary>
        internal static StreamReader PrintReader { get; set; }
        /// <summary>
        ///     Print page count
        /// </summary>
        internal static int PageCount { get; set; }
        /// <summary>
        ///     Total of pages to be printed
        /// </summary>
        internal static int PageTotal { get; set; }
        /// <summary>
        ///     Total of lines in file to be printed
        /// </summary>
        internal static int PrintLinesTotal { get; set; }
        /// <summary>
        ///     Filename to be printed
        /// </summary>
        internal static string PrintFileName { get; set; }
        /// <summary>
        ///     Filename last update date 
        /// </summary>
        internal static DateTime PrintFileModDate { get; set; }
        /// <summary>
        ///     Headerdata to be printed
        /// </summary>
        internal static List<string> PrintHeaderTokens { get; set; }
        /// <summary>
        ///     Footerdata to be printed
        /// </summary>
        internal static List<string> PrintFooterTokens { get; set; }

        /// <summary>
        /// Copied from the host parameters by Init.
        /// </summary>
        internal static int SendStringSyncTimeout { get; set; }

        /// <summary>
        /// Lowercase extensions, each with one leading dot, built once at the end of Init.
        /// </summary>
        public static List<string> ToBeLockedFileExtensionList { get; internal set; }

        /// <summary>
        ///     Initialise globals
        /// </summary>
        /// <param name="icamNetParams">Main Enterprise</param>
        internal static void Init(IcamNetPluginParams icamNetParams) {
            
            // Checked with "is" before the cast, so a host object of another type leaves the field
            // as it was instead of throwing.
            if (icamNetParams.Entreprise is MainEntreprise) {
                entreprise = icamNetParams.Entreprise as MainEntreprise;
            }
            
            UserDataPath = icamNetParams.UserDataPath;
            GeneralConfigPath = icamNetParams.GeneralConfigPath;

			// Must be created before LogSystem and Language, because both take their file paths
			// from it.
			PluginParams = new Params(UserDataPath, GeneralConfigPath);
			

            // The log file sits in the startup folder and is named after the plugin, e.g.
            // "<StartupPath>\<PluginName>.log".
            LogSystem = new LogSystem(PluginParams.StartupPath + @"\" +
                PluginParams.PluginName + ".log");
            Lang = new Language(PluginParams.LangFilePath, icamNetParams.Lang);
            SrvComm = icamNetParams.ServerComm;
            // Unlike enterprise and UserLogin this is a direct cast, so a host Mdp of another type
            // throws InvalidCastException here.
            Mdp = (Mdp)icamNetParams.Mdp;

            if (icamNetParams.UserLogin is UserLogin) {
                UserLogin = icamNetParams.UserLogin as UserLogin;
            }

            SendStringSyncTimeout = icamNetParams.SendStringSyncTimeout;

            // Runs last because it reads PluginParams.ImgExtensions, which exists only after
            // Params is built.
            ToBeLockedFileExtensionList = GetFileExtentionsToBeLocked();
        }

        private static List<string> GetFileExtentionsToBeLocked() {
            List<string> toBeLockedExtList = new List<string>();

            foreach (string imageExt in PluginParams.ImgExtensions) {
                // Normalises whatever form the parameter has: "JPG" and ".Jpg" both become ".jpg".
                // Every dot is removed, so "tar.gz" would become ".targz".
                toBeLockedExtList.Add(string.Format(".{0}", imageExt.ToLower().Replace(".", "")));
            }

            // Office and PDF documents are always locked, whatever the image settings are. No
            // deduplication is done, so an image extension that repeats one of these appears
            // twice.
            toBeLockedExtList.Add(string.Format(".{0}", "doc"));
            toBeLockedExtList.Add(string.Format(".{0}", "docx"));
            toBeLockedExtList.Add(string.Format(".{0}", "xls"));
            toBeLockedExtList.Add(string.Format(".{0}", "xlsx"));
            toBeLockedExtList.Add(string.Format(".{0}", "pdf"));
            // ".PART" becomes ".part" and ".DBP" becomes ".dbp", which matches the lowercase form
            // of the image entries.
            toBeLockedExtList.Add(string.Format(".{0}", EXT_PART.ToLower().Replace(".", "")));
            toBeLockedExtList.Add(string.Format(".{0}", EXT_DBP.ToLower().Replace(".", "")));

            return toBeLockedExtList;
        }

        /// <summary>
        ///     Set All controls text with the current language
        /// </summary>
        /// <param name="containerControl">Current object</param>
        /// <param name="controlNamesToExclude">
        ///     List of controls name to exclude (will not be modified)
        /// </param>
        internal static void SetFormLanguage(ContainerControl containerControl,
            params string[] controlNamesToExclude) {
            // Delegates to Language. Controls whose names are listed in controlNamesToExclude keep
            // their current text.
            Lang.SetContainerLanguage(containerControl, controlNamesToExclude);
        }
        /// <summary>
        ///     Set All controls text with the current language
        /// </summary>
        /// <param name="containerControl">Current object</param>
        /// <param name="controlNamesToExclude">
        ///     List of controls name to exclude (will not be modified)
        /// </param>
        internal static void SetFormLanguage(System.ComponentModel.IContainer containerControl,
            params string[] controlNamesToExclude) {
            // Overload for component containers, such as a form's components collection, so
            // non-control components can be translated too.
            Lang.SetContainerLanguage(containerControl, controlNamesToExclude);
        }
        /// <summary>
        ///     Change the current language and update all controls with this one
        /// </summary>
        /// <param name="containerControl">Current object</param>
        /// <param name="lang">New language</param>
        /// <param name="controlNamesToExclude">
        ///     List of controls name to exclude (will not be modified)
        /// </param>
        internal static void ResetContainerLanguage(ContainerControl containerControl, string lang,
            params string[] controlNamesToExclude) {

            // The language must be switched before the controls are refreshed, otherwise they
            // would get the old language's texts.
            Lang.ResetLanguage(lang);
            Lang.SetContainerLanguage(containerControl, controlNamesToExclude);
        }

        /// <summary>
        ///     Convert a string to a stream
        /// </summary>
        /// <param name="s"></param>
        /// <returns>Filled stream</returns>
        internal static Stream GenerateStreamFromString(string s) {
            MemoryStream stream = new MemoryStream();
            // Encoding.Unicode is UTF-16 little-endian, so whatever reads the stream must decode
            // it as UTF-16. The writer is left open because disposing it would close the returned
            // stream.
            StreamWriter writer = new StreamWriter(stream, Encoding.Unicode);
            writer.Write(s);
            writer.Flush();
            // Rewinds after the flush, so the caller reads from the first byte instead of the end.
            stream.Position = 0;
            return stream;
        }

        /// <summary>
        ///     Text File printing proceeding
        /// </summary>
        internal static void PrintTextFileHandler(object sender,
            PrintPageEventArgs ppeArgs) {
            // Get the Graphics object
            Graphics g = ppeArgs.Graphics;
            // Lines per page
            float linesPerPage = 0;
            // Printed line Y-axis
            float posY = 0;
            // Number of body lines drawn on this page; it also gives each line's vertical offset.
            int count = 0;
            // Left margin
            float leftMargin = ppeArgs.MarginBounds.Left;
            // Right margin
            float rightMargin = ppeArgs.MarginBounds.Right;
            // Top margin
            float topMargin = ppeArgs.MarginBounds.Top;
            // Memorize Top position for next reading if Header and/or Footer
            float localTopPos = topMargin;

            String line = null;

            // Calculate the number of lines per page.
            linesPerPage = ppeArgs.MarginBounds.Height /
               PrintFont.GetHeight(g);
            // Body capacity after space is reserved. For example, MarginBounds.Height 900 and a
            // font height of 18 give linesPerPage 50; with both header and footer the body gets
            // 46.
            float localLinesPerPage = linesPerPage;

            // A header takes two lines at the top and pushes the body down by two line heights; a
            // footer takes two lines at the bottom. With neither, two lines are reserved for the
            // page number only when PageCount > 0, so a starting PageCount of 0 turns page
            // numbering off.
            if (PrintHeaderTokens.Count > 0 || PrintFooterTokens.Count > 0) {
                if (PrintHeaderTokens.Count > 0) {
                    localLinesPerPage -= 2;
                    localTopPos += 2 * PrintFont.GetHeight(g);
                }
                if (PrintFooterTokens.Count > 0) {
                    localLinesPerPage -= 2;
                }
            }
            else if (PageCount > 0) {
                localLinesPerPage -= 2;
            }
            // Recomputed on every page as a ceiling division. With 120 lines and 46 lines per
            // page: 120 / 46 = 2, and the remainder 28 adds one, giving 3 pages. Ceiling is used
            // because the loop below also prints a partial line slot, e.g. 47 lines for a capacity
            // of 46.5.
            PageTotal = PrintLinesTotal / (int)Math.Ceiling(localLinesPerPage);
            PageTotal += PrintLinesTotal % (int)Math.Ceiling(localLinesPerPage) > 0 ? 1 : 0;
            
            // Iterate over the file, printing each line.
            while (count < localLinesPerPage &&
               ((line = PrintReader.ReadLine()) != null)) {
                posY = localTopPos + (count *
                   PrintFont.GetHeight(g));

                g.DrawString(line, PrintFont,
                   Brushes.Black, leftMargin,
                   posY, new StringFormat());
                count++;
            }
            // Printed lines counter active?
            if (PageCount > 0 || PrintHeaderTokens.Count > 0 || PrintFooterTokens.Count > 0) {
                // If no Header nor Footer
                if (PrintHeaderTokens.Count == 0 && PrintFooterTokens.Count == 0) {
                    // With no header, localTopPos equals topMargin, so the number sits just below
                    // the body area. It is centred horizontally at rightMargin / 2.
                    posY = localTopPos + (linesPerPage * PrintFont.GetHeight(g));

                    g.DrawString(Lang.GetMsg("msg_63", PageCount.ToString()),
                        PrintFont,
                        Brushes.Black,
                        rightMargin / 2,
                        posY, new StringFormat());
                    // Display Header and/or Footer
                }
                else {
                    PrintHeaderAndFooder(g,
                        topMargin,
                        leftMargin,
                        rightMargin,
                        linesPerPage);
                }
                // Advances only while numbering or header/footer is active, which keeps PageCount
                // at 0 when numbering is off. PrintReplaceToken reads it for [Page].
                PageCount++;
            }

            // If there are more lines, print another page.
            ppeArgs.HasMorePages = (line != null);
        }

        /// <summary>
        /// Draws three header slots at topMargin and three footer slots at the bottom of the margin
        /// box. Slot 0 is left-aligned, slot 1 is centred and slot 2 ends at the right margin. Both
        /// lists are indexed 0 to 2 whenever either has entries, so each needs at least three
        /// items; slots that are null or empty are skipped.
        /// </summary>
        internal static void PrintHeaderAndFooder(Graphics g, float topMargin,
            float leftMargin, float rightMargin, float linesPerPage) {
            float posY, posX;
            SizeF size = new SizeF();

            posY = topMargin;
            for (int i = 0; i < 3; i++) {
                if (!string.IsNullOrEmpty(PrintHeaderTokens[i])) {
                    string buffer = PrintReplaceToken(PrintHeaderTokens[i]);
                    size = g.MeasureString(buffer, PrintFont);
                    float tmpSpace = (rightMargin - leftMargin) / 2;
                    float txtMiddle = size.Width / 2;
                    // Example with leftMargin 100, rightMargin 700 and text 80 wide: tmpSpace is
                    // 300. Slot 1 gets posX 100 + 300 − 40 = 360, centred on 400. Slot 2 gets 100
                    // + 600 − 80 = 620, ending at 700.
                    posX = leftMargin + (tmpSpace * i) - (txtMiddle * i);
                    g.DrawString(buffer,
                        PrintFont,
                        Brushes.Black,
                        posX,
                        posY, new StringFormat());
                }
            }
            // The footer goes linesPerPage full lines below topMargin, i.e. at the bottom of the
            // margin box, not after the last body line.
            posY = topMargin + (linesPerPage * PrintFont.GetHeight(g));
            for (int i = 0; i < 3; i++) {
                if (!string.IsNullOrEmpty(PrintFooterTokens[i])) {
                    string buffer = PrintReplaceToken(PrintFooterTokens[i]);
                    size = g.MeasureString(buffer, PrintFont);

                    float tmpSpace = (rightMargin - leftMargin) / 2;
                    float txtMiddle = size.Width / 2;
                    posX = leftMargin + (tmpSpace * i) - (txtMiddle * i);
                    g.DrawString(buffer,
                        PrintFont,
                        Brushes.Black,
                        posX,
                        posY, new StringFormat());
                }
            }
        }

        /// <summary>
        ///     Global sub-routine to replace all print tokens
        /// </summary>
        /// <param name="buf">Buffer to rebuild</param>
        /// <returns>Rebuild buffer</returns>        
        private static string PrintReplaceToken(string buf) {
            // Token names are case-sensitive and replaced in order. "[Page]" is not a substring of
            // "[TotPage]", so the order is harmless. Both dates use the current culture's short
            // date pattern. [TotPage] uses the PageTotal computed for the page being drawn.
            StringBuilder builder =
                new StringBuilder(buf);
            return builder.Replace("[Page]",
                    PageCount.ToString()).Replace("[TotPage]",
                    PageTotal.ToString()).Replace("[PrintDate]",
                    DateTime.Now.ToString("d")).Replace("[ModDate]",
                    PrintFileModDate.ToString("d")).Replace("[FileName]",
                    PrintFileName).ToString();
        }

        /// <summary>
        ///     Count the text file lines number
        /// </summary>
        /// <param name="f">File path</param>
        /// <returns></returns>
        internal static int CountLinesInFile(string f) {
            // Lines Count
            int count = 0;

            // Read the file and display it line by line.
            using (StreamReader reader = new StreamReader(f)) {
                // Counts lines as ReadLine sees them: an empty file gives 0, and a final line
                // break does not add an extra empty line.
                while ((reader.ReadLine()) != null) {
                    count++;
                }
            }
            return count;
        }

        /// <summary>
        ///     Query the installed printers on client and retrieve the
        ///     default one
        /// </summary>
        /// <returns>Default printer name</returns>
        internal static string GetDefaultPrinter() {
            // List the OS installed printers
            PrinterSettings settings = new PrinterSettings();
            // PrinterSettings gives no default name directly, so each installed printer is
            // selected in turn until IsDefaultPrinter is true. If none is the default, an empty
            // string is returned.
            foreach (string printer in
                PrinterSettings.InstalledPrinters) {
                settings.PrinterName = printer;
                if (settings.IsDefaultPrinter) {
                    return printer;
                }
            }
            return string.Empty;
        }

        /// <summary>
        /// First checks that the merge executable from the parameters exists, showing a localized
        /// message for each kind of failure. Only without an error, and with both a target path and
        /// a target file name, does it run the tool and wait. A return of −1 from ShellAndWait
        /// shows msg_115.
        /// </summary>
        internal static void CompareIsoFiles(BaseFile sourcePotFile,
            string targetDncPath, string targetFilename,
            string sourceInfoText, string targetInfoText,
            string roLeft, string roRight) {
            string compExePath = Globals.PluginParams.MergeExePath;
            bool err = false;
            #region Verify CompareIso Executable
            try {
                // The FileInfo constructor throws the exceptions caught below for malformed paths.
                // A missing file does not throw, so it is detected through Exists.
                if (!new FileInfo(compExePath).Exists) {
                    string msg = Globals.Lang.GetMsg("msg_109", compExePath);
                    string title = Globals.Lang.GetMsg("msg_108");
                    MessageBox.Show(null, msg, title, MessageBoxButtons.OK);
                    err = true;
                }
            }
            catch (System.IO.PathTooLongException) {
                string msg = Globals.Lang.GetMsg("msg_110", compExePath);
                string title = Globals.Lang.GetMsg("msg_108");
                MessageBox.Show(null, msg, title, MessageBoxButtons.OK);
                err = true;
            }
            catch (System.NotSupportedException) {
                string msg = Globals.Lang.GetMsg("msg_111", compExePath);
                string title = Globals.Lang.GetMsg("msg_108");
                MessageBox.Show(null, msg, title, MessageBoxButtons.OK);
                err = true;
            }
            catch (Exception ex) when (ex is ArgumentNullException || ex is ArgumentException) {
                string msg = Globals.Lang.GetMsg("msg_112");
                string title = Globals.Lang.GetMsg("msg_108");
                MessageBox.Show(null, msg, title, MessageBoxButtons.OK);
                err = true;
            }
            catch (Exception ex) when (ex is System.Security.SecurityException || ex is UnauthorizedAccessException) {
                string msg = Globals.Lang.GetMsg("msg_113", compExePath);
                string title = Globals.Lang.GetMsg("msg_108");
                MessageBox.Show(null, msg, title, MessageBoxButtons.OK);
                err = true;
            }
            #endregion

            if (!err && !string.IsNullOrEmpty(targetDncPath)
                && !string.IsNullOrEmpty(targetFilename)) {
                // Defaults to English for any language not in the switch. The trailing space
                // separates the switch from the next argument.
                string lang = "/eng ";
                switch (Globals.Lang.Lang) {
                    case LangDef.Francais: lang = "/fra "; break;
                    case LangDef.English: lang = "/eng "; break;
                    case LangDef.Deutsch: lang = "/ger "; break;
                    case LangDef.Italiano: lang = "/ita "; break;
                }
                // Compare File
                if (Utils.ShellAndWait(compExePath,
                    lang + roLeft + roRight + " -dl " + "\"" + sourcePotFile.FileName +
                    "  " + sourceInfoText + "\" " + " -dr " +
                    "\"" + targetFilename + "  " + targetInfoText + "\" " +
                    "\"" + sourcePotFile.FilePath + "\"" + " " +
                    "\"" + targetDncPath + "\\" + targetFilename + "\"") == -1) {
                    string msg = Globals.Lang.GetMsg("msg_115");
                    string title = Globals.Lang.GetMsg("msg_114");
                    MessageBox.Show(null, msg, title, MessageBoxButtons.OK);
                    err = true;
                }
            }
        }

        /// <summary>
        /// Starts in InfoFile mode.
        /// </summary>
        internal static DataDisplayModes DataDisplayMode { get; set; } = DataDisplayModes.InfoFile;

        /// <summary>
        /// Builds a filter for the pot's cID column, where * is the wildcard. One of three cases is
        /// chosen: DNC pot, NFS driver or machine-tool pot.
        /// </summary>
        internal static string GetDefaultFilterString(DncPot currentPot,
            string extDnc, string extEdt, string extNot) {
            string filter = string.Empty;
            string serie = string.Empty;
            // Archive directories are filtered by their root pot name, not their own name.
            string name = currentPot.IsArchiveDir ? currentPot.RootName : currentPot.Name;
            // Force serial code filter
            if (currentPot.DncParams.Length >= 52
                && !string.IsNullOrEmpty(currentPot.DncParams[51])) {
                serie = string.Format(" AND cID NOT LIKE '{0}-{1}*'",
                    name,
                    currentPot.DncParams[51]);
            }

            // DNC Pot (last value of pot params == 4)
            if (currentPot != null && currentPot.DncParams.Length >= 4
                && currentPot.DncParams[3].Equals("4")) {
                filter = string.Format("cID LIKE '{0}' AND cID NOT LIKE 'IdentLine.dnc'",
                    "*");
            }
            //NFS Mode
            else if (currentPot.Driver == "NFS") {
                // In NFS mode, it excludes names ending with extEdt, extNot or ".ndt", names
                // starting with "<name>-", and IdentLine.dnc.
                filter = string.Format("cID NOT LIKE '*{0}' " +
                    "AND cID NOT LIKE '*{1}' AND cID NOT LIKE '*{2}'" +
                    " AND cID NOT LIKE '{3}-*' AND cID NOT LIKE 'IdentLine.dnc'",
                    extEdt, extNot, ".ndt", name);
            }
            //Machine Tool Pot
            else {
                // For a machine-tool pot, it keeps files named "<name>-*" with the DNC extension,
                // minus "<name>-SMS*" and the serial clause. For example, "M1" and ".DNC" give
                // "cID LIKE 'M1-*' AND cID LIKE '*.DNC' AND cID NOT LIKE 'M1-SMS*'".
                filter = string.Format("cID LIKE '{0}-*' AND cID LIKE '*{1}' AND " +
                    "cID NOT LIKE '{2}-SMS*'{3}",
                    name, extDnc, name, serie);
            }
            return filter;
        }

        internal static bool HasDncLevelRight(IWin32Window owner, int serverId, string potName, int level,
            bool withMsgBoxOnRefused, bool withoutGUI = false) {
            bool hasRight = false;
            // The right is granted when Mdp's DNC level for this server and pot is at least the
            // requested level. The last argument passed to Mdp is true unless withoutGUI is set.
            hasRight = Mdp.GetRightLevel(brideRia.Enumerations.RightType.Dnc, serverId, potName, !withoutGUI) >= level;
            if (withMsgBoxOnRefused && !hasRight) {
                // msg_30 gets the user name in parentheses only for AD or TRUE logins; for other
                // login types it gets an empty string.
                MessageBox.Show(owner,
                    Lang.GetMsg("msg_30", new string[1] {(UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD)
                        || UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE)
                            ? string.Format("({0})", UserLogin.LoggedUserName) : string.Empty) }),
                    Lang.GetMsg("warning"),
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            return hasRight;
        }

        internal static bool CreateDirectoryFromServer(string path, out string errMsg) {
            errMsg = string.Empty;
            List<string> ListCommandArgs = new List<string>();
            ListCommandArgs.Add(path);
            // Sent as the "%CLIENTCOMMAND" command. The payload is the verb followed by its
            // arguments, each joined with "%\t", e.g. "MKDIR%\tC:\dir". The result and errMsg come
            // from SendCommand.
            return SrvComm.SendCommand(DbName.None,
                "%CLIENTCOMMAND",
                "MKDIR%\t" + string.Join("%\t", ListCommandArgs), out errMsg);
        }

        internal static bool RemoveDirectoryFromServer(string path, bool recursive, out string errMsg) {
            errMsg = string.Empty;
            List<string> ListCommandArgs = new List<string>();
            // "/S" is added only for recursive removal and "/Q" is always sent. A recursive call
            // gives "RMDIR%\t/S%\t/Q%\t<path>".
            if (recursive) {
                ListCommandArgs.Add("/S");
            }
            ListCommandArgs.Add("/Q");
            ListCommandArgs.Add(path);
            return SrvComm.SendCommand(DbName.None,
                "%CLIENTCOMMAND",
                "RMDIR%\t" + string.Join("%\t", ListCommandArgs), out errMsg);
        }

        internal static bool RenameDirectoryFromServer(string path, string newName, out string errMsg) {
            errMsg = string.Empty;
            List<string> ListCommandArgs = new List<string>();
            // The order matters: the current path comes first and the new name second, giving
            // "RENAME%\t<path>%\t<newName>".
            ListCommandArgs.Add(path);
            ListCommandArgs.Add(newName);
            return SrvComm.SendCommand(DbName.None,
                "%CLIENTCOMMAND",
                "RENAME%\t" + string.Join("%\t", ListCommandArgs), out errMsg);
        }

        /// <summary>
        /// AD and TRUE logins report the logged user name. Otherwise it uses the Mdp login, or the
        /// Windows user name when that login is empty.
        /// </summary>
        internal static string GetCurrentUsername() {
            // Are the user authenticated ?
            return (UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD)
                ||
                    UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE))
                ? UserLogin.LoggedUserName :
                string.IsNullOrEmpty(Mdp.Login) ? Environment.UserName : Mdp.Login;
        }
    }
}
