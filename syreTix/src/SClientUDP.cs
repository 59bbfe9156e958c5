using System;
using System.Net.Sockets;
using System.Text;

namespace syreTix
{
    #region Class SClientUDP

    public static class SClientUDP
    {
        /// <summary>
        /// Holds the prefixed text of the latest string send; overwritten on every call.
        /// </summary>
        static string stringToSend;

        /// <summary>
        /// Only one send runs at a time: a non-null client means a send is still in flight, and the
        /// send methods refuse to start another.
        /// </summary>
        private static UdpClient client;

        private static string fStringPrefix;
        private static string fAdrIP;
        private static int fPort;

        private static bool fSendCompleted;

        #region Event Handling

        #region SockError
        public static event SockErrorHandler SockError;

        #endregion

        #region DataSent
        public static event DataSentHandler DataSent;

        #endregion

        #endregion
               

        #region Properties

        #region StringPrefix property
        public static string StringPrefix
        {
            get
            {
                return (fStringPrefix);
            }
            set
            {
                fStringPrefix = value;
            }
        }

        #endregion

        #region AdrIP property
        public static string AdrIP
        {
            get
            {
                return (fAdrIP);
            }
            set
            {
                fAdrIP = value;
            }
        }

        #endregion

        #region Port property
        public static int Port
        {
            get
            {
                return (fPort);
            }
            set
            {
                fPort = value;
            }
        }

        #endregion

        #region SendCompleted property
        public static bool SendCompleted
        {
            get
            {
                bool st = fSendCompleted;
                // Reading clears the flag, so a true result is reported once per completed send
                // and a second read returns false.
                fSendCompleted = false;
                return (st);
            }
        }
        #endregion

        #endregion

        #region Constructor
        /// <summary>
        /// Initialize SClientUDP. IP Adress : "", Port = 0. 
        /// </summary>
        static SClientUDP()
        {
            // An empty address and port 0 mean "not configured"; the string overload without an
            // address checks for exactly these values.
            fAdrIP = "";
            fPort = 0;
            StringPrefix = "";
        }
        #endregion

        #region Public methods

        #region SendString

        /// <summary>
        /// Send string to defaulted  UDP server.
        /// </summary>
        /// <param name="aString">the string to send</param>
        /// <returns>sucess status</returns>
        public static bool SendString(string aString)
        {
            // Start a new session, if no actual session running
            if ((client == null) && (fAdrIP != "") && (fPort != 0))
            {
                client = new UdpClient();
                if (!Connect(fAdrIP, fPort))
                {
                    return (false);
                }
                stringToSend = StringPrefix + aString;
                // Encoding.Default is the machine's ANSI code page, so the bytes sent depend on
                // the system locale.
                byte[] sendbytes = Encoding.Default.GetBytes(stringToSend);
                client.BeginSend(sendbytes, sendbytes.Length, Send_complete, client);
                return (true);
            }
            else
            {
                return (false);
            }
        }

        /// <summary>
        /// Send string to the given UDP server.
        /// </summary>
        /// <param name="aString">the string to send</param>
        /// <param name="aIP">IP address</param>
        /// <param name="aPort">Port number</param>
        /// <returns>sucess status</returns>
        public static bool SendString(string aString, string aIP, int aPort)
        {
            // Start a new session, if no actual session running
            try
            {
                if (client == null)
                {
                    // Reset before starting so SendCompleted only reflects this send.
                    fSendCompleted = false;

                    client = new UdpClient();
                    client.Connect(aIP, aPort);
                    stringToSend = StringPrefix + aString;
                    byte[] sendbytes = Encoding.Default.GetBytes(stringToSend);
                    client.BeginSend(sendbytes, sendbytes.Length, Send_complete, client);
                    return (true);
                }
                else
                {
                    // Unlike the other overloads, a call made while a send is pending closes that
                    // client and drops it, so its callback may then fail and raise SockError.
                    client.Close();
                    client = null;
                    return (false);
                }
            }
            catch
            {
                // Connect throws on an unknown host or an out-of-range port; the half-built client
                // is discarded so later sends are not blocked.
                if (client != null)
                {
                    client.Close();
                }
                client = null;
                return (false);
            }
        }
        
        /// <summary>
        /// Send bytes to defaulted UDP server
        /// </summary>
        /// <param name="bytes">the array of byte to send</param>
        /// <returns>suceess status</returns>
        public static bool SendString(byte[] bytes)
        {
            // Start a new session, if no actual session running
            if (client == null)
            {
                fSendCompleted = false;
                client = new UdpClient();
                if (!Connect(fAdrIP, fPort))
                {
                    return (false);
                }
                client.BeginSend(bytes, bytes.Length, Send_complete, client);
                return (true);
            }

            return (false);
        }
      
        /// <summary>
        /// Send bytes to the given UDP server
        /// </summary>
        /// <param name="bytes">the array of byte to send</param>
        /// <param name="aIP">IP address</param>
        /// <param name="aPort">Port number</param>
        /// <returns>sucess status</returns>
        public static bool SendString(byte[] bytes, string aIP, int aPort)
        {
            // Start a new session, if no actual session running
            if (client == null)
            {
                fSendCompleted = false;
                client = new UdpClient();
                if (!Connect(aIP, aPort))
                {
                    return (false);
                }
                client.BeginSend(bytes, bytes.Length, Send_complete, client);
                return (true);
            }

            return (false);
        }

        #endregion

        #endregion

        #region Private methods

        #region Connect

        /// <summary>
        /// Connect the new client; on an unknown host or an out-of-range port, close and drop it so
        /// later sends are not blocked.
        /// </summary>
        /// <returns>sucess status</returns>
        private static bool Connect(string aIP, int aPort)
        {
            try
            {
                client.Connect(aIP, aPort);
                return (true);
            }
            catch
            {
                client.Close();
                client = null;
                return (false);
            }
        }

        #endregion

        #region Send_complete callback

        private static void Send_complete(IAsyncResult ar)
        {
            // The client of this send; the field may already hold a newer one if this send was dropped.
            UdpClient sender = (UdpClient)ar.AsyncState;
            try
            {
                // Any exception from ending or closing the send is reported through SockError
                // instead of escaping the callback thread.
                sender.EndSend(ar);
                sender.Close();
                fSendCompleted = true;

                if (DataSent != null)
                {
                    // The client is already closed at this point, so handlers receive a closed
                    // client and its closed socket.
                    DataSent(sender, new EventArgsDataSent("", sender.Client));
                }
            }
            catch (Exception e)
            {
                if (SockError != null)
                {
                    SockError(sender, new EventArgsSockError("Error on SClientUDP.Send_complete : "
                        + e.Message));
                }
            }
            finally
            {
                // Clearing the client here, on success or failure, is what lets the next send
                // start; a dropped send leaves the newer client alone.
                if (client == sender)
                {
                    client.Close();
                    client = null;
                }
            }
        }

        #endregion

        #endregion      
    }

    #endregion
}
