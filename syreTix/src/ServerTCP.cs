/*
 * Start binds a listener, moving to the next port on failure in multi-session mode, and begins an
 * asynchronous accept. Each accepted connection re-arms the accept first, then reads its bytes
 * into one string decoded with the system default encoding. Binding, accept and read errors go out
 * through SockError as text; Close stops the listener, which ends the accept chain.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Text;

namespace syreTix
{
    /// <summary>
    /// ServerTCP listens on a TCP port; each connection carries one message, read until the peer
    /// closes or stops sending, then raised with its socket (the handler closes it).
    /// In multi-session mode the first free port from the given one upward is taken, so several
    /// sessions on one machine each get their own port (Port tells which).
    /// </summary>
    public class ServerTCP
    {
        private TcpListener listener;
        private readonly bool fMultiSession;
        private int fPort;

        public event StringReceivedHandler StringReceived;
        public event SockErrorHandler SockError;

        public int Port { get { return fPort; } }

        public ServerTCP(int port, bool multiSession)
        {
            fPort = port;
            fMultiSession = multiSession;
        }

        public void Start(int backlog)
        {
            while (true)
            {
                try
                {
                    listener = new TcpListener(IPAddress.Any, fPort);
                    listener.Start(backlog);
                    break;
                }
                catch (SocketException e)
                {
                    // Example: with port 5000 taken in multi-session mode, the loop tries 5001,
                    // 5002 and so on up to 65535; in single-session mode the first failure is
                    // reported and Start returns with no listener.
                    if (!fMultiSession || fPort >= IPEndPoint.MaxPort)
                    {
                        listener = null;
                        OnSockError("Error on ServerTCP.Start : " + e.Message);
                        return;
                    }
                    fPort++;
                }
            }
            listener.BeginAcceptSocket(Accepted, listener);
        }

        private void Accepted(IAsyncResult ar)
        {
            TcpListener aListener = (TcpListener)ar.AsyncState;
            Socket socket;
            try
            {
                socket = aListener.EndAcceptSocket(ar);
                aListener.BeginAcceptSocket(Accepted, aListener);
            }
            catch (ObjectDisposedException)
            {
                // Raised when Close has stopped the listener while an accept was pending; the
                // chain ends quietly.
                return;
            }
            catch (Exception e)
            {
                OnSockError("Error on ServerTCP.Accept : " + e.Message);
                return;
            }
            try
            {
                List<byte> bytes = new List<byte>();
                byte[] buffer = new byte[8192];
                socket.ReceiveTimeout = 5000;
                int n;
                while ((n = socket.Receive(buffer)) > 0)
                {
                    bytes.AddRange(new ArraySegment<byte>(buffer, 0, n));
                    // Ends the message when nothing is buffered and no data arrives within 0.2 s
                    // (the Poll time is in microseconds). A peer close also ends the loop, because
                    // Receive then returns 0. A silence longer than 5 s inside Receive throws.
                    if (socket.Available == 0 && !socket.Poll(200000, SelectMode.SelectRead))
                        break;
                }
                StringReceived?.Invoke(this, new EventArgsStringReceived(Encoding.Default.GetString(bytes.ToArray()), socket));
            }
            catch (Exception e)
            {
                // Also reached when a StringReceived handler throws, since the event is raised
                // inside this try.
                socket.Close();
                OnSockError("Error on ServerTCP.Receive : " + e.Message);
            }
        }

        private void OnSockError(string message)
        {
            SockError?.Invoke(this, new EventArgsSockError(message));
        }

        public void Close()
        {
            if (listener != null)
            {
                listener.Stop();
                listener = null;
            }
        }
    }
}
