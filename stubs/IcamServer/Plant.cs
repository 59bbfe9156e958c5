// Stand-in for the plant server: one DNC server of the plant (a T_Serveur row, its BinDir\dncnet.ini
// with PARAM port P). UDP on P+4: answers *login/*login2 with *login:ok, sends *alive:, records the
// @-log lines; TCP on P+60: the MDE port (alive?, state, counter and user messages); and the filing
// of the files dropped in the input folder (Dncnet_I) into their pot folders.
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace IcamServerStandIn
{
    /// <summary>
    /// Instances live in the static All list, keyed by ID, and LoadFromDatabase adds only IDs not
    /// yet present, so Start runs at most once per server whose BinDir holds dncnet.ini. The
    /// udpClients map of endpoint to last-seen time is the shared state: login and alive messages
    /// refresh it, logout and SendAlive's 95-second cutoff remove entries, and Broadcast sends to a
    /// snapshot of its keys. FileInput and MdeCommand both report through Broadcast and WriteLog.
    /// MdeCommand rewrites the machine's status lines and ends them with a date line and a time
    /// line, and only T commands broadcast a ^ line and insert a database row.
    /// </summary>
    class PlantServer
    {
        public static readonly List<PlantServer> All = new List<PlantServer>();
        public int Id, Port;
        public string Name, BinDir, DataDir, InputDir, LogDir, ExtDnc = ".dnc";
        UdpClient udp;
        readonly Dictionary<IPEndPoint, DateTime> udpClients = new Dictionary<IPEndPoint, DateTime>();
        Timer aliveTimer, inputTimer;
        static string lastError;

        public static PlantServer Get(int id)
        {
            lock (All) return All.FirstOrDefault(s => s.Id == id) ?? All.FirstOrDefault();
        }

        /// <summary>Starts the servers of T_Serveur not yet started; called at start and every 15 s.</summary>
        public static void LoadFromDatabase()
        {
            try
            {
                using (SqlConnection cn = new SqlConnection(Settings.MainConnection))
                using (SqlCommand cmd = new SqlCommand("SELECT ID, Name, BinDir FROM T_Serveur", cn))
                {
                    cn.Open();
                    using (SqlDataReader r = cmd.ExecuteReader())
                        while (r.Read())
                        {
                            int id = System.Convert.ToInt32(r[0]);
                            lock (All) if (All.Any(s => s.Id == id)) continue;
                            Add(id, r[1].ToString(), r[2].ToString());
                        }
                }
            }
            catch (Exception ex)
            {
                if (ex.Message != lastError) Log.Write("T_Serveur not read: " + ex.Message);
                lastError = ex.Message;
            }
        }

        public static void Add(int id, string name, string binDir)
        {
            if (!File.Exists(Path.Combine(Settings.Local(binDir), "dncnet.ini"))) return;
            PlantServer s = new PlantServer { Id = id, Name = name, BinDir = binDir };
            lock (All) All.Add(s);
            try { s.Start(); }
            catch (Exception ex) { Log.Write("Server " + name + " not started: " + ex.Message); }
        }

        /// <summary>dncnet.ini as 004 MainServeur reads it: DIRMACH, PARAM [2] port and [13] input folder, EXTDNC.</summary>
        void Start()
        {
            var ini = Settings.ReadIni(Path.Combine(Settings.Local(BinDir), "dncnet.ini"));
            string[] param = ini["PARAM"].Split(',').Select(p => p.Trim()).ToArray();
            Port = int.Parse(param[2]);
            DataDir = ini.ContainsKey("DIRMACH") ? ini["DIRMACH"] : BinDir;
            InputDir = param.Length > 13 && param[13] != "" ? param[13] : DataDir + "\\Dncnet_I";
            if (ini.ContainsKey("EXTDNC")) ExtDnc = ini["EXTDNC"];
            LogDir = DataDir + "\\Dncnet_Log";
            Directory.CreateDirectory(Settings.Local(LogDir));
            Directory.CreateDirectory(Settings.Local(InputDir));

            udp = new UdpClient(new IPEndPoint(IPAddress.Any, Port + 4));
            new Thread(UdpLoop) { IsBackground = true }.Start();
            Presence.Listen(Port + 60, Name + " MDE port", Mde);
            aliveTimer = new Timer(_ => SendAlive(), null, 30000, 30000);
            inputTimer = new Timer(_ => FileInput(), null, 2000, 2000);
            Log.Write(string.Format("DNC server {0} (ID {1}): UDP {2}, MDE TCP {3}, input {4}", Name, Id, Port + 4, Port + 60, InputDir));
        }

        void UdpLoop()
        {
            IPEndPoint from = new IPEndPoint(IPAddress.Any, 0);
            while (true)
            {
                try
                {
                    string msg = Encoding.Default.GetString(udp.Receive(ref from));
                    foreach (string m in msg.Split('¦').Where(m => m != "")) Udp(m, from.Address);
                }
                catch (Exception ex) { Log.Write("UDP " + Name + ": " + ex.Message); }
            }
        }

        /// <summary>Client's listening port: the one it gives (login2 multi-session), else P + UDPSRVPORTOFFSET.</summary>
        IPEndPoint ClientOf(string msg, IPAddress from)
        {
            string[] f = msg.Substring(msg.IndexOf(':') + 1).Split(':');
            IPAddress ip;
            if (!IPAddress.TryParse(f[0], out ip)) ip = from;
            int port = f.Length > 1 && int.TryParse(f[1], out int p) ? p : Port + Settings.Int("UDPSRVPORTOFFSET", 5);
            return new IPEndPoint(ip, port);
        }

        void Udp(string msg, IPAddress from)
        {
            if (msg.StartsWith("*login"))
            {
                IPEndPoint ep = ClientOf(msg, from);
                lock (udpClients) udpClients[ep] = DateTime.Now;
                Send(ep, "*login:ok");
                WriteLog(" DNC", "Login " + ep);
            }
            else if (msg.StartsWith("*alive"))
            {
                lock (udpClients) udpClients[ClientOf(msg, from)] = DateTime.Now;
            }
            else if (msg.StartsWith("*logout"))
            {
                lock (udpClients) udpClients.Remove(ClientOf(msg, from));
                WriteLog(" DNC", "Logout " + ClientOf(msg, from));
            }
            else if (msg.StartsWith("@"))
                WriteLog(" DNC", msg.Substring(1));
            else
                WriteLog(" DNC", "Received " + msg);
        }

        void Send(IPEndPoint ep, string msg)
        {
            byte[] b = Encoding.Default.GetBytes(msg);
            try { udp.Send(b, b.Length, ep); } catch (Exception ex) { Log.Write("UDP to " + ep + ": " + ex.Message); }
        }

        /// <summary>Sends a message to every logged-in client of this server.</summary>
        public void Broadcast(string msg)
        {
            IPEndPoint[] list;
            lock (udpClients) list = udpClients.Keys.ToArray();
            foreach (IPEndPoint ep in list) Send(ep, msg);
        }

        /// <summary>Asks the clients to answer alive; those silent for three rounds are dropped.</summary>
        void SendAlive()
        {
            lock (udpClients)
                foreach (var ep in udpClients.Where(c => c.Value < DateTime.Now.AddSeconds(-95)).Select(c => c.Key).ToList())
                    udpClients.Remove(ep);
            Broadcast("*alive:");
        }

        /// <summary>Log lines "yyyy-MM-dd HH:mm:ss\ttext" in LogDir\&lt;prefix&gt;&lt;suffix&gt;.log as 004 FormLogFiles reads them.</summary>
        void WriteLog(string suffix, string text, string prefix = null)
        {
            try
            {
                string file = Path.Combine(Settings.Local(LogDir), (prefix ?? DateTime.Now.ToString("yyyyMM")) + suffix + ".log");
                lock (this) File.AppendAllText(file, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "\t" + text + Environment.NewLine, Settings.FileEncoding);
            }
            catch (Exception ex) { Log.Write("Log " + Name + ": " + ex.Message); }
        }

        /// <summary>
        /// Files dropped in the input folder, named &lt;pot&gt;-&lt;name&gt;&lt;ext&gt;: programs and their
        /// files go into DataDir\&lt;pot&gt;, documents (&lt;prog&gt;_&lt;doc&gt;) into DOC, images into IMG;
        /// a file of no known pot goes to Dncnet_A. A program received from an NC (.tmp, .tmp1...) is
        /// filed under its ident line "(&lt;pot&gt;-&lt;name&gt;)" with the DNC extension. The clients are
        /// told with a °-message T 46.
        /// </summary>
        void FileInput()
        {
            try
            {
                foreach (string path in Directory.GetFiles(Settings.Local(InputDir)))
                {
                    if (File.GetLastWriteTime(path) > DateTime.Now.AddSeconds(-1)) continue;
                    string file = Path.GetFileName(path);
                    string ext = Path.GetExtension(file).ToLower();
                    if (ext.StartsWith(".tmp")) { file = File.ReadLines(path).First().Trim().Trim('(', ')') + ExtDnc; ext = ExtDnc.ToLower(); }
                    int dash = file.IndexOf('-');
                    string pot = dash > 0 ? file.Substring(0, dash) : "";
                    string potDir = Path.Combine(Settings.Local(DataDir), pot);
                    string dest, obj;
                    if (pot != "" && Directory.Exists(potDir))
                    {
                        bool program = ext == ExtDnc.ToLower() || new[] { ".not", ".ndt", ".tls", ".log" }.Contains(ext) || !file.Contains("_");
                        string sub = program ? "" : new[] { ".jpg", ".jpeg", ".png", ".bmp", ".gif", ".tif", ".tiff" }.Contains(ext) ? "IMG" : "DOC";
                        dest = Path.Combine(potDir, sub);
                        obj = pot;
                    }
                    else
                    {
                        dest = Path.Combine(Settings.Local(DataDir), "Dncnet_A");
                        obj = (pot != "" ? pot : "S") + "%A";
                    }
                    Directory.CreateDirectory(dest);
                    string target = Path.Combine(dest, file);
                    try
                    {
                        if (File.Exists(target)) File.Delete(target);
                        File.Move(path, target);
                    }
                    catch (IOException) { continue; } // still being written
                    WriteLog(" DNC", "File " + file + " -> " + target);
                    Broadcast("°" + obj + ":" + Path.GetFileNameWithoutExtension(file) + ":T:46:");
                }
            }
            catch (Exception ex) { Log.Write("Input " + Name + ": " + ex.Message); }
        }

        /// <summary>
        /// MDE port: "alive?" and "°&lt;machine&gt;-&lt;cmd&gt;-ON-&lt;values&gt;)" with cmd T&lt;code&gt; (state change:
        /// a row in MDE_LOG_&lt;year&gt;), S11/S12 (piece counters) or CHANGECURRENTRESERVE1 (user); each
        /// is written into &lt;DataDir&gt;\&lt;machine&gt;\&lt;machine&gt;-Status.log and the MDE logs.
        /// </summary>
        void Mde(TcpClient c)
        {
            string msg;
            using (c) msg = Presence.ReadToClose(c);
            foreach (string m in msg.Split(new[] { '°' }, StringSplitOptions.RemoveEmptyEntries).Select(s => s.TrimEnd(')', '\r', '\n')))
            {
                if (m.StartsWith("alive?")) continue;
                try { MdeCommand(m); }
                catch (Exception ex) { Log.Write("MDE '" + m + "': " + ex.Message); }
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] // one Status.log rewrite at a time
        void MdeCommand(string m)
        {
            int on = m.IndexOf("-ON-");
            string head = m.Substring(0, on), rest = m.Substring(on + 4);
            string machine = head.Substring(0, head.LastIndexOf('-')), cmd = head.Substring(head.LastIndexOf('-') + 1);
            string[] vals = rest.Split('\t');
            string article = vals[0], detail = vals.Length > 1 ? vals[vals.Length - 1] : "";
            string statusPath = Path.Combine(Settings.Local(DataDir), machine, machine + "-Status.log");
            List<string> status = File.Exists(statusPath) ? File.ReadAllLines(statusPath, Encoding.Default).ToList() : new List<string>();
            if (status.Count >= 2) status.RemoveRange(status.Count - 2, 2);
            while (status.Count < 36) status.Add("");
            if (cmd.StartsWith("T"))
            {
                int code = int.Parse(cmd.Substring(1));
                status[1] = code.ToString();
                status[3] = article;
                status[6] = "0";
                status[7] = detail;
            }
            else if (cmd == "S11") status[13] = rest;
            else if (cmd == "S12") status[14] = rest;
            else if (cmd == "CHANGECURRENTRESERVE1") status[33] = vals.Length > 1 ? vals[1] : "";
            else throw new Exception("unknown command " + cmd);
            status.Add(DateTime.Now.ToString("yyyy-MM-dd"));
            status.Add(DateTime.Now.ToString("HH:mm:ss"));
            Directory.CreateDirectory(Path.GetDirectoryName(statusPath));
            File.WriteAllLines(statusPath, status, Settings.FileEncoding);
            WriteLog("", machine + "\t" + cmd + "\t" + rest, "0MDE_" + DateTime.Now.ToString("yyyyMM"));
            WriteLog("_mde", cmd + "\t" + rest, DateTime.Now.ToString("yyyy") + "_" + machine);
            if (!cmd.StartsWith("T")) return;
            Broadcast("^" + machine + "¦" + status[0] + "¦T" + status[1] + "¦" + status[3] + "¦" + status[7] + "¦" + status[10] + "¦¦¦");
            InsertMdeLog(machine, int.Parse(cmd.Substring(1)), article, status[33], detail);
        }

        /// <summary>
        /// A state row in MDE_LOG_&lt;year&gt; (MDE_LOG when bdenet.ini says DBTABLESYEAR other than yes) of the
        /// server's MDE database; the table is made when missing.
        /// </summary>
        void InsertMdeLog(string machine, int code, string article, string user, string detail)
        {
            string bdenet = Path.Combine(Settings.Local(BinDir), "bdenet.ini");
            bool yearTables = !File.Exists(bdenet) || !Settings.ReadIni(bdenet).ContainsKey("DBTABLESYEAR") || Settings.ReadIni(bdenet)["DBTABLESYEAR"].Equals("yes", StringComparison.OrdinalIgnoreCase);
            string table = yearTables ? "MDE_LOG_" + DateTime.Now.Year : "MDE_LOG";
            string insert = "INSERT INTO " + table + " (THEDATE, MACHINE_NAME, OPERATION_CODE, ARTICLE, NUMBER_OF_GOOD_PIECES, NUMBER_OF_BAD_PIECES, "
                + "TIME_OF_CYCLE_SECONDS, CAUSE_OF_BAD_PIECES, WORKER_NR, EQUIPE_NR, EQUIPE_DEF, RESERVE_1, RESERVE_2, RESERVE_3) "
                + "VALUES (@date, @machine, @code, @article, 0, 0, 0, 0, 0, 0, '', @user, @detail, '')";
            using (SqlConnection cn = new SqlConnection(Settings.ConnectionString(BinDir + "\\dncnetclient.dbparams")))
            {
                cn.Open();
                using (SqlCommand exists = new SqlCommand("SELECT COUNT(*) FROM sysobjects WHERE name = @t", cn))
                {
                    exists.Parameters.AddWithValue("@t", table);
                    if (System.Convert.ToInt32(exists.ExecuteScalar()) == 0)
                        new SqlCommand("CREATE TABLE " + table + " (NR int IDENTITY(1,1) PRIMARY KEY, THEDATE datetime, MACHINE_NAME varchar(15), OPERATION_CODE int, "
                            + "ARTICLE varchar(80), NUMBER_OF_GOOD_PIECES int, NUMBER_OF_BAD_PIECES int, TIME_OF_CYCLE_SECONDS float, CAUSE_OF_BAD_PIECES int, "
                            + "WORKER_NR int, EQUIPE_NR int, EQUIPE_DEF varchar(120), RESERVE_1 varchar(80), RESERVE_2 varchar(80), RESERVE_3 varchar(80))", cn).ExecuteNonQuery();
                }
                using (SqlCommand cmd = new SqlCommand(insert, cn))
                {
                    cmd.Parameters.AddWithValue("@date", DateTime.Now);
                    cmd.Parameters.AddWithValue("@machine", machine);
                    cmd.Parameters.AddWithValue("@code", code);
                    cmd.Parameters.AddWithValue("@article", article);
                    cmd.Parameters.AddWithValue("@user", user);
                    cmd.Parameters.AddWithValue("@detail", detail);
                    cmd.ExecuteNonQuery();
                }
            }
        }
    }
}
