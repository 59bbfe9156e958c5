// Stand-in for the plant server: the command port (SERVERTCPPORT). A request is
// "%BEGIN_MSG%\n<(int)DbName>%\n<CMD>%\n<payload>%\n%END_MSG%\n"; the reply
// "%BEGIN_RESP%\n%OK%\n[line%\n]*%END_RESP%\n" or "...%KO%\n<error>%\n%END_RESP%\n" is written
// whole, then the connection is closed. Database writes are followed by a notification of the clients.
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Text;
using System.Xml.Linq;

namespace IcamServerStandIn
{
    static class Commands
    {
        const string ENDLINE = "%\n", ENDPART = "%\t";

        public static void Start(int port)
        {
            Presence.Listen(port, "Command port", Handle);
        }

        static void Handle(TcpClient c)
        {
            string notify = null;
            try
            {
                Answer(c, out notify);
            }
            catch (Exception ex) { Log.Write("Command connection: " + ex.Message); }
            if (notify != null) Presence.Notify(notify);
        }

        static void Answer(TcpClient c, out string notify)
        {
            notify = null;
            using (c)
            {
                c.ReceiveTimeout = 10000;
                NetworkStream ns = c.GetStream();
                var ms = new MemoryStream();
                byte[] buf = new byte[8192];
                string req = "";
                int n;
                while (!req.Contains("%END_MSG" + ENDLINE) && (n = ns.Read(buf, 0, buf.Length)) > 0)
                {
                    ms.Write(buf, 0, n);
                    req = Encoding.Default.GetString(ms.ToArray());
                }
                List<string> lines = new List<string>();
                string reply;
                try
                {
                    string[] part = req.Split(new[] { ENDLINE }, StringSplitOptions.None);
                    int end = Array.IndexOf(part, "%END_MSG");
                    if (part[0] != "%BEGIN_MSG" || end < 3) throw new Exception("Bad message frame");
                    string db = DbNameOf(int.Parse(part[1]));
                    string payload = string.Join(ENDLINE, part, 3, end - 3);
                    Log.Write(part[2] + " (" + db + ") from " + c.Client.RemoteEndPoint);
                    notify = Run(db, part[2], payload, lines);
                    reply = "%OK" + ENDLINE + string.Concat(lines.Select(l => l + ENDLINE));
                }
                catch (Exception ex)
                {
                    notify = null;
                    Exception e = ex.InnerException ?? ex;
                    Log.Write("KO: " + e.Message);
                    reply = "%KO" + ENDLINE + e.Message.Replace(ENDLINE, "% \n") + ENDLINE;
                }
                byte[] b = Encoding.Default.GetBytes("%BEGIN_RESP" + ENDLINE + reply + "%END_RESP" + ENDLINE);
                ns.Write(b, 0, b.Length);
            }
        }

        /// <summary>The DbName member for the number on the wire, from syreTix.dll beside the program.</summary>
        static string DbNameOf(int n)
        {
            try
            {
                Type t = Type.GetType("syreTix.DbName, syreTix");
                if (t != null && Enum.GetName(t, n) != null) return Enum.GetName(t, n);
            }
            catch (Exception) { }
            string[] names = { "IcamNet", "Mde", "EvdeRex", "DradeNor", "None", "LogExport" };
            return n >= 0 && n < names.Length ? names[n] : n.ToString();
        }

        /// <summary>MDE databases are the DNC server's (BinDir\dncnetclient.dbparams), the log export one its own, all others the main one.</summary>
        static SqlConnection Open(string db, int serverId)
        {
            string file;
            if (db.ToUpper().Contains("MDE"))
            {
                PlantServer s = PlantServer.Get(serverId);
                if (s == null) throw new Exception("No DNC server " + serverId);
                file = s.BinDir + "\\dncnetclient.dbparams";
            }
            else if (db.ToUpper().Contains("LOGEXPORT")) file = Settings.GeneralConfigPath + "\\logexportclient.dbparams";
            else file = Settings.GeneralConfigPath + "\\icamnetclient.dbparams";
            SqlConnection cn = new SqlConnection(Settings.ConnectionString(file));
            cn.Open();
            return cn;
        }

        /// <summary>The refresh code a plugin listens for after a write in its database.</summary>
        static string RefreshCode(string db)
        {
            string u = db.ToUpper();
            if (u.Contains("ALRALIO") || u.Contains("EVDEREX")) return "comdbchanged";
            if (u.Contains("DRADENOR")) return "mmsdbchanged";
            return "dbchanged";
        }

