/*
 * Declares delegate signatures for socket events: bytes received, data sent, socket errors and
 * strings received, each with a sender and typed arguments.
 */
using System.Net.Sockets;

namespace syreTix
{
    public delegate void BytesReceivedHandler(object sender, EventArgsBytesReceived e);
    public delegate void DataSentHandler(object sender, EventArgsDataSent e);
    public delegate void SockErrorHandler(object sender, EventArgsSockError e);
    public delegate void StringReceivedHandler(object sender, EventArgsStringReceived e);
}
