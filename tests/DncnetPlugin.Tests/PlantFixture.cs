using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using brideRia;
using Tests.Common;
using Xunit;

namespace DncnetPlugin.Tests
{
    /// <summary>
    /// The host as Program.Main leaves it once the licence check has passed: brideRia's Globals
    /// from config.ini, the sample plant (config/plant/Server1) with the plant server stand-in
    /// (bin/IcamServer.exe) on free ports, and the plugin loaded by the host's own PluginsManager
    /// and AvailablePlugin, shown in a form.
    /// </summary>
    public sealed class PlantFixture : PlantFixtureBase
    {
        public PlantFixture() : base("dncnet")
        {
            File.WriteAllText(Path.Combine(User, "DncnetPlugin.ini"), "EDITORISDNCNETEDIT=TRUE\nEDITEXEPATH=" + Path.Combine(Bin, "DncnetEdit.exe") + "\n");
            Directory.CreateDirectory(Path2("Dncnet_E")); // made by the build, as git keeps no empty folder
            StartIcam();

            InitGlobals(User);
            Type globals = typeof(PluginsManager).Assembly.GetType("brideRia.Globals");
            var entreprise = SamplePlant(true);
            // The host's selection of the server: the rights come from its password files (none: full rights).
            typeof(Mdp).GetMethod("SetCurrentServer", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(globals.GetProperty("Mdp", BindingFlags.Static | BindingFlags.NonPublic).GetValue(null), new object[] { Server });

            LoadPlugin("DncnetPlugin", "DncnetPlugin.dll", entreprise, "F");
            Pm.MainEventOccurs(Server);
            Pm.MainEventOccurs(syreTix.VIcamNetPlugin.LOADED);
        }

        public string Path2(params string[] parts) { return Path.Combine(new[] { Plant }.Concat(parts).ToArray()); }

        /// <summary>
        /// Runs a job on the UI thread and answers the modal dialogs it opens, in order (a
        /// MessageBox, an input box...): each answer receives the dialog and closes it.
        /// </summary>
        public static void Answering(Action job, params Action<Form>[] answers)
        {
            var queue = new Queue<Action<Form>>(answers);
            string unexpected = null;
            var done = new HashSet<Form>();
            var timer = new System.Windows.Forms.Timer { Interval = 300 };
            timer.Tick += (s, e) =>
            {
                Form dialog = Application.OpenForms.Cast<Form>().LastOrDefault(x => x.Modal && x.Visible && !x.InvokeRequired && !done.Contains(x));
                if (dialog == null) return;
                done.Add(dialog);
                if (queue.Count > 0)
                    queue.Dequeue()(dialog);
                else
                {
                    // An unexpected dialog fails the job instead of hanging the run.
                    unexpected = dialog.Text + " " + string.Join(" ", dialog.GetType().GetFields(BindingFlags.Instance | BindingFlags.NonPublic).Where(fi => fi.FieldType == typeof(string)).Select(fi => fi.GetValue(dialog)));
                    dialog.DialogResult = DialogResult.Cancel;
                }
            };
            timer.Start();
            try { job(); }
            finally { timer.Stop(); timer.Dispose(); }
            Assert.True(unexpected == null, "unexpected dialog: " + unexpected);
            Assert.True(queue.Count == 0, "dialogs not opened: " + queue.Count);
        }

        /// <summary>Answers an input box with the given text and OK.</summary>
        public static Action<Form> Type(string text)
        {
            return dialog =>
            {
                dialog.Controls.OfType<TextBox>().First().Text = text;
                dialog.DialogResult = DialogResult.OK;
            };
        }

        public static Action<Form> Reply(DialogResult result)
        {
            return dialog => dialog.DialogResult = result;
        }
    }
}
