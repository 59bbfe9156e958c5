using System;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace syreTix
{
    /// <summary>
    /// ClientTCP sends strings to one TCP server (connect, write, close); any socket error is
    /// raised by SockError.
    /// </summary>
    public class ClientTCP
    {
        private readonly string fAdrIP;
        private readonly int fPort;

        public event SockErrorHandler SockError;
        public event DataSentHandler DataSent;

        public ClientTCP(string adrIP, int port)
        {
            fAdrIP = adrIP;
            fPort = port;
        }

        /// <summary>
        /// Sends aString; with async true the send runs on a pool thread and the call returns at once.
        /// </summary>
        public void SendString(string aString, bool async)
        {
            if (async)
                ThreadPool.QueueUserWorkItem(state => Send(aString));
            else
                Send(aString);
        }

        private void Send(string aString)
        {
            try
            {
                using (TcpClient client = new TcpClient())
                {
                    client.Connect(fAdrIP, fPort);
                    byte[] bytes = Encoding.Default.GetBytes(aString);
                    client.GetStream().Write(bytes, 0, bytes.Length);
                    DataSent?.Invoke(this, new EventArgsDataSent(aString, client.Client));
                }
            }
            catch (Exception e)
            {
                SockError?.Invoke(this, new EventArgsSockError("Error on ClientTCP.SendString : " + e.Message));
            }
        }
    }
}
