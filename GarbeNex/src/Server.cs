/*
 * Wraps a MainServeur: copies its ID, name and parameters, listens to its UDP messages and keeps a
 * name-keyed set of Machine objects that those messages update. A message starting with '^' is
 * split on '¦'. Field 0 names the machine. State and cause are read from positions that depend on
 * whether there are 40 or more fields. AskServer sends "alive?" over a TCP client, and a socket
 * error clears Connected and raises ServerKoReceived. Machines must be added before their messages
 * arrive, because messages for unknown names are dropped.
 */
using syreTix;
using System;
using System.Collections.Generic;
using brideRia;
namespace GarbeNex
{
    public class Server : IDisposable
    {
        /// <summary>
        /// Keyed by Machine.Name; both add methods skip an existing key, so the first machine with
        /// a given name is kept.
        /// </summary>
        Dictionary<string, Machine> listMachines;
        ClientTCP clientTcp;

        MainServeur fMainServeur;
        int fServeurID;
        string fName;
        ServerParams fSrvParams;
        internal MainServeur MainServeur { get => fMainServeur; }
        internal int ServeurID { get => fServeurID; }
        internal string Name { get => fName; }
        internal ServerParams SrvParams { get => fSrvParams; }

        bool fConnected;
        internal bool Connected { get => fConnected;}

        public event UdpMessageReceivedHandler ServerKoReceived;
        public delegate void UdpMessageReceivedHandler(object sender);

        public Server(MainServeur serveur)
        {
            fMainServeur = serveur;
            fServeurID = serveur.ServeurID;
            fName = serveur.Name;
            fSrvParams = new ServerParams(serveur);
            serveur.UdpMdeMessageReceived += Serveur_OnUdpMessageReceived;

            this.listMachines = new Dictionary<string, Machine>();
            // The TCP port is the server port plus 60, so 5000 gives 5060.
            clientTcp = new ClientTCP(serveur.IpAdr, serveur.Port + 60);
            clientTcp.SockError += clientTcp_SockError;
        }

        private void clientTcp_SockError(object sender, EventArgsSockError e)
        {
            // No reconnect is tried here; Connected stays false until the next AskServer.
            fConnected = false;
            ServerKoReceived?.Invoke(this);
        }

        void Serveur_OnUdpMessageReceived(object sender, string msg)
        {
            string[] infos;
            string nomMachine;
            // Both start at 0 and a failed TryParse also yields 0, so unparsable fields end up as
            // state 0 or cause 0.
            int aEtat = 0;
            int aCause = 0;
            string[] aSubCause;
            if (msg.StartsWith("^"))
            {
                infos = msg.Split('¦');
                if (infos.Length > 3)
                {
                    // Trims '^' and spaces from both ends, so "^ M1 " becomes "M1".
                    nomMachine = infos[0].Trim(new char[] { '^', ' ' });
                    if (this.listMachines.ContainsKey(nomMachine))
                    {
                        // In the long format field 2 is parsed as is, and the cause is the first
                        // space-separated word of field 8.
                        if (infos.Length >= 40)
                        {
                            int.TryParse(infos[2], out aEtat);
                            aSubCause = infos[8].Trim().Split(' ');
                            if (aSubCause.Length > 0)
                            {
                                // Dots and spaces are trimmed before parsing, so "12. text" gives
                                // cause 12.
                                int.TryParse(aSubCause[0].Trim(new char[] {'.', ' '}), out aCause);
                            }
                        }
                        else
                        {
                            // In the short format the state may carry 'T', so " T3" gives 3. The
                            // cause comes from field 4, and a message with exactly four fields
                            // parses an empty string, leaving cause 0.
                            int.TryParse(infos[2].Trim(new char[] { 'T', ' ' }), out aEtat);
                            aSubCause = (infos.Length > 4 ? infos[4] : string.Empty).Trim().Split(' ');
                            if (aSubCause.Length > 0)
                            {
                                int.TryParse(aSubCause[0].Trim(new char[] {'.', ' '}), out aCause);
                            }
                        }
                        // With the setting off, state 1 never keeps a cause.
                        if (!Globals.PluginParams.ProductionT1AvecCause && (aEtat == 1))
                        {
                            aCause = 0;
                        }
                        if (Globals.PluginParams.ProductionT1AvecCause)
                        {
                            // Even when allowed, a production cause is kept only if field 4 starts
                            // with a space. An empty or missing field 4 counts as not starting with one.
                            if (aEtat == 1 && (infos.Length < 5 || infos[4].Length == 0 || infos[4][0] != ' '))
                            {
                                aCause = 0;
                            }
                        }
                        this.listMachines[nomMachine].SetState(aEtat, aCause, true, infos);
                    }
                }
            }
        }

        /// <summary>
        /// Marked connected optimistically; a socket error from this send sets it back to false.
        /// The UDP login to the DNC server (as the DNC plugin does) brings the live state messages.
        /// </summary>
        public void AskServer()
        {
            fConnected = true;
            fMainServeur.CheckDncnetServer();
            clientTcp.SendString("alive?", true);
        }

        public void AddMachines(Dictionary<int, Machine> aList)
        {
            foreach (KeyValuePair<int, Machine> aMachine in aList)
            {
                if (!listMachines.ContainsKey(aMachine.Value.Name))
                {
                    listMachines.Add(aMachine.Value.Name, aMachine.Value);
                }
            }
        }

        public void AddMachine(Machine machine)
        {
            if (!listMachines.ContainsKey(machine.Name))
            {
                listMachines.Add(machine.Name, machine);
            }
        }

        public Machine GetMachineByName(string name)
        {
            // Returns null for an unknown name instead of throwing.
            if (listMachines.ContainsKey(name))
            {
                return listMachines[name];
            }
            else
            {
                return null;
            }
        }

        public void ClearMachines()
        {
            // Machines are disposed before the dictionary is cleared, because clearing first would
            // leave nothing to dispose.
            this.DisposeMachines();
            this.listMachines.Clear();
        }

        void DisposeMachines()
        {
            foreach (KeyValuePair<string, Machine> machine in listMachines)
            {
                machine.Value.Dispose();
            }
        }

        public void Dispose()
        {
            // Unsubscribing first stops later UDP messages from reaching machines that are being
            // disposed.
            fMainServeur.UdpMdeMessageReceived -= Serveur_OnUdpMessageReceived;
            this.DisposeMachines();
        }
    }
}
