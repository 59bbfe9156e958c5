/*
 * Holds the application's shared services as static properties, created in a fixed order by Init,
 * along with helpers for tree node icons, UI language, admin rights, host name lookup and server
 * commands. Init must run before any other member, because the helpers read Lang, AppParams,
 * SrvComm and UserLogin from these properties. Admin checks go through UserLogin when the user
 * mode is TRUE or AD, and fall back to a password prompt otherwise.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using syreTix;
using brideRia.Enumerations;
using System.Net;
using System.Net.Sockets;

namespace brideRia
{
    internal static class Globals
    {
        public const string SERVERCONFIGURATIONFILENAME = "ServerConfiguration.xml";

        internal static LogSystem LogSystem { get; set; }
        internal static DBManager DbManager { get; set; }
        internal static DBConnector  DbConnector { get; set; }
        internal static syreTix.Language Lang { get; set; }
        internal static Params AppParams { get; set; }
        internal static bool LogAdmin { get; set; }
        internal static ServerComm SrvComm { get; set; }
        private static UserLogin fUserLogin;

        internal static Mdp  Mdp { get; set; }
        public static string EntrepriseName ;

        /// <summary>
        /// Order matters: AppParams is built first because the log path, language file, local IP
        /// and server address all come from it. The local IP is read from a form, seeded with the
        /// stored value, and written back before DbConnector and ServerComm are created.
        /// </summary>
        internal static void Init(string userDataPath)
        {
            
            LogAdmin = false;
            AppParams = new Params(userDataPath);
            LogSystem = new LogSystem(AppParams.StartupPath + "\\" + AppParams.AppName + ".log");
            DbManager = new DBManager();
            Lang = new syreTix.Language(AppParams.LangFilePath, AppParams.Language);
            AppParams.LocalIP = new FormGetAdresseIP().GetIPAddress(false, AppParams.LocalIP);
            DbConnector = new DBConnector();
            SrvComm = new ServerComm(AppParams.ServerIp, AppParams.ServerTcpPort, AppParams.ServerTcpTimeout);
            Mdp = new Mdp();
        }

        /// <summary>
        /// Created on first access and reused afterwards, so every caller gets the same instance.
        /// </summary>
        internal static UserLogin UserLogin
        {
            get
            {
                if (fUserLogin == null)
                {
                    fUserLogin = new UserLogin();
                }
                return fUserLogin;
            }
        }

        internal static void SetContainerLanguage(ContainerControl containerControl, params string[] controlNamesToExclude)
        {
            Lang.SetContainerLanguage(containerControl, controlNamesToExclude);
        }

        /// <summary>
        /// Stores the new language in AppParams before reloading Lang, then reapplies the texts to
        /// the container, skipping the controls named in controlNamesToExclude.
        /// </summary>
        internal static void ResetContainerLanguage(ContainerControl containerControl , string lang, params string[] controlNamesToExclude)
        {
            AppParams.Language = lang;
            Lang.ResetLanguage(lang);
            Lang.SetContainerLanguage(containerControl, controlNamesToExclude);
        }

        /// <summary>
        /// Walks the tree depth first and appends each leaf node to aList in display order.
        /// Recursion handles both the children and the next sibling, so every sibling adds one
        /// stack frame. Example: for root A with children A1 and A2, followed by a childless root
        /// B, the list becomes A1, A2, B. An empty collection, or an Index past the end, adds
        /// nothing.
        /// </summary>
        internal static void GetLastLevelNodes(TreeNodeCollection aTreeNodesCollection, int Index, List<TreeNode> aList)
        {
            if (aTreeNodesCollection.Count > Index)
            {
                if (aTreeNodesCollection[Index].Nodes.Count > 0)
                {
                    GetLastLevelNodes(aTreeNodesCollection[Index].Nodes, 0, aList);
                    GetLastLevelNodes(aTreeNodesCollection, ++Index, aList);
                }
                else
                {
                   // array of last level nodes.
                    aList.Add(aTreeNodesCollection[Index]);
                    GetLastLevelNodes(aTreeNodesCollection, ++Index, aList);
                }
            }
        }

        #region SetIconForTree

        /// <summary>
        /// Indexes point into the tree's image list: 0 for Entreprise, 1 for Serveur, 2 shared by
        /// Atelier, GroupePerso, Groupe and PotCommun, 3 for Machine and 4 for MachineNotIni. The
        /// selected index is set to the same value, so the icon does not change when a node is
        /// selected.
        /// </summary>
        internal static void SetEntrepriseTreeNodeImage(TreeNode aTreeNode)
        {
            aTreeNode.ImageIndex = 0;
            aTreeNode.SelectedImageIndex = 0;
        }
        internal static void SetServeurTreeNodeImage(TreeNode aTreeNode)
        {
            aTreeNode.ImageIndex = 1;
            aTreeNode.SelectedImageIndex = 1;
            
        }
        internal static void SetAtelierTreeNodeImage(TreeNode aTreeNode)
        {
            aTreeNode.ImageIndex = 2;
            aTreeNode.SelectedImageIndex = 2;
        }
        internal static void SetGroupePersoTreeNodeImage(TreeNode aTreeNode)
        {
            aTreeNode.ImageIndex = 2;
            aTreeNode.SelectedImageIndex = 2;
        }

        internal static void SetGroupeTreeNodeImage(TreeNode aTreeNode)
        {
            aTreeNode.ImageIndex = 2;
            aTreeNode.SelectedImageIndex = 2;
        }
        internal static void SetPotCommunTreeNodeImage(TreeNode aTreeNode)
        {
            aTreeNode.ImageIndex = 2;
            aTreeNode.SelectedImageIndex = 2;
        }

        internal static void SetMachineTreeNodeImage(TreeNode aTreeNode)
        {
            aTreeNode.ImageIndex = 3;
            aTreeNode.SelectedImageIndex = 3;
        }

        internal static void SetMachineNotIniTreeNodeImage(TreeNode aTreeNode)
        {
            aTreeNode.ImageIndex = 4;
            aTreeNode.SelectedImageIndex = 4;
        }


        #endregion

        #region AdminRight
        /// <summary>
        /// In the TRUE or AD user modes, looks up the feature and maximum level for the right type
        /// and asks UserLogin to confirm with the user's password, passing msgAction as both
        /// message arguments; an unknown right type returns false. In any other mode, a password
        /// form is shown and its input is compared to a fixed string, and a mismatch shows msg_26
        /// as a warning and returns false.
        /// </summary>
        internal static bool LookForAdminRight(RightType rightType, string msgAction)
        {
            if (UserLogin.ICAMUsers.Equals(UserType.TRUE) || 
                UserLogin.ICAMUsers.Equals(UserType.AD))
            {
                string feature;
                int adminRightLevel;

                if (GetFeatureMaxLevelFromRightType(rightType, out feature, out adminRightLevel))
                {
                    return UserLogin.HasRightForFeatureWithPasswordConfirm(feature, adminRightLevel, msgAction, msgAction, "*");
                }

                return false;
            }
            else
            {
                if (new FormPwd().GetPwd() == "ADMIN_PASSWORD_PLACEHOLDER")
                {
                    return true;
                }
                else
                {

                    MessageBox.Show(Globals.Lang.GetMsg("msg_26"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return false;
                }
            }
        }

        private static bool GetFeatureMaxLevelFromRightType(RightType rightType, out string feature, out int adminRightLevel)
        {
            // The feature key is the enum value's name with "Right" appended, so a value named X
            // looks up "XRight". When no feature is found, the outputs are an empty string and
            // zero.
            UserGroupFeature aUserGroupFeature = UserManager.GetUserGroupFeature(string.Format("{0}Right", rightType.ToString()));
            if (aUserGroupFeature != null)
            {
                feature = aUserGroupFeature.Feature;
                adminRightLevel = aUserGroupFeature.MaxRight;
                return true;
            }

            feature = string.Empty;
            adminRightLevel = 0;
            return false;
        }

        #endregion

        /// <summary>
        /// Resolves the name through DNS and builds each address by joining its bytes with dots;
        /// only the first IPv4 address becomes serverIP, and the result is false if there is none.
        /// errMsg collects an entry for every address even on success, concatenated with no
        /// separator, for example "IP [1]: InterNetwork " followed by the address. On an exception,
        /// errMsg is replaced by the inner exception's message when there is one, otherwise by the
        /// outer message.
        /// </summary>
        internal static bool ConvertToIP(string serverName, out string serverIP, out string errMsg)
        {
            bool ok = false;
            serverIP =string.Empty;
            errMsg = string.Empty;
            try
            {
                IPHostEntry ipHostEntry = Dns.GetHostEntry(serverName);
                int i = 1;
                foreach (IPAddress ip in ipHostEntry.AddressList)
                {
                    byte[] b = ip.GetAddressBytes();
                    string[] str = new string[b.Length];
                    for (int j = 0; j < b.Length; j++) 
                    {
                        
                        str[j]=b[j].ToString();
                    }
                    errMsg +=string.Format("IP [{0}]: {1} {2}" , i++, ip.AddressFamily, string.Join(".",str));
                    if(ok == false)
                        if(ip.AddressFamily.Equals(AddressFamily.InterNetwork))
                        {
                            serverIP = string.Join(".", str);
                            ok = true;
                        }
                }
            }
            catch (Exception Ex)
            {
                errMsg = "ConvertToIP Exception:" + (Ex.InnerException == null ? Ex.Message : Ex.InnerException.Message);
            }
            return ok;
        }

        /// <summary>
        /// Sends MKDIR as a client command through SrvComm, with the arguments joined by "%\t", so
        /// the text is MKDIR%\t followed by the path. The return value and errMsg come straight
        /// from SendCommand.
        /// </summary>
        internal static bool CreateDirectoryFromServer(string path, out string errMsg)
        {
            errMsg = String.Empty;
            List<string> arg = new List<string>();
            arg.Add(path);
            return Globals.SrvComm.SendCommand(syreTix.DbName.None, "%CLIENTCOMMAND", string.Format("MKDIR%\t" + string.Join("%\t", arg)), out errMsg);
        }
    }
}
