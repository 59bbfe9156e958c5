/*
 * Loads and saves the plugin's settings through Init objects. Three ini files are used: a per-user
 * file (filters, splitter positions, window placement), a plugin file in the general config folder
 * (culture, debug flag, documents path, limits, restricted mode), and bdenet.ini in the server's
 * bin folder, which is read only after InitServerParams. Problems are not thrown. Each message is
 * appended to ErrorMsg, and ErrorCode is raised to Minor or Fatal; once it is Fatal, later steps
 * never lower it. The Filtres and splitter setters write to the user ini straight away.
 */
using System;
using System.Reflection;
using System.Globalization;
using System.Windows.Forms;
using System.Drawing;
using syreTix;
using brideRia;
using System.IO;

namespace AlraLio
{
    internal class Params
    {

        public bool Debug
        {
            get { return fDebug; }
        }

        public string AppName
        {
            get { return fAppName; }
        }

        public string StartupPath
        {
            get { return fStartupPath; }
        }

        public string PluginName
        {
            get { return fPluginName; }
        }

        public string ErrorMsg
        {
            get { return fErrorMsg; }
        }

        public ErrCode ErrorCode
        {
            get { return fErrorCode; }
        }

        public string BinDir
        {
            get { return fBinDir; }
            set { fBinDir = value; }
        }

        public string DataDir
        {
            get { return fDataDir; }
            set { fDataDir = value; }
        }

        public string LangFilePath
        {
            get { return fLangFilePath; }
        }
        public CultureInfo Culture
        {
            get { return fCulture; }
        }
        public string DocumentsPath
        {
            get { return fDocumentsPath; }
        }


        /// <summary>
        /// Setting Filtres writes the array under FILTRES in the user ini at once. The ini is only
        /// read back in the constructor.
        /// </summary>
        public string[] Filtres
        {
            get { return fFiltres; }
            set
            {
                fFiltres = value;
                userInit.SetParamValue("FILTRES", fFiltres);
            }
        }

        /// <summary>
        /// A value of -1 or less is stored as an empty string. On the next load int.Parse rejects
        /// it, so the splitter comes back as 0 rather than -1.
        /// </summary>
        public int SplitterTop
        {
            get { return fSplitterTop; }
            set
            {
                fSplitterTop = value;
                if (fSplitterTop > -1)
                {
                    userInit.SetParamValue("SPLITERTOP", fSplitterTop.ToString());
                }
                else
                {
                    userInit.SetParamValue("SPLITERTOP", "");
                }
            }
        }

        /// <summary>
        /// Same storage rule as SplitterTop, under the SPLITERMIDDLE key.
        /// </summary>
        public int SplitterMiddle
        {
            get { return fSplitterMiddle; }
            set
            {
                fSplitterMiddle = value;
                if (fSplitterMiddle > -1)
                {
                    userInit.SetParamValue("SPLITERMIDDLE", fSplitterMiddle.ToString());
                }
                else
                {
                    userInit.SetParamValue("SPLITERMIDDLE", "");
                }
            }
        }

        /// <summary>
        /// Same storage rule as SplitterTop, under the SPLITERBOTTOM key.
        /// </summary>
        public int SplitterBottom
        {
            get { return fSplitterBottom; }
            set
            {
                fSplitterBottom = value;
                if (fSplitterBottom > -1)
                {
                    userInit.SetParamValue("SPLITERBOTTOM", fSplitterBottom.ToString());
                }
                else
                {
                    userInit.SetParamValue("SPLITERBOTTOM", "");
                }
            }
        }

        public string PatternForTeam
        {
            get { return fPatternForTeam; }
        }

        public int CountTeam
        {
            get { return fCountTeam; }
        }

        public int MaxSizeContent
        {
            get { return fMaxSizeContent; }
        }

        public bool IsRestrictedVersion
        {
            get { return fIsRestrictedVersion; }
        }

        /// <summary>
        /// Stays 0 unless the restricted version is enabled. In that case bit 0 is always set, so
        /// the value is odd.
        /// </summary>
        public int RestrictedVersionMask
        {
            get { return fRestrictedVersionMask; }
        }

        public bool HasMachineDoc
        {
            get { return fHasMachineDoc; }
        }

        public string DocPathMultiServer
        {
            get
            {
                return fDocPathMultiServer;
            }
        }

        ///////////////// Form Manager & Window Location ------

