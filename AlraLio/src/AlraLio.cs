using System;
using System.IO;
using System.Windows.Forms;
using AlraLio.Properties;
using brideRia;
using syreTix;

namespace AlraLio
{
    public partial class AlraLio : IPlugin
    {
        #region Members
        /// <summary>
        /// Access to communicate with the host application.
        /// </summary>
        private readonly IPluginHost _pluginHost;
        #endregion

        #region EVDEREX MAIN GLOBALS
        private PluginSettings PluginSettings { get; set; }

        #endregion

        #region Constructor / Destructor
        /// <summary>
        /// Initiates the plugin with access to the host application.
        /// </summary>
        /// <param name="iCAMNetPluginHost"></param>
        public AlraLio(IPluginHost iCAMNetPluginHost)
        {
            _pluginHost = iCAMNetPluginHost;
        }

        /// <summary>
        /// Destructor, called during garbage collection.
        /// Assures your plugin is gracefully disposed of, so you don't leave a DLL lock open.
        /// </summary>
        ~AlraLio()
        {
            this.Dispose(false);
        }

        #endregion

        #region Main

        #region StartUp

        /// <summary>
        /// Called after iCAMNet constructor.
        /// </summary>
        protected internal void Start()
        {
            Globals.INIPath = PathUtils.GetPluginDirectory() + @"\Plugin_EVDEREX\EVDEREX.ini";
            SetGlobalsFromINI();                                    // Reconstruction des logs...
            Globals.LogSystem.WriteLog("Plugin démarré.");

            PluginSettings = new PluginSettings(this);
            #region GUI Initialization
            var obOptionsMifMenu = _pluginHost.CreateMenuItem(Resources.PluginOptionMiels, null, AlraLioOptionsForm);
            var obFirstMenuItem = _pluginHost.CreateMenuItem(Resources.PluginMenu, null, OpenForm);

            _pluginHost.AddMenuItem(obOptionsMifMenu);
            _pluginHost.AddMenuItem(obFirstMenuItem);
            #endregion
        }

        #endregion

        #region Closing

        /// <summary>
        /// Called before iCAMNet destructor.
        /// </summary>
        protected internal void Close()
        {
            this.Dispose();
        }

        /// <summary>
        /// Called when iCAMNet needs to terminate.
        /// </summary>
        protected internal void Dispose()
        {
            this.Dispose(true);

            // Avoid that the destructor is called when garbage collection occurs on this object.
            // Suppressing the finalization of this object since we are already disposing it.
            GC.SuppressFinalize(this);
        }

        #endregion

        #endregion


        #region Functions

        /// <summary>
        /// Open Plugin dialog Box
        /// </summary>
        private void OpenForm()
        {
            Globals.LibrarySettings = PluginSettings.GetLibrarySettings();
            Library formLibrary = new Library(_pluginHost, PluginSettings);
            if (Globals.LibrarySettings.InitialDirectory != null)
                if (Directory.Exists(Globals.LibrarySettings.InitialDirectory))
                    formLibrary.InitialDirectory = Globals.LibrarySettings.InitialDirectory;
            formLibrary.SetFile(Globals.LibrarySettings.AttachFileType);
            formLibrary.Show();
        }

        /// <summary>
        /// Open Plugin Configuration Dialog Box
        /// </summary>
        private void AlraLioOptionsForm()
        {
            Library formLibrary = new Library(_pluginHost, PluginSettings);
            formLibrary.AlraLioOptionsForm();
        }

        #endregion

        #region IDisposable Members

        /// <summary>
        /// Dispose() calls Dispose(true).
        /// Assures your plugin is gracefully disposed of, so you don't leave a DLL lock open.
        /// </summary>
        /// <param name="disposing"></param>
        protected virtual void Dispose(bool disposing)
        {
            // Only dispose of the object remoting handles the first time this is called.
            if (disposing)
            {
                Globals.LogSystem.WriteLog("[AlraLio.Dispose]");
                Globals.LogSystem.CloseLog();

            }
        }
        #endregion
    }
}
