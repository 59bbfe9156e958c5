/*
 * Tests for the syreTix library, covering ini files, language files, the dncnet.ini machine lists,
 * directory enumeration, log trimming, and the TCP/UDP client and server classes over loopback.
 * The file tests work in a private temp directory that each test instance creates and deletes. The
 * socket tests bind listeners to port 0 so the OS picks the port. FreePort picks a port the same
 * way and releases it for classes that open the port themselves. SClientUDP keeps its address,
 * port and event handlers in static members, so tests that change them restore them in finally
 * blocks.
 */
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using syreTix;
using Xunit;

namespace syreTix.Tests
{
    /// <summary>
    /// xUnit builds a new instance for every test, so each test gets its own empty directory, and
    /// Dispose removes it with all its files.
    /// </summary>
    public class IniAndLanguageTests : IDisposable
    {
        /// <summary>
        /// The "N" format gives 32 hex digits without hyphens, so concurrent runs never share a
        /// directory name.
        /// </summary>
        private readonly string dir = Path.Combine(Path.GetTempPath(), "syretix-" + Guid.NewGuid().ToString("N"));

        public IniAndLanguageTests() { Directory.CreateDirectory(dir); }
        public void Dispose() { Directory.Delete(dir, true); }

        [Fact]
        public void Init_ReadsValuesAndRewritesTheFile()
        {
            string path = Path.Combine(dir, "app.ini");
            // The lower-case key and the trailing "# the server" check two things: SERVERIP is
            // found whatever its case, and the comment is cut from the value. PORTS splits on
            // commas into three strings.
            File.WriteAllText(path, "serverip=10.0.0.1 # the server\nPORTS=1,2,3\n");
            // The value set here is visible to the second instance once this using block ends, so
            // by then the change has been written to the file.
            using (Init init = new Init(path, false, false))
            {
                init.GetParamValue("SERVERIP", out string ip);
                init.GetParamValue("PORTS", out string[] ports);
                Assert.Equal("10.0.0.1", ip);
                Assert.Equal(new[] { "1", "2", "3" }, ports);
                init.SetParamValue("SERVERIP", "127.0.0.1");
            }
            using (Init reread = new Init(path, true, false))
            {
                reread.GetParamValue("SERVERIP", out string ip);
                Assert.Equal("127.0.0.1", ip);
                // A missing key gives false from TryGetParamValue, while GetParamValue throws for
                // the same key.
                Assert.False(reread.TryGetParamValue("MISSING", out string missing));
                Assert.ThrowsAny<Exception>(() => reread.GetParamValue("MISSING", out string none));
            }
        }

        [Fact]
        public void Init_RefusesASecondWritableInstanceOnOneFile()
        {
            string path = Path.Combine(dir, "locked.ini");
            File.WriteAllText(path, "A=1\n");
            using (new Init(path, false, false))
            {
                // While the first instance opened with false is alive, a second one with false
                // throws. One opened with true still opens the file and reads it.
                Assert.ThrowsAny<Exception>(() => new Init(path, false, false));
                using (Init readOnly = new Init(path, true, false))
                    Assert.True(readOnly.ParamExists("A"));
            }
        }

        [Fact]
        public void Language_ReplacesValuesInTheChosenColumnAndMarksMissingIds()
        {
            string path = Path.Combine(dir, "app.lng");
            // Each line holds two columns split by '|'. "E" selects the second column and "F" the
            // first. "@0" and "@1" are replaced by the parameters in order. Keys match whatever
            // their case, since MSG_1 finds msg_1.
            File.WriteAllText(path, "# comment\nmsg_1=Fichier @0 copié dans @1|File @0 copied to @1\nonlyFrench=Seul\n");
            Language language = new Language(path, "E");
            Assert.Equal(LangDef.English, language.Lang);
            Assert.Equal("File a.iso copied to M1", language.GetMsg("MSG_1", "a.iso", "M1"));
            // A line with a single column returns that column even when English is selected.
            Assert.Equal("Seul", language.GetMsg("onlyFrench"));
            Assert.Equal("@unknown", language.GetMsg("unknown"));
            // a missing key keeps its parameters (a log line still carries the reason)
            Assert.Equal("@unknown a.iso M1", language.GetMsg("unknown", "a.iso", "M1"));
            // After ResetLanguage("F"), the same instance reads the first column.
            language.ResetLanguage("F");
            Assert.Equal("Fichier a.iso copié dans M1", language.GetMsg("msg_1", "a.iso", "M1"));
        }

