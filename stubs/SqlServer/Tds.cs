// Stand-in for Microsoft SQL Server (stubs/SqlServer): the TDS 7.4 protocol as SqlClient speaks it
// (PRELOGIN without encryption, LOGIN7, SQL batches, RPC, transaction manager requests, attention),
// and the SMP session multiplexing that a MultipleActiveResultSets=true connection wraps it in.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Numerics;
using System.Text;
using System.Threading;

namespace SqlServerStandIn
{
    public static class Tds
    {
        public const string Version = "11.0.2100.60";
        public static bool Verbose;
        public static void Log(string s) { if (Verbose) Console.Error.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff ") + s); }
        public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // Latin1_General, CI_AS, code page 1252
    }

    /// <summary>A blocking byte pipe: the SMP reader writes a session's bytes, the session thread reads them.</summary>
    class Pipe : Stream
    {
        readonly Queue<byte[]> q = new Queue<byte[]>(); byte[] cur; int curPos; bool closed;
        public void Put(byte[] b) { lock (q) { q.Enqueue(b); Monitor.PulseAll(q); } }
        public override void Close() { lock (q) { closed = true; Monitor.PulseAll(q); } }
        public override int Read(byte[] buffer, int offset, int count)
        {
            lock (q)
            {
                while (cur == null || curPos >= cur.Length)
                {
                    if (q.Count > 0) { cur = q.Dequeue(); curPos = 0; continue; }
                    if (closed) return 0;
                    Monitor.Wait(q);
                }
                int n = Math.Min(count, cur.Length - curPos);
                Buffer.BlockCopy(cur, curPos, buffer, offset, n); curPos += n;
                return n;
            }
        }
        public override bool CanRead => true; public override bool CanSeek => false; public override bool CanWrite => false;
        public override long Length => throw new NotSupportedException(); public override long Position { get => 0; set { } }
        public override void Flush() { }
        public override long Seek(long o, SeekOrigin s) => throw new NotSupportedException();
        public override void SetLength(long v) => throw new NotSupportedException();
        public override void Write(byte[] b, int o, int c) => throw new NotSupportedException();
    }

    /// <summary>Builds the token stream of one response (little-endian, UCS-2 strings).</summary>
    class TokenWriter : ISink
    {
        public readonly MemoryStream Ms = new MemoryStream();
        readonly BinaryWriter w;
        public TokenWriter() { w = new BinaryWriter(Ms, Encoding.Unicode); }

