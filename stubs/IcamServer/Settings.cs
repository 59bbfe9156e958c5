// Stand-in for the plant server: its settings, read from the same files as the client
// (config.ini -> GENERALCONFIGPATH -> <AppName>.ini, *.dbparams in the DBTools format, dncnet.ini).
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.IO;

namespace IcamServerStandIn
{
    static class Settings
    {
        public static string GeneralConfigPath;
        public static Dictionary<string, string> App = new Dictionary<string, string>();
        public static string OutboxDir;
        /// <summary>The clients' Encoding.Default, without the byte-order mark Mono's UTF-8 writes at the top of a file.</summary>
        public static readonly System.Text.Encoding FileEncoding = System.Text.Encoding.Default.CodePage == 65001 ? new System.Text.UTF8Encoding(false) : System.Text.Encoding.Default;

        public static int Int(string key, int def)
        {
            string v;
            return App.TryGetValue(key, out v) && int.TryParse(v, out int i) ? i : def;
        }

        /// <summary>Ini lines "NAME=value # comment"; names upper-cased as syreTix.Init does.</summary>
        public static Dictionary<string, string> ReadIni(string path)
        {
            var d = new Dictionary<string, string>();
            foreach (string raw in File.ReadAllLines(Local(path)))
            {
                string l = raw.IndexOf('#') > -1 ? raw.Substring(0, raw.IndexOf('#')) : raw;
                int i = l.IndexOf('=');
                if (i > 0) d[l.Substring(0, i).Trim().ToUpper()] = l.Substring(i + 1).Trim();
            }
            return d;
        }

        /// <summary>Paths in the files and commands use backslashes.</summary>
        public static string Local(string p)
        {
            return Path.DirectorySeparatorChar == '/' ? p.Replace('\\', '/') : p;
        }

        /// <summary>A relative GENERALCONFIGPATH is taken from the folder of config.ini.</summary>
        public static void Load(string configIni, string appName)
        {
            string baseDir = Path.GetDirectoryName(Path.GetFullPath(configIni));
            string gcp = ReadIni(configIni)["GENERALCONFIGPATH"];
            GeneralConfigPath = Path.Combine(baseDir, Local(gcp));
            App = ReadIni(Path.Combine(GeneralConfigPath, appName + ".ini"));
            OutboxDir = Path.Combine(GeneralConfigPath, "outbox");
        }

        /// <summary>
        /// Connection string from a .dbparams file as DBTools builds it: the row whose
        /// DBConnectionName is the file name; DBTYPE must be MSSQL.
        /// </summary>
        public static string ConnectionString(string dbParamsFile)
        {
            DataSet ds = new DataSet();
            ds.ReadXml(Local(dbParamsFile));
            string name = Path.GetFileNameWithoutExtension(Local(dbParamsFile));
            foreach (DataRow r in ds.Tables[0].Rows)
            {
                if (!r["DBConnectionName"].ToString().Equals(name, StringComparison.OrdinalIgnoreCase)) continue;
                if (r["DBTYPE"].ToString() != "MSSQL") throw new Exception("DBTYPE " + r["DBTYPE"] + " not served in " + dbParamsFile);
                var b = new SqlConnectionStringBuilder();
                b.DataSource = r["DBSERVER"].ToString();
                b.InitialCatalog = r["DBNAME"].ToString();
                if (!string.IsNullOrEmpty(r["DBUSERNAME"].ToString()))
                {
                    b.UserID = r["DBUSERNAME"].ToString();
                    b.Password = r["DBPASSWD"].ToString();
                }
                else b.IntegratedSecurity = true;
                return b.ToString();
            }
            throw new Exception("No connection " + name + " in " + dbParamsFile);
        }

        public static string MainConnection
        {
            get { return ConnectionString(Path.Combine(GeneralConfigPath, "icamnetclient.dbparams")); }
        }
    }
}
