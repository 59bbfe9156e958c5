/*
 * Wraps one brideRia.MainServeur: it exposes that server's folders, extensions and settings,
 * builds the list of DNC pots it serves, turns its raw UDP strings into typed events, and routes
 * delete, move, copy and trash requests either to the local file system or to Globals.SrvComm
 * according to WriteMode. The constructor subscribes to the wrapped server's events and fills the
 * pot list once, so pots the server gains later are not picked up. Connected is cleared by
 * AskServer and set again only when the wrapped server reports a login, which also raises
 * LoginOkReceived. SendMsgLog sends the same "@name:text" shape that ParseDncMessage reads.
 */
using System;
using System.Linq;
using System.IO;
using Ionic.Zip;

namespace DncnetPlugin
{
    public class Serveur
    {
        private brideRia.MainServeur mainServeur;
        /// <summary>
        /// Built only by SetListPots, called from the constructor.
        /// </summary>
        private ListDncPots fListPots;
        /// <summary>
        /// False until the first login notification; AskServer resets it before each new check.
        /// </summary>
        private bool fConnected;

        /// <summary>
        /// Raised for "@" messages with the name stripped of "@", the text before "{" and the icon
        /// index, which is 0 when the message has no "{".
        /// </summary>
        public delegate void UdpDncMessageReceivedHandler(Serveur sender, string objUsrName, string msg, int icoIndex);
        public event UdpDncMessageReceivedHandler UdpDncMessageReceived;
        /// <summary>
        /// Raised once per well-formed segment of a "°" message; value is the parsed fourth field.
        /// </summary>
        public delegate void UdpTransfertMessageReceivedHandler(Serveur sender, string objName, string fileName, string code, int value);
        public event UdpTransfertMessageReceivedHandler UdpTransfertMessageReceived;
        public delegate void UdpMessageReceivedHandler(object sender);
        public event UdpMessageReceivedHandler LoginOkReceived;



        #region Properties
        /// <summary>
        /// Every property in this region except ListPots and Connected reads straight through to
        /// the wrapped MainServeur on each access, so it reflects that object's current state
        /// rather than a copy taken at construction.
        /// </summary>
        public string Name
        {
            get { return mainServeur.Name; }
        }

        public int Id
        {
            get { return mainServeur.ServeurID; }
        }

        public ListDncPots ListPots
        {
            get { return fListPots; }
        }

        public string DataDir
        {
            get { return mainServeur.DataDir; }
        }

        public string BinDir
        {
            get { return mainServeur.BinDir; }
        }

        public string DoubleDir
        {
            get { return mainServeur.DoubleDir; }
        }

        public string AnonymDir
        {
            get { return mainServeur.AnonymDir; }
        }

        public string InputDir
        {
            get { return mainServeur.InputDir; }
        }

        public string NetDir
        {
            get { return mainServeur.NetDir; }
        }

        public string TempDir
        {
            get { return mainServeur.TempDir; }
        }

        public string TrashDir
        {
            get { return mainServeur.TrashDir; }
        }

        public string LogDir
        {
            get { return mainServeur.LogDir; }
        }

        public string ErrDir
        {
            get { return mainServeur.ErrorDir; }
        }

        public string OutDir
        {
            get { return mainServeur.OutDir; }
        }

        public string ExtDnc
        {
            get { return mainServeur.ExtDnc; }
        }

        public string ExtEdt
        {
            get { return mainServeur.ExtEdt; }
        }

        public string ExtNot
        {
            get { return mainServeur.ExtNot; }
        }

        public string ExtHistoric
        {
            get { return mainServeur.ExtHistoric; }
        }

        public bool Connected
        {
            get { return fConnected; }
        }

        public int NoteMode
        {
            get { return mainServeur.DncNoteMode; }
        }

        public string ClientName
        {
            get { return mainServeur.ClientName; }
        }

        public int WriteMode
        {
            get { return mainServeur.WriteMode; }
        }

        public brideRia.ListPotsCommuns PotsCommuns
        {
            get { return mainServeur.PotsCommuns; }
        }

        public string[] GlobalParams
        {
            get { return mainServeur.GlobalParam; }
        }

        public brideRia.MainEntreprise Entrerpise
        {
            get { return mainServeur.Entreprise; }
        }
        #endregion

        #region Constructor
        /// <summary>
        /// Handlers are attached before the pot list is built; both subscriptions keep this wrapper
        /// reachable from mainServeur.
        /// </summary>
        public Serveur(brideRia.MainServeur mServeur)
        {
            this.mainServeur = mServeur;
            this.mainServeur.UdpDncMessageReceived += new brideRia.MainServeur.UdpMessageReceivedHandler(mainServeur_UdpDncMessageReceived);
            this.mainServeur.LoginOkReceived += new brideRia.MainServeur.UdpMessageReceivedHandler(mainServeur_LoginOkReceived);
            SetListPots();
        }

