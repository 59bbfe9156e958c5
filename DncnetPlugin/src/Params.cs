/*
 * Loads the plugin's settings from two ini files and exposes them as properties. The per-user file
 * sits in the user data folder and holds layout, search and editor choices. The shared file sits
 * in the general config folder and holds read-only options such as print headers, document
 * templates and rights levels. The constructor resets the error state, reads the user file, then
 * reads the shared file; problems are added to ErrorMsg and raise ErrorCode, with Minor for the
 * user file and Fatal when the shared file cannot be opened. Writable user settings pass each new
 * value straight back to the user Init under a fixed upper-case key, and the loader reads the same
 * keys back.
 */
#region using

using System;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using syreTix;
using Microsoft.Win32;

#endregion

namespace DncnetPlugin
{
    /// <summary>
    /// The constructor fills every field. Persisting setters call userInit, which GetUserParams
    /// creates, so they must not be used before construction has finished.
    /// </summary>
    internal class Params
    {
        #region Variables
 
        /// <summary>
        /// Per-user settings store, named after the plugin inside the user data path; both the
        /// loader and the persisting setters go through it.
        /// </summary>
        private Init userInit;
        /// <summary>
        /// Shared settings store; stays null if its constructor throws, and that case is marked
        /// Fatal so no later read touches it.
        /// </summary>
        private Init pluginInit;
        /// <summary>
        /// Filled only by GetBdenetParams, from a file under BinDir.
        /// </summary>
        private Init bdenetInit;
        private string userDataPath;
        private string generalConfigPath;

        private bool fDebug;
        string fStartupPath;
        string fPluginName;
        /// <summary>
        /// Collects one message per failure, each ending in CRLF, so several problems can be
        /// reported together.
        /// </summary>
        string fErrorMsg;
        /// <summary>
        /// Raised to Minor for user-file read failures and to Fatal when the shared file is missing
        /// or cannot be opened.
        /// </summary>
        ErrCode fErrorCode;
        string fBinDir;
        string fDataDir;
        string fLangFilePath;
        string fMergeExePath;
        private string fJobFtpUri;
        string fEditExePath;
        int fMaxIsoLines;
        int fMaxDblLines;
        /// <summary>
        /// Extensions without a leading dot; replaced as a whole array when the shared file has
        /// IMGEXTENSIONS.
        /// </summary>
        string[] fImgExtensions;
        private bool fShowAllDoubleFiles;
        bool fReadIdentLineFormat;

        private bool fEditorIsDncnetEdit;
        private bool fPotToArchiveFileCopy;
        private int fSplitterMain;
        private int fSplitterTop;
        private int fSplitterFiles;
        private int fFilesTabIndex;
        private int fChangeOpacity;
        private bool fRespectCase;
        private bool fWholeWord;
        private bool fSearchInProg;
        private bool fSearchInIdent;
        private bool fSearchInNote;
        private bool fSearchInArchive;
        /// <summary>
        /// Kept as a long, so it is parsed with long.TryParse and written back as a long.
        /// </summary>
        private long fScanMaxLines;
        /// <summary>
        /// Neither read from nor written to the user file; it lives in memory only.
        /// </summary>
        private Point fFormSearchInPotLocation;
        private int fFontSize;

        string fPrintHeaderLeft;
        string fPrintHeaderMiddle;
        string fPrintHeaderRight;
        string fPrintFooterLeft;
        string fPrintFooterMiddle;
        string fPrintFooterRight;

        string fIsoDocTemplate;
        string fIsoDocFilename;
        string fIsoDocTbDecoWorkingDir;
        string fIsoDocTbDecoModelName;
        string fIsoDocTbDecoArchiveDir;
        bool fIsoDocTbDecoHistory;

        string fTbDecoParamsFileName;

        private bool fShowHistoricAccessLog;            // used to know if historic access log must be shown

        int fSelectionHistoricDataShow;

        private bool fSetIndicesDuringCopyAsc;
        private bool fSetIndicesDuringCopyDesc;
        private bool fSetIndicesDuringMoveAsc;
        private bool fSetIndicesDuringMoveDesc;
        private bool fShowAllMessages;

        /// <summary>
        /// Only 1 to 3 are accepted from the shared file; anything else falls back to 1.
        /// </summary>
        private int fDeleteFileRightLevel;

        private bool fShowAlphanumericFileIndexes;
        /// <summary>
        /// Only LARGE or STRICT can be loaded; other text keeps LARGE.
        /// </summary>
        private SearchHistoricOptions fSearchHistoricType;
        private bool fFullViewMode;

        /// <summary>
        /// Never negative once loaded, because negative file values are clamped to 0.
        /// </summary>
        private int fSizeLimitBeforeDisplayMessage;

        private int fCorrection3DDoubleMode;
        private int fArticlePosition;
        private int fRightLevelForCorrection3D;
        
        //Lock file
        private bool fRequestReasonToLockFile;

        #endregion

        #region properties

