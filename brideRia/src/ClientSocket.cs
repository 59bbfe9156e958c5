/*
 * Opens a TCP connection to a server given as an IP literal or a host name. It tries each resolved
 * address in turn and returns the first connected socket, or null with a reason in errMsg.
 */
using System;
using System.Net;
using System.Net.Sockets;

namespace brideRia
{
    public static class ClientSocket
    {
        public static Socket ConnectSocket(string server, int port, out string errMsg)
        {
            errMsg = String.Empty;
            Socket s = null;
            IPHostEntry hostEntry = new IPHostEntry();
            // addIp stays true only when server parses as an IP literal; that single address is
            // then used and DNS is skipped.
            bool addIp = true;
            try
            {
                IPAddress ip = IPAddress.Parse(server);
                hostEntry.AddressList = new IPAddress[] { ip };
            }
            catch (System.FormatException)
            {
                // get host adr
                addIp = false;
            }
            if (!addIp)
            {
                try
                {
                    hostEntry = Dns.GetHostEntry(server);
                }
                catch (SocketException ex)
                {
                    // A failed DNS lookup ends the call at once with s still null.
                    errMsg = String.Format("Socket exception: {0}", ex.Message);
                    return s;
                }
            }

            foreach (IPAddress address in hostEntry.AddressList)
            {
                IPEndPoint ipe = new IPEndPoint(address, port);
                Socket tempSocket = new Socket(ipe.AddressFamily, SocketType.Stream, ProtocolType.Tcp);
                try
                {
                    tempSocket.Connect(ipe);
                }
                catch (SocketException ex)
                {
                    // errMsg keeps only the most recent failure, and a later successful address
                    // does not clear it, so callers should test the returned socket rather than
                    // errMsg.
                    errMsg = String.Format("Socket exception: {0}", ex.Message);
                }

                if (tempSocket.Connected)
                {
                    s = tempSocket;
                    break;
                }
            }

            // null means every address failed or the address list was empty.
            return s;
        }
    }
}