        public void Byte(int b) { w.Write((byte)b); }
        public void UShort(int v) { w.Write((ushort)v); }
        public void Int(int v) { w.Write(v); }
        public void Bytes(byte[] b) { w.Write(b); }
        public void BVarChar(string s) { s = s ?? ""; w.Write((byte)s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }
        public void UsVarChar(string s) { w.Write((ushort)s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }

        public void EnvChange(int type, string nv, string ov)
        {
            byte[] a = Encoding.Unicode.GetBytes(nv), b = Encoding.Unicode.GetBytes(ov);
            Byte(0xE3); UShort(3 + a.Length + b.Length); Byte(type); Byte(nv.Length); Bytes(a); Byte(ov.Length); Bytes(b);
        }

        public void EnvChangeBytes(int type, byte[] nv, byte[] ov)
        {
            Byte(0xE3); UShort(3 + nv.Length + ov.Length); Byte(type); Byte(nv.Length); Bytes(nv); Byte(ov.Length); Bytes(ov);
        }

        public void Error(int number, string msg, int cls = 16)
        {
            byte[] m = Encoding.Unicode.GetBytes(msg), srv = Encoding.Unicode.GetBytes("127.0.0.1");
            Byte(0xAA); UShort(4 + 1 + 1 + 2 + m.Length + 1 + srv.Length + 1 + 4);
            Int(number); Byte(1); Byte(cls); UShort(msg.Length); Bytes(m); Byte(9); Bytes(srv); Byte(0); Int(1);
        }

        public void DoneToken(int token, int status, int curCmd, long count) { Byte(token); UShort(status); UShort(curCmd); w.Write(count); }

        public void Done(bool inProc, int curCmd, long count, bool hasCount)
        {
            DoneToken(inProc ? 0xFF : 0xFD, 0x01 | (hasCount ? 0x10 : 0), curCmd, hasCount ? count : 0);
        }

        public void Result(List<Column> cols, List<object[]> rows)
        {
            Byte(0x81); UShort(cols.Count);
            foreach (var c in cols)
            {
                Int(0); UShort(0x0001 | 0x0008);
                TypeInfo(c.Type);
                BVarChar(c.Name);
            }
            foreach (var row in rows)
            {
                Byte(0xD1);
                for (int i = 0; i < cols.Count; i++) Value(cols[i].Type, row[i]);
            }
        }

        void TypeInfo(SqlType t)
        {
            switch (t.Kind)
            {
                case 'i': Byte(0x26); Byte(4); break;
                case 'I': Byte(0x26); Byte(8); break;
                case 's': Byte(0x26); Byte(2); break;
                case 't': Byte(0x26); Byte(1); break;
                case 'b': Byte(0x68); Byte(1); break;
                case 'f': Byte(0x6D); Byte(8); break;
                case 'r': Byte(0x6D); Byte(4); break;
                case 'd': Byte(0x6A); Byte(17); Byte(t.Prec); Byte(t.Scale); break;
                case 'D': Byte(0x6F); Byte(8); break;
                case 'g': Byte(0x24); Byte(16); break;
                case 'x': Byte(0xA5); UShort(t.Len > 0 ? t.Len : 0xFFFF); break;
                default: Byte(0xE7); UShort(t.Len > 0 ? t.Len * 2 : 0xFFFF); Bytes(Tds.Collation); break;
            }
        }

        void Value(SqlType t, object v)
        {
            switch (t.Kind)
            {
                case 'i': case 'I': case 's': case 't':
                    {
                        int n = t.Kind == 'i' ? 4 : t.Kind == 'I' ? 8 : t.Kind == 's' ? 2 : 1;
                        if (v == null) { Byte(0); return; }
                        long l = Convert.ToInt64(v); Byte(n);
                        if (n == 8) w.Write(l); else if (n == 4) w.Write((int)l); else if (n == 2) w.Write((short)l); else w.Write((byte)l);
                        return;
                    }
                case 'b': if (v == null) Byte(0); else { Byte(1); Byte((bool)v ? 1 : 0); } return;
                case 'f': if (v == null) Byte(0); else { Byte(8); w.Write(Convert.ToDouble(v)); } return;
                case 'r': if (v == null) Byte(0); else { Byte(4); w.Write(Convert.ToSingle(v)); } return;
                case 'd':
                    {
                        if (v == null) { Byte(0); return; }
                        decimal d = (decimal)v;
                        var big = new BigInteger(Math.Abs(d) * (decimal)Math.Pow(10, t.Scale));
                        var mag = big.ToByteArray(); var b16 = new byte[16];
                        Buffer.BlockCopy(mag, 0, b16, 0, Math.Min(16, mag.Length));
                        Byte(17); Byte(d >= 0 ? 1 : 0); Bytes(b16);
                        return;
                    }
                case 'D':
                    {
                        if (v == null) { Byte(0); return; }
                        var d = (DateTime)v; var b = new DateTime(1900, 1, 1);
                        int days = (int)(d.Date - b).TotalDays;
                        uint ticks = (uint)Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3);
                        if (ticks >= 25920000) ticks = 25919999;
                        Byte(8); w.Write(days); w.Write(ticks);
                        return;
                    }
                case 'g': if (v == null) Byte(0); else { Byte(16); Bytes(((Guid)v).ToByteArray()); } return;
                case 'x': Var(t.Len, v == null ? null : (byte[])v); return;
                default: Var(t.Len > 0 ? t.Len * 2 : -1, v == null ? null : Encoding.Unicode.GetBytes((string)v)); return;
            }
        }

        void Var(int maxLen, byte[] b)
        {
            if (maxLen > 0) { if (b == null) UShort(0xFFFF); else { UShort(b.Length); Bytes(b); } return; }
            if (b == null) { w.Write(ulong.MaxValue); return; }
            w.Write((ulong)b.Length);
            if (b.Length > 0) { Int(b.Length); Bytes(b); }
            Int(0);
        }
    }

