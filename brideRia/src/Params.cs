/*
 * Loads and holds the client's settings from three ini files: config.ini beside the executable, a
 * per-user ini in the user data folder, and an application ini in the general config folder that
 * config.ini names. The constructor runs InitParams, which reads config.ini first because its
 * GENERALCONFIGPATH locates the application ini. It then reads the user parameters and then the
 * application parameters. Problems are added to fErrorMsg, and fErrorCode records a severity; a
 * Fatal error in the first application pass skips the second. Setters write each new value
 * straight back to the user ini through userInit, and GetErrorMsg returns and clears the
 * accumulated errors.
 */
using syreTix;
using brideRia.Enumerations;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

namespace brideRia
{
    /// <summary>
    /// Description résumée de Params.
    /// </summary>
    internal class Params
    {
        /// <summary>
        /// Per-user ini named after the application inside fUserDataPath; created in GetUserParams
        /// and used afterwards by every property setter to save the changed value.
        /// </summary>
        Init userInit;
        /// <summary>
        /// Application ini in fGeneralConfigPath; opened during the first pass of GetAppParams and
        /// read again in its second pass, which runs only if that first pass did not end Fatal.
        /// </summary>
        Init appInit;
        /// <summary>
        /// config.ini in the startup folder, read only for the general config and update paths.
        /// </summary>
        Init configInit;

        /// <summary>
        /// Accumulates messages, each ending with "\r\n", so several problems from one load are
        /// reported together.
        /// </summary>
        string fErrorMsg;
        /// <summary>
        /// Holds the severity last assigned; callers see Fatal for missing or unreadable required
        /// application settings and Minor for optional ones.
        /// </summary>
        ErrCode fErrorCode;

        // Parameters from user configuration file
        bool fDebug;
        string fAppName;
        string fStartupPath;
        string fUserDataPath;
        string fDbParamsFile;

        CultureInfo fCulture;
        string fServerIp;
        int fUdpSrvPortOffset;
        int fServerTcpPort;
        int fServerHttpPort;
        int fServerLoginPort;
        int fServerMsgPort;        
        int fServerTcpTimeout;
        /// <summary>
        /// Milliseconds; the ini gives seconds, which GetAppParams multiplies by 1000.
        /// </summary>
        int fAliveInterval;

        bool fAllowUpdateChoice;
        bool fAllowOldVersion;
        bool fPanelCollapsedForTem;
        bool fMultiSessionMode;

        List<string> fIcamPlugins;
        string fGeneralConfigPath;
        string fUpdatePath;

        string fAteliersDirName;
        string fTemInterface;
        /// <summary>
        /// Filled from ALTERNATIVESERVERDIRMACH as key|value pairs; stays empty when the key is
        /// absent or phase two is skipped.
        /// </summary>
        Dictionary<string, string> fAlternativeServerDirMachDict;

        /// <summary>
        /// Used as read from the ini with no scaling, unlike fAliveInterval; default 2000.
        /// </summary>
        int fSendStringSyncTimeout;
        string fUserGroupReportSeparator;
        bool fDncnetMaskGgroupTab;

        /// <summary>
        /// Set by the ICAMUSERS switch in GetAppParams; an unrecognised value leaves it at whatever
        /// it already held.
        /// </summary>
        UserType fICAMUsersVar;
        bool fICAMUsersAddWindowsLoginVar;
        bool fICAMUsersAddWindowsLoginToDefaultGroupVar;
        bool fICAMUsersLogoutOnCancelPressed;
        bool fICAMUsersTabManagementUsers;
        string fADName;
        string fADFilter;
        string fADDomain;

        // Parameters from file langFileName
        string fLangFilePath;

        // Parameters from Init userinit
        string fLanguage;
        bool fWStateMaximized;
        int fTop;
        int fLeft;
        int fHeight;
        int fWidth;
        int fPluginTabIndex;
        int fTreeViewTabIndex;
        int fSplitVert;
        int fSplitHorizG;
        int fSplitHorizD;
        string fLocalIP;
        bool fHideIpConf;

