/*
 * Displays a selected plant object's pot, its files (iso grid, documents, images, note) and
 * per-server message lists, and forwards log messages to the current server. ObjectSelected
 * records the selected node, builds the hierarchical path to the pot and updates the search menu.
 * It then calls bgwUpdate_DoWork, which picks currentPot from the node's Tag type, restores view
 * mode and filter, and refreshes the iso, double, anonymous and error lists. Servers are kept in
 * dictServeurs by name; AddServeur creates each one once, hooks its UDP and login events and gives
 * it a message tab. msgManager is created in the Load handler, so MsgLog and pot changes expect
 * Load to have run first.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using brideRia;
using syreTix;

namespace DncnetPlugin
{
    /// <summary>
    /// Représente l'interface utilisateur du plugin.
    /// </summary>
    public partial class MainInterface : UserControl, IMessagesManager, IMessageLogger
    {
        #region Constantes

        /// <summary>
        /// Obtient le suffixe utilisé pour enregistrer le filtre sur la liste d'isofiles.
        /// </summary>
        public const string FILTER = "FILTER";

        public const string DNCNET_NEXT_FILE_AGIESBR1 = "DNCNET_NEXT_FILE_AGIESBR1";

        #endregion

        #region Constantes privées

        /// <summary>
        /// Obtient le suffixe utilisé pour enregistrer le mode de vue (Simple ou Full) de la liste d'isofiles.
        /// </summary>
        private const string VIEW_MODE = "-VIEW_MODE";

        /// <summary>
        /// One-letter code for the full view mode, paired with VIEW_MODE_SIMPLE so the two modes
        /// can be told apart when the mode is recorded.
        /// </summary>
        private const string VIEW_MODE_FULL = "F";

        private const string VIEW_MODE_SIMPLE = "S";

        private const int MIN_RIGHT_DNC = 0;

        /// <summary>
        /// Two-digit day and month, four-digit year and a 24-hour clock; InitializeInstance applies
        /// it to the five date columns of the iso grid.
        /// </summary>
        private const string FORMAT_DATE_GRID = @"dd.MM.yyyy HH:mm";

        #endregion

        #region Variables privées

        /// <summary>
        /// Variable pointant sur le pot courant.
        /// </summary>
        private DncPot currentPot;

        /// <summary>
        /// Variable pointant sur le résultat de recherche de pot.
        /// </summary>
        private DncPot searchPot;

        /// <summary>
        /// Variable pointant sur le fichier du pot courant.
        /// </summary>
        private PotFile currentPotFile;

        private DocFile currentDocFile;

        private ImgFile currentImgFile;

        /// <summary>
        /// Server of the selected node; bgwUpdate_DoWork sets it to null for a Tag of an unhandled
        /// type, and MsgLog and bgwUpdate_DoWork skip server work while it is null.
        /// </summary>
        private Serveur currentServer;

        private Doubles doubles;

        private DblFile currentDblFile;

        private Anonymes anonymes;

        private Erreurs erreurs;

        private AnoFile currentAnoFile;

        /// <summary>
        /// Représente le <see cref="MainObject"/> courant (null si aucun autre sélectionné).
        /// </summary>
        private MainObject selectedObject;

        /// <summary>
        /// Lower-case extensions with their leading dot, one list for pictures and one for
        /// documents below.
        /// </summary>
        private readonly List<string> imgExtensionList = new List<string>(new string[] { ".jpg", ".jpeg", ".bmp", ".gif", ".ico", ".png" });

        private readonly List<string> docExtensionList = new List<string>(new string[] { ".part", ".dbp", ".doc", ".docx", ".xls", ".xlsx", ".pdf" });

        private FormSearchInPot frmSearchPot;

        private FormSearchInFile frmSearchFile;

        /// <summary>
        /// Objet permettant de gérer les messages contenus dans les listes box.
        /// </summary>
        private MessagesManager msgManager;

        /// <summary>
        /// Object permettant de filrer la listview iso.
        /// </summary>
        private ListViewColumnSorter lvwColumnSorter;

        private string actNoteText;

        private bool noteEditionMode;

        private bool isDisposing;

        /// <summary>
        /// TreeNode courant en COURS ATTENTION READONLY
        /// </summary>
        private TreeNode currentNode;

        /// <summary>
        /// Variable indiquant si l'on autorise l'utilisateur à écrire les isofiles.
        /// </summary>
        private bool allowRoamingWrite = false;

        private bool mouseDownFlag;

        private Point mouseDownPoint;

        private bool ftpClientConnected = true;

        /// <summary>
        /// Servers keyed by their name; AddServeur adds each name once and reuses the existing
        /// entry on later calls.
        /// </summary>
        private Dictionary<string, Serveur> dictServeurs = new Dictionary<string, Serveur>();

        /// <summary>
        /// Either the selected object's name alone or that name joined by a backslash to the
        /// sub-pool name; set in ObjectSelected and passed to DncPot when a sub-pool pot is built.
        /// </summary>
        private string hierarchicalPathToPot;

        /// <summary>
        /// Only the constructor taking a MainClass sets this; with the parameterless constructor it
        /// stays null.
        /// </summary>
        private MainClass mainClass;

        /// <summary>
        /// Backslash-separated path; when it lies in a sub-pool, its first segment is taken as the
        /// sub-pool name by ObjectSelected and bgwUpdate_DoWork.
        /// </summary>
        private string selectedIsoFile;

        private bool inClosingNoteEditor = false;

        /// <summary>
        /// Drag-and-drop helpers attached to the document and image tab pages in
        /// InitializeInstance, both wired to the same two handlers.
        /// </summary>
        private DragDropDocImg dragDropDoc;
        private DragDropDocImg dragDropImg;

        private ProgressDialog prgDlgDocImg;

        /// <summary>
        /// Variable permettant d'ignorer momentanément les événements lors de la sélection de l'arbre.
        /// En particulier durant la recherche.
        /// </summary>
        private bool ignoreEventDirTree_AfterSelect = false;
        private bool isInSearchMode;
        private FormWait waitForm;

        /// <summary>
        /// Built in both constructors around DoCollapse.
        /// </summary>
        private DoCollapseDelegate doDelegate;
        #endregion

        #region Contrôles

        private IContainer components;
        private Panel pTop;
        private Panel pMiddle;
        private SplitContainer splitFiles;
        private ImageList imgLstDoc;
        private ContextMenuStrip cmsDoc;
        private ToolStripMenuItem mnuDocOpen;
        private ToolStripMenuItem mnuDocAdd;
        private ToolStripMenuItem mnuDocDelete;
        private OpenFileDialog openFileDlg;
        private TabControl tabCFiles;
        private TabPage tpNote;
        private TabPage tpImg;
        private TabPage tpIso;
        private RichTextBox rtbFile;
        private TabPage tpDoc;
        private ListView lvDoc;
        private ColumnHeader chName;
        private ColumnHeader chSize;
        private ToolStripMenuItem mnuDocAddLink;
        private ToolStripMenuItem mnuDocAddCopy;
        private FlowLayoutPanel flpImg;
        private SplitContainer splitImg;
        private PictureBox pbApercu;
        private ContextMenuStrip cmsImg;
        private ToolStripMenuItem mnuImgOpen;
        private ToolStripMenuItem mnuImgAjout;
        private ToolStripMenuItem mnuImgDelete;
        private RichTextBox rtbNote;
        private GroupBox gbError;
        private ListBox lbError;
        private GroupBox gbDouble;
        private ListBox lbDouble;
        private GroupBox gbAnonym;
        private ListBox lbAnonym;
        private Panel pRight;
        private Panel pLeft;
        private SplitContainer splitMain;
        private SplitContainer splitTop;
        private Panel pFilesMsg;
        private Label lFilesMsg;
        private Button btnDelete;
        private Button btnEdit;
        private Panel panel1;
        private ContextMenuStrip cmsIso;
        private ToolStripMenuItem mnuIsoOpen;
        private ToolStripMenuItem mnuIsoImport;
        private ToolStripMenuItem mnuIsoDelete;
        private ToolStripSeparator mnuIsoSeparator1;
        private ToolStripMenuItem mnuIsoRefresh;
        private ToolStripMenuItem mnuIsoResetRef;
        private TextBox tbIsoFiltre;
        private MenuStrip mainMenu;
        private ToolStripMenuItem mnuAdmin;
        private ToolStripMenuItem mnuEditor;
        private ToolStripMenuItem mnuDncnetEdit;
        private ToolStripMenuItem mnuOtherEditor;
        private ImageList imgLstTab;
        private ToolStripMenuItem mnuSearch;
        private Button btnSearch;
        private Panel panel2;
        private Panel panel3;
        private Label lCurrentObj;
        private ImageList imgLstMessages;
        /// <summary>
        /// Gives other classes of the assembly read access to the message icon list.
        /// </summary>
        internal ImageList MessageImages => imgLstMessages;
        private ToolStripMenuItem mnuIsoRecover;
        private ToolStripMenuItem mnuIsoUnlock;
        private ToolStripSeparator mnuIsoSeparator2;
        private ToolStripMenuItem mnuIsoLock;
        private Label lFontSize;
        private ComboBox cbFontSize;
        private Panel pMainTop;
        private Panel pServerState;
        private ImageList imgLServerState;
        private Label lServerState;
        private Label lLogin;
        private PictureBox pbServerState;
        private Panel pFileInfo;
        private Label lDouble;
        private Label lVerrou;
        private SaveFileDialog saveFileDlg;
        private ToolStripMenuItem mnuIsoExport;
        private Label lNbrFiles;
        private System.Windows.Forms.Timer timerServerState;
        private DataGridView dgvIso;
        private ColumnHeader chType;
        private ColumnHeader chEtat;
        private ToolStripMenuItem mnuEditPar;
        private TreeView trvDirTree;
        private SplitContainer spcFilesIsoList;
        private ToolStripSeparator mnuIsoSeparator3;
        private ToolStripSeparator mnuIsoSeparator4;
        private ContextMenuStrip cmsDirTree;
        private ToolStripMenuItem mnuNewDir;
        private ToolStripMenuItem mnuRemoveDir;
        private ToolStripMenuItem mnuIsoCompareReplace;
        private Button btnPrintNote;
        private FolderBrowserDialog folderBrowserDlg;
        private ToolStripMenuItem mnuIsoNCSend;
        private ToolStripMenuItem mnuIsoNCReceive;
        private ToolTip toolLogin;
        private PictureBox PboChangeIsoView;
        private ToolStripMenuItem mnuIsoPrintList;
        private ToolStripSeparator toolStripSeparator2;
        private ToolStripSeparator mnuDirTreeSeparator;
        private ToolStripMenuItem mnuDirTreeImport;
        private ToolStripMenuItem mnuDirTreeSendToNc;
        private ToolStripMenuItem mnuDirTreeExport;
        private ToolStripMenuItem mnuDirTreeExportAssembly;
        private TabControl tabCMessages;
        private ToolStripSeparator mnuDirTreeSeparator2;
        private ToolStripMenuItem mnuDirTreeRefreshFromNc;
        private ToolStripMenuItem mnuFile;
        private ToolStripMenuItem mnuFileOpen;
        private ToolStripMenuItem mnuFileCompareReplace;
        private ToolStripMenuItem mnuFileDelete;
        private ToolStripSeparator mnuFileSeparator1;
        private ToolStripMenuItem mnuFileImport;
        private ToolStripMenuItem mnuFileExport;
        private ToolStripSeparator mnuFileSeparator2;
        private ToolStripMenuItem mnuFilePrintFile;
        private ToolStripMenuItem mnuFilePrintList;
        private ToolStripMenuItem mnuFileNCSend;
        private ToolStripMenuItem mnuFileNCReceive;
        private ToolStripSeparator mnuFileSeparator3;
        private ToolStripMenuItem mnuFileLock;
        private ToolStripMenuItem mnuFileUnlock;
        private ToolStripMenuItem mnuFileRecover;
        private ToolStripSeparator mnuFileSeparator4;
        private ToolStripMenuItem mnuFileRefresh;
        private ToolStripMenuItem mnuIsoPrintFile;
        private ToolStripMenuItem mnuIsoCopy;
        private ToolStripMenuItem mnuIsoDuplicate;
        private ToolStripMenuItem mnuFileCopy;
        private ToolStripMenuItem mnuFileDuplicate;
        private ToolStripMenuItem mnuFileSiteSpecific;
        private ToolStripSeparator mnuFileSeparator5;
        private ToolStripSeparator mnuDocPartSeparator;
        private ToolStripMenuItem mnuDocRename;
        private ToolStripMenuItem mnuDocTbDecoManagement;
        private ToolStripMenuItem mnuDocTbDecoNew;
        private ToolStripMenuItem mnuDocTbDecoCopy;
        private ToolStripSeparator mnuDocTbDecoManagementSeparator;
        private ToolStripMenuItem mnuDocTbDecoImport;
        private ToolStripMenuItem mnuDocTbDecoExport;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripMenuItem mnuDocNewSheet;
        private Panel pInfoDataHistoric;
        private RadioButton rInfoHistoric;
        private RadioButton rInfoData;
        private Button btnRefresh;
        private Label lHierarchy;
        private FlowLayoutPanel flowLayoutTop;
        private Label lLastIdToMachine;
        private Button btnCloseEdit;
        private ToolStripMenuItem mnuFileResetReference;
        private ToolStripSeparator mnuFileSeparator6;
        private ToolStripMenuItem urlToolStripMenuItem;
        private ToolStripMenuItem mnuView;
        private ToolStripMenuItem mnuViewSimple;
        private ToolStripMenuItem mnuViewFull;
        private BackgroundWorker bgwDncnetInput;
        private DataGridViewTextBoxColumn cId;
        private DataGridViewTextBoxColumn cIso;
        private DataGridViewTextBoxColumn cSousPot;
        private DataGridViewTextBoxColumn cTaille;
        private DataGridViewTextBoxColumn cDateCreat;
        private DataGridViewTextBoxColumn cDateModif;
        private DataGridViewCheckBoxColumn cVerrou;
        private DataGridViewCheckBoxColumn cDouble;
        private DataGridViewCheckBoxColumn cNote;
        private DataGridViewCheckBoxColumn cImg;
        private DataGridViewCheckBoxColumn cDoc;
        private DataGridViewTextBoxColumn cDateDernierImport;
        private DataGridViewTextBoxColumn cUserDernierImport;
        private DataGridViewTextBoxColumn cNbreChargement;
        private DataGridViewTextBoxColumn cDateDernierChargement;
        private DataGridViewTextBoxColumn cNbreDechargement;
        private DataGridViewTextBoxColumn cDateDernierDechargement;

        #endregion

        #region Propriétés Publiques

        public DisplayType TvDisplayType { get; set; }

        public IcamTreeView StandardTreeView { get; set; }

        /// <summary>
        /// Returns the same dictionary instance, not a copy, so callers see and can change the
        /// registered servers.
        /// </summary>
        public Dictionary<string, Serveur> DictServeurs { get { return dictServeurs; } }

        #endregion

        #region Gestion Construction -> Initialisation

        /// <summary>
        /// Initialise une nouvelle instance de la classe <see cref="MainInterface"/>.
        /// </summary>
        public MainInterface(MainClass mainClass)
        {
            // InitializeComponent must come first: InitializeInstance reads the columns of lvDoc
            // and the grid columns it creates.
            InitializeComponent();
            InitializeInstance();
            this.mainClass = mainClass;
            doDelegate = new DoCollapseDelegate(DoCollapse);
        }

        /// <summary>
        /// Initialise une nouvelle instance de la classe <see cref="MainInterface"/>.
        /// </summary>
        public MainInterface()
        {
            // Same setup as the other constructor, but mainClass stays null.
            InitializeComponent();
            InitializeInstance();
            doDelegate = new DoCollapseDelegate(DoCollapse);
        }

        /// <summary>
        /// Initialise la nouvelle instance de la classe <see cref="MainInterface"/>.
        /// </summary>
        private void InitializeInstance()
        {
            // lvDoc must already have at least five columns; naming them gives each column a key
            // in addition to its index.
            lvDoc.Columns[0].Name = "chName";
            lvDoc.Columns[1].Name = "chType";
            lvDoc.Columns[2].Name = "chSize";
            lvDoc.Columns[3].Name = "chLastModif";
            lvDoc.Columns[4].Name = "chEtat";
            // The sorter is kept in a field so column clicks can change its sort column and order.
            lvwColumnSorter = new ListViewColumnSorter();
            lvDoc.ListViewItemSorter = lvwColumnSorter;

            // Applies FORMAT_DATE_GRID to every date column of the iso grid; the size column gets
            // its own format provider in InitializeDataGridViewIso.
            this.cDateCreat.DefaultCellStyle.Format = FORMAT_DATE_GRID;
            this.cDateModif.DefaultCellStyle.Format = FORMAT_DATE_GRID;
            this.cDateDernierImport.DefaultCellStyle.Format = FORMAT_DATE_GRID;
            this.cDateDernierChargement.DefaultCellStyle.Format = FORMAT_DATE_GRID;
            this.cDateDernierDechargement.DefaultCellStyle.Format = FORMAT_DATE_GRID;

            // Each helper is bound to one tab page, and both raise the same DragDropFiles and
            // DragDropRight handlers.
            dragDropDoc = new DragDropDocImg(DragDropDocImg.DragDropDocImgType.DOC);
            dragDropDoc.Attach(this.tpDoc);
            dragDropDoc.DragDropFiles += DragDropFiles;
            dragDropDoc.DragDropRight += DragDropRight;
            
            dragDropImg = new DragDropDocImg(DragDropDocImg.DragDropDocImgType.IMG);
            dragDropImg.Attach(this.tpImg);
            dragDropImg.DragDropFiles += DragDropFiles;
            dragDropImg.DragDropRight += DragDropRight;

            // The background worker copies files into the input area; progress and completion come
            // back through the two handlers wired after DoWork.
            this.bgwDncnetInput.DoWork += CopyFilesIntoDncInput;
            this.bgwDncnetInput.ProgressChanged += this.ProgressCopyFilesIntoDncInput;
            this.bgwDncnetInput.RunWorkerCompleted += this.EndCopyFileIntoDncInput;
        }

        /// <summary>
        /// Envoi un message de log depuis le plug-in.
        /// </summary>
        /// <param name="user">The user.</param>
        /// <param name="potName">Name of the pot.</param>
        /// <param name="icoIndex">Index of the left img.</param>
        /// <param name="messages">The message.</param>
        public void MsgLog(string user, string potName, int icoIndex, params string[] messages)
        {
            // The message goes to the server only when one is selected, but it is always written
            // to the local message list below.
            if (currentServer != null)
            {
                currentServer.SendMsgLog(messages);
            }

            // Message parts are joined with one space, so ("a", "b") becomes "a b"; the same text
            // is shown in the message list and in the info panel.
            msgManager.WriteDncMessage(currentServer, user, potName, string.Join(" ", messages), icoIndex, ' ');
            RefreshInfoDncMessage(currentServer, user, potName, string.Join(" ", messages), icoIndex, ' ');
        }

        /// <summary>
        /// Handles the Load event of the MainInterface control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private void MainInterface_Load(object sender, EventArgs e)
        {
            //Mode de display des infos-fichier -> init
            if (Globals.PluginParams.FullViewMode)
            {
                // Both items are set on each branch, so exactly one view mode appears checked.
                mnuViewFull.Checked = true;
                mnuViewSimple.Checked = false;
            } else
            {
                mnuViewFull.Checked = false;
                mnuViewSimple.Checked = true;
            }

            //Initialisation du sous-menu de la liste des fichiers
            Globals.SetFormLanguage(this, new string[] { "rtbFile", "mainMenu", "cbFontSize", "lCurrentObj", "rtbNote" });
            Globals.SetFormLanguage(this.cmsIso.Container, new string[0]);
            // First creation of msgManager; MsgLog, SaveFormDesign and pot changes use it
            // afterwards.
            msgManager = new MessagesManager(this);

            // Setup that reads plugin parameters and translations runs only at run time, not in
            // the designer.
            if (!this.DesignMode)
            {
                InitializeDataGridViewIso();

                ShowHistoricDataEnum showHistoricFile = ShowHistoricDataEnum.DATA;

                // The data/historic switch is shown only when historic access logging is enabled;
                // otherwise it is hidden and the data option is forced.
                if ((Globals.PluginParams.ShowHistoricAccessLog))
                {
                    this.pInfoDataHistoric.Visible = true;
                }
                else
                {
                    this.pInfoDataHistoric.Visible = false;
                    this.rInfoData.Checked = true;
                }

                if (showHistoricFile == ShowHistoricDataEnum.HISTORIC)
                {
                    this.rInfoHistoric.Checked = true;
                }
                else
                {
                    this.rInfoData.Checked = true;
                }

                // Applies the chosen display kind to the info panel after the radio buttons have
                // been set to match it.
                ProcessSwitchInfo(showHistoricFile);
                this.Translate();
            }
        }


        private void InitializeDataGridViewIso()
        {
            // Formatting of the size column goes through FormatSize built from the current
            // language.
            this.dgvIso.Columns["cTaille"].DefaultCellStyle.FormatProvider = new FormatSize(Globals.Lang);
        }

        public void RefreshDataViewIso()
        {
            // Only repaints the grid; it does not reload data from the pot.
            this.dgvIso.Refresh();
        }

        #endregion

        #region BackGroundWorker

        /// <summary>
        /// Called directly from ObjectSelected, so it runs on the calling thread and blocks it
        /// while the pot and lists are loaded.
        /// </summary>
        private void bgwUpdate_DoWork(TreeNode node)
        {
            // Status text of the files area is cleared on each selection.
            lFilesMsg.Text = string.Empty;
            // Without a current server only the last-id label is refreshed, with true as its
            // argument.
            if (currentServer != null)
            {
                // The as cast gives null when the Tag is not a MainObject.
                selectedObject = (node.Tag as MainObject);
                if (node.Tag is MainMachine)
                {
                    // A machine whose selected iso file lies in a sub-pool gets a new pot named
                    // after the first path segment, e.g. "SUB\\a.iso" gives pot "SUB"; this reuses
                    // currentPot's parameters, so currentPot must already be set.
                    if (this.IsSelectedIsoFileInSubPool())
                    {
                        string[] fullPathToPool = selectedIsoFile.Split(new string[] { "\\" }, StringSplitOptions.None);
                        currentPot = new DncPot(fullPathToPool[0], currentPot.DncParams, currentServer, (selectedObject as MainMachine).Name, hierarchicalPathToPot);
                    }
                    else
                    {
                        // Otherwise the pot is looked up on the server by the machine's name.
                        currentPot = currentServer.GetDncPotByName((selectedObject as MainMachine).Name);
                    }
                }
                else if (node.Tag is DncPotCommun)
                {
                    // Same rule as for a machine: a sub-pool file gives a new pot named after its
                    // first path segment, otherwise the server lookup by the common pot's name.
                    if (this.IsSelectedIsoFileInSubPool())
                    {
                        string[] fullPathToPool = selectedIsoFile.Split(new string[] { "\\" }, StringSplitOptions.None);
                        currentPot = new DncPot(fullPathToPool[0], currentPot.DncParams, currentServer, (selectedObject as DncPotCommun).Name, hierarchicalPathToPot);
                    }
                    else
                    {
                        currentPot = currentServer.GetDncPotByName((selectedObject as DncPotCommun).Name);
                    }
                }
                else if (node.Tag is MainServeur)
                {
                    // Servers, workshops and groups have no pot of their own and get an empty
                    // "TmpPot"; IsoSelectRow then looks up files in searchPot for such a pot.
                    currentPot = new DncPot("TmpPot", new string[0], currentServer);
                } else if (node.Tag is MainAtelier)
                {
                    currentPot = new DncPot("TmpPot", new string[0], currentServer);
                } else if (node.Tag is DncGroupe)
                {
                    currentPot = new DncPot("TmpPot", new string[0], currentServer);
                } else if (node.Tag is MainEntreprise)
                {
                    // An enterprise node drops the pot but keeps the current server.
                    if (currentPot != null)
                    {
                        currentPot.Dispose();
                        currentPot = null;
                    }
                }
                else
                {
                    // Any other Tag clears both pot and server, so the later refresh shows empty
                    // lists.
                    if (currentPot != null)
                    {
                        currentPot.Dispose();
                        currentPot = null;
                    }
                    currentServer = null;
                }

                // Wait cursor for the loading below; the finally block restores the previous
                // cursor even if a refresh throws.
                Cursor oldCursor = this.Cursor;
                this.Cursor = Cursors.WaitCursor;
                try
                {
                    // View mode, filter, history question and message-pot change need both a pot
                    // and a server.
                    if ((currentPot != null) && (currentServer != null))
                    {
                        // The stored view mode is applied to the menu checks and to the view.
                        bool fullViewMode = this.ReadViewMode();
                        this.SetViewModeMenu(fullViewMode);
                        this.ChangeViewMode(fullViewMode, false);

                        // In historic mode the user is asked whether to keep showing history for
                        // this pot; answering No switches the radio button back to data.
                        if (Globals.DataDisplayMode == DataDisplayModes.Historic)
                        {
                            if (this.AskBeforeToSwitchToHistory() == true)
                            {
                                string msgTitle = Globals.Lang.GetMsg("question");
                                string msgText = Globals.Lang.GetMsg("msg_121", currentPot.Name);
                                // The cursor is captured and set back around the modal dialog so
                                // the wait cursor stays in effect after it closes.
                                Cursor c = this.Cursor;                                
                                DialogResult dlgResult = System.Windows.Forms.MessageBox.Show(this, msgText, msgTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                                this.Cursor = c;
                                if (dlgResult == DialogResult.No)
                                {
                                    rInfoData.Checked = true;
                                    if (rInfoData.CanFocus == true)
                                    {
                                        rInfoData.Focus();
                                    }
                                }
                            }
                        }

                        // Filter text is kept per pot under the pot name plus "FILTER", e.g. pot
                        // "M1" reads the parameter "M1FILTER".
                        tbIsoFiltre.Text = Globals.PluginParams.GetUserParam(currentPot.Name + FILTER);

                        // Each new selection leaves search mode and starts with an empty temporary
                        // search pot.
                        currentPot.InSearchMode = false;
                        this.searchPot = new DncPot("TmpPot", new string[0], this.currentServer);

                        // Invoke runs ChangePot on the control's UI thread.
                        this.Invoke(new ChangePotHandler(msgManager.ChangePot), currentPot, currentServer);
                    }
                    // These refreshes run even when no pot was found, so the previous pot's data
                    // is cleared from the lists and the directory tree.
                    RefreshLabelLastidToMachine(false);
                    CloseSplitContainerFilesIsoList();

                    trvDirTree.Nodes.Clear();

                    RefreshIso(false);
                    RefreshDoubles();
                    RefreshAnonymes();
                    RefreshErreurs();
                }
                finally
                {
                    this.Cursor = oldCursor;
                }

            } 
            else
            {
                // No server selected: the last-id label is refreshed with true.
                RefreshLabelLastidToMachine(true);
            }
        }
       
        #endregion

        #region Méthodes Publiques

        /// <summary>
        /// Enregistre les paramètres relatifs à la position des splitters,
        /// l'onglet actif ainsi que la liste des messages.
        /// </summary>
        internal void SaveFormDesign()
        {
            // Splitter positions and the active files tab are kept in the plugin parameters so
            // InitInterface can restore them.
            Globals.PluginParams.SplitterTop = splitTop.SplitterDistance;
            Globals.PluginParams.SplitterMain = splitMain.SplitterDistance;
            Globals.PluginParams.SplitterFiles = splitFiles.SplitterDistance;
            Globals.PluginParams.FilesTabIndex = tabCFiles.SelectedIndex;
            if (msgManager != null)
            {
                // msgManager is null until Load has run, hence the check.
                msgManager.ClearAllMessages();
            }
        }

        /// <summary>
        /// Initialise l'interface à partir des paramètres sauvegardés.
        /// </summary>
        /// <param name="loadedEvent"> Indique si Interface est en cours de chargement </param>
        internal void InitInterface(bool loadedEvent)
        {
            // The files splitter value is read before the other splitters are moved; during load
            // that earlier reading is the one applied.
            int tmp = Globals.PluginParams.SplitterFiles;

            // Once a call with loadedEvent true has set it, the flag stays true for later calls.
            this.allowRoamingWrite |= loadedEvent;

            // The two editor menu items are kept opposite to each other.
            this.mnuDncnetEdit.Checked = Globals.PluginParams.EditorIsDncnetEdit;
            this.mnuOtherEditor.Checked = !this.mnuDncnetEdit.Checked;
            this.tabCFiles.SelectedIndex = Globals.PluginParams.FilesTabIndex;
            this.splitMain.SplitterDistance = Globals.PluginParams.SplitterMain;

            this.splitTop.SplitterDistance = Globals.PluginParams.SplitterTop;

            this.splitFiles.SplitterDistance = loadedEvent ? tmp : Globals.PluginParams.SplitterFiles;
            this.cbFontSize.SelectedItem = Globals.PluginParams.FontSize.ToString();

            // Net distance is unchanged; the two assignments make the split container apply the
            // position again.
            this.splitTop.SplitterDistance--;
            this.splitTop.SplitterDistance++;
        }

        /// <summary>
        /// Finds the iso file by id and shows it; the id is searched in searchPot when the current
        /// pot is the temporary one or in search mode.
        /// </summary>
        private void IsoSelectRow(string id)
        {
            if (this.currentPot.Name.Equals("TmpPot") || this.currentPot.InSearchMode)
            {
                currentPotFile = this.searchPot.GetIsoFileById(id);
            }
            else
            {
                currentPotFile = this.currentPot.GetIsoFileById(id);
            }


            // Files not found or not displayable leave the panels as they were.
            if ((currentPotFile != null) && currentPotFile.Displayable)
            {
                currentPotFile.Refresh();
                RefreshMainInfo();
            }
        }

        /// <summary>
        /// Redraws file info, iso content, documents, images and note for currentPotFile, then the
        /// last-id label.
        /// </summary>
        private void RefreshMainInfo()
        {
            DisplayFileInfo();
            DisplayIsoFile();
            RefreshDocListView();
            RefreshImgPanel();
            RefreshNote();
            RefreshLabelLastidToMachine(false);
        }

        /// <summary>
        /// Entry point for a tree selection: computes the hierarchy path, updates the search menu
        /// and form, then loads the pot via bgwUpdate_DoWork.
        /// </summary>
        internal void ObjectSelected(TreeNode node)
        {
            Cursor.Current = Cursors.WaitCursor;
            currentNode = node;

            if (node.Tag is MainObject)
            {
                selectedObject = (node.Tag as MainObject);

                string[] hierarchicalPath;
                // Path cases, e.g. object "M1" with selected file "SUB\\a.iso" in a sub-pool gives
                // the path ["M1", "SUB"] and hierarchicalPathToPot "M1\\SUB"; otherwise both hold
                // "M1".
                if (string.IsNullOrEmpty(this.selectedIsoFile))
                {
                    hierarchicalPath = new string[1] { selectedObject.Name };
                    hierarchicalPathToPot = selectedObject.Name;
                }
                else if (this.IsSelectedIsoFileInSubPool())
                {
                    hierarchicalPath = new string[2] { selectedObject.Name, selectedIsoFile.Split('\\').First() };
                    hierarchicalPathToPot = string.Join("\\", hierarchicalPath);
                }
                else
                {
                    hierarchicalPath = new string[1] { selectedObject.Name };
                    hierarchicalPathToPot = selectedObject.Name;
                }

                this.ShowHierarchyInTop(hierarchicalPath);
                
                // Login label reflects the rights level of the selected object.
                setLabelLogin(selectedObject.DncRightLevel);
            }


            // Search is disabled for an enterprise; when the Tag is not a MainObject,
            // selectedObject keeps the value of the previous selection.
            this.mnuSearch.Enabled = !(selectedObject is MainEntreprise);
            UpdateTitleFormSearchPot();
            EnabledSearchInPot();

            // Called after hierarchicalPathToPot is set, since the sub-pool pots built there use
            // it.
            this.bgwUpdate_DoWork(node);
            // An open search form is given the pots of the new selection, or emptied when search
            // is disabled.
            if ((frmSearchPot != null) && (!frmSearchPot.IsClosing))
            {
                if (this.mnuSearch.Enabled)
                {
                    frmSearchPot.Pots = GetPotsFromSelectedObj();
                }
                else
                {
                    frmSearchPot.ClearPots();
                }
            }

            Cursor.Current = Cursors.Default;

        }

        /// <summary>
        /// Registers a server once per name: a new name gets a Serveur with its events hooked and a
        /// message tab, an existing name reuses the entry and disposes its pot list.
        /// </summary>
        public Serveur AddServeur(MainServeur newServeur, bool askServeur)
        {
            Serveur server;
            if (!dictServeurs.ContainsKey(newServeur.Name))
            {
                server = new Serveur(newServeur);
                server.UdpDncMessageReceived += this.currentServer_UdpDncMessageReceived;
                server.UdpTransfertMessageReceived += this.currentServer_UdpTransfertMessageReceived;
                server.LoginOkReceived += this.currentServer_LoginOkReceived;

                dictServeurs.Add(server.Name, server);
                // Tab and control names are numbered by the dictionary count, so the third server
                // gets "tpSrv3" and "ctlMsgSrv3".
                int serverNumber = dictServeurs.Count;

                //Ajout la tabpage du nouveau serveur avec le ctrl de message
                CtlMessages ctlMsgs = new CtlMessages();
                ctlMsgs.Name = "ctlMsgSrv" + serverNumber.ToString();
                ctlMsgs.Dock = DockStyle.Fill;
                TabPage tp = new TabPage();
                tp.Name = "tpSrv" + serverNumber.ToString();
                // Tab text is the server name; currentServer_LoginOkReceived finds the tab by
                // comparing this text.
                tp.Text = server.Name;
                tp.Controls.Add(ctlMsgs);
                tabCMessages.Controls.Add(tp);
            } else
            {
                 server = dictServeurs[newServeur.Name];
                 server.ListPots.Dispose();
            }

            // Asking the server is optional here; ChangeCurrentServer passes false and asks on its
            // own.
            if (askServeur)
            {
                AskServer(server);
            }

            return server;
        }

        /// <summary>
        /// Makes the named server current, registering it if needed, and asks it through the
        /// parameterless AskServer only when askServer is true.
        /// </summary>
        internal void ChangeCurrentServer(MainServeur newServer, bool askServer)
        {
            currentServer = this.AddServeur(newServer, false);
            if (askServer)
            {
                this.AskServer();
            }
        }

        private void currentServer_LoginOkReceived(object sender)
        {
            // The state picture and the matching tab icon are set through ThreadSafeCall, using
            // image index 1 for a successful login.
            ThreadSafeCall.SetControlProperty(pbServerState, "Image", imgLServerState.Images[1]);
            if (sender is Serveur)
            {
                foreach (TabPage page in tabCMessages.TabPages)
                {
                    if ((sender as Serveur).Name.Equals(page.Text))
                    {
                        ThreadSafeCall.SetControlProperty(page, "ImageIndex", 1);
                    }
                }
            }
        }

        /// <summary>
        /// Shows a transfer message both in the message manager, with the standard tree view, and
        /// in the info panel, with null instead.
        /// </summary>
        private void currentServer_UdpTransfertMessageReceived(Serveur serveur, string objName, string fileName, string code, int value)
        {
            try
            {
                // Both writes go through Invoke onto the UI thread; any exception from them is
                // caught and dropped.
                this.Invoke(new WriteTransfertMessageHandler(msgManager.WriteTransfertMessage), serveur, objName, fileName, code, value, StandardTreeView);
                this.Invoke(new WriteTransfertMessageHandler(RefreshInfoTransfertMessage), serveur, objName, fileName, code, value, null);
            } catch
            {
            }
        }


        #endregion
    }
}