    /// <summary>One client socket: login, then requests on one channel (no MARS) or on SMP sessions (MARS).</summary>
    class TdsConnection
    {
        readonly Socket sock; readonly NetworkStream ns; readonly object wlock = new object();
        int packetSize = 4096;
        SqlSession db;
        long tranId;
        readonly Dictionary<int, MarsSession> sessions = new Dictionary<int, MarsSession>();

        public TdsConnection(Socket s) { sock = s; ns = new NetworkStream(s, true); }

        class MarsSession
        {
            public int Id; public uint MySeq, ClientWindow = 4, LastRecv; public Pipe In = new Pipe();
        }

        public void Run()
        {
            try
            {
                int type, status;
                byte[] msg = ReadMessage(ns, out type, out status);
                if (msg == null) return;
                bool mars = false;
                if (type == 0x12) { mars = Prelogin(msg); msg = ReadMessage(ns, out type, out status); if (msg == null) return; }
                if (type != 0x10) { Tds.Log("expected LOGIN7, got " + type); return; }
                if (!Login(msg)) return;
                int first = ns.ReadByte();
                if (first < 0) return;
                if (first == 0x53) MarsLoop((byte)first);
                else
                {
                    var pre = new PrefixStream((byte)first, ns);
                    while (true)
                    {
                        msg = ReadMessage(pre, out type, out status);
                        if (msg == null) break;
                        Handle(type, status, msg, (b, n) => { lock (wlock) ns.Write(b, 0, n); });
                    }
                }
            }
            catch (IOException) { }
            catch (SocketException) { }
            catch (Exception ex) { Console.Error.WriteLine("SqlServer stand-in: " + ex); }
            finally
            {
                lock (sessions) foreach (var s in sessions.Values) s.In.Close();
                if (db != null) lock (db.Gate) db.Dispose();
                try { sock.Close(); } catch { }
            }
        }

        class PrefixStream : Stream
        {
            int first; readonly Stream s;
            public PrefixStream(byte b, Stream inner) { first = b; s = inner; }
            public override int Read(byte[] buffer, int offset, int count)
            {
                if (first >= 0 && count > 0) { buffer[offset] = (byte)first; first = -1; return 1; }
                return s.Read(buffer, offset, count);
            }
            public override bool CanRead => true; public override bool CanSeek => false; public override bool CanWrite => false;
            public override long Length => throw new NotSupportedException(); public override long Position { get => 0; set { } }
            public override void Flush() { }
            public override long Seek(long o, SeekOrigin so) => throw new NotSupportedException();
            public override void SetLength(long v) => throw new NotSupportedException();
            public override void Write(byte[] b, int o, int c) => throw new NotSupportedException();
        }

        static bool ReadExact(Stream s, byte[] b, int off, int n)
        {
            while (n > 0) { int r = s.Read(b, off, n); if (r <= 0) return false; off += r; n -= r; }
            return true;
        }

        /// <summary>A whole TDS message (packets up to the one flagged end-of-message); null when the stream ends.</summary>
        static byte[] ReadMessage(Stream s, out int type, out int status)
        {
            var ms = new MemoryStream(); var h = new byte[8]; type = 0; status = 0;
            do
            {
                if (!ReadExact(s, h, 0, 8)) return null;
                type = h[0]; status |= h[1];
                int len = (h[2] << 8) | h[3];
                var p = new byte[len - 8];
                if (!ReadExact(s, p, 0, p.Length)) return null;
                ms.Write(p, 0, p.Length);
            } while ((h[1] & 1) == 0);
            return ms.ToArray();
        }

