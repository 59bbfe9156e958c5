/*
 * Acts as the plugin class the host loads. Initialize subscribes to the host's events, but only
 * when the host is a PluginsManager, and then fills Globals and creates the MainInterface shown as
 * the plugin's control. An exception or a fatal parameter error sets fCanLoad to false. Host
 * notifications are then forwarded to MainInterface: LOADED sets Globals.Loaded, REFRESH_F5
 * refreshes the list, a tree selection passes the node's Tag, a tab selection toggles Activate,
 * and a language change retranslates. The selection handlers log exceptions instead of letting
 * them propagate.
 */
using System;
using System.Windows.Forms;
using syreTix;

namespace TmsnetPlugin
{
    /// <summary>
    /// IcamNet plugin
    /// </summary>
    public class MainClass : syreTix.VIcamNetPlugin
    {

        /// <summary>
        /// Null until Initialize creates it, and it stays null for other host types or when an
        /// exception occurs first.
        /// </summary>
        internal MainInterface mainInterface;

        /// <summary>
        /// Méthode d'initialisation du plugin
        /// </summary>
        public override void Initialize()
        {
            base.Initialize();
            // Assumed loadable, and cleared only by a fatal parameter error or by an exception.
            fCanLoad = true;
            try
            {
                // With any other host type nothing is subscribed or created, yet fCanLoad stays
                // true.
                if (fHost is brideRia.PluginsManager)
                {
                    (fHost as brideRia.PluginsManager).MainEventEvent += new brideRia.PluginsManager.MainEventHandler(MainEventOccurs);
                    (fHost as brideRia.PluginsManager).ObjectSelectedEvent += new brideRia.PluginsManager.ObjectSelectedHandler(ObjectSelected);
                    (fHost as brideRia.PluginsManager).PluginSelectedEvent += new brideRia.PluginsManager.PluginSelectedHandler(PluginSelected);

                    // Globals is filled here, before the MainInterface below is created.
                    Globals.Init(fIcamNetParams);
                    if (Globals.PluginParams.ErrorCode != ErrCode.None)
                    {
                        MessageBox.Show(Globals.PluginParams.ErrorMsg, "Error on " + Name, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        // A non-fatal error only shows the warning, and the interface is still
                        // created in both cases.
                        if (Globals.PluginParams.ErrorCode == ErrCode.Fatal)
                            fCanLoad = false;
                    }

                    mainInterface = new MainInterface();

                    fMainControl = mainInterface;
                    fCaption = "TMSNet";
                    fDescription = "Plugin de gestion des outils";
                }
            }
            catch (Exception ex)
            {
                // The event subscriptions made before the failure remain attached.
                fCanLoad = false;
                MessageBox.Show("Exception on " + Name + " initialize : " + ex.Message, "Error on " + Name, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// Méthode de réception des messages du container
        /// </summary>
        /// <param name="obj"></param>
        public override void MainEventOccurs(object obj)
        {
            // The received object is compared with LOADED and REFRESH_F5, and any other message
            // goes to the base class.
            if (LOADED.Equals(obj))
                Globals.Loaded = true;
            else if (REFRESH_F5.Equals(obj))
                mainInterface.RefreshMainList();
            else
                base.MainEventOccurs(obj);
        }

        /// <summary>
        /// Méthode de notification de la sélection d'un objet de l'arbre de la plateforme
        /// </summary>
        /// <param name="node"></param>
        public override void ObjectSelected(TreeNode node)
        {
            try
            {
                base.ObjectSelected(node);
                // A node without a Tag is ignored, so the previous selection stays in place.
                if (mainInterface != null && node.Tag != null)
                {
                    mainInterface.ObjSelected = node.Tag;
                }
            }
            catch (Exception ex)
            {
                Globals.LogSystem.WriteLog(String.Format("WARNING MainClass.ObjectSelected Exception Message : {0}", GetMessageInnerException(ex)), true);
            }
        }

        /// <summary>
        /// Méthode de notification de sélection du plugin (de l'onglet)
        /// </summary>
        /// <param name="plugin"></param>
        public override void PluginSelected(syreTix.VIcamNetPlugin plugin)
        {
            try
            {
                base.PluginSelected(plugin);
                if (mainInterface != null)
                {
                    // True only when the selected tab is this plugin, and false for any other
                    // plugin.
                    mainInterface.Activate = plugin == this;
                }
            }
            catch (Exception ex)
            {
                Globals.LogSystem.WriteLog(String.Format("WARNING MainClass.PluginSelected Exception Message : {0}", GetMessageInnerException(ex)), true);
            }
        }

        /// <summary>
        /// Méthode de notification du changement de la langue
        /// </summary>
        /// <param name="lang"></param>
        protected override void ResetLanguage(string lang)
        {
            // Before the interface exists, a language change is ignored entirely, including
            // Globals.Lang and LangCode.
            if (mainInterface == null)
                return;
            Globals.Lang.ResetLanguage(lang);
            Globals.LangCode = lang;
            mainInterface.Translate();
        }

        /// <summary>
        /// Retourne le message de l'exception ou l'innerException
        /// </summary>
        /// <param name="exception"></param>
        /// <returns></returns>
        string GetMessageInnerException(Exception exception)
        {
            string retval = "";
            if(exception != null)
            {
                // Only one level is unwrapped, so nested inner exceptions are not used; a null
                // exception gives an empty string.
                if (exception.InnerException == null) retval = exception.Message;
                else retval = exception.InnerException.Message;
            }
            return retval;
        }
    }
}
