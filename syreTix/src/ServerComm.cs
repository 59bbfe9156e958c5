/*
 * Sends one command per TCP connection to a server and returns its reply. Either SendCommand
 * overload calls TrtmtCommand. It opens a new TcpClient, writes the text built by CreateMessage,
 * and reads until the reply is complete. It then hands the text to ParseResponse, which turns it
 * into a success flag, an error message and the reply lines. Lines on the wire end with ENDLINE.
 * The only state kept between calls is the address, port and timeout set in the constructor.
 */
using System;
using System.Net.Sockets;
using System.Xml.Serialization;
using System.IO;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
namespace syreTix
{
    /// <summary>
    /// Utilisé pour communiquer avec le serveur iCAMpro SERV
    /// . locaux ou distants
    /// . en mode lecture et écriture
    /// . possibilité de modifier un loc à partir d'un prg en local
    /// </summary>
    public class ServerComm
    {
        /// <summary>
        /// Every message starts with BEGINMSG and ends with ENDMSG, and every reply starts with
        /// BEGINRESP and ends with ENDRESP. Each line ends with ENDLINE, and ENDPART separates the
        /// parts of an ADDOBJTOOBJ payload.
        /// </summary>
        public const string BEGINMSG     = "%BEGIN_MSG";
        public const string ENDMSG       = "%END_MSG";
        public const string BEGINRESP    = "%BEGIN_RESP";
        public const string ENDRESP      = "%END_RESP";
        public const string OK           = "%OK";
        public const string KO           = "%KO";
        public const string ENDLINE      = "%\n";
        public const string ENDPART      = "%\t";

        /// <summary>
        /// Command type codes, sent as the third line of a message; CreateMessage chooses how to
        /// build the payload from them.
        /// </summary>
        public const string SQL             = "%SQL";
        public const string SQLNOREFRESH    = "%SQLNOREFRESH";
        public const string ADDOBJ          = "%ADDOBJ";
        public const string ADDOBJTOOBJ     = "%ADDOBJTOOBJ";
        public const string DELOBJ          = "%DELOBJ";
        public const string MODIFOBJ        = "%MODIFOBJ";
        public const string CREATETABLE     = "%CREATETABLE";
        public const string DNCMOVE         = "%DNCMOVE";
        public const string DNCCOPY         = "%DNCCOPY";
        public const string DNCDELETE       = "%DNCDELETE";
        public const string MMSCST          = "%MMSCST";
        public const string SMTPCST         = "%SMTPCST";
        public const string SMTPSEND        = "%SMTPSEND";
        public const string SMSMAILSEND     = "%SMSMAILSEND";
        public const string GETTEAM         = "%GETTEAM";
        //Commande envoyé au client TERM pour qu'il exécute 1 commande
        public const string CLIENTCOMMAND   = "%CLIENTCOMMAND";
        private string srvIp;
        private int srvPort;
        private int timeout;

        /// <summary>
        /// The timeout is applied to both sending and receiving, in milliseconds as TcpClient
        /// expects; no connection is opened here.
        /// </summary>
        public ServerComm(string serverIp, int serverPort, int sendTimeout)
        {
            this.srvIp      = serverIp;
            this.srvPort    = serverPort;
            this.timeout    = sendTimeout;
        }
        /// <summary>
        /// Same as the other overload, but the reply lines are discarded.
        /// </summary>
        public bool SendCommand(DbName dbName, string commandeType, object commande, out string errMsg)
        {
            string[] messages;
            return this.TrtmtCommand(dbName, commandeType, commande, out errMsg, out messages);
        }
        public bool SendCommand(DbName dbName, string commandeType, object commande, out string errMsg, out string[] messages)
        {
            return this.TrtmtCommand(dbName, commandeType, commande, out errMsg, out messages);
        }

        /// <summary>
        /// Returns true only when the server answers with OK. Any exception, such as a refused
        /// connection, a timeout or a bad cast of commande, is caught and turned into false with an
        /// errMsg prefixed by the method name.
        /// </summary>
        private bool TrtmtCommand(DbName dbName, string commandeType, object commande, out string errMsg, out string[] messages)
        {
            NetworkStream ns;
            TcpClient service = new TcpClient();
            StringBuilder response = new StringBuilder();
            bool RetourCommand = false;
            // Assigned first so the out parameter holds an empty array even when an exception
            // skips ParseResponse.
            messages = new string[0];

            // Timeouts must be set before Connect so they apply to the write and reads below; a
            // read that times out throws and lands in the catch.
            service.ReceiveTimeout = timeout;
            service.SendTimeout = timeout;
            try
            {
                service.Connect(srvIp, srvPort);
                ns = service.GetStream();
                // The reply is decoded below with the same Encoding.Default.
                byte[] message = System.Text.Encoding.Default.GetBytes(CreateMessage(dbName, commandeType, commande));
                ns.Write(message, 0, message.Length);
                //
                //on attend la réponse du serveur
                byte[] readData = new Byte[512];
                if (service.Connected)
                {
                    // Reading goes on until the reply ends with ENDRESP and ENDLINE or the server
                    // closes the connection, so a reply arriving in several packets is read whole.
                    int NoOfBytes;
                    do
                    {
                        NoOfBytes = ns.Read(readData, 0, readData.Length);
                        response.Append(System.Text.Encoding.Default.GetString(readData, 0, NoOfBytes));
                    }
                    while (NoOfBytes > 0 && !response.ToString().EndsWith(ServerComm.ENDRESP + ServerComm.ENDLINE));
                }
                // Closed before parsing. If the server closed early, ParseResponse receives the
                // partial text, returns false and leaves errMsg empty.
                service.Close();
                RetourCommand = ParseResponse(response.ToString(), out errMsg, out messages);

            }
            catch (Exception e)
            {
                errMsg = "Error in ServerComm.SendCommand : " + e.Message;
                RetourCommand = false;
            }
            return RetourCommand;
        }