        /// <summary>Runs one command; returns the refresh code to send to the clients, or null.</summary>
        static string Run(string db, string cmd, string payload, List<string> lines)
        {
            string[] f = payload.Split(new[] { ENDPART }, StringSplitOptions.None);
            switch (cmd)
            {
                case "%ADDOBJ":
                    using (SqlConnection cn = Open(db, 0)) lines.Add(EntitySql.Insert(cn, payload));
                    return RefreshCode(db);
                case "%MODIFOBJ":
                    using (SqlConnection cn = Open(db, 0)) EntitySql.Update(cn, payload);
                    return RefreshCode(db);
                case "%DELOBJ":
                    using (SqlConnection cn = Open(db, 0)) EntitySql.Delete(cn, payload);
                    return RefreshCode(db);
                case "%ADDOBJTOOBJ":
                    using (SqlConnection cn = Open(db, 0)) lines.Add(EntitySql.AddToObject(cn, f[0], f[1], f[2]));
                    return RefreshCode(db);
                case "%SQL":
                case "%SQLNOREFRESH":
                    XElement req = XDocument.Parse(payload).Root;
                    XElement sid = req.Elements().FirstOrDefault(e => e.Name.LocalName == "ServerId");
                    using (SqlConnection cn = Open(db, sid == null ? 0 : int.Parse(sid.Value))) EntitySql.RunSqlReq(cn, req);
                    return cmd == "%SQL" ? RefreshCode(db) : null;
                case "%CLIENTCOMMAND":
                    ClientCommand(f);
                    return null;
                case "%DNCCOPY":
                    Directory.CreateDirectory(Path.GetDirectoryName(Settings.Local(f[1])));
                    File.Copy(Settings.Local(f[0]), Settings.Local(f[1]), true);
                    return null;
                case "%DNCMOVE":
                    Directory.CreateDirectory(Path.GetDirectoryName(Settings.Local(f[1])));
                    if (Directory.Exists(Settings.Local(f[0]))) Directory.Move(Settings.Local(f[0]), Settings.Local(f[1]));
                    else
                    {
                        if (File.Exists(Settings.Local(f[1]))) File.Delete(Settings.Local(f[1]));
                        File.Move(Settings.Local(f[0]), Settings.Local(f[1]));
                    }
                    return null;
                case "%DNCDELETE":
                    if (!File.Exists(Settings.Local(f[0]))) throw new FileNotFoundException("File not found: " + f[0]);
                    File.Delete(Settings.Local(f[0]));
                    return null;
                case "%GETTEAM":
                    GetTeam(f, lines);
                    return null;
                case "%SMSMAILSEND":
                case "%SMTPSEND":
                    Outbox(cmd, f);
                    return null;
                default:
                    throw new Exception("Command not served: " + cmd);
            }
        }

        /// <summary>MKDIR path..., RMDIR [/S] /Q path, RENAME path new-name, else a script with its arguments.</summary>
        static void ClientCommand(string[] f)
        {
            string[] args = f.Skip(1).Select(Settings.Local).ToArray();
            switch (f[0].ToUpper())
            {
                case "MKDIR":
                    foreach (string d in args) Directory.CreateDirectory(d);
                    break;
                case "RMDIR":
                    Directory.Delete(args.Last(), args.Contains("/S"));
                    break;
                case "RENAME":
                    string to = args[1].Contains("/") ? args[1] : Path.Combine(Path.GetDirectoryName(args[0].TrimEnd('/')), args[1]);
                    if (Directory.Exists(args[0])) Directory.Move(args[0], to); else File.Move(args[0], to);
                    break;
                default:
                    string script = Settings.Local(f[0]);
                    if (!File.Exists(script)) { Log.Write("No script " + script); break; }
                    var psi = new ProcessStartInfo(script, string.Join(" ", f.Skip(1).Select(a => "\"" + a + "\""))) { UseShellExecute = false };
                    Process.Start(psi);
                    break;
            }
        }

        /// <summary>
        /// %GETTEAM instant, server, workshop (ALL or empty: any), machine: the MDE_CALENDAR row in force at
        /// the instant. One reply line of CRLF lines: instant, machine, group, team number, from, to.
        /// </summary>
        static void GetTeam(string[] f, List<string> lines)
        {
            DateTime at = DateTime.ParseExact(f[0], "s", CultureInfo.InvariantCulture);
            string group = f.Length > 2 ? f[2] : "";
            bool any = group == "" || group == "ALL";
            using (SqlConnection cn = Open("Mde", int.Parse(f[1])))
            {
                string filter = any ? "GROUPE NOT LIKE '%Template'" : "GROUPE = @g";
                SqlCommand cmd = new SqlCommand("SELECT GROUPE, THEDATE, EQUIPE_NR FROM MDE_CALENDAR WHERE " + filter + " AND THEDATE <= @at ORDER BY THEDATE DESC, NR DESC", cn);
                cmd.Parameters.AddWithValue("@g", group);
                cmd.Parameters.AddWithValue("@at", at);
                string g; DateTime from; int team;
                using (SqlDataReader r = cmd.ExecuteReader())
                {
                    if (!r.Read()) return;
                    g = r.GetValue(0).ToString(); from = System.Convert.ToDateTime(r.GetValue(1)); team = System.Convert.ToInt32(r.GetValue(2));
                }
                SqlCommand next = new SqlCommand("SELECT MIN(THEDATE) FROM MDE_CALENDAR WHERE GROUPE = @g AND THEDATE > @from", cn);
                next.Parameters.AddWithValue("@g", g);
                next.Parameters.AddWithValue("@from", from);
                object to = next.ExecuteScalar();
                DateTime until = to == null || to is DBNull ? from.AddHours(8) : System.Convert.ToDateTime(to);
                lines.Add(string.Join("\r\n", f[0], f.Length > 3 ? f[3] : "", g, team.ToString(), from.ToString("s"), until.ToString("s")));
            }
        }

        /// <summary>No mail or SMS gateway: the message goes into the outbox folder, with the file it names.</summary>
        static void Outbox(string cmd, string[] f)
        {
            Directory.CreateDirectory(Settings.OutboxDir);
            var sb = new StringBuilder();
            foreach (string s in f) sb.AppendLine(s.TrimEnd('%', '\n'));
            foreach (string s in f.Where(s => s.Length > 0 && s.Length < 260 && File.Exists(Settings.Local(s.Trim()))))
                sb.AppendLine("---- " + s).AppendLine(File.ReadAllText(Settings.Local(s.Trim()), Encoding.Default));
            string file = Path.Combine(Settings.OutboxDir, DateTime.Now.ToString("yyyyMMdd_HHmmss_fff") + "_" + cmd.TrimStart('%') + ".txt");
            File.WriteAllText(file, sb.ToString(), Settings.FileEncoding);
            Log.Write("Message written to " + file);
        }
    }
}
