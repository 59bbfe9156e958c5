/*
 * Holds one company loaded from the database together with its server, atelier, machine and
 * personal-group lists, and keeps those lists in step with inserts and deletes made through
 * Globals.DbManager. Existence checks query the loaded T_Entreprise entity and compare
 * case-insensitively. Add methods insert a row and reload it by its generated ID. Remove methods
 * delete the database row first and change the in-memory lists only after the delete succeeds. The
 * IPoolMachines members add a machine to, or remove it from, the company's own machine list.
 */
using System.Collections.Generic;
using System.Linq;

namespace brideRia
{
    /// <summary>
    /// Classe représentant des entreprises côté administration
    /// </summary>
    public class MainEntreprise : MainObject, IPoolMachines
    {
        private T_Entreprise fDbEntreprise;
        private int fEntrepriseID;
        public int EntrepriseID { get { return fEntrepriseID; } }
        public List<MainServeur> ServeurList { get { return fServeurList; } }
        public List<MainAtelier> AtelierList { get { return fAtelierList; } }
        public List<MainMachine> MachineList { get { return fMachineList; } }
        public List<MainGroupePerso> GroupePersoList { get { return fGroupePersoList; } }

        /// <summary>
        /// Builds a new ListMachines on every read from each server's MachineList, not from
        /// fMachineList. An ID that appears under two servers makes AddRange throw.
        /// </summary>
        public ListMachines Machines
        {
            get
            {
                ListMachines machines = new ListMachines();
                foreach(MainServeur serveur in fServeurList)
                {
                    machines.AddRange(serveur.MachineList);
                }
                return machines;
            }
        }

        private List<MainServeur> fServeurList = new List<MainServeur>();
        private List<MainAtelier> fAtelierList = new List<MainAtelier>();
        private List<MainMachine> fMachineList = new List<MainMachine>();
        private List<MainGroupePerso> fGroupePersoList = new List<MainGroupePerso>();

        /// <summary>
        /// Constructeur de l'entreprise suite au chargement à partir de la base de donnée
        /// </summary>
        public MainEntreprise(T_Entreprise dbEntreprise)
        {
            fDbEntreprise = dbEntreprise;
            fEntrepriseID = fDbEntreprise.ID;
            fName = dbEntreprise.Name;
        }

        public bool ServeurExistsByBinDir(string aBinDir)
        {
            // Both sides are lowercased before comparing, so "C:\Bin" matches a stored "c:\bin".
            T_Serveur serv = fDbEntreprise.T_Serveur.Where(s => s.BinDir.ToLower() == aBinDir.ToLower()).FirstOrDefault();
            return (serv != null);
        }

        public bool ServeurExistsByName(string aName)
        {
            T_Serveur serv = fDbEntreprise.T_Serveur.Where(s => s.Name.ToLower() == aName.ToLower()).FirstOrDefault();
            return (serv != null);
        }

        /// <summary>
        /// Ajout d'un groupe perso 
        /// </summary>
        /// <param name="aName"></param>
        public T_GroupePerso AddGroupePerso(string aName)
        {
            T_GroupePerso grupeperso = new T_GroupePerso
            {
                Name = aName,
                T_Entreprise = fDbEntreprise
            };
            // Returns null when the database insert fails, otherwise the new row reloaded with its ID.
            int groupePersoId;
            if (Globals.DbManager.AddObject(grupeperso, out groupePersoId))
                return Globals.DbConnector.DbEntities.T_GroupePerso.Where(g => g.ID == groupePersoId).FirstOrDefault();
            else
                return null;
        }

        public T_Serveur AddServeur(string aName, string aBinDir)
        {
            // Setting T_Entreprise links the new server row to this company's entity.
            T_Serveur serv = new T_Serveur
            {
                Name = aName,
                BinDir = aBinDir,
                T_Entreprise = fDbEntreprise
            };

            // The new row is reloaded so the server gets its ID.
            int serveurId;
            if (Globals.DbManager.AddObject(serv, out serveurId))
                return Globals.DbConnector.DbEntities.T_Serveur.Where(s => s.ID == serveurId).FirstOrDefault();
            else
                return null;
        }

