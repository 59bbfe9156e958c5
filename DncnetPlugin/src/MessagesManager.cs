/*
 * Keeps a message log and a transfer progress state for each server and pot, shown in the messages
 * tab. Messages are appended to text files under Globals.UserDataPath, one "icon<TAB>text" line
 * each, and ChangePot replays them into the tab. ChangePot also records the selected server and
 * pot, which WriteDncMessage, WriteTransfertMessage and IsCurrentPot compare against.
 * WriteTransfertMessage turns transfer events into a log message, a tree node icon and a
 * three-value progress state kept in progressBarValueDict, so switching pots restores each pot's
 * bar. TranslateImgIndex maps incoming icon codes to tab icons before a message is displayed or
 * stored.
 */
using brideRia;
using syreTix;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace DncnetPlugin
{
    public class MessagesManager
    {
        private readonly IMessagesManager messagesMngr;
        private const string SUFFIXDNCFILENAME = "_msg.txt";
        private const string SUFFIXTRANSFERTFILENAME = "_trsf.txt";

        private Serveur serveur;
        private DncPot dncPot;
        private string msgFilePath;
        /// <summary>
        /// Keyed "{serverId}_{potName}"; each value is {visibility, maximum, value}, where
        /// visibility is 0 hidden, 1 green or 2 red, and maximum and value are in thousands of
        /// bytes.
        /// </summary>
        private readonly Dictionary<string, int[]> progressBarValueDict = new Dictionary<string, int[]>();

        public MessagesManager(IMessagesManager messagesMngr)
        {
            this.messagesMngr = messagesMngr;
        }

        public void ChangePot(DncPot aDncPot, Serveur aServeur)
        {
            serveur = aServeur;
            dncPot = aDncPot;
            string msg;
            string progressBarKey;

            // With no pot selected, the server's shared "_TmpPot" file and key are used, the same
            // file WriteDncMessage writes for objName "S".
            if (dncPot == null)
            {
                msgFilePath = Globals.UserDataPath + "\\" + serveur.Id.ToString() + "_TmpPot" + SUFFIXDNCFILENAME;
                progressBarKey = string.Format("{0}_{1}", serveur.Id, "TmpPot");
            }
            else
            {
                msgFilePath = Globals.UserDataPath + "\\" + serveur.Id.ToString() + "_" + dncPot.Name + SUFFIXDNCFILENAME;
                progressBarKey = string.Format("{0}_{1}", serveur.Id, dncPot.Name);
            }

            CtlMessages activeTabCtlMessages = messagesMngr.SelectTab(serveur);
            // Default state for a pot with no recorded transfer: hidden bar, maximum 100, value 0.
            int[] pbInfo = { 0, 100, 0 };
            if (progressBarValueDict.ContainsKey(progressBarKey))
            {
                pbInfo = progressBarValueDict[progressBarKey];
            }

            if (activeTabCtlMessages != null)
            {
                // Visibility 1 paints a green bar with black text; 2 paints a red bar with white
                // text.
                activeTabCtlMessages.PBVisible = pbInfo[0] != 0;
                activeTabCtlMessages.PBBarColor = pbInfo[0] == 1 ? Color.Green : Color.Red;
                activeTabCtlMessages.PBFontColor = pbInfo[0] == 1 ? Color.Black : Color.White;
                activeTabCtlMessages.PBMaximum = pbInfo[1];
                activeTabCtlMessages.PBValue = pbInfo[2];
                // The stored value is in thousands, so multiplying by 1000L gives approximate
                // bytes in long arithmetic: a stored 52 shows "Bytes : 52000".
                activeTabCtlMessages.Bytes = string.Format("Bytes : {0}", pbInfo[2] * 1000L);

                activeTabCtlMessages.MsgFilePath = msgFilePath;

                // Clears before reloading, so messages from the previously shown pot do not stay
                // on screen.
                activeTabCtlMessages.Clear();
            }

            try
            {
                if (!File.Exists(msgFilePath))
                {
                    // Creates an empty file so the reader below can open it; Close releases the
                    // handle that File.Create returns.
                    File.Create(msgFilePath).Close();
                }

                using (StreamReader file = new StreamReader(msgFilePath, Encoding.Default))
                {
                    while ((msg = file.ReadLine()) != null)
                    {
                        int icoIndex;
                        // A line without a tab is shown whole with icon 0, and a prefix that fails
                        // to parse also leaves icon 0.
                        var index = msg.IndexOf('\t');
                        if (index > -1)
                        {
                            int.TryParse(msg.Substring(0, index), out icoIndex);
                            msg = msg.Substring(index + 1);
                        }
                        else
                        {
                            icoIndex = 0;
                        }
                        if (activeTabCtlMessages != null)
                        {
                            activeTabCtlMessages.AddMessage(msg, icoIndex);
                        }
                    }
                    file.Close();
                }
            }
            catch (Exception ex)
            {
                // Read failures are logged and not rethrown, so the tab keeps whatever lines were
                // already added.
                Globals.LogSystem.WriteLog("Error reading messages file " + Path.GetFileName(msgFilePath) + " : " + ex.Message, true);
            }
        }

        public void WriteDncMessage(Serveur srv, string user, string objName, string msg, int imgIndex, char specialCase)
        {
            string outFilePath;
            // Empty when no pot is selected, so the current-pot match below only hits an empty
            // objName.
            string dataPath = dncPot == null ? string.Empty : dncPot.Name;
            CtlMessages ctrlMsg = messagesMngr.GetCtrlMessages(srv);

            // Converts the incoming code to a tab icon before it is displayed or saved, so the
            // file stores the translated index.
            TranslateImgIndex(ref imgIndex, specialCase);

            // add date and optional user to message
            msg = string.Format("{0} {1}{2}", DateTime.Now.ToString("dd.MM.yyyy HH:mm:ss"),
                                              string.IsNullOrEmpty(user) ? string.Empty : user + ":",
                                              msg);

            if (ctrlMsg != null)
            {
                // Unless ShowAllMessages is set, the tab shows only messages for the pot chosen in
                // ChangePot; all messages are still written to file.
                if (Globals.PluginParams.ShowAllMessages || IsCurrentPot(srv.Id, objName))
                {
                    ctrlMsg.AddMessage(msg, imgIndex);
                }
            }

            if (Globals.PluginParams.Debug)
            {
                Globals.LogSystem.WriteLog(string.Format("MessagesManager.WriteDncMessage: srv.Id={5}, objName={0}, msg={1}, icoIndex={2} / dncPot.Name={3}, serveur.Id={4}", objName, msg, imgIndex, dataPath, serveur == null ? 0 : serveur.Id, srv.Id), true);
            }

            // "S" messages go to the server's TmpPot file; messages for the current pot reuse
            // msgFilePath; any other pot gets its own "{serverId}_{objName}_msg.txt".
            if (objName.Equals("S"))
                outFilePath = Globals.UserDataPath + "\\" + srv.Id.ToString() + "_TmpPot" + SUFFIXDNCFILENAME;
            else
            {
                if (objName.Equals(dataPath) && serveur.Id.Equals(srv.Id))
                {
                    outFilePath = msgFilePath;
                }
                else
                {
                    outFilePath = Globals.UserDataPath + "\\" + srv.Id.ToString() + "_" + objName + SUFFIXDNCFILENAME;
                }
            }
            try
            {
                using (StreamWriter outfile = new StreamWriter(outFilePath, true, Encoding.Default))
                {
                    // Written as "icon<TAB>text", the format ChangePot splits on the first tab.
                    outfile.WriteLine(imgIndex.ToString() + "\t" + msg);
                    outfile.Close();
                }
            }
            catch (Exception ex)
            {
                Globals.LogSystem.WriteLog("Error writing messages file " + Path.GetFileName(outFilePath) + " : " + ex.Message, true);
            }
        }

        public void WriteTransfertMessage(Serveur sender, string objName, string fileName,
                                          string code, int value, IcamTreeView standardTreeView)
        {
            string msg;
            char specialCase;
            // objName has the form "node" or "node%X"; the first character after '%' becomes the
            // special case that TranslateImgIndex checks for 'A' or 'E'.
            string[] nodeInfo = objName.Split('%');
            string nodeName = nodeInfo[0];
            int maxProgreassbar = 100;
            string outFilePath = fileName;

            if (nodeInfo.Length > 1)
            {
                specialCase = nodeInfo[1][0];
            }
            else
            {
                specialCase = ' ';
            }

            var progressBarKey = string.Format("{0}_{1}", sender.Id, nodeName);
            if (progressBarValueDict.ContainsKey(progressBarKey))
            {
                // Keeps the maximum from an earlier event, so a null or unknown code, or a "T"
                // value that no inner case matches, reuses it.
                maxProgreassbar = progressBarValueDict[progressBarKey][1];
            }

            CtlMessages ctlMessages = messagesMngr.GetCtrlMessages(sender);

            // The DNC extension is appended unless the currently selected pot uses the NFS driver;
            // the pot compared here is the selected one, not the sender's.
            if (dncPot != null && dncPot.Driver.ToUpper() != "NFS")
            {
                outFilePath = outFilePath + sender.ExtDnc;
            }

            var pbVisibility = 0;
            var pbValue = 0;

            if (code != null)
            {
                // "T" logs a transfer message whose value is also a message code; "A", "R" and "E"
                // carry a byte count in value and only update the node icon and the bar.
                switch (code)
                {
                    case "T":
                        // The text comes from the language entry "trsf_" plus the code, for
                        // example "trsf_40".
                        msg = fileName + "  " + Globals.Lang.GetMsg("trsf_" + value.ToString());
                        // nodeName is passed as the user, so the saved line reads "date time
                        // node:file  text".
                        WriteDncMessage(sender, nodeName, nodeName, msg, value, specialCase);
                        switch (value)
                        {
                            case 40:
                                SetNodeImageIndex(standardTreeView, nodeName, 10);
                                DncPot transfertPot = sender.GetDncPotByName(nodeName);
                                // The file name must contain '-'; the text before the first '-'
                                // names the subfolder of the pot's DataDir, so "P100-op1.nc" is
                                // looked up as DataDir\P100\P100-op1.nc.
                                var transfertFile = new FileInfo(transfertPot.DataDir + "\\" + outFilePath.Substring(0, outFilePath.IndexOf("-")) + "\\" + outFilePath);
                                // A missing file falls back to 100000 bytes, giving a maximum of
                                // 100.
                                var newTransfert = transfertFile.Exists ? transfertFile.Length : 100000L;
                                pbVisibility = 2;
                                maxProgreassbar = (int)newTransfert / 1000;
                                pbValue = 0;
                                break;
                            case 44:
                            case 155:
                            case 156:
                                pbVisibility = 1;
                                // Here value is the message code, so 44/1000 gives 0 for both
                                // maximum and value.
                                maxProgreassbar = value / 1000;
                                pbValue = value / 1000;
                                break;
                            case 42:
                                pbVisibility = 0;
                                maxProgreassbar = 100;
                                pbValue = 0;
                                break;
                        }
                        break;
                    case "A":
                        SetNodeImageIndex(standardTreeView, nodeName, 12);
                        pbVisibility = 2;

                        // Looks up the file size only while the maximum is still the default 100;
                        // a missing file gives 101, so later "A" events skip the lookup.
                        if (maxProgreassbar == 100)
                        {
                            DncPot dncPot = sender.GetDncPotByName(nodeName);
                            var fi = new FileInfo(dncPot.DataDir + "\\" + outFilePath.Substring(0, outFilePath.IndexOf("-")) + "\\" + outFilePath);
                            maxProgreassbar = fi.Exists ? (int)fi.Length / 1000 : 101;
                        }
                        // value is the running byte count, so 52000 bytes received gives a bar
                        // value of 52.
                        pbValue = value / 1000;
                        break;
                    case "R":
                        SetNodeImageIndex(standardTreeView, nodeName, 10);

                        pbVisibility = 1;
                        // Maximum and value are set equal, so the green bar shows full.
                        maxProgreassbar = value / 1000;
                        pbValue = value / 1000;
                        break;
                    case "E":
                        SetNodeImageIndex(standardTreeView, nodeName, 3);
                        pbVisibility = 0;
                        maxProgreassbar = 100;
                        pbValue = 0;
                        break;
                }
            }

            // The state is stored even when code is null; the bar is then hidden with value 0.
            if (progressBarValueDict.ContainsKey(progressBarKey))
            {
                progressBarValueDict[progressBarKey] = new int[] { pbVisibility, maxProgreassbar, pbValue };
            }
            else
            {
                progressBarValueDict.Add(progressBarKey, new int[] { pbVisibility, maxProgreassbar, pbValue });
            }

            // Only the selected pot's bar is updated on screen; other pots keep their state in the
            // dictionary until ChangePot shows them.
            if (IsCurrentPot(sender.Id, nodeName) && ctlMessages != null)
            {
                ctlMessages.PBKey = progressBarKey;
                ctlMessages.PBVisible = pbVisibility != 0;
                ctlMessages.PBBarColor = pbVisibility == 1 ? Color.Green : Color.Red;
                ctlMessages.PBFontColor = pbVisibility == 1 ? Color.Black : Color.White;
                ctlMessages.PBMaximum = maxProgreassbar;
                ctlMessages.PBValue = pbValue;
                // Shows the raw value, not the thousands stored for the bar.
                ctlMessages.Bytes = string.Format("Bytes : {0}", value);
            }
        }

        public void SetNodeImageIndex(IcamTreeView standardTreeView, string nodeName, int imageIndex)
        {
            TreeNode nodeByName = null;

            if (standardTreeView != null)
            {
                //  boucle récursive  ramène le node sur nodeName
                foreach (TreeNode node in standardTreeView.Nodes)
                {
                    nodeByName = FromID(nodeName, node);
                    if (nodeByName != null) break;
                }

                // The icon and tree redraw change only when the index differs, which avoids
                // repainting on every progress event.
                if (nodeByName != null)
                {
                    var existingImageIndex = nodeByName.ImageIndex;
                    if (!existingImageIndex.Equals(imageIndex))
                    {
                        nodeByName.SelectedImageIndex = nodeByName.ImageIndex = imageIndex;
                        standardTreeView.Invalidate();
                    }
                }
            }
        }

        /// <summary>
        /// Depth-first search of the descendants of rootNode, not rootNode itself, for a node whose
        /// Name equals itemId and whose Tag is a MainMachine; returns the first match or null.
        /// </summary>
        public TreeNode FromID(string itemId, TreeNode rootNode)
        {
            foreach (TreeNode node in rootNode.Nodes)
            {
                if (node.Name.Equals(itemId) && node.Tag != null && node.Tag is MainMachine)
                {
                    return node;
                }
                TreeNode child = FromID(itemId, node);
                if (child != null) return child;
            }

            return null;
        }

        public void ClearAllMessages()
        {
            // Empties the tabs, then deletes every "*_msg.txt" file; progressBarValueDict is left
            // as it is.
            messagesMngr.ClearAllMessages();
            try
            {
                var messagesFiles = Directory.GetFiles(Globals.UserDataPath, "*" + SUFFIXDNCFILENAME);
                foreach (string fileName in messagesFiles)
                {
                    File.Delete(fileName);
                }
            }
            catch (Exception ex)
            {
                Globals.LogSystem.WriteLog("Error deleting all messages files : " + ex.Message, true);
            }
        }

        /// <summary>
        /// Maps message codes to tab icon indices: 16 becomes 4, 40 becomes 7, and 121 to 132
        /// become 9. For 46, 150, 151 and 43, the special case 'A' gives 10 and 'E' gives 11.
        /// </summary>
        private void TranslateImgIndex(ref int index, char specialCase)
        {
            switch (index)
            {
                case 16: // ERR001
                    index = 4; // ERROR
                    return;
                case 36: // Envoi de message
                    index = 1; // Information
                    return;
                case 44: // Ok
                case 155: // Traitement des données terminé
                case 156: // Relecture répertoires
                    index = 5; // OK
                    return;
                case 46: // Fichier sera effacé
                case 150: // maj pot CN standards
                case 151: // maj attributs pot CN
                    if (specialCase.Equals('A'))
                        index = 10;
                    else if (specialCase.Equals('E'))
                        index = 11;
                    else index = 6; // Attention !
                    return;
                case 40: // Communication TCP/IP
                    index = 7; // green arrow
                    return;
                case 43: // error on Pot
                    if (specialCase.Equals('A'))
                        index = 10;
                    else if (specialCase.Equals('E'))
                        index = 11;
                    else index = 8; // red arrow
                    return;
                case 45: // Erreur
                case 41: // Erreur de transfert
                case 121: // Erreur lors du lancement programme generic11
                case 122: // Err20 - Erreur a signaler
                case 123: // Err21 - Erreur interdisant l'utilisation des autres
                case 124: // Err22 - Erreur Protocole FIP
                case 125: // Err23 - Erreur Protocole serie
                case 126: // Err24 - Erreur WatchDog
                case 127: // Err25 - Erreur Table DNC
                case 128: // Err26 - Erreur ControlVersion
                case 129: // Err27 - Erreur LedMachineDetection
                case 130: // Erreur de transfert (@ 121 à 130)
                case 131: // Machine non disponible
                case 132: // Machine non disponible
                    index = 9; // Erreur
                    return;
            }
            // Codes not listed above 4 become the default 0, while codes 4 and below pass through,
            // so 3 stays 3 and 99 becomes 0.
            if (index > 4) index = 0; // Default
        }

        private bool IsCurrentPot(int serverId, string nodeName)
        {
            // True only when a pot is selected and both its name and the server id match, so with
            // no pot selected nothing counts as current.
            return dncPot != null && dncPot.Name.Equals(nodeName) && serveur.Id.Equals(serverId);
        }
    }
}
