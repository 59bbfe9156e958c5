using System.Collections.Generic;
using System.Linq;

namespace brideRia
{
    /// <summary>
    /// Groupe Dncnet
    /// </summary>
    public class MainGroupePerso : MainObject, IPoolMachines
    {
        /// <summary>
        /// Holds the group's members; only the Machines getter copies them into the keyed list, and
        /// AddMachine and RemoveMachine here never touch it.
        /// </summary>
        private List<MainMachine> fMachineList = new List<MainMachine>();
        protected ListMachines fMachines;
        private T_GroupePerso fDbGroupePerso;
        private int fGroupePersoID;
        private MainEntreprise fEntreprise;

        /// <summary>
        /// Objet T_Groupe de reference
        /// </summary>
        public T_GroupePerso DbGroupePerso
        {
            get { return fDbGroupePerso; }
        }

        /// <summary>
        /// GroupeID identifiant unique et indexing GroupeID
        /// </summary>
        public int GroupePersoID
        {
            get { return fGroupePersoID; }
        }

        /// <summary>
        /// List des machines 
        /// </summary>
        public List<MainMachine> MachineList
        {
            get { return fMachineList; }
        }

        /// <summary>
        /// L'entreprise parent
        /// </summary>
        public MainEntreprise Entreprise
        {
            get { return fEntreprise; }
        }

        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="dbGroupePerso">Groupe de reference</param>
        /// <param name="entreprise">l'entreprise parent</param>
        public MainGroupePerso(T_GroupePerso dbGroupePerso, MainEntreprise entreprise)
        {
            fDbGroupePerso = dbGroupePerso;
            // The ID is copied once, so a later change to the entity's ID is not seen by
            // GroupePersoID.
            fGroupePersoID = dbGroupePerso.ID;
            fName = dbGroupePerso.Name;
            fEntreprise = entreprise;
        }

        /// <summary>
        /// Verifier si la machine aMachine est presente dans la list MachineList
        /// </summary>
        public bool MachineExists(MainMachine aMachine)
        {
            // Matches by MachineID, not by reference, so a cloned or reloaded machine with the
            // same ID counts as present.
            return MachineList.Where(m => m.MachineID == aMachine.MachineID).FirstOrDefault() != null;
        }

        /// <summary>
        /// Identification textuelle unique
        /// </summary>
        public string StrId { get { return fDbGroupePerso.ID.ToString(); } }

        /// <summary>
        /// List des machines 
        /// </summary>
        public ListMachines Machines
        {
            get
            {
                if (fMachines == null)
                {
                    fMachines = new ListMachines();
                }
                // Each read clears and refills the same instance, so any list a caller kept from
                // an earlier read changes under it.
                fMachines.Clear();
                foreach (MainMachine aMachine in MachineList)
                {
                    // Keyed by MachineID, so two entries in MachineList with the same ID would
                    // collide in Add.
                    fMachines.Add(aMachine.MachineID, aMachine);
                }
                return fMachines;
            }
            set
            {
                fMachines = value;
            }
        }

        /// <summary>
        /// Ajout une machine au groupe dans la BD
        /// </summary>
        /// <param name="machine">Machine</param>
        /// <returns>Retourne si la machine a bien été ajouté</returns>
        public bool AddMachine(MainMachine machine)
        {
            bool result = false;


            // Both rows are loaded from the shared context so the relation is set on tracked
            // entities that ModifyObject can save.
            T_Machine aMachine = Globals.DbConnector.DbEntities.T_Machine.Where(ma => ma.ID == machine.MachineID).FirstOrDefault();
            T_GroupePerso aGroupe = Globals.DbConnector.DbEntities.T_GroupePerso.Where(grp => grp.ID == fGroupePersoID).FirstOrDefault();
            // A machine row holds one group reference, so adding it here moves it out of any other
            // group.
            aMachine.T_GroupePerso = aGroupe;
            if (Globals.DbManager.ModifyObject(aMachine))
            {
                // The in-memory ID is updated only after the save succeeds, which keeps the object
                // and the database in step.
                machine.GroupePersoID = aGroupe.ID;
                result = true;
            }

            return result;

        }

        /// <summary>
        /// Retire une machine au groupe dans la BD
        /// </summary>
        /// <param name="machine">Machine</param>
        /// <returns>Retourne si la machine a bien été enlever</returns>
        public bool RemoveMachine(MainMachine machine)
        {
            bool result = false;

            // The lookup result is used without a null check, so the machine row must exist in the
            // database.
            T_Machine aMachine = Globals.DbConnector.DbEntities.T_Machine.Where(ma => ma.ID == machine.MachineID).FirstOrDefault();
            aMachine.T_GroupePerso = null;
            if (Globals.DbManager.ModifyObject(aMachine))
            {
                // Zero is the "no group" value, the same one the MainMachine constructor starts
                // with.
                machine.GroupePersoID = 0;
                result = true;
            }

            return result;
        }

    }

}