        /// <summary>Splits a response into packets of the negotiated size.</summary>
        void SendMessage(byte type, byte[] data, Action<byte[], int> sendPacket)
        {
            int max = packetSize - 8, off = 0; byte id = 1;
            do
            {
                int n = Math.Min(max, data.Length - off);
                var p = new byte[n + 8];
                p[0] = type; p[1] = (byte)(off + n >= data.Length ? 1 : 0); p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8);
                p[4] = 0; p[5] = 51; p[6] = id++; p[7] = 0;
                Buffer.BlockCopy(data, off, p, 8, n);
                sendPacket(p, p.Length);
                off += n;
            } while (off < data.Length);
        }

        bool Prelogin(byte[] m)
        {
            bool mars = false;
            for (int i = 0; i < m.Length && m[i] != 0xFF; i += 5)
            {
                int off = (m[i + 1] << 8) | m[i + 2], len = (m[i + 3] << 8) | m[i + 4];
                if (m[i] == 4 && len > 0) mars = m[off] == 1;
            }
            // The reply refuses encryption whatever the client asks, so no TLS handshake follows
            // the PRELOGIN exchange. SQL Server can negotiate TLS at this point.
            var opts = new List<Tuple<int, byte[]>>
            {
                Tuple.Create(0, new byte[] { 11, 0, 0x08, 0x34, 0, 0 }),
                Tuple.Create(1, new byte[] { 2 }),                 // ENCRYPT_NOT_SUP
                Tuple.Create(2, new byte[] { 0 }),
                Tuple.Create(3, new byte[] { 0, 0, 0, 0 }),
                Tuple.Create(4, new byte[] { (byte)(mars ? 1 : 0) }),
            };
            var ms = new MemoryStream(); int dataOff = opts.Count * 5 + 1;
            var data = new MemoryStream();
            foreach (var o in opts)
            {
                int off = dataOff + (int)data.Length;
                ms.WriteByte((byte)o.Item1); ms.WriteByte((byte)(off >> 8)); ms.WriteByte((byte)off); ms.WriteByte(0); ms.WriteByte((byte)o.Item2.Length);
                data.Write(o.Item2, 0, o.Item2.Length);
            }
            ms.WriteByte(0xFF); data.WriteTo(ms);
            SendMessage(4, ms.ToArray(), (b, n) => { lock (wlock) ns.Write(b, 0, n); });
            return mars;
        }

        static string Ucs2At(byte[] m, int at)
        {
            int off = BitConverter.ToUInt16(m, at), len = BitConverter.ToUInt16(m, at + 2);
            return len == 0 ? "" : Encoding.Unicode.GetString(m, off, len * 2);
        }

        bool Login(byte[] m)
        {
            int size = BitConverter.ToInt32(m, 8);
            // The password and authentication fields of LOGIN7 are never read, so any user name
            // and password is accepted and only a failing SqlSession rejects the login. SQL Server
            // checks the credentials and fails a bad login with error 18456.
            string user = Ucs2At(m, 40), database = Ucs2At(m, 68);
            bool ext = (m[27] & 0x10) != 0;
            var tw = new TokenWriter();
            Tds.Log("LOGIN7 user=" + user + " database=" + database);
            try { db = new SqlSession(database); }
            catch (Exception ex)
            {
                tw.Error(4060, "Cannot open database \"" + database + "\" requested by the login. The login failed. " + ex.Message, 11);
                tw.DoneToken(0xFD, 0x02, 0, 0);
                SendMessage(4, tw.Ms.ToArray(), (b, n) => { lock (wlock) ns.Write(b, 0, n); });
                return false;
            }
            if (size >= 512 && size <= 32767) packetSize = size;
            tw.EnvChange(1, db.DbName, "master");
            tw.EnvChangeBytes(7, Tds.Collation, new byte[0]);
            tw.EnvChange(2, "us_english", "");
            tw.Byte(0xAD);
            byte[] prog = Encoding.Unicode.GetBytes("Microsoft SQL Server");
            tw.UShort(1 + 4 + 1 + prog.Length + 4);
            tw.Byte(1); tw.Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 }); tw.Byte(prog.Length / 2); tw.Bytes(prog); tw.Bytes(new byte[] { 11, 0, 0x08, 0x34 });
            // The FEATUREEXTACK token carries only its 0xFF terminator, so no feature the client
            // requested is acknowledged. SQL Server acknowledges the requested features it
            // supports.
            if (ext) { tw.Byte(0xAE); tw.Byte(0xFF); }
            tw.EnvChange(4, packetSize.ToString(), "4096");
            tw.DoneToken(0xFD, 0, 0, 0);
            SendMessage(4, tw.Ms.ToArray(), (b, n) => { lock (wlock) ns.Write(b, 0, n); });
            return true;
        }