        [Fact]
        public void DncnetInit_ListsMachinesGroupsAndCommonPots()
        {
            string path = Path.Combine(dir, "dncnet.ini");
            // Lines starting with '-' open a group, and each machine belongs to the last group
            // line above it, so M2 is in "Atelier B". M1 has two lines but the DNC list holds it
            // once. PARAM and POT1 are not listed as DNC machines.
            File.WriteAllText(path, "PARAM=1,5000\n-Atelier A\nM1=M1 COM1,3.1.0.1,a,b,c,d,IM\nM1=x,3.1.0.1,a,b,c,d,e,MD3\nPOT1=pot,0.0.0.1\n-Atelier B\nM2=M2,3.2.0.1\n");
            DncnetInit ini = new DncnetInit(path);
            Assert.Equal(new[] { "M1", "M2" }, ini.GetMachines(TypeLine.Dnc).OrderBy(m => m).ToArray());
            Assert.Equal(new[] { "M1" }, ini.GetMachines(TypeLine.Mde).ToArray());
            Assert.Equal(new[] { "M1" }, ini.GetMD3Machines().ToArray());
            Assert.Equal(new[] { "POT1" }, ini.GetPotsCommuns().ToArray());
            Assert.Equal("Atelier B", ini.GetGroupMachine("M2"));
            // Field 0 is the text before the first comma, with its inner space kept.
            Assert.Equal("M1 COM1", ini.GetParamMachineValue(TypeLine.Dnc, "M1", 0));
            Assert.Equal("", ini.GetGroupMachine("unknown"));
        }

        [Fact]
        public void FastDirectoryEnumerator_FiltersByPatternAndExtension()
        {
            // Each file's content is its own name, so every file is 8 bytes long.
            foreach (string name in new[] { "P1_a.jpg", "P1_b.PNG", "P1_c.txt", "P2_a.jpg" })
                File.WriteAllText(Path.Combine(dir, name), name);
            Assert.Equal(4, FastDirectoryEnumerator.EnumerateFiles(dir).Count());
            // Extensions match with or without a leading dot and in any case, so ".png" finds
            // P1_b.PNG. P1_c.txt matches the pattern but fails the extension filter.
            var images = FastDirectoryEnumerator.EnumerateFiles(dir, "P1_*", new[] { "jpg", ".png" }).Select(f => f.Name).OrderBy(n => n).ToArray();
            Assert.Equal(new[] { "P1_a.jpg", "P1_b.PNG" }, images);
            FileData data = FastDirectoryEnumerator.EnumerateFiles(dir, "P2_*").Single();
            Assert.Equal(Path.Combine(dir, "P2_a.jpg"), data.Path);
            // 8 is the length of the text "P2_a.jpg" written into the file.
            Assert.Equal(8, data.Size);
        }

