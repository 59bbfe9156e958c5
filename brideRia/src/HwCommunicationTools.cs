/*
 * Menu actions for a machine's MdeNet or DncNet network hardware: ping it, open its setup, reset
 * it, or launch external monitor, remote-screen and file-transfer programs against it. Each action
 * takes the device address from MdeParams[1] or DncParams[1] and does nothing when that address is
 * empty. External programs are looked up under the server's BinDir and started through
 * Utils.Shell; a missing program produces an error box naming it. Messages are shown in boxes
 * owned by the given window.
 */
using System;
using System.Net;
using System.Net.NetworkInformation;
using System.Text;
using System.Windows.Forms;
using syreTix;
using brideRia.Enumerations;

namespace brideRia
{
    public static class HwCommunicationTools
    {
        /// <summary>
        /// Returns true once a ping gets a Success reply. With isMde, the MDE address is used only
        /// when the machine is an MDE machine. When beforeOtherCommand is true, a successful ping
        /// shows no box; failures are always shown.
        /// </summary>
        public static bool PingHwCommand(IWin32Window owner, MainMachine machine, bool isMde, bool beforeOtherCommand) {
            // ping mdenet network device
            bool pingResult = false;
            string hwAddress = String.Empty;
            if (isMde)
                hwAddress = machine.IsMde ? machine.MdeParams[1] : String.Empty;
            else
                hwAddress = machine.DncParams[1];

            if (!String.IsNullOrEmpty(hwAddress))
            {
                string errMsg = String.Empty;
                try
                {
                    IPAddress ipadd = IPAddress.Parse(hwAddress);
                    Ping pingsender = new Ping();
                    PingOptions optionss = new PingOptions();
                    optionss.DontFragment = true;
                    // Create a buffer of 32 bytes of data to be transmitted
                    string data = "icamicamicamicamicamicamicamicam";
                    byte[] buffer = Encoding.ASCII.GetBytes(data);
                    // Each attempt waits up to 1500 ms, and at most two attempts are made.
                    int timeout = 1500;
                    for (int retry = 0; retry < 2 && !pingResult; retry++)
                    {
                        // send ping
                        PingReply reply = pingsender.Send(ipadd, timeout, buffer, optionss);
                        if (reply.Status == IPStatus.Success)
                        {
                            errMsg = String.Format(Globals.Lang.GetMsg("msg_30"), isMde ? "MdeNet" : "DncNet", machine.Name, reply.Address.ToString(), reply.RoundtripTime);
                            pingResult = true;
                        }
                        else
                        {
                            // Any status other than TimedOut bumps retry here and again in the
                            // loop header, ending the loop after one attempt. Trace: a first
                            // TimedOut leaves retry at 0, sets no message and runs a second
                            // attempt. A first DestinationHostUnreachable makes retry 1, sets
                            // msg_31, and the loop exits at retry 2.
                            if (reply.Status != IPStatus.TimedOut)
                                retry++;
                            // The failure text is built only on the final attempt.
                            if (retry >= 1)
                                errMsg = String.Format(Globals.Lang.GetMsg("msg_31"), isMde ? "MdeNet" : "DncNet", machine.Name, hwAddress, System.Enum.GetName(typeof(IPStatus), reply.Status));
                        }
                    }
                }
                catch (System.ArgumentNullException e)
                {
                    errMsg = String.Format(Globals.Lang.GetMsg("msg_32"), "ArgumentNullException", e.Source, e.Message);
                }
                catch (System.FormatException e)
                {
                    // Reached when the address is not an IP literal, because this ping does no
                    // host-name lookup.
                    errMsg = String.Format(Globals.Lang.GetMsg("msg_32"), "FormatException", e.Source, e.Message);
                }
                catch (System.Exception e)
                {
                    errMsg = String.Format(Globals.Lang.GetMsg("msg_32"), "Exception", e.Source, e.Message);
                }

                if (!beforeOtherCommand || !pingResult)
                {
                    string caption = String.Format("{0} - {1}", isMde ? Globals.Lang.GetMsg("mnuMdenetHw") : Globals.Lang.GetMsg("mnuDncnetHw"), Globals.Lang.GetMsg("msg_29"));
                    MessageBox.Show(owner, errMsg, caption, MessageBoxButtons.OK, pingResult ? MessageBoxIcon.Information : MessageBoxIcon.Error);
                }
            }

            // An empty address returns false without showing any box.
            return pingResult;
        }

