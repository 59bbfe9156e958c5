/*
 * Drives the main window: at load it reads the enterprise model from the database into
 * MainEntreprise objects, builds the Standard, Groupes, Pots communs, Personnalisé and optional
 * TEM trees from it, loads plugins into tabs on the right, restores the saved layout and checks
 * for updates. Selecting a node, by mouse, keyboard, search or plugin request, sets currentNode
 * and the current server and hands the node to the plugin manager. Selecting a plugin tab changes
 * which tree tabs are shown and restores the tree tab last used with that plugin. Handlers share
 * the fields entreprise, currentTreeView, currentNode, currentServer and actSelectedPlugin, and
 * selected node paths persist in Globals.AppParams as slash-separated strings. Files dropped on
 * the description label are copied or zipped into the current server's input folder, and the Admin
 * menu runs hardware and restart commands on the selected machine or server.
 */
using System;
using System.Collections.Generic;
using System.Data.Objects.DataClasses;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using brideRia.Enumerations;
using syreTix;
using Ionic.Zip;

namespace brideRia
{
    public partial class MainForm : Form
    {
        /// <summary>
        /// Posts a text request to the control for display as ghosted text.
        /// </summary>
        [DllImport("user32.dll", EntryPoint = ("SendMessage"), CharSet = CharSet.Unicode)]
        static extern IntPtr SendMessage(IntPtr hWnd, uint Msg, IntPtr wParam, string lParam);
        /// <summary>
        /// Edit control message to set "cue banner" text.
        /// </summary>
        private const uint EM_SETCUEBANNER = 0x1501;
        /// <summary>
        /// ComboBox control message to set "cue banner" text.
        /// </summary>
        private const uint CB_SETCUEBANNER = 0x1703;
        #region VARIABLES GLOBALES
        /// <summary>
        /// Root of the in-memory model built by GetAndInitEntreprise; every tree builder reads it,
        /// and MainForm_Load calls the builders only after that method reports success.
        /// </summary>
        private MainEntreprise entreprise;
        /// <summary>
        /// Created in LoadPlugins; the handlers below tell it about node, tree tab, plugin tab,
        /// server and language changes.
        /// </summary>
        private PluginsManager pluginManager;
        /// <summary>
        /// Cleared when Globals.Init or ParseArgs throws in the constructor, or when the parameters
        /// report a fatal error; MainForm_Load then closes the splash and the form before anything
        /// else is built.
        /// </summary>
        private bool canStart;
        /// <summary>
        /// Tree of the selected tree tab, or tvTEM in TEM mode; GetCurrentNode and RefreshTreeViews
        /// restore the saved selection on it.
        /// </summary>
        private IcamTreeView currentTreeView;
        /// <summary>
        /// Last node chosen by mouse, tab change, search or plugin request; the import label
        /// colour, the drop routing in Form_DragDrop and the context passed to FormGetMachine all
        /// read it.
        /// </summary>
        private TreeNode currentNode;
        /// <summary>
        /// Created after the trees and plugins exist; its RefreshMessage handler marshals every
        /// call to the UI thread with Invoke.
        /// </summary>
        private IcamnetServerComm serverComm;
        /// <summary>
        /// Set when the application, syreTix.dll, a plugin or a listed file was replaced;
        /// MainForm_Load then informs the user and, unless old versions are allowed, closes the
        /// form.
        /// </summary>
        private bool update;
        /// <summary>
        /// None, TEM or ATELIER, set by ParseArgs from the command line; it decides which plugins
        /// load, which tree is shown, whether the tree panel collapses and which Admin items
        /// appear.
        /// </summary>
        private RunMode runMode;
        /// <summary>
        /// Holds the INI file, the workshop path and the server and machine filters taken from the
        /// arguments; ShowServer and ShowMachine hide entries while the model and the trees are
        /// built.
        /// </summary>
        private SpecialConfig specialConfig;
        /// <summary>
        /// Server owning the selected node, kept in step with Globals.Mdp and the plugins by
        /// SetCurrentServer; it can be null when the selection has no server.
        /// </summary>
        public MainServeur currentServer;
        /// <summary>
        /// The four User menu items are created at run time by loadIcamUsersMenusAndUpdateDB, only
        /// when user management is TRUE or AD; otherwise they stay null, which is why
        /// showTsmiUserManagementCheckedUnchecked checks tsmiUserManagement first.
        /// </summary>
        private ToolStripMenuItem tsmiUser;
        private ToolStripMenuItem tsmiLogin;
        private ToolStripMenuItem tsmiLogout;
        private ToolStripMenuItem tsmiUserManagement;
        /// <summary>
        /// Rights-management tab added to the plugin tabs after login when user management is on
        /// and the workshop mode is off; null otherwise.
        /// </summary>
        private TabPage tabPageuserManagerCtl1;
        /// <summary>
        /// Tells UserLogin_LoggedUserChanged whether to rebuild the trees: GetAndInitEntreprise
        /// passes false because no tree exists yet, the load's finally block and logout pass true.
        /// </summary>
        private bool mustRefreshView;
        #endregion
        #region PROPRIETES
        public MainEntreprise Entreprise
        {
            get { return entreprise; }
        }
        /// <summary>
        /// Collects, one per line, the messages of updates that failed while old versions are not
        /// allowed; a non-empty value makes MainForm_Load show it and close.
        /// </summary>
        string updateMsg = string.Empty;
        /// <summary>
        /// Caption of the selected plugin tab; its ending (DNCNet, MDENet, IDBNet) chooses the tree
        /// tabs, the saved tab index and whether the import label accepts drops. Empty until a
        /// plugin tab has been selected.
        /// </summary>
        string actSelectedPlugin = string.Empty;
        /// <summary>
        /// Same object as Globals.UserLogin, kept so the LoggedUserChanged handler is attached once
        /// at load.
        /// </summary>
        UserLogin UserLogin;

        //DNCnet: at startup, select the server level instead of the last selected node
        bool dncPluginStartAtServer;
        //List of file extensions to be locked while copying by windows.
        public List<string> ToBeLockedFileExtensionList { get; internal set; }

     
        #endregion
        #region CONSTRUCTEURS
        /// <summary>
        /// InitializeComponent runs before ParseArgs because the ATELIER argument already collapses
        /// the tree panel and maximizes the window; any exception from the globals or the arguments
        /// clears canStart instead of escaping, so MainForm_Load can close the form with the error
        /// already shown.
        /// </summary>
        public MainForm(string[] args)
        {
            // Normal mode by default; only a TEM or ATELIER= argument changes it.
            this.runMode = RunMode.None;
            this.specialConfig = new SpecialConfig();
            InitializeComponent();
            this.canStart = true;
            try
            {
                // Initialises the shared globals with the folder above the per-user application
                // data path; all later code reads Globals.AppParams, Lang and LogSystem.
                Globals.Init(Path.GetDirectoryName(Application.UserAppDataPath));
                ParseArgs(args);
            }
            catch (Exception ex)
            {
                this.canStart = false;
                Globals.LogSystem.ShowError(ex, "MainForm creator");
            }
        }

        #endregion
        #region ROUTINES GESTION DE FORM

        /// <summary>
        /// Start-up runs in a fixed order: translate the form, stop on parameter errors, copy
        /// pre-load files, set up user menus, read the enterprise (offering to create one if none
        /// exists), build and expand the trees, load plugins, restore the layout, then check
        /// updates. When files were copied before load, the trees are not built and the form
        /// closes. The finally block runs on every path that passes the error check, including
        /// after an exception.
        /// </summary>
        private void MainForm_Load(object sender, EventArgs e)
        {
            string err_msg;
            bool copyOrUpdateWork = false;
            bool entrepriseOK = false;
            // mnuLangue_Click passes the same four names, plus more, to ResetContainerLanguage
            // when the language changes.
            Globals.SetContainerLanguage(this, new string[] { "tabCPlugins", "mainMenuStrip", "lDescrMachine", "mainStatusStrip" });
            // Any error code shows its message; a fatal one or a failed constructor closes the
            // form here. With a non-fatal code and canStart still true, the form stays open but
            // the start-up in the else branch is skipped.
            if (!canStart || Globals.AppParams.ErrorCode != ErrCode.None)
            {
                if (Globals.AppParams.ErrorCode != ErrCode.None)
                {
                    if (Globals.AppParams.ErrorCode == ErrCode.Fatal)
                    {
                        canStart = false;
                    }
                    Activate();
                    MessageBox.Show(this, Globals.AppParams.GetErrorMsg(), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                if (!canStart)
                {
                    SplashScreen.CloseScreen();
                    Close();
                    return;
                }
            }
            else
            {
                try
                {
                    // Copies the files listed in FileListToCopyBeforeLoad.txt; if any was copied a
                    // warning (msg_42) is shown and, further down, the enterprise is still read
                    // but no tree is built and the form closes.
                    if (CheckForFileCopyOrUpdate(false))
                    {
                        SplashScreen.CloseScreen();
                        Activate();
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_42"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        copyOrUpdateWork = true;
                    }
                    if (!copyOrUpdateWork)
                    {
                        // Copies the user-management mode from the parameters; TRUE and AD both
                        // turn on the login menus, the rights list and the rights tab, any other
                        // value leaves them off.
                        Globals.UserLogin.ICAMUsers = Globals.AppParams.ICAMUsersVar;

                        if (Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD))
                        {
                            // The menus are created before the handler is attached, since
                            // UserLogin_LoggedUserChanged writes to them through showLoginMenus.
                            loadIcamUsersMenusAndUpdateDB();
                            UserLogin = Globals.UserLogin;
                            UserLogin.LoggedUserChanged += UserLogin_LoggedUserChanged;
                           
                        }
                    }
                    // With false, a failed read is recorded as a start error and shown later with
                    // msg_10; the retry with true records nothing on failure and calls
                    // ResetStartError on success.
                    entrepriseOK = GetAndInitEntreprise(false);
                    // No enterprise row: the splash is closed so the creation dialog is visible,
                    // and the read is retried only if the user confirms with OK.
                    if (!entrepriseOK && !copyOrUpdateWork)
                    {
                        SplashScreen.CloseScreen();
                        FormNewEntreprise frmNew = new FormNewEntreprise();
                        if (frmNew.ShowDialog(null) == DialogResult.OK)
                        {
                            entrepriseOK = GetAndInitEntreprise(true);
                        }
                    }
                    if (entrepriseOK && !copyOrUpdateWork)
                    {
                        // Read once here; GetCurrentNode clears it on its first use, so only the
                        // first selection restored after start is cut to the server level.
                        dncPluginStartAtServer = Globals.AppParams.DncPluginStartAtServer;
                        CreateStandardTreeView();
                        CreateGroupesTreeView();
                        CreatePotsCommunsTreeView();
                        CreatePersoTreeView();
                        // The TEM tree is built when the TemInterface parameter is "TRUE" in any
                        // case, or when started in TEM mode; the same test later removes the TEM
                        // tab, and guards it in RefreshTreeViews and tabCPlugins_Selected.
                        if (Globals.AppParams.TemInterface.ToUpper() == "TRUE" || runMode == RunMode.TEM)
                        {
                            CreateTEMTreeView();
                        }
                        // Small trees (fewer than 30 nodes counting every level) are fully
                        // expanded; larger ones open only the root and the server nodes, so
                        // ateliers show but machines stay folded. Example: 1 root, 3 servers, 10
                        // ateliers and 40 machines make 54 nodes, so the ateliers are visible and
                        // the machines hidden.
                        if (tvStandard.GetNodeCount(true) < 30)
                        {
                            tvStandard.ExpandAll();
                        }
                        else
                        {
                            try
                            {
                                for (int i = 0; i < tvStandard.Nodes.Count; i++)
                                {
                                    tvStandard.Nodes[i].Expand();
                                    try
                                    {
                                        for (int j = 0; j < tvStandard.Nodes[i].Nodes.Count; j++)
                                        {
                                            tvStandard.Nodes[i].Nodes[j].Expand();
                                        }
                                    }
                                    catch
                                    {
                                    }
                                }
                            }
                            catch
                            {
                            }
                        }
                        // Same rule for the group tree: when large, server nodes open and group
                        // nodes stay closed.
                        if (tvGroupes.GetNodeCount(true) < 30)
                        {
                            tvGroupes.ExpandAll();
                        }
                        else
                        {
                            try
                            {
                                for (int i = 0; i < tvGroupes.Nodes.Count; i++)
                                {
                                    tvGroupes.Nodes[i].Expand();
                                    try
                                    {
                                        for (int j = 0; j < tvGroupes.Nodes[i].Nodes.Count; j++)
                                        {
                                            tvGroupes.Nodes[i].Nodes[j].Expand();
                                        }
                                    }
                                    catch
                                    {
                                    }
                                }
                            }
                            catch
                            {
                            }
                        }
                        // Same rule for the common-pool tree: when large, server nodes open and
                        // pool nodes stay closed.
                        if (tvPotsCommuns.GetNodeCount(true) < 30)
                        {
                            tvPotsCommuns.ExpandAll();
                        }
                        else
                        {
                            try
                            {
                                for (int i = 0; i < tvPotsCommuns.Nodes.Count; i++)
                                {
                                    tvPotsCommuns.Nodes[i].Expand();
                                    try
                                    {
                                        for (int j = 0; j < tvPotsCommuns.Nodes[i].Nodes.Count; j++)
                                        {
                                            tvPotsCommuns.Nodes[i].Nodes[j].Expand();
                                        }
                                    }
                                    catch
                                    {
                                    }
                                }
                            }
                            catch
                            {
                            }
                        }
                        // The personal tree opens only its root when large, leaving every personal
                        // group closed.
                        if (tvPerso.GetNodeCount(true) < 30)
                        {
                            tvPerso.ExpandAll();
                        }
                        else
                        {
                            try
                            {
                                for (int i = 0; i < tvPerso.Nodes.Count; i++)
                                {
                                    tvPerso.Nodes[i].Expand();
                                }
                            }
                            catch
                            {
                            }
                        }
                        if (Globals.AppParams.TemInterface.ToUpper() == "TRUE" || runMode == RunMode.TEM)
                        {
                            tvTEM.ExpandAll();
                        }
                        else
                        {
                            // Without TEM the tab page is removed; tabCPlugins_Selected re-adds it
                            // only under the same condition.
                            tabCTrees.TabPages.Remove(tpTEM);
                        }
                        // Brings the splash forward again before and after the plugin load and
                        // layout restore.
                        SplashScreen.OnTop();
                        // InitFormDesign must run after LoadPlugins: changing the tree tab raises
                        // tabCTrees_Selected, and in workshop mode it calls NodeSelected, both of
                        // which call pluginManager.
                        LoadPlugins();
                        InitFormDesign();
                        SplashScreen.OnTop();
                        // Errors collected during start, such as a failed enterprise read or
                        // plugin load, are shown together once the trees and plugins exist.
                        err_msg = Globals.LogSystem.GetStartErrors();
                        if (!string.IsNullOrEmpty(err_msg))
                        {
                            Activate();
                            MessageBox.Show(this, Globals.Lang.GetMsg("msg_10") + "\r\n" + err_msg);
                        }
                        // Subscribed only after the trees and plugins exist, because the handler
                        // rebuilds the trees and notifies the plugins.
                        serverComm = new IcamnetServerComm();
                        serverComm.RefreshMessage += new IcamnetServerComm.RefreshMessageHandler(serverComm_RefreshMessage);
                        // Plugin, application and syreTix.dll updates run in that order and all
                        // feed update and updateMsg.
                        UpdatePlugins();
                        UpdateApp(); 
                        // The || short-circuits: when an update already happened, the after-load
                        // file list is not processed at all.
                        update = update || CheckForFileCopyOrUpdate(true);
                        // With old versions allowed the user is only informed (msg_24). Otherwise
                        // the collected failure text, or msg_34 when updateMsg is empty, is shown
                        // and Close is called.
                        if (update || !string.IsNullOrEmpty(updateMsg))
                        {
                            if (Globals.AppParams.AllowOldVersion)
                            {
                                Activate();
                                MessageBox.Show(this, Globals.Lang.GetMsg("msg_24"), "Update", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            }
                            else
                            {
                                Activate();
                                string msg = string.IsNullOrEmpty(updateMsg) ? Globals.Lang.GetMsg("msg_34") : updateMsg;
                                MessageBox.Show(this, msg, Globals.Lang.GetMsg("msg_35"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                                Close();
                            }
                        }
                        Activate();
                        // Tells the plugins the main window has finished loading.
                        pluginManager.MainEventOccurs(VIcamNetPlugin.LOADED);
                    }
                    else
                    {
                        // No enterprise, or files copied before load: the form closes; the
                        // handlers below are still attached.
                        this.Close();
                    }

                    // The description label is the drop target for files; AllowDrop is turned on
                    // only in SetImportZonePropreties, when a server is current under a DNCNet
                    // tab.
                    this.lDescrMachine.DragEnter += new DragEventHandler(Form_DragEnter);
                    this.lDescrMachine.DragDrop += new DragEventHandler(Form_DragDrop);
                    // Context-menu edits come back through the three handlers in the tree events
                    // region, which update plugins, rights and trees.
                    this.tvContextMenu.ModifItemDone += new TreeViewContextMenu.ModifItemDoneHandler(tvContextMenu_ModifItemDone);
                    this.tvContextMenu.AddItemDone += new TreeViewContextMenu.AddItemDoneHandler(tvContextMenu_AddItemDone);
                    this.tvContextMenu.DelItemDone += new TreeViewContextMenu.DelItemDoneHandler(tvContextMenu_DelItemDone);
                }
                catch (Exception err)
                {
                    // An exception during start is shown but the form stays open; the finally
                    // block still closes the splash and logs the user in.
                    SplashScreen.CloseScreen();
                    Globals.LogSystem.ShowError(err, "MainForm_Load");
                }
                finally
                {
                    // The splash closes before the login refreshes the trees: under Mono a tree that
                    // expands while the splash thread pumps its own loop can wait for ever.
                    SplashScreen.CloseScreen();
                    // Both branches reduce to: user management TRUE or AD, and the enterprise
                    // loaded. The Windows or default user is logged in with a tree refresh, and
                    // the rights tab is not added in workshop mode.
                    if ((Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) && (entrepriseOK)) || (Globals.UserLogin.ICAMUsers.Equals(UserType.AD) && (entrepriseOK)))
                    {
                        LogNtOrDefaultUser(true);
                        if (runMode != RunMode.ATELIER)
                        {
                            createTabPageUserManagerCtl1();
                        }
                    }

                    // Set in the finally block so the list exists for drops even when the start-up
                    // threw.
                    ToBeLockedFileExtensionList = GetFileExtentionsToBeLocked();
                }
            }
        }

        /// <summary>
        /// Extensions whose drops into the input folder go through CopyToDncnetIWithLock: the image
        /// types from the literal list plus doc, docx, xls, xlsx, pdf, part and dbp. Entries are
        /// lower case with a leading dot, matching Path.GetExtension(...).ToLower() in
        /// Form_DragDrop; for example "Plan.PDF" gives ".pdf", which is listed.
        /// </summary>
        private static List<string> GetFileExtentionsToBeLocked()
        {
            var extensions = ".jpg,.jpeg,.bmp,.gif,.ico,.png".Split(',').ToList();
            extensions.Add(ToExtendion("doc"));
            extensions.Add(ToExtendion("docx"));
            extensions.Add(ToExtendion("xls"));
            extensions.Add(ToExtendion("xlsx"));
            extensions.Add(ToExtendion("pdf"));
            extensions.Add(ToExtendion("part"));
            extensions.Add(ToExtendion("dbp"));
            return extensions;
        }

        /// <summary>
        /// Prefixes a dot: "docx" becomes ".docx".
        /// </summary>
        private static string ToExtendion(string extension)
        {
            return string.Format(".{0}", extension);
        }

        /// <summary>
        /// Picks the logged user without a password prompt: the account named like the Windows user
        /// if it exists, else the account "default", else LoggedUser is left as it was. refreshView
        /// is stored first because UserLogin_LoggedUserChanged, which may run when LoggedUser is
        /// set, reads mustRefreshView.
        /// </summary>
        private void LogNtOrDefaultUser(bool refreshView)
        {
            if (Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD))
            {
                mustRefreshView = refreshView;
                InternalUser user = UserManager.GetUser(System.Environment.UserName);
                if (user != null)
                {
                    UserManager.LoggedUser = user;
                }
                else
                {
                    user = UserManager.GetUser("default");
                    if (user != null)
                    {
                        UserManager.LoggedUser = user;
                    }
                }
            }
        }

        /// <summary>
        /// Adds the rights-management control as a plugin-style tab, with its icon read from
        /// GeneralConfigPath\UserManagement.png. When ICAMUsersTabManagementUsers is false, the tab
        /// is enabled only for a user with the see-and-modify-all right; when true it stays
        /// enabled. The Name "UserManagement" is what UserLogin_LoggedUserChanged looks up to
        /// re-check that right after a login change.
        /// </summary>
        private void createTabPageUserManagerCtl1()
        {
            if (Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD))
            {
                UserLogin userLogin = Globals.UserLogin;

                tabPageuserManagerCtl1 = new TabPage(Globals.Lang.GetMsg("FeatureDescription_UsrRight"));
                if (!Globals.AppParams.ICAMUsersTabManagementUsers)
                {
                    if (userLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL))
                    {
                        tabPageuserManagerCtl1.Enabled = true;
                    }
                    else
                    {
                        tabPageuserManagerCtl1.Enabled = false;
                    }
                }
                try
                {
                    tabPageuserManagerCtl1.Name = "UserManagement";
                    UserManagerCtl userManagerCtl1 = new UserManagerCtl();
                    userManagerCtl1.Dock = DockStyle.Fill;
                    userManagerCtl1.Name = "userManagerCtl1";
                    imgLPlugins.Images.Add(Utils.GetImageFromFile(Globals.AppParams.GeneralConfigPath + "\\" + tabPageuserManagerCtl1.Name + ".png"));
                    // The icon just added is the last one, so its index is Count - 1; LoadPlugins
                    // uses the same pattern.
                    tabPageuserManagerCtl1.ImageIndex = imgLPlugins.Images.Count - 1;
                    // The Tag holds the control, not an AvailablePlugin, so tabCPlugins_Selected
                    // passes null to PluginSelected for this tab.
                    tabPageuserManagerCtl1.Tag = userManagerCtl1;
                    tabPageuserManagerCtl1.Controls.Add(userManagerCtl1);
                    tabCPlugins.Controls.Add(tabPageuserManagerCtl1);
                }
                catch (Exception err)
                {
                    Globals.LogSystem.ShowError(Globals.Lang.GetMsg("msg_21", tabPageuserManagerCtl1.Name, err.Message), Name);
                }
            }
        }

