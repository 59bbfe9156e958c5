/*
 * Keeps this client registered with a remote server over TCP and passes on its change
 * notifications. The constructor starts a local listener, then sends an alive message to the
 * server's login port immediately and on every timer tick. A received string that ends with the
 * database-changed marker raises RefreshMessage, and one that starts with "alive" gets an
 * immediate alive reply. In multi-session mode each outgoing message carries the local listener's
 * port after a colon. Dispose sends a logout, then closes the listener and stops the timer.
 */
using System;
using syreTix;

namespace brideRia
{
    public class IcamnetServerComm : IDisposable
    {

        public delegate void RefreshMessageHandler(string code);
        public event RefreshMessageHandler RefreshMessage;

        private ServerTCP serveur;
        private System.Timers.Timer aliveTimer;

        /// <summary>
        /// Serveur système
        /// </summary>
        public IcamnetServerComm()
        {
            serveur = new ServerTCP(Globals.AppParams.ServerMsgPort, Globals.AppParams.MultiSessionMode);
            serveur.SockError += new SockErrorHandler(serveur_SockError);
            serveur.StringReceived += new StringReceivedHandler(serveur_StringReceived);
            serveur.Start(1);
            // System.Timers.Timer reads AliveInterval as milliseconds and raises Elapsed on a
            // thread-pool thread, not on the thread that built this object.
            aliveTimer = new System.Timers.Timer(Globals.AppParams.AliveInterval);
            aliveTimer.Elapsed += new System.Timers.ElapsedEventHandler(aliveTimer_Elapsed);
            aliveTimer.Start();
            // The first alive message goes out at once instead of after one full interval.
            SendAlive();
        }

        private void aliveTimer_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
        {
            SendAlive();
        }

        private void serveur_StringReceived(object sender, EventArgsStringReceived e)
        {
            // The two checks are independent, so a string that both starts with "alive" and ends
            // with the marker raises the event and also gets a reply. The received socket is
            // closed after handling, whatever the message was.
            if (e.StringReceived.EndsWith(VIcamNetPlugin.DBCHANGED))
                OnRefreshMessage(e.StringReceived);

            if (e.StringReceived.StartsWith("alive"))
                SendAlive();

            e.WorkSocket.Close();
        }
        private void SendLogin()
        {
            String data = "login";
            if (Globals.AppParams.MultiSessionMode)
                data += String.Format(":{0}", serveur.Port);

            SClientTCP.SendString(data, Globals.AppParams.ServerIp, Globals.AppParams.ServerLoginPort);
        }
        /// <summary>
        /// Example: with MultiSessionMode on and the listener on port 5000, the message sent is
        /// "alive:5000"; with the mode off it is just "alive".
        /// </summary>
        private void SendAlive()
        {
            String data = "alive";
            if (Globals.AppParams.MultiSessionMode)
                data += String.Format(":{0}", serveur.Port);

            SClientTCP.SendString(data, Globals.AppParams.ServerIp, Globals.AppParams.ServerLoginPort);
        }

        private void SendLogout()
        {
            String data = "logout";
            if (Globals.AppParams.MultiSessionMode)
                data += String.Format(":{0}", serveur.Port);

            SClientTCP.SendString(data, Globals.AppParams.ServerIp, Globals.AppParams.ServerLoginPort);
        }

        private void OnRefreshMessage(String code)
        {
            // The null check keeps a message with no subscribers from throwing.
            if (RefreshMessage != null)
                RefreshMessage(code);
        }

        private void serveur_SockError(object sender, EventArgsSockError e)
        {
            Globals.LogSystem.WriteLog("Socket error for IcamnetServerComm.server : " + e.Message, true);
        }

        #region IDisposable Membres

        public void Dispose()
        {
            // The logout goes out while the listener is still open, and the timer stops last.
            if (serveur != null)
            {
                SendLogout();
                serveur.Close();
                aliveTimer.Stop();
            }
        }

        #endregion
    }
}