        public static void SetupHwCommand(IWin32Window owner, MainMachine machine, string nodeName, bool isMde) {
            if (Globals.LookForAdminRight(RightType.Ica, nodeName)) {
                string hwAddress = string.Empty;
                if (isMde)
                    hwAddress = machine.IsMde ? machine.MdeParams[1] : string.Empty;
                else
                    hwAddress = machine.DncParams[1];

                if (!string.IsNullOrEmpty(hwAddress)) {
                    if (isMde) {
                        FormWebBrowser webform = new FormWebBrowser();
                        webform.Url = string.Format("http://{0}", hwAddress);
                        webform.Show();
                    }
                    else {
                        string programName = "PuttyTel.exe";
                        if (System.IO.File.Exists(string.Format("{0}\\{1}", machine.Serveur.BinDir, programName))) {
                            string program = string.Format("{0}\\{1}", machine.Serveur.BinDir, programName);
                            string args = string.Format("-telnet -P 1111 {0}", hwAddress);
                            Utils.Shell(program, args);
                        }
                        else {
                            string text = string.Format(Globals.Lang.GetMsg("msg_27"), programName);
                            string caption = string.Format("{0} - {1}", isMde ? Globals.Lang.GetMsg("mnuMdenetHw") : Globals.Lang.GetMsg("mnuDncnetHw"), isMde ? Globals.Lang.GetMsg("mnuMdenetHwSetup") : Globals.Lang.GetMsg("mnuDncnetHwSetup"));
                            MessageBox.Show(owner, text, caption, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Opens a TCP connection to port 8888 on the device, holds it 500 ms and closes it; no
        /// data is sent. On success msg_28 replaces errMsg; otherwise the error text from
        /// ConnectSocket is shown. The box always uses the Information icon.
        /// </summary>
        public static void ResetHwCommand(IWin32Window owner, MainMachine machine, bool isMde) {
            string hwAddress = string.Empty;
            if (isMde)
                hwAddress = machine.IsMde ? machine.MdeParams[1] : string.Empty;
            else
                hwAddress = machine.DncParams[1];
            
            if (!string.IsNullOrEmpty(hwAddress)) {
                string errMsg = string.Empty;
                // ConnectSocket also resolves host names, unlike the ping, which needs an IP
                // literal.
                System.Net.Sockets.Socket s = ClientSocket.ConnectSocket(hwAddress, 8888, out errMsg);

                if (s != null && s.Connected) {
                    System.Threading.Thread.Sleep(500);
                    s.Close();
                    errMsg = string.Format(Globals.Lang.GetMsg("msg_28"), isMde ? "MdeNet" : "DncNet", machine.Name, hwAddress);
                }

                string caption = string.Format("{0} - {1}", isMde ? Globals.Lang.GetMsg("mnuMdenetHw") : Globals.Lang.GetMsg("mnuDncnetHw"), isMde ? Globals.Lang.GetMsg("mnuMdenetHwReset") : Globals.Lang.GetMsg("mnuDncnetHwReset"));
                MessageBox.Show(owner, errMsg, caption, MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// Opens a telnet session to the DncNet device on the port stored in DncParams[2]. Example:
        /// port 2000 gives the arguments "-telnet -P 2000" followed by the address.
        /// </summary>
        public static void MonitorHwCommand(IWin32Window owner, MainMachine machine) {
            string dncAddress = machine.DncParams[1];
            string dncPort = machine.DncParams[2];

            if (!string.IsNullOrEmpty(dncAddress)) {
                string programName = "PuttyTel.exe";
                if (System.IO.File.Exists(string.Format("{0}\\{1}", machine.Serveur.BinDir, programName))) {
                    string program = string.Format("{0}\\{1}", machine.Serveur.BinDir, programName);
                    string args = string.Format("-telnet -P {0} {1}", dncPort, dncAddress);
                    Utils.Shell(program, args);
                }
                else {
                    string text = string.Format(Globals.Lang.GetMsg("msg_27"), programName);
                    string caption = string.Format("{0} - {1}", Globals.Lang.GetMsg("mnuDncnetHw"), Globals.Lang.GetMsg("mnuDncnetHwMonitor"));
                    MessageBox.Show(owner, text, caption, MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        /// <summary>
        /// Starts the viewer program from BinDir with MdeParams[1] as its only argument.
        /// </summary>
        public static void RemoteHwCommand(IWin32Window owner, MainMachine machine) {
            string mdeAddress = machine.MdeParams[1];

            if (!string.IsNullOrEmpty(mdeAddress)) {
                string programName = "vncviewer.exe";
                if (System.IO.File.Exists(string.Format("{0}\\{1}", machine.Serveur.BinDir, programName))) {
                    string program = string.Format("{0}\\{1}", machine.Serveur.BinDir, programName);
                    string args = string.Format("{0}", mdeAddress);
                    Utils.Shell(program, args);
                }
                else {
                    string text = string.Format(Globals.Lang.GetMsg("msg_27"), programName);
                    string caption = string.Format("{0}", Globals.Lang.GetMsg("mnuMdenetHw"));
                    MessageBox.Show(owner, text, caption, MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        /// <summary>
        /// Follows the same pattern as RemoteHwCommand, but the program lives in a subfolder of
        /// BinDir. The existence check, the launch and the error text all use that relative path.
        /// </summary>
        public static void RemoteFHwCommand(IWin32Window owner, MainMachine machine) {
            string mdeAddress = machine.MdeParams[1];

            if (!string.IsNullOrEmpty(mdeAddress)) {
                string programName = @"software\filezillaportable\filezillaportable.exe";
                if (System.IO.File.Exists(string.Format("{0}\\{1}", machine.Serveur.BinDir, programName))) {
                    string program = string.Format("{0}\\{1}", machine.Serveur.BinDir, programName);
                    string args = string.Format("{0}", mdeAddress);
                    Utils.Shell(program, args);
                }
                else {
                    string text = string.Format(Globals.Lang.GetMsg("msg_27"), programName);
                    string caption = string.Format("{0}", Globals.Lang.GetMsg("mnuMdenetHw"));
                    MessageBox.Show(owner, text, caption, MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }
    }
}
