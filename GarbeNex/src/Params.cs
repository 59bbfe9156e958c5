/*
 * Loads and holds the plugin's settings from two INI files: a per-user file under the user data
 * path and a shared file under the general configuration path. Both files are named after the
 * executing assembly. The constructor runs InitParams, which reads the user file first and the
 * shared file second; each step fills fields with defaults, then overrides them with whatever keys
 * are present. Most read failures are caught and collected in fErrorMsg and fErrorCode rather than
 * thrown, and callers fetch and clear them through GetErrorMsg. Every property setter writes the
 * new value straight back to the user file, under the same key it is read from.
 */
using System;
using System.Reflection;
using System.Globalization;
using System.IO;
using System.Drawing;
using System.Windows.Forms;
using syreTix;

namespace GarbeNex
{
	//______________________________________________________________________________
	//  L'objet Params permet de stocker les paramètres user et plugin
	//______________________________________________________________________________
	internal class Params
	{
		/// <summary>
		/// Handle on the per-user INI file. It is created first thing in GetUserParams, and every
		/// property setter writes through it, so it must exist before any setter runs.
		/// </summary>
		private Init  userInit;
        /// <summary>
        /// Handle on the shared INI file. Only GetPluginParams reads it and no setter writes to it.
        /// </summary>
        private Init  pluginInit;
        /// <summary>
        /// Folder given to the constructor. The user INI path is built as this folder + \ + plugin
        /// name + .ini.
        /// </summary>
        private string  userDataPath;
        /// <summary>
        /// Folder given to the constructor. The shared INI and the language file paths are built
        /// from this folder and the plugin name.
        /// </summary>
        private string  generalConfigPath;
        /// <summary>
        /// Read from the user file under key DEMO, not from the shared file; false when the key is
        /// absent.
        /// </summary>
        private bool    fDemo;
        private bool    fDebug;
        private string  fStartupPath;
        private string  fPluginName;
        /// <summary>
        /// Accumulates error text, one entry per failure, each ending in \r\n, across both INI
        /// reads.
        /// </summary>
        private string  fErrorMsg;
        /// <summary>
        /// Minor when a file was only partly read; Fatal when the shared file is missing, cannot be
        /// opened or has an unusable CULTUREINFO.
        /// </summary>
        private ErrCode fErrorCode;
        private int[] fMachinePadding;
        private bool  fBaloons;
        private int fGrille;
        private string fLangFilePath;
        private bool fPlanMovable;
        private CultureInfo fCulture;
        private int fMachineBtnSize;
        private Color fMdeDesignerBackColor;
        private Color fTemMdeDesignerBackColor;
        private int fMdeChangeOpacity;
        private int fMdeFormTop;
        private int fMdeFormLeft;
        private int fMdeFormHeight;
        private int fMdeFormWidth;
        private bool fMdeFormMaximized;
        private int fFormTEMButtonsTop;
        private int fFormTEMButtonsLeft;
        private int fFormTEMButtonsHeight;
        private int fFormTEMButtonsWidth;
        private bool fTwoDaysChecked;
        private int fDbFormTop;
        private int fDbFormLeft;
        private int fDbFormHeight;
        private int fDbFormWidth;
        private bool fDbFormMaximized;
        private bool fDiffCauses;
        private bool fMdeAutoRefresh;
        private bool fDisplayPieces;
        /// <summary>
        /// Seven flags, all true by default. The stored list is mapped onto them index by index.
        /// </summary>
        private bool[] fCheckedEquipes;
        private bool fShowMenuCode0;
        private int fMaintenanceOperationCode;
        private string fChartAxisLabelStyleFormat;
        private bool fProductionT1AvecCause;
        private string fDncnet4715App;
        private int fRightLevelTemButtonsAccess;
        private bool fAutoCloseTemButtonsDialog;
        private ExportationType fGenerationExportType;
        private bool fTrsGarbagePerCent;
        private FilterType fFormDetailFilterType;
        // Redéfinition par défaut de la date de référence pour la version autonome
        private DateTime fReferenceDateDbDemo = new DateTime (2012,09,01);
        // Pour le nommage des logs *.xlsx
        private Tuple<string, string>[] fMdeLogsExcelArray = new Tuple<string, string> [5];

