/*
 * Tracks a "full basket" flag for each machine and shows it on screen by making the machine's view
 * blink. RefreshPanierPlein polls rows from the database, while StartStopPanierPlein first writes
 * a new value through the database manager. Both pass a PanierPleinBean to StartStopBlinking,
 * which finds views by name in the shared Machines dictionary.
 */
using System.Collections.Generic;
using System.Data;

namespace GarbeNex
{
    class PanierPleinManager
    {
        /// <summary>
        /// Variable name given to beans built from a local set or reset request.
        /// </summary>
        public const string PANIERPLEIN = "PANIERPLEIN";
        Dictionary<int, Machine> machines;

        public PanierPleinManager(Dictionary<int, Machine> machines)
        {
            Machines = machines;
        }

        public Dictionary<int, Machine> Machines { get => machines; set => machines = value; }

        /// <summary>
        /// Polling Serveur
        /// </summary>
        public void RefreshPanierPlein()
        {                          
            if (Globals.PluginParams.Debug)
            {
                Globals.LogSystem.WriteLog("Panier plein...", false);
            }

            DataSet dsPanierPleinInfo = Globals.DbManager.GetPanierPleinInfo();
            if (dsPanierPleinInfo != null)
            {
                foreach (DataRow dr in dsPanierPleinInfo.Tables[0].Rows)
                {
                    // Each of the three columns is cast straight to string, so every row must hold
                    // text in all of them.
                    PanierPleinBean panier = new PanierPleinBean((string)dr["MACHINENAME"], (string)dr["VARIABLE"], (string)dr["VALUE"]);
                    // The VARIABLE column is stored in the bean but never checked, so each row
                    // drives blinking from its VALUE alone.
                    StartStopBlinking(panier);
                }
            }
            else if (Globals.PluginParams.Debug)
            {
                Globals.LogSystem.WriteLog("PanierPleinManager.RefreshPanierPlein(): DataSet problem ", true);
            }
        }

        /// <summary>
        /// Demande au serveur iCAMnet de setter le panier plein
        /// </summary>
        public void StartStopPanierPlein(string machineName, string value)
        {
            // The database write happens before the view changes. The view is then updated from
            // value directly, not from a fresh read of the database.
            Globals.DbManager.SetResetPanierPlein(machineName, value);
            PanierPleinBean panier = new PanierPleinBean(machineName, PANIERPLEIN, value);
            StartStopBlinking(panier);
        }

        private void StartStopBlinking(PanierPleinBean panier)
        {
            foreach (var machinePair in Machines)
            {
                // Entries that are not a MachineView are skipped. Every view whose Name matches is
                // updated, not just the first one.
                object machine = machinePair.Value;
                MachineView machineView = machine as MachineView;
                if (machineView != null && machineView.Name == panier.MachineName)
                {
                    // Only the exact string "1" starts blinking; any other value, including null
                    // or "0", stops it.
                    if (panier.ValueP == "1")
                    {
                        machineView.StartBlinking();
                        if (Globals.PluginParams.Debug)
                        {
                            Globals.LogSystem.WriteLog(panier.MachineName + "  StartBlinking", true);
                        }
                    }
                    else
                    {
                        machineView.StopBlinking();
                        if (Globals.PluginParams.Debug)
                        {
                            Globals.LogSystem.WriteLog(panier.MachineName + "  StopBlinking", true);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Carries one machine name, variable name and value, coming either from a database row or
        /// from a local request.
        /// </summary>
        public class PanierPleinBean
        {
            string machineName;
            string variable;
            string valueP;

            public PanierPleinBean(string machineName, string variable, string valueP)
            {
                this.machineName = machineName;
                this.variable = variable;
                this.valueP = valueP;
            }

            public string MachineName { get => machineName; set => machineName = value; }
            public string Variable { get => variable; set => variable = value; }
            public string ValueP { get => valueP; set => valueP = value; }
        }
    }
}