        // ---- SMP (session multiplexing) for MARS
        void MarsLoop(byte first)
        {
            var h = new byte[16]; h[0] = first;
            if (!ReadExact(ns, h, 1, 15)) return;
            while (true)
            {
                int flags = h[1], sid = BitConverter.ToUInt16(h, 2);
                uint len = BitConverter.ToUInt32(h, 4), seq = BitConverter.ToUInt32(h, 8), wnd = BitConverter.ToUInt32(h, 12);
                var payload = new byte[len - 16];
                if (!ReadExact(ns, payload, 0, payload.Length)) return;
                MarsSession s;
                lock (sessions) sessions.TryGetValue(sid, out s);
                if ((flags & 0x01) != 0)
                {
                    s = new MarsSession { Id = sid, ClientWindow = wnd };
                    lock (sessions) sessions[sid] = s;
                    var ss = s;
                    new Thread(() => SessionLoop(ss)) { IsBackground = true }.Start();
                }
                else if (s != null)
                {
                    lock (s) { s.ClientWindow = wnd; Monitor.PulseAll(s); }
                    if ((flags & 0x04) != 0) { s.In.Close(); lock (sessions) sessions.Remove(sid); }
                    else if ((flags & 0x08) != 0)
                    {
                        lock (s) s.LastRecv = seq;
                        s.In.Put(payload);
                        if (payload.Length > 1 && (payload[1] & 1) == 0) SmpSend(s, 0x02, null);
                    }
                }
                if (!ReadExact(ns, h, 0, 16)) return;
                if (h[0] != 0x53) { Tds.Log("bad SMP header"); return; }
            }
        }

        void SmpSend(MarsSession s, int flags, byte[] packet)
        {
            uint seq, wnd;
            lock (s)
            {
                if (flags == 0x08)
                {
                    var until = DateTime.UtcNow.AddSeconds(5);
                    while (s.MySeq + 1 >= s.ClientWindow && DateTime.UtcNow < until) Monitor.Wait(s, 500);
                    if (s.MySeq + 1 >= s.ClientWindow) Tds.Log("SMP window wait timed out on session " + s.Id);
                    seq = ++s.MySeq;
                }
                else seq = s.MySeq;
                wnd = s.LastRecv + 4;
            }
            int len = 16 + (packet == null ? 0 : packet.Length);
            var h = new byte[len];
            h[0] = 0x53; h[1] = (byte)flags;
            BitConverter.GetBytes((ushort)s.Id).CopyTo(h, 2); BitConverter.GetBytes((uint)len).CopyTo(h, 4);
            BitConverter.GetBytes(seq).CopyTo(h, 8); BitConverter.GetBytes(wnd).CopyTo(h, 12);
            if (packet != null) Buffer.BlockCopy(packet, 0, h, 16, packet.Length);
            lock (wlock) ns.Write(h, 0, h.Length);
        }

        void SessionLoop(MarsSession s)
        {
            try
            {
                while (true)
                {
                    int type, status;
                    var msg = ReadMessage(s.In, out type, out status);
                    if (msg == null) break;
                    Handle(type, status, msg, (b, n) => SmpSend(s, 0x08, b));
                }
            }
            catch (IOException) { }
            catch (SocketException) { }
            catch (ObjectDisposedException) { }
            catch (Exception ex) { Console.Error.WriteLine("SqlServer stand-in: " + ex); }
        }

        // ---- requests
        static int SkipHeaders(byte[] m) { return m.Length >= 4 ? BitConverter.ToInt32(m, 0) : 0; }