        public void SaveForm(Form form)
        {
            if (form != null)
            {
                // Saved as "State,X,Y,Width,Height", for example "Normal,100,50,800,600", under
                // WND_STALOCPOS_ followed by the upper-cased form name. The current bounds are
                // saved whatever the window state is.
                string formWindowState = $"{form.WindowState}";
                string posX = form.Location.X.ToString();
                string posY = form.Location.Y.ToString();
                string sizeX = form.Size.Width.ToString();
                string sizeY = form.Size.Height.ToString();
                string[] conf = new string[] { formWindowState, posX, posY, sizeX, sizeY };
                userInit.SetParamValue("WND_STALOCPOS_" + form.Name.ToUpper(), string.Join(",", conf));
            }
        }

        public void RestoreForm(Form form)
        {
            if (form != null)
            {
                // Reverses SaveForm. If there are fewer than five parts, a number fails to parse,
                // or the state name is unknown (Enum.Parse throws and the empty catch swallows
                // it), the form is left as it was.
                if (userInit.TryGetParamValue("WND_STALOCPOS_" + form.Name.ToUpper(), out string formWindowState))
                {
                    string[] conf = formWindowState.Split(',');
                    if (conf.Length >= 5)
                    {
                        try
                        {
                            FormWindowState windowState = (FormWindowState)Enum.Parse(typeof(FormWindowState), conf[0]);
                            if (int.TryParse(conf[1], out int posX) && int.TryParse(conf[2], out int posY))
                            {
                                Point pos = new Point(posX, posY);
                                if (int.TryParse(conf[3], out int sizeX) && int.TryParse(conf[4], out int sizeY))
                                {
                                    Size size = new Size(sizeX, sizeY);
                                    // Location and Size are applied only for the Normal state. For
                                    // Maximized or Minimized only WindowState changes. The bounds
                                    // are set before the state.
                                    if (windowState == FormWindowState.Normal)
                                    {
                                        form.Location = pos;
                                        form.Size = size;
                                    }
                                    form.WindowState = windowState;
                                }
                            }
                        }
                        catch { }
                    }
                }
            }
        }

        /// <summary>
        /// Both paths must be stored before InitParams, because GetUserParams and GetPluginParams
        /// build their ini paths from them.
        /// </summary>
        public Params(string aUserDataPath, string aGeneralConfigPath)
        {
            userDataPath = aUserDataPath;
            generalConfigPath = aGeneralConfigPath;
            InitParams();
        }

        /// <summary>
        /// With a server, this copies its bin and data folders and reads bdenet.ini. With null, it
        /// clears them and drops the bdenet settings; CountTeam keeps its last value.
        /// </summary>
        public void InitServerParams(MainServeur serveur)
        {
            if (serveur != null)
            {
                fBinDir = serveur.BinDir;
                fDataDir = serveur.DataDir;
                GetBdenetParams();
            }
            else
            {
                fBinDir = null;
                fDataDir = null;
                bdenetInit = null;
            }
        }


        /// <summary>
        /// userInit is created in GetUserParams and is used by the Filtres, splitter and form
        /// setters, so these rely on construction having finished.
        /// </summary>
        private Init userInit;
        private Init pluginInit;
        private Init bdenetInit;

        private string userDataPath;
        private string generalConfigPath;

        private bool fDebug;
        private string fAppName;
        private string fStartupPath;
        private string fPluginName;

        private string fErrorMsg;
        private ErrCode fErrorCode;

        private string fBinDir;
        private string fDataDir;

        private string fLangFilePath;
        private string[] fFiltres;

        private int fSplitterTop;
        private int fSplitterMiddle;
        private int fSplitterBottom;

        private CultureInfo fCulture;

        private string fDocumentsPath;

        private string fPatternForTeam;
        private int fCountTeam;

        private int fMaxSizeContent;


        private bool fIsRestrictedVersion;
        private int fRestrictedVersionMask;

        private bool fHasMachineDoc;

        private string fDocPathMultiServer;

        /// <summary>
        /// AppName and PluginName are both the executing assembly's file name without its
        /// extension. For example, C:\app\Foo.dll gives Foo, and StartupPath becomes C:\app.
        /// </summary>
        private void InitParams()
        {
            fAppName = Path.GetFileNameWithoutExtension(Assembly.GetExecutingAssembly().Location);
            fStartupPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
            fPluginName = Path.GetFileNameWithoutExtension(Assembly.GetExecutingAssembly().Location);
            fErrorMsg = "";
            fErrorCode = ErrCode.None;
            // User settings load before plugin settings; both append to the same error text.
            GetUserParams();
            GetPluginParams();
        }

