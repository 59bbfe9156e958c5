/*
 * Finds plugin assemblies in a folder, keeps one AvailablePlugin record for each accepted
 * assembly, loads and unloads them on demand, and passes notifications from loaded plugins on to
 * the application. The constructor fills a parameter object from Globals and then scans the
 * folder. A file is kept only when its name ends in Plugin.dll, its prefix matches a key listed in
 * Globals.AppParams.IcamPlugins, the logged user holds the matching right, and the assembly
 * exposes a type named after the assembly plus .MainClass that derives from VIcamNetPlugin.
 * Loading hands the manager itself to the plugin as host, so plugins call back ObjectAdded,
 * ObjectSelected and the other host methods, and these raise the matching events.
 */
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using syreTix;

namespace brideRia
{
    public class PluginsManager : IIcamNetHost
    {
        #region delegates et evenements

        /// <summary>
        /// Each event below is raised only by the host method of the matching name further down,
        /// which plugins call through their Host reference; subscribers run inside a catch-all
        /// block.
        /// </summary>
        public delegate void ObjectSelectedHandler(TreeNode node);
        public event ObjectSelectedHandler ObjectSelectedEvent;

        public delegate void ObjectAddedHandler(object obj);
        public event ObjectAddedHandler ObjectAddedEvent;

        public delegate void ObjectDeletedHandler(object obj);
        public event ObjectDeletedHandler ObjectDeletedEvent;

        public delegate void ObjectModifiedHandler(object oldObj, object newObj);
        public event ObjectModifiedHandler ObjectModifiedEvent;

        public delegate void MainEventHandler(object obj);
        public event MainEventHandler MainEventEvent;

        public delegate void PluginSelectedHandler(VIcamNetPlugin plugin);
        public event PluginSelectedHandler PluginSelectedEvent;

        public delegate void TreeViewSelectedHandler(IcamTreeView treeView);
        public event TreeViewSelectedHandler TreeViewSelectedEvent;

        #endregion


        /// <summary>
        /// Discovered plugins are keyed by the assembly simple name (asm.GetName().Name), not by
        /// the file name. LoadPlugin, UnloadPlugin and PluginLoaded expect that key, and
        /// GetPluginsNames returns it.
        /// </summary>
        private Dictionary<string, AvailablePlugin> listAvailablePlugins = null;
        private string pluginsPath;
        #region IcamNetHost Members
        /// <summary>
        /// Settings for plugins: built once in the constructor and assigned to each plugin by
        /// AvailablePlugin.Load before its Initialize call.
        /// </summary>
        IcamNetPluginParams fIcamNetParams;
        public IcamNetPluginParams IcamNetParams { get { return fIcamNetParams; } }

        #endregion

        /// <summary>
        /// Globals (AppParams, DbConnector, SrvComm, Mdp, UserLogin) must already be set, because
        /// their values are copied here and discovery checks rights through Globals.UserLogin right
        /// away. Discovery is called only from here, so plugins added to the folder later are not
        /// seen by this instance.
        /// </summary>
        public PluginsManager(string aPluginsPath, MainEntreprise entreprise,string lang)
        {
            fIcamNetParams = new IcamNetPluginParams();

            fIcamNetParams.Entreprise = entreprise;
            fIcamNetParams.UserDataPath = Globals.AppParams.UserDataPath;
            fIcamNetParams.GeneralConfigPath = Globals.AppParams.GeneralConfigPath;
            fIcamNetParams.UpdatePath = Globals.AppParams.UpdatePath;
            fIcamNetParams.DbConnector = Globals.DbConnector;
            fIcamNetParams.ServerComm = Globals.SrvComm;
            fIcamNetParams.Lang = lang;
            fIcamNetParams.Mdp = Globals.Mdp;
            fIcamNetParams.UserLogin = Globals.UserLogin;
            fIcamNetParams.SendStringSyncTimeout = Globals.AppParams.SendStringSyncTimeout;

            listAvailablePlugins = new Dictionary<string, AvailablePlugin>();
            pluginsPath = aPluginsPath;
            FindAvailablePlugins(pluginsPath);
        }

        /// <summary>
        /// Retourne la liste des plugins trouvés
        /// </summary>
        /// <returns></returns>
        public List<string> GetAvailablePluginsInfos()
        {
            // Each entry is Name, then " : V ", then Version. Both values come from the plugin
            // instance and stay null until the plugin has been loaded, so an entry that was never
            // loaded reads " : V ".
            List<string> lstPluginInfos = new List<string>();

            if (listAvailablePlugins != null)
            {
                foreach (KeyValuePair<string, AvailablePlugin> kvp in listAvailablePlugins)
                {
                    lstPluginInfos.Add((kvp.Value.Name + " : V " + kvp.Value.Version));
                }
            }
            return lstPluginInfos;
        }


