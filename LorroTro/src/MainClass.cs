/*
 * Plugin entry point for the host. Initialize subscribes to the host's main and selection events
 * and runs Globals.Init. It then builds MainInterface as the plugin's main control. Later, the
 * LOADED event sets Globals.Loaded. A selected tree node with a Tag is forwarded to the interface,
 * and a language change reloads the strings before the interface translates itself. All of this
 * setup happens only when the host is a PluginsManager.
 */
using System;
using System.Windows.Forms;

using syreTix;
using brideRia;

namespace LorroTro
{

     public class MainClass : syreTix.VIcamNetPlugin
     {
          internal MainInterface mainInterface;

          public override void Initialize()
          {
              base.Initialize();
            // Load is allowed by default; it is turned off only on a fatal parameter error or an
            // exception during setup.
            fCanLoad = true;
            try
            {
                if (fHost is PluginsManager)
                { 
                    (fHost as PluginsManager).MainEventEvent += new PluginsManager.MainEventHandler(MainEventOccurs);
                    (fHost as PluginsManager).ObjectSelectedEvent += new PluginsManager.ObjectSelectedHandler(ObjectSelected);

                    Globals.Init(fIcamNetParams);
                    // A non-fatal parameter error is shown to the user, but the plugin still
                    // loads.
                    if(Globals.PluginParams.ErrorCode != ErrCode.None)
                    {
                        MessageBox.Show(Globals.PluginParams.ErrorMsg, "Error on " + Name, 
							MessageBoxButtons.OK, MessageBoxIcon.Exclamation);

                        if (Globals.PluginParams.ErrorCode == ErrCode.Fatal)
                        {
                            fCanLoad = false;
                        }
                    }

                    // The interface is still created after a fatal error; only fCanLoad records
                    // the failure.
                    mainInterface = new MainInterface();
                    fMainControl = mainInterface;
                    fCaption = "DradeNor";
                    fDescription = "Plugin de gestion de maintenance centralisée";
                }
            }
            catch (Exception ex)
            {
                // Also catches failures inside Globals.Init, which then leave the plugin
                // unloadable.
                MessageBox.Show("Exception on " + Name + " initialize : " + ex.Message, "Error on " + Name,
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation);

                fCanLoad = false;
            }
        }

          /// <summary>
          /// Method that handle external events 
          /// 
          /// </summary>
          /// <param name="obj">event registered in StringID</param>
          public override void MainEventOccurs(Object obj)
          {
              base.MainEventOccurs(obj);
            if (obj is string)
            {

                if ((obj as string).Equals(VIcamNetPlugin.LOADED))
                    Globals.Loaded = true;           
            }
          }

          /// <summary>
          /// Method that handle tree selection events
          /// 
          /// </summary>
          /// <param name="node">The TreeNode selected</param>
        public override void ObjectSelected(TreeNode node)
          {
            // Nodes without a Tag carry no object, so they are ignored.
            if (node.Tag != null)
            {
                mainInterface.RecupObj(node);
            }
          }

          /// <summary>
        /// Re-fill d'une interface grâce au fichier de langue
          /// </summary>
          /// <param name="lang">code langue du document</param>
        protected override void ResetLanguage(string lang)
        {
            // The language data is reset first so that Translate reads the new strings.
            Globals.Lang.ResetLanguage(lang);
            mainInterface.Translate();
        }
     }
}