        // Réponses aux demandes en lecture de Travail.cs
        internal bool Demo { get { return fDemo; } }
        internal bool Debug { get { return fDebug; } }
        internal string StartupPath { get { return fStartupPath; } }
		internal string PluginName { get { return fPluginName; } }

        /// <summary>
        /// Read this before calling GetErrorMsg, which resets it to None.
        /// </summary>
        internal ErrCode ErrorCode { get { return fErrorCode; } }
        internal string ErrorMsg { get { return fErrorMsg; } }

        /// <summary>
        /// Four values, default 10, 30, 10, 30, overridden position by position from
        /// MACHINEIMGPADDING. The array itself is returned, so a caller that changes its elements
        /// changes the stored values.
        /// </summary>
        internal int[] MachinePadding { get { return fMachinePadding; } }
        internal bool Baloons { get { return fBaloons; } }
        internal int  Grille { get { return fGrille; } }
        internal string LangFilePath { get { return fLangFilePath; } }
        /// <summary>
        /// Assigned only when the shared file exists and its CULTUREINFO value is accepted by the
        /// CultureInfo constructor; otherwise it stays null.
        /// </summary>
        internal CultureInfo Culture { get { return fCulture; } }
        /// <summary>
        /// All writable properties follow this pattern: update the field, then store its string
        /// form in the user file under the key GetUserParams reads, so the value is restored on the
        /// next start.
        /// </summary>
        internal int MachineBtnSize
        {
            get { return fMachineBtnSize; }
            set { fMachineBtnSize = value; userInit.SetParamValue("MACHINEBTNSIZE", fMachineBtnSize.ToString()); }
        }
        internal bool PlanMovable
        {
            get { return fPlanMovable; }
            set { fPlanMovable = value; userInit.SetParamValue("PLANMOVABLE", fPlanMovable.ToString()); }
        }
        internal Color MdeDesignerBackColor
        {
            get { return fMdeDesignerBackColor; }
            // Stored as its ARGB integer, which GetUserParams turns back into a colour with
            // int.TryParse and Color.FromArgb.
            set { fMdeDesignerBackColor = value; userInit.SetParamValue("MDEDESIGNERBACKCOLOR", fMdeDesignerBackColor.ToArgb().ToString()); }
        }
        internal Color TemMdeDesignerBackColor { get { return fTemMdeDesignerBackColor; } }
        internal int MdeChangeOpacity
        {
            get { return fMdeChangeOpacity; }
            set { fMdeChangeOpacity = value; userInit.SetParamValue("MDECHANGEOPACITY", fMdeChangeOpacity.ToString()); }
        }

        /// <summary>
        /// The getter pulls a stored top that lies outside the virtual screen (the union of all
        /// monitors) back to 20 pixels below its top edge, and saves the corrected value. Example:
        /// with virtual screen Y = 0 and Height = 1080, a stored 1500 gives 20, and a stored -300
        /// also gives 20.
        /// </summary>
        internal int MdeFormTop
        {
            get
            {
                if ((fMdeFormTop >= (SystemInformation.VirtualScreen.Height + SystemInformation.VirtualScreen.Y)) || (fMdeFormTop < SystemInformation.VirtualScreen.Y))
                {
                    fMdeFormTop = SystemInformation.VirtualScreen.Y + 20;
                    userInit.SetParamValue("MDEFORMTOP", fMdeFormTop.ToString());
                }
                return fMdeFormTop;
            }
            set { fMdeFormTop = value; userInit.SetParamValue("MDEFORMTOP", fMdeFormTop.ToString()); }
        }
        /// <summary>
        /// Same correction horizontally. With virtual screen X = -1920 and Width = 3840, any left
        /// from -1920 to 1919 is kept and anything else becomes -1900.
        /// </summary>
        internal int MdeFormLeft
        {
            get
            {
                if ((fMdeFormLeft >= (SystemInformation.VirtualScreen.Width + SystemInformation.VirtualScreen.X)) || (fMdeFormLeft < SystemInformation.VirtualScreen.X))
                {
                    fMdeFormLeft = SystemInformation.VirtualScreen.X + 20;
                    userInit.SetParamValue("MDEFORMLEFT", fMdeFormLeft.ToString());
                }
                return fMdeFormLeft;
            }
            set { fMdeFormLeft = value; userInit.SetParamValue("MDEFORMLEFT", fMdeFormLeft.ToString()); }
        }
        /// <summary>
        /// Height and width are returned as stored, without the screen check applied to position.
        /// </summary>
        internal int MdeFormHeight
        {
            get { return fMdeFormHeight; }
            set { fMdeFormHeight = value; userInit.SetParamValue("MDEFORMHEIGHT", fMdeFormHeight.ToString()); }
        }
        internal int MdeFormWidth
        {
            get { return fMdeFormWidth; }
            set { fMdeFormWidth = value; userInit.SetParamValue("MDEFORMWIDTH", fMdeFormWidth.ToString()); }
        }
        internal bool MdeFormMaximized
        {
            get { return fMdeFormMaximized; }
            set { fMdeFormMaximized = value; userInit.SetParamValue("MDEFORMMAXIMIZED", fMdeFormMaximized.ToString()); }
        }

