/*
 * Plugin entry point that the host drives through overridden callbacks. Initialize subscribes to
 * the PluginsManager events, runs Globals.Init, reports parameter errors and creates the
 * MainInterface control; a fatal parameter error or any exception clears fCanLoad. Two flags gate
 * the handlers: pluginLoaded turns true when MainEventOccurs receives LOADED, and enable records
 * whether this plugin is the one selected, which also starts or stops the interface timer. Handler
 * exceptions are logged, not rethrown.
 */
using System;
using System.Windows.Forms;

using brideRia;
using syreTix;

namespace AlraLio
{
    public class MainClass : VIcamNetPlugin {
        MainInterface mainInterface;
        /// <summary>
        /// Until this is set by the LOADED event, ObjectSelected and ObjectModified ignore
        /// everything.
        /// </summary>
        bool pluginLoaded = false;
        bool enable = false;
        public override void Initialize()
        {
            base.Initialize();
            try
            {
                fCanLoad = true;
                // If the host is not a PluginsManager, no events are subscribed, Globals is not
                // initialized, mainInterface stays null and fCanLoad remains true.
                if (fHost is PluginsManager)
                {
                    (fHost as PluginsManager).ObjectSelectedEvent += this.ObjectSelected;
                    (fHost as PluginsManager).MainEventEvent += this.MainEventOccurs;
                    (fHost as PluginsManager).ObjectModifiedEvent += this.ObjectModified;
                    (fHost as PluginsManager).PluginSelectedEvent += this.PluginSelected;
                    // Runs before the error check because that check reads Globals.PluginParams,
                    // which Init creates.
                    Globals.Init(fIcamNetParams);
                    if (Globals.PluginParams.ErrorCode != ErrCode.None)
                    {
                        MessageBox.Show(Globals.PluginParams.ErrorMsg, "Error on " + Name, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        // Non-fatal errors only warn; loading continues.
                        if (Globals.PluginParams.ErrorCode == ErrCode.Fatal) fCanLoad = false;
                    }
                    mainInterface = new MainInterface();
                    fMainControl = mainInterface;
                    fCaption = "EvdeRex";
                    fDescription = "Plugin de prise de notes avec système d'alarme";
                }
            }
            catch (Exception e)
            {
                fCanLoad = false;
                MessageBox.Show("Exception on " + Name + " initialize : " + e.Message, "Error on " + Name, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }
        public override void Dispose() {

            try
            {
                // The form design is saved before the base class disposes; any failure is logged.
                if (mainInterface != null) mainInterface.SaveFormDesign();
                base.Dispose();
            }
            catch (Exception e)
            {
                Globals.LogSystem.WriteLog(string.Format("INFO MainClass.Dispose Exception Message : {0}", GetMessageInnerException(e)), true);
            }
        }
        public override void ObjectSelected(TreeNode node)
        {
            if (!pluginLoaded) return;
            if (enable)
            {
                try
                {
                    base.ObjectSelected(node);
                    // Needs both pluginLoaded and enable; a null node throws here and ends up in
                    // the log.
                    if (mainInterface != null) mainInterface.ObjSelected = node.Tag;
                }
                catch(Exception e)
                { 
                    Globals.LogSystem.WriteLog(string.Format("WARNING MainClass.ObjectSelected Exception Message : {0}", GetMessageInnerException(e)), true);
                }
            }
        }
        public override void ObjectModified(object oldObj, object newObj)
        {
            if (!pluginLoaded) return;
            try
            {
                base.ObjectModified(oldObj, newObj);
                // Unlike selection, modification updates the interface even when this plugin is
                // not the selected one.
                if (mainInterface != null) mainInterface.ObjSelected = newObj;
            }
            catch(Exception e)
            { 
                Globals.LogSystem.WriteLog(string.Format("WARNING MainClass.ObjectModified Exception Message : {0}", GetMessageInnerException(e)), true);
            }
        }
        /// <summary>
        /// No pluginLoaded check here because this handler is what sets the flag.
        /// </summary>
        public override void MainEventOccurs(object obj)
        {
            
            try
            {
                base.MainEventOccurs(obj);
                if (mainInterface != null)
                {
                    // The == on strings compares values; COMDBCHANGED refreshes the database
                    // objects and LOADED sets the flag and refreshes the object name.
                    if (obj is string && (obj as string) == COMDBCHANGED) mainInterface.MajDBObj();
                    if (obj is string && (obj as string) == LOADED) { pluginLoaded = true; mainInterface.MajNomObj(); }
                }
            }
            catch(Exception e)
            { 
                Globals.LogSystem.WriteLog(string.Format("WARNING MainClass.MainEventOccurs Exception Message : {0}", GetMessageInnerException(e)), true);
            }
        }
        public override void PluginSelected(VIcamNetPlugin plugin)
        {
            try
            {
                base.PluginSelected(plugin);
                if (mainInterface != null)
                {
                    // True only when the selected plugin is this instance, so the timer runs only
                    // while this plugin is selected; enable is not updated while mainInterface is
                    // null.
                    enable = (plugin == this);
                    if (enable) mainInterface.StartTimer();
                    else mainInterface.StopTimer();
                }
            }
            catch(Exception e)
            {
                Globals.LogSystem.WriteLog(string.Format("WARNING MainClass.PluginSelected Exception Message : {0}", GetMessageInnerException(e)), true);
            }
        }
        protected override void ResetLanguage(string lang)
        {
            try
            {
                // fMainControl is the MainInterface assigned in Initialize; the login label is
                // relabeled afterwards.
                Globals.ResetContainerLanguage(fMainControl, lang);
                if (mainInterface != null) mainInterface.setLabelLogin();
            }
            catch(Exception e)
            {
                Globals.LogSystem.WriteLog(string.Format("WARNING MainClass.ResetLanguage Exception Message : {0}", GetMessageInnerException(e)), true);
            }
        }
        /// <summary>
        /// Returns only the message of the direct inner exception, or the exception's own message
        /// when there is none; a null exception gives an empty string.
        /// </summary>
        private string GetMessageInnerException(Exception exception)
        {
            string messageFather = "";
            if (exception != null)
            {
                if (exception.InnerException == null)
                {
                    messageFather = exception.Message;                    
                }
                else 
                { 
                    messageFather = exception.InnerException.Message;
                }
            }
            return messageFather;
        }
    }
}