        string fCurrentHierarchyNodeStandard;
        string fCurrentHierarchyNodeGroupes;
        string fCurrentHierarchyNodePots;
        string fCurrentHierarchyNodePerso;
        string fCurrentHierarchyNodeTem;

        int fLastDncnetTabIndex;
        int fLastMdenetTabIndex;

        bool fDncPluginStartAtServer;

        bool fDisplayDescriptionCommonPool;
        bool fSERVERIPUSEFORDNCNETSERVERMESSAGES;

        #region propriétés d'accés

        internal string ErrorMsg { get { return fErrorMsg; } }
        internal ErrCode ErrorCode { get { return fErrorCode; } }

        internal bool Debug { get { return fDebug; } }

        internal List<string> IcamPlugins { get { return fIcamPlugins; } }

        internal string AppName { get { return fAppName; } }
        internal string StartupPath { get { return fStartupPath; } }
        internal string UserDataPath { get { return fUserDataPath; } }
        internal string DbParamsFile { get { return fDbParamsFile; } }
        internal string LangFilePath { get { return fLangFilePath; } }

        internal CultureInfo Culture { get { return fCulture; } }

        internal string ServerIp { get { return fServerIp; } }
        internal int UdpSrvPortOffset { get { return fUdpSrvPortOffset; } }
        internal int ServerTcpPort { get { return fServerTcpPort; } }
        internal int ServerHttpPort { get { return fServerHttpPort; } }
        internal int ServerLoginPort { get { return fServerLoginPort; } }
        internal int ServerMsgPort { get { return fServerMsgPort; } }
        internal int ServerTcpTimeout { get { return fServerTcpTimeout; } }
        internal int AliveInterval { get { return fAliveInterval; } }

        internal bool AllowUpdateChoice { get { return fAllowUpdateChoice; } }
        internal bool AllowOldVersion { get { return fAllowOldVersion; } }
        internal bool PanelCollapsedForTem { get { return fPanelCollapsedForTem; } }
        internal bool MultiSessionMode { get { return fMultiSessionMode; } }

        internal string GeneralConfigPath { get { return fGeneralConfigPath; } }
        internal string UpdatePath { get { return fUpdatePath; } }

        internal string AteliersDirName { get { return fAteliersDirName; } }
        internal string TemInterface { get { return fTemInterface; } }
        internal Dictionary<string, string> AlternativeServerDirMachDict { get { return fAlternativeServerDirMachDict; } }

        internal int SendStringSyncTimeout { get { return fSendStringSyncTimeout; } }
        internal string UserGroupReportSeparator { get { return fUserGroupReportSeparator; } }
        internal bool DncnetMaskGgroupTab { get { return fDncnetMaskGgroupTab; } }

        internal UserType ICAMUsersVar { get { return fICAMUsersVar; } }
        internal bool ICAMUsersAddWindowsLoginVar { get { return fICAMUsersAddWindowsLoginVar; } }
        internal bool ICAMUsersAddWindowsLoginToDefaultGroupVar { get { return fICAMUsersAddWindowsLoginToDefaultGroupVar; } }
        internal bool ICAMUsersLogoutOnCancelPressed { get { return fICAMUsersLogoutOnCancelPressed; } }
        internal bool ICAMUsersTabManagementUsers { get { return fICAMUsersTabManagementUsers; } }
        /// <summary>
        /// The three AD setters save to the user ini even though the initial values come from the
        /// application ini, so a saved value does not feed back into these fields on the next load.
        /// </summary>
        internal string ICAMUsersADName { get { return fADName; } set { fADName = value; userInit.SetParamValue("ICAMUSERSADNAME", fADName); } }
        internal string ICAMUsersADFilter { get { return fADFilter; } set { fADFilter = value; userInit.SetParamValue("ICAMUSERSADFILTER", fADFilter); } }
        internal string ICAMUsersADDomain { get { return fADDomain; } set { fADDomain = value; userInit.SetParamValue("ICAMUSERSADDOMAIN", fADDomain); } }

