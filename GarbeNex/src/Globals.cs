/*
 * Holds process-wide static state for a plugin and the helpers that use it. Init copies the host's
 * IcamNetPluginParams into these statics, and it has to run first because the other members read
 * Lang, PluginParams, LogSystem, CurrentServer and SrvComm. The main path starts at
 * temButton_Click, which checks the machine's state and then either launches a per-code executable
 * or asks for a sub-menu reason. In the second case it hands off to tcpAskForStateChange, which
 * builds a state message; sendStateChangeWithMoreInfo uses an ini file to decide whether a
 * confirmation dialog comes first, and sendTcpStateChangeMessage sends the message over TCP.
 * temButton_Click stores the machine in currentMachine, which the send helpers read. Other helpers
 * draw coloured code labels, lower a colour's alpha and send directory commands through SrvComm.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using syreTix;
using brideRia;

namespace GarbeNex
{
    internal class Globals
    {
        internal const int LEFTMARGIN = 80;
        internal const int RIGHTMARGIN = 20;
        internal const int TOPMARGIN = 50;
        internal const int BOTTOMMARGIN = 30;
        internal const int STDRHEIGHT = 600;
        internal const int STDRWIDTH = 1024;
        internal const int STDRLINES = 14;
        internal const int SECURITYLEVERMDERW = 3;

        #region Variables void Init(IcamNetPluginParams icamNetParams) 

        internal static DBConnector DbConnector;

        internal static brideRia.UserLogin UserLogin;
        internal static TreeNode currentNode;

        /// <summary>
        /// Set by temButton_Click on each call. The TCP send helpers read this machine's server
        /// address and port, and for a user change its name and status log, so they depend on a
        /// click having happened first.
        /// </summary>
        internal static Machine currentMachine = null;

        internal static MainEntreprise Entreprise
        {
            get;
            set;
        }

        internal static Params PluginParams
        {
            get;
            set;
        }

        internal static DBManager DbManager { get; set; }

        internal static LogSystem LogSystem { get; set; }
        internal static Language Lang { get; set; } // Langue 
        internal static bool LogAdmin { get; set; }

        /// <summary>
        /// Stays None until some caller assigns a mode, because Init does not touch it.
        /// </summary>
        internal static RunMode RunMode { get; set; } = RunMode.None;

        internal static string UserDataPath { get; set; }
        internal static string GeneralConfigPath { get; set; }
        internal static MainServeur CurrentServer { get; set; }

        internal static Mdp Mdp { get; set; }
        /// <summary>
        /// Copied from the host in Init and passed as the timeout to every synchronous send in
        /// sendTcpStateChangeMessage.
        /// </summary>
        internal static int SendStringSyncTimeout { get; set; }
        #endregion

        #region "Common Parameters"

        internal static ServerComm SrvComm { get; set; }

        #endregion

        #region Public methods

        /// <summary>
        /// Copies host parameters into the statics. For Entreprise, DbConnector and UserLogin, a
        /// value of another type is ignored and the previous value is kept.
        /// </summary>
        public static void Init(IcamNetPluginParams icamNetParams)
        {
            LogAdmin = false;

            if (icamNetParams.Entreprise is MainEntreprise) Entreprise = icamNetParams.Entreprise as MainEntreprise;

            if (icamNetParams.DbConnector is DBConnector) DbConnector = icamNetParams.DbConnector as DBConnector;

            UserDataPath = icamNetParams.UserDataPath;
            GeneralConfigPath = icamNetParams.GeneralConfigPath;
            // PluginParams is built before LogSystem and Lang because both take their paths from
            // it; the log file is named after the plugin and sits in its startup folder.
            PluginParams = new Params(UserDataPath, GeneralConfigPath);
            LogSystem = new LogSystem(PluginParams.StartupPath + @"\" + PluginParams.PluginName + ".log");
            Lang = new Language(PluginParams.LangFilePath, icamNetParams.Lang);

            SrvComm = icamNetParams.ServerComm;

            // DbManager is only built when the host supplies a current server, so without one it
            // keeps its previous value, null on a first call.
            if (icamNetParams.CurrentServer != null)
            {
                CurrentServer = icamNetParams.CurrentServer as brideRia.MainServeur;
                DbManager = new DBManager(CurrentServer.MdenetDbParamsFile);
            }

            // Mdp is cast directly rather than type-checked, so a host value of another type
            // raises an InvalidCastException here.
            Mdp = (brideRia.Mdp)icamNetParams.Mdp;
            if (icamNetParams.UserLogin is brideRia.UserLogin) UserLogin = icamNetParams.UserLogin as brideRia.UserLogin;
            SendStringSyncTimeout = icamNetParams.SendStringSyncTimeout;
        }

        /// <summary>
        /// CurrentServer is replaced before the new DBManager is built. If construction throws, the
        /// new server stays current, DbManager keeps its previous instance, errMsg holds the
        /// exception message and the result is false.
        /// </summary>
        internal static bool ChangeCurrentServer(MainServeur newServer, out string errMsg)
        {
            CurrentServer = newServer;
            errMsg = "";
            try
            {
                DbManager = new DBManager(CurrentServer.MdenetDbParamsFile);
                return true;
            }
            catch (Exception ex)
            {
                errMsg = ex.Message;
                return false;
            }
        }

        internal static void SetContainerLanguage(ContainerControl containerControl, params string[] controlNamesToExclude)
        {
            Lang.SetContainerLanguage(containerControl, controlNamesToExclude);
        }

        /// <summary>
        /// Switches the language first so the following pass labels the controls with the new
        /// texts.
        /// </summary>
        internal static void ResetContainerLanguage(ContainerControl containerControl, string lang, params string[] controlNamesToExclude)
        {
            Lang.ResetLanguage(lang);
            Lang.SetContainerLanguage(containerControl, controlNamesToExclude);
        }

        /// <summary>
        /// Lowers alpha by transparence and clamps at 0. For example, alpha 255 minus 100 gives
        /// 155, and alpha 50 minus 100 gives 0. A negative transparence raises alpha instead, and a
        /// result above 255 makes Color.FromArgb throw.
        /// </summary>
        internal static Color AddTransparence(Color color, int transparence)
        {
            int transcouleur = color.A;
            transcouleur = transcouleur - transparence;
            if (transcouleur < 0)
            {
                transcouleur = 0;
            }
            return Color.FromArgb(transcouleur, color);
        }

        /// <summary>
        /// Rebuilds the panel with one label per state text, using at most the first 13 colour
        /// codes, each coloured by its matching entry. With a null server the panel is left
        /// untouched, not even cleared.
        /// </summary>
        internal static void DrawCodes(Server server, Panel panel)
        {
            int left = 2;
            Label lbl;

            if (server != null)
            {
                panel.Controls.Clear();
                int width;

                int len = server.SrvParams.ListColorCodes.Count;
                if (len >= 13) len = 13;
                int cnt = len;

                // Only non-empty state texts are counted, so the panel width is shared among the
                // labels that will be shown.
                for ( int i = 0; i < len; i++)
                    if (string.IsNullOrEmpty(server.SrvParams.EtatsTxt[i])) cnt--;

                // Example: a 600-pixel panel with 10 shown labels gives 60 - 2 = 58 pixels each;
                // the 2 pixels removed match the gap added after each label.
                width = (int)Math.Round(panel.Width / (float)cnt) - 2;

                for ( int i = 0; i < len; i++)
                {
                    if (server.SrvParams.EtatsTxt[i] != "")
                    {
                        lbl = new Label();
                        lbl.Top = 1;
                        lbl.Height = panel.Height - 2;
                        lbl.Width = width;
                        lbl.Left = left;
                        lbl.Text = server.SrvParams.EtatsTxt[i];
                        Globals.SetColors(lbl, server.SrvParams.ListColorCodes[i]);
                        lbl.Padding = new Padding(3);
                        lbl.TextAlign = ContentAlignment.MiddleLeft;
                        panel.Controls.Add(lbl);
                        left += lbl.Width + 2;
                    }

                }
            }
        }

        /// <summary>
        /// The foreground colour is derived from the background by Utils so the text stays readable
        /// on any code colour.
        /// </summary>
        internal static void SetColors(Control control, Color color)
        {
            control.BackColor = color;
            control.ForeColor = Utils.GetForeColorFromBackColor(color);
        }

        /// <summary>
        /// Handles a state button click and returns the checked state the button should show. Every
        /// early exit after a warning or refusal returns the inverse of btnChecked. isExecutable
        /// reports that an external program was found and launched; titleState and titleCause are
        /// filled only when a state change was actually sent.
        /// </summary>
        internal static bool temButton_Click(IWin32Window iWin32Windows, Server server, Machine machine, bool btnChecked, int codeT, int codeTOff, TEMButton btn, out bool isExecutable, out string titleState, out string titleCause)
        {
            MenuCode menuCode = null;
            string errmsg = "";
            currentMachine = machine;
            int actualCode;
            isExecutable = false;
            titleState = string.Empty;
            titleCause = string.Empty;
            // Code 1 is always refused with a warning, whatever the machine state.
            if (codeT.Equals(1)) // TEM psofware  
            {
                MessageBox.Show(iWin32Windows, Lang.GetMsg("msg_32"), Lang.GetMsg("msg_33"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return (!btnChecked);
            }

            // Optional positional fields fall back to empty or 0 when the array is too short:
            // machine type at MdeParams index 60, oil filter status at StatusLog index 29, and a
            // sentry count at GlobalParam index 32.
            string typeM = machine.MainMachine.MdeParams.Length >= 61 ? machine.MainMachine.MdeParams[60] : string.Empty;
            string oilFilterStatus = machine.StatusLog.Length >= 30 ? machine.StatusLog[29] : string.Empty;
            int mdeSentryInstalled = 0;
            if (server.MainServeur.GlobalParam.Length >= 33) int.TryParse(server.MainServeur.GlobalParam[32], out mdeSentryInstalled);

            // In states 1 and 51, every code except 2, and except 12 on machine type FLO, needs a
            // Yes when mdeSentryInstalled is above 0. When mdeSentryInstalled is 0 these codes are
            // refused outright.
            if (machine.State == 1 || machine.State == 51) // Demarrage cycle ou Demarrage cycle encours
            {

                if (codeT != 2)
                {
                    if (!(codeT == 12 && typeM == "FLO"))
                    {
                        if (mdeSentryInstalled > 0)
                        {
                            if (MessageBox.Show(iWin32Windows, Lang.GetMsg("msg_38"), Lang.GetMsg("msg_33"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.No)
                                return !btnChecked;
                        }
                        else
                        {
                            MessageBox.Show(iWin32Windows, Lang.GetMsg("msg_37"), Lang.GetMsg("msg_33"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            return !btnChecked;
                        }
                    }
                }
            }

            string customerName = server.MainServeur.ClientName.ToUpper();
            string numTypeDNC = machine.MainMachine.DncParams.Length >= 52 ? machine.MainMachine.DncParams[51] : string.Empty;
            // In state 11, codes below 11 are refused for DNC type 4715 when the upper-cased
            // customer name starts with the fixed prefix.
            if (machine.State == 11 && codeT < 11 && numTypeDNC == "4715" && customerName.IndexOf("WELNETIX") == 0)
            {
                MessageBox.Show(iWin32Windows, "QUITTANCER d'abord N.serie", Lang.GetMsg("msg_33"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return (!btnChecked);
            }
            else       // Controle si la fonction est permise avec la cause d'arret
            {
                // On a FLO machine with oil filter status CLOSE, only code 12 proceeds. Otherwise
                // a warning shows and the button stays checked only if the current code at
                // StatusLog index 1 equals codeT; a missing index gives 0.
                if (typeM == "FLO" && oilFilterStatus == "CLOSE" && codeT != 12)
                {
                    MessageBox.Show(iWin32Windows, Lang.GetMsg("msg_36"), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);

                    int codeNum = machine.StatusLog.Length >= 2 ? int.Parse(machine.StatusLog[1]) : 0;
                    if (btnChecked == true && codeNum.Equals(codeT) == false)
                        btnChecked = false;
                }
                else
                {
                    string appName, exePath;
                    // When unchecking a button with an off code, the off code replaces codeT. The
                    // test reads btn.CodeTOff, but the value used is the codeTOff argument.
                    if (!btnChecked && btn.CodeTOff > 0)
                    {
                        actualCode = codeTOff;
                    }
                    else
                    {
                        actualCode = codeT;
                    }
                    // Example: machine M5 with code 7 looks first for M5-T7.exe and then for
                    // T7.exe in the server's application folder.
                    appName = string.Format(@"{0}-T{1}.exe", machine.Name, actualCode.ToString());
                    exePath = server.SrvParams.AppDir + @"\" + appName;

                    if (!File.Exists(exePath))
                    {
                        appName = string.Format(@"T{0}.exe", actualCode.ToString());
                        exePath = server.SrvParams.AppDir + @"\" + appName;
                    }

                    if (File.Exists(exePath))
                    {
                        isExecutable = true;

                        // The maintenance code runs its program through ShellAndWait, passing the
                        // machine IP, the bin folder, and the quoted article and user name from
                        // StatusLog indexes 3 and 33. Other codes go through Utils.Shell, with
                        // last argument 6 when checked and 0 otherwise.
                        if (actualCode.Equals(PluginParams.MaintenanceOperationCode))
                        {
                            string article = string.Format("\"article={0}\"", machine.StatusLog[3]); ;
                            string userName = string.Format("\"userName={0}\"", machine.StatusLog.Length >= 34 ? machine.StatusLog[33] : string.Empty);
                            syreTix.Utils.ShellAndWait(exePath, machine.MdeIpAdress + " " + server.SrvParams.BinDir + " " + article + " " + userName);
                        }
                        else
                            Utils.Shell(exePath, string.Empty, string.Empty, new string[] { machine.Name, server.SrvParams.DataDir, server.SrvParams.IpAdress, server.SrvParams.Port.ToString(), btnChecked ? 6.ToString() : 0.ToString() });
                        LogSystem.WriteLog(string.Format("Exe:{0}, IP:{1}, Dir:{2}", exePath, machine.MdeIpAdress, server.SrvParams.BinDir), true);
                    }
                    else
                    {

                        int subMenu = 0;
                        string strmotif = "";
                        string restxt = "";

                        // Without an executable, the code's sub-menu entries are loaded; errmsg is
                        // not shown to the user.
                        menuCode = MenuCode.GetMenuCode(server, actualCode, false, out errmsg);
                        if (menuCode.Count > 0)
                        {
                            subMenu = new FormSubMenus().ShowDialog(machine.State, machine.Cause, actualCode, menuCode, out strmotif);

                            // The dialog result is read as menu * 100 + entry. For example, 305
                            // has entry 5 and is kept whole, while 300 has entry 0 and is reduced
                            // to 3.
                            int selIndex = subMenu % 100;
                            // A colon precedes the reason only when the reason starts with a
                            // digit, giving "305 :12" but "305 Broken".
                            string motifSeparator = !string.IsNullOrEmpty(strmotif) && char.IsDigit(strmotif[0]) ? ":" : string.Empty;
                            if (selIndex > 0)
                            {
                                restxt = string.Format("{0} {1}{2}", subMenu, motifSeparator, strmotif);
                            }
                            else
                            {
                                restxt = string.Format("{0} {1}{2}", subMenu / 100, motifSeparator, strmotif);
                                subMenu = subMenu / 100;
                            }

                        }

                        // A positive code goes ahead when there was no menu, a non-zero selection
                        // was made or a reason was typed. A zero result with no reason, or a code
                        // of 0, just flips btnChecked back.
                        if (actualCode > 0 && (menuCode == null || menuCode.Count == 0 || subMenu > 0 || !string.IsNullOrEmpty(strmotif)))
                        {
                            machine.GetStatusLog(false, false);
                            if (!btnChecked && machine.StatusLog[1].Equals(actualCode.ToString()))
                                btnChecked = true;
                            string motif = string.Format("{0} {1} - {2}", Lang.GetMsg("FormTEMConfigTitle"), machine.Server.SrvParams.GetCodeMde(actualCode), restxt);
                            string actUser = machine.StatusLog.Length >= 34 ? machine.StatusLog[33] : string.Empty;
                            // The icon index is actualCode - 1, so code 1 maps to entry 0.
                            // actualCode is known to be above 0 here, so index 0 is the lowest
                            // index used.
                            // A change not sent (server unreachable, confirmation cancelled) leaves the button
                            // as the machine's state shows it.
                            if (tcpAskForStateChange(machine.Name, actualCode.ToString(), machine.StatusLog[3], restxt, actUser, motif, machine.Server.SrvParams.GetColorMde(actualCode), machine.Server.SrvParams.IcoImgButtonTem[actualCode - 1]))
                            {
                                // The button is checked explicitly only when the click left it
                                // checked; titleState joins the code and its label, e.g. "7
                                // label".
                                if (btnChecked) btn.Check();
                                titleState = string.Format("{0} {1}", actualCode, machine.Server.SrvParams.GetCodeMde(actualCode));
                                titleCause = restxt;
                            }
                            else btnChecked = machine.StatusLog[1].Equals(codeT.ToString());

                        }
                        else btnChecked = !btnChecked;
                    }
                }
            }
            return btnChecked;
        }

        /// <summary>
        /// Builds the state message and returns whether it was sent, after null arguments are
        /// replaced by empty strings. stateDetailIndex keeps the leading digits of stateDetail and
        /// stops at the first non-digit, so "305 :12" gives "305".
        /// </summary>
        private static bool tcpAskForStateChange(string machine, string codeT, string article, string stateDetail,
                                          string actUser, string title, Color colorState, Image imageState)
        {
            if (machine == null) machine = "";
            if (codeT == null) codeT = "";
            if (article == null) article = "";
            if (stateDetail == null) stateDetail = "";
            string stateDetailIndex = "";
            for (int i = 0; i < stateDetail.Length; i++)
            {
                try
                {
                    int ret = int.Parse(stateDetail.Substring(i, 1));
                    stateDetailIndex += ret.ToString();
                }
                catch
                {
                    break;
                }
            }

            string tcpStateMessage = string.Empty;

            // The message reads °name-Tcode-ON-, then the article, seven tabs and the detail when
            // either of those is non-empty, then a closing parenthesis. An empty name or code
            // builds nothing, and false is returned without sending.
            if (machine != "" && codeT != "")
            {
                tcpStateMessage = "°" + machine + "-T" + codeT + "-ON-";
                if (article != "" || stateDetail != "")
                {
                    tcpStateMessage += article + "\t\t\t\t\t\t\t" + stateDetail;
                }
                tcpStateMessage += ")";
            }
            return !string.IsNullOrEmpty(tcpStateMessage) && sendStateChangeWithMoreInfo(codeT, stateDetailIndex, actUser, title, colorState, imageState, tcpStateMessage);
        }

        /// <summary>
        /// Searches the current server's StateChangeMoreInfo.ini for the first line starting with
        /// T, the code, a dot, the detail index and a comma, for example T7.305, and passes the
        /// rest of that line to the confirmation dialog. A missing file, no matching line or a read
        /// error sends the message directly.
        /// </summary>
        private static bool sendStateChangeWithMoreInfo(string codeT, string stateDetailIndex, string actUser, string title, Color colorState, Image imageState, string tcpStateMessage)
        {
            bool found = false;
            string fullFilePath = CurrentServer.BinDir + @"\MDENET_INI\StateChangeMoreInfo.ini";

            if (File.Exists(fullFilePath))
            {
                string searchedContent = "T" + codeT + "." + stateDetailIndex + ",";
                string line = "";
                StreamReader reader = null;
                try
                {
                    reader = new StreamReader(fullFilePath, Encoding.Default);
                    while (!reader.EndOfStream)
                    {
                        line = reader.ReadLine();
                        if (line.StartsWith(searchedContent))
                        {
                            found = true;
                            break;
                        }
                    }
                }
                catch
                {
                }
                finally
                {
                    // The reader is closed in finally so a read error in the loop does not leave
                    // the file open.
                    if (reader != null) reader.Close();
                }

                if (found) return showStateChangeMoreInfoGui(codeT, actUser, colorState, line.Substring(searchedContent.Length), imageState, title, tcpStateMessage);
            }

            return sendTcpStateChangeMessage(tcpStateMessage);
        }

        /// <summary>
        /// Shows a confirmation dialog, and only OK sends; any other result returns false. If the
        /// user name was edited, a separate message carrying the article and the new name is sent
        /// first, and a 200 ms pause separates the two sends.
        /// </summary>
        internal static bool showStateChangeMoreInfoGui(string codeT, string actUser, Color colorState, string stateChangeMoreInfoLine, Image stateImage, string title, string tcpStateMessage)
        {
            using (FormTEMConfirm gConfirm = new FormTEMConfirm())
            {
                gConfirm.Title = title;
                gConfirm.ColorState = colorState;
                gConfirm.ImageState = stateImage;
                gConfirm.UserName = actUser;
                gConfirm.StateChangeMoreInfoLine = stateChangeMoreInfoLine;
                if (gConfirm.ShowDialog().Equals(DialogResult.OK))
                {

                    if (!gConfirm.UserName.Equals(actUser))
                    {
                        sendTcpStateChangeMessage("°" + currentMachine.Name + "-CHANGECURRENTRESERVE1-ON-" + currentMachine.StatusLog[3] + "\t" + gConfirm.UserName + ")");
                        System.Threading.Thread.Sleep(200);
                    }
                    return sendTcpStateChangeMessage(tcpStateMessage);
                }
            }
            return false;
        }

        /// <summary>
        /// Sends to the current machine's server IP on its configured port plus 60. A return of 0
        /// counts as success; anything else shows errMsg and returns false.
        /// </summary>
        private static bool sendTcpStateChangeMessage(string tcpMsg)
        {
            string errMsg = string.Empty;

            if (SClientTCP.SendStringSync(tcpMsg, currentMachine.Server.SrvParams.IpAdress, currentMachine.Server.SrvParams.Port + 60, SendStringSyncTimeout, out errMsg) == 0)
            {
                return true;
            }
            else
            {
                MessageBox.Show(errMsg, Lang.GetMsg("msg_33"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }
        }

        #endregion

        #region Custom Methods
        /// <summary>
        /// The command text is the verb followed by each payload item, with %\t before each item,
        /// for example MKDIR%\tpath.
        /// </summary>
        internal static bool CreateDirectoryFromServer(string path, out string errMsg)
        {
            errMsg = string.Empty;
            List<string> payload = new List<string>();
            payload.Add(path);
            return SrvComm.SendCommand(DbName.Mde, "%CLIENTCOMMAND", "MKDIR%\t" + string.Join("%\t", payload), out errMsg);
        }

        /// <summary>
        /// The flags come before the path: a recursive call sends RMDIR%\t/S%\t/Q%\tpath, and /Q is
        /// always included.
        /// </summary>
        internal static bool RemoveDirectoryFromServer(string path, bool recursive, out string errMsg)
        {
            errMsg = string.Empty;
            List<string> payload = new List<string>();
            if (recursive) payload.Add("/S");
            payload.Add("/Q");
            payload.Add(path);
            return SrvComm.SendCommand(DbName.Mde, "%CLIENTCOMMAND", "RMDIR%\t" + string.Join("%\t", payload), out errMsg);
        }

        /// <summary>
        /// Sends the old path and the new name, in that order, after the RENAME verb.
        /// </summary>
        internal static bool RenameDirectoryFromServer(string path, string newName, out string errMsg)
        {
            errMsg = string.Empty;
            List<string> payload = new List<string>();
            payload.Add(path);
            payload.Add(newName);
            return SrvComm.SendCommand(DbName.Mde, "%CLIENTCOMMAND", "RENAME%\t" + string.Join("%\t", payload), out errMsg);
        }

        /// <summary>
        /// Returns the first file from Directory.GetFiles that matches pattern, whose order is not
        /// guaranteed to be sorted. It returns an empty string when nothing matches or an exception
        /// occurs, and in that case errMsg holds the inner exception's message when there is one.
        /// </summary>
        internal static string SearchFileInDirectory(string dirPath, string pattern, out string errMsg)
        {
            string foundFile = string.Empty;
            errMsg = string.Empty;
            try
            {
                string[] files = Directory.GetFiles(dirPath, pattern);
                if (files.Length >= 1) foundFile = files[0];
            }
            catch (Exception ex)
            {
                errMsg = string.Format("Exception in SearchFileInDirectory: {0}", ex.InnerException != null ? ex.InnerException.Message : ex.Message);
            }
            return foundFile;
        }

        #endregion
    }
}
