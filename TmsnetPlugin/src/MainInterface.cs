/*
 * Hosts several tool-list grids, one per view module, and switches among them through buttons it
 * inserts at the front of the main menu. On load it reads a .ini file for each name in
 * VIEW_MODULE_LEGACY_NAMES from the general config folder and creates the ITmsModule type named
 * there by reflection. It pairs each module with a grid and a menu button, and the user's rights
 * plus the configured ViewModules list decide which buttons are enabled. currentViewModule and
 * currentToolList are shared state that the refresh, formatting and click handlers all read to
 * reach the active module. Data comes from RefreshCurrentList, which asks the module for a request
 * and has DBAccess run it against the object the host set through ObjSelected. Grid column and
 * group state is written to user parameters when a module is left, when the control is deactivated
 * and on dispose, and read back when each module is initialized.
 */
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using syreTix;
using brideRia;
using System.IO;
using System;
using System.Drawing;
using System.Linq;
using BrightIdeasSoftware;
using TmsnetPlugin.Properties;

namespace TmsnetPlugin
{
    public class MainInterface : UserControl
    {
        /// <summary>
        /// Constants that designate parameters name
        /// </summary>
        private const string STATE_PARAM_NAME = "STATE";

        /// <summary>
        /// Constants that designate parameters name
        /// </summary>
        private const string USER_SELECTED_VIEW_MODULE_PARAM_NAME = "USERSELECTEDVIEWMODULE";

        /// <summary>
        /// View Module legacy name list 
        /// </summary>
        private readonly string[] VIEW_MODULE_LEGACY_NAMES = new string[] {
            /*ETO*/ "TMSRenvevik",
            /*sharpenning*/ "TMSDefault",
            /*historic sharpening*/ "TMSDefaultHisto",
            /*live tools*/ "TMSLiveTool"
        };

        /// <summary>
        /// View Module name list
        /// </summary>
        private readonly string[] VIEW_MODULE_NAMES = new string[] {
            /*ETO*/ "TMSTools",
            /*sharpenning*/ "TMSToolList",
            /*historic sharpening*/ "TMSHistoric"
        };

        /// <summary>
        /// Main data structure that contains all necessary for manage view module
        /// </summary>
        private List<ParamViewModule> paramViewModuleList = new List<ParamViewModule>();
        
        /// <summary>
        /// Two-way map between a loaded module and its menu button. It is filled only in Load, and
        /// only for modules whose button was found, so a lookup for any other module or button
        /// throws KeyNotFoundException. Translate catches that exception.
        /// </summary>
        private readonly TupleKey<ParamViewModule, ToolStripButtonMenuItem> tupleMenuKeys = new TupleKey<ParamViewModule, ToolStripButtonMenuItem>();

        /// <summary>
        /// An helper class to treat objectSelected (entreprise,server,workshop,machine)
        /// </summary>
        private class ObjectSelectedData
        {
            /// <summary>
            /// Filled once in the constructor and read-only afterwards, so replacing the selection
            /// means creating a new instance, as the ObjSelected setter does.
            /// </summary>
            private readonly String name;
            private readonly object objSelected;
            private readonly DBAccess.DBType dbType;

            /// <summary>
            /// constructor
            /// </summary>
            /// <param name="objSelected"></param>
            public ObjectSelectedData(object objSelected)
            {
                this.objSelected = objSelected;
                // Must be assigned before GetName runs, because GetName switches on dbType.
                this.dbType = DBAccess.GetTypeOfDBObj(objSelected);
                this.name = GetName();
            }

            /// <summary>
            /// Get the name of selected object
            /// </summary>
            /// <returns></returns>
            private String GetName()
            {
                string name;
                // Each known DB type is cast to its own class to read Name. Any other type falls
                // back to the localized message "lib_3".
                switch (dbType)
                {
                    case DBAccess.DBType.entreprise:
                        name = (objSelected as MainEntreprise).Name;
                        break;
                    case DBAccess.DBType.serveur:
                        name = (objSelected as MainServeur).Name;
                        break;
                    case DBAccess.DBType.atelier:
                        name = (objSelected as MainAtelier).Name;
                        break;
                    case DBAccess.DBType.groupePerso:
                        name = (objSelected as MainGroupePerso).Name;
                        break;
                    case DBAccess.DBType.machine:
                        name = (objSelected as MainMachine).Name;
                        break;
                    default:
                        name = Globals.Lang.GetMsg("lib_3");
                        break;
                }
                return name;
            }

            public String Name
            {
                get { return name; }
            }

            public object ObjSelected
            {
                get { return objSelected; }
            }

            public DBAccess.DBType ObjectType
            {
                get { return dbType; }
            }

            public override String ToString()
            {
                return String.Format("ObjectSelectedData Name :: " + Name + " of type :: " + ObjectType.ToString());
            }
        }

        /// <summary>
        /// Main constructor
        /// </summary>
        public MainInterface()
        {
            InitializeComponent();
        }

        #region Events on plugin
        /// <summary>
        /// Plugin is loaded
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void MainInterface_Load(object sender, EventArgs e)
        {
            // The body runs only at run time. In design mode the control is left as
            // InitializeComponent built it.
            if (!DesignMode)
            {
                // Buttons must exist before the loop below finds them by module name. They are
                // created disabled, so a module whose .ini is missing or fails to load keeps a
                // disabled button.
                LoadViewModuleButton();

                // Only modules whose .ini exists and loads without error end up in this list;
                // failures are logged inside ReadModules.
                paramViewModuleList = ReadModules(VIEW_MODULE_LEGACY_NAMES);

                bool viewModuleSelected = false;
                string userSelectedViewModule = String.Empty;

                this.btnCO.Visible = Globals.PluginParams.IsCO;
                // Search and CO share the same place
                this.btnSearch.Visible = !this.btnCO.Visible;

                // If the saved value is null or blank, the helper accepts the first enabled module
                // it is offered.
                Globals.PluginParams.UserInit.TryGetParamValue(USER_SELECTED_VIEW_MODULE_PARAM_NAME, out userSelectedViewModule);
                
                SelectionViewModuleHelper selViewModuleHelper = new SelectionViewModuleHelper(userSelectedViewModule);

                // Names of modules allowed by configuration; a module absent from this list stays
                // disabled whatever the user's rights.
                List<String> enableViewModules = GetViewModules();
                
                foreach (ParamViewModule paramViewModule in paramViewModuleList)
                {
                    // Searches top-level menu items only. The module is wired to a button only
                    // when exactly one item of the right type has its name.
                    ToolStripItem[] items = this.mainMenu.Items.Find(paramViewModule.moduleName, false);
                    
                    if (items != null && items.Length == 1 && items[0] is ToolStripButtonMenuItem)
                    {
                        ToolStripButtonMenuItem menu = items[0] as ToolStripButtonMenuItem;

                        tupleMenuKeys.Add(paramViewModule, menu);

                        if (enableViewModules.Contains(paramViewModule.moduleName))
                        {
                            // For TRUE and AD user types the TmsRight level must reach the
                            // module's minimal right. For other users the button is enabled only
                            // when the minimal right lies in 1..3, so MINRIGHTLEVEL 0 disables it
                            // and 2 enables it.
                            int minRight = paramViewModule.minimalRight;
                            if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE) 
                                || Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD))
                            {
                                menu.Enabled = (Globals.UserLogin.GetRightForFeature("TmsRight") >= minRight);
                            }
                            else
                            {
                                menu.Enabled = (minRight >= 1 
                                    && minRight <= 3);
                            }
                        }
                        else
                        {
                            menu.Enabled = false;
                        }
                        
                        // The helper latches on the first module it accepts, so later enabled
                        // modules cannot replace it.
                        if (!viewModuleSelected && menu.Enabled)
                        {
                            viewModuleSelected = selViewModuleHelper.TrySelectViewModule(paramViewModule);
                        }
                    }

                    // Columns are built and saved state restored for each loaded module, whether
                    // or not it got a button.
                    InitializeViewModule(paramViewModule);

                    // Once a module has been selected, this block checks its button and makes it
                    // current, which shows its grid and hides the previous one. GetByKey1 cannot
                    // miss here, because a module is offered to the helper only after its button
                    // was added to the map.
                    ParamViewModule? viewModule = selViewModuleHelper.SelectedViewModule;
                    if (viewModuleSelected && viewModule.HasValue)
                    {
                        tupleMenuKeys.GetByKey1(viewModule.Value).Checked = true;
                        ProcessSetModule(viewModule.Value);
                    }
                }

