using System.Collections.Generic;
using System.Linq;

namespace brideRia
{
    public class MainAtelier : MainObject, IPoolMachines
    {
        private int fAtelierID;
        private int fPosition;
        private MainEntreprise fEntreprise;
        private int fServeurID;

        public int AtelierID { get { return fAtelierID; } }

        public int Position
        {
            get { return fPosition; }
            set { fPosition = value; }
        }

        public MainEntreprise Entreprise { get { return fEntreprise; } }
        public MainServeur Serveur { get { return fEntreprise.ServeurList.Where(srv => srv.ServeurID == fServeurID).FirstOrDefault(); } }

        private ListMachines fMachines = new ListMachines();
        public List<MainMachine> MachineList
        {
            // Rebuilt from the company's machine list on each read, so it is always current but a
            // fresh list.
            get { return fEntreprise.MachineList.Where(ma => ma.Atelier.AtelierID == fAtelierID).ToList(); }
        }

        public int MachineMinMdeRight
        {
            get
            {
                // Lowest MdeRightLevel among this workshop's machines, or -1 when the workshop has
                // none.
                List<int> minMdes = fEntreprise.MachineList.Where(ma => ma.Atelier.AtelierID == fAtelierID).Select(ma => ma.MdeRightLevel).ToList();
                if (minMdes.Count > 0)
                    return minMdes.Min();
                else
                    return -1;
            }
        }

        /// <summary>
        /// Constructeur de l'atelier côté entreprise suite au chargement à partir de la base de donnée
        /// </summary>
        public MainAtelier(MainEntreprise entreprise, MainServeur serveur, T_Atelier dbAtelier)
        {
            fAtelierID = dbAtelier.ID;
            fPosition = dbAtelier.Position;
            fName = dbAtelier.Name;
            fEntreprise = entreprise;
            fServeurID = serveur.ServeurID;
        }

        /// <summary>
        /// Constructeur de l'atelier côté entreprise suite au chargement à partir de la base de donnée
        /// </summary>
        public MainAtelier(MainEntreprise entreprise, int serveurID, T_Atelier dbAtelier)
        {
            fAtelierID = dbAtelier.ID;
            fPosition = dbAtelier.Position;
            fName = dbAtelier.Name;
            fEntreprise = entreprise;
            fServeurID = serveurID;
        }

        /// <summary>
        /// Detaches the machine from its group, common pots and personal group, then deletes it
        /// from the database and from the company; stops at the first failure and returns false.
        /// </summary>
        public bool RemoveMachine(MainMachine machine)
        {
            bool result = true;
            //D'abord il faut désassocier la machine de son groupe, ses pots commun et son groupe perso
            if (machine.Groupe != null)
                result = machine.Groupe.RemoveMachine(machine);
            // The non-short-circuit & still evaluates both sides, but PotsCommuns is only read
            // when not null.
            if ((machine.PotsCommuns != null) & result)
            {
                foreach (DncPotCommun pot in machine.PotsCommuns)
                {
                    if (result)
                        result = pot.RemoveMachine(machine);
                }
            }
            if ((machine.GroupePerso != null) & result)
                result = machine.GroupePerso.RemoveMachine(machine);
            //Ensuite il faut supprimer la machine dans la DB
            if (result)
            {
                // A null t_machine is passed on when no row matches; DeleteObject's result decides
                // what follows.
                T_Machine t_machine = Globals.DbConnector.DbEntities.T_Machine.Where(ma => ma.ID == machine.MachineID).FirstOrDefault();
                result = Globals.DbManager.DeleteObject(t_machine);
            }
            //Finallement il faut supprimer la machine de l'objet Entreprise
            if (result)
                fEntreprise.RemoveMachine(machine);
            //Et c'est bon
            return result;
        }

        /// <summary>
        /// Reuses one dictionary, cleared and refilled on each read, so earlier references see the
        /// new content.
        /// </summary>
        public ListMachines Machines
        {
            get
            {
                fMachines.Clear();
                fMachines.AddRange(MachineList);
                return fMachines;
            }
        }

        #region IPoolMachines Members

        public string StrId { get { return fAtelierID.ToString(); } }

        /// <summary>
        /// Always succeeds: machines belong to a workshop through their own Atelier reference.
        /// </summary>
        public bool AddMachine(MainMachine aMachine)
        {
            //Pas de sens dans le cadre d'un atelier
            return true;
        }

        #endregion
    }
}
