/*
 * Runs SqlServer.exe under mono on a free loopback port with an empty data folder and the db/
 * schema folder, waits until it accepts connections, and writes a .dbparams file pointing at it
 * for DBTools to read. Dispose stops the process and deletes the temporary folder.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using syreTix;

namespace DBTools.Tests
{
    /// <summary>Starts bin/SqlServer.exe (the SQL Server stand-in) on a free port with an empty data folder, so the
    /// database is built from db/*.sql, and writes a .dbparams file for it as the program's config holds them.</summary>
    public sealed class SqlServerFixture : IDisposable
    {
        readonly Process server;
        public readonly string Dir = Path.Combine(Path.GetTempPath(), "dbtools-tests-" + Guid.NewGuid().ToString("N"));
        public readonly string ParamsFile;

        public SqlServerFixture()
        {
            // The test assembly sits two folders below bin/, so going up twice reaches the folder
            // holding SqlServer.exe.
            string bin = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(typeof(SqlServerFixture).Assembly.Location), "..", ".."));
            // Port 0 lets the system pick a free port; the listener stops at once so the server
            // process can bind that port.
            var l = new TcpListener(IPAddress.Loopback, 0); l.Start(); int port = ((IPEndPoint)l.LocalEndpoint).Port; l.Stop();
            Directory.CreateDirectory(Dir);
            server = Process.Start(new ProcessStartInfo("mono", string.Format("\"{0}\" --port {1} --data \"{2}\" --schema \"{3}\"",
                Path.Combine(bin, "SqlServer.exe"), port, Path.Combine(Dir, "data"), Path.Combine(bin, "..", "db"))) { UseShellExecute = false });
            // Polls up to 100 times at 100 ms, about 10 s, until a TCP connect succeeds; if none
            // does, the constructor goes on anyway.
            for (int i = 0; i < 100; i++)
            {
                try { using (new TcpClient("127.0.0.1", port)) break; } catch (SocketException) { Thread.Sleep(100); }
            }
            ParamsFile = Path.Combine(Dir, "icamnetclient.dbparams");
            File.WriteAllText(ParamsFile, "<?xml version=\"1.0\" standalone=\"yes\"?>\n<NewDataSet>\n  <Table>\n    <DBConnectionName>icamnetclient</DBConnectionName>\n"
                + "    <DBTYPE>MSSQL</DBTYPE>\n    <DBSERVER>127.0.0.1," + port + "</DBSERVER>\n    <DBUSERNAME>icam</DBUSERNAME>\n    <DBPASSWD>icam</DBPASSWD>\n"
                + "    <DBNAME>icamnetclient</DBNAME>\n    <MODELNAME>IcamNet_Model</MODELNAME>\n  </Table>\n</NewDataSet>\n");
        }

        public syreTix.DBTools NewDbTools() { return new syreTix.DBTools(ParamsFile, CultureInfo.InvariantCulture); }

        public void Dispose()
        {
            // InvalidOperationException is ignored for a process that has already exited; a folder
            // still in use is left in place.
            try { server.Kill(); server.WaitForExit(5000); } catch (InvalidOperationException) { }
            try { Directory.Delete(Dir, true); } catch (IOException) { }
        }
    }
}
