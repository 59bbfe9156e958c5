/*
 * Start binds a UDP client, stepping up the port on failure in multi-session mode as ServerTCP
 * does, and starts an asynchronous receive. Each completed receive re-arms the next one before
 * raising the datagram, decoded with the system default encoding, together with the client's
 * underlying socket. Errors are raised through SockError as text; Close disposes the client, which
 * ends the receive chain.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.Text;

namespace syreTix
{
    /// <summary>
    /// ServerUDP receives the datagrams of a DNC server on a local port and raises each one as a
    /// string. In multi-session mode the first free port from the given one upward is taken.
    /// </summary>
    public class ServerUDP
    {
        private UdpClient udpClient;
        private readonly bool fMultiSession;
        private readonly string fServerIp;
        private int fPort;

        public event StringReceivedHandler StringReceived;
        public event SockErrorHandler SockError;

        public int Port { get { return fPort; } }
        public string ServerIp { get { return fServerIp; } }

        public ServerUDP(int port, string serverIp, bool multiSession)
        {
            fPort = port;
            fServerIp = serverIp;
            fMultiSession = multiSession;
        }

        public void Start()
        {
            while (true)
            {
                try
                {
                    udpClient = new UdpClient(new IPEndPoint(IPAddress.Any, fPort));
                    break;
                }
                catch (SocketException e)
                {
                    // Reaching 65535 or a single-session failure leaves udpClient null, so Close
                    // later does nothing.
                    if (!fMultiSession || fPort >= IPEndPoint.MaxPort)
                    {
                        udpClient = null;
                        SockError?.Invoke(this, new EventArgsSockError("Error on ServerUDP.Start : " + e.Message));
                        return;
                    }
                    fPort++;
                }
            }
            udpClient.BeginReceive(Received, udpClient);
        }

        private void Received(IAsyncResult ar)
        {
            UdpClient client = (UdpClient)ar.AsyncState;
            byte[] bytes;
            IPEndPoint remote = null;
            try
            {
                // EndReceive fills remote with the sender's endpoint; the event does not carry it.
                bytes = client.EndReceive(ar, ref remote);
                // Re-armed before the event is raised, so a slow handler does not hold up the next
                // datagram and handlers may run on several threads at once.
                client.BeginReceive(Received, client);
            }
            catch (ObjectDisposedException)
            {
                // Raised when Close disposed the client while a receive was pending; the chain
                // ends quietly.
                return;
            }
            catch (Exception e)
            {
                SockError?.Invoke(this, new EventArgsSockError("Error on ServerUDP.Receive : " + e.Message));
                return;
            }
            StringReceived?.Invoke(this, new EventArgsStringReceived(Encoding.Default.GetString(bytes), client.Client));
        }

        public void Close()
        {
            if (udpClient != null)
            {
                udpClient.Close();
                udpClient = null;
            }
        }
    }
}