        /// <summary>
        /// Adds a User menu (Login, Logout, rights management) at the end of the main menu, then
        /// updates the feature IDs and the default account in the database. Because of the ||,
        /// LookForDefaultAccountCreation is skipped when GetFeatureIDs already failed; either
        /// failure shows an error but start-up goes on.
        /// </summary>
        private void loadIcamUsersMenusAndUpdateDB()
        {
            tsmiUser = new ToolStripMenuItem();
            tsmiLogin = new ToolStripMenuItem();
            tsmiLogout = new ToolStripMenuItem();
            tsmiUserManagement = new ToolStripMenuItem();

            mainMenuStrip.Items.Add(tsmiUser);
            tsmiUser.DropDownItems.AddRange(new ToolStripItem[] { tsmiLogin, tsmiLogout, tsmiUserManagement });
            tsmiUser.Name = "tsmiUser";
            tsmiUser.Size = new Size(42, 20);
            tsmiUser.Text = "User";

            tsmiLogin.Name = "tsmiLogin";
            tsmiLogin.Size = new Size(168, 22);
            tsmiLogin.Text = "Login";
            tsmiLogin.Click += new EventHandler(tsmiLogin_Click);

            tsmiLogout.Name = "tsmiLogout";
            tsmiLogout.Size = new Size(168, 22);
            tsmiLogout.Text = "Logout";
            tsmiLogout.Click += new EventHandler(tsmiLogout_Click);

            tsmiUserManagement.Name = "tsmiUserManagement";
            tsmiUserManagement.Size = new Size(168, 22);
            tsmiUserManagement.Text = "UserManagement";
            tsmiUserManagement.Click += new EventHandler(tsmiUserManagement_Click);

            if (!UserManager.GetFeatureIDs() || !UserManager.LookForDefaultAccountCreation())
            {
                MessageBox.Show(Globals.Lang.GetMsg("msg_UsrManagementDBUpdateWrong"), Globals.Lang.GetMsg("FeatureDescription_UsrRight"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            // Sets menu texts and enabled states from the user logged at this moment, which is
            // still none on a first start.
            showLoginMenus();
        }

        /// <summary>
        /// Runs after each change of logged user: the menus and the rights list are refreshed every
        /// time, but the rights tab's enabled state and the trees only when mustRefreshView is set.
        /// </summary>
        private void UserLogin_LoggedUserChanged()
        {
            showLoginMenus();
            UserManager.CreateUserRightList(entreprise);
            if (mustRefreshView)
            {
                if (tabCPlugins.Controls.ContainsKey("UserManagement") && !Globals.AppParams.ICAMUsersTabManagementUsers)
                {
                    if (Globals.UserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL))
                    {
                        tabPageuserManagerCtl1.Enabled = true;
                    }
                    else
                    {
                        tabPageuserManagerCtl1.Enabled = false;
                    }
                }
                // The trees are rebuilt because the builders filter machines with AccessAllowed
                // and VisibleForUserLogin.
                RefreshTreeViews();
            }
        }

        /// <summary>
        /// Jumps to the rights tab if it exists; the menu check mark then mirrors whether that tab
        /// is selected.
        /// </summary>
        private void tsmiUserManagement_Click(object sender, EventArgs e)
        {
            if (tabPageuserManagerCtl1 != null)
            {
                tabCPlugins.SelectedIndex = tabCPlugins.TabPages.IndexOf(tabPageuserManagerCtl1);
                tabPageuserManagerCtl1.Focus();
            }
            showTsmiUserManagementCheckedUnchecked();
        }

        /// <summary>
        /// The check mark is set only while the rights tab is the selected plugin tab;
        /// tabCPlugins_Selected calls this too, so it clears when another tab is chosen.
        /// </summary>
        private void showTsmiUserManagementCheckedUnchecked()
        {
            if (tsmiUserManagement != null)
            {
                if (tabPageuserManagerCtl1 != null)
                {
                    tsmiUserManagement.Checked = (tabCPlugins.SelectedIndex == tabCPlugins.TabPages.IndexOf(tabPageuserManagerCtl1));
                }
                else
                {
                    tsmiUserManagement.Checked = false;
                }
            }
        }

        /// <summary>
        /// After logout the Windows user or the default account is logged in again with a tree
        /// refresh; if neither account exists, nobody stays logged in.
        /// </summary>
        private void tsmiLogout_Click(object sender, EventArgs e)
        {
            UserManager.LoggedUser = null;
            LogNtOrDefaultUser(true);
        }

        private void tsmiLogin_Click(object sender, EventArgs e)
        {
            UserManager.Login();
        }

        /// <summary>
        /// Texts are re-read from the language each time, so this also serves after a language
        /// change. The User menu shows the logged account and, when it differs from the Windows
        /// user (compared without case), a "( &lt;&gt; ...: name )" note. Example: Windows user
        /// "op1" logged as "default" shows "User: default" followed by the note with "op1". Logout
        /// is disabled when nobody is logged.
        /// </summary>
        private void showLoginMenus()
        {
            if (Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD))
            {
                tsmiLogin.Text = Globals.Lang.GetMsg("tsmiLogin");
                tsmiLogout.Text = Globals.Lang.GetMsg("tsmiLogout");
                tsmiUserManagement.Text = Globals.Lang.GetMsg("FeatureDescription_UsrRight");
                if (UserManager.LoggedUser == null)
                {
                    tsmiUser.Text = Globals.Lang.GetMsg("msg_User");
                    tsmiLogin.Enabled = true;
                    tsmiLogout.Enabled = false;
                }
                else
                {
                    tsmiUser.Text = Globals.Lang.GetMsg("msg_User") + ": " + UserManager.LoggedUser.Utilisateur;
                    if (!Environment.UserName.Equals(UserManager.LoggedUser.Utilisateur, StringComparison.CurrentCultureIgnoreCase))
                    {
                        tsmiUser.Text = tsmiUser.Text + " ( <> " + Globals.Lang.GetMsg("msg_EnvironmentUserName") + ": " + Environment.UserName + " )";
                    }
                    tsmiLogin.Enabled = true;
                    tsmiLogout.Enabled = true;
                }
            }
        }

        /// <summary>
        /// Right-click opens the context menu on the node that tv_MouseDown has just selected, with
        /// the current server as context.
        /// </summary>
        private void tv_MouseUp(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right && sender is TreeView)
            {
                tvContextMenu.Show((sender as TreeView).SelectedNode, Cursor.Position, currentServer);
            }
        }

        /// <summary>
        /// F5 resets every machine icon of the Standard tree to index 3 (the image keyed
        /// machine.bmp) and redraws if any changed; Ctrl+F opens the machine search. ProcessCmdKey
        /// sees F5 first and returns false, so this handler still receives it.
        /// </summary>
        private void tvStandard_KeyDown(object sender, KeyEventArgs e)
        {
            bool refresh = false;

            if ((e.KeyData == Keys.F5))
            {
                foreach (TreeNode node in tvStandard.Nodes)
                {
                    refresh |= TreeViewScanForMachine(node);
                }
                if (refresh)
                {
                    this.tvStandard.Invalidate();
                }
            }

            if ((e.KeyData == (Keys.F | Keys.Control)))
            {
                TreeNodeSelectMachine();
            }
        }

        /// <summary>
        /// Walks all descendants depth-first, not rootNode itself, and returns true if any
        /// MainMachine node's icon was changed; the |= keeps a true coming from a deeper level.
        /// </summary>
        private bool TreeViewScanForMachine(TreeNode rootNode)
        {
            bool refresh = false;
            foreach (TreeNode node in rootNode.Nodes)
            {
                if (node.Tag != null && node.Tag is MainMachine)
                {
                    int imageIndex = node.ImageIndex;
                    if (!imageIndex.Equals(3))
                    {
                        node.SelectedImageIndex = imageIndex = 3;
                        node.ImageIndex = imageIndex;
                        refresh = true;
                    }
                }
                refresh |= TreeViewScanForMachine(node);
            }
            return refresh;
        }

        /// <summary>
        /// Releases the server objects, unloads plugins, saves the window layout and disposes the
        /// server link; the null checks cover a start-up that stopped before pluginManager or
        /// serverComm were created.
        /// </summary>
        private void MainForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            DisposeEntreprise();
            if (pluginManager != null)
            {
                pluginManager.UnloadAllPlugins();
            }
            SaveFormDesign();
            if (serverComm != null)
            {
                serverComm.Dispose();
            }
        }

        private void MainForm_FormClosed(object sender, FormClosedEventArgs e)
        {
        }

        private void tsmiQuitter_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Selects the node under the cursor for any button, so a right-click targets it, then
        /// stores its slash path for the tree's view type, sets currentNode and updates the import
        /// label. Setting SelectedNode raises AfterSelect when the node changes, so currentServer
        /// already belongs to the new node when the label is updated.
        /// </summary>
        private void tv_MouseDown(object sender, MouseEventArgs e)
        {
            if (sender is TreeView)
            {
                TreeNode node = (sender as TreeView).GetNodeAt(new Point(e.X, e.Y));
                if (node != null)
                {
                    (sender as TreeView).SelectedNode = node;
                    // The path uses node Names, falling back to Text; see GetCurrentNodeHierarchy.
                    string hierarchyStr = GetCurrentNodeHierarchy((sender as TreeView).GetNodeAt(new Point(e.X, e.Y)), (sender as IcamTreeView).ViewType);
                    switch ((sender as IcamTreeView).ViewType)
                    {
                        case DisplayType.Standard:
                            // In the Standard tree the TEM path follows the first two levels, so
                            // the TEM tree opens on the server chosen here. Example:
                            // "Ent/Srv1/A2/M5" also stores "Ent/Srv1" as the TEM path.
                            if (!hierarchyStr.Equals(Globals.AppParams.CurrentNodeHierarchyStandard))
                            {
                                Globals.AppParams.CurrentNodeHierarchyStandard = hierarchyStr;
                                string hierarchyTemStr = GetServerNodeHierarchy(Globals.AppParams.CurrentNodeHierarchyStandard);
                                if (!hierarchyTemStr.Equals(Globals.AppParams.CurrentNodeHierarchyTem))
                                {
                                    Globals.AppParams.CurrentNodeHierarchyTem = hierarchyTemStr;
                                }
                            }
                            break;
                        case DisplayType.Groupes:
                            Globals.AppParams.CurrentNodeHierarchyGroupes = hierarchyStr;
                            break;
                        case DisplayType.Pots:
                            Globals.AppParams.CurrentNodeHierarchyPots = hierarchyStr;
                            break;
                        case DisplayType.Perso:
                            Globals.AppParams.CurrentNodeHierarchyPerso = hierarchyStr;
                            break;
                        case DisplayType.Tem:
                            Globals.AppParams.CurrentNodeHierarchyTem = hierarchyStr;
                            break;
                    }
                    currentNode = (sender as TreeView).SelectedNode;
                    SetImportZonePropreties(currentServer != null ? currentServer.Name : string.Empty);
                }
            }
        }