        /// <summary>
        /// The message text is ignored; only the arrival of a login reply matters.
        /// </summary>
        private void mainServeur_LoginOkReceived(object sender, string msg)
        {
            fConnected = true;
            if (LoginOkReceived != null)
                LoginOkReceived.Invoke(this);
        }
        #endregion

        /// <summary>
        /// Common pots are added first, then every machine whose Detached flag is false; detached
        /// machines never appear in ListPots.
        /// </summary>
        private void SetListPots()
        {
            fListPots = new ListDncPots();
            foreach (var iter in mainServeur.PotsCommuns)
            {
                fListPots.AddPot(new DncPot(iter.Value.Name, iter.Value.DncParams, this));

            }
            foreach (var kvp in mainServeur.Machines)
            {
                if (!kvp.Value.Detached)
                    fListPots.AddPot(new DncPot(kvp.Value.Name, kvp.Value.DncParams, this));
            }
        }

        /// <summary>
        /// Connected stays false until the server answers with a login message, so callers can poll
        /// Connected after this call.
        /// </summary>
        public void AskServer()
        {
            fConnected = false;
            mainServeur.CheckDncnetServer();
        }

        /// <summary>
        /// Returns null rather than throwing when the name is not in the list.
        /// </summary>
        public DncPot GetDncPotByName(string potName)
        {
            if (fListPots.ContainsKey(potName))
                return fListPots[potName];
            return null;
        }

        /// <summary>
        /// The first character picks the parser; any other prefix is dropped silently, and "@" and
        /// "°" cannot both match.
        /// </summary>
        private void mainServeur_UdpDncMessageReceived(object sender, string msg)
        {
            if (msg.StartsWith("@"))
                ParseDncMessage(msg);
            if (msg.StartsWith("°"))
                ParseTransfertMessage(msg);
        }

        /// <summary>
        /// Following the sample above, "PUL4" becomes objUsrName, "BALLON-ST-L-DIAG-3-B3" becomes
        /// msg, and the text after "{" ("223") goes to ExtractIntFromString for icoIndex. A message
        /// with no ":" makes Substring throw, because IndexOf returns -1.
        /// </summary>
        private void ParseDncMessage(string msg)
        {
            string objUsrName;
            int icoIndex = 0;
            // Exemple de message reçu de SrvDncnet
            // @PUL4:BALLON-ST-L-DIAG-3-B3{223
            objUsrName = msg.Substring(0, msg.IndexOf(':'));  // Nom de l'utilisateur ou du pot commun (avec @ devant)
            objUsrName = objUsrName.TrimStart('@');
            // Cuts at the first ":" only, so later colons stay part of the text.
            msg = msg.Substring(msg.IndexOf(':') + 1);
            if (msg.IndexOf('{') > -1)       // Indice des icones
            {
                icoIndex = syreTix.Utils.ExtractIntFromString(msg.Substring(msg.IndexOf('{') + 1));
                msg = msg.Substring(0, msg.IndexOf('{'));
            }
            if (Globals.PluginParams.Debug)
                Globals.LogSystem.WriteLog($@"Serveur.ParseDncMessage: objName={objUsrName}, msg={msg}, icoIndex={icoIndex}", true);
            if (UdpDncMessageReceived != null)
                UdpDncMessageReceived.Invoke(this, objUsrName, msg, icoIndex);
        }

        /// <summary>
        /// Example: "°OBJ:file.dnc:CODE:42°OBJ2:f2:C:x" raises one event (OBJ, file.dnc, CODE, 42);
        /// the second segment is skipped because "x" is not an integer. Empty segments from doubled
        /// "°" have fewer than four fields and are skipped too.
        /// </summary>
        private void ParseTransfertMessage(string msg)
        {
            msg = msg.TrimStart('°');
            var sep = '°';
            string[] msgs = msg.Split(sep);
            foreach (string s in msgs)
            {
                var tabMsg = s.Split(':');
                // Nothing is parsed when no one subscribes; fields after the fourth are ignored.
                if (tabMsg.Length >= 4 && UdpTransfertMessageReceived != null)
                {
                    int transfertValue;
                    if (int.TryParse(tabMsg[3], out transfertValue))
                        UdpTransfertMessageReceived.Invoke(this, tabMsg[0], tabMsg[1], tabMsg[2], transfertValue);
                }
            }
        }

        #region Dnc methods

        /// <summary>
        /// Keeps only the file name, so the source folder is lost: "…\PART.dnc" becomes
        /// TrashDir\PART_&lt;8-digit date&gt;_&lt;6-digit time&gt;.dnc, the shape TrashFile later
        /// splits apart.
        /// </summary>
        public string GetTrashPath(string file, DateTime actDate)
        {
            var ext = Path.GetExtension(file);
            var workString = Path.GetFileNameWithoutExtension(file);
            return TrashDir + "\\" + workString + actDate.ToString("_yyyyMMdd_HHmmss") + ext;
        }