        /// <summary>
        /// Builds the framed text. For example, a DbName whose value is 3 with GETTEAM and payload
        /// "x" gives "%BEGIN_MSG%\n3%\n%GETTEAM%\nx%\n%END_MSG%\n". A type with no case here leaves
        /// the payload line empty.
        /// </summary>
        private string CreateMessage(DbName dbName, string commandeType, object commande)
        {
            string payload = "";
            StringBuilder message = new StringBuilder();
            switch (commandeType)
            {
                case SQL:
                    payload = SerializeObject(commande);
                    break;
                case SQLNOREFRESH:
                    payload = SerializeObject(commande);
                    break;
                case ADDOBJ:
                    payload = SerializeObject(commande);
                    break;
                case ADDOBJTOOBJ:
                    // commande must be an object[] with at least three elements; fewer throws, and
                    // TrtmtCommand reports the error.
                    object[] obj = (object[])commande;
                    payload = SerializeObject(obj[0]) + ENDPART + SerializeObject(obj[1]) + ENDPART + SerializeObject(obj[2]);
                    break;
                case DELOBJ:
                    payload = SerializeObject(commande);
                    break;
                case MODIFOBJ:
                    payload = SerializeObject(commande);
                    break;
                case CREATETABLE:
                    // String commands are sent as is; a non-string commande throws
                    // InvalidCastException.
                    payload = (string)commande;
                    break;
                case DNCMOVE:
                    payload = (string)commande;
                    break;
                case DNCCOPY:
                    payload = (string)commande;
                    break;
                case DNCDELETE:
                    payload = (string)commande;
                    break;
                case SMTPCST:
                    payload = (string)commande;
                    break;
                case SMTPSEND:
                    payload = (string)commande;
                    break;
                case SMSMAILSEND:
                    payload = (string)commande;
                    break;
                case GETTEAM:
                    payload = (string)commande;
                    break;
                case CLIENTCOMMAND:
                    payload = (string)commande;
                    break;
            }

            message.Append(BEGINMSG);
            message.Append(ENDLINE);
            // The database is sent as the enum's integer value, not its name.
            message.Append(((int)dbName).ToString());
            message.Append(ENDLINE);
            message.Append(commandeType);
            message.Append(ENDLINE);
            message.Append(payload);
            message.Append(ENDLINE);
            message.Append(ENDMSG);
            message.Append(ENDLINE);

            return message.ToString();
        }

        /// <summary>
        /// Both framing checks must pass; otherwise it returns false with an empty errMsg. Example:
        /// "%BEGIN_RESP%\n%OK%\na%\nb%\n%END_RESP%\n" splits into "%BEGIN_RESP", "%OK", "a", "b",
        /// "%END_RESP" and a trailing "", which gives true with messages "a" and "b".
        /// </summary>
        private bool ParseResponse(string response, out string errMsg, out string[] messages)
        {
            bool ok = false;
            string[] part;
            List<string> lstTabMsg = new List<string>();
            messages = new string[0];
            errMsg = "";
            if (response.StartsWith(ServerComm.BEGINRESP) && response.EndsWith(ServerComm.ENDRESP + ServerComm.ENDLINE))
            {
                part = response.Split(new string[] { ServerComm.ENDLINE }, StringSplitOptions.None);
                //test du résultat
                if (part.Length > 1)
                {
                    // A status line that is neither OK nor KO leaves ok false and errMsg empty.
                    switch (part[1])
                    {
                        case ServerComm.OK:
                            ok = true;
                            // Stopping at ENDRESP keeps the closing marker and the empty piece
                            // after the last ENDLINE out of the messages.
                            for (int i = 2; i < part.Length && !part[i].Equals(ServerComm.ENDRESP); i++)
                            {
                                lstTabMsg.Add(part[i]);
                            }
                            messages = lstTabMsg.ToArray();

                            break;
                        case ServerComm.KO:
                            // On KO, the line right after the status is used as the error text.
                            if (part.Length <= 2)
                                errMsg = "Error message not defined !";
                            else
                                errMsg = part[2];
                            break;
                    }
                }
                else
                    errMsg = "Error parsing server response : no server response !";
            }
            return ok;
        }

        /// <summary>
        /// Serializes the object with XmlSerializer for its runtime type and returns it as text
        /// decoded with Encoding.Default. A null object or a type XmlSerializer cannot handle
        /// throws, and TrtmtCommand catches it.
        /// </summary>
        private string SerializeObject(object aObject)
        {
            string strSerializedObject;
            using (MemoryStream memoryStream = new MemoryStream())
            {
                XmlSerializer xmlSer = new XmlSerializer(aObject.GetType());
                xmlSer.Serialize(memoryStream, aObject);
                strSerializedObject = System.Text.Encoding.Default.GetString(memoryStream.ToArray());
            }
            return strSerializedObject;
        }


    }

}