        /// <summary>
        /// Chooses the import label colour from the driver type in DncParams[7] of the selected
        /// common pool or machine: orange for AGIESBR1 (pools only), NET2_S and FTPCLIENT1, yellow
        /// for NET1, the default control colour otherwise. For the two coloured cases it also
        /// returns the object's name. A node showing image 4 (machine_not_petit.bmp) keeps the
        /// default colour. Form_DragDrop gives special routing to these same driver strings.
        /// </summary>
        private Color GetDriverColorForImportField(out string nodeName)
        {
            Color color = SystemColors.Control;
            nodeName = string.Empty;
            if (currentNode != null && currentNode.ImageIndex != 4)
            {
                if ((currentNode.Tag is DncPotCommun &&
                    ((DncPotCommun)currentNode.Tag).DncParams[7] == "AGIESBR1") ||
                    (currentNode.Tag is DncPotCommun &&
                    ((DncPotCommun)currentNode.Tag).DncParams[7] == "NET2_S") ||
                    (currentNode.Tag is DncPotCommun &&
                    ((DncPotCommun)currentNode.Tag).DncParams[7] == "FTPCLIENT1") ||
                    (currentNode.Tag is MainMachine &&
                    ((MainMachine)currentNode.Tag).DncParams[7] == "NET2_S") ||
                    (currentNode.Tag is MainMachine &&
                    ((MainMachine)currentNode.Tag).DncParams[7] == "FTPCLIENT1"))
                {
                    color = Color.Orange;
                    nodeName = (currentNode.Tag is DncPotCommun) ? ((DncPotCommun)currentNode.Tag).Name : ((MainMachine)currentNode.Tag).Name;
                }
                else if ((currentNode.Tag is DncPotCommun &&
                    ((DncPotCommun)currentNode.Tag).DncParams[7] == "NET1") || (currentNode.Tag is MainMachine &&
                    ((MainMachine)currentNode.Tag).DncParams[7] == "NET1"))
                {
                    color = Color.Yellow;
                    nodeName = (currentNode.Tag is DncPotCommun) ? ((DncPotCommun)currentNode.Tag).Name : ((MainMachine)currentNode.Tag).Name;
                }
            }
            return color;
        }

        #endregion

        #region ComServer EVENTS
        /// <summary>
        /// Each step is sent to the UI thread with Invoke, which waits for it, so the steps run in
        /// order. On DBCHANGED the trees are rebuilt and the current node is sent to the plugins
        /// again before the code itself is forwarded; any other code is only forwarded.
        /// </summary>
        void serverComm_RefreshMessage(string code)
        {
            if (code.Equals(VIcamNetPlugin.DBCHANGED))
            {
                this.Invoke(new MethodInvoker(() =>
                {
                    RefreshTreeViews();
                }));
                this.Invoke(new MethodInvoker(() =>
                {
                    pluginManager.ObjectSelected(currentNode);
                }));
            }
            this.Invoke(new MethodInvoker(() =>
            {
                pluginManager.MainEventOccurs(code);
            }));
        }
        #endregion

        #region TREEVIEW EVENTS
        private delegate void ObjectSelectedHandler(TreeNode node);

        /// <summary>
        /// Plugins hear of the new object first; then the rights list is rebuilt before the trees,
        /// since the builders filter machines by the user's rights.
        /// </summary>
        private void tvContextMenu_AddItemDone(object sender)
        {
            pluginManager.ObjectAdded(sender);
            UserManager.CreateUserRightList(entreprise);
            RefreshTreeViews();
        }

        /// <summary>
        /// A deletion only notifies the plugins; the trees are not rebuilt here.
        /// </summary>
        private void tvContextMenu_DelItemDone(object sender)
        {
            pluginManager.ObjectDeleted(sender);
        }

        /// <summary>
        /// A changed enterprise or server alters tree texts, so those two cases rebuild the trees
        /// (the enterprise also the rights list); the plugins get old and new objects in every
        /// case.
        /// </summary>
        private void tvContextMenu_ModifItemDone(object oldSender, object newSender)
        {
            if (newSender is MainEntreprise)
            {
                UserManager.CreateUserRightList(entreprise);
                RefreshTreeViews();
            }
            else if (newSender is MainServeur)
            {
                RefreshTreeViews();
            }
            pluginManager.ObjectModified(oldSender, newSender);
        }

        private void tv_AfterSelect(object sender, TreeViewEventArgs e)
        {
            NodeSelected(e.Node);
        }

        private delegate void RefreshTreeViewHandler();

        /// <summary>
        /// Runs when a plugin tab is chosen: clears the import label, notifies the plugin manager,
        /// removes every tree tab except Standard and re-adds those the plugin uses, hides the tree
        /// panel for IDBNet, saves the tree tab index used with the previous plugin and restores
        /// the one saved for the new plugin.
        /// </summary>
        private void tabCPlugins_Selected(object sender, TabControlEventArgs e)
        {
            // LoadPlugins and InitFormDesign set SelectedIndex to -1 before the real index so that
            // Selected is raised even when the index does not change; this guard ignores that
            // intermediate step.
            if (e.TabPageIndex == -1)
            {
                return;
            }
            this.lDescrMachine.AllowDrop = false;
            this.lDescrMachine.Text = string.Empty;
            this.lDescrMachine.BackColor = SystemColors.Control;
            // lastIndex is the tree tab shown with the previous plugin, read before the tabs are
            // rearranged; it stays 0 when no plugin was selected before.
            string lastPluginSelected = actSelectedPlugin;
            int lastIndex = 0;

            if (!string.IsNullOrEmpty(actSelectedPlugin))
                lastIndex = tabCTrees.SelectedIndex;

            // Tab visible before the rearrangement; used at the end to decide whether the
            // selection must be sent to the plugins again.
            TabPage currentTreeViewTabPageVisible = tabCTrees.TabPages[tabCTrees.SelectedIndex];
            if (e.TabPage != null)
            {
                // actSelectedPlugin is empty while tabs are removed, so tabCTrees_Selected events
                // raised by the removals do not overwrite the saved DNCNet or MDENet index.
                actSelectedPlugin = string.Empty;
                pluginManager.PluginSelected(e.TabPage.Tag as AvailablePlugin);
                tabCTrees.TabPages.Remove(tpGroupes);
                tabCTrees.TabPages.Remove(tpPots);
                tabCTrees.TabPages.Remove(tpPerso);
                tabCTrees.TabPages.Remove(tpTEM);
                actSelectedPlugin = e.TabPage.Text;
                // Tree tabs are re-added in a fixed order after Standard, and saved tab indexes
                // are positions in that order. DNCNet gives Standard, Groupes, Pots, or Standard,
                // Pots when DncnetMaskGgroupTab is set, so Pots is index 2 or 1 depending on that
                // setting. MDENet gives Standard, Groupes, Perso, then TEM when the TEM interface
                // is on or in TEM mode.
                if (e.TabPage.Text.EndsWith("DNCNet"))
                {
                    if (!Globals.AppParams.DncnetMaskGgroupTab)
                    {
                        tabCTrees.TabPages.Add(tpGroupes);
                    }
                    tabCTrees.TabPages.Add(tpPots);
                    SetImportZonePropreties(currentServer != null ? currentServer.Name : string.Empty);
                }
                else if (e.TabPage.Text.EndsWith("MDENet"))
                {
                    tabCTrees.TabPages.Add(tpGroupes);
                    tabCTrees.TabPages.Add(tpPerso);
                    if (Globals.AppParams.TemInterface.ToUpper() == "TRUE" || runMode == RunMode.TEM)
                    {
                        if (tpTEM.Controls.Count > 0 && tpTEM.Controls[0] is IcamTreeView)
                        {
                            (tpTEM.Controls[0] as IcamTreeView).SelectedNode = GetCurrentNode(tpTEM.Controls[0] as IcamTreeView);
                        }
                        tabCTrees.TabPages.Add(tpTEM);
                    }
                }
            
                
                // IDBNet gets the whole window: status strip, tree panel and logo are hidden, and
                // any other plugin shows them again.
                if (e.TabPage.Text.EndsWith("IDBNet"))
                {
                    mainStatusStrip.Visible = false;

                    scVertical.Panel1Collapsed = true;
                    pictureBox1.Visible = false;
                }
                else
                {
                    mainStatusStrip.Visible = true;
                    scVertical.Panel1Collapsed = false;
                    pictureBox1.Visible = true;
                }
                // The index in use with the plugin being left is stored under that plugin's
                // ending.
                if (lastPluginSelected.EndsWith("DNCNet"))
                {
                    if (!Globals.AppParams.LastDncnetTabIndex.Equals(lastIndex))
                    {
                        Globals.AppParams.LastDncnetTabIndex = lastIndex;
                    }
                }
                else if (lastPluginSelected.EndsWith("MDENet"))
                {
                    if (!Globals.AppParams.LastMdenetTabIndex.Equals(lastIndex))
                    {
                        Globals.AppParams.LastMdenetTabIndex = lastIndex;
                    }
                }
                // Restores the saved index, falling back to 0 when it no longer fits. Example:
                // index 2 was saved with Groupes shown, then DncnetMaskGgroupTab was set; only
                // Standard and Pots exist, so Standard is chosen.
                if (actSelectedPlugin.EndsWith("DNCNet"))
                {
                    int index = Globals.AppParams.LastDncnetTabIndex < tabCTrees.TabPages.Count ? Globals.AppParams.LastDncnetTabIndex : 0;
                    tabCTrees.SelectTab(tabCTrees.TabPages[index]);
                }
                else if (actSelectedPlugin.EndsWith("MDENet"))
                {
                    int index = Globals.AppParams.LastMdenetTabIndex < tabCTrees.TabPages.Count ? Globals.AppParams.LastMdenetTabIndex : 0;
                    tabCTrees.SelectTab(tabCTrees.TabPages[index]);
                }

                // If the previously visible tab still holds the current tree, the selection is
                // sent to the plugins again, re-reading the node from its saved path when
                // currentNode belongs to another tree.
                if (currentTreeViewTabPageVisible != null && currentTreeViewTabPageVisible.Controls.Count > 0 && currentTreeViewTabPageVisible.Controls[0].Equals(currentTreeView))
                {
                    if (!(currentNode.TreeView as IcamTreeView).Equals(currentTreeView))
                    {
                        currentNode = GetCurrentNode(currentTreeView);
                    }
                    NodeSelected(currentNode);
                }
            }
            showTsmiUserManagementCheckedUnchecked();
        }

        /// <summary>
        /// The label accepts drops only when a server name is given and the selected plugin is a
        /// DNCNet tab; its text is msg_33 filled with "server" or "server - object", and its colour
        /// comes from GetDriverColorForImportField. Example: server Srv1 with NET1 machine M5
        /// selected gives a yellow label filled with "Srv1 - M5". In every other case it is
        /// cleared.
        /// </summary>
        private void SetImportZonePropreties(string serverName)
        {
            string nodeName = string.Empty;
            if (!string.IsNullOrEmpty(serverName) && actSelectedPlugin.EndsWith("DNCNet"))
            {
                lDescrMachine.BackColor = GetDriverColorForImportField(out nodeName);
                string nodeText = string.Format("{0}{1}", serverName, string.IsNullOrEmpty(nodeName) ? string.Empty : " - " + nodeName);
                lDescrMachine.AllowDrop = true;
                lDescrMachine.Text = string.Format(Globals.Lang.GetMsg("msg_33"), nodeText);
            }
            else
            {
                lDescrMachine.AllowDrop = false;
                lDescrMachine.Text = string.Empty;
                lDescrMachine.BackColor = SystemColors.Control;
            }
        }

        /// <summary>
        /// Records the chosen tree tab, makes its tree current, restores the saved node for that
        /// tree and shows its details. In TEM mode tvTEM is made current first and the normal
        /// branch then also runs; in workshop mode the Standard tab's index is stored and no node
        /// is restored; otherwise the index is also saved for the selected DNCNet or MDENet plugin.
        /// </summary>
        private void tabCTrees_Selected(object sender, TabControlEventArgs e)
        {
            if (e.TabPage != null)
            {
                if (runMode == RunMode.TEM)
                {
                    currentTreeView = tvTEM;
                    Globals.AppParams.TreeViewTabIndex = tabCTrees.TabPages.IndexOf(tpTEM);
                    pluginManager.TreeViewSelected(tvTEM);
                }
                if (runMode == RunMode.ATELIER)
                {
                    currentTreeView = GetTabPageTreeView(e.TabPage);
                    Globals.AppParams.TreeViewTabIndex = tabCTrees.TabPages.IndexOf(tpStandard);
                }
                else
                {
                    Globals.AppParams.TreeViewTabIndex = tabCTrees.SelectedIndex;
                    // In TEM mode tvTEM is no longer in tpTEM (see the form's design): it stays current.
                    currentTreeView = GetTabPageTreeView(e.TabPage) ?? currentTreeView;
                    if (actSelectedPlugin.EndsWith("DNCNet") && !Globals.AppParams.LastDncnetTabIndex.Equals(e.TabPageIndex))
                    {
                        Globals.AppParams.LastDncnetTabIndex = e.TabPageIndex;
                    }
                    else if (actSelectedPlugin.EndsWith("MDENet") && !Globals.AppParams.LastMdenetTabIndex.Equals(e.TabPageIndex))
                    {
                        Globals.AppParams.LastMdenetTabIndex = e.TabPageIndex;
                    }
                    pluginManager.TreeViewSelected(currentTreeView);
                    var selectedNode = GetCurrentNode(currentTreeView);
                    // changedSelectedNode is true when the tree already had the restored node
                    // selected; assigning it then raises no AfterSelect, so NodeSelected is called
                    // by hand below.
                    bool changedSelectedNode = selectedNode.Equals(currentTreeView.SelectedNode);
                    currentTreeView.SelectedNode = selectedNode;

                    // Need to show the details regardless as the user can see different details in each tree view
                    if ((currentNode == null || currentNode.Equals(selectedNode)) || changedSelectedNode)
                    {
                        NodeSelected(selectedNode);
                        currentNode = selectedNode;
                    }
                    SetImportZonePropreties(currentServer != null ? currentServer.Name : string.Empty);
                }
            }

            // The tree panel collapses when PanelCollapsedForTem is set and either TEM mode shows
            // tvTEM or the workshop mode is on; in every other case it is shown again.
            scVertical.Panel1Collapsed = (runMode == RunMode.TEM && currentTreeView == tvTEM && Globals.AppParams.PanelCollapsedForTem) || (runMode == RunMode.ATELIER && Globals.AppParams.PanelCollapsedForTem);
        }

        #endregion
        #region AUTRES MENUS EVENTS
        private void tsmiLocalAdr_Click(object sender, EventArgs e)
        {
            FormGetAdresseIP adresseIP = new FormGetAdresseIP();
            // The chosen address is kept (and written to the user's ini) as at start.
            Globals.AppParams.LocalIP = adresseIP.GetIPAddress(true, "");
        }

        private void tsmiLogFile_Click(object sender, EventArgs e)
        {
            Utils.Shell(Globals.LogSystem.DefaultFilePath, "");
        }

        /// <summary>
        /// The language code is the first letter of the menu text: Français gives F, English E,
        /// Deutsch D, Italiano I. After retranslating, the import label and the rights tab are
        /// re-texted, plugins receive LANG|code, and the login menus are retranslated.
        /// </summary>
        private void mnuLangue_Click(object sender, EventArgs e)
        {
            if (sender is ToolStripMenuItem)
            {
                string lang = (sender as ToolStripMenuItem).Text.Substring(0, 1);
                Globals.ResetContainerLanguage(this, lang, new string[] { "tabCPlugins", "mainMenuStrip", "lDescrMachine", "mainStatusStrip", "lbNomObj", "dTPickIntCalendar", "dateTimePicker1", "lGroupe", "tbIsoFiltre", "tsmiUserManagement", "tsmiUser" });
                if (currentServer != null && tabCPlugins.SelectedTab != null && tabCPlugins.SelectedTab.Text.EndsWith("DNCNet"))
                {
                    // Here msg_33 is filled with the server name alone, without the object name
                    // that SetImportZonePropreties adds.
                    lDescrMachine.Text = string.Format(Globals.Lang.GetMsg("msg_33"), currentServer.Name);
                }
                if (tabPageuserManagerCtl1 != null)
                {
                    tabPageuserManagerCtl1.Text = Globals.Lang.GetMsg("FeatureDescription_UsrRight");
                }
                pluginManager.MainEventOccurs(VIcamNetPlugin.LANG + "|" + lang);

                showLoginMenus();

            }
        }

