/*
 * Base class for plugins run by a main application. Subclasses fill the protected caption,
 * description and main control, and the host assigns Host and IcamNetParams. Initialize must run
 * after IcamNetParams is set, since it reads UpdatePath to check whether a newer plugin assembly
 * exists under its Plugins subfolder. Update passes the same paths to Utils.GetNewerVersion and
 * hands back its result and error message. The host calls the virtual hooks to report object, tree
 * view, plugin and main events, and the plugin answers by raising PluginToIcamnet through
 * SendToIcamnet.
 */
using System;
using System.Windows.Forms;

namespace syreTix
{
    /// <summary>
    /// Description résumée de VIcamNetPlugin.
    /// </summary>
    public class VIcamNetPlugin
    {
        /// <summary>
        /// A params object array lets each plugin send any number and kind of values without a new
        /// delegate per message.
        /// </summary>
        public delegate void PluginToIcamnetHandler(params object[] objs);

        protected string fCaption;
        protected string fDescription;
        protected UserControl fMainControl;
        protected IIcamNetHost fHost;

        /// <summary>
        /// Both Initialize and Update dereference this field, so it must be assigned first or they
        /// throw a NullReferenceException.
        /// </summary>
        protected IcamNetPluginParams fIcamNetParams;
        // Evènement monté à partir de l'icamnet principal. Permet la communication avec les plugins
        // Toute donnée géérée par le plugin est trasmise au logiciel icamnet principal
        public static readonly string LANG = "language";
        public static readonly string LOADED = "loaded";
        public static readonly string DBCHANGED = "dbchanged";
        public static readonly string MPCDBCHANGED = "mpcdbchanged";
        public static readonly string MMSDBCHANGED = "mmsdbchanged";
        public static readonly string COMDBCHANGED = "comdbchanged";
        public static readonly string REFRESH_F5 = "refreshF5";
        public event PluginToIcamnetHandler PluginToIcamnet;

        protected bool fCanLoad;
        protected bool fCanBeUpdated;
        public string Name
        {
            // Taken from the containing assembly, so two plugin classes in one assembly report the
            // same Name.
            get { return this.GetType().Assembly.GetName().Name; }
        }
        public string Caption
        {
            get { return fCaption;}
        }
        public string Description
        {
            get { return fDescription; }
        }
        public string Version
        {
            get { return this.GetType().Assembly.GetName().Version.ToString(); }
        }
        public UserControl MainUserControl
        {
            get { return fMainControl; }
        }
        public IIcamNetHost Host
        {
            get { return fHost; }
            set { fHost = value; }
        }
        public IcamNetPluginParams IcamNetParams
        {
            get { return fIcamNetParams; }
            set { fIcamNetParams = value; ; }
        }
        public bool CanLoad
        {
            get { return fCanLoad; }
        }
        public bool CanBeUpdated
        {
            get { return fCanBeUpdated; }
        }
        public virtual void Initialize()
        {
            // Reset first so that calling Initialize again reflects only the current update
            // folder.
            fCanBeUpdated = false;
            // For UpdatePath "C:\Upd" the folder checked is "C:\Upd\Plugins", compared against the
            // location of this plugin's own assembly.
            if(Utils.NewerVersion(fIcamNetParams.UpdatePath + @"\Plugins", this.GetType().Assembly.Location))
            {
                fCanBeUpdated = true;
            }
        }
        /// <summary>
        /// Does not consult CanBeUpdated, so callers decide whether an update is worth attempting.
        /// </summary>
        public bool Update(out string errMsg)
        {
            return Utils.GetNewerVersion(fIcamNetParams.UpdatePath + @"\Plugins", this.GetType().Assembly.Location, out errMsg);
        }

        public virtual void Dispose()
        {
            if (fMainControl != null)
            {
                fMainControl.Dispose();
            }
        }
        public virtual void SendToIcamnet(params object[] objs)
        {
           // With no subscriber the event is null, so the call is skipped and the values are
           // dropped without error.
           if(PluginToIcamnet != null)
            {
                PluginToIcamnet(objs);
            }
        }
        public virtual void ObjectAdded(object obj)
        {

        }
        public virtual void ObjectSelected(TreeNode node)
        {

        }
        public virtual void ObjectModified(object oldObj, object newObj)
        {

        }
        public virtual void ObjectDeleted(object obj)
        {

        }
        public virtual void MainEventOccurs(object obj)
        {
            // Any value that is not a string is ignored here.
            if ( obj is string)
            {
                string s = obj as string;
                // Prefix match: "language|en" splits into ["language","en"] and calls
                // ResetLanguage("en"), while a bare "language" has one part and is ignored; parts
                // past the second are never read.
                if (s.StartsWith(LANG))
                {
                    string[] tabValue = s.Split('|');
                    if (tabValue.Length >= 2)
                    {
                        ResetLanguage(tabValue[1]);
                    }
                }
            }

        }

        public virtual void PluginSelected(VIcamNetPlugin plugin)
        {

        }
        public virtual void TreeViewSelected(IcamTreeView treeView)
        {

        }
        /// <summary>
        /// Empty by default; subclasses override it to reload their displayed texts for the new
        /// language.
        /// </summary>
        protected virtual void ResetLanguage(string lang)
        {

        }
    }

    /// <summary>
    /// The host that loads the plugins (brideRia.PluginsManager); plugins cast Host to it.
    /// </summary>
    public interface IIcamNetHost
    {
    }

    /// <summary>
    /// Settings the host hands to each plugin; several members are typed as object, so plugins must
    /// cast them to the host's concrete types.
    /// </summary>
    public class IcamNetPluginParams
    {
        public object Entreprise { get; set; }
        public string UserDataPath { get; set; }
        public string GeneralConfigPath { get; set; }
        public string UpdatePath { get; set; }
        public object DbConnector { get; set; }
        public object CurrentServer { get; set; }
        public ServerComm ServerComm { get; set; }
        public string Lang { get; set; }
        public object Mdp { get; set; }
        public object UserLogin { get; set; }
        public int SendStringSyncTimeout { get; set; }

    }
}
