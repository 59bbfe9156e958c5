using AlraLio.C_OTHERS;
using Inicam = IWshRuntimeLibrary;
using brideRia;
using ObjListView = BrightIdeasSoftware.ObjectListView;
using System.Runtime.Serialization.Formatters.Soap;
using AlraLio.Properties;
using syreTix;
using AxWMPLib;
using WMPLib;
using System.Windows.Forms;

namespace AlraLio
{
    /// <summary>
    /// Class permettant de gérer des machines, ajout, modification et suppression.
    /// </summary>
    public partial class Library : Form
    {
        #region Project's properties

        /// <summary>
        /// This is simply an integer that keep track of the first used
        /// Project's specific column in fileListViewColumns.
        /// </summary>
        private int _projectColumnStartIndex;

        /// <summary>
        /// A reference to the iCAM application.
        /// </summary>
        private IPluginHost pluginHost;

        private PluginSettings PluginSettings { get; set; }

        private AlraLio compPlugin;
        #endregion

        #region C_CONTROL
        /// <summary>
        /// Represents an iCAMNet ch HideShow for the Window Explorer of iCAMNet.
        /// </summary>
        internal EmulateChHideShow ChHideShowList;

        /// <summary>
        /// Represents an iCAMNet TreeView Control for the Window Explorer of iCAMNet.
        /// </summary>
        internal EmulateTreeView TreeViewSeparator;
        
        private AxWindowsMediaPlayer _wmp;
        #endregion

        #region Constructeur
        /// <summary>
        /// Default constructor, needs a reference to the host application
        /// interface.
        /// </summary>
        /// <param name="plugHost"></param>
        /// <param name="pluginSettings"></param>
        public Library(IPluginHost plugHost, PluginSettings pluginSettings)
        {
            pluginHost = plugHost;
            PluginSettings = pluginSettings;
            compPlugin = new AlraLio(plugHost);

            InitializeComponent();
            InitializeLibraryControls();

            ChHideShowList = new EmulateChHideShow(richnote);

            isLoadingObject = true;
            UpdateAppearance(true);
            isLoadingObject = false;

            Globals.LogSystem.WriteLog("Plugin démarré.");
        }

        #endregion
    }
}