        private void tsmiLogFiles_Click(object sender, EventArgs e)
        {
            // Non-modal log viewer for the current server, which may be null.
            FormLogFiles formLogFiles = new FormLogFiles(currentServer);
            formLogFiles.Show();
        }

        /// <summary>
        /// The version text is the product version plus, when an executable of the same name exists
        /// in the update folder, "   /   " and the short date of that copy's last write. The plugin
        /// list and the syreTix.dll version complete the About box.
        /// </summary>
        private void mnuAbout_Click(object sender, EventArgs e)
        {
            string fname = Path.GetFileName(GetType().Assembly.Location);
            string appPath = String.Format("{0}\\{1}", Globals.AppParams.UpdatePath, fname);
            string updateVersion = string.Empty;
            if (File.Exists(appPath))
            {
                FileInfo fileInfo = new FileInfo(appPath);
                updateVersion = string.Format("   /   {0:d}", fileInfo.LastWriteTime.Date);
            }
            FormAbout formAbout = new FormAbout(String.Format("{0}{1}", Application.ProductVersion,updateVersion), pluginManager.GetAvailablePluginsInfos(), GetSyreTixVersion());
            formAbout.ShowDialog();
        }

        #endregion

        #region RUN MODE

        /// <summary>
        /// Arguments are read left to right, and a later mode argument wins. "TEM" must match
        /// exactly with case; the "INI=" and "ATELIER=" prefixes ignore case, and the value is the
        /// rest after 4 or 8 characters. Example: "atelier=Ent/Srv1/A2" turns on workshop mode with
        /// the path "Ent/Srv1/A2", later resolved by GetCurrentNode.
        /// </summary>
        private void ParseArgs(string[] args)
        {
            foreach (string arg in args)
            {
                if (arg.Equals("TEM"))
                {
                    runMode = RunMode.TEM;
                }
                else if (arg.StartsWith("INI=", StringComparison.CurrentCultureIgnoreCase))
                {
                    specialConfig.SetIniFile(arg.Substring(4));
                }
                else if (arg.StartsWith("ATELIER=", StringComparison.CurrentCultureIgnoreCase))
                {
                    runMode = RunMode.ATELIER;
                    specialConfig.SetAtelier(arg.Substring(8));
                    // The constructor calls InitializeComponent before this, so the split
                    // container already exists.
                    scVertical.Panel1Collapsed = true;
                    WindowState = FormWindowState.Maximized;
                }
            }
        }
        #endregion

        #region UPDATE
        /// <summary>
        /// For the executable and then syreTix.dll: when the update path holds a newer version the
        /// user is asked, with No as default. A Yes and a successful copy set update; a failed copy
        /// adds msg_23 to updateMsg when old versions are forbidden, and is only reported as an
        /// error otherwise.
        /// </summary>
        private void UpdateApp()
        {
            string fileVersion;

            if (Utils.NewerVersion(Globals.AppParams.UpdatePath, GetType().Assembly.Location))
            {
                if (MessageBox.Show(Globals.Lang.GetMsg("msg_22", Application.ProductName), "Update", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, MessageBoxOptions.ServiceNotification) == DialogResult.Yes)
                {
                    if (Utils.GetNewerVersion(Globals.AppParams.UpdatePath, GetType().Assembly.Location, out fileVersion))
                    {
                        update = true;
                    }
                    else if (!Globals.AppParams.AllowOldVersion)
                    {
                        updateMsg = updateMsg + (string.IsNullOrEmpty(updateMsg) ? string.Empty : Environment.NewLine) + Globals.Lang.GetMsg("msg_23", Application.ProductName, fileVersion);
                    }
                    else
                    {
                        Globals.LogSystem.ShowError(Globals.Lang.GetMsg("msg_23", Application.ProductName, fileVersion), Name);
                    }
                }
            }
            // syreTix.dll is looked for beside the executable.
            string dllPath = System.IO.Path.GetDirectoryName(GetType().Assembly.Location) + "\\syreTix.dll";
            if (Utils.NewerVersion(Globals.AppParams.UpdatePath, dllPath))
            {
                if (MessageBox.Show(Globals.Lang.GetMsg("msg_22", "syreTix.dll"), "Update", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, MessageBoxOptions.ServiceNotification) == DialogResult.Yes)
                {
                    if (Utils.GetNewerVersion(Globals.AppParams.UpdatePath, dllPath, out fileVersion))
                    {
                        update = true;
                    }
                    else if (!Globals.AppParams.AllowOldVersion)
                    {
                        updateMsg = updateMsg + (string.IsNullOrEmpty(updateMsg) ? string.Empty : Environment.NewLine) + Globals.Lang.GetMsg("msg_23", "syreTix.dll", fileVersion);
                    }
                    else
                    {
                        Globals.LogSystem.ShowError(Globals.Lang.GetMsg("msg_23", "syreTix.dll", fileVersion), Name);
                    }
                }
            }
        }

        /// <summary>
        /// Same rule for each loaded plugin that reports CanBeUpdated, except that the question is
        /// asked only when AllowUpdateChoice is set; otherwise the update runs at once. An
        /// exception from one plugin is swallowed so the others are still tried.
        /// </summary>
        private void UpdatePlugins()
        {
            foreach (var item in pluginManager.GetLoadedPlugins().Values)
            {
                item.Instance.MainUserControl.Dock = DockStyle.Fill;
                try
                {
                    if (item.Instance.CanBeUpdated)
                    {
                        if (!Globals.AppParams.AllowUpdateChoice || MessageBox.Show(Globals.Lang.GetMsg("msg_22", item.Name), "Update", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, MessageBoxOptions.ServiceNotification) == DialogResult.Yes)
                        {
                            string fv;
                            if (item.Instance.Update(out fv))
                            {
                                update = true;
                            }
                            else if (!Globals.AppParams.AllowOldVersion)
                            {
                                updateMsg = updateMsg + (string.IsNullOrEmpty(updateMsg) ? string.Empty : Environment.NewLine) + Globals.Lang.GetMsg("msg_23", item.Name, fv);
                            }
                            else
                            {
                                Globals.LogSystem.ShowError(Globals.Lang.GetMsg("msg_23", item.Name, fv), Name);
                            }
                        }
                    }
                }
                catch { }
            }
        }

        #endregion

        #region PARTIE CONTROLE ARBORESCENCE
        /// <summary>
        /// Builds the slash path from the root down to the node, using each node's Name and falling
        /// back to Text when Name is empty. Example: root with Text "Ent" and no Name, server
        /// "Srv1", atelier "A2" gives "Ent/Srv1/A2". A null node gives an empty string.
        /// </summary>
        private string GetCurrentNodeHierarchy(TreeNode node, DisplayType displayType)
        {
            TreeNode treeNode = node;
            string folderPath = string.Empty;
            if (treeNode != null)
            {
                folderPath = !string.IsNullOrEmpty(treeNode.Name)?treeNode.Name:treeNode.Text;
                while (treeNode.Parent != null)
                {
                    treeNode = treeNode.Parent;
                    folderPath = (!string.IsNullOrEmpty(treeNode.Name)?treeNode.Name:treeNode.Text) + "/" + folderPath;
                }
            }
            return folderPath;
        }

        /// <summary>
        /// Keeps the first two levels, enterprise and server; a shorter or empty path gives an
        /// empty string, and empty segments such as in "a//b" are ignored. Example:
        /// "Ent/Srv1/A2/M5" gives "Ent/Srv1".
        /// </summary>
        private string GetServerNodeHierarchy(string hierarchicalName)
        {
            var hierarchicalList = string.IsNullOrEmpty(hierarchicalName)
                ? new List<string>()
                : hierarchicalName.Split(@"/".ToCharArray(), StringSplitOptions.RemoveEmptyEntries).ToList();
            if (hierarchicalList.Count >= 2)
            {   
                // Nodes names Level 0/ Level 1/ Level 2
                return hierarchicalList[0] + "/" + hierarchicalList[1];
            }
            return string.Empty;
        }

