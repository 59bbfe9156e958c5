// Stand-in for Microsoft SQL Server (stubs/SqlServer): SQL Server cannot be had here, so this program
// listens on 127.0.0.1 and answers TDS 7.4 the way SqlClient and Entity Framework use it, running the
// T-SQL it receives on SQLite files (one per database name) built from the project's db/*.sql schema.
// Usage: mono SqlServer.exe [--port 14330] [--data <folder of .sqlite files, default bin/sqldata>] [--schema <db folder, default db/>] [-v]
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Mono.Data.Sqlite;

namespace SqlServerStandIn
{
    static class Program
    {
        static int Main(string[] args)
        {
            int port = 14330;
            string exeDir = AppDomain.CurrentDomain.BaseDirectory;
            SqlSession.SchemaDir = Path.GetFullPath(Path.Combine(exeDir, "..", "db"));
            SqlSession.DataDir = Path.Combine(exeDir, "sqldata");
            for (int i = 0; i < args.Length; i++)
            {
                switch (args[i])
                {
                    case "--port": port = int.Parse(args[++i]); break;
                    case "--data": SqlSession.DataDir = Path.GetFullPath(args[++i]); break;
                    case "--schema": SqlSession.SchemaDir = Path.GetFullPath(args[++i]); break;
                    case "-v": Tds.Verbose = true; break;
                    default: Console.Error.WriteLine("usage: SqlServer.exe [--port N] [--data DIR] [--schema DIR] [-v]"); return 2;
                }
            }
            SqliteFunction.RegisterFunction(typeof(IsoWeekFunction));
            SqliteFunction.RegisterFunction(typeof(IsoYearFunction));
            SqliteFunction.RegisterFunction(typeof(ServerPropertyFunction));
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," + port + " (data " + SqlSession.DataDir + ", schema " + SqlSession.SchemaDir + ")");
            while (true)
            {
                var s = listener.AcceptSocket();
                s.NoDelay = true;
                new Thread(() => new TdsConnection(s).Run()) { IsBackground = true }.Start();
            }
        }
    }
}