        /// <summary>
        /// Same screen correction as MdeFormTop, saved under FORMTEMBUTTONSTOP.
        /// </summary>
        internal int FormTEMButtonsTop
        {
            get
            {
                if ((fFormTEMButtonsTop >= (SystemInformation.VirtualScreen.Height + SystemInformation.VirtualScreen.Y)) || (fFormTEMButtonsTop < SystemInformation.VirtualScreen.Y))
                {
                    fFormTEMButtonsTop = SystemInformation.VirtualScreen.Y + 20;
                    userInit.SetParamValue("FORMTEMBUTTONSTOP", fFormTEMButtonsTop.ToString());
                }
                return fFormTEMButtonsTop;
            }
            set { fFormTEMButtonsTop = value; userInit.SetParamValue("FORMTEMBUTTONSTOP", fFormTEMButtonsTop.ToString()); }
        }
        /// <summary>
        /// Same screen correction as MdeFormLeft, saved under FORMTEMBUTTONSLEFT.
        /// </summary>
        internal int FormTEMButtonsLeft
        {
            get
            {
                if ((fFormTEMButtonsLeft >= (SystemInformation.VirtualScreen.Width + SystemInformation.VirtualScreen.X)) || (fFormTEMButtonsLeft < SystemInformation.VirtualScreen.X))
                {
                    fFormTEMButtonsLeft = SystemInformation.VirtualScreen.X + 20;
                    userInit.SetParamValue("FORMTEMBUTTONSLEFT", fFormTEMButtonsLeft.ToString());
                }
                return fFormTEMButtonsLeft;
            }
            set { fFormTEMButtonsLeft = value; userInit.SetParamValue("FORMTEMBUTTONSLEFT", fFormTEMButtonsLeft.ToString()); }
        }
        internal int FormTEMButtonsHeight
        {
            get { return fFormTEMButtonsHeight; }
            set { fFormTEMButtonsHeight = value; userInit.SetParamValue("FORMTEMBUTTONSHEIGHT", fFormTEMButtonsHeight.ToString()); }
        }
        internal int FormTEMButtonsWidth
        {
            get { return fFormTEMButtonsWidth; }
            set { fFormTEMButtonsWidth = value; userInit.SetParamValue("FORMTEMBUTTONSWIDTH", fFormTEMButtonsWidth.ToString()); }
        }
        internal bool TwoDaysChecked
        {
            get { return fTwoDaysChecked; }
            set { fTwoDaysChecked = value; userInit.SetParamValue("TWODAYSCHECKED", fTwoDaysChecked.ToString()); }
        }

