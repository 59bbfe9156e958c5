/*
 * Holds display filters loaded from an ini file: an optional server name and machine list that
 * decide which servers and machines are shown, plus a stored atelier file path. SetIniFile loads
 * the filters. Until then, or if the file is missing, both filters are empty and ShowServer and
 * ShowMachine accept everything.
 */
using System;
using System.Collections.Generic;
using syreTix;

namespace brideRia {
    public class SpecialConfig {
        string iniFilePath;
        string atelierFilePath;
        List<string> machinesTEM; 
        string serverTEM;

        public SpecialConfig()
        {
            machinesTEM = new List<string>();
            serverTEM = string.Empty;
        }
        public string ServerName { get { return serverTEM; } }
        public void SetIniFile(string iniFile) {
            // The file name is resolved inside the general config folder from Globals.AppParams.
            iniFilePath = Globals.AppParams.GeneralConfigPath + "\\" + iniFile;
            GetParams();
        }

        /// <summary>
        /// A null or empty path is rejected and leaves the stored path unchanged.
        /// </summary>
        public bool SetAtelier(string atelierFile) {
            if (string.IsNullOrEmpty(atelierFile))
                return false;

            atelierFilePath = atelierFile;

            return true;
        }

        public string GetAtelier() {

            // SetAtelier serves as a non-empty check here; it stores the same value again.
            if (SetAtelier(atelierFilePath))
                return atelierFilePath;

            return "";
        }

        public bool ShowServer(string serverName)
        {
            if (string.IsNullOrEmpty(serverTEM)) return true;

            return serverTEM.Equals(serverName, StringComparison.CurrentCultureIgnoreCase);
                
        }

        public bool ShowMachine(string machineName)
        {
            // An empty list means no filtering; otherwise the match is case-sensitive, unlike
            // ShowServer.
            return (machinesTEM.Count <= 0 || machinesTEM.Contains(machineName));

        }

        private void GetParams()
        {
            // Only the machine list is cleared; if the file is missing, serverTEM keeps its
            // earlier value.
            machinesTEM.Clear();
            syreTix.Init ini = new Init(iniFilePath, true, true);

            if (ini.FileExists)
            {
                string[] machines;
                try
                {
                    ini.GetParamValue("SERVERNAME", out serverTEM);

                    ini.GetParamValue("MACHINES", out machines);
                    machinesTEM.AddRange(machines);
                }
                catch { }

            }
        }
        
    }

}