        /// <summary>
        /// Each removal result is ignored, and the atelier row is deleted even if a machine was not
        /// removed. MachineList returns a fresh list, so removing machines during the loop does not
        /// disturb the enumeration.
        /// </summary>
        public bool RemoveAtelier(MainAtelier atelier)
        {
            //Supprimmer les machines de l'atelier d'abord
            foreach (MainMachine ma in atelier.MachineList)
                atelier.RemoveMachine(ma);
            //Supprimmer l'atelier
            T_Atelier t_Atelier = Globals.DbConnector.DbEntities.T_Atelier.Where(atl => atl.ID == atelier.AtelierID).FirstOrDefault();
            bool result = Globals.DbManager.DeleteObject(t_Atelier);
            // The atelier leaves the in-memory list only when the database delete succeeded.
            if ((result) &&(fAtelierList.Contains(atelier)))
                fAtelierList.Remove(atelier);
            
            return result;
        }

        public bool RemoveGroupePerso(MainGroupePerso groupePerso)
        {
            T_GroupePerso t_Entreprise = Globals.DbConnector.DbEntities.T_GroupePerso.Where(grp => grp.ID == groupePerso.GroupePersoID).FirstOrDefault();
            bool result = Globals.DbManager.DeleteObject(t_Entreprise);
            // As with ateliers, the list changes only after a successful delete.
            if ((result)&&(fGroupePersoList.Contains(groupePerso)))
                fGroupePersoList.Remove(groupePerso);
            return result;
        }

        public bool RemoveServeur(T_Serveur aServeur)
        {
            bool result = Globals.DbManager.DeleteObject(aServeur);
            if (result)
            {
                // Keeps the loaded entity's server collection and the lists (server, its workshops and
                // machines) in step with the database.
                fDbEntreprise.T_Serveur.Remove(aServeur);
                // MainAtelier.Serveur searches ServeurList, so the server must leave fServeurList
                // before this line for its ateliers to be pruned on the next line.
                fServeurList.RemoveAll(s => s.ServeurID == aServeur.ID);
                fAtelierList.RemoveAll(a => a.Serveur == null);
                fMachineList.RemoveAll(m => m.Serveur == null);
            }
            return result;
        }

        public bool GroupePersoExists(string aName)
        {
            T_GroupePerso groupePerso = fDbEntreprise.T_GroupePerso.Where(g => g.Name.ToLower() == aName.ToLower()).FirstOrDefault();
            return (groupePerso != null);
        }

        /// <summary>
        /// Returns true as soon as one personal group holds the machine; with no groups the result
        /// is false.
        /// </summary>
        public bool MachineExistsGrpPerso(MainMachine aMachine)
        {
            bool result = false;
            foreach (MainGroupePerso grpperso in GroupePersoList)
            {
                result = grpperso.MachineExists(aMachine);
                if (result)
                    break;
            }
            return result;
        }

        #region IPoolMachines Membres

        /// <summary>
        /// The ID and name are joined with no separator; for example, ID 12 and name "Nord" give
        /// "12Nord".
        /// </summary>
        public string StrId { get { return fDbEntreprise.ID.ToString() + fDbEntreprise.Name; } }

        public bool AddMachine(MainMachine machine)
        {
            // Adds to the company's own machine list, the one RemoveMachine works on.
            fMachineList.Add(machine);
            // Always returns true, even when the machine is already in the list.
            return true;
        }

        #endregion

        #region IPoolMachines Membres

        public bool RemoveMachine(MainMachine machine)
        {
            // List.Remove drops only the first matching entry and does nothing if the machine is
            // absent; true is returned in both cases.
            fMachineList.Remove(machine);
            return true;
        }

        #endregion
    }
}