        void Handle(int type, int status, byte[] m, Action<byte[], int> send)
        {
            var tw = new TokenWriter();
            try
            {
                if ((status & 0x18) != 0) lock (db.Gate) db.Reset();
                switch (type)
                {
                    case 0x01:
                        {
                            int off = SkipHeaders(m);
                            string sql = Encoding.Unicode.GetString(m, off, m.Length - off);
                            Tds.Log("BATCH " + sql);
                            Guard(tw, () => db.Batch(sql, new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase), tw, false), 0xFD);
                            break;
                        }
                    case 0x03: Rpc(m, tw); break;
                    case 0x0E: Transaction(m, tw); break;
                    case 0x06: tw.DoneToken(0xFD, 0x20, 0, 0); break;
                    // Bulk load (type 7) and any other message type not handled above get error
                    // 40000 here. SQL Server accepts bulk load requests.
                    default: tw.Error(40000, "Unsupported TDS packet type " + type); tw.DoneToken(0xFD, 0x02, 0, 0); break;
                }
            }
            catch (Exception ex) when (!(ex is IOException))
            {
                tw = new TokenWriter(); tw.Error(40000, ex.Message); tw.DoneToken(0xFD, 0x02, 0, 0);
                Tds.Log(ex.ToString());
            }
            SendMessage(4, tw.Ms.ToArray(), send);
        }

        /// <summary>Runs one request under the database lock; an error becomes an ERROR token.</summary>
        void Guard(TokenWriter tw, Action a, int finalToken)
        {
            try
            {
                lock (db.Gate) a();
                tw.DoneToken(finalToken, 0, 0, 0);
            }
            catch (SqlError ex) { Tds.Log("ERROR " + ex.Message); tw.Error(ex.Number, ex.Message); tw.DoneToken(finalToken, 0x02, 0, 0); }
        }

        void Transaction(byte[] m, TokenWriter tw)
        {
            int p = SkipHeaders(m);
            int req = BitConverter.ToUInt16(m, p);
            var desc = BitConverter.GetBytes(tranId);
            Guard(tw, () =>
            {
                switch (req)
                {
                    case 5: db.Begin(); desc = BitConverter.GetBytes(++tranId); tw.EnvChangeBytes(8, desc, new byte[0]); break;
                    case 7: while (db.TranCount > 0) db.Commit(); tw.EnvChangeBytes(9, new byte[0], desc); break;
                    case 8: if (db.TranCount > 0) db.Rollback(); tw.EnvChangeBytes(10, new byte[0], desc); break;
                    default: throw new SqlError(40000, "Unsupported transaction manager request " + req);
                }
            }, 0xFD);
        }

        static readonly Dictionary<int, string> procIds = new Dictionary<int, string> { { 10, "sp_executesql" }, { 12, "sp_prepare" }, { 13, "sp_prepexec" }, { 11, "sp_prepare" } };

        void Rpc(byte[] m, TokenWriter tw)
        {
            int p = SkipHeaders(m);
            while (p < m.Length)
            {
                int nl = BitConverter.ToUInt16(m, p); p += 2;
                string name;
                if (nl == 0xFFFF) { int id = BitConverter.ToUInt16(m, p); p += 2; name = procIds.TryGetValue(id, out var n) ? n : "proc#" + id; }
                else { name = Encoding.Unicode.GetString(m, p, nl * 2); p += nl * 2; }
                p += 2; // option flags
                var args = new List<KeyValuePair<string, Var>>();
                while (p < m.Length && m[p] != 0x80 && m[p] != 0xFF && m[p] != 0xFE)
                {
                    int pl = m[p++]; string pname = Encoding.Unicode.GetString(m, p, pl * 2); p += pl * 2;
                    int st = m[p++];
                    var v = ReadParam(m, ref p);
                    v.Output = (st & 1) != 0;
                    args.Add(new KeyValuePair<string, Var>(pname.Length == 0 ? null : pname, v));
                }
                Tds.Log("RPC " + name + " " + string.Join(", ", args.Select(a => a.Key + "=" + a.Value.Value)));
                Guard(tw, () => { db.Rpc(name, args, tw); tw.Byte(0x79); tw.Int(0); }, 0xFE);
                if (p < m.Length) p++;
            }
        }

        static Var ReadParam(byte[] m, ref int p)
        {
            int t = m[p++];
            switch (t)
            {
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
                    {
                        int maxLen = m[p++], len = m[p++];
                        if (len == 0) return new Var { Type = Kind(t, maxLen), Value = null };
                        var v = new Var { Type = Kind(t, maxLen) };
                        if (t == 0x26) v.Value = len == 1 ? m[p] : len == 2 ? BitConverter.ToInt16(m, p) : len == 4 ? BitConverter.ToInt32(m, p) : (object)BitConverter.ToInt64(m, p);
                        else if (t == 0x68) v.Value = m[p] != 0;
                        else if (t == 0x6D) v.Value = len == 4 ? BitConverter.ToSingle(m, p) : BitConverter.ToDouble(m, p);
                        else if (t == 0x6E) v.Value = len == 4 ? BitConverter.ToInt32(m, p) / 10000m : (((long)BitConverter.ToInt32(m, p) << 32) | BitConverter.ToUInt32(m, p + 4)) / 10000m;
                        else if (t == 0x6F) v.Value = len == 4 ? new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(m, p)).AddMinutes(BitConverter.ToUInt16(m, p + 2))
                                : new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(m, p)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(m, p + 4) / 0.3));
                        else v.Value = new Guid(m.Skip(p).Take(16).ToArray());
                        p += len;
                        return v;
                    }
                case 0x30: return new Var { Type = new SqlType { Kind = 't' }, Value = m[p++] };
                case 0x32: return new Var { Type = new SqlType { Kind = 'b' }, Value = m[p++] != 0 };
                case 0x34: p += 2; return new Var { Type = new SqlType { Kind = 's' }, Value = BitConverter.ToInt16(m, p - 2) };
                case 0x38: p += 4; return new Var { Type = SqlType.Int, Value = BitConverter.ToInt32(m, p - 4) };
                case 0x7F: p += 8; return new Var { Type = SqlType.BigInt, Value = BitConverter.ToInt64(m, p - 8) };
                case 0x3E: p += 8; return new Var { Type = SqlType.Float, Value = BitConverter.ToDouble(m, p - 8) };
                case 0x6A: case 0x6C:
                    {
                        p++; byte prec = m[p++], scale = m[p++]; int len = m[p++];
                        var ty = new SqlType { Kind = 'd', Prec = prec, Scale = scale };
                        if (len == 0) return new Var { Type = ty };
                        bool pos = m[p] == 1;
                        var mag = new byte[len]; Buffer.BlockCopy(m, p + 1, mag, 0, len - 1);
                        decimal d = (decimal)new BigInteger(mag) / (decimal)Math.Pow(10, scale);
                        p += len;
                        return new Var { Type = ty, Value = pos ? d : -d };
                    }
                case 0x28:
                    {
                        int len = m[p++]; if (len == 0) return new Var { Type = SqlType.DateTime };
                        int days = m[p] | m[p + 1] << 8 | m[p + 2] << 16; p += 3;
                        return new Var { Type = SqlType.DateTime, Value = new DateTime(1, 1, 1).AddDays(days) };
                    }
                // A time parameter comes back as a string of kind 'n'. A datetime2 or
                // datetimeoffset parameter becomes a DateTime value, and for datetimeoffset the
                // offset is added to the stored UTC time and then dropped. SQL Server keeps time,
                // datetime2 and datetimeoffset as their own types and preserves the offset.
                case 0x29: case 0x2A: case 0x2B:
                    {
                        int scale = m[p++], len = m[p++];
                        var ty = t == 0x29 ? new SqlType { Kind = 'n', Len = 16 } : SqlType.DateTime;
                        if (len == 0) return new Var { Type = ty };
                        int tl = len - (t == 0x29 ? 0 : 3) - (t == 0x2B ? 2 : 0);
                        long units = 0; for (int i = tl - 1; i >= 0; i--) units = units << 8 | m[p + i];
                        var time = TimeSpan.FromTicks(units * (long)Math.Pow(10, 7 - scale));
                        p += tl;
                        if (t == 0x29) return new Var { Type = ty, Value = time.ToString() };
                        int days = m[p] | m[p + 1] << 8 | m[p + 2] << 16; p += 3;
                        var dt = new DateTime(1, 1, 1).AddDays(days) + time;
                        if (t == 0x2B) { dt = dt.AddMinutes(BitConverter.ToInt16(m, p)); p += 2; }
                        return new Var { Type = ty, Value = dt };
                    }
                case 0xE7: case 0xA7: case 0xEF: case 0xAF: case 0xA5: case 0xAD:
                    {
                        int max = BitConverter.ToUInt16(m, p); p += 2;
                        bool text = t != 0xA5 && t != 0xAD, uni = t == 0xE7 || t == 0xEF;
                        if (text) p += 5;
                        byte[] b;
                        if (max == 0xFFFF) b = Plp(m, ref p);
                        else { int len = BitConverter.ToUInt16(m, p); p += 2; if (len == 0xFFFF) b = null; else { b = new byte[len]; Buffer.BlockCopy(m, p, b, 0, len); p += len; } }
                        var ty = text ? new SqlType { Kind = 'n', Len = max == 0xFFFF ? -1 : uni ? max / 2 : max } : new SqlType { Kind = 'x', Len = max == 0xFFFF ? -1 : max };
                        object v = b == null ? null : !text ? b : uni ? Encoding.Unicode.GetString(b) : (object)Encoding.GetEncoding(1252).GetString(b);
                        return new Var { Type = ty, Value = v };
                    }
                case 0xF1:
                    {
                        // XML parameters bound to a schema collection are refused here, while SQL
                        // Server accepts them. An XML parameter without a schema is read as a
                        // Unicode string of unlimited length.
                        int schema = m[p++]; if (schema != 0) throw new SqlError(40000, "XML parameters with a schema are not supported.");
                        var b = Plp(m, ref p);
                        return new Var { Type = SqlType.NVarMax, Value = b == null ? null : Encoding.Unicode.GetString(b) };
                    }
                case 0x63: case 0x23: case 0x22:
                    {
                        p += 4; if (t != 0x22) p += 5;
                        int len = BitConverter.ToInt32(m, p); p += 4;
                        byte[] b = null; if (len >= 0) { b = new byte[len]; Buffer.BlockCopy(m, p, b, 0, len); p += len; }
                        object v = b == null ? null : t == 0x22 ? b : t == 0x63 ? Encoding.Unicode.GetString(b) : (object)Encoding.GetEncoding(1252).GetString(b);
                        return new Var { Type = t == 0x22 ? SqlType.VarBinMax : SqlType.NVarMax, Value = v };
                    }
                // Parameter types not listed above, such as table-valued, sql_variant and CLR
                // user-defined types, end here in error 40000. SQL Server accepts all three.
                default: throw new SqlError(40000, "Unsupported parameter type 0x" + t.ToString("X2"));
            }
        }

        static SqlType Kind(int t, int len)
        {
            switch (t)
            {
                case 0x26: return len == 1 ? new SqlType { Kind = 't' } : len == 2 ? new SqlType { Kind = 's' } : len == 8 ? SqlType.BigInt : SqlType.Int;
                case 0x68: return new SqlType { Kind = 'b' };
                case 0x6D: return len == 4 ? new SqlType { Kind = 'r' } : SqlType.Float;
                case 0x6E: return new SqlType { Kind = 'd', Prec = 19, Scale = 4 };
                case 0x6F: return SqlType.DateTime;
                default: return new SqlType { Kind = 'g' };
            }
        }

        static byte[] Plp(byte[] m, ref int p)
        {
            ulong total = BitConverter.ToUInt64(m, p); p += 8;
            if (total == ulong.MaxValue) return null;
            var ms = new MemoryStream();
            while (true) { int n = BitConverter.ToInt32(m, p); p += 4; if (n == 0) break; ms.Write(m, p, n); p += n; }
            return ms.ToArray();
        }
    }
}