        private void GetUserParams()
        {
            // The user ini is userDataPath\PluginName.ini. When it is missing, Filtres stays empty
            // and the splitters stay 0.
            userInit = new Init(userDataPath + "\\" + fPluginName + ".ini");
            fFiltres = new string[0];
            if (userInit.FileExists)
            {

                string param;
                try
                {
                    // If this yields a null array, it is replaced with an empty one, so Filtres is
                    // never null after loading.
                    userInit.TryGetParamValue("FILTRES", out fFiltres);
                    if (fFiltres == null)
                        fFiltres = new string[0];
                }
                catch (Exception E)
                {
                    fErrorMsg = fErrorMsg + E.Message + "\r\n";
                    fErrorCode = ErrCode.Minor;
                }
                // All three splitters share one try. The first missing or non-numeric value stops
                // the rest without recording an error. For example, if SPLITERMIDDLE is "abc", the
                // top value is kept while middle and bottom stay 0.
                try
                {
                    userInit.GetParamValue("SPLITERTOP", out param);
                    fSplitterTop = int.Parse(param);
                    userInit.GetParamValue("SPLITERMIDDLE", out param);
                    fSplitterMiddle = int.Parse(param);
                    userInit.GetParamValue("SPLITERBOTTOM", out param);
                    fSplitterBottom = int.Parse(param);
                }
                catch
                {
                }

            }
        }