        internal string Language { get { return fLanguage; } set { fLanguage = value; userInit.SetParamValue("LANGUAGE", fLanguage); } }
        internal bool WStateMaximized { get { return fWStateMaximized; } set { fWStateMaximized = value; userInit.SetParamValue("WINDOWMAXIMIZED", fWStateMaximized.ToString()); } }
        internal int Top
        {
            // Besides validating, the getter repairs the stored value and saves it, so reading Top
            // can write to the user ini.
            get
            {
                // Verify if coords of top are not out of the screen
                if (fTop >= SystemInformation.VirtualScreen.Height + SystemInformation.VirtualScreen.Y || fTop < SystemInformation.VirtualScreen.Y)
                {
                    // Window not visible, init default values
                    fTop = SystemInformation.VirtualScreen.Y + 20;
                    // Example: with a virtual screen at Y = 0 and height 1080, a stored top of
                    // 1080 is off screen, becomes 20 and is saved.
                    userInit.SetParamValue("TOP", fTop.ToString());
                }
                return fTop;
            }
            set
            {
                fTop = value;
                userInit.SetParamValue("TOP", fTop.ToString());
            }
        }
        internal int Left
        {
            // Same repair as Top along the horizontal axis, again saving the corrected value when
            // reading.
            get
            {
                // Verify if coords of left are not out of the screen
                if (fLeft >= SystemInformation.VirtualScreen.Width + SystemInformation.VirtualScreen.X || fLeft < SystemInformation.VirtualScreen.X)
                {
                    // Window not visible, init default values
                    fLeft = SystemInformation.VirtualScreen.X + 20;
                    // Example: two screens with X = -1920 and width 3840 accept -1920 to 1919; a
                    // stored left of 2000 becomes -1900.
                    userInit.SetParamValue("LEFT", fLeft.ToString());
                }
                return fLeft;
            }
            set
            {
                fLeft = value;
                userInit.SetParamValue("LEFT", fLeft.ToString());
            }
        }
        /// <summary>
        /// Height and Width are not range-checked like Top and Left.
        /// </summary>
        internal int Height { get { return fHeight; } set { fHeight = value; userInit.SetParamValue("HEIGHT", fHeight.ToString()); } }
        internal int Width { get { return fWidth; } set { fWidth = value; userInit.SetParamValue("WIDTH", fWidth.ToString()); } }

        internal int PluginTabIndex { get { return fPluginTabIndex; } set { fPluginTabIndex = value; userInit.SetParamValue("PLUGINTABINDEX", fPluginTabIndex.ToString()); } }
        internal int TreeViewTabIndex { get { return fTreeViewTabIndex; } set { fTreeViewTabIndex = value; userInit.SetParamValue("TREEVIEWTABINDEX", fTreeViewTabIndex.ToString()); } }
        internal int SplitVert { get { return fSplitVert; } set { fSplitVert = value; userInit.SetParamValue("SPLITVERT", fSplitVert.ToString()); } }
        internal int SplitHorizG { get { return fSplitHorizG; } set { fSplitHorizG = value; userInit.SetParamValue("SPLITHORIZG", fSplitHorizG.ToString()); } }
        internal int SplitHorizD { get { return fSplitHorizD; } set { fSplitHorizD = value; userInit.SetParamValue("SPLITHORIZD", fSplitHorizD.ToString()); } }

        internal string LocalIP { get { return fLocalIP; } set { fLocalIP = value; userInit.SetParamValue("LOCALIP", fLocalIP); } }
        internal bool HideIpConf { get { return fHideIpConf; } set { fHideIpConf = value; userInit.SetParamValue("HIDEIPCONF", fHideIpConf.ToString()); } }

        internal string CurrentNodeHierarchyStandard { get { return fCurrentHierarchyNodeStandard; } set { fCurrentHierarchyNodeStandard = value; userInit.SetParamValue("CURRENTNODEHIERARCHYSTANDARD", value); } }
        internal string CurrentNodeHierarchyGroupes { get { return fCurrentHierarchyNodeGroupes; } set { fCurrentHierarchyNodeGroupes = value; userInit.SetParamValue("CURRENTNODEHIERARCHYGROUPES", value); } }
        internal string CurrentNodeHierarchyPots { get { return fCurrentHierarchyNodePots; } set { fCurrentHierarchyNodePots = value; userInit.SetParamValue("CURRENTNODEHIERARCHYPOTS", value); } }
        internal string CurrentNodeHierarchyPerso { get { return fCurrentHierarchyNodePerso; } set { fCurrentHierarchyNodePerso = value; userInit.SetParamValue("CURRENTNODEHIERARCHYPERSO", value); } }
        internal string CurrentNodeHierarchyTem { get { return fCurrentHierarchyNodeTem; } set { fCurrentHierarchyNodeTem = value; userInit.SetParamValue("CURRENTNODEHIERARCHYTEM", value); } }

