// Stand-in for the plant server (the server that drives the CNC machines and through which every
// write of the clients goes): a plain console program for this machine.
//   mono IcamServer.exe [<config.ini>] [-app <AppName>] [-bindir <BinDir>]...
// config.ini (default: beside the program) gives GENERALCONFIGPATH, whose <AppName>.ini (default
// brideRia.ini) gives SERVERTCPPORT, SERVERLOGINPORT, SERVERMSGPORT and UDPSRVPORTOFFSET; the DNC
// servers are the T_Serveur rows of the main database (icamnetclient.dbparams), or the -bindir folders.
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;

namespace IcamServerStandIn
{
    static class Log
    {
        public static void Write(string text)
        {
            lock (typeof(Log)) Console.WriteLine(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss ") + text);
        }
    }

    static class Program
    {
        static Timer serversTimer;

        static int Main(string[] args)
        {
            string exeDir = AppDomain.CurrentDomain.BaseDirectory;
            string configIni = Path.Combine(exeDir, "config.ini"), app = "brideRia";
            var binDirs = new List<string>();
            for (int i = 0; i < args.Length; i++)
            {
                if (args[i] == "-app") app = args[++i];
                else if (args[i] == "-bindir") binDirs.Add(args[++i]);
                else configIni = args[i];
            }
            try
            {
                Settings.Load(configIni, app);
                EntitySql.LoadModels(exeDir);
                Commands.Start(Settings.Int("SERVERTCPPORT", 0));
                Presence.Start(Settings.Int("SERVERLOGINPORT", 0));
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine("IcamServer: " + ex.Message);
                return 1;
            }
            for (int i = 0; i < binDirs.Count; i++) PlantServer.Add(-1 - i, Path.GetFileName(binDirs[i].TrimEnd('/', '\\')), binDirs[i]);
            serversTimer = new Timer(_ => PlantServer.LoadFromDatabase(), null, 0, 15000);
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }
    }
}
