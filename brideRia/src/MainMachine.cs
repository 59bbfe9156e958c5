/*
 * Builds the in-memory view of one machine from its database row and its server's dncnet.ini. The
 * constructor reads the machine's Dnc and Mde parameter lines, puts the machine into the server's
 * group and pots communs, and records whether the ini knows the machine. Parent server, atelier
 * and personal group are kept only as IDs and are looked up in the enterprise lists on every read.
 * AccessAllowed and VisibleForUserLogin combine the login's user type, a cached directory
 * permission check, the inherited right levels and the Detached flag to decide whether the machine
 * can be used and shown.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using syreTix;



namespace brideRia
{
    /// <summary>
    /// Machine Principal
    /// </summary>
    public class MainMachine : MainObject
    {
        /*********DNCNET**********/
        //DncnetInit предоставляет доступ к INI-файлам DNCNET.
        private DncnetInit dncnetInit;
        /// <summary>
        /// Set once the directory read check has run. The check is then never repeated for this
        /// instance, so later permission changes on disk are not seen.
        /// </summary>
        private bool alreadyTested;

        /// <summary>
        /// Cached result of that check. It stays false whenever the check is skipped, which happens
        /// for any user type other than FALSE.
        /// </summary>
        private bool hasReadPermissionOnDir;
        /// <summary>
        /// Параметры
        /// </summary>
        private string[] fDncParams;
        /// <summary>
        /// Both arrays stay null when the ini has no line for this machine. In the Dnc line, index
        /// 0 holds the description, index 4 the pot commun names joined by '-', and index 6 holds
        /// "IM" for an MDE machine.
        /// </summary>
        private string[] fMdeParams;

        /// <summary>
        /// Параметры
        /// </summary>
        public string[] DncParams { get { return fDncParams; } }
        public string[] MdeParams { get { return fMdeParams; } }

        private int fMachineID; // в базе данных
        private int fPosition; // в базе данных
        private MainEntreprise fEntreprise; // предок

        private int fServeurID; // ID родителя = in db

        public int MachineID
        {
            get { return fMachineID; }
            set { fMachineID = value; }
        }

        private int fAtelierID; // ID родителя = in db
        public int GroupePersoID
        {
            get { return fGroupePersoID; }
            set { fGroupePersoID = value; }
        }

        public int Position
        {
            get { return fPosition; }
            set { fPosition = value; }
        }

        /// <summary>
        /// 0 means the machine is in no personal group. The constructor starts it at 0 and
        /// MainGroupePerso.RemoveMachine sets it back to 0.
        /// </summary>
        private int fGroupePersoID; // ID родителя = in db
        private List<DncPotCommun> fPotsCommuns;

        private string fDncDescription;
        private bool fIsDncnetIni;
        private bool fIsMde;
        private bool fDetached;

        /// <summary>
        /// Retourner le Serveur parent
        /// </summary>
        public MainServeur Serveur
        {
            get
            {
                // Looked up by ID in the enterprise list on every read; null when no server there
                // has this ID.
                return fEntreprise.ServeurList.Where(srv => srv.ServeurID == fServeurID).FirstOrDefault();
            }
        }

        /// <summary>
        /// Retourner l'Atelier parent
        /// </summary>
        public MainAtelier Atelier
        {
            get
            {
                return fEntreprise.AtelierList.Where(atl => atl.AtelierID == fAtelierID).FirstOrDefault();
            }
        }

        public MainGroupePerso GroupePerso
        {
            get
            {
                // Resolved on every read; null when no personal group in the enterprise list has
                // this GroupePersoID.
                return fEntreprise.GroupePersoList.Where(grp => grp.GroupePersoID == fGroupePersoID).FirstOrDefault();
            }
        }
        
        /// <summary>
        /// Retourner le Groupe parent
        /// </summary>
        public DncGroupe Groupe
        {
            get
            {
                // Finds the group by machine name, not by ID, by scanning the groups of the
                // resolved server. The result is null when no group holds a machine with this
                // name.
                return Serveur.GetGroupeForMachine(fName);
            }
        }

        public List<DncPotCommun> PotsCommuns
        {
            get { return fPotsCommuns; }
        }

        public string DncDescription
        {
            get { return fDncDescription; }
        }

        public string FullName
        {
            // Example: name M1 and description Lathe give "M1   Lathe". Without an ini description
            // the result is "M1" followed by three spaces, since concatenating a null string adds
            // nothing.
            get { return fName + "   " + fDncDescription; }
        }
        public bool IsDncnetIni
        {
            get { return fIsDncnetIni; }
        }
        public bool IsMde
        {
            get { return fIsMde; }
        }

        public bool Detached
        {
            get
            {
                return fDetached;
            }
            set
            {
                fDetached = value;
            }
        }

        public MainMachine(MainEntreprise entreprise, MainServeur serveur, int atelierID, T_Machine dbMachine)
        {
            fName = dbMachine.Name;
            fMachineID = dbMachine.ID;
            fPosition = dbMachine.Position;
            fEntreprise = entreprise;
            fServeurID = serveur.ServeurID;
            fAtelierID = atelierID;
            fGroupePersoID = 0;
            dncnetInit = serveur.DncnetInit;
            // Starts empty so PotsCommuns is never null, even when the ini has no entry for the
            // machine or parsing fails.
            fPotsCommuns = new List<DncPotCommun>();

            // Machines missing from the ini are still created, but with no parameters, group or
            // description, and with IsDncnetIni false.
            if (dncnetInit.MachineExists(fName))
            {
                try
                {
                    fDncParams = dncnetInit.GetParamsMachine(TypeLine.Dnc, fName);
                    fMdeParams = dncnetInit.GetParamsMachine(TypeLine.Mde, fName);
                    // The group name from the ini puts this machine into the server's group, and
                    // the server creates that group on first use.
                    serveur.AddMachineToGroupe(this, dncnetInit.GetGroupMachine(fName));
                    // Index 4 lists pots communs separated by '-', for example "A-B". Only names
                    // already created from the server ini are joined.
                    if (fDncParams.Length > 4 && !string.IsNullOrEmpty(fDncParams[4]))
                    {
                        fPotsCommuns = serveur.AddMachineToPotCommun(this, fDncParams[4]);
                    }
                    fDncDescription = fDncParams[0];
                    fIsDncnetIni = true;
                    // IsMde needs at least seven fields, with the seventh exactly "IM"; the
                    // comparison is case-sensitive.
                    fIsMde = (fDncParams.Length > 6 && fDncParams[6] == "IM");
                }
                catch (Exception ex)
                {
                    // Fields assigned before the failing step keep their values. IsDncnetIni stays
                    // false if the failure comes before it is set.
                    Globals.LogSystem.WriteStartErrors(Globals.Lang.GetMsg("msg_9", fName, ex.Message));
                }
            }
            else
            {
                Globals.LogSystem.WriteStartErrors(Globals.Lang.GetMsg("msg_8", fName));
                fIsDncnetIni = false;
            }
        }

        public bool AccessAllowed()
        {

            // The permission check runs only for the FALSE user type and only once per instance.
            if (!alreadyTested)
            {
                if (Globals.UserLogin.ICAMUsers == Enumerations.UserType.FALSE)
                {
                    // Checks the folder DataDir\Name together with the server's Dnc extension. For
                    // example, D:\Data and machine M1 give D:\Data\M1.
                    hasReadPermissionOnDir = Utils.HasReadPermissionOnDir(Serveur.DataDir + "\\" + Name, Serveur.ExtDnc);
                    alreadyTested = true;
                }
            }
            if(hasReadPermissionOnDir)
            {
                return true;
            }
            else
            {
                // TRUE and AD users are allowed even without directory permission; any other type
                // without permission is refused.
                if(Globals.UserLogin.ICAMUsers == Enumerations.UserType.TRUE || Globals.UserLogin.ICAMUsers == Enumerations.UserType.AD)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }

        }

        public bool VisibleForUserLogin()
        {
            // For TRUE and AD logins the machine needs a connected user and a Dnc or Mde right
            // level of 0 or more. For other types only the Detached flag matters.
            if (Globals.UserLogin.ICAMUsers == Enumerations.UserType.TRUE || Globals.UserLogin.ICAMUsers == Enumerations.UserType.AD)
            {
                if (Globals.UserLogin.IsUserConnected)
                {
                    return IsVisible && !fDetached;
                }
                else
                {
                    return false;
                }
            }
            else
            {
                return !fDetached; ;
            }
        }

        /// <summary>
        /// Deplace la machine dans un autre atelier
        /// </summary>
        /// <param name="newAtelierId">ID nouveau parent</param>
        /// <param name="position">Position de la machine</param>
        public void MoveMachine(int newAtelierId, int position)
        {
            // Only the cached atelier ID and position change here. Atelier resolves to the new
            // atelier on its next read.
            fAtelierID = newAtelierId;
            fPosition = position;
        }
    }
}