        public bool Debug
        {
            get { return fDebug; }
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
            // Unlike most writable properties, BinDir and DataDir are not written back to the user
            // file.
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
        public string MergeExePath
        {
            get { return fMergeExePath; }
        }
        public string JobFtpUri
        {
            get { return fJobFtpUri; }
        }
        public string EditExePath
        {
            get { return fEditExePath; }
            // Writes to the field and records the value in the user Init under EDITEXEPATH, the
            // key GetUserParams reads back; GetUserParams also calls this setter to persist
            // fallback editors.
            set
            {
                fEditExePath = value;
                userInit.SetParamValue("EDITEXEPATH", fEditExePath);
            }
        }
        public bool EditorIsDncnetEdit
        {
            get { return fEditorIsDncnetEdit; }
            // Stored as the text form of the bool ("True"/"False"), which bool.TryParse accepts
            // when it is read back.
            set
            {
                fEditorIsDncnetEdit = value;
                userInit.SetParamValue("EDITORISDNCNETEDIT", fEditorIsDncnetEdit.ToString());
            }
        }
        public int MaxIsoLines
        {
            get { return fMaxIsoLines; }
        }
        public int MaxDblLines
        {
            get { return fMaxDblLines; }
        }
        public string[] ImgExtensions
        {
            get { return fImgExtensions; }
        }
        public bool ShowAllDoubleFiles
        {
            get { return fShowAllDoubleFiles; }
        }
        public bool ReadIdentLineFormat
        {
            get { return fReadIdentLineFormat; }
        }
        public int SplitterMain
        {
            get { return fSplitterMain; }
            // The splitter setters each persist under their own key; a value that does not parse
            // on the next load falls back to 500, 800 or 200.
            set
            {
                fSplitterMain = value;
                userInit.SetParamValue("SPLITTERMAIN", fSplitterMain.ToString());
            }
        }
        public int SplitterTop
        {
            get { return fSplitterTop; }
            set
            {
                fSplitterTop = value;
                userInit.SetParamValue("SPLITTERTOP", fSplitterTop.ToString());
            }
        }
        public int SplitterFiles
        {
            get { return fSplitterFiles; }
            set
            {
                fSplitterFiles = value;
                userInit.SetParamValue("SPLITTERFILES", fSplitterFiles.ToString());
            }
        }
        public int FilesTabIndex
        {
            get { return fFilesTabIndex; }
            set
            {
                fFilesTabIndex = value;
                userInit.SetParamValue("FILESTABINDEX", fFilesTabIndex.ToString());
            }
        }

        internal int ChangeOpacity
        {
            get { return fChangeOpacity; }
            // Persisted under MDECHANGEOPACITY rather than a key that matches the property name,
            // and the loader reads that same key.
            set
            {
                fChangeOpacity = value;
                userInit.SetParamValue("MDECHANGEOPACITY", fChangeOpacity.ToString());
            }
        }
        internal bool RespectCase
        {
            get { return fRespectCase; }
            set
            {
                fRespectCase = value;
                userInit.SetParamValue("RESPECTCASE", fRespectCase.ToString());
            }
        }
        internal bool WholeWord
        {
            get { return fWholeWord; }
            set
            {
                fWholeWord = value;
                userInit.SetParamValue("WHOLEWORD", fWholeWord.ToString());
            }
        }
        internal bool SearchInProg
        {
            get { return fSearchInProg; }
            set
            {
                fSearchInProg = value;
                userInit.SetParamValue("SEARCHINPROG", fSearchInProg.ToString());
            }
        }
        internal bool SearchInIdent
        {
            get { return fSearchInIdent; }
            set
            {
                fSearchInIdent = value;
                userInit.SetParamValue("SEARCHINIDENT", fSearchInIdent.ToString());
            }
        }
        internal bool SearchInNote
        {
            get { return fSearchInNote; }
            set
            {
                fSearchInNote = value;
                userInit.SetParamValue("SEARCHINNOTE", fSearchInNote.ToString());
            }
        }
        internal bool SearchInArchive
        {
            get { return fSearchInArchive; }
            set
            {
                fSearchInArchive = value;
                userInit.SetParamValue("SEARCHINARCHIVE", fSearchInArchive.ToString());
            }
        }
        internal long ScanMaxLines
        {
            get { return fScanMaxLines; }
            // Zero is written as "0", which loads back as 0, the loader's default.
            set
            {
                fScanMaxLines = value;
                userInit.SetParamValue("SCANMAXLINES", fScanMaxLines.ToString());
            }
        }
        internal Point FormSearchInPotLocation
        {
            get { return fFormSearchInPotLocation; }
            // The setter only updates memory, so the location is not kept across instances.
            set { fFormSearchInPotLocation = value; }
        }
        internal int FontSize
        {
            get { return fFontSize; }
            // Written as a plain integer; on load a present but malformed value leaves 0, not the
            // default of 10.
            set
            {
                fFontSize = value;
                userInit.SetParamValue("FONTSIZE", fFontSize.ToString());
            }
        }
        internal bool PotToArchiveFileCopy
        {
            get { return fPotToArchiveFileCopy; }
            set
            {
                fPotToArchiveFileCopy = value;
                userInit.SetParamValue("POTTOARCHIVEFILECOPY", fPotToArchiveFileCopy.ToString());
            }
        }
        public string PrintHeaderLeft
        {
            get { return fPrintHeaderLeft; }
        }
        public string PrintHeaderMiddle
        {
            get { return fPrintHeaderMiddle; }
        }
        public string PrintHeaderRight
        {
            get { return fPrintHeaderRight; }
        }
        public string PrintFooterLeft
        {
            get { return fPrintFooterLeft; }
        }
        public string PrintFooterMiddle
        {
            get { return fPrintFooterMiddle; }
        }
        public string PrintFooterRight
        {
            get { return fPrintFooterRight; }
        }
        public string IsoDocTemplate
        {
            get { return fIsoDocTemplate; }
        }
        public string IsoDocFilename
        {
            get { return fIsoDocFilename; }
        }
        public string IsoDocTbDecoWorkingDir
        {
            get { return fIsoDocTbDecoWorkingDir; }
        }
        public string IsoDocTbDecoModelName
        {
            get { return fIsoDocTbDecoModelName; }
        }
        public string IsoDocTbDecoArchiveDir
        {
            get { return fIsoDocTbDecoArchiveDir; }
        }
        public bool IsoDocTbDecoHistory
        {
            get { return fIsoDocTbDecoHistory; }
        }
        public string TbDecoParamsFileName
        {
            get { return fTbDecoParamsFileName; }
        }
        internal bool FullViewMode
        {
            get { return fFullViewMode; }
            set
            {
                fFullViewMode = value;
                userInit.SetParamValue("FULLVIEWMODE", fFullViewMode.ToString());
            }
        }
        public bool ShowHistoricAccessLog
        {
            get { return fShowHistoricAccessLog; }
        }
        internal int SelectionHistoricDataShow
        {
            get { return fSelectionHistoricDataShow; }
            // Persisted under SETHISTORICDATASHOW, the same key the loader reads.
            set
            {
                fSelectionHistoricDataShow = value;
                userInit.SetParamValue("SETHISTORICDATASHOW", fSelectionHistoricDataShow.ToString());
            }
        }
        public bool SetIndicesDuringCopyAsc
        {
            get { return fSetIndicesDuringCopyAsc; }
        }
        public bool SetIndicesDuringCopyDesc
        {
            get { return fSetIndicesDuringCopyDesc; }
        }
        public bool SetIndicesDuringMoveAsc
        {
            get { return fSetIndicesDuringMoveAsc; }
        }
        public bool SetIndicesDuringMoveDesc
        {
            get { return fSetIndicesDuringMoveDesc; }
        }
        public bool ShowAllMessages
        {
            get { return fShowAllMessages; }
        }
        public int DeleteFileRightLevel
        {
            get { return fDeleteFileRightLevel; }
        }
        public bool ShowAlphanumericFileIndexes
        {
            get { return fShowAlphanumericFileIndexes; }
        }
        public SearchHistoricOptions SearchHistoricType
        {
            get { return fSearchHistoricType; }
        }
        /// <summary>
        /// The property name is spelled with three s's while the field uses two; callers must use
        /// the property's spelling.
        /// </summary>
        public int SizeLimitBeforeDisplayMesssage
        {
            get { return fSizeLimitBeforeDisplayMessage; }
        }
        public int Correction3DDoubleMode
        {
            get { return fCorrection3DDoubleMode; }
        }
        public int ArticlePosition
        {
            get { return fArticlePosition; }
        }
        public int RightLevelForCorrection3D
        {
            get { return fRightLevelForCorrection3D; }
        }
        public bool RequestReasonToLockFile
        {
            get { return fRequestReasonToLockFile; }
        }
        #endregion

        #region Public
        /// <summary>
        /// Only stores the two folders; InitParams does all the reading, so a constructed instance
        /// is fully loaded and ErrorCode shows whether loading succeeded.
        /// </summary>
        public Params(string aUserDataPath, string aGeneralConfigPath)
        {
            userDataPath = aUserDataPath;
            generalConfigPath = aGeneralConfigPath;
            InitParams();
        }
        /// <summary>
        /// Upper-cases the name so free-form keys follow the same casing as the fixed keys the
        /// properties use; "fontSize" and "FONTSIZE" reach the same entry.
        /// </summary>
        public void SetUserParam(string name , string value)
        {
            userInit.SetParamValue(name.ToUpper(), value);
        }
        public string GetUserParam(string name)
        {
            // The empty initializer is always replaced, because TryGetParamValue must assign its
            // out argument; the method returns whatever Init outputs for a missing key.
            string userParam = "";
            // The found/not-found result is ignored, so callers cannot tell a missing key from one
            // Init reports as empty.
            userInit.TryGetParamValue(name.ToUpper(), out userParam);
            return userParam;
        }
        #endregion

        #region private
        /// <summary>
        /// Order matters: the startup path and plugin name are needed first because both ini file
        /// names and the editor search are built from them.
        /// </summary>
        private void InitParams()
        {
            // Taken from the executing assembly's location, so it is the plugin DLL's folder and
            // not the host program's.
            fStartupPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location); ;
            fPluginName = Path.GetFileNameWithoutExtension(Assembly.GetExecutingAssembly().Location);

            // The error state is reset here because both loaders only append to the message and
            // raise the code.
            fErrorMsg = "";
            fErrorCode = ErrCode.None;

            // The user file is read before the shared file, so a Minor code from the user file can
            // later be overwritten by Fatal or Minor from the shared file, while the messages of
            // both are kept.
            GetUserParams();
            GetPluginParams();
        }
        /// <summary>
        /// Sets every user default first and then, if the file exists, replaces them with stored
        /// values; if it does not exist, it writes an initial editor choice instead.
        /// </summary>
        private void GetUserParams()
        {
            // Example: user data path C:\Users\U\Data and plugin DncnetPlugin give
            // C:\Users\U\Data\DncnetPlugin.ini.
            userInit = new Init(userDataPath + "\\" + fPluginName + ".ini");
            fEditorIsDncnetEdit = true;
            fSplitterFiles = 200;
            fSplitterMain = 500;
            fSplitterTop = 800;
            fChangeOpacity = 70;
            fRespectCase = false;
            fWholeWord = false;
            fSearchInProg = true;
            fSearchInIdent = false;
            fSearchInNote = false;
            fSearchInArchive = false;
            fScanMaxLines = 0; //all by default
            // Both coordinates are int.MinValue, a value no real screen position takes, which
            // callers can test for.
            fFormSearchInPotLocation = new System.Drawing.Point(int.MinValue, int.MinValue);
            fFontSize = 10;

            //Pot to archive file copy
            fPotToArchiveFileCopy = false;


            //bra selection histo data
            fSelectionHistoricDataShow = 0;


            // Every parse below is an out assignment, so even a read that fails overwrites the
            // default set above, unless the code restores it.
            if (userInit.FileExists)
            {
                // Any exception stops the remaining reads, so settings after the failing key keep
                // their defaults; the failure is recorded as Minor.
                try
                {
                    string tmpStr;
                    userInit.TryGetParamValue("EDITORISDNCNETEDIT", out tmpStr);
                    // When the text does not parse, bool.TryParse writes false, so a missing entry
                    // turns off the true default set above.
                    bool.TryParse(tmpStr, out fEditorIsDncnetEdit);
                    userInit.TryGetParamValue("EDITEXEPATH", out fEditExePath);
                    // Runs only when no editor path was stored, to pick a fallback.
                    if (string.IsNullOrEmpty(fEditExePath))
                    {
                        if (fEditorIsDncnetEdit)
                        {
                            //DncnetEdit default path
                            OperatingSystem osInfo = Environment.OSVersion;
                            // The registry lookup is tried only on the 9x line or NT before
                            // version 6; on later Windows the path stays as it was read.
                            if (osInfo.Platform == PlatformID.Win32Windows || (osInfo.Platform == PlatformID.Win32NT && osInfo.Version.Major < 6))
                            {
                                try
                                {
                                    RegistryKey myKey = Registry.LocalMachine;
                                    RegistryKey subKey = myKey.OpenSubKey(@"SOFTWARE\ICAM\DncnetEdit");
                                    // The stored Path value is joined directly to the file name,
                                    // so it must end with a separator. If the key is missing,
                                    // OpenSubKey returns null, the call on it throws, and the
                                    // catch supplies a bare file name.
                                    fEditExePath = subKey.GetValue("Path").ToString() + "DncnetEdit.exe";
                                    subKey.Close();
                                    myKey.Close();
                                }
                                catch (Exception)
                                {
                                    // Only the field is set here, so this fallback is not written
                                    // to the user file.
                                    fEditExePath = "DncnetEdit.exe";
                                }

                            }
                        }
                        else
                        {
                            // Goes through the property, so the Notepad path is also persisted;
                            // the %windir% variable is left unexpanded in the stored text.
                            EditExePath = "%windir%\\system32\\notepad.exe";
                        }
                    }
                    userInit.TryGetParamValue("SPLITTERMAIN", out tmpStr);
                    // When parsing fails, TryParse writes 0, so the default is put back.
                    if (!int.TryParse(tmpStr, out fSplitterMain))
                    {
                        fSplitterMain = 500;
                    }
                    userInit.TryGetParamValue("SPLITTERTOP", out tmpStr);
                    if (!int.TryParse(tmpStr, out fSplitterTop))
                    {
                        fSplitterTop = 800;
                    }
                    userInit.TryGetParamValue("SPLITTERFILES", out tmpStr);
                    if (!int.TryParse(tmpStr, out fSplitterFiles))
                    {
                        fSplitterFiles = 200;
                    }
                    userInit.TryGetParamValue("FILESTABINDEX", out tmpStr);
                    // No fallback: a missing or bad value leaves tab index 0.
                    int.TryParse(tmpStr, out fFilesTabIndex);
                    userInit.TryGetParamValue("MDECHANGEOPACITY", out tmpStr);
                    if (!int.TryParse(tmpStr, out fChangeOpacity))
                    {
                        fChangeOpacity = 70;
                    }
                    userInit.TryGetParamValue("RESPECTCASE", out tmpStr);
                    bool.TryParse(tmpStr, out fRespectCase);
                    userInit.TryGetParamValue("WHOLEWORD", out tmpStr);
                    bool.TryParse(tmpStr, out fWholeWord);
                    userInit.TryGetParamValue("SEARCHINPROG", out tmpStr);
                    // Reset to true on failure because TryParse would otherwise leave false.
                    if (!bool.TryParse(tmpStr, out fSearchInProg))
                    {
                        fSearchInProg = true;
                    }
                    userInit.TryGetParamValue("SEARCHINIDENT", out tmpStr);
                    bool.TryParse(tmpStr, out fSearchInIdent);
                    userInit.TryGetParamValue("SEARCHINNOTE", out tmpStr);
                    bool.TryParse(tmpStr, out fSearchInNote);
                    userInit.TryGetParamValue("SEARCHINARCHIVE", out tmpStr);
                    bool.TryParse(tmpStr, out fSearchInArchive);
                    userInit.TryGetParamValue("SCANMAXLINES", out tmpStr);
                    // Text that does not parse gives 0, the same as the default, which means no
                    // limit.
                    long.TryParse(tmpStr, out fScanMaxLines);
                    // Only parsed when the key exists, so a missing key keeps size 10; a key that
                    // is present but malformed gives 0.
                    if (userInit.TryGetParamValue("FONTSIZE", out tmpStr))
                    {
                        int.TryParse(tmpStr, out fFontSize);
                    }

                    userInit.TryGetParamValue("POTTOARCHIVEFILECOPY", out tmpStr);
                    bool.TryParse(tmpStr, out fPotToArchiveFileCopy);

                    // Guarded the same way as FONTSIZE: the default 0 survives a missing key.
                    if (userInit.TryGetParamValue("SETHISTORICDATASHOW", out tmpStr))
                    {
                        int.TryParse(tmpStr, out fSelectionHistoricDataShow);                        
                    }

                    userInit.TryGetParamValue("FULLVIEWMODE", out tmpStr);
                    // No default is set for this field before the read, so a missing or malformed
                    // value leaves false.
                    bool.TryParse(tmpStr, out fFullViewMode);
                }
                catch (Exception ex)
                {
                    // Appends rather than replaces, so messages from earlier steps are kept.
                    fErrorMsg += ex.Message + "\r\n";
                    fErrorCode = ErrCode.Minor;
                }
            }
            else
            {
                // First run with no user file: the initial editor flag is recorded, then the
                // editor search decides the path.
                userInit.SetParamValue("EDITORISDNCNETEDIT", fEditorIsDncnetEdit.ToString());
                string dnceditPath;
                // If the editor is found, its path is persisted; otherwise Notepad is stored and
                // the flag is switched to false, and both are persisted through the property
                // setters.
                if (SearchForDncnetEditInstallation(out dnceditPath))
                {
                    EditExePath = dnceditPath;
                }
                else
                {
                    EditExePath = "%windir%\\system32\\notepad.exe";
                    EditorIsDncnetEdit = false;
                }
            }
        }
        /// <summary>
        /// Looks for the editor in three places and stops at the first hit: the parent of the
        /// plugin folder, then two 32-bit registry views, then the native registry key. It returns
        /// false with an empty path when none matches. Registry errors are swallowed so that the
        /// next place is still tried.
        /// </summary>
        public bool SearchForDncnetEditInstallation(out string path)
        {
            bool result = false;
            path = string.Empty;

            // Example: a StartupPath of C:\App\Plugins gives C:\App\DncnetEdit.exe.
            string dnceditPath = string.Format("{0}\\{1}", Directory.GetParent(StartupPath).FullName, "DncnetEdit.exe");
            if (System.IO.File.Exists(dnceditPath))
            {
                path = dnceditPath;
                result = true;
            }

            if (!result)
            {
                try
                {
                    RegistryKey localMachineKey = Registry.LocalMachine;
                    // The WOW6432Node view holds keys written by 32-bit installers on 64-bit
                    // Windows; the nested form is tried only when the first key is absent.
                    RegistryKey dnceditKey = localMachineKey.OpenSubKey(@"SOFTWARE\Wow6432Node\ICAM\DncnetEdit");
                    if (dnceditKey == null)
                    {
                        dnceditKey = localMachineKey.OpenSubKey(@"SOFTWARE\Wow6432Node\Wow6432Node\ICAM\DncnetEdit");
                    }

                    if (dnceditKey != null)
                    {
                        // A key without a Path value throws before path or result is set, so the
                        // catch leaves the search going on to the native key below.
                        path = dnceditKey.GetValue("Path").ToString() + "DncnetEdit.exe";
                        result = true;
                        dnceditKey.Close();
                    }
                    localMachineKey.Close();
                }
                catch (Exception)
                {
                }
            }

            if (!result)
            {
                try
                {
                    RegistryKey localMachineKey = Registry.LocalMachine;
                    // Last attempt: the native registry view, used on 32-bit systems or for 64-bit
                    // installs.
                    RegistryKey dnceditKey = localMachineKey.OpenSubKey(@"SOFTWARE\ICAM\DncnetEdit");
                    if (dnceditKey != null)
                    {
                        path = dnceditKey.GetValue("Path").ToString() + "DncnetEdit.exe";
                        result = true;
                        dnceditKey.Close();
                    }
                    localMachineKey.Close();
                }
                catch (Exception)
                {
                }
            }

            return result;
        }