        /// <summary>
        /// Resolves a slash path into a node. The path is hierarchie or, when that is empty, the
        /// one saved for the tree's view type. The first level is not matched but taken as the root
        /// Nodes[0], so the tree must have a root; each next level is looked up by Name among the
        /// children, and a missing level resets the walk to the root. Example: "Ent/Srv1/X/M5" with
        /// no X under Srv1 goes root, Srv1, root, then M5 is not a child of the root, so the root
        /// is returned.
        /// </summary>
        private TreeNode GetCurrentNode(IcamTreeView treeView, string hierarchie)
        {
            string text = string.Empty;
            bool first = true;
            TreeNode treeNode = treeView.Nodes[0];
            int maxLevel = -1;
            List<string> hierarchicalList;
            switch (treeView.ViewType)
            {
                case DisplayType.Standard:
                    if (string.IsNullOrEmpty(hierarchie)) text = Globals.AppParams.CurrentNodeHierarchyStandard;
                    else text = hierarchie;
                    // Only for the first restoration after start, and only when actSelectedPlugin
                    // is exactly "DNCNet", the path is limited to two levels, enterprise and
                    // server.
                    if (dncPluginStartAtServer)
                    {
                        dncPluginStartAtServer = false;
                        if ("DNCNet" == actSelectedPlugin) maxLevel = 2;
                    }
                    break;
                case DisplayType.Groupes:
                    if (string.IsNullOrEmpty(hierarchie)) text = Globals.AppParams.CurrentNodeHierarchyGroupes;
                    else text = hierarchie;
                    if (dncPluginStartAtServer)
                    {
                        dncPluginStartAtServer = false;
                        if ("DNCNet" == actSelectedPlugin) maxLevel = 2;
                    }
                    break;
                case DisplayType.Pots:
                    if (string.IsNullOrEmpty(hierarchie)) text = Globals.AppParams.CurrentNodeHierarchyPots;
                    else text = hierarchie;
                    if (dncPluginStartAtServer)
                    {
                        dncPluginStartAtServer = false;
                        if ("DNCNet" == actSelectedPlugin) maxLevel = 2;
                    }
                    break;
                case DisplayType.Perso:
                    if (string.IsNullOrEmpty(hierarchie)) text = Globals.AppParams.CurrentNodeHierarchyPerso;
                    else text = hierarchie;
                    break;
                case DisplayType.Tem:
                    if (string.IsNullOrEmpty(hierarchie)) text = Globals.AppParams.CurrentNodeHierarchyTem;
                    else text = hierarchie;
                    // The TEM path defaults to the root text plus ServerName when nothing is
                    // saved, and a server given in TEM mode always overrides the saved path.
                    // Example: root "Ent" and server "Srv1" give "Ent/Srv1"; with no server,
                    // "Ent/" resolves to the root.
                    if (string.IsNullOrEmpty(text) || (runMode == RunMode.TEM && !string.IsNullOrEmpty(specialConfig.ServerName)))
                    {
                        text = treeNode.Text + "/" + specialConfig.ServerName;
                    }
                    break;
            }
            if (string.IsNullOrEmpty(text))
            {
                hierarchicalList = new List<string>();
            }
            else
            {
                string[] levels = text.Split(@"/".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                bool truncated = false;
                // Truncation example with maxLevel 2: "Ent/Srv1/A2/M5" becomes "Ent/Srv1".
                if (maxLevel != -1 && levels.Length > maxLevel)
                {
                    string[] shortLevels = new string[maxLevel];
                    Array.Copy(levels, shortLevels, maxLevel);
                    levels = shortLevels;
                    truncated = true;
                }
                hierarchicalList = levels.ToList();
                // The shortened path is saved back for that view type, so the next restoration
                // uses it too.
                if (truncated)
                {
                    string newHierarchy = string.Join("/", levels);
                    if (treeView.ViewType == DisplayType.Standard && Globals.AppParams.CurrentNodeHierarchyStandard != newHierarchy)
                    {
                        Globals.AppParams.CurrentNodeHierarchyStandard = newHierarchy;
                    }
                    else if (treeView.ViewType == DisplayType.Groupes && Globals.AppParams.CurrentNodeHierarchyGroupes != newHierarchy)
                    {
                        Globals.AppParams.CurrentNodeHierarchyGroupes = newHierarchy;
                    }
                    else if (treeView.ViewType == DisplayType.Pots && Globals.AppParams.CurrentNodeHierarchyPots != newHierarchy)
                    {
                        Globals.AppParams.CurrentNodeHierarchyPots = newHierarchy;
                    }
                }
            }

            foreach (string nodeName in hierarchicalList)
            {
                if (!first)
                {
                    treeNode = treeNode.Nodes[nodeName];
                    if (treeNode == null)
                    {
                        treeNode = treeView.Nodes[0];
                    }
                }
                first = false;
            }
            return treeNode;
        }

        /// <summary>
        /// Chooses the saved path for the tree's type and resolves it with the overload above. In
        /// workshop mode the Standard path comes from the ATELIER argument when given and is also
        /// stored as the saved Standard path; when the argument is empty, text stays empty and the
        /// overload falls back to the saved Standard path.
        /// </summary>
        private TreeNode GetCurrentNode(IcamTreeView treeView)
        {
            string text = string.Empty;
            TreeNode treeNode = treeView.Nodes[0];
            switch (treeView.ViewType)
            {
                case DisplayType.Standard:
                    if (runMode == RunMode.ATELIER)
                    {
                        if (!specialConfig.GetAtelier().Equals("")) 
                        {
                            text = specialConfig.GetAtelier();
                            Globals.AppParams.CurrentNodeHierarchyStandard = text; }
                    }
                    else {
                    text = Globals.AppParams.CurrentNodeHierarchyStandard;}
                    break;
                case DisplayType.Groupes:
                    text = Globals.AppParams.CurrentNodeHierarchyGroupes; break;
                case DisplayType.Pots:
                    text = Globals.AppParams.CurrentNodeHierarchyPots; break;
                case DisplayType.Perso:
                    text = Globals.AppParams.CurrentNodeHierarchyPerso;
                    break;
                case DisplayType.Tem:
                    text = Globals.AppParams.CurrentNodeHierarchyTem;
                    if (string.IsNullOrEmpty(text) || (runMode == RunMode.TEM && !string.IsNullOrEmpty(specialConfig.ServerName)))
                    {
                        text = treeNode.Text + "/" + specialConfig.ServerName;
                    }
                    break;
            }
            return GetCurrentNode(treeView, text);
        }

        /// <summary>
        /// Updates the current server first, so the plugins receive the server change, if any,
        /// before the node.
        /// </summary>
        private void NodeSelected(TreeNode node)
        {
            SetCurrentServer(node);
            pluginManager.ObjectSelected(node);
        }

        /// <summary>
        /// Derives the server from the node's object: directly for servers; through Serveur for
        /// machines, ateliers, groups and pools; through the first machine for personal groups;
        /// through the first server for the enterprise root, or in tvPerso through the first
        /// machine of the first personal group. An empty root leaves serv null. An empty personal
        /// group keeps the previous server but clears currentServer first, so the change block
        /// below still runs and announces it again.
        /// </summary>
        private void SetCurrentServer(TreeNode node)
        {
            MainServeur serv = null;

            if (node.Tag is MainMachine)
            {
                serv = (node.Tag as MainMachine).Serveur;
            }
            else if (node.Tag is MainAtelier)
            {
                serv = (node.Tag as MainAtelier).Serveur;
            }
            else if (node.Tag is DncGroupe)
            {
                serv = (node.Tag as DncGroupe).Serveur;
            }
            else if (node.Tag is DncPotCommun)
            {
                serv = (node.Tag as DncPotCommun).Serveur;
            }
            else if (node.Tag is MainGroupePerso)
            {
                if (node.FirstNode != null)
                {
                    serv = (node.FirstNode.Tag as MainMachine).Serveur;
                }
                else
                {
                    serv = currentServer;
                    currentServer = null;
                }
            }
            else if (node.Tag is MainServeur)
            {
                serv = node.Tag as MainServeur;
            }
            else if (node.Tag is MainEntreprise && node.FirstNode != null)
            {
                if (node.TreeView.Name == "tvPerso")
                {
                    if (node.FirstNode.FirstNode != null)
                    {
                        serv = (node.FirstNode.FirstNode.Tag as MainMachine).Serveur;
                    }
                    else
                    {
                        serv = null;
                        currentServer = null;
                    }
                }
                else
                {
                    serv = node.FirstNode.Tag as MainServeur;
                }
            }

            // Also entered whenever currentServer is null, even when serv is null, so a selection
            // without server is announced each time.
            if (currentServer == null || serv != currentServer)
            {
                if (tabCPlugins.SelectedTab != null && tabCPlugins.SelectedTab.Text.EndsWith("DNCNet"))
                {
                    SetImportZonePropreties(serv != null ? serv.Name : string.Empty);
                }
                else
                {
                    lDescrMachine.AllowDrop = false;
                    lDescrMachine.Text = string.Empty;
                }
                currentServer = serv;
                // Globals.Mdp and the plugins learn of the change only inside this block.
                Globals.Mdp.SetCurrentServer(currentServer);
                pluginManager.MainEventOccurs(currentServer);
            }
        }

        /// <summary>
        /// Returns the first IcamTreeView among the tab's direct controls, or null. After the loop
        /// i is one past the match, hence i - 1.
        /// </summary>
        private IcamTreeView GetTabPageTreeView(TabPage tabPage)
        {
            int i = 0;
            bool found = false;
            while (i < tabPage.Controls.Count && !found)
            {
                found = tabPage.Controls[i] is IcamTreeView;
                i++;
            }
            if (found)
            {
                return tabPage.Controls[i - 1] as IcamTreeView;
            }
            return null;
        }
        #endregion

        #region FORM DESIGN
        private string GetSyreTixVersion()
        {
            string result = string.Empty;
            try
            {
                Assembly executingAssembly = Assembly.LoadFile(string.Format("{0}\\{1}", Environment.CurrentDirectory, "syreTix.dll"));
                result = string.Format("syreTix : V {0}", executingAssembly.GetName().Version.ToString());
            }
            catch (Exception)
            {
                result = string.Empty;
            }
            return result;
        }
        /// <summary>
        /// Restores the saved window bounds, splitter positions and tree tab, then sets
        /// currentTreeView and currentNode by mode. TEM mode moves tvTEM out of its tab into the
        /// left panel and hides the tab control and the View menu; workshop mode uses the Standard
        /// tree at the ATELIER path and re-selects the first plugin tab; otherwise the tree on the
        /// selected tab is used.
        /// </summary>
        private void InitFormDesign()
        {
            // A saved height of 0 is taken as no saved layout, so the window opens maximized.
            if (Globals.AppParams.WStateMaximized || Globals.AppParams.Height == 0)
            {
                WindowState = FormWindowState.Maximized;
            }
            else
            {
                Top = Globals.AppParams.Top;
                Height = Globals.AppParams.Height;
                Left = Globals.AppParams.Left;
                Width = Globals.AppParams.Width;
            }
            scHorizontalG.SplitterDistance = Globals.AppParams.SplitHorizG;
            scVertical.SplitterDistance = Globals.AppParams.SplitVert;
            // A saved index beyond the current tab count is ignored. Example: index 4 saved while
            // the TEM tab existed, now only four tabs remain, so the default tab stays selected.
            if (tabCTrees.TabCount > Globals.AppParams.TreeViewTabIndex)
            {
                tabCTrees.SelectedIndex = Globals.AppParams.TreeViewTabIndex;
            }
            int i = 0;
            if (runMode == RunMode.TEM)
            {
                // The TEM tab is last when present, so TabCount - 1 selects it before tvTEM is
                // moved out of it.
                tabCTrees.SelectedIndex = tabCTrees.TabCount - 1;
                scHorizontalG.Panel1.Controls.Add(tvTEM);
                tabCTrees.Visible = false;
                tvTEM.Dock = DockStyle.Fill;
                if (currentTreeView != null)
                {
                    TreeNode tn = GetCurrentNode(currentTreeView);
                    if (tn != null)
                    {
                        // The tree selection is set only when user management is off; with it on,
                        // only currentNode is set here.
                        if (Globals.UserLogin.ICAMUsers.Equals(UserType.FALSE))
                        {
                            currentTreeView.SelectedNode = tn;
                        }
                        currentNode = tn;
                    }
                }
                tsmiView.Visible = false;
            }
            if (runMode == RunMode.ATELIER)
            {
                tabCTrees.SelectedIndex = tabCTrees.TabCount - 1;
                currentTreeView = tvStandard;
                if (currentTreeView != null)
                {
                    TreeNode tn;

                    if (!specialConfig.GetAtelier().Equals(""))
                    {
                        tn = GetCurrentNode(currentTreeView, specialConfig.GetAtelier());
                    }
                    else
                    {
                        tn = GetCurrentNode(currentTreeView);
                    }

                    if (tn != null)
                    {
                        if (Globals.UserLogin.ICAMUsers.Equals(UserType.FALSE))
                        {
                            currentTreeView.SelectedNode = tn;
                        }
                        currentNode = tn;
                        // Setting -1 then 0 raises Selected for the first plugin tab even when it
                        // was already selected; then the workshop node is sent to the plugins.
                        tabCPlugins.SelectedIndex = -1;
                        tabCPlugins.SelectedIndex = 0;
                        NodeSelected(currentNode);
                        
                    }
                }
            }
            else
            {
                bool found = false;
                // Finds the first TreeView on the selected tab; i ends one past it, hence the
                // decrement.
                while (i < tabCTrees.SelectedTab.Controls.Count && !found)
                {
                    found = tabCTrees.SelectedTab.Controls[i] is TreeView;
                    i++;
                }
                if (found)
                {
                    i--;
                    try
                    {
                        currentTreeView = tabCTrees.SelectedTab.Controls[i] as IcamTreeView;
                        TreeNode tn = GetCurrentNode(currentTreeView);
                        if (tn != null)
                        {
                            if (Globals.UserLogin.ICAMUsers.Equals(UserType.FALSE))
                            {
                                currentTreeView.SelectedNode = tn;
                            }
                            currentNode = tn;
                        }
                    }
                    catch (Exception) { }
                }
                // Initialises the import label for the server already current.
                SetImportZonePropreties(currentServer != null ? currentServer.Name : string.Empty);
            }
        }

        /// <summary>
        /// Nothing is saved while minimized, so minimized bounds never replace the last real ones;
        /// when maximized the maximized bounds are stored together with WStateMaximized.
        /// </summary>
        private void SaveFormDesign()
        {
            if (WindowState != FormWindowState.Minimized)
            {
                Globals.AppParams.Top = Top;
                Globals.AppParams.Left = Left;
                Globals.AppParams.Width = Width;
                Globals.AppParams.Height = Height;
                Globals.AppParams.WStateMaximized = WindowState == FormWindowState.Maximized;
                Globals.AppParams.PluginTabIndex = tabCPlugins.SelectedIndex;
                Globals.AppParams.TreeViewTabIndex = tabCTrees.SelectedIndex;
                Globals.AppParams.SplitHorizG = scHorizontalG.SplitterDistance;
                Globals.AppParams.SplitVert = scVertical.SplitterDistance;
            }
        }
        #endregion

        #region READ ENTREPRISE
        /// <summary>
        /// Reads the first T_Entreprise row and builds the model: servers by Position, each with
        /// its ateliers and machines also by Position, then the personal groups linked to machines
        /// already built. With no row, reading ent.Name throws and the catch handles it. Returns
        /// true whenever a row was read, even if a later step threw.
        /// </summary>
        private bool GetAndInitEntreprise(bool writeErrors)
        {
            T_Entreprise ent = null;
            try
            {
                // Starts from a fresh context on each call, including the retry after
                // FormNewEntreprise.
                Globals.DbConnector.ResetEntities();
                ent = Globals.DbConnector.DbEntities.T_Entreprise.Select(entr => entr).FirstOrDefault();
                Globals.EntrepriseName = ent.Name;
                entreprise = new MainEntreprise(ent);
                ent.T_Serveur.Load();
                ent.T_GroupePerso.Load();
                // Servers whose BinDir does not exist, or that specialConfig hides, are collected
                // first and detached after the loop, since detaching while enumerating T_Serveur
                // would change the collection being read.
                List<EntityObject> entityToDetach = new List<EntityObject>();
                foreach (T_Serveur srv in ent.T_Serveur)
                {
                    bool binDirError = !Directory.Exists(srv.BinDir);
                    if (binDirError || !specialConfig.ShowServer(srv.Name))
                    {
                        if (Globals.AppParams.Debug)
                        {
                            Globals.LogSystem.WriteLog(string.Format("GetAndInitEntreprise entityToDetach = {0}, binDirError = {1}, specialConfig.ShowServer(srv.Name) = {2}", srv.Name, binDirError, specialConfig.ShowServer(srv.Name)), true);
                        }
                        entityToDetach.Add(srv);
                    }
                }
                foreach (var item in entityToDetach)
                {
                    Globals.DbConnector.DbEntities.Detach(item);
                }
                // (Here the collection reads a detached server again, as a new object: it is skipped by ID.)
                foreach (T_Serveur srv in ent.T_Serveur.Where(entity => !entityToDetach.Cast<T_Serveur>().Any(item => item.ID == entity.ID)).OrderBy(entity => entity.Position))
                {
                    if (Globals.AppParams.Debug)
                    {
                        Globals.LogSystem.WriteLog(string.Format("GetAndInitEntreprise T_Serveur = {0}", srv.Name), true);
                    }
                    srv.T_Atelier.Load();
                    srv.T_EntrepriseReference.Load();
                    srv.T_Machine.Load();
                    MainServeur mainServeur = new MainServeur(srv, entreprise);
                    entreprise.ServeurList.Add(mainServeur);
                    // Ateliers and their machines are added to the enterprise lists and to the
                    // server's Machines in Position order, which the tree builders rely on only
                    // partly, as they sort again.
                    foreach (T_Atelier atelier in srv.T_Atelier.OrderBy(entity => entity.Position))
                    {
                        atelier.T_ServeurReference.Load();
                        atelier.T_Machine.Load();
                        MainAtelier mainAtelier = new MainAtelier(entreprise, mainServeur, atelier);
                        entreprise.AtelierList.Add(mainAtelier);
                        foreach (T_Machine machine in atelier.T_Machine.OrderBy(entity => entity.Position))
                        {
                            machine.T_AtelierReference.Load();
                            machine.T_GroupePersoReference.Load();
                            MainMachine mainMachine = new MainMachine(entreprise, mainServeur, mainAtelier.AtelierID, machine);
                            entreprise.MachineList.Add(mainMachine);
                            mainServeur.Machines.Add(mainMachine.MachineID, mainMachine);
                        }
                    }
                }
                foreach (T_GroupePerso gr in ent.T_GroupePerso)
                {
                    gr.T_Machine.Load();
                    gr.T_EntrepriseReference.Load();
                    MainGroupePerso mainGroupePerso = new MainGroupePerso(gr, entreprise);
                    entreprise.GroupePersoList.Add(mainGroupePerso);
                    foreach (T_Machine mac in gr.T_Machine)
                    {
                        // Personal groups link only machines already in MachineList, so machines
                        // of skipped servers are left out of personal groups.
                        MainMachine m = entreprise.MachineList.Where(mac1 => mac1.MachineID == mac.ID).FirstOrDefault();
                        if (m != null)
                        {
                            mainGroupePerso.MachineList.Add(m);
                        }
                    }
                }
                // The user is logged in, without tree refresh, before the visibility check below,
                // which depends on the user-management mode.
                if (Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD))
                {
                    LogNtOrDefaultUser(false);
                }
                entityToDetach.Clear();
                foreach (var serv in entreprise.ServeurList)
                {
                    foreach (var machine in serv.MachineList)
                    {
                        // A machine stays attached when its server has a BinDir error, or when it
                        // is allowed and user management is off or the machine is visible, and in
                        // both cases specialConfig shows it. Example: user management on, machine
                        // allowed but not visible, so Detached is set.
                        if (!(serv.BinDirError || (machine.AccessAllowed() && (Globals.UserLogin.ICAMUsers.Equals(UserType.FALSE) || machine.IsVisible))) ||
                            !specialConfig.ShowMachine(machine.Name))
                        {
                            machine.Detached = true;
                        }
                    }
                }
                if (writeErrors)
                {
                    Globals.LogSystem.ResetStartError(Globals.Lang.GetMsg("msg_15", string.Empty));
                }
            }
            catch (Exception err)
            {
                if (!writeErrors)
                {
                    Globals.LogSystem.WriteStartErrors(Globals.Lang.GetMsg("msg_15", err.Message));
                }
            }

            return ent != null;
        }

        /// <summary>
        /// Disposes each server object, skipping null entries; ateliers and machines are not
        /// disposed here.
        /// </summary>
        private void DisposeEntreprise()
        {
            if (entreprise != null)
            {
                foreach (MainServeur mainServeur in entreprise.ServeurList)
                {
                    if (mainServeur != null)
                    {
                        mainServeur.Dispose();
                    }
                }
            }
        }