        internal int LastDncnetTabIndex { get { return fLastDncnetTabIndex; } set { fLastDncnetTabIndex = value; userInit.SetParamValue("LASTDNCNETTABINDEX", value.ToString()); } }
        internal int LastMdenetTabIndex { get { return fLastMdenetTabIndex; } set { fLastMdenetTabIndex = value; userInit.SetParamValue("LASTMDENETTABINDEX", value.ToString()); } }

        internal bool DncPluginStartAtServer { get { return fDncPluginStartAtServer; } }
        internal bool DisplayDescriptionCommonPool { get { return fDisplayDescriptionCommonPool; } }

        internal bool SERVERIPUSEFORDNCNETSERVERMESSAGES { get { return fSERVERIPUSEFORDNCNETSERVERMESSAGES; } }

        #endregion


        #region accesseurs

        /// <summary>
        /// The user data path must be set before InitParams, because GetUserParams builds the user
        /// ini path from it.
        /// </summary>
        internal Params(string aUserDataPath)
        {
            fUserDataPath = aUserDataPath;
            InitParams();
        }

        /// <summary>
        /// Returns the accumulated messages and resets both the text and the code, so a second call
        /// returns an empty string until new errors occur.
        /// </summary>
        internal string GetErrorMsg()
        {
            string vResult = fErrorMsg;
            fErrorMsg = "";
            fErrorCode = ErrCode.None;
            return vResult;
        }


        #endregion

        private void InitParams()
        {
            // Startup folder and application name both come from the running assembly's file, so
            // renaming the executable changes which ini files are looked up.
            fStartupPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
            fAppName = Path.GetFileNameWithoutExtension(Assembly.GetExecutingAssembly().Location);
            fErrorMsg = "";
            fErrorCode = ErrCode.None;

            // Order matters: GetUserParams may call GetAppParamsLanguage and GetAppParams reads
            // the application ini, and both need fGeneralConfigPath from GetAppConfig;
            // GetAppParams also relies on userInit from GetUserParams.
            GetAppConfig();
            GetUserParams();
            GetAppParams();
        }

        void GetAppConfig()
        {
            // GENERALCONFIGPATH is the folder later used for the application ini, the language
            // text file and the dbparams file.
            configInit = new Init(fStartupPath + @"\config.ini");
            configInit.TryGetParamValue("GENERALCONFIGPATH", out fGeneralConfigPath);
            configInit.TryGetParamValue("UPDATEPATH", out fUpdatePath);
        }

