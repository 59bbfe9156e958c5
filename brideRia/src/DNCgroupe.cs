
/*
 * Holds a named group of machines for one server, keyed by machine ID. Unlike the pot class, it
 * loads no parameters and has no file access check.
 */
namespace brideRia
{
	public class DncGroupe: MainObject, IPoolMachines
	{
		protected ListMachines fMachines;
		
		private MainServeur fServeur;
		private string fStrId;
        public string StrId { get { return fStrId; } }

		public ListMachines Machines { get { return fMachines; } set { fMachines = value; } }

		public MainServeur Serveur { get { return fServeur; } }

		public DncGroupe(string aName, MainServeur aServeur)
		{
			fName = aName;
			fServeur = aServeur;
			// Server 12 with group "B" gives "12B", with no separator.
			fStrId = fServeur.ServeurID.ToString() + fName;
			fMachines = new ListMachines();
		}

		public bool AddMachine(MainMachine aMachine)
		{
			fMachines.Add(aMachine.MachineID, aMachine);
			return true;
		}
		/// <summary>
		/// Returns true in every case.
		/// </summary>
		public bool RemoveMachine(MainMachine aMachine)
		{
			fMachines.Remove(aMachine.MachineID);
			return true;
		}
	}
}
