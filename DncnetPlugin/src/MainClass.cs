/*
 * Plugin entry point. Initialize subscribes to the host's main, selection and tree-view events,
 * loads the plugin settings, and builds the MainInterface control that the host displays. Each
 * later host callback calls the base first and forwards to MainInterface only if it was created.
 * So if settings fail fatally, or the host is not a PluginsManager, events are ignored. Dispose
 * saves the form layout before base disposal, and a language change retranslates the interface.
 */
using System;
using System.Windows.Forms;
using brideRia;
using syreTix;

namespace DncnetPlugin
{
    /// <summary>
    /// Point d'entrée du plugin DNC : relaie les événements de l'hôte vers MainInterface.
    /// </summary>
    public class MainClass : VIcamNetPlugin
    {
        internal MainInterface mainInterface;

        public override void Initialize()
        {
            base.Initialize();
            // fCanLoad starts true and is cleared only on a fatal settings error or an exception.
            // If the host is not a PluginsManager, it stays true and no interface is built.
            fCanLoad = true;
            try
            {
                if (fHost is PluginsManager)
                {
                    (fHost as PluginsManager).MainEventEvent += new PluginsManager.MainEventHandler(MainEventOccurs);
                    (fHost as PluginsManager).ObjectSelectedEvent += new PluginsManager.ObjectSelectedHandler(ObjectSelected);
                    (fHost as PluginsManager).TreeViewSelectedEvent += new PluginsManager.TreeViewSelectedHandler(TreeViewSelected);

                    // Handlers are already attached at this point. After a fatal return they have
                    // no effect, because mainInterface stays null.
                    Globals.Init(fIcamNetParams);
                    // Seule une erreur fatale des paramètres empêche le chargement.
                    if (Globals.PluginParams.ErrorCode != ErrCode.None)
                    {
                        MessageBox.Show(Globals.PluginParams.ErrorMsg, "Error on " + Name, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        // Non-fatal error codes show the message and loading continues.
                        if (Globals.PluginParams.ErrorCode == ErrCode.Fatal)
                        {
                            fCanLoad = false;
                            return;
                        }
                    }

                    mainInterface = new MainInterface(this);
                    fMainControl = mainInterface;
                    fCaption = "DNCNet";
                    fDescription = "Gestion des programmes CN";
                }
            }
            catch (Exception ex)
            {
                fCanLoad = false;
                MessageBox.Show("Exception on " + Name + " initialize : " + ex.Message, "Error on " + Name, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        public override void ObjectSelected(TreeNode node)
        {
            base.ObjectSelected(node);
            if (mainInterface != null && node != null)
                mainInterface.ObjectSelected(node);
        }

        public override void MainEventOccurs(object obj)
        {
            base.MainEventOccurs(obj);
            if (mainInterface == null)
                return;
            // A server object switches the current server, and the LOADED marker initializes the
            // interface. An F5 refresh or a database change refreshes it, and any other object is
            // ignored.
            if (obj is MainServeur)
                mainInterface.ChangeCurrentServer(obj as MainServeur, true);
            else if (LOADED.Equals(obj))
                mainInterface.InitInterface(true);
            else if (REFRESH_F5.Equals(obj) || DBCHANGED.Equals(obj))
                mainInterface.RefreshMainInterface();
        }

        public override void TreeViewSelected(IcamTreeView treeView)
        {
            base.TreeViewSelected(treeView);
            if (mainInterface != null && treeView != null)
            {
                // The tree view and its view type are stored for later display.
                mainInterface.StandardTreeView = treeView;
                mainInterface.TvDisplayType = treeView.ViewType;
            }
        }

        public override void Dispose()
        {
            // The layout is saved while mainInterface still exists, before the base disposal runs.
            if (mainInterface != null)
                mainInterface.SaveFormDesign();
            base.Dispose();
        }

        protected override void ResetLanguage(string lang)
        {
            // The language table is reset first so that Translate picks up the new strings.
            Globals.Lang.ResetLanguage(lang);
            if (mainInterface != null)
                mainInterface.Translate();
        }
    }
}
