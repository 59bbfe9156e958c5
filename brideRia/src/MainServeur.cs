/*
 * Represents one Dncnet server. Starting from its database row, it reads dncnet.ini in the row's
 * BinDir to derive data directories, file extensions, port, note, write and MDE modes and the
 * server address. It then opens a Communication object and re-raises that object's UDP events with
 * itself as sender. It owns the group and pots communs dictionaries that each MainMachine joins
 * while being constructed; both are keyed by server ID plus name, and MainMachine reads this
 * server's DncnetInit, so the server must be built first. Atelier and machine lists are filtered
 * from the enterprise lists by server ID. Dispose releases the communication and drops all event
 * subscribers.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using syreTix;


namespace brideRia
{
    /// <summary>
    /// Serveur Dncnet
    /// </summary>
    public class MainServeur : MainObject, IDisposable, IPoolMachines
    {
        /// <summary>
        /// Null when BinDir does not exist or loading the ini failed before it was created. UdpPort
        /// and CheckDncnetServer check for this.
        /// </summary>
        private Communication communication;

        public int ServeurID
        {
            get { return fServeurID; }
        }

        public int Position
        {
            get { return fPosition; }
            set { fPosition = value; }
        }

        /// <summary>
        /// Retourner l'entreprise parent
        /// </summary>
        public MainEntreprise Entreprise
        {
            get { return fEntreprise; }
        }
        /// <summary>
        /// List des ateliers disponibles
        /// </summary>
        public List<MainAtelier> AtelierList
        {
            get
            {
                // Builds a new list on every read from the enterprise ateliers whose server has
                // this ID. Editing the returned list does not change the enterprise.
                return (from atl in fEntreprise.AtelierList where atl.Serveur.ServeurID == fServeurID select atl).ToList();

            }
        }

        public List<MainMachine> MachineList
        {
            get
            {
                // Same filtering for machines. Each machine's Serveur is itself looked up by ID,
                // so every read walks the server list once per machine.
                return (from ma in fEntreprise.MachineList where ma.Serveur.ServeurID == fServeurID select ma).ToList();
            }
        }

        /// <summary>
        /// ObjectDncnetInit representant le dncnet.ini du serveur
        /// </summary>
        public DncnetInit DncnetInit
        {
            get { return fDncnetInit; }
        }

        public string IpAdr
        {
            get { return fIpAdr; }
        }

        public string[] GlobalParam
        {
            get { return fGlobalParam; }
        }

        private ListGroupes fGroupes = new ListGroupes();
        private ListPotsCommuns fPotsCommuns = new ListPotsCommuns();

        public ListGroupes Groupes
        {
            get { return fGroupes; }
        }

        public ListPotsCommuns PotsCommuns
        {
            get { return fPotsCommuns; }
        }

        public List<string> ListMachinesFromDncnetIni
        {
            get { return fListMachinesFromDncnetIni; }
        }

        public int Port
        {
            get { return fPort; }
            set { fPort = value; }
        }
        public string BinDir
        {
            get { return fBinDir; }
        }
        public string DataDir
        {
            get { return fDataDir; }
        }

        private string fClientName = string.Empty;

        public string ClientName { get { return fClientName; } }
        public int DncNoteMode
        {
            get { return fDncNoteMode; }
        }
        public string InputDir
        {
            get { return fInputDir; }
        }
        public string NetDir
        {
            get { return fNetDir; }
        }
        public string DoubleDir
        {
            get { return fDoubleDir; }
        }
        public string AnonymDir
        {
            get { return fAnonymDir; }
        }
        public string TrashDir
        {
            get { return fTrashDir; }
        }
        public string ErrorDir
        {
            get { return fErrorDir; }
        }
        public string TempDir
        {
            get { return fTempDir; }
        }
        public string LogDir
        {
            get { return fLogDir; }
        }
        public string PwdDir
        {
            get { return fPwdDir; }
        }
        public string AppDir
        {
            get { return fAppDir; }
        }
        public string AteliersDir
        {
            get { return fAteliersDir; }
        }
        public string OutDir
        {
            get { return fOutDir; }
        }

        public string ExtDnc
        {
            get { return fExtDnc; }
        }
        public string ExtEdt
        {
            get { return fExtEdt; }
        }

        public string ExtNot
        {
            get { return fExtNot; }
        }

        public string ExtHistoric
        {
            get { return fExtHistoric; }
        }

        public int WriteMode
        {
            get { return fWriteMode; }
        }

        public int MdeMode
        {
            get { return fMdeMode; }
            set { fMdeMode = value; }

        }

        public bool BinDirError
        {
            // Checked against the file system on every read, not cached.
            get { return !Directory.Exists(fBinDir); }
        }


        /*********MDENET**********/
        // Файл с параметрами для сервера MDEnet
        public string MdenetDbParamsFile
        {
            // Fixed file name inside BinDir. For example, BinDir C:\Dncnet gives
            // C:\Dncnet\dncnetclient.dbparams.
            get { return fBinDir + "\\dncnetclient.dbparams"; }
        }

        public ListMachines Machines
        {
            // Unlike the derived MachineList, this is the server's own stored list, filled through
            // AddMachine and ReorderMachines.
            get { return fMachines; }
        }

        public bool HasNet1Driver
        {
            get { return fHasNet1Driver; }
        }

        public int UdpPort
        {
            get
            {
                if (communication == null)
                {
                    // 0 means no communication was opened, so callers get 0 instead of an
                    // exception.
                    return 0;
                }
                else
                {
                    return communication.UdpPort;
                }
            }
        }
        public delegate void UdpMessageReceivedHandler(Object sender, string msg);
        public event UdpMessageReceivedHandler UdpMdeMessageReceived;
        public event UdpMessageReceivedHandler UdpDncMessageReceived;
        public event UdpMessageReceivedHandler LoginOkReceived;

        public bool IsReordering { get; set; }

        public MainServeur(T_Serveur dbServeur, MainEntreprise entreprise)
        {
            fDbServeur = dbServeur;
            fServeurID = dbServeur.ID;
            fPosition = dbServeur.Position;
            fName = dbServeur.Name;
            fEntreprise = entreprise;
            fBinDir = fDbServeur.BinDir;
            // The lists are created before the BinDir check, so they exist even when the ini
            // cannot be read.
            fMachines = new ListMachines();
            fGroupes = new ListGroupes();
            fPotsCommuns = new ListPotsCommuns();

            // With a missing BinDir nothing else is read: directories, extensions and address stay
            // null, port and modes stay 0, and no communication is opened.
            if (Directory.Exists(BinDir))
            {
                try
                {
                    // The ini must be loaded before GetDncnetParams, which reads every setting
                    // from it. Communication is created afterwards from this server.
                    fDncnetInit = new DncnetInit(fBinDir + "\\dncnet.ini");
                    GetDncnetParams();
                    if (communication != null)
                    {
                        this.communication.Dispose();
                    }
                    communication = new Communication(this);
                    // Its three events are forwarded by the private handlers below, which re-raise
                    // them with this server as sender.
                    communication.UdpMdeMessageReceived += new Communication.UdpMessageReceivedHandler(communication_UdpMdeMessageReceived);
                    communication.UdpDncMessageReceived += new Communication.UdpMessageReceivedHandler(communication_UdpDncMessageReceived);
                    communication.LoginOkReceived += new Communication.UdpMessageReceivedHandler(communication_LoginOkReceived);
                                        
                }
                catch (Exception ex)
                {
                    // Any failure is logged with the server name, and startup continues with
                    // whatever was already set.
                    Globals.LogSystem.WriteStartErrors(Globals.Lang.GetMsg("msg_11", dbServeur.Name, ex.Message));
                }
            }
        }

        private void GetDncnetParams()
        {
            try
            {
                // These defaults apply unless the ini defines EXTDNC, EXTEDT, EXTNOT or
                // EXTHISTORIC further down.
                fExtDnc = ".dnc";
                fExtEdt = ".edt";
                fExtNot = ".not";
                fExtHistoric = ".log";

                // DataDir falls back to BinDir when DIRMACH is absent.
                fDataDir = fBinDir;
                if (fDncnetInit.ParamExists("DIRMACH"))
                {
                    fDncnetInit.GetParamValue("DIRMACH", out fDataDir);
                }

                if (fDncnetInit.ParamExists("CLIENTNAME"))
                {
                    fDncnetInit.GetParamValue("CLIENTNAME", out fClientName);
                }

                // NetDir is derived before the alternative directory override below, so it follows
                // DIRMACH or BinDir, not the override.
                fNetDir = DataDir + "\\NET";
                if (fDncnetInit.ParamExists("DIRNET1"))
                {
                    fDncnetInit.GetParamValue("DIRNET1", out fNetDir);
                }

                // An application setting keyed by server name can replace DataDir; an empty value
                // keeps the ini value. Every directory derived further down uses the replaced
                // value.
                if (Globals.AppParams.AlternativeServerDirMachDict.ContainsKey(fName))
                {
                    string lAlternativedirMachServeur = Globals.AppParams.AlternativeServerDirMachDict[fName];
                    if (!string.IsNullOrEmpty(lAlternativedirMachServeur))
                    {
                        fDataDir = lAlternativedirMachServeur;
                    }
                }
                // PARAM is read as an array of fields. Indexes 2, 12, 13 and 24 are read without a
                // length check, so a shorter array throws; the exception is caught below and the
                // remaining settings stay unset.
                fDncnetInit.GetParamValue("PARAM", out fGlobalParam);

                // Port stays 0 if the field is not a number. SendUdpString sends to this port plus
                // 4.
                int.TryParse(fGlobalParam[2], out fPort);
                // The stored value is shifted by one and wrapped: 0 becomes 1, 1 becomes 2, and 2
                // or more becomes 0. A non-number gives 0.
                if (int.TryParse(fGlobalParam[12], out fDncNoteMode))
                {
                    fDncNoteMode++;
                    if (fDncNoteMode > 2)
                    {
                        fDncNoteMode = 0;
                    }
                }
                else
                {
                    fDncNoteMode = 0;
                }

                fInputDir = fGlobalParam[13];

                // WriteMode is 0 when the field is not a number.
                int.TryParse(fGlobalParam[24], out fWriteMode);

                // The MDE mode field is optional: with 30 or fewer fields, or a non-number,
                // MdeMode is 0.
                if (fGlobalParam.Length <= 30 || !int.TryParse(fGlobalParam[30], out fMdeMode))
                {
                    fMdeMode = 0;
                }

                // An empty input directory from PARAM defaults to Dncnet_I under DataDir, after
                // any override.
                if (string.IsNullOrEmpty(fInputDir))
                {
                    fInputDir = fDataDir + "\\Dncnet_I";
                }
                string lServerName;
                // SERVERNAME, when present, takes precedence over SERVERIP. A non-empty name is
                // converted to an IP and a failed conversion is logged. An empty name is logged as
                // undefined, and the address stays unset.
                if (fDncnetInit.TryGetParamValue("SERVERNAME", out lServerName))
                {
                    if (!string.IsNullOrEmpty(lServerName))
                    {
                        string lMessage;
                        if (!Globals.ConvertToIP(lServerName, out fIpAdr, out lMessage))
                        {
                            Globals.LogSystem.WriteStartErrors(Globals.Lang.GetMsg("msg_11", fDbServeur.Name, lMessage));
                        }
                    }
                    else
                    {
                        Globals.LogSystem.WriteStartErrors(Globals.Lang.GetMsg("msg_11", fDbServeur.Name, string.Format("Parameter SERVERNAME not defined in {0} !\r\n", BinDir + "\\dncnet.ini")));
                    }
                }
                else
                {
                    // Read only when SERVERNAME is absent.
                    fDncnetInit.GetParamValue("SERVERIP", out fIpAdr);
                }

                if (fDncnetInit.ParamExists("EXTDNC"))
                {
                    fDncnetInit.GetParamValue("EXTDNC", out fExtDnc);
                }
                if (fDncnetInit.ParamExists("EXTEDT"))
                {
                    fDncnetInit.GetParamValue("EXTEDT", out fExtEdt);
                }
                if (fDncnetInit.ParamExists("EXTNOT"))
                {
                    fDncnetInit.GetParamValue("EXTNOT", out fExtNot);
                }
                if (fDncnetInit.ParamExists("EXTHISTORIC"))
                {
                    fDncnetInit.GetParamValue("EXTHISTORIC", out fExtHistoric);
                }



                // All working folders hang off DataDir after any override, except AppDir, which
                // sits under BinDir. For example, DataDir D:\Data gives D:\Data\Dncnet_D for
                // DoubleDir.
                fDoubleDir = fDataDir + "\\Dncnet_D";
                fErrorDir = fDataDir + "\\Dncnet_E";
                fAnonymDir = fDataDir + "\\Dncnet_A";
                fTrashDir = fDataDir + "\\DncNet_Trash";
                fTempDir = fDataDir + "\\Dncnet_Temp";
                fLogDir = fDataDir + "\\Dncnet_Log";
                fPwdDir = fDataDir + "\\Dncnet_P";
                fAppDir = fBinDir + "\\Dncnet_App";
                fOutDir = fDataDir + "\\Dncnet_O";
                fAteliersDir = fDataDir + "\\" + Globals.AppParams.AteliersDirName;
                // The ateliers folder is created when missing. Any exception here is ignored so
                // the remaining settings still load, and the message from the creation call is
                // discarded.
                if (!Directory.Exists(fAteliersDir))
                {
                    try
                    {
                        string lMessage;
                        brideRia.Globals.CreateDirectoryFromServer(fAteliersDir, out lMessage);
                    }
                    catch
                    {
                    }
                }

                // Only Dnc lines supply the list of machine names.
                fListMachinesFromDncnetIni = fDncnetInit.GetMachines(TypeLine.Dnc);
                // Pots communs are created here, during server construction, so they exist before
                // any machine tries to join them.
                CreatePotsCommuns();
                fHasNet1Driver = fDncnetInit.GetNet1DriverAvailability();

            }
            catch (Exception ex)
            {
                Globals.LogSystem.WriteStartErrors(Globals.Lang.GetMsg("msg_11", fDbServeur.Name, ex.Message));
            }
        }

        private void CreatePotsCommuns()
        {
            List<string> lPotsCommunsNamesList = fDncnetInit.GetPotsCommuns();
            foreach (string aPotCommunName in lPotsCommunsNamesList)
            {
                // The key is the server ID followed by the name; for example, server 3 and pot A
                // give "3A". AddMachineToPotCommun builds its lookup key the same way.
                fPotsCommuns.Add(fServeurID.ToString() + aPotCommunName, new DncPotCommun(aPotCommunName, this));
            }

        }

        private void communication_UdpMdeMessageReceived(string msg)
        {
            // With no subscriber the message is dropped; otherwise it is re-raised with this
            // server as sender. The two relays below work the same way.
            if (UdpMdeMessageReceived != null)
                UdpMdeMessageReceived(this, msg);
        }
        private void communication_UdpDncMessageReceived(string msg)
        {
            if (UdpDncMessageReceived != null)
                UdpDncMessageReceived(this, msg);
        }

        private void communication_LoginOkReceived(string msg)
        {
            if (LoginOkReceived != null)
                LoginOkReceived(this, msg);
        }
        /// <summary>
        /// Envoyer un string par Udp
        /// </summary>
        /// <param name="aString">String a envoyer</param>
        public void SendUdpString(string aString)
        {
            // Sends to the address read from the ini on Port + 4; for example, Port 5000 gives
            // 5004.
            SClientUDP.SendString(aString, fIpAdr, fPort + 4);
        }

        /// <summary>
        /// Ajouter une machine et creer le group s'il est pas present
        /// </summary>
        /// <param name="machine">La machine a ajouter</param>
        /// <param name="aGroupeName">Le nom du group pour la machine</param>
        /// <returns></returns>
        public DncGroupe AddMachineToGroupe(MainMachine machine, string aGroupeName)
        {
            DncGroupe aGroupe;
            // Groups are keyed by the database server ID plus the group name; for example, server
            // 3 and group G1 give "3G1".
            string key = fDbServeur.ID.ToString() + aGroupeName;
            if (fGroupes.ContainsKey(key))
            {
                aGroupe = fGroupes[key];
            }
            else
            {
                aGroupe = new DncGroupe(aGroupeName, this);
                // The new group is stored under its own StrId, so later lookups by key reuse it
                // only when StrId yields the same text as key.
                fGroupes.Add(aGroupe.StrId, aGroupe);
            }
            // The machine is added both to a newly created group and to a reused one.
            aGroupe.AddMachine(machine);
            return aGroupe;
        }

        public DncGroupe GetGroupeForMachine(string machineName)
        {
            DncGroupe aGroupe = null;
            bool foundMachine = false;
            // Scans every group's machines, comparing names; the result is null when no machine
            // has this name.
            foreach (KeyValuePair<string, DncGroupe> aGroupeEntry in fGroupes)
            {
                foreach (KeyValuePair<int, MainMachine> aMachineEntry in aGroupeEntry.Value.Machines)
                {
                    if (aMachineEntry.Value.Name == machineName)
                    {
                        aGroupe = aGroupeEntry.Value;
                        foundMachine = true;
                        break;
                    }
                    else
                    {
                        // After a match the outer loop keeps going, but in each later group only
                        // the first machine is compared. If that machine has the same name, its
                        // group replaces the result.
                        if (foundMachine)
                        {
                            break;
                        }
                    }
                }
            }
            return aGroupe;
        }

        /// <summary>
        /// Ajouter une machine aux pots communs existants
        /// </summary>
        /// <param name="machine">La machine a ajouter</param>
        /// <param name="aPotsCommunsNames">Le noms des pots commun de la machine</param>
        public List<DncPotCommun> AddMachineToPotCommun(MainMachine machine, string aPotsCommunsNames)
        {
            // Example: "A-B" on server 3 looks up "3A" and "3B". Names with no pot created from
            // the ini, including empty pieces from "A--B", are skipped.
            string[] lpotsCommunsNamestab = aPotsCommunsNames.Split(new char[] { '-' });
            DncPotCommun aPotCommun;
            List<DncPotCommun> lPotsCommunsList = new List<DncPotCommun>();
            foreach (string lPotCommunName in lpotsCommunsNamestab)
            {
                string key = fServeurID.ToString() + lPotCommunName;
                if (fPotsCommuns.ContainsKey(key))
                {
                    aPotCommun = fPotsCommuns[key];
                    aPotCommun.AddMachine(machine);
                    lPotsCommunsList.Add(aPotCommun);
                }

            }
            // Returned in the order of the names; the machine stores this list as its PotsCommuns.
            return lPotsCommunsList;
        }

        /// <summary>
        /// Verifier si l'atelier est deja present
        /// </summary>
        /// <param name="aName">Nom de l'Atelier</param>
        public bool AtelierExists(string aName)
        {
            // Compares lowercased names, so "Atelier1" and "ATELIER1" count as the same. It
            // searches the server row's atelier collection, not AtelierList.
            return fDbServeur.T_Atelier.Where(a => a.Name.ToLower() == aName.ToLower()).FirstOrDefault() != null;
        }

        /// <summary>
        /// Ajoute un atelier dans le serveur selon de nom. Retourne l'atelier cree
        /// </summary>
        /// <param name="aName">Nom du atelier</param>
        /// <param name="position">Position de l'atelier</param>
        /// <returns></returns>
        public T_Atelier AddAtelier(string aName, int position = 0)
        {
            int AtelierId = 0;
            T_Atelier aAtelier = new T_Atelier() { Name = aName, Position = position, T_Serveur = fDbServeur };
            // Only the database is written here. On success the row is read back by its new ID
            // with T_Serveur loaded; null is returned when the insert fails.
            if (Globals.DbManager.AddObject(aAtelier, out AtelierId))
            {
                return Globals.DbConnector.DbEntities.T_Atelier.Include("T_Serveur").Where(atelier => atelier.ID == AtelierId).FirstOrDefault();
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Verification du parametrage DncnetServer
        /// </summary>
        public void CheckDncnetServer()
        {
            if (communication != null)
            {
                // Does nothing when no communication was opened.
                communication.SendLogin();
            }
        }

        /// <summary>
        /// Reorder the machine in the list with the good position.
        /// </summary>
        public void ReorderMachines()
        {
            // Rebuilds the stored list from MachineList, so its order becomes the enterprise
            // machine order, filtered to this server.
            fMachines.Clear();
            fMachines.AddRange(MachineList);
        }

        /// <summary>
        /// Check if server or one of its machine or atelier mde is visible
        /// </summary>
        /// <returns></returns>
        public Boolean IsServerMdeVisible()
        {
            // A level of -1 or below means hidden. The server counts as visible for MDE if it, any
            // of its machines or any of its ateliers has a level of 0 or more, checked in that
            // order and stopping at the first match.
            bool visible = this.MdeRightLevel > -1;
            if (!visible)
            {
                foreach (MainMachine machine in this.MachineList)
                {
                    if (machine.MdeRightLevel > -1)
                    {
                        visible = true;
                        break;
                    }
                }
            }

            if (!visible)
            {
                foreach (MainAtelier atelier in this.AtelierList)
                {
                    if (atelier.MdeRightLevel > -1)
                    {
                        visible = true;
                        break;
                    }
                }
            }

            return visible;
        }

        public void Dispose()
        {
            // Closes the communication first, then removes every subscriber from the three events,
            // so this server no longer holds references to their handlers.
            if (this.communication != null)
            {
                this.communication.Dispose();
            }
            if (this.UdpMdeMessageReceived != null)
            {
                foreach (Delegate d in this.UdpMdeMessageReceived.GetInvocationList())
                {                    
                    this.UdpMdeMessageReceived -= (UdpMessageReceivedHandler)d;
                }
            }
            if (this.UdpDncMessageReceived != null)
            {
                foreach (Delegate d in this.UdpDncMessageReceived.GetInvocationList())
                {
                    this.UdpDncMessageReceived -= (UdpMessageReceivedHandler)d;
                }
            }
              if (this.LoginOkReceived != null)
            {
                foreach (Delegate d in this.LoginOkReceived.GetInvocationList())
                {
                    this.LoginOkReceived -= (UdpMessageReceivedHandler)d;
                }
            }
              
        }






        /// <summary>
        /// Identification Textuelle Unique
        /// </summary>
        public string StrId
        {
            get
            {
                // Takes the first key value of the row's entity key, as text.
                return fDbServeur.EntityKey.EntityKeyValues[0].Value.ToString();
            }
        }

        /// <summary>
        /// Ajoute d'une machine au liste des machines de Serveur.
        /// </summary>
        /// <param name="aMachine"></param>
        /// <returns></returns>
        public bool AddMachine(MainMachine aMachine)
        {
            // Adding the same machine ID twice keeps the first instance and still returns true.
            if (!Machines.ContainsKey(aMachine.MachineID))
            {
                Machines.Add(aMachine.MachineID, aMachine);
            }
            return true;
        }

        /// <summary>
        /// Retirer d'une machine au liste des machines de serveur
        /// </summary>
        /// <param name="aMachine"></param>
        /// <returns></returns>
        public bool RemoveMachine(MainMachine aMachine)
        {
            // Returns what the list's Remove reports for this ID.
            return Machines.Remove(aMachine.MachineID);
        }







        private T_Serveur fDbServeur;
        private int fServeurID;
        private int fPosition;
        private MainEntreprise fEntreprise;
        private DncnetInit fDncnetInit; // Dncnet.ini du serveur.
        /// <summary>
        /// PARAM fields from the ini, read by index in GetDncnetParams.
        /// </summary>
        private string[] fGlobalParam; // Para[] du serveur
        private string fIpAdr; // l'adr IP du serveur
        private List<string> fListMachinesFromDncnetIni;
        private int fPort;

        // Les attributs du serveur
        private string fBinDir;
        private string fDataDir;
        private int fDncNoteMode;
        private string fInputDir;
        private string fNetDir;
        private string fDoubleDir;
        private string fAnonymDir;
        private string fTrashDir;
        private string fErrorDir;
        private string fTempDir;
        private string fLogDir;
        private string fPwdDir;
        private string fAppDir;
        private string fAteliersDir;
        private string fOutDir;
        private string fExtDnc;
        private string fExtEdt;
        private string fExtNot;
        private string fExtHistoric;
        private int fWriteMode;
        private int fMdeMode;
        // Les listes
        private ListMachines fMachines;
        private bool fHasNet1Driver;




    }
}
