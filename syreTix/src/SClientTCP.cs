using System;
using System.Net.Sockets;
using System.Text;

namespace syreTix
{
	public class EventArgsStringReceived : EventArgs
	{
		public string StringReceived;
		public Socket WorkSocket;

		public EventArgsStringReceived()
		{
			StringReceived = "";
			WorkSocket = null;
		}

		public EventArgsStringReceived(string aString)
		{
			StringReceived = aString;
			WorkSocket = null;
		}

		public EventArgsStringReceived(string aString, Socket aWorkSocket)
		{
			StringReceived = aString;
			WorkSocket = aWorkSocket;
		}
	}

	public class EventArgsBytesReceived : EventArgs
	{
		public byte[] BytesReceived;
		public Socket WorkSocket;

		public EventArgsBytesReceived()
		{
			WorkSocket = null;
			BytesReceived = new byte[0];
		}

		public EventArgsBytesReceived(byte[] bytes)
		{
			WorkSocket = null;
			BytesReceived = bytes;
		}

		public EventArgsBytesReceived(byte[] bytes, Socket aWorkSocket)
		{
			BytesReceived = bytes;
			WorkSocket = aWorkSocket;
		}
	}

	public class EventArgsSockError : EventArgs
	{
		public string Message;

		public EventArgsSockError(string aMessage)
		{
			Message = aMessage;
		}
	}

	public class EventArgsDataSent : EventArgs
	{
		public string SentString;
		public byte[] SentBytes;
		public Socket WorkSocket;

		public EventArgsDataSent(string aSentString, Socket aWorkSocket)
		{
			SentString = aSentString;
			SentBytes = new byte[0];
			WorkSocket = aWorkSocket;
		}

		public EventArgsDataSent(byte[] aSentBytes, Socket aWorkSocket)
		{
			SentString = "";
			SentBytes = aSentBytes;
			WorkSocket = aWorkSocket;
		}
	}

	/// <summary>
	/// SocketState is a RcvBuffer to transmit big messages by parts and a NetObject to handle any Object like a SslStream
	/// </summary>
	public class SocketState
	{
		/// <summary>
		/// Bytes only accumulate and are never cleared, so one SocketState gathers a single message
		/// across its parts.
		/// </summary>
		private System.Collections.Generic.List<byte> listBytes;
		public object NetObject;
		public byte[] RcvBuffer;

		public byte[] BytesReceived
		{
			get { return listBytes.ToArray(); }
		}

		public string StringReceived
		{
			get
			{
				// Decodes all accumulated bytes at once with the system ANSI code page, which must
				// match the sender's encoding.
				return Encoding.Default.GetString((listBytes.ToArray()));
			}
		}

		public SocketState(object aNetObject)
		{
			NetObject = aNetObject;
			listBytes = new System.Collections.Generic.List<byte>();
			RcvBuffer = new byte[0];
		}

		public void AddByteReceived()
		{
			// The whole RcvBuffer is appended, so it must hold exactly the bytes of the last read
			// before each call.
			listBytes.AddRange(RcvBuffer);
		}
	}

	/// <summary>
	/// SClientTCP is a Static client socket to send a string or a byte array to a distant TCP server.
	/// </summary>
	public static class SClientTCP
	{
		/// <summary>
		/// A non-null client marks a send in progress. The asynchronous overloads refuse to start
		/// until it is reset to null.
		/// </summary>
		private static TcpClient client = null;
		private static string stringToSend = null;
		private static byte[] bytesToSend = null;
		private static string fStringPrefix, fAdrIP;
		private static int fPort;
		private static bool fSendCompleted;

		public static event SockErrorHandler SockError;
		public static event DataSentHandler DataSent;

		/// <summary>
		/// The string to prefix every message to the distant server 
		/// Set StringPrefix to "GET " for a Web server
		/// Leave StringPrefix to "" if the distant server does not require it.
		/// </summary>
		public static string StringPrefix
		{
			get { return fStringPrefix; }
			set { fStringPrefix = value; }
		}