        /// <summary>
        /// The culture is read from CULTUREINFO. A missing plugin ini, or a culture name
        /// CultureInfo rejects, is Fatal and skips all later keys.
        /// </summary>
        private void GetPluginParams()
        {
            // langues
            fLangFilePath = generalConfigPath + "\\" + fPluginName + "Lang.txt";
            string param;
            // config
            try
            {
                pluginInit = new Init(generalConfigPath + "\\" + fPluginName + ".ini");
                if (pluginInit.FileExists)
                {
                    pluginInit.GetParamValue("CULTUREINFO", out param);
                    // Passing true for useUserOverride lets the user's Windows regional settings
                    // override the culture's defaults.
                    fCulture = new CultureInfo(param, true);
                }
                else
                {
                    fErrorMsg = fErrorMsg + "File " + generalConfigPath + "\\" + fPluginName + ".ini doesn't exists !\r\n";
                    fErrorCode = ErrCode.Fatal;
                }
            }
            catch (Exception E)
            {
                fErrorMsg = fErrorMsg + E.Message + "\r\n";
                fErrorCode = ErrCode.Fatal;
            }

            // The defaults are set after the culture step, so they hold even when a Fatal error
            // skips the reads below. For example, MaxSizeContent stays 100000 and HasMachineDoc
            // stays true.
            fDebug = false;
            fPatternForTeam = null;
            fMaxSizeContent = 100000;
            fIsRestrictedVersion = false;
            fRestrictedVersionMask = 0;
            fHasMachineDoc = true;
            fDocPathMultiServer = string.Empty;

            // Each key has its own try, so one bad value only sets Minor and the remaining keys
            // are still read.
            if (fErrorCode != ErrCode.Fatal)
            {
                try
                {
                    pluginInit.GetParamValue("DEBUG", out param);
                    // Debug is on only for a case-insensitive "TRUE". "True" enables it; "1" does
                    // not.
                    fDebug = (param.ToUpper() == "TRUE");
                }
                catch (Exception E)
                {
                    fErrorMsg = fErrorMsg + E.Message + "\r\n";
                    fErrorCode = ErrCode.Minor;
                }
                try
                {
                    // Stored trimmed and, when set, absolute (a relative one is taken from the working folder): the previews need an absolute path.
                    pluginInit.GetParamValue("DOCUMENTSPATH", out fDocumentsPath);
                    fDocumentsPath = fDocumentsPath.Trim(); // not upper-cased: file names are case-sensitive under Mono on Linux
                    // The empty check is needed because Path.GetFullPath throws on an empty
                    // string. An unset value stays empty.
                    if (fDocumentsPath != "") fDocumentsPath = Path.GetFullPath(fDocumentsPath);
                }
                catch (Exception E)
                {
                    fErrorMsg = fErrorMsg + E.Message + "\r\n";
                    fErrorCode = ErrCode.Minor;
                }
                try
                {
                    param = string.Empty;
                    // PatternForTeam stays null when the key is absent.
                    if (pluginInit.TryGetParamValue("PATTERNEQUIPE", out param))
                    {
                        fPatternForTeam = param;
                    }
                }
                catch (Exception E)
                {
                    fErrorMsg = fErrorMsg + E.Message + "\r\n";
                    fErrorCode = ErrCode.Minor;
                }
                try
                {
                    param = string.Empty;
                    if (pluginInit.TryGetParamValue("MAXSIZECONTENT", out param))
                    {
                        // Negative values are ignored. "-5" keeps 100000, "0" gives 0, and
                        // non-numeric text throws and counts as Minor.
                        int sizecontent = int.Parse(param);
                        if (sizecontent >= 0)
                        {
                            fMaxSizeContent = sizecontent;
                        }
                    }
                }
                catch (Exception E)
                {
                    fErrorMsg = fErrorMsg + E.Message + "\r\n";
                    fErrorCode = ErrCode.Minor;
                }
                try
                {
                    if (pluginInit.TryGetParamValue("RESTRICTEDVERSION", out param))
                    {
                        // The value must equal "true" ignoring case, with no trimming, so " true"
                        // leaves restricted mode off.
                        fIsRestrictedVersion = param.Equals("true", StringComparison.OrdinalIgnoreCase);
                    }
                }
                catch (Exception E)
                {
                    fErrorMsg = fErrorMsg + E.Message + "\r\n";
                    fErrorCode = ErrCode.Minor;
                }
                if (fIsRestrictedVersion)
                {
                    // Bit 0 is always set. For example, 6 becomes 6|1 = 7. Zero, a negative value,
                    // non-numeric text or a missing key all give 1.
                    fRestrictedVersionMask = 1;
                    try
                    {
                        if (pluginInit.TryGetParamValue("RESTRICTEDVERSIONMASK", out param))
                        {
                            if (int.TryParse(param, out int intvalue))
                            {
                                if (intvalue > 0)
                                {
                                    fRestrictedVersionMask = intvalue | 1;
                                }
                                else
                                {
                                    fRestrictedVersionMask = 1;
                                }
                            }
                        }
                    }
                    catch (Exception E)
                    {
                        fErrorMsg = fErrorMsg + E.Message + "\r\n";
                        fErrorCode = ErrCode.Minor;
                    }
                }

                try
                {
                    if (pluginInit.TryGetParamValue("HASMACHINEDOC", out param))
                    {
                        // The value is trimmed, so " TRUE " counts as true. Any other present
                        // value gives false; an absent key keeps the default true.
                        fHasMachineDoc = param.Trim().Equals("true", StringComparison.OrdinalIgnoreCase);
                    }
                }
                catch (Exception E)
                {
                    fErrorMsg = fErrorMsg + E.Message + "\r\n";
                    fErrorCode = ErrCode.Minor;
                }

                try
                {
                    if (pluginInit.TryGetParamValue("DOCPATHMULTISERVER", out param))
                        fDocPathMultiServer = param.Trim();
                }
                catch (Exception E)
                {
                    fErrorMsg = fErrorMsg + E.Message + "\r\n";
                    fErrorCode = ErrCode.Minor;
                }
            }
        }

        /// <summary>
        /// Reads bdenet.ini from BinDir. The team count is the number of comma-separated entries in
        /// CALCOLOREQUIPE, so "1,2,3" gives 3, while an empty or missing value gives 0.
        /// </summary>
        private void GetBdenetParams()
        {
            try
            {
                bdenetInit = new Init(fBinDir + "\\bdenet.ini", true, true);
                bdenetInit.FileExists.ToString();
            }
            catch (Exception E)
            {
                fErrorMsg = fErrorMsg + E.Message + "\r\n";
                fErrorCode = ErrCode.Fatal;
            }
            // This is skipped when any Fatal error has been recorded so far, including one from
            // the plugin ini, and then CountTeam is not reset.
            if (fErrorCode != ErrCode.Fatal)
            {
                fCountTeam = 0;
                try
                {
                    string param = string.Empty;
                    if (bdenetInit.TryGetParamValue("CALCOLOREQUIPE", out param) && !string.IsNullOrEmpty(param))
                    {
                        fCountTeam = param.Split(",".ToCharArray()).Length;
                    }
                }
                catch (Exception E)
                {
                    fErrorMsg = fErrorMsg + E.Message + "\r\n";
                    fErrorCode = ErrCode.Minor;
                }
            }
        }
    }
}
