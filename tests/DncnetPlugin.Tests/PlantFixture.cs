using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using brideRia;
using Xunit;

namespace DncnetPlugin.Tests
{
    /// <summary>
    /// The host as Program.Main leaves it once the licence check has passed: brideRia's Globals
    /// from config.ini, the sample plant (002_DncnetPlugin/sample) with the plant server stand-in
    /// (bin/IcamServer.exe) on free ports, and the plugin loaded by the host's own PluginsManager
    /// and AvailablePlugin, shown in a form.
    /// </summary>
    public sealed class PlantFixture : IDisposable
    {
        public readonly string Root, Plant, Bin;
        public readonly PluginsManager Pm;
        public readonly AvailablePlugin Plugin;
        public readonly MainServeur Server;
        public readonly Form Host = new Form();
        readonly Process icamServer;

        public PlantFixture()
        {
            Bin = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(typeof(PlantFixture).Assembly.Location), "..", ".."));
            string repo = Path.GetDirectoryName(Bin);
            Root = Path.Combine(Path.GetTempPath(), "dncnet" + Guid.NewGuid().ToString("N"));
            Plant = Path.Combine(Root, "plant");
            Copy(Path.Combine(repo, "002_DncnetPlugin", "sample", "server"), Plant);
            Copy(Path.Combine(repo, "002_DncnetPlugin", "sample", "config"), Path.Combine(Root, "config"));
            Copy(Path.Combine(repo, "002_DncnetPlugin", "sample", "user"), Path.Combine(Root, "user"));
            // The plant's UDP ports (PARAM[2] and the next ones) on a free base, away from other runs.
            string ini = Path.Combine(Plant, "dncnet.ini");
            File.WriteAllText(ini, File.ReadAllText(ini).Replace("PARAM=0,0,4700,", "PARAM=0,0," + (20000 + new Random().Next(20000) * 2) + ","));
            File.WriteAllText(Path.Combine(Root, "user", "DncnetPlugin.ini"),
                "EDITORISDNCNETEDIT=TRUE\nEDITEXEPATH=" + Path.Combine(Bin, "DncnetEdit.exe") + "\n");
            File.WriteAllText(Path.Combine(Root, "config", "brideRia.ini"),
                "CULTUREINFO=fr-FR\nSERVERIP=127.0.0.1\nATELIERSDIRNAME=Ateliers\nTEMINTERFACE=FALSE\nSERVERTCPPORT=" + FreePort() +
                "\nSERVERHTTPPORT=" + FreePort() + "\nSERVERLOGINPORT=" + FreePort() + "\nSERVERMSGPORT=" + FreePort() +
                "\nSERVERTCPTIMEOUT=5000\nUDPSRVPORTOFFSET=100\nLANGUAGE=F\nICAMUSERS=FALSE\n");
            File.WriteAllText(Path.Combine(Root, "config.ini"), "GENERALCONFIGPATH=" + Path.Combine(Root, "config") + "\n");
            File.Copy(Path.Combine(Root, "config.ini"), Path.Combine(Path.GetDirectoryName(typeof(PluginsManager).Assembly.Location), "config.ini"), true);

            icamServer = Process.Start(new ProcessStartInfo("mono", string.Format("\"{0}\" \"{1}\" -bindir \"{2}\"", Path.Combine(Bin, "IcamServer.exe"), Path.Combine(Root, "config.ini"), Plant))
            { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
            icamServer.OutputDataReceived += (s, e) => { };
            icamServer.ErrorDataReceived += (s, e) => { };
            icamServer.BeginOutputReadLine();
            icamServer.BeginErrorReadLine();
            Thread.Sleep(1500);

            Type globals = typeof(PluginsManager).Assembly.GetType("brideRia.Globals");
            globals.GetMethod("Init", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, new object[] { Path.Combine(Root, "user") });
            var entreprise = new MainEntreprise(new T_Entreprise { ID = 1, Name = "Usine" });
            Server = new MainServeur(new T_Serveur { ID = 1, Name = "SRV1", BinDir = Plant }, entreprise);
            foreach (var m in new[] { "M1", "M2" })
                Server.AddMachine(new MainMachine(entreprise, Server, 1, new T_Machine { ID = m == "M1" ? 1 : 2, Name = m }));
            entreprise.ServeurList.Add(Server);
            // The host's selection of the server: the rights come from its password files (none: full rights).
            typeof(Mdp).GetMethod("SetCurrentServer", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(globals.GetProperty("Mdp", BindingFlags.Static | BindingFlags.NonPublic).GetValue(null), new object[] { Server });

            Pm = new PluginsManager(Path.Combine(Bin, "Plugins"), entreprise, "F");
            Plugin = new AvailablePlugin("MainClass", "DncnetPlugin.MainClass", Path.Combine(Bin, "Plugins", "DncnetPlugin.dll"));
            Plugin.Load(Pm);
            Assert.True(Plugin.Loaded);
            Host.Controls.Add(Plugin.Instance.MainUserControl);
            Plugin.Instance.MainUserControl.Dock = DockStyle.Fill;
            Host.Show();
            Pm.MainEventOccurs(Server);
            Pm.MainEventOccurs(syreTix.VIcamNetPlugin.LOADED);
        }

        public T Find<T>(string name) where T : class
        {
            return Plugin.Instance.MainUserControl.Controls.Find(name, true).FirstOrDefault() as T;
        }

        public string Path2(params string[] parts) { return Path.Combine(new[] { Plant }.Concat(parts).ToArray()); }

        /// <summary>Pumps the UI until the condition holds (server stand-in filings, UDP, timers).</summary>
        public static bool WaitFor(Func<bool> condition, int ms = 8000)
        {
            var sw = Stopwatch.StartNew();
            while (!condition())
            {
                if (sw.ElapsedMilliseconds > ms) return false;
                Application.DoEvents();
                Thread.Sleep(50);
            }
            return true;
        }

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

        static int FreePort()
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        static void Copy(string from, string to)
        {
            foreach (string dir in Directory.GetDirectories(from, "*", SearchOption.AllDirectories))
                Directory.CreateDirectory(dir.Replace(from, to));
            Directory.CreateDirectory(to);
            foreach (string file in Directory.GetFiles(from, "*", SearchOption.AllDirectories))
                File.Copy(file, file.Replace(from, to));
        }

        public void Dispose()
        {
            Plugin.Unload();
            Host.Dispose();
            try { icamServer.Kill(); } catch (InvalidOperationException) { }
            icamServer.WaitForExit(5000);
            try { Directory.Delete(Root, true); } catch (IOException) { }
        }
    }
}