		/// <summary>
		/// The distant server's IP address
		/// </summary>
		public static string AdrIP
		{
			get { return fAdrIP; }
			set { fAdrIP = value; }
		}

		/// <summary>
		/// The distant server's TCP Port (80 for HTTP)
		/// </summary>
		public static int Port
		{
			get { return fPort; }
			set { fPort = value; }
		}

		/// <summary>
		/// Returns true when sending process is complete. You have to clear the value after reading it.
		/// </summary>
		public static bool SendCompleted
		{
			get
			{
				// Reading the value clears it, so only the first reader after a send sees true.
				bool x = fSendCompleted;
				fSendCompleted = false;
				return x;
			}
		}

		static SClientTCP()
		{
			// An empty address and port 0 are the unset values that the one-argument overloads
			// check for.
			fAdrIP = ""; fPort = 0;
			StringPrefix = "";
		}

		/// <summary>
		/// Sends a string synchonously and does not return until the message has been sent
		/// </summary>
		/// <param name="aString">The string to send</param>
		/// <param name="aIP">The IP Address of the remote server</param>
		/// <param name="aPort">The port of the remote server</param>
		/// <param name="aTimeout">The timeout of the http communication in milliseconds</param>
		/// <param name="errMsg">The text of the error while sending the message</param>
		/// <returns>0 if the message was correctly sent. If not, the error code is:
		/// 1: the remote client is not connected
		/// 2: there is an internal error</returns>
		public static int SendStringSync(string aString, string aIP, int aPort, int aTimeout, out string errMsg)
		{
			Byte[] DataToSend = null;
			errMsg = string.Empty;
			try
			{
				fSendCompleted = false;
				client = new TcpClient();
				client.Connect(aIP, aPort);
				// Returns 1 when Connect completes without an exception but the client is not
				// connected. Any exception returns 2.
				if (client.Connected)
				{
					NetworkStream ns = client.GetStream();
					// Encoding.Default is the machine's ANSI code page, so the bytes sent depend
					// on the local system setting.
					DataToSend = System.Text.Encoding.Default.GetBytes(aString);
					// aTimeout applies to the write only. No StringPrefix is added here, so
					// aString is sent as given.
					ns.WriteTimeout = aTimeout;
					ns.Write(DataToSend, 0, DataToSend.Length);
					ns.Close();
					client.Close();
					fSendCompleted = true;

					if (DataSent != null) { DataSent(client, new EventArgsDataSent(aString, client.Client)); }
					client = null;
					return 0;
				}
				client.Close();
				client = null;
				errMsg = string.Format("Error on SClientTCP.SendStringSync : client {0}:{1} not connected", aIP, aPort);
				return 1;
			}
			catch (Exception e)
			{
				client.Close();
				client = null;
				errMsg = string.Format("Error on SClientTCP.SendStringSync : {0}", (e.InnerException != null ? e.InnerException.Message : e.Message));
				return 2;
			}
		}

		/// <summary>
		/// Sends a string asynchonously adress and port must be set before
		/// </summary>
		/// <param name="aString">The string to send</param>
		/// <returns>Returns true if sending process can start</returns>
		public static bool SendString(string aString)
		{
			// Returns false without sending while a send is running or while AdrIP or Port is
			// unset.
			if (client == null && fAdrIP != "" && fPort != 0)
			{
				client = new TcpClient();
				stringToSend = StringPrefix + aString;
				Connexion();
				return true;
			}
			return false;
		}

		/// <summary>
		/// Sends a string asynchonously at the IP Address and port provided
		/// </summary>
		/// <param name="aString">The string to send</param>
		/// <param name="aIP">The IP Address of the remote server</param>
		/// <param name="aPort">The port of the remote server</param>
		/// <returns>Returns true if sending process can start</returns>
		public static bool SendString(string aString, string aIP, int aPort)
		{
			if (client == null)
			{
				// The address and port are kept, so later SendString or SendBytes calls without an
				// address reuse them.
				fAdrIP = aIP; fPort = aPort;
				client = new TcpClient();
				stringToSend = StringPrefix + aString;
				Connexion();
				return true;
			}
			return false;
		}

