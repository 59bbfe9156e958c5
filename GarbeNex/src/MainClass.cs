/*
 * Plugin that holds three MdeInterface controls: a machine view, a list and a TEM view. It shows
 * one of them as fMainControl. Initialize subscribes to the host's PluginsManager events, loads
 * the global settings and can refuse loading on a fatal error. Object and main events are passed
 * on to the control on display, and tree view selection decides which control is on display.
 * Globals holds the state the controls share, such as the current server, the selected node and
 * the run mode.
 */
using System;
using System.Windows.Forms;
using brideRia;
using syreTix;


namespace GarbeNex
{
    public class MainClass : VIcamNetPlugin
    {
        private MdeInterface mdeViewInterface;
        private MdeInterface mdeListInterface;
        private MdeInterface mdeTemInterface;
        private string selectedTreeViewName ;
        private bool enable;
        

        public override void Initialize()
        {
            base.Initialize();
            // Loading is allowed unless a fatal settings error or an exception below clears this
            // flag. If the host is not a PluginsManager, nothing else is set up.
            fCanLoad = true;
            try
            {
                if (fHost is PluginsManager)
                {
                    (fHost as PluginsManager).ObjectSelectedEvent += new PluginsManager.ObjectSelectedHandler(ObjectSelected);
                    (fHost as PluginsManager).MainEventEvent += new PluginsManager.MainEventHandler(MainEventOccurs);
                    (fHost as PluginsManager).ObjectAddedEvent += new PluginsManager.ObjectAddedHandler(ObjectAdded);
                    (fHost as PluginsManager).ObjectModifiedEvent += new PluginsManager.ObjectModifiedHandler(ObjectModified);
                    (fHost as PluginsManager).ObjectDeletedEvent += new PluginsManager.ObjectDeletedHandler(ObjectDeleted);
                    (fHost as PluginsManager).TreeViewSelectedEvent += new PluginsManager.TreeViewSelectedHandler(TreeViewSelected);
                    (fHost as PluginsManager).PluginSelectedEvent += new PluginsManager.PluginSelectedHandler(PluginSelected);

                    Globals.Init(fIcamNetParams);

                    if (Globals.PluginParams.ErrorCode != ErrCode.None)
                    {
                        // GetErrorMsg resets the code: it is kept for the check below.
                        ErrCode errorCode = Globals.PluginParams.ErrorCode;
                        MessageBox.Show(Globals.PluginParams.GetErrorMsg(), "Error on " + Name, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        // Only a fatal code stops the plugin from loading; any other error code is
                        // just shown.
                        if (errorCode == ErrCode.Fatal)
                        {
                            fCanLoad = false;
                        }
                    }

                    mdeViewInterface = new MdeViewInterface();
                    mdeListInterface = new MdeListInterface();
                    mdeTemInterface = new MdeTEMInterface();
                    // The machine view control is shown until a tree view selection changes it.
                    fMainControl = mdeViewInterface;
                    fCaption = "MDENet";
                    fDescription = "Affichage mde des machines";
                }
            }
            catch (Exception ex)
            {
                fCanLoad = false;
                MessageBox.Show("Exception on " + Name + " initialize : " + ex.Message, "Error on " + Name,
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        public override void ObjectAdded(Object obj)
        {
            base.ObjectAdded(obj);
            (fMainControl as MdeInterface).ObjectAdded(obj);
        }

        public override void ObjectSelected(TreeNode node)
        {
            base.ObjectSelected(node);
            // The node is stored even when this plugin is not active, so PluginSelected can tell
            // that a node exists.
            Globals.currentNode = node;
            if (enable)
            {
                (fMainControl as MdeInterface).ObjectSelected(node);
            }
        }
        public override void ObjectModified(object oldObj, object newObj)
        {
            base.ObjectModified(oldObj, newObj);
            (fMainControl as MdeInterface).ObjectModified(oldObj, newObj);
        }
        public override void ObjectDeleted(object obj)
        {
            base.ObjectDeleted(obj);
            (fMainControl as MdeInterface).ObjectDeleted(obj);
        }

        public override void MainEventOccurs(object obj)
        {
            base.MainEventOccurs(obj);
            string errMsg;
            // tem is true when the selected tree view is not the one named tvTEM, or when no name
            // is known, so !tem means the TEM tree is selected.
            bool tem = selectedTreeViewName != null ? !selectedTreeViewName.Equals("tvTEM") : true;
            // On refresh, the TEM control is refreshed only while its tree is selected; the list
            // and view controls are always refreshed.
            if (obj.Equals(REFRESH_F5))
            {
                if (!tem)
                {
                    mdeTemInterface.RefreshMainInterface();
                }
                mdeListInterface.RefreshMainInterface();
                mdeViewInterface.RefreshMainInterface();
            }
            else if (obj is MainServeur)
            {
                // A failed server change is shown as a warning, but the event is still passed on
                // to the controls.
                if (!Globals.ChangeCurrentServer(obj as MainServeur, out errMsg))
                {
                    MessageBox.Show(errMsg, Globals.Lang.GetMsg("msg_1"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                if (!tem)
                {
                    mdeTemInterface.MainEventOccurs(obj, true);
                }
                mdeListInterface.MainEventOccurs(obj, tem);
                mdeViewInterface.MainEventOccurs(obj, false);
            }
            else if (obj.Equals(RunMode.ATELIER))
            {
                // MachineView picks its paint path from this value when it is built, so only
                // machine views created afterwards use the ATELIER drawing.
                Globals.RunMode = RunMode.ATELIER;
            }
        }

        public override void TreeViewSelected(IcamTreeView treeView)
        {
            selectedTreeViewName = treeView !=null? treeView.Name :  string.Empty;
            Control parent = fMainControl.Parent;
            // The control on display is removed before the replacement is added and docked to fill
            // the parent.
            parent.Controls.Clear();
            if (treeView.ViewType == DisplayType.Tem)
            {
                fMainControl = mdeTemInterface;
                try
                {
                    string errMsg;
                    MainServeur ser;
                    // The TEM server is taken from the selected node when its tag is a
                    // MainServeur. Otherwise it comes from the first child of the first root node.
                    // Any exception here is ignored, and so is the server-change message.
                    if (treeView.SelectedNode != null && treeView.SelectedNode.Tag != null && treeView.SelectedNode.Tag is MainServeur)
                    {
                        ser = treeView.SelectedNode.Tag as MainServeur;
                        Globals.ChangeCurrentServer(ser, out errMsg);
                    }
                    else
                    {
                        ser = treeView.Nodes[0].Nodes[0].Tag as MainServeur;
                        Globals.ChangeCurrentServer(ser, out errMsg);
                    }
                    (mdeTemInterface as MdeTEMInterface).LookForServerCreationAndInit(ser);
                }
                catch
                {
                }


            }
            else
            {
                if (treeView.ViewType == DisplayType.Standard)
                {
                    fMainControl = mdeViewInterface;
                }
                else
                {
                    fMainControl = mdeListInterface;
                }
            }
            parent.Controls.Add(fMainControl);
            fMainControl.Dock = DockStyle.Fill;
            (fMainControl as MdeInterface).TreeViewSelected(treeView);
            // The TEM refresh timer runs only while the TEM control is on display; selecting any
            // other view stops the TEM timers.
            if (fMainControl is MdeTEMInterface)
            {
                (mdeTemInterface as MdeTEMInterface).StartRefreshTimer();
            }
            else
            {
                (mdeTemInterface as MdeTEMInterface).StopTEMTimers();
            }

        }

        protected override void ResetLanguage(string lang)
        {
            // Passes a fixed list of control names along with the container and language to the
            // global reset.
            Globals.ResetContainerLanguage(fMainControl, lang, new string[] { "button1", "lstatDataMachine", "statStrip", "mnuLogin", "mainMenuStrip", "rbMoins", "rbPlus", "gbBtnSize", "T0", "T1", "T2", "T3", "T4", "T5", "T6", "T7", "T8", "T9", "T10", "T11" });
            try
            {
                MdeInterface mdeInterface = fMainControl as MdeInterface;
                // The login label and translations are refreshed only when the control on display
                // is an MdeInterface, and any exception is ignored.
                if (mdeInterface != null)
                {
                    mdeInterface.SetLabelLogin();
                    mdeInterface.Translate();
                }
            }
            catch
            {
            }
        }

        public override void PluginSelected(VIcamNetPlugin plugin)
        {
            base.PluginSelected(plugin);
            // enable is true only while this plugin is the selected one; it controls whether node
            // selections are passed on.
            enable = plugin.Equals(this);
            if (enable && Globals.currentNode != null)
            {
                (fMainControl as MdeInterface).PluginSelected(plugin);
            }
        }

    }

}