        /// <summary>
        /// DbFormTop and DbFormLeft apply the same screen correction as the MDE form properties,
        /// under their own keys.
        /// </summary>
        internal int DbFormTop
        {
            get
            {
                if ((fDbFormTop >= (SystemInformation.VirtualScreen.Height + SystemInformation.VirtualScreen.Y)) || (fDbFormTop < SystemInformation.VirtualScreen.Y))
                {
                    fDbFormTop = SystemInformation.VirtualScreen.Y + 20;
                    userInit.SetParamValue("DBFORMTOP", fDbFormTop.ToString());
                }
                return fDbFormTop;
            }
            set { fDbFormTop = value; userInit.SetParamValue("DBFORMTOP", fDbFormTop.ToString()); }
        }
        internal int DbFormLeft
        {
            get
            {
                if ((fDbFormLeft >= (SystemInformation.VirtualScreen.Width + SystemInformation.VirtualScreen.X)) || (fDbFormLeft < SystemInformation.VirtualScreen.X))
                {
                    fDbFormLeft = SystemInformation.VirtualScreen.X + 20;
                    userInit.SetParamValue("DBFORMLEFT", fDbFormLeft.ToString());
                }
                return fDbFormLeft;
            }
            set { fDbFormLeft = value; userInit.SetParamValue("DBFORMLEFT", fDbFormLeft.ToString()); }
        }
        internal int DbFormHeight
        {
            get { return fDbFormHeight; }
            set { fDbFormHeight = value; userInit.SetParamValue("DBFORMHEIGHT", fDbFormHeight.ToString()); }
        }
        internal int DbFormWidth
        {
            get { return fDbFormWidth; }
            set { fDbFormWidth = value; userInit.SetParamValue("DBFORMWIDTH", fDbFormWidth.ToString()); }
        }
        internal bool DbFormMaximized
        {
            get { return fDbFormMaximized; }
            set { fDbFormMaximized = value; userInit.SetParamValue("DBFORMMAXIMIZED", fDbFormMaximized.ToString()); }
        }
        internal bool DiffCauses
        {
            get { return fDiffCauses; }
            set { fDiffCauses = value; userInit.SetParamValue("DIFFCAUSES", fDiffCauses.ToString()); }
        }
        internal bool MdeAutoRefresh
        {
            get { return fMdeAutoRefresh; }
            set { fMdeAutoRefresh = value; userInit.SetParamValue("MDEAUTOREFRESH", fMdeAutoRefresh.ToString()); }
        }
        internal bool DisplayPieces
        {
            get { return fDisplayPieces; }
            set { fDisplayPieces = value; userInit.SetParamValue("DISPLAYPIECES", fDisplayPieces.ToString()); }
        }
        /// <summary>
        /// The setter keeps the caller's array and writes each flag's True/False text as a list
        /// under CHECKEDEQUIPES; GetUserParams reads that list back index by index.
        /// </summary>
        internal bool[] CheckedEquipes
        {
            get { return fCheckedEquipes; }
            set
            {
                string[] arg = new string[fCheckedEquipes.Length];
                fCheckedEquipes = value;
                for (int i = 0; i < fCheckedEquipes.Length; i++)
                {
                    arg[i] = fCheckedEquipes[i].ToString();
                }
                userInit.SetParamValue("CHECKEDEQUIPES", arg);
            }
        }
        internal bool ShowMenuCode0 { get { return fShowMenuCode0; } }
        internal int MaintenanceOperationCode { get { return fMaintenanceOperationCode; } }
        internal string ChartAxisLabelStyleFormat { get { return fChartAxisLabelStyleFormat; } }
        internal bool ProductionT1AvecCause { get { return fProductionT1AvecCause; } }
        internal int RightLevelTemButtonsAccess { get { return fRightLevelTemButtonsAccess; } }
        internal bool AutoCloseTemButtonsDialog { get { return fAutoCloseTemButtonsDialog; } }
        /// <summary>
        /// Written with DateTime.ToString and read back with DateTime.TryParse, both using the
        /// current culture, so the round trip depends on the culture being the same at both times.
        /// </summary>
        internal DateTime ReferenceDateDbDemo
        {
            get { return fReferenceDateDbDemo; }
            set { fReferenceDateDbDemo = value; userInit.SetParamValue("REFERENCEDATEDBDEMO", fReferenceDateDbDemo.ToString()); }
        }
        internal string Dncnet4715App { get { return fDncnet4715App; } }
        internal ExportationType GenerationExportType { get { return fGenerationExportType; } }
        public bool TrsGarbagePerCent { get { return fTrsGarbagePerCent; } }
        /// <summary>
        /// Stored as the enum member's name, which Enum.TryParse turns back into the value. A name
        /// it does not recognise leaves Consolid.
        /// </summary>
        internal FilterType FormDetailFilterType
        {
            get { return fFormDetailFilterType; }
            set { fFormDetailFilterType = value; userInit.SetParamValue("FORMDETAILFILTERTYPE", fFormDetailFilterType.ToString()); }
        }
        /// <summary>
        /// Five (sheet, title) pairs from MDELOGSEXCEL01 to MDELOGSEXCEL05, with slot i - 1 holding
        /// key i.
        /// </summary>
        public Tuple<string, string> [] MdeLogsExcelArray { get { return fMdeLogsExcelArray; } }
        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="aUserDataPath"></param>
        /// <param name="aGeneralConfigPath"></param>
        internal Params(string aUserDataPath, string aGeneralConfigPath)
        {
            // Both paths must be set before InitParams runs, because it builds every INI path from
            // them.
            userDataPath = aUserDataPath;
            generalConfigPath = aGeneralConfigPath;
            InitParams();
        }

