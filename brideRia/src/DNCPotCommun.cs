/*
 * Holds a named pool of machines for one server, keyed by machine ID, together with the pot's
 * parameters, which are read from the server's DncnetInit when the pot is built. AccessAllowed
 * checks whether the pot's IdentLine file in the server data directory can be opened.
 */
using System.IO;

namespace brideRia
{
    public class DncPotCommun : MainObject, IPoolMachines
    {
        protected ListMachines fMachines;

        private MainServeur fServeur;
        private string fStrId;
        public string StrId { get { return fStrId; } }

        private string[] fDncParams;

        public ListMachines Machines { get { return fMachines; } set { fMachines = value; } }

        public MainServeur Serveur { get { return fServeur; } }

        public string[] DncParams { get { return fDncParams; } }

        public DncPotCommun(string aName, MainServeur aServeur)
        {
            // The server must be assigned first, because the parameter lookup and StrId both read
            // it.
            fServeur = aServeur;
            fName = aName;
            fDncParams = fServeur.DncnetInit.GetParamsPot(fName);
            // Server ID and name are joined with no separator, so server 3 with pot "A" gives
            // "3A".
            fStrId = fServeur.ServeurID.ToString() + fName;
            fMachines = new ListMachines();
        }

        public bool AddMachine(MainMachine aMachine)
        {
            fMachines.Add(aMachine.MachineID, aMachine);
            return true;
        }
        
        /// <summary>
        /// Always returns true, whether or not the machine was in the list.
        /// </summary>
        public bool RemoveMachine(MainMachine aMachine)
        {
            fMachines.Remove(aMachine.MachineID);
            return true;
        }

        public bool AccessAllowed()
        {
            try
            {
                // The file is opened and closed at once only to test that it can be read; any
                // exception, including a missing file, gives false.
                using (File.OpenRead(fServeur.DataDir + "\\" + Name + "\\" + "IdentLine" + fServeur.ExtDnc))
                {
                }
                return true;
            }
            catch
            {
                return false;
            }
        }
    }
}