        /// <summary>
        /// Reads GeneralConfigPath plus FileListToCopyBeforeLoad.txt or
        /// FileListToCopyAfterLoad.txt, one path per line. Only lines starting with "." are used:
        /// the rest after the dot is appended to both the update path and the startup folder. A
        /// missing target is copied; an existing one is replaced only when the update copy is
        /// newer. Returns true if any file was copied or replaced; an exception stops the list and
        /// shows msg_40 with the line.
        /// </summary>
        private bool CheckForFileCopyOrUpdate(bool checkFileAfterLoad)
        {
            bool copied = false;
            string fileName = checkFileAfterLoad ? @"\FileListToCopyAfterLoad.txt" : @"\FileListToCopyBeforeLoad.txt";
            if (File.Exists(Globals.AppParams.GeneralConfigPath + fileName))
            {
                string filePath = string.Empty;
                StreamReader r = null;
                try
                {
                    r = new StreamReader(Globals.AppParams.GeneralConfigPath + fileName);
                    while ((filePath = r.ReadLine()) != null)
                    {
                        /* File.Exists(filePath) with a null value does not throw, it returns false,
                         * so empty lines are skipped explicitly.
                         */ 
                        if (!String.IsNullOrEmpty(filePath)) { 
                            
                            if (filePath[0].Equals('.'))
                            {
                                // Example: line ".\Plugins\X.dll" copies UpdatePath\Plugins\X.dll
                                // to StartupPath\Plugins\X.dll.
                                string destFilePath = string.Format("{0}{1}", Application.StartupPath, filePath.Substring(1));

                                string srcDirPath = string.Format("{0}{1}", Globals.AppParams.UpdatePath, filePath.Substring(1));


                                if (File.Exists(srcDirPath))
                                {
                                    FileVersionInfo fvi = FileVersionInfo.GetVersionInfo(srcDirPath);

                                    // The version string only goes into the log line.
                                    string srcVersion = String.Format("{0}.{1}.{2}.{3}", fvi.FileMajorPart, fvi.FileMinorPart, fvi.FileBuildPart, fvi.FilePrivatePart);

                                    if (File.Exists(destFilePath))
                                    {
                                        string fv;
                                        // The && skips GetNewerVersion when the source is not
                                        // newer.
                                        if (Utils.NewerVersion(Path.GetDirectoryName(srcDirPath), destFilePath) && Utils.GetNewerVersion(Path.GetDirectoryName(srcDirPath), destFilePath, out fv))
                                        {
                                            Globals.LogSystem.WriteLog(string.Format("New file replaced: {0}, version {1}", destFilePath, srcVersion), true);
                                            copied = true;
                                        }
                                    }
                                    else
                                    {
                                        File.Copy(srcDirPath, destFilePath);
                                        Globals.LogSystem.WriteLog(string.Format("New file copied: {0}, version {1}", destFilePath, srcVersion), true);
                                        copied = true;
                                    }
                                }
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    MessageBox.Show(Globals.Lang.GetMsg("msg_40", filePath, e.Message), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                finally
                {
                    // The reader is closed in finally, even when a copy throws.
                    if (r != null) r.Close();
                }
            }
            return copied;
        }
        #endregion

        #region PLUGINS
        // Load the Plugins
        private void LoadPlugins()
        {
            // Loads plugins from StartupPath\Plugins: in TEM mode GarbeNex and DncnetPlugin, in
            // workshop mode GarbeNex only, which is then told RunMode.ATELIER, otherwise all of
            // them. Load failures become start errors. A tab with the plugin caption, the icon
            // GeneralConfigPath\<name>.png and the plugin's main control is created per plugin
            // given a tab, and outside TEM mode the saved plugin tab is selected again.
            pluginManager = new PluginsManager(Application.StartupPath + "\\Plugins", entreprise, Globals.AppParams.Language);
            string ret;
            if (runMode == RunMode.TEM)
            {
                if (pluginManager.LoadPlugin("GarbeNex", out ret) == null)
                {
                    Globals.LogSystem.WriteStartErrors(ret);
                }
                if (pluginManager.LoadPlugin("DncnetPlugin", out ret) == null)
                {
                    Globals.LogSystem.WriteStartErrors(ret);
                }
            }
            else if (runMode == RunMode.ATELIER) {

                AvailablePlugin plugin = pluginManager.LoadPlugin("GarbeNex", out ret);
                if (plugin == null)
                {
                    Globals.LogSystem.WriteStartErrors(ret);
                }
                else
                {
                    plugin.Instance.MainEventOccurs(RunMode.ATELIER);
                }

            }
            else if (!pluginManager.LoadAllPlugins(out ret))
            {
                Globals.LogSystem.WriteStartErrors(ret);
            }
            // The image list is cleared so icon indexes follow the order of the tabs; each tab
            // takes Count - 1 after its icon is added.
            imgLPlugins.Images.Clear();
            foreach (KeyValuePair<string, AvailablePlugin> item in pluginManager.GetLoadedPlugins())
            {
                // In TEM mode both MDE and DNC plugins are loaded, but only GarbeNex gets a
                // tab. In workshop mode only GarbeNex is loaded.
                if (runMode == RunMode.None || (runMode == RunMode.TEM && item.Value.Name == "GarbeNex") || runMode == RunMode.ATELIER)
                {
                    TabPage tabPage = new TabPage(item.Value.Caption);
                    try
                    {
                        tabPage.Name = item.Value.Name;
                        imgLPlugins.Images.Add(Utils.GetImageFromFile(Globals.AppParams.GeneralConfigPath + "\\" + tabPage.Name + ".png"));
                        tabPage.ImageIndex = imgLPlugins.Images.Count - 1;
                        tabPage.Tag = item.Value;
                        item.Value.Instance.MainUserControl.Dock = DockStyle.Fill;
                        // Plugins talk back through PluginToIcamnet, handled by
                        // Instance_PluginToIcamnet.
                        item.Value.Instance.PluginToIcamnet += Instance_PluginToIcamnet;
                        tabPage.Controls.Add(item.Value.Instance.MainUserControl);
                        tabCPlugins.Controls.Add(tabPage);
                    }
                    catch (Exception err)
                    {
                        Globals.LogSystem.ShowError(Globals.Lang.GetMsg("msg_21", tabPage.Name, err.Message), Name);
                    }
                }
            }
            if (runMode != RunMode.TEM)
            {
                // The -1 step forces a Selected event even when the saved index equals the current
                // one; tabCPlugins_Selected ignores the -1 itself.
                tabCPlugins.SelectedIndex = -1;
                tabCPlugins.SelectedIndex = Globals.AppParams.PluginTabIndex;
                
            }
            // Also covers TEM mode, where no Selected event was forced.
            if (tabCPlugins.SelectedTab != null)
            {
                pluginManager.PluginSelected(tabCPlugins.SelectedTab.Tag as AvailablePlugin);
            }
        }

        /// <summary>
        /// Two arguments mean a node to select: the first one is the node name searched in the
        /// visible tree. Any other non-empty call shows its first argument as a message; an empty
        /// call does nothing.
        /// </summary>
        void Instance_PluginToIcamnet(params object[] objs)
        {
            if (objs.Length == 2)
            {
                TreeNodeSelectPot(objs[0].ToString());
            }
            else if (objs.Length != 0)
            {
                MessageBox.Show(objs[0].ToString());
            }

        }
        #endregion

        #region TREES
        /// <summary>
        /// Rebuilds enterprise, servers, ateliers and machines, each level sorted by Position then
        /// ID. Without the check box, servers with no machine and ateliers with no visible machine
        /// are left out. Machines need VisibleForUserLogin and, unless the check box is on,
        /// AccessAllowed. Node Names are object names, which GetCurrentNode and Find match; machine
        /// texts show DncDescription when it is not null.
        /// </summary>
        private void CreateStandardTreeView()
        {
            tvStandard.Nodes.Clear();
            TreeNode nodeE = tvStandard.Nodes.Add(entreprise.Name);
            nodeE.Tag = entreprise;
            Globals.SetEntrepriseTreeNodeImage(nodeE);
            TreeNode nodeS, nodeA, nodeM;
            List<TreeNode> servNodeList = new List<TreeNode>();
            foreach (MainServeur serv in entreprise.ServeurList.OrderBy(s => s.Position).ThenBy(s => s.ServeurID))
            {
                if (mAfficherTousLesGroupes.Checked || serv.MachineList.Count > 0)
                {

                    nodeS = new TreeNode(serv.Name);
                    nodeS.Name = serv.Name;
                    servNodeList.Add(nodeS);
                    nodeS.Tag = serv;
                    Globals.SetServeurTreeNodeImage(nodeS);
                    // Atelier names that hold at least one visible machine; empty when the check
                    // box is on, which then shows every atelier anyway.
                    List<string> visibleAtelierList = GetVisibleSubObjectNameList(serv.MachineList, typeof(MainAtelier));
                    List<TreeNode> atelierNodeList = new List<TreeNode>();
                    foreach (var atelier in serv.AtelierList.OrderBy(a => a.Position).ThenBy(a => a.AtelierID))
                    {
                        if (mAfficherTousLesGroupes.Checked || visibleAtelierList.Contains(atelier.Name))
                        {
                            nodeA = new TreeNode(atelier.Name);
                            nodeA.Name = atelier.Name;
                            nodeA.Tag = atelier;
                            atelierNodeList.Add(nodeA);
                            Globals.SetAtelierTreeNodeImage(nodeA);
                            List<TreeNode> machineNodeList = new List<TreeNode>();
                            foreach (var machine in atelier.MachineList.OrderBy(item => item.Position).ThenBy(item => item.MachineID))
                            {
                                if ((machine.AccessAllowed() && machine.VisibleForUserLogin()) || mAfficherTousLesGroupes.Checked && machine.VisibleForUserLogin())
                                {
                                    nodeM = new TreeNode(machine.DncDescription ?? machine.Name);
                                    nodeM.Name = machine.Name;
                                    machineNodeList.Add(nodeM);
                                    nodeM.Tag = machine;
                                    // IsDncnetIni picks the normal machine icon or the other one.
                                    if (machine.IsDncnetIni)
                                    {
                                        Globals.SetMachineTreeNodeImage(nodeM);
                                    }
                                    else
                                    {
                                        Globals.SetMachineNotIniTreeNodeImage(nodeM);
                                    }
                                }
                            }
                            if (machineNodeList.Count > 0)
                            {
                                nodeA.Nodes.AddRange(machineNodeList.ToArray());
                            }
                        }
                    }
                    if (atelierNodeList.Count > 0)
                    {
                        nodeS.Nodes.AddRange(atelierNodeList.ToArray());
                    }
                }
            }
            if (servNodeList.Count > 0)
            {
                nodeE.Nodes.AddRange(servNodeList.ToArray());
            }
        }

        /// <summary>
        /// Workshop-mode rebuild run by RefreshTreeViews after CreateStandardTreeView: inserts any
        /// missing server node at its place in the sorted list, the counter counting every server
        /// shown or not, then rebuilds the atelier and machine children of every server node.
        /// </summary>
        private void RedrawStandardTreeView()
        {

            TreeNode nodeE = tvStandard.Nodes[0];
            TreeNode nodeA, nodeM;
            int i = 0;
            
            foreach (var serv in entreprise.ServeurList.OrderBy(item => item.Position).ThenBy(item => item.ServeurID))
            {
                if (mAfficherTousLesGroupes.Checked || serv.Machines.Count > 0)
                {
                    if (!nodeE.Nodes.ContainsKey(serv.Name))
                    {
                        var serverNode = new TreeNode(serv.Name);
                        serverNode.Name = serv.Name;
                        serverNode.Tag = serv;
                        Globals.SetServeurTreeNodeImage(serverNode);
                        nodeE.Nodes.Insert(i, serverNode);
                    }
                }
                i++;
            }
            foreach (TreeNode node in nodeE.Nodes)
            {
                // The cast needs every child of the root to be a server node, as the Standard
                // builders make them.
                MainServeur server = (MainServeur)node.Tag;
                node.Nodes.Clear();
                List<string> visibleAtelierList = GetVisibleSubObjectNameList(server.MachineList, typeof(MainAtelier));
                List<TreeNode> atelierNodeList = new List<TreeNode>();

                foreach (var atelier in server.AtelierList.OrderBy(item => item.Position).ThenBy(item => item.AtelierID))
                {
                    if (mAfficherTousLesGroupes.Checked || visibleAtelierList.Contains(atelier.Name))
                    {
                        nodeA = new TreeNode(atelier.Name);
                        nodeA.Name = atelier.Name;
                        atelierNodeList.Add(nodeA);
                        nodeA.Tag = atelier;
                        Globals.SetAtelierTreeNodeImage(nodeA);
                        List<TreeNode> machineNodeList = new List<TreeNode>();

                        foreach (var machine in atelier.MachineList.OrderBy(item => item.Position).ThenBy(item => item.MachineID))
                        {
                            if ((machine.AccessAllowed() && machine.VisibleForUserLogin()) || mAfficherTousLesGroupes.Checked && machine.VisibleForUserLogin())
                            {
                                nodeM = new TreeNode(machine.DncDescription ?? machine.Name);
                                nodeM.Name = machine.Name;
                                machineNodeList.Add(nodeM);
                                nodeM.Tag = machine;
                                if (machine.IsDncnetIni)
                                {
                                    Globals.SetMachineTreeNodeImage(nodeM);
                                }
                                else
                                {
                                    Globals.SetMachineNotIniTreeNodeImage(nodeM);
                                }
                            }
                        }
                        if (machineNodeList.Count > 0)
                        {
                            nodeA.Nodes.AddRange(machineNodeList.ToArray());
                        }
                    }
                }
                if (atelierNodeList.Count > 0)
                {
                    node.Nodes.AddRange(atelierNodeList.ToArray());
                }
            }
        }

        /// <summary>
        /// Enterprise, personal groups, then machines, in list order. Every personal group gets a
        /// node even when empty; machines need AccessAllowed and VisibleForUserLogin whatever the
        /// check box, and their text is DncDescription with no fallback to the name.
        /// </summary>
        private void CreatePersoTreeView()
        {
            tvPerso.Nodes.Clear();
            TreeNode nodeE = tvPerso.Nodes.Add(entreprise.Name);
            nodeE.Tag = entreprise;
            Globals.SetEntrepriseTreeNodeImage(nodeE);
            TreeNode nodeGP, nodeM;
            List<TreeNode> grPersoNodeList = new List<TreeNode>();
            foreach (MainGroupePerso grPerso in entreprise.GroupePersoList)
            {
                nodeGP = new TreeNode(grPerso.Name);
                nodeGP.Name = grPerso.Name;
                grPersoNodeList.Add(nodeGP);
                nodeGP.Tag = grPerso;
                Globals.SetGroupePersoTreeNodeImage(nodeGP);
                List<TreeNode> machineNodeList = new List<TreeNode>();

                foreach (MainMachine machine in grPerso.MachineList)
                {
                    if (machine.AccessAllowed() && machine.VisibleForUserLogin())
                    {
                        nodeM = new TreeNode(machine.DncDescription);
                        nodeM.Name = machine.Name;
                        machineNodeList.Add(nodeM);
                        nodeM.Tag = machine;
                        Globals.SetMachineTreeNodeImage(nodeM);
                    }
                }
                if (machineNodeList.Count > 0)
                {
                    nodeGP.Nodes.AddRange(machineNodeList.ToArray());
                }
            }
            if (grPersoNodeList.Count > 0)
            {
                nodeE.Nodes.AddRange(grPersoNodeList.ToArray());
            }
        }

        /// <summary>
        /// Enterprise, servers with machines, then the MDE machines allowed and visible for the
        /// user; a server with machines but none MDE still gets an empty node. In TEM mode the tree
        /// uses a 12-point font and 45-pixel rows.
        /// </summary>
        private void CreateTEMTreeView()
        {
            if (runMode == RunMode.TEM)
            {
                Font nFont = tvTEM.Font;
                nFont = new Font(nFont.FontFamily, 12);
                tvTEM.Font = nFont;
                tvTEM.ItemHeight = 45;
            }
            tvTEM.Nodes.Clear();
            TreeNode nodeE = tvTEM.Nodes.Add(entreprise.Name);
            nodeE.Tag = entreprise;
            Globals.SetEntrepriseTreeNodeImage(nodeE);
            TreeNode nodeS, nodeM;
            List<TreeNode> servNodeList = new List<TreeNode>();
            foreach (MainServeur serv in entreprise.ServeurList)
            {
                if (serv.Machines.Count > 0)
                {
                    nodeS = new TreeNode(serv.Name);
                    nodeS.Name = serv.Name;
                    servNodeList.Add(nodeS);
                    nodeS.Tag = serv;
                    Globals.SetServeurTreeNodeImage(nodeS);
                    List<TreeNode> machineNodeList = new List<TreeNode>();

                    foreach (MainMachine machine in serv.MachineList)
                    {
                        if (machine.IsMde && machine.AccessAllowed() && machine.VisibleForUserLogin())
                        {
                            nodeM = new TreeNode(machine.DncDescription);
                            nodeM.Name = machine.Name;
                            machineNodeList.Add(nodeM);
                            nodeM.Tag = machine;
                            Globals.SetMachineTreeNodeImage(nodeM);
                        }
                    }
                    if (machineNodeList.Count > 0)
                    {
                        nodeS.Nodes.AddRange(machineNodeList.ToArray());
                    }
                }
            }
            if (servNodeList.Count > 0)
            {
                nodeE.Nodes.AddRange(servNodeList.ToArray());
            }
        }

        /// <summary>
        /// Enterprise, servers, DNC groups, then machines. Group nodes are made first; each
        /// atelier's machines are then attached under the group node named by machine.Groupe.Name
        /// if that node exists, so a machine whose group was not shown is left out. Unlike the
        /// Standard tree, specialConfig.ShowMachine is also checked when the check box is off.
        /// </summary>
        private void CreateGroupesTreeView()
        {
            tvGroupes.Nodes.Clear();
            TreeNode nodeE = tvGroupes.Nodes.Add(entreprise.Name);
            nodeE.Tag = entreprise;
            Globals.SetEntrepriseTreeNodeImage(nodeE);
            TreeNode nodeS, nodeG;
            List<TreeNode> servNodeList = new List<TreeNode>();
            foreach (MainServeur serv in entreprise.ServeurList)
            {
                List<string> visibleGroupeList = GetVisibleSubObjectNameList(serv.MachineList, typeof(DncGroupe));
                if (mAfficherTousLesGroupes.Checked || serv.MachineList.Count > 0)
                {
                    nodeS = new TreeNode(serv.Name);
                    nodeS.Name = serv.Name;
                    servNodeList.Add(nodeS);
                    nodeS.Tag = serv;
                    Globals.SetServeurTreeNodeImage(nodeS);
                    List<TreeNode> grNodeList = new List<TreeNode>();
                    foreach (KeyValuePair<string, DncGroupe> keyVal in serv.Groupes)
                    {
                        if (mAfficherTousLesGroupes.Checked || visibleGroupeList.Contains(keyVal.Value.Name))
                        {
                            nodeG = new TreeNode(keyVal.Value.Name);
                            nodeG.Name = keyVal.Value.Name;
                            grNodeList.Add(nodeG);
                            nodeG.Tag = keyVal.Value;
                            Globals.SetPotCommunTreeNodeImage(nodeG);
                        }
                    }
                    if (grNodeList.Count > 0)
                    {
                        nodeS.Nodes.AddRange(grNodeList.ToArray());
                    }
                    foreach (MainAtelier atelier in serv.AtelierList)
                    {
                        foreach (var machine in atelier.MachineList)
                        {
                            if (machine.Groupe != null && nodeS.Nodes.ContainsKey(machine.Groupe.Name))
                            {
                                if ((machine.AccessAllowed() && machine.VisibleForUserLogin() && specialConfig.ShowMachine(machine.Name)) || mAfficherTousLesGroupes.Checked
                                    && machine.VisibleForUserLogin())
                                {
                                    // Nodes.Add(key, text) sets the node Name to the machine name,
                                    // so Find and GetCurrentNode can match it.
                                    TreeNode nodeMachine = nodeS.Nodes[machine.Groupe.Name].Nodes.Add(machine.Name, machine.DncDescription);
                                    nodeMachine.Tag = machine;
                                    Globals.SetMachineTreeNodeImage(nodeMachine);
                                }
                            }
                        }
                    }
                }
            }
            if (servNodeList.Count > 0)
            {
                nodeE.Nodes.AddRange(servNodeList.ToArray());
            }
        }

        /// <summary>
        /// Enterprise, servers, common pools, then machines. A pool gets a node only when one of
        /// its machines is allowed, visible and shown by specialConfig; the break stops at the
        /// first such machine so the pool is added once. With DisplayDescriptionCommonPool the text
        /// is DncParams[0], while Name stays the pool name for lookups. Machines are then attached
        /// under every allowed pool node they belong to, so one machine can appear under several
        /// pools.
        /// </summary>
        private void CreatePotsCommunsTreeView()
        {
            tvPotsCommuns.Nodes.Clear();
            TreeNode nodeE = tvPotsCommuns.Nodes.Add(entreprise.Name);
            nodeE.Tag = entreprise;
            Globals.SetEntrepriseTreeNodeImage(nodeE);
            TreeNode nodeS, nodePc;
            List<TreeNode> servNodeList = new List<TreeNode>();
            foreach (MainServeur serv in entreprise.ServeurList)
            {
                if (serv.MachineList.Count > 0 || mAfficherTousLesGroupes.Checked)
                {
                    nodeS = new TreeNode(serv.Name);
                    nodeS.Name = serv.Name;
                    servNodeList.Add(nodeS);
                    nodeS.Tag = serv;
                    Globals.SetServeurTreeNodeImage(nodeS);
                    bool dncDisplayDescriptionCommonPool = Globals.AppParams.DisplayDescriptionCommonPool;
                    List<TreeNode> potCommunNodeList = new List<TreeNode>();
                    foreach (KeyValuePair<string, DncPotCommun> keyVal in serv.PotsCommuns)
                    {
                        if (keyVal.Value.Machines.Count > 0 || mAfficherTousLesGroupes.Checked)
                        {
                            foreach (var machine in keyVal.Value.Machines)
                            {
                                try
                                {
                                    if (machine.Value.AccessAllowed() && machine.Value.VisibleForUserLogin() && specialConfig.ShowMachine(machine.Value.Name))
                                    {
                                        string potName;
                                        DncPotCommun keyValue = keyVal.Value;
                                        if (dncDisplayDescriptionCommonPool && keyValue != null && keyValue.DncParams != null && keyValue.DncParams.Length > 0)
                                        {
                                            potName = keyValue.DncParams[0];
                                        }
                                        else
                                        {
                                            potName = keyVal.Value.Name;
                                        }
                                        nodePc = new TreeNode(potName);
                                        nodePc.Name = keyVal.Value.Name;
                                        potCommunNodeList.Add(nodePc);
                                        nodePc.Tag = keyVal.Value;
                                        Globals.SetPotCommunTreeNodeImage(nodePc);
                                        break;
                                    }
                                }
                                catch { }
                            }
                        }
                    }
                    if (potCommunNodeList.Count > 0)
                    {
                        nodeS.Nodes.AddRange(potCommunNodeList.ToArray());
                    }
                    foreach (MainAtelier atelier in serv.AtelierList)
                    {
                        foreach (var machine in atelier.MachineList)
                        {
                            foreach (var pc in machine.PotsCommuns)
                            {
                                if (pc.AccessAllowed() && nodeS.Nodes.ContainsKey(pc.Name) && machine.AccessAllowed() && machine.VisibleForUserLogin())
                                {
                                    TreeNode nodeMachine = nodeS.Nodes[pc.Name].Nodes.Add(machine.Name, machine.DncDescription);

                                    nodeMachine.Tag = machine;
                                    Globals.SetMachineTreeNodeImage(nodeMachine);
                                }
                            }
                        }
                    }
                }
            }
            if (servNodeList.Count > 0)
            {
                nodeE.Nodes.AddRange(servNodeList.ToArray());
            }
        }

        /// <summary>
        /// Returns the distinct names of ateliers, groups, pools or personal groups, chosen by
        /// objectType, that hold at least one machine allowed, visible for the user and shown by
        /// specialConfig. With the check box on it returns an empty list, and the callers then show
        /// every item.
        /// </summary>
        private List<string> GetVisibleSubObjectNameList(List<MainMachine> machineList, Type objectType)
        {
            List<string> retList = new List<string>();

            if (!mAfficherTousLesGroupes.Checked)
            {
                foreach (MainMachine machine in machineList)
                {
                    if (machine.AccessAllowed() && machine.VisibleForUserLogin() && specialConfig.ShowMachine(machine.Name))
                    {

                        if (objectType.Equals(typeof(MainAtelier)))
                        {
                            if (machine.Atelier != null && !retList.Contains(machine.Atelier.Name))
                            {
                                retList.Add(machine.Atelier.Name);
                            }
                        }
                        else if (objectType.Equals(typeof(DncGroupe)))
                        {
                            if (machine.Groupe != null && !retList.Contains(machine.Groupe.Name))
                            {
                                retList.Add(machine.Groupe.Name);
                            }
                        }
                        else if (objectType.Equals(typeof(DncPotCommun)))
                        {
                            if (machine.PotsCommuns != null && !retList.Contains(machine.Groupe.Name))
                            {
                                foreach (DncPotCommun pc in machine.PotsCommuns)
                                {
                                    if (!retList.Contains(pc.Name))
                                    {
                                        retList.Add(pc.Name);
                                    }
                                }
                            }
                        }
                        else if (objectType.Equals(typeof(MainGroupePerso)))
                        {
                            if (machine.GroupePerso != null && !retList.Contains(machine.GroupePerso.Name))
                            {
                                retList.Add(machine.GroupePerso.Name);
                            }
                        }
                    }
                }
            } 
            return retList;
        }

        /// <summary>
        /// Copies the expanded state from the old tree to the rebuilt one by position: if the old
        /// node was expanded the new one expands, then children at the same index are visited in
        /// turn, the recursion on Index acting as a loop. It stops at the shorter child list; since
        /// it matches by index and not by name, an added or removed node shifts the state of the
        /// siblings after it. A collapsed old node ends the walk for its subtree.
        /// </summary>
        private void TreeViewExpandOld(TreeNode aTreeNode, TreeNode aOldTreeNode, int Index)
        {
            if (aOldTreeNode.IsExpanded)
            {
                aTreeNode.Expand();
                if (Index < aTreeNode.Nodes.Count && Index < aOldTreeNode.Nodes.Count)
                {
                    TreeViewExpandOld(aTreeNode.Nodes[Index], aOldTreeNode.Nodes[Index], 0);
                    Index++;
                    TreeViewExpandOld(aTreeNode, aOldTreeNode, Index);
                }
            }

        }


        /// <summary>
        /// Rebuilds every tree from the model, restores each tree's expanded state and the
        /// selection of the current tree. tn holds the previous root, read before each rebuild, as
        /// the model for TreeViewExpandOld.
        /// </summary>
        private void RefreshTreeViews()
        {
            TreeNode tn = tvStandard.Nodes[0];
            if (!tn.Text.Equals(entreprise.Name))
            {
                tn.Text = entreprise.Name;
            }
            CreateStandardTreeView();
            TreeViewExpandOld(tvStandard.Nodes[0], tn, 0);
            tn = tvGroupes.Nodes[0];
            if (!tn.Text.Equals(entreprise.Name))
            {
                tn.Text = entreprise.Name;
            }
            CreateGroupesTreeView();
            TreeViewExpandOld(tvGroupes.Nodes[0], tn, 0);
            tn = tvPotsCommuns.Nodes[0];
            if (!tn.Text.Equals(entreprise.Name))
            {
                tn.Text = entreprise.Name;
            }
            CreatePotsCommunsTreeView();
            TreeViewExpandOld(tvPotsCommuns.Nodes[0], tn, 0);
            tn = tvPerso.Nodes[0];
            if (!tn.Text.Equals(entreprise.Name))
            {
                tn.Text = entreprise.Name;
            }
            CreatePersoTreeView();
            TreeViewExpandOld(tvPerso.Nodes[0], tn, 0);
            if (Globals.AppParams.TemInterface.ToUpper() == "TRUE" || runMode == RunMode.TEM)
            {
                tn = tvTEM.Nodes[0];
                CreateTEMTreeView();
                TreeViewExpandOld(tvTEM.Nodes[0], tn, 0);
            }
            // In workshop mode the Standard tree gets a second pass with RedrawStandardTreeView,
            // compared against the tree just built.
            if (runMode == RunMode.ATELIER)
            {
                tn = tvStandard.Nodes[0];
                RedrawStandardTreeView();
                TreeViewExpandOld(tvStandard.Nodes[0], tn, 0);
            }

            // The selection is resolved again from the saved path, because the old node objects
            // are no longer in the rebuilt trees.
            TreeNode currentTn = GetCurrentNode(currentTreeView);
            
            if (currentTn != null)
            {
                if (currentTreeView != null)
                {
                    currentTreeView.SelectedNode = currentTn;
                }
                currentNode = currentTn;
            }
        }

        private void toolStripMenuItemOpenAll_Click(object sender, EventArgs e)
        {
            IcamTreeView tree = GetCurrentTreeFromSelectedTab();
            if (tree != null)
            {
                tree.ExpandAll();
            }
        }

        private void toolStripMenuItemCloseAll_Click(object sender, EventArgs e)
        {
            IcamTreeView treeView = GetCurrentTreeFromSelectedTab();
            if (treeView != null)
            {
                treeView.CollapseAll();
            }
        }

        private void toolStripMenuItemSelectMachine_Click(object sender, EventArgs e)
        {
            TreeNodeSelectMachine();
        }

        /// <summary>
        /// Asks for a machine with FormGetMachine (first returned item) and selects the first node
        /// in the visible tree with that Name whose machine belongs to the current server;
        /// otherwise msg_52 warns. Find matches node Names, which the builders set to machine
        /// names, so description texts do not matter.
        /// </summary>
        private void TreeNodeSelectMachine()
        {
            bool nodeFound = false;
            IcamTreeView tree = GetCurrentTreeFromSelectedTab();
            if (tree == null)
            {
                return;
            }
            string machineName = string.Empty;
            using (FormGetMachine frmGetMachine = new FormGetMachine())
            {
                frmGetMachine.ShowDialog(currentServer, currentNode);
                if (frmGetMachine.ReturnedObject != null && ((List<object>)frmGetMachine.ReturnedObject).Count > 0)
                {
                    machineName = ((List<object>)frmGetMachine.ReturnedObject)[0].ToString();
                }
            }
            if (!string.IsNullOrEmpty(machineName))
            {
                try
                {
                    List<TreeNode> nodeList = tree.Nodes.Find(machineName, true).ToList();
                    foreach (TreeNode tn in nodeList)
                    {
                        if (tn.Tag is MainMachine && (tn.Tag as MainMachine).Serveur.Name.Equals(currentServer.Name))
                        {
                            nodeFound = true;
                            tree.SelectedNode = tn;
                            currentNode = tn;
                            SetImportZonePropreties(currentServer != null ? currentServer.Name : string.Empty);
                            break;
                        }
                    }
                    if (!nodeFound)
                    {
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_52", machineName), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_52", string.Format("{0} ({1})", machineName, ex.InnerException != null ? ex.InnerException.Message : ex.Message)), Globals.Lang.GetMsg("exception"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        /// <summary>
        /// Selects the first node, at any depth, whose Name matches; used when a plugin asks for a
        /// node. Setting SelectedNode raises AfterSelect when the node changes, so the server and
        /// the plugins follow.
        /// </summary>
        private void TreeNodeSelectPot(string nodeName)
        {
            IcamTreeView tree = GetCurrentTreeFromSelectedTab();
            if (tree == null)
            {
                return;
            }

            try
            {
                var node = tree.Nodes.Find(nodeName, true).FirstOrDefault();
                if (node != null)
                {
                    tree.SelectedNode = node;
                    currentNode = node;
                    SetImportZonePropreties(currentServer != null ? currentServer.Name : string.Empty);
                }
                else
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_52", nodeName), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("msg_52", string.Format("{0} ({1})", nodeName, ex.InnerException != null ? ex.InnerException.Message : ex.Message)), Globals.Lang.GetMsg("exception"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

        }

        /// <summary>
        /// With CheckOnClick the item is already toggled when Click runs, so the rebuild sees the
        /// new value.
        /// </summary>
        private void mAfficherTousLesGroupes_Click(object sender, EventArgs e)
        {
            RefreshTreeViews();
        }

        #endregion

        #region OTHER SUBMENU
        /// <summary>
        /// Visibility is recomputed each time the menu opens. TEM mode hides every item except
        /// Configurer. Otherwise the hardware submenus need a machine selected in the Standard tab;
        /// MdeNet HW also needs IsMde; the two restart items depend on the current server having a
        /// NET1 driver or dncnetend.dnc in its BinDir.
        /// </summary>
        private void tsmiAdmin_DropDownOpened(object sender, EventArgs e)
        {
            if (runMode == RunMode.TEM)
            {
                mAfficherTousLesGroupes.Visible = false;
                mnuAdminSeparator1.Visible = false;
                mnuDncnetHw.Visible = false;
                mnuMdenetHw.Visible = false;
                mnuAdminSeparator2.Visible = false;
                mnuBoxInvent.Visible = false;
                mnuNet1Restart.Visible = false;
                mnuDncServerRestart.Visible = false;
            }
            else
            {
                if (tabCTrees.SelectedIndex == 0 && tvStandard.SelectedNode != null && tvStandard.SelectedNode.Tag is MainMachine)
                {
                    mnuAdminSeparator1.Visible = true;
                    mnuDncnetHw.Visible = true;

                    string dncType = (tvStandard.SelectedNode.Tag as MainMachine).DncParams[7];
                    // Driver types containing FTP or NET lose Setup, Reset and Monitor; for
                    // example "NET2_S" keeps only Ping.
                    bool isNotText = !dncType.Contains("FTP") && !dncType.Contains("NET");
                    mnuDncnetHwMonitor.Visible = isNotText;
                    mnuDncnetHwSeparator1.Visible = isNotText;
                    mnuDncnetHwSetup.Visible = isNotText;
                    mnuDncnetHwReset.Visible = isNotText;

                    mnuMdenetHw.Visible = (tvStandard.SelectedNode.Tag as MainMachine).IsMde;
                }
                else
                {
                    mnuAdminSeparator1.Visible = false;
                    mnuDncnetHw.Visible = false;
                    mnuMdenetHw.Visible = false;
                }

                mnuNet1Restart.Visible = currentServer != null && currentServer.HasNet1Driver;
                mnuDncServerRestart.Visible = currentServer != null && System.IO.File.Exists(String.Format("{0}\\{1}", currentServer.BinDir, "dncnetend.dnc"));
            }
        }

        /// <summary>
        /// These handlers use the Standard tree's selected machine, which tsmiAdmin_DropDownOpened
        /// requires before showing the items; the third argument is false for DncNet and true for
        /// MdeNet.
        /// </summary>
        private void mnuDncnetHwPing_Click(object sender, EventArgs e)
        {
            HwCommunicationTools.PingHwCommand(this, tvStandard.SelectedNode.Tag as MainMachine, false, false);
        }

        private void mnuMdenetHwPing_Click(object sender, EventArgs e)
        {
            HwCommunicationTools.PingHwCommand(this, tvStandard.SelectedNode.Tag as MainMachine, true, false);
        }

        private void mnuDncnetHwReset_Click(object sender, EventArgs e)
        {
            // Reset, Setup and Monitor first ping with the fourth argument true and go on only if
            // that ping succeeds.
            if (HwCommunicationTools.PingHwCommand(this, tvStandard.SelectedNode.Tag as MainMachine, false, true))
            {
                HwCommunicationTools.ResetHwCommand(this, tvStandard.SelectedNode.Tag as MainMachine, false);
            }
        }

        private void mnuMdenetHwReset_Click(object sender, EventArgs e)
        {
            if (HwCommunicationTools.PingHwCommand(this, tvStandard.SelectedNode.Tag as MainMachine, true, true))
            {
                HwCommunicationTools.ResetHwCommand(this, tvStandard.SelectedNode.Tag as MainMachine, true);
            }
        }

        private void mnuDncnetHwSetup_Click(object sender, EventArgs e)
        {
            if (HwCommunicationTools.PingHwCommand(this, tvStandard.SelectedNode.Tag as MainMachine, false, true))
            {
                HwCommunicationTools.SetupHwCommand(this, tvStandard.SelectedNode.Tag as MainMachine, sender.ToString(), false);
            }
        }

        private void mnuMdenetHwSetup_Click(object sender, EventArgs e)
        {
            if (HwCommunicationTools.PingHwCommand(this, tvStandard.SelectedNode.Tag as MainMachine, true, true))
            {
                HwCommunicationTools.SetupHwCommand(this, tvStandard.SelectedNode.Tag as MainMachine, sender.ToString(), true);
            }
        }

        private void mnuDncnetHwMonitor_Click(object sender, EventArgs e)
        {
            if (HwCommunicationTools.PingHwCommand(this, tvStandard.SelectedNode.Tag as MainMachine, false, true))
            {
                HwCommunicationTools.MonitorHwCommand(this, tvStandard.SelectedNode.Tag as MainMachine);
            }
        }

        private void mnuMdenetHwRemote_Click(object sender, EventArgs e)
        {
            // The remote items also require the MDE admin right, checked before the ping.
            if (Globals.LookForAdminRight(RightType.Mde, sender.ToString()) && HwCommunicationTools.PingHwCommand(this, tvStandard.SelectedNode.Tag as MainMachine, true, true))
            {
                HwCommunicationTools.RemoteHwCommand(this, tvStandard.SelectedNode.Tag as MainMachine);
            }
        }

        private void mnuMdenetHwRemoteF_Click(object sender, EventArgs e)
        {
            if (Globals.LookForAdminRight(RightType.Mde, sender.ToString()) && HwCommunicationTools.PingHwCommand(this, tvStandard.SelectedNode.Tag as MainMachine, true, true))
            {
                HwCommunicationTools.RemoteFHwCommand(this, tvStandard.SelectedNode.Tag as MainMachine);
            }
        }

        /// <summary>
        /// Needs the ICA admin right; runs WuTility.exe from the current server's BinDir, or msg_27
        /// reports it missing, also when no server is current.
        /// </summary>
        private void mnuBoxInvent_Click(object sender, EventArgs e)
        {
            if (Globals.LookForAdminRight(RightType.Ica, sender.ToString()))
            {
                string appName = "WuTility.exe";
                if (currentServer != null && File.Exists(String.Format("{0}\\{1}", currentServer.BinDir, appName)))
                {
                    string appPath = String.Format("{0}\\{1}", currentServer.BinDir, appName);
                    string args = String.Empty;
                    Utils.Shell(appPath, args);
                }
                else
                {
                    string msg = String.Format(Globals.Lang.GetMsg("msg_27"), appName);
                    MessageBox.Show(this, msg, Globals.Lang.GetMsg("mnuBoxInvent"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
        }

        private void mnuNet1Restart_Click(object sender, EventArgs e)
        {

            if (Globals.LookForAdminRight(RightType.Dnc, sender.ToString()))
            {
                if (tvStandard.SelectedNode != null && tvStandard.SelectedNode.Tag is MainServeur)
                {
                    (tvStandard.SelectedNode.Tag as MainServeur).SendUdpString(string.Format("*{0}:{1}", "netrestart", "127.0.0.1"));
                    MessageBox.Show(this, "NET Driver restarted", Globals.Lang.GetMsg("mnuNet1Restart"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
        }

        /// <summary>
        /// Needs the DNC admin right and dncnetend.dnc in the server's BinDir. The user must give a
        /// reason in the confirmation box; only then a log line with the reason is sent to the
        /// server and dncnetend.dnc is copied into its TempDir, overwriting any earlier copy.
        /// </summary>
        private void mnuDncServerRestart_Click(object sender, EventArgs e)
        {
            if (Globals.LookForAdminRight(RightType.Dnc, sender.ToString()))
            {
                if (File.Exists(String.Format("{0}\\{1}", currentServer.BinDir, "dncnetend.dnc")))
                {
                    string reason = null;
                    using (ConfirmationBoxFrm confirmBox = new ConfirmationBoxFrm())
                    {
                        List<string> reasons = new List<string>();
                        bool checkNext = false;
                        //translatable reason lines via *.lng, read until the first missing key
                        string reasonKey = "msg_ReasonResetServer";
                        // Reason lines come from msg_ReasonResetServer1, 2 and so on, until GetMsg
                        // returns "@" plus the key. Example: keys 1 and 2 defined and 3 missing
                        // give two reasons.
                        int i = 1;
                        while (!checkNext)
                        {
                            string reasonKeyWithIndex = string.Format("{0}{1}", reasonKey, i);
                            string reasonString = Globals.Lang.GetMsg(reasonKeyWithIndex);

                            if (reasonString == "@" + reasonKeyWithIndex)
                            {
                                checkNext = true;
                            }
                            else
                            {
                                reasons.Add(reasonString);
                                i++;
                            }
                        };
                        // OK stays disabled until the reason text is not blank; the TextChanged
                        // handler below switches it.
                        confirmBox.btnOk.Enabled = false;
                        confirmBox.cbbReason.Items.AddRange(reasons.ToArray());
                        confirmBox.cbbReason.MaxLength = 80;
                        confirmBox.Text = Globals.Lang.GetMsg("msg_ConfirmResetDNCServerTitle", currentServer.Name);
                        confirmBox.lblText.Text = Globals.Lang.GetMsg("msg_ConfirmResetDNCServer");
                        confirmBox.btnOk.Text = Globals.Lang.GetMsg("btnOk");
                        confirmBox.btnCancel.Text = Globals.Lang.GetMsg("btnCancel");
                        // Enter triggers Cancel, not OK, so a restart needs an explicit click on
                        // OK.
                        confirmBox.AcceptButton = confirmBox.btnCancel;
                        confirmBox.cbbReason.TextChanged += (sndr, evntArgs) =>
                        {
                            if (sndr == confirmBox.cbbReason)
                            {
                                if (string.IsNullOrWhiteSpace(confirmBox.cbbReason.Text))
                                {
                                    confirmBox.btnOk.Enabled = false;
                                }
                                else
                                {
                                    confirmBox.btnOk.Enabled = true;
                                }
                            }
                        };

                        SetCueTextComboBox(confirmBox.cbbReason, Globals.Lang.GetMsg("msg_ConfirmResetDncServerCueText"));

                        if (confirmBox.ShowDialog(this) == DialogResult.OK)
                        {
                            reason = confirmBox.RetVal;                        	
                        }
                    }
                    // An empty reason, from Cancel or an empty RetVal, does nothing.
                    if (!string.IsNullOrEmpty(reason))
                    {
                        SendMsgLog(Globals.Lang.GetMsg("msg_DncnetServerLogMsg", reason));
                        File.Copy(string.Format("{0}\\{1}", currentServer.BinDir, "dncnetend.dnc"), string.Format("{0}\\{1}", currentServer.TempDir, "dncnetend.dnc"), true);
                    }
                }
            }
        }

        /// <summary>
        /// Sends CB_SETCUEBANNER to the combo box handle; blank text clears the cue banner by
        /// passing null.
        /// </summary>
        private void SetCueTextComboBox(ComboBox control, string cueText)
        {
            if (string.IsNullOrWhiteSpace(cueText))
            {
                SendMessage(control.Handle, CB_SETCUEBANNER, IntPtr.Zero, null);
            }
            else
            {
                //Documentation below indicates that wParam will have "...the first visible character in the edit control"
                //HOWEVER, write-testing shows that wParam = 1 indicates ghosted text is displayed after the control loses focus even if text has been entered. 
                //wParam = 0 will remove the ghosted text after the control lses focus, only if text is entered. Thus, ghosted text may return if the control 
                //loses focus (doesn't display cue text), regains focus (doesn't clear ghosted text), and again loses focus (ghosted text is back).
                //http://msdn.microsoft.com/library/default.asp?url=/library/en-us/shellcc/platform/commctls/comboboxex/comboboxexs/cbem_setcuebanner.asp
                SendMessage(control.Handle, CB_SETCUEBANNER, new IntPtr(1), cueText);
            }
        }
        #endregion

        #region Show message
        private void SendMsgLog(string logMsg)
        {
            if (currentServer != null)
            {
                string userName = string.Empty;
                if (Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD))
                    userName = Globals.UserLogin.LoggedUserName;
                else
                    userName = string.IsNullOrEmpty(Globals.Mdp.Login) ? System.Environment.UserName : Globals.Mdp.Login;
                currentServer.SendUdpString("@" + userName + ":" + logMsg);
            }
        }
        #endregion
        /// <summary>
        /// Only file drops are accepted, as copies.
        /// </summary>
        private void Form_DragEnter(object sender, DragEventArgs e)
        {
            if (e.Data.GetDataPresent(DataFormats.FileDrop))
            {
                e.Effect = DragDropEffects.Copy;
            }
            else
            {
                e.Effect = DragDropEffects.None;
            }
        }

        /// <summary>
        /// With user management on, the DNC right level for the selected pool or machine must be
        /// above 0. Folders are zipped once per machine picked in FormGetMachine. Files go to
        /// InputDir, except AGIESBR1 pools (folder in DncParams[8]), NET2_S and FTPCLIENT1 targets
        /// (renamed "name-file" plus ExtEdt) and NET1 machines (NetDir\machine).
        /// </summary>
        private void Form_DragDrop(object sender, DragEventArgs e)
        {
            bool accessEnabled = true;
            if (Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD))
            {
                string nodeName = string.Empty;
                // For other nodes, such as a server or an atelier, the right level is asked with
                // an empty name and server ID 0.
                int serverId = 0;
                if (currentNode.Tag is DncPotCommun)
                {
                    nodeName = (currentNode.Tag as DncPotCommun).Name;
                    serverId = (currentNode.Tag as DncPotCommun).Serveur.ServeurID;
                }
                else if (currentNode.Tag is MainMachine)
                {
                    nodeName = (currentNode.Tag as MainMachine).Name;
                    serverId = (currentNode.Tag as MainMachine).Serveur.ServeurID;
                }

                if (Globals.Mdp.GetRightLevel(RightType.Dnc, serverId, nodeName, true) <= 0)
                {
                    accessEnabled = false;
                    string infoMessageLoggedUser = " (" + Globals.Lang.GetMsg("msg_33") + ", " + Globals.UserLogin.LoggedUserName + ")";
                    MessageBox.Show(Globals.Lang.GetMsg("FeatureRightDescription_0") + infoMessageLoggedUser, Globals.Lang.GetMsg(string.Format("FeatureDescription_{0}Right", RightType.Dnc)), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            if (accessEnabled)
            {
                string[] filenames = (string[])e.Data.GetData(DataFormats.FileDrop, false);
                for (int i = 0; i < filenames.Length; i++)
                {
                    if ((File.GetAttributes(filenames[i]) & FileAttributes.Directory) == FileAttributes.Directory)
                    {
                        if (currentServer != null)
                        {
                            using (FormGetMachine frmGetMachine = new FormGetMachine())
                            {
                                frmGetMachine.ShowDialog(currentServer, currentNode);
                                if (frmGetMachine.ReturnedObject != null)
                                {
                                    foreach (var item in (List<object>)frmGetMachine.ReturnedObject)
                                    {
                                        // ExtEdt is appended after ".zip": machine M5 and folder
                                        // Job give "M5-Job.zip" followed by ExtEdt.
                                        string zipFileName = string.Format("{0}-{1}.zip" + currentServer.ExtEdt, (string)item, Path.GetFileName(filenames[i]));
                                        try
                                        {
                                            using (ZipFile zip = new ZipFile())
                                            {
                                                zip.AddDirectory(filenames[i]);
                                                zip.CompressionLevel = Ionic.Zlib.CompressionLevel.BestCompression;
                                                zip.Save(currentServer.TempDir + "\\" + zipFileName);
                                            }
                                            // The archive is built in TempDir and then copied, so
                                            // InputDir only receives a finished file.
                                            File.Copy(currentServer.TempDir + "\\" + zipFileName, currentServer.InputDir + "\\" + Path.GetFileName(zipFileName));
                                            File.Delete(currentServer.TempDir + "\\" + zipFileName);
                                        }
                                        catch (Exception e1)
                                        {
                                            MessageBox.Show(Globals.Lang.GetMsg("msg_39", zipFileName, e1.Message), Globals.Lang.GetMsg("msg_28"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                                        }
                                    }
                                }
                            }
                        }
                    }
                    else
                    {
                        bool lockFile = true;
                        string destPath = currentServer.InputDir;
                        if (currentNode.Tag is DncPotCommun && ((DncPotCommun)currentNode.Tag).DncParams[7] == "AGIESBR1")
                        {
                            destPath = ((DncPotCommun)currentNode.Tag).DncParams[8];
                            lockFile = false; //non normé AGIESBR
                        }
                        string fName = Path.GetFileName(filenames[i]);
                        if (currentNode.Tag is DncPotCommun && (((DncPotCommun)currentNode.Tag).DncParams[7] == "NET2_S" ||
                            ((DncPotCommun)currentNode.Tag).DncParams[7] == "FTPCLIENT1"))
                        {
                            // Example: pool node P1 and file a.nc give "P1-a.nc" followed by
                            // ExtEdt.
                            fName = currentNode.Name + "-" + fName + currentServer.ExtEdt;
                            lockFile = false; //exemple NET2 ou FTPCLIENT1
                        }
                        else if (currentNode.Tag is MainMachine && (((MainMachine)currentNode.Tag).DncParams[7] == "NET2_S" ||
                            ((MainMachine)currentNode.Tag).DncParams[7] == "FTPCLIENT1"))
                        {
                            fName = ((MainMachine)currentNode.Tag).Name + "-" + fName + currentServer.ExtEdt;
                            lockFile = false; //exemple NET2 ou FTPCLIENT1
                        }
                        else if (currentNode.Tag is MainMachine && ((MainMachine)currentNode.Tag).DncParams[7] == "NET1")
                        {
                            destPath = String.Format(@"{0}\{1}", (currentNode.Tag as MainMachine).Serveur.NetDir, (currentNode.Tag as MainMachine).Name);
                            lockFile = false; //exemple NET1
                        }


                        // lockFile stays true only on the default route, to InputDir with the
                        // original name, so the lock copy is used only there and only for listed
                        // extensions.
                        if (lockFile && ToBeLockedFileExtensionList.Contains(System.IO.Path.GetExtension(filenames[i]).ToLower()))
                        {
                            CopyToDncnetIWithLock(filenames[i], currentServer.InputDir, currentServer.TempDir, Path.GetFileName(filenames[i]));
                        }
                        else
                        {
                            File.Copy(filenames[i], destPath + "\\" + fName, true);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Creates "&lt;filename&gt;.tmp" in the temp folder, copies the file into the input
        /// folder, overwriting, then deletes the .tmp file, so the marker exists while the copy
        /// runs. Example: a.pdf uses TempDir\a.pdf.tmp.
        /// </summary>
        public void CopyToDncnetIWithLock(string srcFilePath, string dncnetIPath, string dncnetTempPath, string filename)
        {
            string fileToWriteInTempFile = string.Format("{0}\\{1}.tmp", dncnetTempPath, filename);
            using (File.Create(fileToWriteInTempFile))
            {
            }
            File.Copy(srcFilePath, string.Format("{0}\\{1}", dncnetIPath, filename), true);
            File.Delete(fileToWriteInTempFile);
        }

        /// <summary>
        /// F5 is sent to the plugins as REFRESH_F5 before any control sees it; every key, F5
        /// included, returns false, so normal key handling goes on and tvStandard_KeyDown still
        /// receives F5.
        /// </summary>
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            switch (keyData)
            {
                case Keys.F5:
                    pluginManager.MainEventOccurs(VIcamNetPlugin.REFRESH_F5);
                    break;
                default:
                    base.ProcessCmdKey(ref msg, keyData);
                    break;
            }
            return false;
        }
        /// <summary>
        /// Maps the selected tree tab to its tree; null when no tab matches.
        /// </summary>
        private IcamTreeView GetCurrentTreeFromSelectedTab()
        {
            IcamTreeView tree = null;
            if (tabCTrees.SelectedTab == tpStandard)
            {
                tree = tvStandard;
            }
            else if (tabCTrees.SelectedTab == tpGroupes)
            {
                tree = tvGroupes;
            }
            else if (tabCTrees.SelectedTab == tpPots)
            {
                tree = tvPotsCommuns;
            }
            else if (tabCTrees.SelectedTab == tpPerso)
            {
                tree = tvPerso;
            }
            else if (tabCTrees.SelectedTab == tpTEM)
            {
                tree = tvTEM;
            }
            return tree;
        }

     
       
    }
}