        private void FindAvailablePlugins(string aPluginsPath)
        {
            string[] filenames;
            // Clearing first keeps the dictionary equal to what this scan accepts.
            listAvailablePlugins.Clear();
            // Only the top folder is listed, not subfolders. A missing folder makes
            // Directory.GetFiles throw, and that exception propagates out of the constructor.
            filenames = Directory.GetFiles(aPluginsPath);
            foreach (string filename in filenames)
            {
                if (filename.EndsWith("Plugin.dll", StringComparison.CurrentCultureIgnoreCase))
                {
                    // Example: a file named AbcPlugin.dll gives the key Abc. That key must equal
                    // the value Enumerations.PluginKey.FindValueByKey returns for one of the
                    // configured IcamPlugins entries.
                    string curPluginKey = Path.GetFileName(filename).Replace("Plugin.dll", string.Empty);
                    // If several configured entries map to the same key, AddPlugin runs again for
                    // the same file; the ContainsKey test there keeps a single record.
                    foreach (string curString in Globals.AppParams.IcamPlugins)
                    {
                        string curMainKey = Enumerations.PluginKey.FindValueByKey(curString);
                        if (curMainKey == curPluginKey)
                        {
                            if(CheckRightOnPlugin(curPluginKey))
                                AddPlugin(filename);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Rights are enforced only when the user mode is TRUE or AD; in any other mode every
        /// plugin passes. In those two modes every "net" substring is removed from the plugin key,
        /// ignoring case, and "Right" is appended, so AbcNet gives AbcRight. The result must match
        /// a FeatureList key exactly; if no key matches, the method returns false and the plugin is
        /// skipped.
        /// </summary>
        private bool CheckRightOnPlugin(string pluginName)
        {
            if (Globals.AppParams.ICAMUsersVar == Enumerations.UserType.TRUE || Globals.AppParams.ICAMUsersVar == Enumerations.UserType.AD)
            {
                UserLogin userConnect = Globals.UserLogin;

                string pluginRight = Regex.Replace(pluginName, "net", "", RegexOptions.IgnoreCase) + "Right";

                // The minimum level is 1 for most features, but 0 for DncRight and MdeRight.
                // HasRightForFeature compares with >=, so for those two any level of 0 or more
                // passes.
                int rightToTest = 1;

                foreach (var aFeature in UserManager.FeatureList)
                {
                    if (pluginRight.Equals(aFeature.Key))
                    {
                        if (pluginRight.Equals("DncRight")) { rightToTest = 0; }
                        if (pluginRight.Equals("MdeRight")) { rightToTest = 0; }
                        // Returns on the first matching key.
                        return userConnect.HasRightForFeature(aFeature.Key,rightToTest);
                    }
                }

            }
            else
                return true;


            return false;
        }

        /// <summary>
        /// Retourne les plugins actuellement chargés
        /// </summary>
        /// <returns></returns>
        public Dictionary<string, AvailablePlugin> GetLoadedPlugins()
        {
            // Builds a new dictionary holding the same AvailablePlugin objects whose Loaded flag
            // is set. Adding entries to it or removing them leaves the manager's own list
            // unchanged.
            Dictionary<string, AvailablePlugin> lstLoadedPlugins = new Dictionary<string, AvailablePlugin>();
            foreach (KeyValuePair<string, AvailablePlugin> kvp in listAvailablePlugins)
            {
                if (kvp.Value.Loaded) lstLoadedPlugins.Add(kvp.Key, kvp.Value);
            }
            return lstLoadedPlugins;
        }

        /// <summary>
        /// Charge l'assembly et le stocke dans la liste
        /// </summary>
        /// <param name="FilePath"></param>
        private void AddPlugin(string FilePath)
        {
            Assembly asm;
            AvailablePlugin ap;
            Type typ;
            string assemblyName;


            // Any load failure here propagates to FindAvailablePlugins and from there to the
            // constructor.
            asm = Assembly.LoadFrom(FilePath);
            assemblyName = asm.GetName().Name;
            // The entry type must be named after the assembly plus .MainClass, so an assembly Abc
            // needs Abc.MainClass, and it must derive, directly or indirectly, from
            // VIcamNetPlugin. Otherwise the file is ignored without a message. No instance is
            // created here; that waits for Load.
            string mainType = assemblyName + ".MainClass";
            typ = asm.GetType(mainType);

            if (typ != null && typ.IsSubclassOf(typeof(VIcamNetPlugin)))
            {
                ap = new AvailablePlugin(typ.Name, typ.FullName, FilePath);
                // The first record for a given assembly name is the one kept.
                if(!listAvailablePlugins.ContainsKey(assemblyName))
                        listAvailablePlugins.Add(assemblyName, ap);
            }

        }

        /// <summary>
        /// Retour true si le Plugin est chargé en mémoire
        /// </summary>
        /// <param name="PluginName"></param>
        /// <returns></returns>
        public bool PluginLoaded(string PluginName)
        {
            // An unknown name returns false rather than throwing.
            return (listAvailablePlugins.ContainsKey(PluginName) && listAvailablePlugins[PluginName].Loaded);
        }

        /// <summary>
        /// Charge le plugin spécifié
        /// </summary>
        /// <param name="PluginName"></param>
        /// <returns></returns>
        public AvailablePlugin LoadPlugin(string PluginName, out string errMsg)
        {
            // errMsg is set on every path: empty on success, the exception text plus CRLF when
            // Load throws, otherwise a "not loaded" or "not available" message.
            errMsg = "";
            if (listAvailablePlugins.ContainsKey(PluginName))
            {
                // A plugin that is already loaded is returned as it is, without a second Load.
                if (!listAvailablePlugins[PluginName].Loaded)
                {
                    try
                    {
                        listAvailablePlugins[PluginName].Load(this);
                    }
                    catch (Exception ex)
                    {
                        errMsg = ex.Message + "\r\n";
                        return null;
                    }
                }
                // Load can finish without throwing yet leave Loaded false when the plugin's
                // CanLoad is false; that case falls through to the "not loaded" message.
                if (listAvailablePlugins[PluginName].Loaded) return listAvailablePlugins[PluginName];
                errMsg = "Plugin " + PluginName + " not loaded !";
                return null;
            }
            else
            {
                errMsg = "Plugin " + PluginName + " not available !"; return null;
            }
        }

        /// <summary>
        /// Décharge le plugin spécifié
        /// </summary>
        /// <param name="PluginName"></param>
        public void UnloadPlugin(string PluginName)
        {
            // An unknown or unloaded name does nothing. The record stays in the list, so it can be
            // loaded again later.
            if (listAvailablePlugins.ContainsKey(PluginName) && listAvailablePlugins[PluginName].Loaded)
            {
                listAvailablePlugins[PluginName].Unload();
            }
        }

        /// <summary>
        /// Charge tous les plugins
        /// </summary>
        /// <returns></returns>
        public bool LoadAllPlugins(out string errMsg)
        {
            // A failure does not stop the loop. Each thrown message is appended with CRLF, the
            // remaining plugins are still tried, and the result is false if at least one Load
            // threw. A plugin refusing through CanLoad does not throw, so it leaves the result
            // true while staying unloaded.
            bool retVal = true;
            errMsg = "";
            foreach (KeyValuePair<string, AvailablePlugin> kvp in listAvailablePlugins)
            {
                if (!kvp.Value.Loaded)
                {
                    try
                    {
                        kvp.Value.Load(this);
                    }
                    catch (Exception ex)
                    {
                        errMsg = errMsg + ex.Message + "\r\n";
                        retVal = false;
                    }
                }
            }
            return retVal;
        }

        /// <summary>
        /// Décharge tous les plugins
        /// </summary>
        public void UnloadAllPlugins()
        {
            // Only loaded records are unloaded, since Unload disposes the instance.
            foreach (KeyValuePair<string, AvailablePlugin> kvp in listAvailablePlugins)
            {
                if (kvp.Value.Loaded) kvp.Value.Unload();
            }
        }

        /// <summary>
        /// Retourne la liste des plugins trouvés
        /// </summary>
        /// <returns></returns>
        public List<string> GetPluginsNames()
        {
            // Returns the dictionary keys, which are assembly names: the names LoadPlugin and
            // UnloadPlugin accept.
            List<string> lstPluginsNames = new List<string>();
            foreach (KeyValuePair<string, AvailablePlugin> kvp in listAvailablePlugins)
            {
                lstPluginsNames.Add(kvp.Key);
            }
            return lstPluginsNames;
        }

        #region Implementation de IcamNetHost


        /// <summary>
        /// Each host method checks for subscribers and swallows any exception from a handler, so an
        /// error in a handler never reaches the plugin that raised it. A multicast delegate stops
        /// at the first handler that throws, so any subscribers after it are then skipped.
        /// </summary>
        public void ObjectAdded(object obj)
        {
            if (ObjectAddedEvent != null)
            {
                try { ObjectAddedEvent(obj); }
                catch { }
            }
        }

        public void ObjectSelected(TreeNode node)
        {
            if (ObjectSelectedEvent != null)
            {
                try { ObjectSelectedEvent(node); }
                catch { }

            }
        }

        public void ObjectDeleted(object obj)
        {
            if (ObjectDeletedEvent != null)
            {
                try { ObjectDeletedEvent(obj); }
                catch { }
            }
        }

        public void ObjectModified(object oldObj, object newObj)
        {
            if (ObjectModifiedEvent != null)
            {
                try { ObjectModifiedEvent(oldObj, newObj); }
                catch { }

            }
        }

        public void MainEventOccurs(object obj)
        {
            if (MainEventEvent != null)
            {
                try { MainEventEvent(obj); }
                catch { }


            }
        }

        /// <summary>
        /// Subscribers receive the plugin instance, not the AvailablePlugin record. For a record
        /// that was never loaded, Instance is null.
        /// </summary>
        public void PluginSelected(AvailablePlugin plugin)
        {
            if (PluginSelectedEvent != null)
            {
                try { PluginSelectedEvent(plugin.Instance); }
                catch { }
            }
        }

        public void TreeViewSelected(IcamTreeView treeView)
        {
            if (TreeViewSelectedEvent != null)
            {
                try { TreeViewSelectedEvent(treeView); }
                catch { }

            }
        }
        #endregion

    } // class

    /// <summary>
    /// Description de l'assembly du Plugin
    /// </summary>
    public class AvailablePlugin
    {
        /// <summary>
        /// Created by Load and disposed by Unload.
        /// </summary>
        private VIcamNetPlugin fInstance;
        private string fAssemblyPath;
        private string fTypeFullName;
        private string fTypeName;

        /// <summary>
        /// Set to true only by Load, after the plugin's CanLoad returns true; cleared by Unload.
        /// </summary>
        private bool fLoaded = false;

        /// <summary>
        /// These four are copied from the instance during Load and are null before the first Load.
        /// </summary>
        private string fName;
        private string fCaption;
        private string fDescription;
        private string fVersion;
        #region attributes

        public VIcamNetPlugin Instance
        {
            get { return fInstance; }
            set { fInstance = value; }
        }

        public string AssemblyPath
        {
            get { return fAssemblyPath; }
            set { fAssemblyPath = value; }
        }

        public string TypeName
        {
            get { return fTypeName; }
            set { fTypeName = value; }
        }

        public string TypeFullName
        {
            get { return fTypeFullName; }
            set { fTypeFullName = value; }
        }

        public bool Loaded
        {
            get { return fLoaded; }
        }

        public string Name
        {
            get { return fName; }
        }

        public string Caption
        {
            get { return fCaption; }
        }

        public string Description
        {
            get { return fDescription; }
        }

        public string Version
        {
            get { return fVersion; }
        }
        #endregion

        /// <summary>
        /// Only records where the plugin is; nothing is instantiated until Load.
        /// </summary>
        public AvailablePlugin(string aTypeName, string aTypeFullName, string aAssemblyPath)
        {
            AssemblyPath = aAssemblyPath;
            fTypeFullName = aTypeFullName;
            fTypeName = aTypeName;
        }

        /// <summary>
        /// Load the plugin to memory
        /// </summary>
        /// <param name="aPluginManager"></param>
        public void Load(PluginsManager aPluginManager)
        {
            // Order matters here. Host and IcamNetParams are assigned before Initialize so the
            // plugin has them during initialisation, and Caption, Description, Name and Version
            // are read only after Initialize.
            System.Reflection.Assembly asmPlugin = Assembly.LoadFrom(AssemblyPath);
            // The type is looked up by the full name captured in AddPlugin and needs a public
            // parameterless constructor.
            fInstance = (VIcamNetPlugin)Activator.CreateInstance(asmPlugin.GetType(fTypeFullName));
            fInstance.Host = aPluginManager;
            fInstance.IcamNetParams = aPluginManager.IcamNetParams;
            fInstance.Initialize();
            fCaption = fInstance.Caption;
            fDescription = fInstance.Description;
            fName = fInstance.Name;
            fVersion = fInstance.Version;

            // si le plugin ne peut pas se charger, arrêt immédiat
            if (fInstance.CanLoad)
            {
                fLoaded = true;
            }
            else
            {
                // For a refused plugin the instance is disposed at once and Loaded stays false.
                // The metadata read above remains, so GetAvailablePluginsInfos then shows its name
                // and version.
                fLoaded = false;
                this.Unload();
            }
        }

        /// <summary>
        /// Unload the plugin from memory
        /// </summary>
        public void Unload()
        {
            // Instance still refers to the disposed object after this; a later Load creates a new
            // one.
            fInstance.Dispose();
            fLoaded = false;
        }

    }
}