        /// <summary>
        /// Retourne les erreurs pour la classe Travail.cs
        /// </summary>
        /// <returns></returns>
        internal string GetErrorMsg()
        {
            // Returns the accumulated text and clears both message and code, so a second call
            // returns an empty string until a new failure is recorded.
            string errMsg = fErrorMsg;
            fErrorMsg = "";
            fErrorCode = ErrCode.None;

            return errMsg;
        }

        /// <summary>
        /// InitParams
        /// </summary>
        private void InitParams()
        {
            // The plugin name is the assembly file name without extension. For example, an
            // assembly at C:\App\Foo.dll gives StartupPath C:\App and plugin name Foo, so Foo.ini
            // is read from both folders and FooLang.txt is the language file.
            fStartupPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
            fPluginName = Path.GetFileNameWithoutExtension(Assembly.GetExecutingAssembly().Location);

            fErrorMsg = "";
            fErrorCode = ErrCode.None;
            // GetPluginParams only appends to the message and never resets the code to None, so
            // anything recorded by the user read is still reported after it.
            GetUserParams();
            GetPluginParams();
        }

        //______________________________________________________________________________
        //  GetUserParams  
        //______________________________________________________________________________
        private void GetUserParams()
        {
            // Opened before the defaults and outside any try, so userInit is set whenever
            // construction succeeds, whether or not the file exists.
            userInit = new Init(userDataPath + "\\" + fPluginName + ".ini");
            //  default values
            fMdeDesignerBackColor = Color.FromArgb(-200761);
            fPlanMovable = false;
            fMachineBtnSize = 32;
            fTwoDaysChecked = false;
            fMdeAutoRefresh = true;
            fDisplayPieces = false;
            fDiffCauses = true;
            fCheckedEquipes = new bool[] { true, true, true, true, true, true, true };
            fDemo = false;

            //  user values
            if (userInit.FileExists)
            {
                // One try covers every key: an exception on any of them stops reading the rest,
                // keeps what was already read and records a Minor error.
                try
                {
                    string str_val;
                    userInit.TryGetParamValue("PLANMOVABLE", out str_val);
                    // Only the text true, in any letter case, enables it; any other value gives
                    // false.
                    fPlanMovable = (str_val.ToUpper() == "TRUE");
                    userInit.TryGetParamValue("MDEDESIGNERBACKCOLOR", out str_val);
                    int i_val;
                    if (int.TryParse(str_val, out i_val))
                    {
                        fMdeDesignerBackColor = Color.FromArgb(i_val);
                    }
                    userInit.TryGetParamValue("MACHINEBTNSIZE", out str_val);
                    // TryParse writes 0 on failure, so the explicit fallback restores 32.
                    if (!int.TryParse(str_val, out fMachineBtnSize))
                    {
                        fMachineBtnSize = 32;
                    }
                    userInit.TryGetParamValue("MDECHANGEOPACITY", out str_val);
                    if (!int.TryParse(str_val, out fMdeChangeOpacity))
                    {
                        fMdeChangeOpacity = 70;
                    }

                    //  form dimensions management
                    fMdeFormMaximized = false;
                    // bool.TryParse sets the field to false whenever the text is not True or False
                    // in some case. An unreadable value therefore gives false even where the
                    // default above is true, as for MDEAUTOREFRESH and DIFFCAUSES.
                    if (userInit.TryGetParamValue("MDEFORMMAXIMIZED", out str_val))
                    {
                        bool.TryParse(str_val, out fMdeFormMaximized);
                    }
                    if (userInit.TryGetParamValue("TWODAYSCHECKED", out str_val))
                    {
                        bool.TryParse(str_val, out fTwoDaysChecked);
                    }
					if (userInit.TryGetParamValue("DIFFCAUSES", out str_val))
                    {
						bool.TryParse(str_val, out fDiffCauses);
                    }
                    if (userInit.TryGetParamValue("MDEAUTOREFRESH", out str_val))
                    {
                        bool.TryParse(str_val, out fMdeAutoRefresh);
                    }
                    if (userInit.TryGetParamValue("DISPLAYPIECES", out str_val))
                    {
                        bool.TryParse(str_val, out fDisplayPieces);
                    }
                    string[] strArr_val;
                    if (userInit.TryGetParamValue("CHECKEDEQUIPES", out strArr_val))
                    {
                        // Only overlapping positions are read: 3 stored values update flags 0 to 2
                        // and leave 3 to 6 true, while 9 stored values update all seven and the
                        // last two are ignored.
                        for (int i = 0; i < Math.Min(strArr_val.Length, fCheckedEquipes.Length); i++)
                        {
                            bool.TryParse(strArr_val[i], out fCheckedEquipes[i]);
                        }
                    }
                    if (userInit.TryGetParamValue("DEMO", out str_val))
                    {
                        bool.TryParse(str_val, out fDemo);
                    }

                    if (userInit.TryGetParamValue("REFERENCEDATEDBDEMO", out str_val))
                    {
                        // On unreadable text DateTime.TryParse stores DateTime.MinValue, replacing
                        // the built-in reference date.
                        DateTime.TryParse(str_val, out fReferenceDateDbDemo);
                    }

                    /// Récupération des tailles et des positions des fenêtres / onglets
                    try//  MDE Form
                    {
                        // The four MDE values are used together. If any read or int.Parse throws,
                        // the form is marked maximized instead, and values parsed before the
                        // failure stay in their fields. This inner catch keeps the outer handler
                        // from stopping the remaining keys.
                        userInit.GetParamValue("MDEFORMTOP", out str_val); fMdeFormTop = int.Parse(str_val);
                        userInit.GetParamValue("MDEFORMLEFT", out str_val); fMdeFormLeft = int.Parse(str_val);
                        userInit.GetParamValue("MDEFORMHEIGHT", out str_val); fMdeFormHeight = int.Parse(str_val);
                        userInit.GetParamValue("MDEFORMWIDTH", out str_val); fMdeFormWidth = int.Parse(str_val);
                    }
                    catch
                    {
                        fMdeFormMaximized = true;
                    }
                    try//  DB Form
                    {
                        // Same all-or-maximized rule for the database form.
                        userInit.GetParamValue("DBFORMTOP", out str_val); fDbFormTop = int.Parse(str_val);
                        userInit.GetParamValue("DBFORMLEFT", out str_val); fDbFormLeft = int.Parse(str_val);
                        userInit.GetParamValue("DBFORMHEIGHT", out str_val); fDbFormHeight = int.Parse(str_val);
                        userInit.GetParamValue("DBFORMWIDTH", out str_val); fDbFormWidth = int.Parse(str_val);
                    }
                    catch
                    {
                        fDbFormMaximized = true;
                    }
                    //  FormTEMButtons
                    fFormTEMButtonsTop = 100;
                    fFormTEMButtonsLeft = 100;
                    fFormTEMButtonsWidth = 1179;
                    fFormTEMButtonsHeight = 140;
                    // Each key is optional, but int.Parse throws on a present non-numeric value.
                    // The outer handler catches it and ends reading with a Minor error, before the
                    // filter type below is reached.
                    if (userInit.TryGetParamValue("FORMTEMBUTTONSTOP", out str_val)) fFormTEMButtonsTop = int.Parse(str_val);
                    if (userInit.TryGetParamValue("FORMTEMBUTTONSLEFT", out str_val)) fFormTEMButtonsLeft = int.Parse(str_val);
                    if (userInit.TryGetParamValue("FORMTEMBUTTONSWIDTH", out str_val)) fFormTEMButtonsWidth = int.Parse(str_val);
                    if (userInit.TryGetParamValue("FORMTEMBUTTONSHEIGHT", out str_val)) fFormTEMButtonsHeight = int.Parse(str_val);

                    //  Formdetail
                    fFormDetailFilterType = FilterType.Consolid;
                    // Enum.TryParse accepts the member name written by the FormDetailFilterType
                    // setter; the local is only a target for it.
                    if (userInit.TryGetParamValue("FORMDETAILFILTERTYPE", out str_val))
                    {
                        FilterType filterType = FilterType.None;

                        if (Enum.TryParse<FilterType>(str_val, out filterType))
                            fFormDetailFilterType = filterType;

                    }
                }
                catch(Exception ex)
                {
                    // Appended rather than replaced, so messages from both files end up in one
                    // text.
                    fErrorMsg += ex.Message + "\r\n";
                    fErrorCode = ErrCode.Minor;
                }
            }
            else
            {
                // Without a user file, only PLANMOVABLE is written through userInit, and every
                // other setting keeps its default.
                userInit.SetParamValue("PLANMOVABLE", fPlanMovable.ToString());
            }
        }