        void GetUserParams()
        {
            // Defaults are assigned before reading so that keys missing from the user ini keep
            // them.
            fLanguage = "F";
            // No DEBUG by default
            fDebug = false;
            // Set params plugin tab and tree view tab selected index by default
            fPluginTabIndex = 0;
            fTreeViewTabIndex = 0;
            // Set params split default
            fSplitVert = 400;
            fSplitHorizD = 34;
            fSplitHorizG = 630;
            // Set dncnet default tab
            fLastDncnetTabIndex = 0;
            fLastMdenetTabIndex = 0;

            // The user ini path is the user data folder plus the application name, for example
            // brideRia.ini for an executable named brideRia.
            userInit = new Init(fUserDataPath + @"\" + fAppName + ".ini");
            if (userInit.FileExists)
            {
                // Languages
                try
                {
                    // The language is normalised, so " en " is stored as "EN".
                    userInit.GetParamValue("LANGUAGE", out fLanguage);
                    fLanguage = fLanguage.Trim().ToUpper();
                }
                catch (Exception ex)
                {
                    // A language read problem is only Minor; loading continues with the window
                    // settings.
                    fErrorMsg += ex.Message + " in " + fUserDataPath + @"\" + fAppName + ".ini" + "\r\n";
                    fErrorCode = ErrCode.Minor;
                }
                // Size windows
                fWStateMaximized = false;
                string vValueStr;
                // bool.TryParse ignores case, so "True" and "true" both maximise; an unparsable
                // value yields false.
                if (userInit.TryGetParamValue("WINDOWMAXIMIZED", out vValueStr))
                    bool.TryParse(vValueStr, out fWStateMaximized);
                // All four coordinates are read in one block, so the first failure stops the rest;
                // values parsed before it stay set.
                try
                {
                    userInit.GetParamValue("TOP", out vValueStr);
                    fTop = int.Parse(vValueStr);
                    userInit.GetParamValue("LEFT", out vValueStr);
                    fLeft = int.Parse(vValueStr);
                    userInit.GetParamValue("HEIGHT", out vValueStr);
                    fHeight = int.Parse(vValueStr);
                    userInit.GetParamValue("WIDTH", out vValueStr);
                    fWidth = int.Parse(vValueStr);
                }
                catch
                {
                    // Without usable coordinates the window is shown maximised rather than placed
                    // at unknown ones.
                    fWStateMaximized = true;
                }
                // Tabs
                if (userInit.TryGetParamValue("PLUGINTABINDEX", out vValueStr))
                    int.TryParse(vValueStr, out fPluginTabIndex);
                // If a key exists but is not a number, int.TryParse stores 0 in the field,
                // replacing the default; only an absent key keeps the default, such as 400 for
                // SplitVert.
                if (userInit.TryGetParamValue("TREEVIEWTABINDEX", out vValueStr))
                    int.TryParse(vValueStr, out fTreeViewTabIndex);
                // Splits
                if (userInit.TryGetParamValue("SPLITVERT", out vValueStr))
                    int.TryParse(vValueStr, out fSplitVert);
                if (userInit.TryGetParamValue("SPLITHORIZG", out vValueStr))
                    int.TryParse(vValueStr, out fSplitHorizG);
                if (userInit.TryGetParamValue("SPLITHORIZD", out vValueStr))
                    int.TryParse(vValueStr, out fSplitHorizD);
                // DncNet
                userInit.TryGetParamValue("LOCALIP", out fLocalIP);
                userInit.TryGetParamValue("HIDEIPCONF", out vValueStr);
                // Only the text TRUE, in any case, hides the IP configuration.
                fHideIpConf = vValueStr.ToUpper() == "TRUE";

                if (userInit.TryGetParamValue("CURRENTNODEHIERARCHYSTANDARD", out vValueStr))
                    fCurrentHierarchyNodeStandard = vValueStr;
                if (userInit.TryGetParamValue("CURRENTNODEHIERARCHYGROUPES", out vValueStr))
                    fCurrentHierarchyNodeGroupes = vValueStr;
                if (userInit.TryGetParamValue("CURRENTNODEHIERARCHYPOTS", out vValueStr))
                    fCurrentHierarchyNodePots = vValueStr;
                if (userInit.TryGetParamValue("CURRENTNODEHIERARCHYPERSO", out vValueStr))
                    fCurrentHierarchyNodePerso = vValueStr;
                if (userInit.TryGetParamValue("CURRENTNODEHIERARCHYTEM", out vValueStr))
                    fCurrentHierarchyNodeTem = vValueStr;

                // Tabs
                if (userInit.TryGetParamValue("LASTDNCNETTABINDEX", out vValueStr))
                {
                    // The last DncNet and MdeNet tab indexes fall back to 0 when their values are
                    // not numbers.
                    if (!int.TryParse(vValueStr, out fLastDncnetTabIndex))
                        fLastDncnetTabIndex = 0;
                }
                if (userInit.TryGetParamValue("LASTMDENETTABINDEX", out vValueStr))
                {
                    if (!int.TryParse(vValueStr, out fLastMdenetTabIndex))
                        fLastMdenetTabIndex = 0;
                }

            }
            else
            {
                // Valeur par défaut
                userInit.SetParamValue("DEBUG", fDebug.ToString());
                // Applications parameters
                fLanguage = GetAppParamsLanguage(fLanguage);
                // Save language in User param init class
                userInit.SetParamValue("LANGUAGE", fLanguage);
            }
            
        }

        /// <summary>
        /// Reads in two passes: the first reads required server, port and user-management settings
        /// and any failure there is Fatal; then defaults are set; then, unless the result is Fatal,
        /// a second pass reads optional settings, whose failures are only Minor.
        /// </summary>
        void GetAppParams()
        {
            // Chemin du fichier texte des libellés dépendants de la langue
            fLangFilePath = String.Format(@"{0}\{1}Lang.txt", fGeneralConfigPath, fAppName);

            // Chemin des fichiers de config de plusieurs dll ICAM
            fDbParamsFile = String.Format(@"{0}\icamnetclient.dbparams", fGeneralConfigPath);

            fICAMUsersLogoutOnCancelPressed = false;

            // Application parameters
            string vValueStr;
            try
            {
                appInit = new Init(fGeneralConfigPath + @"\" + fAppName + ".ini");
                if (appInit.FileExists)
                {
                    #region Read ini file

                    appInit.GetParamValue("CULTUREINFO", out vValueStr);
                    // An unknown culture name throws and is caught below as Fatal, so no later
                    // setting in this pass is read.
                    fCulture = new CultureInfo(vValueStr, true);

                    // Server address
                    if (appInit.TryGetParamValue("SERVERNAME", out vValueStr))
                    {
                        if (!String.IsNullOrEmpty(vValueStr))
                        {
                            string msg;
                            if (!Globals.ConvertToIP(vValueStr, out fServerIp, out msg))
                            {
                                fErrorMsg += msg;
                                fErrorCode = ErrCode.Fatal;
                            }
                        }
                        else
                        {
                            fErrorMsg += String.Format("Parameter SERVERNAME not defined in {0}.ini !\r\n", fAppName);
                            fErrorCode = ErrCode.Fatal;
                        }
                    }
                    else
                    {
                        // SERVERIP is used as written, with no conversion.
                        appInit.GetParamValue("SERVERIP", out fServerIp);
                    }

                    appInit.GetParamValue("ATELIERSDIRNAME", out fAteliersDirName);
                    appInit.GetParamValue("TEMINTERFACE", out fTemInterface);
                    appInit.GetParamValue("SERVERTCPPORT", out vValueStr);
                    // Each port must parse as an integer; the first bad one throws, is caught
                    // below as Fatal, and the later ones are left unread.
                    fServerTcpPort = int.Parse(vValueStr);
                    appInit.GetParamValue("SERVERHTTPPORT", out vValueStr);
                    fServerHttpPort = int.Parse(vValueStr);
                    appInit.GetParamValue("SERVERLOGINPORT", out vValueStr);
                    fServerLoginPort = int.Parse(vValueStr);
                    appInit.GetParamValue("SERVERMSGPORT", out vValueStr);
                    fServerMsgPort = int.Parse(vValueStr);
                    appInit.GetParamValue("SERVERTCPTIMEOUT", out vValueStr);
                    fServerTcpTimeout = int.Parse(vValueStr);
                    appInit.GetParamValue("UDPSRVPORTOFFSET", out vValueStr);
                    fUdpSrvPortOffset = int.Parse(vValueStr);
                    userInit.TryGetParamValue("PLANMOVABLE", out vValueStr);
                    appInit.TryGetParamValue("ICAMUSERSADNAME", out fADName);
                    appInit.TryGetParamValue("ICAMUSERSADFILTER", out fADFilter);
                    appInit.TryGetParamValue("ICAMUSERSADDOMAIN", out fADDomain);

                    appInit.TryGetParamValue("ICAMUSERS", out vValueStr);
                    // Both ICAM and TRUE select UserType.TRUE; matching is case-insensitive
                    // through ToUpper.
                    switch (vValueStr.ToUpper())
                    {
                        case "FALSE":
                            fICAMUsersVar = UserType.FALSE;
                            break;
                        case "TRUE":
                            fICAMUsersVar = UserType.TRUE;
                            break;
                        case "ICAM":
                            fICAMUsersVar = UserType.TRUE;
                            break;
                        case "AD":
                            fICAMUsersVar = UserType.AD;
                            break;
                        default:
                            break;
                    }
                    appInit.TryGetParamValue("ICAMUSERSADDWINDOWSLOGIN", out vValueStr);
                    // Defaults differ by flag: the two Windows-login flags are true only for TRUE,
                    // while ICAMUSERSTABMANAGEMENTUSERS is true unless the value is FALSE.
                    fICAMUsersAddWindowsLoginVar = vValueStr.ToUpper().Equals("TRUE");
                    appInit.TryGetParamValue("ICAMUSERSADDWINDOWSLOGINTODEFAULTGROUP", out vValueStr);
                    fICAMUsersAddWindowsLoginToDefaultGroupVar = vValueStr.ToUpper().Equals("TRUE");
                    appInit.TryGetParamValue("ICAMUSERSTABMANAGEMENTUSERS", out vValueStr);
                    fICAMUsersTabManagementUsers = !vValueStr.ToUpper().Equals("FALSE");
                    // Stays false, its value set at the start of this method, unless the key is
                    // present and says TRUE.
                    if (appInit.TryGetParamValue("ICAMUSERSLOGOUTONCANCELPRESSED", out vValueStr))
                        fICAMUsersLogoutOnCancelPressed = (vValueStr.ToUpper() == "TRUE");

                    // These three flags take a default first and are overridden only when their
                    // key is found, compared case-insensitively.
                    fDncPluginStartAtServer = true;
                    if (appInit.TryGetParamValue("DNCNETSTARTATSERVER", out vValueStr))
                        fDncPluginStartAtServer = "TRUE".Equals(vValueStr, StringComparison.OrdinalIgnoreCase);

                    fDisplayDescriptionCommonPool = true;
                    if (appInit.TryGetParamValue("DISPLAYDESCRIPTIONPCOMMONPOOL", out vValueStr))
                        fDisplayDescriptionCommonPool = "TRUE".Equals(vValueStr, StringComparison.OrdinalIgnoreCase);

                    fSERVERIPUSEFORDNCNETSERVERMESSAGES = false;
                    if (appInit.TryGetParamValue("SERVERIPUSEFORDNCNETSERVERMESSAGES", out vValueStr))
                        fSERVERIPUSEFORDNCNETSERVERMESSAGES = "TRUE".Equals(vValueStr, StringComparison.OrdinalIgnoreCase);

                    #endregion
                }
                else
                {
                    fErrorMsg += "File " + fGeneralConfigPath + @"\" + fAppName + ".ini doesn't exists !\r\n";
                    fErrorCode = ErrCode.Fatal;
                }
            }
            catch (Exception ex)
            {
                fErrorMsg += ex.Message + " in " + fGeneralConfigPath + @"\" + fAppName + ".ini\r\n";
                fErrorCode = ErrCode.Fatal;
            }

            // Defaults are assigned after the first pass so they hold even when that pass fails
            // and the second pass is skipped.
            fDebug = false;
            fAliveInterval = 180000;                                // 3 minutes
            fAllowUpdateChoice = true;
            fAllowOldVersion = true;
            fPanelCollapsedForTem = false;
            fMultiSessionMode = true;

            fAlternativeServerDirMachDict = new Dictionary<string, string>();
            fSendStringSyncTimeout = 2000;                          // 2 secondes
            fUserGroupReportSeparator = ";";
            fDncnetMaskGgroupTab = false;

            fIcamPlugins = new List<string>();

            // The second pass needs appInit opened and the required settings read, which a Fatal
            // result does not guarantee.
            if (fErrorCode != ErrCode.Fatal)
            {
                try
                {
                    #region Read ini file

                    appInit.GetParamValue("DEBUG", out vValueStr);
                    fDebug = vValueStr.ToUpper() == "TRUE";
                    if (appInit.TryGetParamValue("ALIVEINTERVAL", out vValueStr))
                    {
                        // ALIVEINTERVAL is in seconds: "60" gives 60000 ms; a non-numeric value
                        // restores 180000.
                        if (int.TryParse(vValueStr, out fAliveInterval))
                            fAliveInterval *= 1000;
                        else
                            fAliveInterval = 180000;
                    }
                    if (appInit.TryGetParamValue("SENDSTRINGSYNCTIMEOUT", out vValueStr))
                    {
                        // A non-numeric value restores the 2000 default.
                        if (!int.TryParse(vValueStr, out fSendStringSyncTimeout))
                            fSendStringSyncTimeout = 2000;
                    }

                    if (appInit.TryGetParamValue("USERGROUPREPORTSEPARATOR", out vValueStr))
                        fUserGroupReportSeparator = vValueStr;

                    if (appInit.TryGetParamValue("DNCNETMASKGROUPTAB", out vValueStr))
                        fDncnetMaskGgroupTab = (vValueStr.ToUpper() == "TRUE");

                    if (appInit.TryGetParamValue("ICAMPLUGINS", out vValueStr))
                        fIcamPlugins = new List<string>(vValueStr.Split(','));

                    appInit.TryGetParamValue("ALLOWUPDATECHOICE", out vValueStr);
                    // ALLOWUPDATECHOICE and ALLOWOLDVERSION stay true unless set to FALSE, while
                    // PANELCOLLAPSEDFORTEM and MULTISESSIONMODE are true only for TRUE, so the
                    // multi-session default of true above is replaced here.
                    fAllowUpdateChoice = !vValueStr.ToUpper().Equals("FALSE");
                    appInit.TryGetParamValue("ALLOWOLDVERSION", out vValueStr);
                    fAllowOldVersion = !vValueStr.ToUpper().Equals("FALSE");
                    appInit.TryGetParamValue("PANELCOLLAPSEDFORTEM", out vValueStr);
                    fPanelCollapsedForTem = vValueStr.ToUpper().Equals("TRUE");
                    appInit.TryGetParamValue("MULTISESSIONMODE", out vValueStr);
                    fMultiSessionMode = vValueStr.ToUpper().Equals("TRUE");

                    // Expected form is "key|value,key|value"; a piece without exactly one '|' is
                    // skipped.
                    if (appInit.TryGetParamValue("ALTERNATIVESERVERDIRMACH", out vValueStr))
                    {
                        string[] vSplitCouples = vValueStr.Split(',');
                        foreach (string vSplitCouple in vSplitCouples)
                        {
                            string[] vSplitCoupleItem = vSplitCouple.Split('|');
                            if (vSplitCoupleItem.Length == 2)
                            {
                                // Dictionary.Add throws on a repeated key, which ends the second
                                // pass as Minor and leaves the pairs after it unread.
                                fAlternativeServerDirMachDict.Add(vSplitCoupleItem[0], vSplitCoupleItem[1]);
                            }
                        }
                    }


                    #endregion
                }
                catch (Exception ex)
                {
                    // Optional settings read before the failure keep their values, and later ones
                    // keep their defaults.
                    fErrorMsg += ex.Message + " in " + fGeneralConfigPath + @"\" + fAppName + ".ini\r\n";
                    fErrorCode = ErrCode.Minor;
                }
            }

        }

        /// <summary>
        /// Reads LANGUAGE from the application ini through its own Init, which the using statement
        /// disposes; returns defLanguage when the file is absent or reading fails.
        /// </summary>
        string GetAppParamsLanguage(string defLanguage)
        {
            string vResult = defLanguage;
            // Application parameters
            using (Init vAppInit = new Init(fGeneralConfigPath + @"\" + fAppName + ".ini"))
            {
                try
                {
                    // Application : LANGUAGE definie par l'utilisateur
                    if (vAppInit.FileExists)
                    {
                        string vValueStr;
                        vAppInit.GetParamValue("LANGUAGE", out vValueStr);
                        // The value is normalised in the same way as the user ini language, so
                        // both sources compare alike.
                        vResult = vValueStr.Trim().ToUpper();
                    }
                }
                catch (Exception ex)
                {
                    // Only Minor, since the caller still has the default language to save.
                    fErrorMsg += ex.Message + " in " + fGeneralConfigPath + @"\" + fAppName + ".ini" + @" for default LANGUAGE" + "\r\n";
                    fErrorCode = ErrCode.Minor;
                }
            }
            return vResult;
        }


    }

}