                // Only these user types follow login changes; their rights are rechecked in
                // UserLogin_LoggedUserChanged.
                if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD))
                {
                    Globals.UserLogin.LoggedUserChanged += new UserLogin.LoggedUserChangedHandler(this.UserLogin_LoggedUserChanged);
                }

                Translate();

                // CreateFont returns null when the parameter does not parse, and the grid then
                // keeps its designer font. The row height leaves room for buttons in the rows.
                Font gridFont = CreateFont(Globals.PluginParams.GridFont);
                if (gridFont != null)
                {
                    ctlMainToolList.Font = gridFont;
                    ctlMainToolList.RowHeight = DetermineRowHeight(gridFont, true);
                }

                // RefreshInterval is in seconds and Timer.Interval in milliseconds, so 30 gives
                // 30000. With 0 or a negative value the timer stays disabled and the indicator
                // stays hidden.
                int refreshInterval = Globals.PluginParams.RefreshInterval * 1000;
                if (refreshInterval > 0)
                {
                    timerRefresh.Interval = refreshInterval;
                    timerRefresh.Enabled = true;
                    
                    string displayResult;
                    // The activity indicator is shown only when DISPLAYACTIVITY equals "True",
                    // compared case-insensitively, and only when the timer runs.
                    if (Globals.PluginParams.UserInit.TryGetParamValue("DISPLAYACTIVITY", out displayResult)
                        && string.Compare(bool.TrueString, displayResult, StringComparison.OrdinalIgnoreCase) == 0)
                    {
                        showActivity = true;
                    }
                    if (showActivity)
                    {
                        pnlIndicator.Visible = true;
                    }
                }
            }
        }

        /// <summary>
        /// Load right button view module 
        /// </summary>
        private void LoadViewModuleButton()
        {
            // Inserting at a growing index places the buttons at the front of mainMenu, in array
            // order and ahead of the designer's Setup menu and count box.
            int index = 0;
            foreach (string moduleName in this.VIEW_MODULE_LEGACY_NAMES)
            {
                System.Drawing.Image image;
                // Names with no case get a null image. TMSRenvevik and TMSLiveTool use the same
                // icon.
                switch (moduleName)
                {
                    case "TMSRenvevik":
                        image = GetImageFromResource("tmsTools_22x22");
                        break;
                    case "TMSDefault":
                        image = GetImageFromResource("tmsToolList_22x22");
                        break;
                    case "TMSDefaultHisto":
                        image = GetImageFromResource("tmsHistory_22x22");
                        break;
                    case "TMSLiveTool":
                        image = GetImageFromResource("tmsTools_22x22");
                        break;
                    default:
                        image = null;
                        break;
                }

                ToolStripButtonMenuItem btn = new ToolStripButtonMenuItem(image);

                btn.Name = moduleName;
                btn.Click += new EventHandler(this.mnuViewModule_Click);
                btn.AutoSize = true;
                btn.Enabled = false;

                // Every button except the first gets a left margin of 3, keeping the other sides
                // of its default margin.
                if (index > 0)
                {
                    Padding padding = btn.Margin;
                    padding = new Padding(3, padding.Top, padding.Right, padding.Bottom);
                    btn.Margin = padding;
                }
                this.mainMenu.Items.Insert(index, btn);

                ++index;
            }
        }
		
		/// <summary>
		/// Retrieve image according to his resource name 
		/// </summary>
		/// <param name="rscName"></param>
		/// <returns></returns>
		private Image GetImageFromResource(string rscName)
        {
            // Returns null when the resource is missing or is not an Image.
            return Resources.ResourceManager.GetObject(rscName) as Image;
        }

        /// <summary>
        /// return view module names
        /// </summary>
        /// <returns></returns>
        private List<String> GetViewModules()
        {
            // The ViewModules parameter is comma-separated and each entry is trimmed, so
            // "TMSDefault, TMSDefaultHisto" gives two names. An empty parameter gives one empty
            // entry, which matches no module.
            List<String> viewModules = new List<String>();
            
            foreach (String viewModule in Globals.PluginParams.ViewModules.Split(','))
            {
                viewModules.Add(viewModule.Trim());
            }
            return viewModules;
        }

        /// <summary>
        /// Invoked when user in login has change
        /// </summary>
        internal void UserLogin_LoggedUserChanged()
        {
            // Does nothing while the control is not placed on a form.
            if (this.ParentForm == null)
            {
                return;
            }
            
            // Becomes true at the first enabled module; it then both ends the search for a module
            // to select and decides whether the list is reloaded.
            var renewCurrentList = false;

            string userSelectedViewModule = string.Empty;
            Globals.PluginParams.UserInit.TryGetParamValue(USER_SELECTED_VIEW_MODULE_PARAM_NAME, out userSelectedViewModule);

            var selectedViewModuleFinder = new SelectionViewModuleHelper(userSelectedViewModule);

            // Unlike Load, there is no branch for other user types here, since only TRUE and AD
            // users subscribe to this event.
            List<String> enableViewModules = GetViewModules();

            foreach (ParamViewModule paramViewModule in paramViewModuleList)
            {
                var menu = this.tupleMenuKeys.GetByKey1(paramViewModule);
                // The state set is kept: under Mono a menu of a form disabled by a modal dialog (the host's login) reads back as disabled.
                bool menuEnabled = false;

                if (enableViewModules.Contains(paramViewModule.moduleName))
                {
                    menu.Enabled = menuEnabled = (Globals.UserLogin.GetRightForFeature("TmsRight") >= paramViewModule.minimalRight);
                }
                else
                {
                    menu.Enabled = false;
                }

                // The helper is asked only until the first enabled module is reached. With a saved
                // name of "TMSDefaultHisto" and "TMSDefault" enabled first, the helper returns
                // false, and the next block still sets renewCurrentList. SelectedViewModule then
                // stays null and no module is switched in.
                if (!renewCurrentList && menuEnabled)
                {
                    renewCurrentList = selectedViewModuleFinder.TrySelectViewModule(paramViewModule);
                }

                if (!renewCurrentList && menuEnabled)
                {
                    renewCurrentList = true;
                }
            }

            // When no module is enabled, the current grid is emptied and currentViewModule is
            // reset, so the refresh and format handlers find no module and do nothing.
            if (renewCurrentList)
            {
                ParamViewModule? viewModule = selectedViewModuleFinder.SelectedViewModule;
                if (viewModule.HasValue)
                {
                    tupleMenuKeys.GetByKey1(viewModule.Value).Checked = true;
                    ProcessSetModule(viewModule.Value);
                    RefreshCurrentList(true);
                }
            }
            else
            {
                if (currentToolList != null)
                {
                    currentToolList.Clear(false);
                }
                currentViewModule = null;
            }

            // Setup menu needs level 2 or more; kit management needs exactly level 3.
            bool isOptionsMenuEnabled = Globals.UserLogin.GetRightForFeature("TmsRight") >= 2;
            this.optionsToolStripMenuItem.Enabled = isOptionsMenuEnabled;

            bool isKitMenuEnabled = (Globals.UserLogin.GetRightForFeature("TmsRight") == 3);
            this.toolStripManageKit.Enabled = isKitMenuEnabled;
        }

        /// <summary>
        /// Used to set selected object from main window
        /// </summary>
        internal object ObjSelected
        {
            // Null until the host first assigns a selection.
            get
            {
                return (fMainSelectedObjData != null) ? fMainSelectedObjData.ObjSelected : null;
            }
            set
            {
                // The name and DB type are worked out immediately. For a MainObject the login
                // label shows its TmsRightLevel, and the list reloads without forcing only while
                // the plugin is active.
                fMainSelectedObjData = new ObjectSelectedData(value);
                if (fMainSelectedObjData.ObjSelected is MainObject)
                {
                    MainObject mainObj = fMainSelectedObjData.ObjSelected as MainObject;
                    setLabelLogin(mainObj.TmsRightLevel);
                }

                if (fIsActif)
                {
                    RefreshList(false);
                }
            }
        }

        /// <summary>
        /// Show / hide plugin
        /// </summary>
        public Boolean Activate
        {
            // Turning the plugin off saves the current module's grid state. Turning it on
            // refreshes nothing by itself.
            get
            {
                return fIsActif;
            }
            internal set
            {
                if (fIsActif != value)
                {
                    fIsActif = value;

                    if (!fIsActif)
                    {
                        if (currentViewModule.HasValue)
                        {
                            SaveOLVConfig(currentViewModule.Value);
                        }
                    }
                }
            }
        }
        #endregion

        #region Methods on plugin
        /// <summary>
        /// Appliquer les langues sur l'interface
        /// </summary>
        internal void Translate()
        {
            // Menu texts come from the global language. The active module then retranslates its
            // columns, and the objects are refreshed and the columns rebuilt so headers and cells
            // show the new texts.
            optionsToolStripMenuItem.Text = Globals.Lang.GetMsg("MenuOptions");
            this.toolStripChangeFont.Text = Globals.Lang.GetMsg("MenuChangeFont");
            this.toolStripManageKit.Text = Globals.Lang.GetMsg("MenuManageKit");

            if (currentToolList != null)
            {
                currentToolList.Translate();
            }

            ITmsModule tmsModule = GetCurrentTmsModule();
            if (tmsModule != null && currentToolList != null)
            {
                tmsModule.Translate(currentToolList.OlvToolData, Globals.LangCode);

                var tmpObjects = ObjectListView.EnumerableToArray(currentToolList.OlvToolData.Objects, false);
                currentToolList.OlvToolData.RefreshObjects(tmpObjects);
                currentToolList.OlvToolData.RebuildColumns();
            }
            // Module buttons are titled from "TmsViewModule_<name>". A button whose module failed
            // to load has no map entry; GetByKey2 throws, and the catch leaves that button's text
            // unchanged.
            foreach (Object obj in mainMenu.Items)
            {
                if (obj is ToolStripButtonMenuItem)
                {
                    ToolStripButtonMenuItem menuBtn = obj as ToolStripButtonMenuItem;

                    try
                    {
                        ParamViewModule paramViewModule = tupleMenuKeys.GetByKey2(menuBtn);
                        String itemText = String.Format("TmsViewModule_{0}", paramViewModule.moduleName);
                        menuBtn.Text = Globals.Lang.GetMsg(itemText);
                    }
                    catch (Exception)
                    {
                        // to ignore
                    }
                }
            }

            toolLogin.SetToolTip(btnRefresh, Globals.Lang.GetMsg("ToolTipBtnRefresh"));
            toolLogin.SetToolTip(pnlIndicator, Globals.Lang.GetMsg("ToolTipRefreshIndicator"));
        }

        /// <summary>
        /// Set label login
        /// </summary>
        /// <param name="rightLevel"></param>
        public void setLabelLogin(int rightLevel)
        {
            // For other user types the label and its tooltip are left untouched.
            if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD))
            {
                this.lLogin.Text = "Login : TMSNet " + rightLevel;
                this.toolLogin.SetToolTip(this.lLogin, Globals.UserLogin.GetRightDescriptionForFeature("TmsRight", rightLevel));
            }
        }
        #endregion

        #region Events de l'interface

        private void MainInterface_Resize(Object sender, EventArgs eventArgs)
        {
            // Setting the distance to the full height gives Panel1, which holds the grids, all the
            // space; Panel2 has a minimum size of 0.
            this.splitMain.SplitterDistance = this.splitMain.Height;
        }

        private void timerRefresh_Tick(object sender, EventArgs e)
        {
            // Ticks while inactive are ignored. A tick forces a refresh without the HourGlass
            // scope that RefreshList uses.
            if (fIsActif)
            {
                if (showActivity)
                {
                    ToggleIndicator();
                }
                RefreshCurrentList(true);
            }
        }
        
        private void btnRefresh_Click(object sender, EventArgs e)
        {
            RefreshList(true);
        }

        /// <summary>
        /// Force the refresh of main data list
        /// </summary>
        public void RefreshMainList()
        {
            // just refresh if you are actif
            if (fIsActif)
            {
                RefreshList(true);
            }
        }

        /// <summary>
        /// Rafraichir liste
        /// </summary>
        /// <param name="forceRefresh">Force refresh</param>
        public void RefreshList(Boolean forceRefresh = false)
        {
            // The HourGlass object is disposed when the refresh ends, even if it throws.
            using (new HourGlass())
            {
                RefreshCurrentList(forceRefresh);
            }
        }

        /// <summary>
        /// Rafraîchir liste
        /// </summary>
        /// <param name="forceRefresh">Force refresh</param>
        private void RefreshCurrentList(Boolean forceRefresh = false)
        {
            // Needs both a selected object and a current module; without either, nothing changes.
            // The runtime type of the module's request picks the DBAccess query: history settings,
            // then settings, then a live-tool list. A request of any other type leaves listData
            // null, which is passed to the grid.
            ITmsModule tmsModule = GetCurrentTmsModule();
            if (fMainSelectedObjData != null && tmsModule != null)
            {
                object request = tmsModule.GetRequest();
                if (request != null)
                {
                    IEnumerable listData = null;
                    if (request is IQueryable<TMSSettings_History>)
                    {
                        listData = DBAccess.GetSettingsListByRequest(request as IQueryable<TMSSettings_History>, fMainSelectedObjData.ObjSelected, forceRefresh);
                    }
                    else if (request is IQueryable<TMSSettings>)
                    {
                        listData = DBAccess.GetSettingsListByRequest(request as IQueryable<TMSSettings>, fMainSelectedObjData.ObjSelected, forceRefresh);
                    }
                    else if (request is IList<TMSLiveTool>)
                    {
                        listData = DBAccess.GetLiveToolListByRequest(request as IList<TMSLiveTool>, fMainSelectedObjData.ObjSelected, forceRefresh);
                    }

                    if (currentToolList != null)
                    {
                        currentToolList.RefreshData(listData);
                    }

                    // The count box is updated only for the module named like
                    // VIEW_MODULE_LEGACY_NAMES[0]; for any other module it is hidden.
                    if (tmsModule.Name.Equals(VIEW_MODULE_LEGACY_NAMES[0]))
                    {
                        PanierToRecolt(fMainSelectedObjData.ObjSelected);
                    }
                    else
                    {
                        this.toolStripInfos.Visible = false;
                    }
                }
                else
                {
                    // A null request empties the current grid.
                    if (currentToolList != null)
                    {
                        currentToolList.RefreshData(null);
                    }
                }
            }
        }

        /// <summary>
        /// Only history rows are processed. The module receives the clicked column's name and the
        /// row object, and the list reloads with forcing only when it returns OK.
        /// </summary>
        private void ctlMainToolList_TreatButtonClick(object sender, CellClickEventArgs eventArgs)
        {
            if (eventArgs.Model is TMSSettings_History)
            {
                ITmsModule tmsModule = GetCurrentTmsModule();
                if (tmsModule != null)
                {
                    bool isSuccess = (tmsModule.Process(eventArgs.Column.Name, eventArgs.Model) == DialogResult.OK);
                    if (isSuccess)
                    {
                        RefreshList(true);
                    }
                }
            }
        }

        /// <summary>
        /// All four grids send their FormatRow, FormatCell and BeforeCreatingGroups events to these
        /// handlers, which pass them on to whichever module is current.
        /// </summary>
        private void ctlMainToolList_FormatRow(object sender, FormatRowEventArgs eventArgs)
        {
            ITmsModule tmsModule = GetCurrentTmsModule();
            if (tmsModule != null)
            {
                if (sender is ObjectListView)
                {
                    tmsModule.FormatRow(sender as ObjectListView, eventArgs);
                }
            }
        }

        private void ctlMainToolList_FormatCell(object sender, FormatCellEventArgs eventArgs)
        {
            ITmsModule tmsModule = GetCurrentTmsModule();
            if (tmsModule != null)
            {
                if (sender is ObjectListView)
                {
                    tmsModule.FormatCell(sender as ObjectListView, eventArgs);
                }
            }
        }

        private void ctlMainToolList_BeforeCreatingGroups(object sender, CreateGroupsEventArgs eventArgs)
        {
            ITmsModule tmsModule = GetCurrentTmsModule();
            if (tmsModule != null)
            {
                if (sender is ObjectListView)
                {
                    tmsModule.BeforeCreatingGroups(sender as ObjectListView, eventArgs);
                }
            }
        }

        /// <summary>
        /// Retrieve the name of the view module possibles
        /// </summary>
        /// <returns></returns>
        private List<ParamViewModule> ReadModules(string[] viewModules)
        {
            //set the result
            List<ParamViewModule> list = new List<ParamViewModule>();
            // Combining with "." keeps the files inside the config folder. A name whose .ini is
            // missing is skipped without a log entry.
            String configPath = Path.Combine(Globals.GeneralConfigPath, ".");

            foreach (string moduleName in viewModules)
            {
                string moduleNameTrim = moduleName.Trim();
                string fpPathname = Path.Combine(configPath, moduleNameTrim + ".ini");

                if (File.Exists(fpPathname))
                {
                    try
                    {
                        Init init = new Init(fpPathname, true, true);

                        String moduleNameWithoutExt = Path.GetFileNameWithoutExtension(fpPathname);

                        string value;
                        //the Module (mandatory)
                        init.GetParamValue("MODULE", out value);
                        //will try to find type following it's name
                        Type moduleType = Type.GetType(value);

                        //does this implements the right interface
                        if (typeof(ITmsModule).IsAssignableFrom(moduleType))
                        {
                            string valueMinRight;
                            init.GetParamValue("MINRIGHTLEVEL", out valueMinRight);
                            // Negative levels become 0, so "-1" gives 0. A missing or non-numeric
                            // value makes int.Parse throw, and the module is logged and skipped.
                            int minimalRight = Math.Max(int.Parse(valueMinRight), 0);

                            CtlToolList ctlToolList;
                            // The grid is chosen by file name. Unknown names get a null grid,
                            // which InitializeViewModule skips.
                            switch (moduleNameWithoutExt)
                            {
                                case "TMSRenvevik":
                                    ctlToolList = ctlMainToolList;
                                    break;
                                case "TMSDefault":
                                    ctlToolList = this.ctlToolList;
                                    break;
                                case "TMSDefaultHisto":
                                    ctlToolList = ctlToolHistoric;
                                    break;
                                case "TMSLiveTool":
                                    ctlToolList = ctlLiveTool;
                                    break;
                                default:
                                    ctlToolList = null;
                                    break;
                            }

                            // The module is created now, and CreateInstanceViewModule reads the
                            // same .ini again for the module's own use.
                            ITmsModule tmsModule = CreateInstanceViewModule(moduleNameWithoutExt, moduleType);
                            ParamViewModule param = new ParamViewModule(moduleNameWithoutExt, moduleType, minimalRight, ctlToolList, tmsModule);

                            list.Add(param);
                        }
                        else
                        {
                            throw new ApplicationException(string.Format("The module type name {0} from file {1} is not implements the correct interface", value, Path.GetFileName(fpPathname)));
                        }
                    }
                    catch (Exception exc)
                    {
                        // The inner exception's message is preferred, since reflection wraps
                        // constructor failures in an outer exception.
                        string errorMsg = (exc.InnerException == null ? exc.Message : exc.InnerException.Message);
                        Globals.LogSystem.WriteLog(string.Format("Error during module reading {0} : {1}", Path.GetFileName(fpPathname), errorMsg), true);
                    }
                }
            }
            return list;
        }

        /// <summary>
        /// Invoke when button into mainMenu is clicked
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void mnuViewModule_Click(object sender, EventArgs e)
        {
            // Switching to the clicked button's module forces a reload. The name is then stored so
            // the next load or login preselects it.
            if (sender is ToolStripButtonMenuItem)
            {
                ToolStripButtonMenuItem btnMenuItem = sender as ToolStripButtonMenuItem;
                ParamViewModule paramViewModule = tupleMenuKeys.GetByKey2(btnMenuItem);

                ProcessSetModule(paramViewModule);

                RefreshCurrentList(true);

                Globals.PluginParams.UserInit.SetParamValue(USER_SELECTED_VIEW_MODULE_PARAM_NAME, paramViewModule.moduleName);
            }
        }

        /// <summary>
        /// Do the process of displaying on main window according to selected view module
        /// </summary>
        /// <param name="paramViewModule"></param>
        private void ProcessSetModule(ParamViewModule paramViewModule)
        {
            // The old module's layout is saved before the switch, so leaving a module keeps its
            // column state.
            if (currentViewModule.HasValue)
            {
                SaveOLVConfig(currentViewModule.Value);
            }

            currentViewModule = paramViewModule;
            CtlToolList oldCtlToolList = currentToolList;
            // A module with a null grid would fail at Clear, so only modules whose name mapped to
            // a grid can be switched in.
            currentToolList = paramViewModule.ctlToolList;

            currentToolList.Clear(false);
            currentToolList.Visible = true;
            // The old grid is hidden only if it is a different control, so clicking the current
            // module again keeps its grid visible.
            if (oldCtlToolList != null && oldCtlToolList != currentToolList)
            {
                oldCtlToolList.Visible = false;
            }
        }

        /// <summary>
        /// Create the instance of module according to type
        /// </summary>
        /// <param name="moduleName"></param>
        /// <param name="moduleType"></param>
        /// <returns></returns>
        private ITmsModule CreateInstanceViewModule(String moduleName, Type moduleType)
        {
            // The module type needs a public constructor taking (Init, Language). Otherwise
            // Activator throws, and ReadModules logs it and skips the module.
            string configPath = Path.Combine(Globals.GeneralConfigPath, ".");
            string fpPathnameIni = Path.Combine(configPath, moduleName + ".ini");

            Init init = new Init(fpPathnameIni, true, true);

            string fpPathnameLang = Path.Combine(configPath, moduleName + "Lang.txt");
            object[] args = new object[2];
            args[0] = init;
            // The language file is "<name>Lang.txt", opened with the current global language.
            args[1] = new Language(fpPathnameLang, Globals.Lang.Lang.ToString());

            return Activator.CreateInstance(moduleType, args) as ITmsModule;
        }

        /// <summary>
        /// Method of init view according module and init file
        /// </summary>
        /// <param name="paramViewModule"></param>
        private void InitializeViewModule(ParamViewModule paramViewModule)
        {
            ITmsModule tmsModule = paramViewModule.tmsModule;
            CtlToolList ctlToolList = paramViewModule.ctlToolList;

            // Modules without a grid, or whose creation gave null, are left uninitialized.
            if (tmsModule != null && ctlToolList != null)
            {
                BrightIdeasSoftware.ObjectListView olvToolData = ctlToolList.OlvToolData;

                // Cell format events are turned off, and BeginUpdate batches the work. Columns are
                // built and translated before the saved state is restored, so the restore applies
                // to the final columns.
                olvToolData.BeginUpdate();

                olvToolData.UseCellFormatEvents = false;
                try
                {
                    tmsModule.BuildListView(olvToolData);

                    tmsModule.Translate(olvToolData, Globals.LangCode);

                    RestoreOLVConfig(paramViewModule);
                }
                finally
                {
                    // Columns are rebuilt and updating resumes even when a step throws; the
                    // exception still reaches Load.
                    olvToolData.RebuildColumns();

                    olvToolData.EndUpdate();
                }
            }
        }

        /// <summary>
        /// Save the state of the view module list and its groups
        /// </summary>
        /// <param name="paramViewModule"></param>
        private void SaveOLVConfig(ParamViewModule paramViewModule)
        {
            try
            {
                // The grid's state bytes are stored as text. Each step runs inside the try, so any
                // failure is logged and the rest of the save is abandoned.
                byte[] olvSavedState = paramViewModule.ctlToolList.Save();

                int size = olvSavedState.Length;
                string[] stateTable = new string[size];
                for (int lg = 0; lg < size; lg++)
                {
                    // Each byte is written as decimal text and the values are joined with commas.
                    // For example, {1,200,0} becomes "1,200,0" under STATE_<MODULE> in upper case,
                    // such as STATE_TMSRENVEVIK.
                    stateTable[lg] = Convert.ToString(olvSavedState[lg]);
                }

                string paramName = String.Format("{0}_{1}", STATE_PARAM_NAME, paramViewModule.moduleName).ToUpper();
                Globals.PluginParams.SetUserParam(paramName, string.Join(",", stateTable));

                // Group state is a string kept under its own STATE_BYGROUP_ parameter.
                string groupState = paramViewModule.ctlToolList.SaveGroupState();
                paramName = String.Format("{0}_BYGROUP_{1}", STATE_PARAM_NAME, paramViewModule.moduleName).ToUpper();
                Globals.PluginParams.SetUserParam(paramName, groupState);
            }
            catch (Exception exc)
            {
                string errorMsg = (exc.InnerException == null ? exc.Message : exc.InnerException.Message);
                string msg = "Error during save state of view module " + paramViewModule.moduleName + " : " + errorMsg;
                Globals.LogSystem.WriteLog(msg, true);
            }
        }

        /// <summary>
        /// Utiliser lors de la fermeture du plugin
        /// </summary>
        private void SaveAllConfig()
        {
            // Saves the state of every loaded module, not only the visible one.
            foreach (ParamViewModule paramViewModule in paramViewModuleList)
            {
                SaveOLVConfig(paramViewModule);
            }
        }

        /// <summary>
        /// Utilisé lors de la désignation d'un module à l'écran
        /// </summary>
        /// <param name="paramViewModule"></param>
        private void RestoreOLVConfig(ParamViewModule paramViewModule)
        {
            try
            {
                string paramName = String.Format("{0}_{1}", STATE_PARAM_NAME, paramViewModule.moduleName).ToUpper();
                // No saved parameter means the grid keeps the layout the module built.
                string configState = Globals.PluginParams.GetUserParam(paramName);
                if (configState != null)
                {
                    // Reverses SaveOLVConfig: "1,200,0" gives bytes {1,200,0}. An empty string or
                    // a value outside 0..255 makes byte.Parse throw, and the state is logged as
                    // not restored.
                    string[] lst = configState.Split(',');
                    int size = lst.Length;

                    byte[] configStateBytes = new byte[size];
                    for (int lg = 0; lg < size; lg++)
                    {
                        configStateBytes[lg] = byte.Parse(lst[lg]);
                    }

                    // Group state is applied only when the columns were restored and the saved
                    // group text is not blank.
                    if (paramViewModule.ctlToolList.Restore(configStateBytes))
                    {
                        paramName = String.Format("{0}_BYGROUP_{1}", STATE_PARAM_NAME, paramViewModule.moduleName).ToUpper();
                        configState = Globals.PluginParams.GetUserParam(paramName);
                        if (!string.IsNullOrWhiteSpace(configState))
                        {
                            paramViewModule.ctlToolList.RestoreGroupState(configState);
                        }
                    }
                    else
                    {
                        Globals.LogSystem.WriteLog("Cannot restore columns", true);
                    }
                }
            }
            catch (Exception exc)
            {
                string errorMsg = (exc.InnerException == null ? exc.Message : exc.InnerException.Message);
                string msg = "Error during restore state of view module " + paramViewModule.moduleName + " : " + errorMsg;
                Globals.LogSystem.WriteLog(msg, true);
            }
        }

        /// <summary>
        /// Get Current TmsModule
        /// </summary>
        /// <returns></returns>
        private ITmsModule GetCurrentTmsModule()
        {
            // Null when no module is current, which is what makes the event handlers do nothing
            // then.
            ITmsModule tmsModule = null;
            if (currentViewModule.HasValue)
            {
                tmsModule = currentViewModule.Value.tmsModule;
            }
            return tmsModule;
        }

        /// <summary>
        /// Toggle status on indicator panel
        /// </summary>
        private void ToggleIndicator()
        {
            try
            {
                // The panel's Tag holds "True" or "False". A Tag that does not parse leaves the
                // flag false instead of toggling it.
                bool isPanelOn = false;
                if (bool.TryParse(this.pnlIndicator.Tag as string, out isPanelOn))
                {
                    isPanelOn = !isPanelOn;
                }

                // With the designer's Tag "False", the first tick yields true, a LightSalmon
                // background and Tag "True". The paint handler then draws a LightGreen disc, and
                // the next tick reverses both.
                Color bgdColorFlush = isPanelOn ? Color.LightSalmon : Color.LightGreen;

                this.pnlIndicator.BackColor = bgdColorFlush;
                this.pnlIndicator.Tag = isPanelOn.ToString();
            }
            catch
            {
                // no management desired
            }
        }

        /// <summary>
        /// Initialize paint area
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="eventArgs"></param>
        private void pnlIndicator_Paint(object sender, PaintEventArgs eventArgs)
        {
            if (sender == this.pnlIndicator)
            {
                try
                {
                    Graphics g = eventArgs.Graphics;

                    Size sizePnlClient = this.pnlIndicator.ClientSize;
                    Point ptLocation = new Point(0, 0);
                    Rectangle rect = new Rectangle(ptLocation, sizePnlClient);

                    Brush br;
                    // Compares the Tag object to bool.TrueString, so it matches only the string
                    // "True" written by ToggleIndicator.
                    if (bool.TrueString.Equals(this.pnlIndicator.Tag))
                    {
                        br = new SolidBrush(Color.LightGreen);
                    }
                    else
                    {
                        br = new SolidBrush(Color.LightCoral);
                    }

                    g.FillEllipse(br, rect);
                }
                finally
                {
                    eventArgs.Dispose();
                }
            }
        }

        private void btnCO_Click(object sender, EventArgs e)
        {
            // Starts the CO program from the first server's AppDir. It passes "CO", that server's
            // data folder, its IP address and its port as text, then "6". The server list must
            // hold at least one server.
            Utils.Shell(Globals.Entreprise.ServeurList[0].AppDir + @"\" + Globals.PluginParams.ExeNameCO, string.Empty, string.Empty,
                        new string[]
                {
                    "CO",  //Set en Mode CO uniquement  
                    Globals.Entreprise.ServeurList[0].DataDir,//Base de donnée  	
                    Globals.Entreprise.ServeurList[0].IpAdr, //Addresse IP 	   		  	
                    Globals.Entreprise.ServeurList[0].Port.ToString(), // Port	  	 	
                    "6" // Task
                });
        }

        private void btnSearch_Click(object sender, EventArgs e)
        {
            // Opens the search form without blocking.
            FormSearchToolOnHistoric frm = new FormSearchToolOnHistoric();
            frm.Show();
        }

        private void PanierToRecolt(object obj)
        {
            // Sums the DBAccess.GetDoublon counts over the selection's bin folders, calling it
            // twice per folder: once to test for a non-zero value and once to read it. A single
            // empty folder name is not queried.
            List<string> lBinDir = DBAccess.GetBinDirByObject(obj);
            int doublon = 0;
            if (lBinDir.Count > 1)
            {
                foreach (string binDir in lBinDir)
                {
                    try
                    {
                        if (DBAccess.GetDoublon(binDir) != 0)
                        {
                            doublon += DBAccess.GetDoublon(binDir);
                        }
                    }
                    catch
                    {
                        // A failing folder hides the box, but the loop goes on. If another folder
                        // adds a count, the final block shows the box again; for example, 3 from
                        // one folder and an error from the other shows 3.
                        this.toolStripInfos.Visible = false;
                    }
                }
            }
            else if (lBinDir.Count == 1 && !lBinDir[0].Equals(string.Empty))
            {
                try
                {
                    if (DBAccess.GetDoublon(lBinDir[0]) != 0)
                    {
                        doublon = DBAccess.GetDoublon(lBinDir[0]);
                    }
                }
                catch
                {
                    this.toolStripInfos.Visible = false;
                }
            }

            // The count is shown through the localized "MainInterfaceDoublon" message; zero hides
            // the box.
            if (doublon != 0)
            {
                this.toolStripInfos.Text = Globals.Lang.GetMsg("MainInterfaceDoublon", doublon.ToString());
                this.toolStripInfos.Visible = true;
            }
            else
            {
                this.toolStripInfos.Visible = false;
            }
        }

        /// <summary>
        /// double click toolstrip info
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void toolStripInfos_DoubleClick(object sender, EventArgs e)
        {
            // Expects a current selection. Each non-empty bin folder is reset and the box
            // recomputed after each reset, and errors are swallowed per folder.
            List<string> lBinDir = DBAccess.GetBinDirByObject(fMainSelectedObjData.ObjSelected);

            foreach (string binDir in lBinDir)
            {
                if (!binDir.Equals(string.Empty))
                {
                    try
                    {
                        DBAccess.ResetDoublon(binDir);
                        PanierToRecolt(fMainSelectedObjData.ObjSelected);
                    }
                    catch
                    {
                        // no message
                    }
                }
            }
        }

        /// <summary>
        /// Launch FormManageKit allow you to delete a tool "kit" and move it in DncNet_Trash folder
        /// with name : PotCommun-KitName_Date.dnc
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void toolStripManageKitTool_Click(object sender, EventArgs e)
        {
            // Nothing happens unless the dialog returns OK and a non-empty common folder name was
            // entered.
            FormDeleteKit frm = new FormDeleteKit();
            if (frm.ShowDialog().Equals(DialogResult.OK))
            {
                int counter = 0;
                string kitName = frm.kitName;
                string potCommun = frm.potCommun;
                string kitPath;
                string root;
                if (!potCommun.Equals(string.Empty))
                {
                    List<string> lBinDir = DBAccess.GetBinDirByObject(fMainSelectedObjData.ObjSelected);
                    foreach (string binDir in lBinDir)
                    {
                        root = GetDataDir(binDir);
                        // With root "D:\Data", common folder "P1" and kit "K", the file sought is
                        // "D:\Data\P1\P1-KIT-K.dnc".
                        kitPath = root + "\\" + potCommun + "\\" + potCommun + "-KIT-" + kitName + ".dnc";
                        if (File.Exists(kitPath))
                        {
                            // The first folder holding the file ends the search, whether or not
                            // the move works. The database entry is removed only after a
                            // successful move.
                            if (!DeleteKit(root, kitPath, potCommun, kitName)) break;
                            DeleteKitFromDatabase(kitName);
                            break;
                        }
                        counter++;
                    }

                    // counter counts folders checked without finding the file, so it equals the
                    // folder count only when none had it. An empty folder list also shows the
                    // not-found message.
                    if (counter == lBinDir.Count)
                    {
                        MessageBox.Show(Globals.Lang.GetMsg("msg_1", kitName, potCommun));
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// get datadir from selected management
        /// </summary>
        /// <param name="binDir">binDir</param>
        /// <returns></returns>
        private string GetDataDir(string binDir)
        {
            // The dncnet.ini object is built outside the try, so a failure there reaches the
            // caller. Inside, DIRMACH replaces binDir only when present, and an error while
            // reading it keeps binDir.
            syreTix.DncnetInit dncParam = new syreTix.DncnetInit(binDir + "\\dncnet.ini");

            string root = binDir;

            try
            {
                if (dncParam.ParamExists("DIRMACH"))
                {
                    dncParam.GetParamValue("DIRMACH", out root);
                }
            }
            catch
            {
                // no messaging desired at this point, return 
            }

            return root;
        }

        /// <summary>
        /// Move the file kit.dnc to folder DncNet_Trash
        /// </summary>
        /// <param name="root">Data dir</param>
        /// <param name="path">path the kit.dnc</param>
        /// <param name="potcomun">PotCommun name</param>
        /// <param name="kitName">Kit name</param>
        /// <returns></returns>
        private bool DeleteKit(string root, string path, string potcomun, string kitName)
        {
            DateTime date = DateTime.Now;
            string ext = Path.GetExtension(path);

            // The kit moves to "<root>\DncNet_Trash\<common>-<kit>_yyyyMMdd_HHmmss<ext>", stamped
            // with local time.
            string pathKitDelete = root + "\\DncNet_Trash\\" + potcomun + "-" + kitName + date.ToString("_yyyyMMdd_HHmmss") + ext;

            try
            {
                // File.Move fails if the trash folder is missing or the target exists. The
                // exception text is then shown in a message box and false is returned.
                File.Move(path, pathKitDelete);
                MessageBox.Show(Globals.Lang.GetMsg("msg_0", kitName));
                return true;
            }
            catch (Exception e)
            {
                MessageBox.Show(e.ToString());
                return false;
            }
        }

        /// <summary>
        /// Delete kit from database
        /// </summary>
        /// <param name="kitName"></param>
        /// <returns></returns>
        private bool DeleteKitFromDatabase(string kitName)
        {
            String errorMessage = string.Empty;

            // Only the second dash-separated part is sent to the database delete, so "A-B-C"
            // becomes "B".
            if (kitName.Contains('-'))
            {
                kitName = kitName.Split('-')[1];
            }

            // The result mirrors the entity manager's delete.
            if (Globals.EntityManagerInterface.TMSLiveToolDelete(kitName, out errorMessage))
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        private void toolStripChangeFont_Click(object sender, EventArgs e)
        {
            // The dialog starts with the main grid's font, and only ctlMainToolList gets the new
            // font.
            FormOptions dialog = new FormOptions();

            dialog.GridFont = this.ctlMainToolList.Font;

            DialogResult result = dialog.ShowDialog(this);

            if (DialogResult.OK == result)
            {
                this.ctlMainToolList.Font = dialog.GridFont;
                this.ctlMainToolList.RowHeight = DetermineRowHeight(this.ctlMainToolList.Font, true);

                // The font is stored as an invariant string, so CreateFont can read it back at the
                // next load. The list then reloads with forcing.
                FontConverter fontConverter = new FontConverter();
                var newFont = fontConverter.ConvertToInvariantString(dialog.GridFont);
                Globals.PluginParams.GridFont = newFont;

                this.RefreshList(true);
            }
        }

        private Font CreateFont(string fontParam)
        {
            // A null or unparsable parameter yields null, and any converter exception is
            // swallowed.
            Font font = null;
            try
            {
                FontConverter fc = new FontConverter();
                font = fc.ConvertFromInvariantString(fontParam) as Font;
            }
            catch (Exception)
            {
                // to ignore
            }
            return font;
        }

        private float GetDpiY()
        {
            // The 96 default is overwritten by the window's DPI. Reading Handle creates the window
            // handle if it does not exist yet.
            float dpiY = 96;
            using (Graphics g = Graphics.FromHwnd(this.Handle))
            {
                dpiY = g.DpiY;
            }
            return dpiY;
        }

        /// <summary>
        /// Turns points into pixels: points / 72 * dpiY. Rows with buttons double that and add 10
        /// below 18 pt. At 96 dpi, 9 pt gives 12, then 24, then 34. 18 pt gives 24, then 48, with
        /// nothing added. The result is rounded up.
        /// </summary>
        private int DetermineRowHeight(Font font, bool hasButton = false)
        {
            float dpiY = this.GetDpiY();

            float fontPoint = font.SizeInPoints;

            float iHeight = fontPoint / 72 * dpiY;

            if (hasButton)
            {
                iHeight = iHeight * 2;
                if (fontPoint < 18.0)
                {
                    iHeight += 10;
                }
            }

            return (int)Math.Ceiling(iHeight);
        }

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Panel pMainTop;
        private System.Windows.Forms.MenuStrip mainMenu;
        private System.Windows.Forms.Panel pServerState;
        private System.Windows.Forms.Label lLogin;
        private System.Windows.Forms.SplitContainer splitMain;
        private CtlToolList ctlMainToolList;
        private System.Windows.Forms.Timer timerRefresh;
        private System.Windows.Forms.Button btnRefresh;
        private System.Windows.Forms.ToolTip toolLogin;

        #endregion
        private System.Windows.Forms.ToolStripMenuItem optionsToolStripMenuItem;
        private CtlToolList ctlToolHistoric;
        private CtlToolList ctlToolList;
        private System.Windows.Forms.Panel pnlIndicator;
        private System.Windows.Forms.Button btnCO;
        private System.Windows.Forms.Button btnSearch;
        /// <summary>
        /// Null until the host sets ObjSelected. The refresh path checks it, while the count-box
        /// double-click and kit handlers use it directly.
        /// </summary>
        private ObjectSelectedData fMainSelectedObjData;
        /// <summary>
        /// Gates the timer, ObjSelected and RefreshMainList refreshes.
        /// </summary>
        private bool fIsActif = false;
        private System.Windows.Forms.ToolStripTextBox toolStripInfos;
        private CtlToolList ctlLiveTool;
        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem toolStripMenuItem1;
        private System.Windows.Forms.ToolStripTextBox toolStripTextBox1;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip2;
        private System.Windows.Forms.ToolStripMenuItem toolStripChangeFont;
        private System.Windows.Forms.ToolStripMenuItem toolStripManageKit;
        /// <summary>
        /// Null until a module is switched in, and reset to null when a login change leaves no
        /// module enabled.
        /// </summary>
        private ParamViewModule? currentViewModule = null;
        /// <summary>
        /// The grid of the current module; ProcessSetModule keeps it in step with
        /// currentViewModule.
        /// </summary>
        private CtlToolList currentToolList = null;
        /// <summary>
        /// Set in Load when DISPLAYACTIVITY is true; makes each timer tick toggle the indicator.
        /// </summary>
        private bool showActivity = false;

        /// <summary>
        /// A struct used as a dictionary key in TupleKey. Default value equality compares all five
        /// fields, so copies held in the list and in the map find the same entries.
        /// </summary>
        private struct ParamViewModule
        {
            public readonly int minimalRight;
            public readonly String moduleName;
            public readonly Type moduleType;
            public readonly CtlToolList ctlToolList;
            public readonly ITmsModule tmsModule;

            public ParamViewModule(string moduleName, Type moduleType, int minimalRight, CtlToolList ctlToolList, ITmsModule tmsModule)
            {
                this.moduleName = moduleName;
                this.moduleType = moduleType;
                this.minimalRight = minimalRight;
                this.ctlToolList = ctlToolList;
                this.tmsModule = tmsModule;
            }

            public override string ToString()
            {
                // Localized display name looked up as "TmsViewModule_<name>".
                return Globals.Lang.GetMsg("TmsViewModule_" + moduleName);
            }
        }

        /// <summary>
        /// Latches on the first module it accepts. A blank saved name accepts the first module
        /// offered; otherwise only an exact, case-sensitive name match is accepted. Once latched,
        /// every call returns true and SelectedViewModule never changes.
        /// </summary>
        private sealed class SelectionViewModuleHelper
        {
            private readonly string userSelectedViewModuleName;
            private bool isAlreadySelected;
            private ParamViewModule? selectedParamViewModule;

            public SelectionViewModuleHelper(string userSelectedViewModuleName)
            {
                this.userSelectedViewModuleName = userSelectedViewModuleName;
            }

            public ParamViewModule? SelectedViewModule
            {
                get { return selectedParamViewModule; }
            }

            public bool TrySelectViewModule(ParamViewModule paramViewModule)
            {
                if (!isAlreadySelected)
                {
                    if (string.IsNullOrWhiteSpace(userSelectedViewModuleName))
                    {
                        isAlreadySelected = true;
                        selectedParamViewModule = paramViewModule;
                    }
                    else if (userSelectedViewModuleName == paramViewModule.moduleName)
                    {
                        isAlreadySelected = true;
                        selectedParamViewModule = paramViewModule;
                    }
                }

                return isAlreadySelected;
            }
        }

        /// <summary>
        /// Keeps two dictionaries in step for lookups in both directions. Add overwrites by
        /// indexer, so mapping a key to a new partner leaves the old partner's reverse entry in
        /// place. The getters throw KeyNotFoundException for unknown keys.
        /// </summary>
        private class TupleKey<K1, K2>
        {
            private readonly Dictionary<K1, K2> key1Map = new Dictionary<K1, K2>();
            private readonly Dictionary<K2, K1> key2Map = new Dictionary<K2, K1>();
            
            public void Add(K1 key1, K2 key2)
            {
                this.key1Map[key1] = key2;
                this.key2Map[key2] = key1;
            }

            public bool ContainsKey(K1 key)
            {
                return this.key1Map.ContainsKey(key);
            }

            public K2 GetByKey1(K1 key)
            {
                return this.key1Map[key];
            }

            public bool ContainsKey(K2 key)
            {
                return this.key2Map.ContainsKey(key);
            }

            public K1 GetByKey2(K2 key)
            {
                return this.key2Map[key];
            }
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Grid state is saved before components and, in base.Dispose, the child grids are
            // released, so the grids are still alive while their state is read. The designer
            // always creates components, so the save runs on each disposing call.
            if (disposing && (components != null))
            {
                SaveAllConfig();
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.pMainTop = new System.Windows.Forms.Panel();
            this.pServerState = new System.Windows.Forms.Panel();
            this.btnSearch = new System.Windows.Forms.Button();
            this.btnCO = new System.Windows.Forms.Button();
            this.pnlIndicator = new System.Windows.Forms.Panel();
            this.btnRefresh = new System.Windows.Forms.Button();
            this.lLogin = new System.Windows.Forms.Label();
            this.mainMenu = new System.Windows.Forms.MenuStrip();
            this.optionsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripChangeFont = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripManageKit = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripInfos = new System.Windows.Forms.ToolStripTextBox();
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.toolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripTextBox1 = new System.Windows.Forms.ToolStripTextBox();
            this.splitMain = new System.Windows.Forms.SplitContainer();
            this.ctlLiveTool = new TmsnetPlugin.CtlToolList();
            this.ctlToolHistoric = new TmsnetPlugin.CtlToolList();
            this.ctlToolList = new TmsnetPlugin.CtlToolList();
            this.ctlMainToolList = new TmsnetPlugin.CtlToolList();
            this.timerRefresh = new System.Windows.Forms.Timer(this.components);
            this.toolLogin = new System.Windows.Forms.ToolTip(this.components);
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.contextMenuStrip2 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.pMainTop.SuspendLayout();
            this.pServerState.SuspendLayout();
            this.mainMenu.SuspendLayout();
            this.menuStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitMain)).BeginInit();
            this.splitMain.Panel1.SuspendLayout();
            this.splitMain.SuspendLayout();
            this.SuspendLayout();
            // 
            // pMainTop
            // 
            this.pMainTop.BackColor = System.Drawing.SystemColors.Control;
            this.pMainTop.Controls.Add(this.pServerState);
            this.pMainTop.Controls.Add(this.mainMenu);
            this.pMainTop.Controls.Add(this.menuStrip1);
            this.pMainTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pMainTop.Location = new System.Drawing.Point(0, 0);
            this.pMainTop.Name = "pMainTop";
            this.pMainTop.Size = new System.Drawing.Size(936, 51);
            this.pMainTop.TabIndex = 7;
            // 
            // pServerState
            // 
            this.pServerState.Controls.Add(this.btnSearch);
            this.pServerState.Controls.Add(this.btnCO);
            this.pServerState.Controls.Add(this.pnlIndicator);
            this.pServerState.Controls.Add(this.btnRefresh);
            this.pServerState.Controls.Add(this.lLogin);
            this.pServerState.Dock = System.Windows.Forms.DockStyle.Right;
            this.pServerState.Location = new System.Drawing.Point(672, 0);
            this.pServerState.Name = "pServerState";
            this.pServerState.Size = new System.Drawing.Size(264, 51);
            this.pServerState.TabIndex = 6;
            // 
            // btnSearch
            // 
            this.btnSearch.Location = new System.Drawing.Point(141, 14);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Size = new System.Drawing.Size(38, 23);
            this.btnSearch.TabIndex = 7;
            this.btnSearch.UseVisualStyleBackColor = false;
            this.btnSearch.Visible = false;
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // btnCO
            // 
            this.btnCO.Image = global::TmsnetPlugin.Properties.Resources.tmsCO;
            this.btnCO.Location = new System.Drawing.Point(141, 14);
            this.btnCO.Name = "btnCO";
            this.btnCO.Size = new System.Drawing.Size(38, 23);
            this.btnCO.TabIndex = 6;
            this.btnCO.UseVisualStyleBackColor = true;
            this.btnCO.Visible = false;
            this.btnCO.Click += new System.EventHandler(this.btnCO_Click);
            // 
            // pnlIndicator
            // 
            this.pnlIndicator.BackColor = System.Drawing.SystemColors.Control;
            this.pnlIndicator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlIndicator.Location = new System.Drawing.Point(230, 20);
            this.pnlIndicator.Margin = new System.Windows.Forms.Padding(0);
            this.pnlIndicator.Name = "pnlIndicator";
            this.pnlIndicator.Size = new System.Drawing.Size(12, 12);
            this.pnlIndicator.TabIndex = 5;
            this.pnlIndicator.Tag = "False";
            this.pnlIndicator.Visible = false;
            this.pnlIndicator.Paint += new System.Windows.Forms.PaintEventHandler(this.pnlIndicator_Paint);
            // 
            // btnRefresh
            // 
            this.btnRefresh.Image = global::TmsnetPlugin.Properties.Resources.arrow_refresh;
            this.btnRefresh.Location = new System.Drawing.Point(185, 14);
            this.btnRefresh.Name = "btnRefresh";
            this.btnRefresh.Size = new System.Drawing.Size(38, 23);
            this.btnRefresh.TabIndex = 4;
            this.btnRefresh.UseVisualStyleBackColor = true;
            this.btnRefresh.Click += new System.EventHandler(this.btnRefresh_Click);
            // 
            // lLogin
            // 
            this.lLogin.Dock = System.Windows.Forms.DockStyle.Left;
            this.lLogin.Location = new System.Drawing.Point(0, 0);
            this.lLogin.Name = "lLogin";
            this.lLogin.Size = new System.Drawing.Size(150, 51);
            this.lLogin.TabIndex = 2;
            this.lLogin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // mainMenu
            // 
            this.mainMenu.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.mainMenu.Dock = System.Windows.Forms.DockStyle.Fill;
            this.mainMenu.Font = new System.Drawing.Font("Segoe UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.mainMenu.ImageScalingSize = new System.Drawing.Size(20, 20);
            this.mainMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.optionsToolStripMenuItem,
            this.toolStripInfos});
            this.mainMenu.Location = new System.Drawing.Point(0, 0);
            this.mainMenu.Margin = new System.Windows.Forms.Padding(10, 5, 10, 5);
            this.mainMenu.Name = "mainMenu";
            this.mainMenu.ShowItemToolTips = true;
            this.mainMenu.Size = new System.Drawing.Size(936, 51);
            this.mainMenu.TabIndex = 5;
            this.mainMenu.Text = "menuStrip1";
            // 
            // optionsToolStripMenuItem
            // 
            this.optionsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripChangeFont,
            this.toolStripManageKit});
            this.optionsToolStripMenuItem.Name = "optionsToolStripMenuItem";
            this.optionsToolStripMenuItem.Size = new System.Drawing.Size(62, 47);
            this.optionsToolStripMenuItem.Text = "Setup";
            // 
            // toolStripChangeFont
            // 
            this.toolStripChangeFont.Name = "toolStripChangeFont";
            this.toolStripChangeFont.Size = new System.Drawing.Size(180, 26);
            this.toolStripChangeFont.Text = "Change Font";
            this.toolStripChangeFont.Click += new System.EventHandler(this.toolStripChangeFont_Click);
            // 
            // toolStripManageKit
            // 
            this.toolStripManageKit.Enabled = false;
            this.toolStripManageKit.Name = "toolStripManageKit";
            this.toolStripManageKit.Size = new System.Drawing.Size(180, 26);
            this.toolStripManageKit.Text = "Manage Kit";
            this.toolStripManageKit.Click += new System.EventHandler(this.toolStripManageKitTool_Click);
            // 
            // toolStripInfos
            // 
            this.toolStripInfos.Font = new System.Drawing.Font("Segoe UI", 18F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.toolStripInfos.Margin = new System.Windows.Forms.Padding(24, 0, 1, 0);
            this.toolStripInfos.Name = "toolStripInfos";
            this.toolStripInfos.ReadOnly = true;
            this.toolStripInfos.Size = new System.Drawing.Size(260, 47);
            this.toolStripInfos.Text = "Nombre à récolter";
            this.toolStripInfos.DoubleClick += new System.EventHandler(this.toolStripInfos_DoubleClick);
            // 
            // menuStrip1
            // 
            this.menuStrip1.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.menuStrip1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.menuStrip1.Font = new System.Drawing.Font("Segoe UI", 12F);
            this.menuStrip1.ImageScalingSize = new System.Drawing.Size(20, 20);
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripMenuItem1,
            this.toolStripTextBox1});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Margin = new System.Windows.Forms.Padding(10, 5, 10, 5);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.ShowItemToolTips = true;
            this.menuStrip1.Size = new System.Drawing.Size(936, 51);
            this.menuStrip1.TabIndex = 7;
            this.menuStrip1.Text = "menuStrip1";
            // 
            // toolStripMenuItem1
            // 
            this.toolStripMenuItem1.Name = "toolStripMenuItem1";
            this.toolStripMenuItem1.Size = new System.Drawing.Size(62, 47);
            this.toolStripMenuItem1.Text = "Setup";
            // 
            // toolStripTextBox1
            // 
            this.toolStripTextBox1.Font = new System.Drawing.Font("Segoe UI", 18F);
            this.toolStripTextBox1.Margin = new System.Windows.Forms.Padding(24, 0, 1, 0);
            this.toolStripTextBox1.Name = "toolStripTextBox1";
            this.toolStripTextBox1.ReadOnly = true;
            this.toolStripTextBox1.Size = new System.Drawing.Size(260, 47);
            this.toolStripTextBox1.Text = "Nombre à récolter";
            // 
            // splitMain
            // 
            this.splitMain.BackColor = System.Drawing.SystemColors.Control;
            this.splitMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitMain.IsSplitterFixed = true;
            this.splitMain.Location = new System.Drawing.Point(0, 51);
            this.splitMain.Name = "splitMain";
            this.splitMain.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitMain.Panel1
            // 
            this.splitMain.Panel1.BackColor = System.Drawing.SystemColors.Control;
            this.splitMain.Panel1.Controls.Add(this.ctlLiveTool);
            this.splitMain.Panel1.Controls.Add(this.ctlToolHistoric);
            this.splitMain.Panel1.Controls.Add(this.ctlToolList);
            this.splitMain.Panel1.Controls.Add(this.ctlMainToolList);
            this.splitMain.Panel1MinSize = 200;
            // 
            // splitMain.Panel2
            // 
            this.splitMain.Panel2.BackColor = System.Drawing.Color.Lime;
            this.splitMain.Panel2MinSize = 0;
            this.splitMain.Size = new System.Drawing.Size(936, 651);
            this.splitMain.SplitterDistance = 450;
            this.splitMain.SplitterWidth = 1;
            this.splitMain.TabIndex = 8;
            // 
            // ctlLiveTool
            // 
            this.ctlLiveTool.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ctlLiveTool.Location = new System.Drawing.Point(0, 0);
            this.ctlLiveTool.Name = "ctlLiveTool";
            this.ctlLiveTool.RowHeight = -1;
            this.ctlLiveTool.Size = new System.Drawing.Size(936, 450);
            this.ctlLiveTool.TabIndex = 3;
            this.ctlLiveTool.Tag = "\"ToolLiveTool\"";
            this.ctlLiveTool.Visible = false;
            this.ctlLiveTool.TreatButtonClick += new TmsnetPlugin.CtlToolList.CtlTooListTreatClickHandler(this.ctlMainToolList_TreatButtonClick);
            this.ctlLiveTool.FormatRow += new System.EventHandler<BrightIdeasSoftware.FormatRowEventArgs>(this.ctlMainToolList_FormatRow);
            this.ctlLiveTool.FormatCell += new System.EventHandler<BrightIdeasSoftware.FormatCellEventArgs>(this.ctlMainToolList_FormatCell);
            this.ctlLiveTool.BeforeCreatingGroups += new TmsnetPlugin.CtlToolList.CtlToolListBeforeCreatingGroupsHandler(this.ctlMainToolList_BeforeCreatingGroups);
            // 
            // ctlToolHistoric
            // 
            this.ctlToolHistoric.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ctlToolHistoric.Location = new System.Drawing.Point(0, 0);
            this.ctlToolHistoric.Name = "ctlToolHistoric";
            this.ctlToolHistoric.RowHeight = -1;
            this.ctlToolHistoric.Size = new System.Drawing.Size(936, 450);
            this.ctlToolHistoric.TabIndex = 2;
            this.ctlToolHistoric.Tag = "\"ToolHistoric\"";
            this.ctlToolHistoric.Visible = false;
            this.ctlToolHistoric.TreatButtonClick += new TmsnetPlugin.CtlToolList.CtlTooListTreatClickHandler(this.ctlMainToolList_TreatButtonClick);
            this.ctlToolHistoric.FormatRow += new System.EventHandler<BrightIdeasSoftware.FormatRowEventArgs>(this.ctlMainToolList_FormatRow);
            this.ctlToolHistoric.FormatCell += new System.EventHandler<BrightIdeasSoftware.FormatCellEventArgs>(this.ctlMainToolList_FormatCell);
            this.ctlToolHistoric.BeforeCreatingGroups += new TmsnetPlugin.CtlToolList.CtlToolListBeforeCreatingGroupsHandler(this.ctlMainToolList_BeforeCreatingGroups);
            // 
            // ctlToolList
            // 
            this.ctlToolList.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ctlToolList.Location = new System.Drawing.Point(0, 0);
            this.ctlToolList.Name = "ctlToolList";
            this.ctlToolList.RowHeight = -1;
            this.ctlToolList.Size = new System.Drawing.Size(936, 450);
            this.ctlToolList.TabIndex = 1;
            this.ctlToolList.Tag = "\"ToolList\"";
            this.ctlToolList.Visible = false;
            this.ctlToolList.TreatButtonClick += new TmsnetPlugin.CtlToolList.CtlTooListTreatClickHandler(this.ctlMainToolList_TreatButtonClick);
            this.ctlToolList.FormatRow += new System.EventHandler<BrightIdeasSoftware.FormatRowEventArgs>(this.ctlMainToolList_FormatRow);
            this.ctlToolList.FormatCell += new System.EventHandler<BrightIdeasSoftware.FormatCellEventArgs>(this.ctlMainToolList_FormatCell);
            this.ctlToolList.BeforeCreatingGroups += new TmsnetPlugin.CtlToolList.CtlToolListBeforeCreatingGroupsHandler(this.ctlMainToolList_BeforeCreatingGroups);
            // 
            // ctlMainToolList
            // 
            this.ctlMainToolList.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ctlMainToolList.Location = new System.Drawing.Point(0, 0);
            this.ctlMainToolList.Name = "ctlMainToolList";
            this.ctlMainToolList.RowHeight = -1;
            this.ctlMainToolList.Size = new System.Drawing.Size(936, 450);
            this.ctlMainToolList.TabIndex = 0;
            this.ctlMainToolList.Tag = "\"MainToolList\"";
            this.ctlMainToolList.Visible = false;
            this.ctlMainToolList.TreatButtonClick += new TmsnetPlugin.CtlToolList.CtlTooListTreatClickHandler(this.ctlMainToolList_TreatButtonClick);
            this.ctlMainToolList.FormatRow += new System.EventHandler<BrightIdeasSoftware.FormatRowEventArgs>(this.ctlMainToolList_FormatRow);
            this.ctlMainToolList.FormatCell += new System.EventHandler<BrightIdeasSoftware.FormatCellEventArgs>(this.ctlMainToolList_FormatCell);
            this.ctlMainToolList.BeforeCreatingGroups += new TmsnetPlugin.CtlToolList.CtlToolListBeforeCreatingGroupsHandler(this.ctlMainToolList_BeforeCreatingGroups);
            // 
            // timerRefresh
            // 
            this.timerRefresh.Interval = 180000;
            this.timerRefresh.Tick += new System.EventHandler(this.timerRefresh_Tick);
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(61, 4);
            // 
            // contextMenuStrip2
            // 
            this.contextMenuStrip2.Name = "contextMenuStrip2";
            this.contextMenuStrip2.Size = new System.Drawing.Size(61, 4);
            // 
            // MainInterface
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.LightCoral;
            this.Controls.Add(this.splitMain);
            this.Controls.Add(this.pMainTop);
            this.Name = "MainInterface";
            this.Size = new System.Drawing.Size(936, 702);
            this.Load += new System.EventHandler(this.MainInterface_Load);
            this.Resize += new System.EventHandler(this.MainInterface_Resize);
            this.pMainTop.ResumeLayout(false);
            this.pMainTop.PerformLayout();
            this.pServerState.ResumeLayout(false);
            this.mainMenu.ResumeLayout(false);
            this.mainMenu.PerformLayout();
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.splitMain.Panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitMain)).EndInit();
            this.splitMain.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