		/// <summary>
		/// Sends an arry of bytes asynchonously adress and port must be set before
		/// </summary>
		/// <param name="bytes">The array of bytes to send</param>
		/// <returns>Returns true if sending process can start</returns>
		public static bool SendBytes(byte[] bytes)
		{
			if (client == null && fAdrIP != "" && fPort != 0)
			{
				client = new TcpClient();
				bytesToSend = bytes;
				Connexion();
				return true;
			}
			return false;
		}

		/// <summary>
		/// Sends an array of bytes asynchonously at the IP Address and port provided
		/// </summary>
		/// <param name="bytes">The array of bytes to send</param>
		/// <param name="aIP">The IP Address of the remote server</param>
		/// <param name="aPort">The port of the remote server</param>
		/// <returns>Returns true if sending process can start</returns>
		public static bool SendBytes(byte[] bytes, string aIP, int aPort)
		{
			if (client == null)
			{
				fAdrIP = aIP; fPort = aPort;
				client = new TcpClient();
				bytesToSend = bytes;
				Connexion();
				return true;
			}
			return false;
		}


		private static void Connexion()
		{
			fSendCompleted = false;
			try
			{
				// client is passed as the async state, but the callbacks use the static field.
				client.BeginConnect(fAdrIP, fPort, new AsyncCallback(Client_connected), client);
			}
			catch (Exception e)
			{
				if (client.Connected && client.Client != null) { client.GetStream().Close(); }
				client.Close();
				client = null;
				if (SockError != null) { SockError(client, new EventArgsSockError("Error on SClientTCP.Connexion : " + e.Message)); }
			}
		}

		private static void Client_connected(IAsyncResult ar)
		{
			Byte[] DataToSend = null;
			try
			{
				client.EndConnect(ar);
				NetworkStream ns = client.GetStream();
				if (stringToSend != null) { DataToSend = System.Text.Encoding.Default.GetBytes(stringToSend); }
				// If both a string and bytes are pending, the bytes are sent because they are
				// assigned last.
				if (bytesToSend != null) { DataToSend = bytesToSend; }
				if (DataToSend != null)
				{
					// Write timeout of 5000 ms, set before the write starts.
					ns.WriteTimeout = 5000;
					ns.BeginWrite(DataToSend, 0, DataToSend.Length, new AsyncCallback(Send_complete), client);
				}
			}
			catch (Exception e)
			{
				if (client != null && client.Connected) { client.GetStream().Close(); }
				if (client != null) { client.Close(); }
				client = null; stringToSend = null; bytesToSend = null;
				if (SockError != null) { SockError(client, new EventArgsSockError("Error on SClientTCP.Client_connected : " + e.Message)); }
			}

		}

		private static void Send_complete(IAsyncResult ar)
		{
			try
			{
				client.GetStream().EndWrite(ar);
				client.GetStream().Close();
				fSendCompleted = true;

				if (stringToSend != null && DataSent != null) { DataSent(client, new EventArgsDataSent(stringToSend, client.Client)); stringToSend = null; }
				if (bytesToSend != null && DataSent != null) { DataSent(client, new EventArgsDataSent(bytesToSend, client.Client)); bytesToSend = null; }
			}
			catch (Exception e)
			{
				if (client != null && client.Connected) { client.GetStream().Close(); }
				if (SockError != null) { SockError(client, new EventArgsSockError("Error on SClientTCP.Send_complete : " + e.Message)); }
			}
			finally
			{
				// Runs on success and on error, so client is always released and the next
				// asynchronous send can start.
				stringToSend = null; bytesToSend = null;
				if (client != null) { client.Close(); client = null; }
			}
		}
	}
}