        #endregion


        #region Udp
        public void SendMsgLog(params string[] messages)
        {
            var msg = string.Join(" ", messages);
            string icamUser = string.Empty;
            // Logged ICAM or AD users are named by their session login; otherwise the Mdp login,
            // falling back to the Windows user name when that is empty.
            if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE) ||
                Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD))
            {
                icamUser = Globals.UserLogin.LoggedUserName;
            }
            else
            {
                icamUser = string.IsNullOrEmpty(Globals.Mdp.Login)
                    ? Environment.UserName
                    : Globals.Mdp.Login;
            }
            mainServeur.SendUdpString("@" + icamUser + ":" + msg);
        }
        #endregion


        public bool MachineExists(string machineName)
        {
            return mainServeur.Machines.MachineExists(machineName);
        }

        public bool PotCommunExists(string potName)
        {
            return mainServeur.PotsCommuns.PotCommunExists(potName);
        }

        /// <summary>
        /// WriteMode 1 deletes locally; 2 and 3 ask the communication server through "%DNCDELETE".
        /// Any other mode does nothing and still returns true. Exceptions become false with their
        /// message in errMsg.
        /// </summary>
        internal bool DeleteFile(string filePath, out string errMsg)
        {
            bool retval = true;
            errMsg = "";
            try
            {
                switch (mainServeur.WriteMode)
                {
                    case 1:     // En local
                        File.Delete(filePath);
                        retval = true;
                        break;
                    case 2:     // MariaDB
                    case 3:     // MongoDb
                        // In server modes the result and errMsg come straight from SendCommand.
                        retval = Globals.SrvComm.SendCommand(syreTix.DbName.None, "%DNCDELETE",
                            filePath, out errMsg);
                        break;
                }
            }
            catch (Exception ex)
            {
                errMsg = ex.Message;
                retval = false;
            }
            return retval;
        }

        /// <summary>
        /// Same mode rules as DeleteFile; in server modes source and target are sent as one
        /// argument joined by "%\t".
        /// </summary>
        internal bool MoveFile(string sourceFilePath, string targetFilePath, out string errMsg)
        {
            bool retval = true;
            errMsg = "";
            try
            {
                switch (mainServeur.WriteMode)
                {
                    case 1:     // En local
                        File.Move(sourceFilePath, targetFilePath);
                        retval = true;
                        break;
                    case 2:     // MariaDB
                    case 3:     // MongoDb
                        retval = Globals.SrvComm.SendCommand(syreTix.DbName.None, "%DNCMOVE",
                            sourceFilePath + "%\t" + targetFilePath, out errMsg);
                        break;
                }
            }
            catch (Exception ex)
            {
                errMsg = ex.Message;
                retval = false;
            }
            return retval;

        }


        /// <summary>
        /// Moves the file to the path GetTrashPath builds from actDate, locally or through
        /// "%DNCMOVE" like MoveFile.
        /// </summary>
        internal bool TrashFile(string filePath, DateTime actDate, out string errMsg)
        {
            bool retval = true;
            errMsg = "";
            try
            {
                switch (mainServeur.WriteMode)
                {
                    case 1:     // En local
                        File.Move(filePath, GetTrashPath(filePath, actDate));
                        retval = true;
                        break;
                    case 2:     // MariaDB
                    case 3:     // MongoDb
                        retval = Globals.SrvComm.SendCommand(syreTix.DbName.None, "%DNCMOVE",
                            filePath + "%\t" + GetTrashPath(filePath, actDate), out errMsg);
                        break;
                }
            }
            catch (Exception ex)
            {
                errMsg = ex.Message;
                retval = false;
            }
            return retval;
        }


        /// <summary>
        /// Locally File.Copy is called without overwrite, so an existing target throws and the
        /// method returns false with the exception message.
        /// </summary>
        internal bool CopyFile(string sourceFilePath, string targetFilePath, out string errMsg)
        {
            bool retval = true;
            errMsg = "";
            try
            {
                switch (mainServeur.WriteMode)
                {
                    case 1:     // En local
                        File.Copy(sourceFilePath, targetFilePath);
                        retval = true;
                        break;
                    case 2:     // MariaDB
                    case 3:     // MongoDb
                        retval = Globals.SrvComm.SendCommand(syreTix.DbName.None, "%DNCCOPY",
                            sourceFilePath + "%\t" + targetFilePath, out errMsg);
                        break;
                }
            }
            catch (Exception ex)
            {
                errMsg = ex.Message;
                retval = false;
            }
            return retval;
        }

        /// <summary>
        /// Lets the object show its server name when bound to lists or combo boxes.
        /// </summary>
        public override string ToString()
        {
            return Name;
        }
    }
}