        [Fact]
        public void LogSystem_WriteLog_ReturnsFalseWhileAFullLogIsLocked_AndTrimsItAfterwards()
        {
            string path = Path.Combine(dir, "app.log");
            // The log starts at 3 KB. After the lock is released, one successful write leaves it
            // under 2 KB, so the trim happens on that write.
            File.WriteAllText(path, new string('x', 3 * 1024));
            LogSystem log = new LogSystem(path, 1, 2);
            // FileShare.None holds an exclusive handle. Both WriteLog overloads, one with an
            // explicit path and one with the log's own path, then return false instead of
            // throwing.
            using (new FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.None))
            {
                Assert.False(log.WriteLog(path, "held", false));
                Assert.False(log.WriteLog("held", false));
            }
            Assert.True(log.WriteLog("free", false));
            Assert.True(new FileInfo(path).Length < 2 * 1024);
        }
    }

    public class SocketTests
    {
        private static int FreePort()
        {
            // Port 0 lets the OS choose a free port. The listener is stopped at once so the caller
            // can bind that port itself.
            TcpListener l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        /// <summary>Answers one command with the given reply and returns what it received.</summary>
        private static Thread Answer(TcpListener listener, string reply, StringBuilder received)
        {
            // The thread keeps reading until the text ends with the end marker, because a command
            // can arrive over several reads. Only then does it write the reply, and the using
            // block closes the connection.
            Thread t = new Thread(() =>
            {
                using (TcpClient client = listener.AcceptTcpClient())
                {
                    NetworkStream ns = client.GetStream();
                    byte[] buffer = new byte[4096];
                    while (!received.ToString().EndsWith("%END_MSG%\n"))
                        received.Append(Encoding.Default.GetString(buffer, 0, ns.Read(buffer, 0, buffer.Length)));
                    byte[] bytes = Encoding.Default.GetBytes(reply);
                    ns.Write(bytes, 0, bytes.Length);
                }
            });
            t.Start();
            return t;
        }

        [Fact]
        public void ServerComm_FramesTheCommandAndReadsOkAndKoReplies()
        {
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            ServerComm comm = new ServerComm("127.0.0.1", port, 5000);
            try
            {
                StringBuilder received = new StringBuilder();
                Thread t = Answer(listener, "%BEGIN_RESP%\n%OK%\n42%\n%END_RESP%\n", received);
                Assert.True(comm.SendCommand(DbName.None, ServerComm.CLIENTCOMMAND, "MKDIR%\tC:\\x", out string err, out string[] messages));
                t.Join();
                Assert.Equal("%BEGIN_MSG%\n4%\n%CLIENTCOMMAND%\nMKDIR%\tC:\\x%\n%END_MSG%\n", received.ToString());
                Assert.Equal(new[] { "42" }, messages);

                // A "%KO%" reply makes SendCommand return false and puts the next line, without
                // its trailing percent, into err.
                t = Answer(listener, "%BEGIN_RESP%\n%KO%\ntable missing%\n%END_RESP%\n", new StringBuilder());
                Assert.False(comm.SendCommand(DbName.IcamNet, ServerComm.DNCDELETE, "a.iso", out err));
                t.Join();
                Assert.Equal("table missing", err);

                // A reply with no frame markers also returns false.
                t = Answer(listener, "garbage", new StringBuilder());
                Assert.False(comm.SendCommand(DbName.IcamNet, ServerComm.DNCDELETE, "a.iso", out err));
                t.Join();
            }
            finally { listener.Stop(); }
            // Once the listener has stopped, the connection is refused. SendCommand reports this
            // through err with this prefix instead of throwing.
            Assert.False(comm.SendCommand(DbName.IcamNet, ServerComm.DNCDELETE, "a.iso", out string refused));
            Assert.StartsWith("Error in ServerComm.SendCommand", refused);
        }

        [Fact]
        public void ServerComm_ReadsAReplyThatArrivesInTwoParts()
        {
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            // The fake server reads the command once, then writes the reply in two parts 300 ms
            // apart. The client must keep reading up to the end marker instead of parsing the
            // first read alone.
            Thread t = new Thread(() =>
            {
                using (TcpClient client = listener.AcceptTcpClient())
                {
                    NetworkStream ns = client.GetStream();
                    byte[] buffer = new byte[4096];
                    ns.Read(buffer, 0, buffer.Length);
                    byte[] first = Encoding.Default.GetBytes("%BEGIN_RESP%\n%OK%\n");
                    ns.Write(first, 0, first.Length);
                    Thread.Sleep(300);
                    byte[] rest = Encoding.Default.GetBytes("42%\n%END_RESP%\n");
                    ns.Write(rest, 0, rest.Length);
                }
            });
            t.Start();
            try
            {
                ServerComm comm = new ServerComm("127.0.0.1", ((IPEndPoint)listener.LocalEndpoint).Port, 5000);
                // err is passed as the assertion message, so a failure shows the reason the client
                // gave.
                Assert.True(comm.SendCommand(DbName.IcamNet, ServerComm.DNCDELETE, "a.iso", out string err, out string[] messages), err);
                Assert.Equal(new[] { "42" }, messages);
            }
            finally { t.Join(); listener.Stop(); }
        }

        [Fact]
        public void SClientTcp_SendsAsynchronouslyAfterASynchronousSend()
        {
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            try
            {
                // SendStringSync returns 0 on success. The listener's backlog accepts the
                // connection before AcceptTcpClient runs, and the accept on the next line only
                // drains it so the following accept gets the asynchronous connection.
                Assert.Equal(0, SClientTCP.SendStringSync("°M1-S11-ON-5)", "127.0.0.1", port, 5000, out string err));
                listener.AcceptTcpClient().Close();
                // ReadToEnd reads until the client closes its side. So the asynchronous send
                // writes exactly "alive" and then closes.
                Assert.True(SClientTCP.SendString("alive", "127.0.0.1", port));
                using (TcpClient client = listener.AcceptTcpClient())
                    Assert.Equal("alive", new StreamReader(client.GetStream(), Encoding.Default).ReadToEnd());
            }
            finally { listener.Stop(); }
        }

        [Fact]
        public void ServerTcp_ReceivesOneMessagePerConnection_AndMultiSessionTakesTheNextPort()
        {
            int port = FreePort();
            // Both servers are given the same port with true. After Start, the second reports port
            // + 1, so a taken port moves it to the next one.
            ServerTCP server = new ServerTCP(port, true);
            ServerTCP second = new ServerTCP(port, true);
            string got = null;
            ManualResetEvent done = new ManualResetEvent(false);
            // The handler closes the socket itself and signals done. The test waits up to 5 s for
            // it.
            server.StringReceived += (s, e) => { got = e.StringReceived; e.WorkSocket.Close(); done.Set(); };
            server.Start(1);
            second.Start(1);
            try
            {
                Assert.Equal(port, server.Port);
                Assert.Equal(port + 1, second.Port);
                Assert.Equal(0, SClientTCP.SendStringSync("dbchanged", "127.0.0.1", port, 5000, out string err));
                Assert.True(done.WaitOne(5000));
                Assert.Equal("dbchanged", got);
            }
            finally { server.Close(); second.Close(); }
        }

        [Fact]
        public void SClientUdp_RefusesAnUnreachableAddress_AndStillSendsAfterwards()
        {
            // The ".invalid" top-level domain never resolves. Both overloads that use the static
            // address therefore return false, and so does port 70000, which is above 65535. The
            // loopback send afterwards shows these failures do not block later sends.
            SClientUDP.AdrIP = "no.such.host.invalid";
            SClientUDP.Port = FreePort();
            try
            {
                Assert.False(SClientUDP.SendString("lost"));
                Assert.False(SClientUDP.SendString(new byte[] { 1 }));
                Assert.False(SClientUDP.SendString(new byte[] { 1 }, "127.0.0.1", 70000));
                Assert.True(SClientUDP.SendString("sent", "127.0.0.1", SClientUDP.Port));
            }
            finally { SClientUDP.AdrIP = ""; SClientUDP.Port = 0; }
        }

        [Fact]
        public void SClientUdp_ADroppedSendLeavesTheNextSendAlone()
        {
            using (UdpClient listener = new UdpClient(new IPEndPoint(IPAddress.Loopback, 0)))
            {
                int port = ((IPEndPoint)listener.Client.LocalEndPoint).Port;
                // Two callbacks are expected, one for A, whether it is sent or fails, and one for
                // C.
                CountdownEvent callbacks = new CountdownEvent(2);
                bool sent = false;
                DataSentHandler onSent = (s, e) => { sent = true; callbacks.Signal(); };
                SockErrorHandler onError = (s, e) => callbacks.Signal();
                SClientUDP.DataSent += onSent;
                SClientUDP.SockError += onError;
                // Sends and their callbacks run on pool workers. With every worker held but one, they run one
                // at a time in queue order, so the callback of the dropped A comes after C starts, before C's send.
                ThreadPool.GetMaxThreads(out int maxWorkers, out int maxIo);
                ThreadPool.GetMinThreads(out int minWorkers, out int minIo);
                ManualResetEvent release = new ManualResetEvent(false), go = new ManualResetEvent(false);
                SemaphoreSlim started = new SemaphoreSlim(0);
                bool full = false;
                // Capping worker threads at the minimum makes the pool finite, so the loop below
                // can occupy every worker.
                ThreadPool.SetMaxThreads(minWorkers, maxIo);
                try
                {
                    ManualResetEvent hold = go;
                    do
                    {
                        // Each closure takes its own copy of hold. Only the first item waits on
                        // go, and every later item waits on release.
                        ManualResetEvent wait = hold;
                        ThreadPool.QueueUserWorkItem(_ => { started.Release(); if (!full) wait.WaitOne(); });
                        hold = release;
                    }
                    while (started.Wait(500));
                    // full is set after the loop, so the item left in the queue returns at once
                    // when it runs instead of blocking on release.
                    full = true;
                    Assert.True(SClientUDP.SendString("A", "127.0.0.1", port));
                    Assert.False(SClientUDP.SendString("B", "127.0.0.1", port));
                    ThreadPool.QueueUserWorkItem(_ => SClientUDP.SendString("C", "127.0.0.1", port));
                    go.Set();
                    Assert.True(callbacks.Wait(5000));
                }
                finally
                {
                    // Releasing the held workers and restoring the pool limit in finally means a
                    // failed assertion never leaves pool threads blocked or the pool capped.
                    release.Set();
                    ThreadPool.SetMaxThreads(maxWorkers, maxIo);
                    SClientUDP.DataSent -= onSent;
                    SClientUDP.SockError -= onError;
                }
                // The receive timeout makes a missing datagram fail the test instead of hanging
                // it.
                listener.Client.ReceiveTimeout = 5000;
                IPEndPoint from = null;
                Assert.Equal("C", Encoding.Default.GetString(listener.Receive(ref from)));
                Assert.True(sent);
            }
        }

        [Fact]
        public void ServerUdp_ReceivesADatagram_AndClientTcpReportsARefusedConnection()
        {
            int port = FreePort();
            ServerUDP server = new ServerUDP(port, "127.0.0.1", false);
            string got = null;
            ManualResetEvent done = new ManualResetEvent(false);
            // The handler records the text and signals. The test waits up to 5 s for the datagram.
            server.StringReceived += (s, e) => { got = e.StringReceived; done.Set(); };
            server.Start();
            try
            {
                using (UdpClient client = new UdpClient())
                {
                    byte[] bytes = Encoding.Default.GetBytes("*login:ok");
                    client.Send(bytes, bytes.Length, "127.0.0.1", port);
                }
                Assert.True(done.WaitOne(5000));
                Assert.Equal("*login:ok", got);
            }
            finally { server.Close(); }

            // FreePort returns a port with nothing listening, so the connection is refused. The
            // assertion right after SendString shows the error arrives through SockError before
            // the call returns, not as an exception.
            ClientTCP clientTcp = new ClientTCP("127.0.0.1", FreePort());
            string error = null;
            clientTcp.SockError += (s, e) => error = e.Message;
            clientTcp.SendString("alive?", false);
            Assert.StartsWith("Error on ClientTCP.SendString", error);
        }
    }
}