        /// <summary>
        /// Opens the shared file, sets all plugin defaults, and overrides them from the file only
        /// when opening did not fail fatally. Required keys are read together under one try, and
        /// optional keys are read one by one with TryGetParamValue.
        /// </summary>
        private void GetPluginParams()
        {
            string tmpStr;

            // Example: config path C:\Cfg gives C:\Cfg\DncnetPluginLang.ini's sibling
            // C:\Cfg\DncnetPluginLang.txt; the path is built even when the ini is missing.
            fLangFilePath = generalConfigPath + "\\" + fPluginName + "Lang.txt";
            try
            {
                pluginInit = new Init(generalConfigPath + "\\" + fPluginName + ".ini");
                // A missing file is Fatal even though the Init object was created, so the reads
                // below are skipped.
                if (!pluginInit.FileExists)
                {
                    fErrorMsg = fErrorMsg + "File " + generalConfigPath + "\\" + fPluginName + ".ini doesn't exists !\r\n";
                    fErrorCode = ErrCode.Fatal;
                }
            }
            catch (Exception ex)
            {
                fErrorMsg = fErrorMsg + ex.Message + "\r\n";
                fErrorCode = ErrCode.Fatal;
            }

            // The defaults are assigned after the open check, so every property has a value even
            // when loading is Fatal.
            fDebug = false;
            fMergeExePath = "WinMerge.exe";
            fMaxIsoLines = 2000;
            fMaxDblLines = 200;
            fImgExtensions = new string[] { "jpg", "bmp", "gif", "ico", "png" };
            fShowAllDoubleFiles = false;
            fReadIdentLineFormat = false;
            fJobFtpUri = "ftp://{0}/O";

            fPrintHeaderLeft = string.Empty;
            fPrintHeaderMiddle = string.Empty;
            fPrintHeaderRight = string.Empty;
            fPrintFooterLeft = string.Empty;
            fPrintFooterMiddle = string.Empty;
            fPrintFooterRight = string.Empty;

            fIsoDocTemplate = string.Empty;
            fIsoDocFilename = string.Empty;
            fIsoDocTbDecoWorkingDir = string.Empty;
            fIsoDocTbDecoModelName = "TBDECOMODEL";
            fIsoDocTbDecoArchiveDir = ".\\ARCHIVES";
            fIsoDocTbDecoHistory = false;

            fTbDecoParamsFileName = "IcamTbDeco.ini";

            fShowHistoricAccessLog = true;            
            fSetIndicesDuringCopyAsc = false;
            fSetIndicesDuringCopyDesc = false;
            fSetIndicesDuringMoveAsc = false;
            fSetIndicesDuringMoveDesc = false;

            fShowAllMessages = false;

            //edit file
            fDeleteFileRightLevel = 1;

            fShowAlphanumericFileIndexes = false;

            fSearchHistoricType = SearchHistoricOptions.LARGE;

            fSizeLimitBeforeDisplayMessage = 1000;

            fCorrection3DDoubleMode = 0;
            fArticlePosition = 0;
            fRightLevelForCorrection3D = 1;

            //Requests
            fRequestReasonToLockFile = true;

            //If fatal, no need to read other params
            if (fErrorCode != ErrCode.Fatal)
            {
                // These use GetParamValue, not the Try form; an exception from any one of them
                // stops the rest of the block and downgrades the code to Minor, leaving later
                // required keys at their defaults.
                try
                {
                    pluginInit.GetParamValue("DEBUG", out tmpStr);
                    // Case-insensitive match on the exact word TRUE; any other text, including "1"
                    // or "yes", gives false.
                    fDebug = (tmpStr.ToUpper() == "TRUE");
                    pluginInit.GetParamValue("MERGEEXEPATH", out fMergeExePath);
                    pluginInit.GetParamValue("MAXISOLINES", out tmpStr);
                    // Reset to the default because a failed Int32.TryParse would leave 0.
                    if (!Int32.TryParse(tmpStr, out fMaxIsoLines))
                    {
                        fMaxIsoLines = 2000;
                    }
                    pluginInit.GetParamValue("MAXDBLLINES", out tmpStr);
                    if (!Int32.TryParse(tmpStr, out fMaxDblLines))
                    {
                        fMaxDblLines = 200;
                    }
                    // Uses Init's array overload, so the whole default extension list is replaced
                    // by what the file holds.
                    pluginInit.GetParamValue("IMGEXTENSIONS", out fImgExtensions);
                }
                catch (Exception ex)
                {
                    fErrorMsg = fErrorMsg + ex.Message + "\r\n";
                    fErrorCode = ErrCode.Minor;
                }

                // Optional keys are read from here on; a missing key keeps the default set above.
                if (pluginInit.TryGetParamValue("SHOWALLDOUBLEFILES", out tmpStr))
                {
                    fShowAllDoubleFiles = (tmpStr.ToUpper() == "TRUE");
                }
                if (pluginInit.TryGetParamValue("READIDENTLINEFORMAT", out tmpStr))
                {
                    fReadIdentLineFormat = (tmpStr.ToUpper() == "TRUE");
                }
                if (pluginInit.TryGetParamValue("JOBFTPURI", out tmpStr))
                {
                    fJobFtpUri = tmpStr;
                }
                if (pluginInit.TryGetParamValue("PRINTHEADERLEFT", out tmpStr))
                {
                    fPrintHeaderLeft = tmpStr;
                }
                if (pluginInit.TryGetParamValue("PRINTHEADERMIDDLE", out tmpStr))
                {
                    fPrintHeaderMiddle = tmpStr;
                }
                if (pluginInit.TryGetParamValue("PRINTHEADERRIGHT", out tmpStr))
                {
                    fPrintHeaderRight = tmpStr;
                }
                if (pluginInit.TryGetParamValue("PRINTFOOTERLEFT", out tmpStr))
                {
                    fPrintFooterLeft = tmpStr;
                }
                if (pluginInit.TryGetParamValue("PRINTFOOTERMIDDLE", out tmpStr))
                {
                    fPrintFooterMiddle = tmpStr;
                }
                if (pluginInit.TryGetParamValue("PRINTFOOTERRIGHT", out tmpStr))
                {
                    fPrintFooterRight = tmpStr;
                }
                if (pluginInit.TryGetParamValue("ISODOCTEMPLATE", out tmpStr))
                {
                    // Only Office document, Office template, text or PDF extensions are accepted,
                    // ignoring case: "iso.DOCX" is kept, while "iso.odt" leaves the template
                    // empty.
                    if (Path.GetExtension(tmpStr).Equals(".dot", StringComparison.CurrentCultureIgnoreCase)
                        || Path.GetExtension(tmpStr).Equals(".xlt", StringComparison.CurrentCultureIgnoreCase)
                        || Path.GetExtension(tmpStr).Equals(".doc", StringComparison.CurrentCultureIgnoreCase)
                        || Path.GetExtension(tmpStr).Equals(".docx", StringComparison.CurrentCultureIgnoreCase)
                        || Path.GetExtension(tmpStr).Equals(".xls", StringComparison.CurrentCultureIgnoreCase)
                        || Path.GetExtension(tmpStr).Equals(".xlsx", StringComparison.CurrentCultureIgnoreCase)
                        || Path.GetExtension(tmpStr).Equals(".txt", StringComparison.CurrentCultureIgnoreCase)
                        || Path.GetExtension(tmpStr).Equals(".pdf", StringComparison.CurrentCultureIgnoreCase))
                    {
                        fIsoDocTemplate = tmpStr;
                    }
                }
                if (pluginInit.TryGetParamValue("ISODOCFILENAME", out tmpStr))
                {
                    // The extension is dropped: "C:\Docs\iso.doc" is stored as "iso".
                    fIsoDocFilename = Path.GetFileNameWithoutExtension(tmpStr);
                }
                if (pluginInit.TryGetParamValue("ISODOCTBDECOWORKINGDIR", out tmpStr))
                {
                    fIsoDocTbDecoWorkingDir = tmpStr;
                }
                if (pluginInit.TryGetParamValue("ISODOCTBDECOMODELNAME", out tmpStr))
                {
                    // Also reduced to the bare name, so "TBDECOMODEL.xls" becomes "TBDECOMODEL".
                    fIsoDocTbDecoModelName = Path.GetFileNameWithoutExtension(tmpStr);
                }
                if (pluginInit.TryGetParamValue("ISODOCTBDECOARCHIVEDIR", out tmpStr))
                {
                    fIsoDocTbDecoArchiveDir = tmpStr;
                }
                if (pluginInit.TryGetParamValue("ISODOCTBDECOHISTORY", out tmpStr))
                {
                    fIsoDocTbDecoHistory = (tmpStr.ToUpper() == "TRUE");
                }

                if (pluginInit.TryGetParamValue("TBDECOPARAMSFILENAME", out tmpStr))
                {
                    fTbDecoParamsFileName = tmpStr;
                }

                if (pluginInit.TryGetParamValue("SHOWHISTORICACCESSLOG", out tmpStr))
                {
                    // Blank text counts as true here, so an empty entry keeps the log shown; only
                    // text other than TRUE turns it off.
                    fShowHistoricAccessLog = ((string.IsNullOrWhiteSpace(tmpStr)) || (tmpStr.ToUpper() == "TRUE"));
                }
                if (pluginInit.TryGetParamValue("SETINDICESDURINGCOPYASC", out tmpStr))
                {
                    // The opposite rule: blank text gives false. The same applies to the three
                    // keys below.
                    fSetIndicesDuringCopyAsc = ((!string.IsNullOrWhiteSpace(tmpStr)) && (tmpStr.ToUpper() == "TRUE"));
                }
                if (pluginInit.TryGetParamValue("SETINDICESDURINGCOPYDESC", out tmpStr))
                {
                    fSetIndicesDuringCopyDesc = ((!string.IsNullOrWhiteSpace(tmpStr)) && (tmpStr.ToUpper() == "TRUE"));
                }
                if (pluginInit.TryGetParamValue("SETINDICESDURINGMOVEASC", out tmpStr))
                {
                    fSetIndicesDuringMoveAsc = ((!string.IsNullOrWhiteSpace(tmpStr)) && (tmpStr.ToUpper() == "TRUE"));
                }
                if (pluginInit.TryGetParamValue("SETINDICESDURINGMOVEDESC", out tmpStr))
                {
                    fSetIndicesDuringMoveDesc = ((!string.IsNullOrWhiteSpace(tmpStr)) && (tmpStr.ToUpper() == "TRUE"));
                }

                if (pluginInit.TryGetParamValue("SHOWALLMESSAGES", out tmpStr))
                {
                    // Blank text keeps the current value (false); otherwise the value is an exact
                    // case-insensitive match with TRUE.
                    fShowAllMessages = string.IsNullOrWhiteSpace(tmpStr) ? fShowAllMessages : tmpStr.Equals("TRUE", StringComparison.OrdinalIgnoreCase);
                }

                if (pluginInit.TryGetParamValue("DELETEFILERIGHTLEVEL", out tmpStr))
                {
                    // Text that does not parse falls back to 1 because TryParse would write 0.
                    if (!Int32.TryParse(tmpStr, out fDeleteFileRightLevel))
                    {
                        fDeleteFileRightLevel = 1;
                    }

                    // Keeps the level within 1 to 3: "5" and "0" both become 1.
                    if ((1 > fDeleteFileRightLevel) || (3 < fDeleteFileRightLevel))
                    {
                        fDeleteFileRightLevel = 1;
                    }
                }


                if (pluginInit.TryGetParamValue("SHOWALPHANUMERICFILEINDEXES", out tmpStr))
                {
                    fShowAlphanumericFileIndexes = (tmpStr.ToUpper() == "TRUE");
                }

                if (pluginInit.TryGetParamValue("SEARCHHISTORICOPTIONS", out tmpStr))
                {
                    // Compared with the enum member names, ignoring case, so "strict" selects
                    // STRICT; any other text keeps LARGE.
                    if (SearchHistoricOptions.LARGE.ToString().Equals(tmpStr, StringComparison.OrdinalIgnoreCase))
                    {
                        fSearchHistoricType = SearchHistoricOptions.LARGE;
                    }
                    else if (SearchHistoricOptions.STRICT.ToString().Equals(tmpStr, StringComparison.OrdinalIgnoreCase))
                    {
                        fSearchHistoricType = SearchHistoricOptions.STRICT;
                    }
                }

                int tmpSizeLimitBeforeDisplayMessage;
                // The value is parsed into a local so that bad text leaves the default 1000
                // instead of 0.
                if (pluginInit.TryGetParamValue("SIZELIMITBEFOREDISPLAYMESSAGE", out tmpStr)
                    && int.TryParse(tmpStr, out tmpSizeLimitBeforeDisplayMessage))
                {
                    // Negative limits are clamped: "-20" is stored as 0.
                    if (tmpSizeLimitBeforeDisplayMessage < 0)
                    {
                        tmpSizeLimitBeforeDisplayMessage = 0;
                    }
                    fSizeLimitBeforeDisplayMessage = tmpSizeLimitBeforeDisplayMessage;
                }



                int tmpCorrection3DDoubleMode;
                //Mode de correction3D 
                if (pluginInit.TryGetParamValue("CORRECTION3DDOUBLEMODE", out tmpStr) 
                    && int.TryParse(tmpStr, out tmpCorrection3DDoubleMode))
                {
                    if (tmpCorrection3DDoubleMode < 0)
                    {
                        tmpCorrection3DDoubleMode = 0;
                    }
                    fCorrection3DDoubleMode = tmpCorrection3DDoubleMode;
                }

                int tmpArticlePosition;
                // Position de L'article
                if (pluginInit.TryGetParamValue("ARTICLEPOSITION", out tmpStr)
                    && int.TryParse(tmpStr, out tmpArticlePosition))
                {
                    if (tmpArticlePosition < 0)
                    {
                        tmpArticlePosition = 0;
                    }
                    fArticlePosition = tmpArticlePosition;
                }

                int tmpRightLevelForCorrection3D;
                if (pluginInit.TryGetParamValue("RIGHTLEVELFORCORRECTION3D", out tmpStr)
                    && int.TryParse(tmpStr, out tmpRightLevelForCorrection3D))
                {
                    if (tmpRightLevelForCorrection3D < 0)
                    {
                        tmpRightLevelForCorrection3D = 0;
                    }
                    fRightLevelForCorrection3D = tmpRightLevelForCorrection3D;
                }

                //Demander la raison pour verrouiller le fichier
                bool tmpRequestReasonToLockFile;
                if (pluginInit.TryGetParamValue("REQUESTREASONTOLOCKFILE", out tmpStr)
                    && bool.TryParse(tmpStr, out tmpRequestReasonToLockFile))
                {
                    fRequestReasonToLockFile = tmpRequestReasonToLockFile;
                }
            }
        }
        /// <summary>
        /// Opens bdenet.ini in the BinDir folder, so BinDir must be set before calling it. The two
        /// extra flags are passed to Init unchanged, and a failure to open is recorded as Fatal.
        /// </summary>
        private void GetBdenetParams()
        {
            try
            {
                // BinDir has no value set during construction, so it must be assigned through its
                // setter before this method can find the file.
                bdenetInit = new Init(fBinDir + "\\bdenet.ini", true, true);
            }
            catch (Exception ex)
            {
                fErrorMsg = fErrorMsg + ex.Message + "\r\n";
                fErrorCode = ErrCode.Fatal;
            }
        }
        #endregion
    }


}
