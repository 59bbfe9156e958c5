/*
 * Links a server entry to its remote counterpart over UDP. A local UDP listener is started on the
 * server's port plus a configured offset. Incoming strings are split into messages and routed by
 * their first character either to events or to an automatic keep-alive reply. Login, alive and
 * logout notices go out to the server's port plus 4. Above an offset of 5 the "2" variants carry
 * the local IP and, in multi-session mode, this session's UDP port; otherwise the plain form
 * carries only the local IP.
 */
using syreTix;
using System;
using System.Collections.Generic;
namespace brideRia
{
    public class Communication : IDisposable
    {
        #region private Field
        private ServerUDP serverUdp;
        private MainServeur serveur;
        private bool fBrideriaServerConnected;
        #endregion
        #region Constructor
        public Communication(MainServeur aServeur) {
            fBrideriaServerConnected = false;
            serveur = aServeur;
            // Example: Port 5000 with UdpSrvPortOffset 6 listens on 5006, while outgoing notices
            // still target 5004.
            serverUdp = new syreTix.ServerUDP(serveur.Port + Globals.AppParams.UdpSrvPortOffset, serveur.IpAdr, Globals.AppParams.MultiSessionMode);
            serverUdp.StringReceived += new StringReceivedHandler(serverUdp_StringReceived);

            // The handler is attached before Start, so strings arriving right after the listener
            // starts are already routed.
            serverUdp.Start();
        }
        #endregion
        #region Written properties
        public bool BrideriaServerConnected {
            get { return fBrideriaServerConnected; }
        }
        public int UdpPort {
            get {
                // Reports 0 when there is no listener.
                if (serverUdp == null)
                    return 0;
                else
                    return serverUdp.Port;
            }
        }
        #endregion
        #region Events
        public event UdpMessageReceivedHandler UdpMdeMessageReceived;
        public event UdpMessageReceivedHandler UdpDncMessageReceived;
        public event UdpMessageReceivedHandler LoginOkReceived;
        public delegate void UdpMessageReceivedHandler(string msg);
        #endregion
        #region Event handling
        /// <summary>
        /// One datagram can carry several messages. Each one is dispatched by prefix: ^ goes to
        /// UdpMdeMessageReceived, @ or ° goes to UdpDncMessageReceived, *alive: triggers an
        /// immediate SendAlive reply, and *login:ok raises LoginOkReceived with the fixed text
        /// "login:ok". Any other * message is dropped.
        /// </summary>
        private void serverUdp_StringReceived(object sender, EventArgsStringReceived e) {
            if (Globals.AppParams.Debug) Globals.LogSystem.WriteLog(String.Format("{0}, string received: {1}", serveur.Name, e.StringReceived), true);
            List<String> msgLst = GetMessagesFromMessage(e.StringReceived);
            foreach (string s in msgLst) {
                if (s.StartsWith("^")) OnUdpMdeMessageReceived(s);
                if (s.StartsWith("@") || s.StartsWith("°")) OnUdpDncMessageReceived(s);
                if (s.StartsWith("*alive:")) SendAlive();
                if (s.StartsWith("*login:ok")) OnLoginOkReceived("login:ok");
            }
        }
        private void OnUdpMdeMessageReceived(String message) {
            if (UdpMdeMessageReceived != null)
                UdpMdeMessageReceived(message);
        }
        private void OnUdpDncMessageReceived(String message) {
            if (UdpDncMessageReceived != null)
                UdpDncMessageReceived(message);
        }
        private void OnLoginOkReceived(String message) {
            if (LoginOkReceived != null)
                LoginOkReceived(message);
        }
        #endregion
        #region public Methode
        public void SendLogin() {
            // Nothing is sent unless the server's UDP port is above zero.
            if (serveur.UdpPort > 0) {
                string s;
                // Example with multi-session on and UdpPort 5010: the text is "*login2:" followed
                // by the local IP and ":5010".
                if (Globals.AppParams.UdpSrvPortOffset > 5) { //new version with remote dnc
                    s = String.Format("*login2:{0}", Globals.AppParams.LocalIP);
                    if (Globals.AppParams.MultiSessionMode)
                        s += String.Format(":{0}", serveur.UdpPort);
                    // Only the destination host depends on this flag; the port stays Port + 4.
                    if (Globals.AppParams.SERVERIPUSEFORDNCNETSERVERMESSAGES) {
                        //qq machine est ouverte directement sur le serveur
                        syreTix.SClientUDP.SendString(s, Globals.AppParams.ServerIp, serveur.Port + 4);
                    }
                    else {
                        // qq machines sont locals
                        syreTix.SClientUDP.SendString(s, serveur.IpAdr, serveur.Port + 4);
                    }
                }
                else { //old version
                    s = "*login:";
                    syreTix.SClientUDP.SendString(s + Globals.AppParams.LocalIP, serveur.IpAdr, serveur.Port + 4);
                }
            }
        }
        /// <summary>
        /// Uses the same format and destination rules as SendLogin, with alive in place of login.
        /// Unlike SendLogin it does not check serveur.UdpPort first, so it also sends when that
        /// port is 0.
        /// </summary>
        public void SendAlive() {
            string s;
            if (Globals.AppParams.UdpSrvPortOffset > 5) { //new version with remote dnc
                s = String.Format("*alive2:{0}", Globals.AppParams.LocalIP);
                if (Globals.AppParams.MultiSessionMode)
                    s += String.Format(":{0}", serveur.UdpPort);
                if (Globals.AppParams.SERVERIPUSEFORDNCNETSERVERMESSAGES) {
                    syreTix.SClientUDP.SendString(s, Globals.AppParams.ServerIp, serveur.Port + 4);
                }
                else {
                    syreTix.SClientUDP.SendString(s, serveur.IpAdr, serveur.Port + 4);
                }
            }
            else { //old version
                s = "*alive:";
                syreTix.SClientUDP.SendString(s + Globals.AppParams.LocalIP, serveur.IpAdr, serveur.Port + 4);
            }
            if (Globals.AppParams.Debug) Globals.LogSystem.WriteLog("*alive sent", true);
        }
        #endregion
        #region private methods
        /// <summary>
        /// Splits on '¦' and regroups the pieces. A piece starting with ^, *, @ or ° opens a new
        /// message, any other piece is appended to the last message, and pieces before the first
        /// such prefix are dropped. Every piece gets a trailing '¦'. Example: "x¦^a¦b¦*alive:1"
        /// yields "^a¦b¦" and "*alive:1¦".
        /// </summary>
        private List<String> GetMessagesFromMessage(string aMessage) {
            List<String> lstMsg = new List<string>();
            string[] splitRes = aMessage.Split('¦');
            string aPart = "";
            for (int i = 0; i < splitRes.Length; i++) {
                string s = splitRes[i];
                if (s.StartsWith("^") || s.StartsWith("*") || s.StartsWith("@") || s.StartsWith("°")) {
                    aPart = s + "¦";
                    lstMsg.Add(aPart);
                }
                else {
                    if (lstMsg.Count > 0) {
                        lstMsg[lstMsg.Count - 1] += s + "¦";
                    }
                }
            }
            return lstMsg;
        }
        #endregion
        #region Memory managment
        /// <summary>
        /// Sends a logout notice that follows the same offset and multi-session rules as SendLogin,
        /// but always addressed to serveur.IpAdr. It then pauses 200 ms before closing the
        /// listener.
        /// </summary>
        public void Dispose() {
            if (Globals.AppParams.UdpSrvPortOffset > 5) { //new version with remote dnc
                string s = String.Format("*logout2:{0}", Globals.AppParams.LocalIP);
                if (Globals.AppParams.MultiSessionMode)
                    s += String.Format(":{0}", serveur.UdpPort);
                syreTix.SClientUDP.SendString(s, serveur.IpAdr, serveur.Port + 4);
            }
            else { //old version
                syreTix.SClientUDP.SendString("*logout:" + Globals.AppParams.LocalIP, serveur.IpAdr, serveur.Port + 4);
            }
            System.Threading.Thread.Sleep(200);
            serverUdp.Close();
        }
        #endregion
    }
}