        //______________________________________________________________________________
        //  GetPluginParams
        //______________________________________________________________________________
        private void GetPluginParams()
        {
            // Built even when the shared INI is missing; nothing here checks that the language
            // file exists.
            fLangFilePath = generalConfigPath + "\\" + fPluginName + "Lang.txt";
            string str_val;
            try
            {
                // Failing to open the shared file or read CULTUREINFO is fatal. A culture name the
                // CultureInfo constructor rejects throws and lands in the catch below.
                pluginInit = new Init(generalConfigPath + "\\" + fPluginName + ".ini");
                if (pluginInit.FileExists)
                {
                    pluginInit.GetParamValue("CULTUREINFO", out str_val);
                    fCulture = new CultureInfo(str_val, true);
                }
                else
                {
                    fErrorMsg += "File " + generalConfigPath + "\\" + fPluginName + ".ini doesn't exists !\r\n";
                    fErrorCode = ErrCode.Fatal;
                }
            }
            catch(Exception ex)
            {
                fErrorMsg += ex.Message + "\r\n";
                fErrorCode = ErrCode.Fatal;
            }

            // default parameters
            fDebug = false;
            // Defaults are assigned after the file check and before the Fatal test, so every
            // property has a value even when the shared file could not be used.
            fMachinePadding = new int[4] { 10, 30, 10, 30 };
            fBaloons = false;
            fGrille = 5;
            fTemMdeDesignerBackColor = Color.FromArgb(-31);
            fShowMenuCode0 = true;
            fProductionT1AvecCause = false;
            fMaintenanceOperationCode = 6;
            fChartAxisLabelStyleFormat = "{0.0}h";
            fRightLevelTemButtonsAccess = 3;
            fAutoCloseTemButtonsDialog = false;
            fTrsGarbagePerCent = false; 

            // A Fatal state skips the whole block; a Minor state left by the user file does not.
            if (fErrorCode != ErrCode.Fatal)
            {
                try
                {
                    //  plugin paramters
                    int i_val;
                    // DEBUG, MACHINEIMGPADDING, BALOONS and GRILLE are read with GetParamValue
                    // rather than TryGetParamValue. Any exception there ends this block with a
                    // Minor error and leaves all later keys at their defaults.
                    pluginInit.GetParamValue("DEBUG", out str_val);
                    fDebug = (str_val.ToUpper() == "TRUE");
                    string[] strArr;
                    pluginInit.GetParamValue("MACHINEIMGPADDING", out strArr);
                    // Entries map to padding positions in order. A non-numeric entry becomes 0,
                    // and fewer than four entries leave the remaining defaults in place.
                    for (int i = 0; i < strArr.Length; i++)
                    {
                        int.TryParse(strArr[i], out fMachinePadding[i]);
                    }
                    pluginInit.GetParamValue("BALOONS", out str_val);
                    fBaloons = (str_val.ToUpper() == "TRUE");
                    pluginInit.GetParamValue("GRILLE", out str_val);
                    // TryParse writes 0 on failure, so the fallback restores 5.
                    if (!int.TryParse(str_val, out fGrille))
                    {
                        fGrille = 5;
                    }
                    if (pluginInit.TryGetParamValue("TEMMDEDESIGNERBACKCOLOR", out str_val))
                    {
                        if (int.TryParse(str_val, out i_val))
                        {
                            fTemMdeDesignerBackColor = Color.FromArgb(i_val);
                        }
                    }
                    if (pluginInit.TryGetParamValue("SHOWMENUCODE0", out str_val))
                    {
                        fShowMenuCode0 = (str_val.ToUpper() == "TRUE");
                    }
                    if (pluginInit.TryGetParamValue("PRODUCTIONT1AVECCAUSE", out str_val))
                    {
                        fProductionT1AvecCause = (str_val.ToUpper() == "TRUE");
                    }
                    if (pluginInit.TryGetParamValue("MAINTENANCEOPERATIONCODE", out str_val))
                    {
                        if (int.TryParse(str_val, out i_val))
                        {
                            fMaintenanceOperationCode = i_val;
                        }
                    }
                    if (pluginInit.TryGetParamValue("DNCNET4715APP", out str_val))
                    {
                        fDncnet4715App = str_val;
                    }
                    if (pluginInit.TryGetParamValue("CHARTAXISLABELSTYLEFORMAT", out str_val))
                    {
                        fChartAxisLabelStyleFormat = str_val;
                    }
                    if (pluginInit.TryGetParamValue("RIGHTLEVELTEMBUTTONSACCESS", out str_val))
                    {
                        if (int.TryParse(str_val, out i_val))
                        {
                            fRightLevelTemButtonsAccess = i_val;
                        }
                    }
                    if (pluginInit.TryGetParamValue("AUTOCLOSETEMBUTTONSDIALOG", out str_val))
                    {
                        fAutoCloseTemButtonsDialog = (str_val.ToUpper() == "TRUE");
                    }
                    // EPPLUS in any case selects EPPlus, and any other text or an empty value
                    // selects Excel. When the key is absent, the field keeps the enum's default
                    // value.
                    if (pluginInit.TryGetParamValue("GENERATIONEXPORTTYPE", out str_val))
                    {
                        if (!string.IsNullOrEmpty(str_val))
                        {
                            switch (str_val.ToUpperInvariant())
                            {
                                case "EPPLUS":
                                    fGenerationExportType = ExportationType.EPPlus;
                                    break;

                                default:
                                    fGenerationExportType = ExportationType.Excel;
                                    break;
                            }
                        }
                        else
                        {
                            fGenerationExportType = ExportationType.Excel;
                        }
                    }
                    if (pluginInit.TryGetParamValue("TRSGARBAGEPERCENT", out str_val))
                    {
                        fTrsGarbagePerCent = (str_val.ToUpper() == "TRUE");
                    }

                    // The two-digit format gives keys MDELOGSEXCEL01 to MDELOGSEXCEL05. Example:
                    // Stops,Stop log under MDELOGSEXCEL03 fills slot 2 with (Stops, Stop log);
                    // Stops,Stop,log splits into three parts and gives two empty strings.
                    for (int i = 1; i <= 5; i++)
                    {
                        string onglet = string.Empty;
                        string title = string.Empty;
                        string param = string.Format("MDELOGSEXCEL{0:00}", i);
                        if (pluginInit.TryGetParamValue(param, out str_val))
                        {
                            string[] vals = str_val.Split(',');
                            if (vals.Length.Equals(2))
                            {
                                onglet = vals[0];
                                title = vals[1];
                            }                               
                        }
                        // Every slot the loop reaches gets a tuple, empty if the key was missing
                        // or malformed. Slots stay null only when this loop is not reached.
                        fMdeLogsExcelArray[i - 1] = new Tuple<string, string>(onglet, title);
                    }
                }
                catch(Exception ex)
                {
                    fErrorMsg += ex.Message + "\r\n";
                    fErrorCode = ErrCode.Minor;
                }
            }
        }
    }
}
