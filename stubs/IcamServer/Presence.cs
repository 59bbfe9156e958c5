// Stand-in for the plant server: the login port (SERVERLOGINPORT) that keeps the list of clients
// from their "alive[:port]" / "login[:port]" / "logout[:port]" messages, and the notification
// of every client on its message port (SERVERMSGPORT, or the port it reported) after a write.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace IcamServerStandIn
{
    static class Presence
    {
        static readonly List<IPEndPoint> clients = new List<IPEndPoint>();

        public static void Start(int port)
        {
            Listen(port, "Login port", Handle);
        }

        /// <summary>Accepts connections on the port and handles each on the thread pool.</summary>
        public static void Listen(int port, string what, Action<TcpClient> handle)
        {
            TcpListener l = new TcpListener(IPAddress.Any, port);
            l.Start();
            Log.Write(what + " " + port);
            new Thread(() =>
            {
                while (true)
                {
                    TcpClient c = l.AcceptTcpClient();
                    ThreadPool.QueueUserWorkItem(_ => { try { handle(c); } catch (Exception ex) { Log.Write(what + ": " + ex.Message); } });
                }
            }) { IsBackground = true }.Start();
        }

        /// <summary>Reads one message: the sender writes it and closes.</summary>
        public static string ReadToClose(TcpClient c)
        {
            c.ReceiveTimeout = 5000;
            var ms = new MemoryStream();
            byte[] buf = new byte[4096];
            try
            {
                NetworkStream ns = c.GetStream();
                int n;
                while ((n = ns.Read(buf, 0, buf.Length)) > 0) ms.Write(buf, 0, n);
            }
            catch (Exception) { }
            return Encoding.Default.GetString(ms.ToArray());
        }

        static void Handle(TcpClient c)
        {
            using (c)
            {
                IPAddress ip = ((IPEndPoint)c.Client.RemoteEndPoint).Address;
                string msg = ReadToClose(c).Trim();
                string[] f = msg.Split(':');
                int port = f.Length > 1 && int.TryParse(f[1], out int p) ? p : Settings.Int("SERVERMSGPORT", 0);
                IPEndPoint ep = new IPEndPoint(ip, port);
                lock (clients)
                {
                    if (f[0] == "alive" || f[0] == "login")
                    {
                        if (!clients.Contains(ep)) { clients.Add(ep); Log.Write("Client " + ep + " logged in"); }
                    }
                    else if (f[0] == "logout")
                    {
                        clients.Remove(ep);
                        Log.Write("Client " + ep + " logged out");
                    }
                    else Log.Write("Login port: unknown message '" + msg + "' from " + ip);
                }
            }
        }

        /// <summary>Sends the code (dbchanged, comdbchanged, ...) to every client; one that cannot be reached is dropped.</summary>
        public static void Notify(string code)
        {
            IPEndPoint[] list;
            lock (clients) list = clients.ToArray();
            foreach (IPEndPoint ep in list)
            {
                try
                {
                    using (TcpClient c = new TcpClient())
                    {
                        if (!c.ConnectAsync(ep.Address, ep.Port).Wait(3000)) throw new TimeoutException("connect timeout");
                        byte[] b = Encoding.Default.GetBytes(code);
                        c.GetStream().Write(b, 0, b.Length);
                    }
                    Log.Write("Sent " + code + " to " + ep);
                }
                catch (Exception ex)
                {
                    lock (clients) clients.Remove(ep);
                    Log.Write("Client " + ep + " dropped: " + (ex.InnerException ?? ex).Message);
                }
            }
        }
    }
}
