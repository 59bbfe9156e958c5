/*
 * Drives the toolbar pictures, context menus and file drag, move and copy of a WinForms control
 * that browses pots of NC files ("isos") with their companion note, DOC and IMG files. A timer and
 * AskServer take turns to poll the current server and show its connection state, and colour the
 * tab of each server in dictServeurs. The menu Opening and Click handlers read the shared
 * currentPot, searchPot, currentServer, currentPotFile and isInSearchMode fields and the dgvIso
 * selection. From these they enable or show each item by the user's right level on the pot,
 * whether the pot is an archive or a machine pot, and the pot's driver name. FileMoveOrCopy
 * renames a file by its indices when needed and can rewrite the identification inside it. It then
 * moves or copies the main file with its note, DOC and IMG files.
 */
using System;
using System.Collections.Generic;
using System.Drawing.Imaging;
using System.Windows.Forms;
using Microsoft.Win32;
using System.Diagnostics;
using System.Diagnostics.Eventing;
using System.IO;
using System.Security.Permissions;
using System.ComponentModel;
using System.Drawing;
using System.Data.SqlClient;
using System.Drawing.Drawing2D;
using System.Threading;
using Ionic.Zip;

using brideRia;
using brideRia.Enumerations;
using syreTix;
using DncnetPlugin.Properties;
using IWshRuntimeLibrary;
using System.Linq;

namespace DncnetPlugin
{
    public partial class MainInterface : System.Windows.Forms.UserControl, IMessagesManager, IMessageLogger
    {
        #region DOCKING SERVICES
        /// <summary>
        /// Starts a drag from the iso grid; the kind of data depends on which view of the split
        /// container is showing.
        /// </summary>
        private void LookForDoDragDrop()
        {
            // With the tree panel collapsed, selected files are offered to other programs as a
            // Copy file-drop list. With the tree panel shown, the selected grid rows are dragged
            // with the Move effect instead, for a drop inside the control.
            if (spcFilesIsoList.Panel1Collapsed)
            {
                DataObject d = new DataObject();
                
                // Affichage de la vue dnc
                List<PotFile> selectedFiles = GetSelectedFiles(false);

                bool result = false;

                List<string> lstPathTemp = new List<string>();
                foreach (PotFile p in selectedFiles)
                {
                    // A file is skipped if it is marked Double, is Locked, or has a lock file at
                    // TempVerrouFilePath. If every selected file is skipped, result stays false
                    // and no drag starts.
                    if (!p.Double && !p.Locked && !File.Exists(p.TempVerrouFilePath))
                    {
                        string destFileName = p.FilePath;

                        // For these three driver names the file is first copied into the user's
                        // temp folder under its AbsoluteFileName, overwriting any earlier copy.
                        // The drop list then names the temp copy, not the pot file.
                        if (p.DncPot.Driver == "NET2_S" || p.DncPot.Driver == "FTPCLIENT1" || p.DncPot.Driver == "NET1")
                        {
                            destFileName = string.Format("{0}{1}", Path.GetTempPath(), p.AbsoluteFileName);
                            File.Copy(p.FilePath, destFileName, true);
                        }

                        lstPathTemp.Add(destFileName);
                        result = true;
                    }
                }

                // SetData stores an array of strings under DataFormats.FileDrop, the format that
                // Explorer and other file targets accept.
                if (result)
                {
                    d.SetData(DataFormats.FileDrop, lstPathTemp.ToArray());
                    dgvIso.DoDragDrop(d, DragDropEffects.Copy);
                }
            }
            else
            {
                // Déplacement dans la vue dnc
                dgvIso.DoDragDrop(dgvIso.SelectedRows, DragDropEffects.Move);
            }
        }
        #endregion

        #region PICTUREBOX SERVER STATE (PBO)
        /// <summary>
        /// Refreshes the server icon and the server tabs on each tick, then switches the interval
        /// so that the timer takes turns. AskServer sets the interval to 3 s and restarts the
        /// timer. The next tick sees 3 s, updates the icons and sets 3 minutes. The tick after that
        /// sees 3 minutes and calls AskServer again, giving 3 minutes, a query, 3 s to show its
        /// answer, and over again. Any exception, such as a null currentServer, is swallowed so
        /// that the timer keeps running.
        /// </summary>
        private void timerServerState_Tick(object sender, EventArgs e)
        {
            try
            {
                // MAJ indicateur d'état du serveur courant
                if (currentServer.Connected)
                {
                    // Image 1 of imgLServerState stands for a connected server and image 0 for a
                    // disconnected one. The tab icons below use the same indices.
                    pbServerState.Image = imgLServerState.Images[1];
                }
                else
                {
                    pbServerState.Image = imgLServerState.Images[0];
                }

                // MAJ TabPages coloration des tp serveurs torpilles
                int i = 1;
                // Tabs are found by name "tpSrv1", "tpSrv2" and so on, in the order the dictionary
                // enumerates its servers. The first entry gets tpSrv1. A server without a matching
                // tab is skipped, but i still grows so later servers keep their positions.
                foreach (KeyValuePair<string, Serveur> sTorpille in dictServeurs)
                {
                    TabPage curTpSrv = tabCMessages.TabPages["tpSrv" + i.ToString()];
                    if (curTpSrv != null)
                        curTpSrv.ImageIndex = sTorpille.Value.Connected ? 1 : 0;
                    i++;
                }

                // Interval
                if (timerServerState.Interval == 1000 * 60 * 3)
                    AskServer();
                else
                    timerServerState.Interval = 1000 * 60 * 3;
            }
            catch { }
        }

        /// <summary>
        /// Toggles between the two views of spcFilesIsoList. The tree is rebuilt with RefreshTree
        /// before its panel is shown, so it never opens with stale folders.
        /// </summary>
        private void PboChangeIsoView_Click(object sender, EventArgs e)
        {
            if (spcFilesIsoList.Panel1Collapsed)
            {
                RefreshTree();
                OpenSplitContainerFilesIsoList();
            }
            else
            {
                CloseSplitContainerFilesIsoList();
            }
        }

        /// <summary>
        /// Shows the tree panel if hidden and always resyncs the toggle icon. Calling it while
        /// already open only refreshes the icon.
        /// </summary>
        private void OpenSplitContainerFilesIsoList()
        {
            if (spcFilesIsoList.Panel1Collapsed)
            {
                spcFilesIsoList.Panel1Collapsed = false;
            }
            SetIsoViewIcon();
        }

        /// <summary>
        /// Hides the tree panel if shown and always resyncs the toggle icon.
        /// </summary>
        private void CloseSplitContainerFilesIsoList()
        {
            if (!spcFilesIsoList.Panel1Collapsed)
            {
                spcFilesIsoList.Panel1Collapsed = true;
            }
            SetIsoViewIcon();
        }

        /// <summary>
        /// The icon follows Panel1Collapsed: TreeViewIco while the tree is hidden, ListView while
        /// it is shown. Every change of the panel state must go through this method to keep the
        /// icon right.
        /// </summary>
        private void SetIsoViewIcon()
        {
            PboChangeIsoView.Image = spcFilesIsoList.Panel1Collapsed ? Resources.TreeViewIco : Resources.ListView;
        }

        /// <summary>
        /// A click on the state icon asks the server at once, without waiting for the 3-minute
        /// tick.
        /// </summary>
        private void pbServerState_Click(object sender, EventArgs e)
        {
            AskServer();
        }

        /// <summary>
        /// Demande au serveur courant de mettre à jour ses infos et force l'update de l'indicateur
        /// </summary>
        private void AskServer()
        {
            // Does nothing if there is no current server. Otherwise the short 3 s interval lets
            // the next tick show the server's answer and then go back to the 3-minute cycle.
            if (currentServer != null)
            {
                currentServer.AskServer();
                timerServerState.Interval = 3 * 1000; // 3 sec.
                timerServerState.Start();
            }
        }

        /// <summary>
        /// Demande au serveur choisit de mettre à jour ses infos et force l'update de l'indicateur
        /// </summary>        
        private void AskServer(Serveur serveur)
        {
            // Same as the parameterless overload, but for a given server. The next tick still
            // redraws only currentServer's icon, with the tabs of all servers in dictServeurs.
            if (serveur != null)
            {
                serveur.AskServer();
                timerServerState.Interval = 3 * 1000; // 3 sec.
                timerServerState.Start();
            }
        }
        #endregion

        #region FILE VIEWING and TREETVIEW
        /// <summary>
        /// Picks the comparer's sort type by column index, then either flips the order for the
        /// column already sorted or starts a new column ascending. A column index outside 0–4 keeps
        /// the previous sort type.
        /// </summary>
        private void lvDoc_ColumnClick(object sender, ColumnClickEventArgs e)
        {
            switch (e.Column)
            {
                case 0: // Colonne FileName
                    lvwColumnSorter.TypeOfSort = SortType.Text;
                    break;
                case 1: // Colonne FileSize
                    lvwColumnSorter.TypeOfSort = SortType.Text;
                    break;
                case 2: // Colonne madification date
                    lvwColumnSorter.TypeOfSort = SortType.Date;
                    break;
                case 3: // Colonne type
                    lvwColumnSorter.TypeOfSort = SortType.Size;
                    break;
                case 4: // Colonne father id
                    lvwColumnSorter.TypeOfSort = SortType.Text;
                    break;
            }

            // Determine if the clicked column is already the column that is being sorted.
            if (e.Column == lvwColumnSorter.ColumnToSort)
            {
                // Reverse the current sort direction for this column.
                if (lvwColumnSorter.OrderOfSort == System.Windows.Forms.SortOrder.Ascending)
                {
                    // Clicking the same column again toggles the order. Ascending becomes
                    // Descending and any other order, including None, becomes Ascending.
                    lvwColumnSorter.OrderOfSort = System.Windows.Forms.SortOrder.Descending;
                }
                else
                {
                    lvwColumnSorter.OrderOfSort = System.Windows.Forms.SortOrder.Ascending;
                }
            }
            else
            {
                // Set the column number that is to be sorted; default to ascending.
                lvwColumnSorter.ColumnToSort = e.Column;
                lvwColumnSorter.OrderOfSort = System.Windows.Forms.SortOrder.Ascending;
            }

            // Perform the sort with these new sort options.
            lvDoc.Sort();
        }

        /// <summary>
        /// Sets the tree menu items by the current pot. Only archive folders get the remove and NC
        /// items, and within those only the pot named JOB, compared without case, shows the NC
        /// import, export, send and refresh items.
        /// </summary>
        private void cmsDirTree_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            Globals.Lang.SetContainerLanguage(cmsDirTree);

            if (currentPot != null)
            {
                // JOB cannot get a new subfolder or be removed. In other archive folders, "remove"
                // shows but is enabled only when the folder holds no *.dnc file and the selected
                // tree node has no child nodes.
                if (currentPot.IsArchiveDir)
                {
                    mnuNewDir.Enabled = !currentPot.Name.Equals("JOB", StringComparison.CurrentCultureIgnoreCase);
                    mnuRemoveDir.Visible = !currentPot.Name.Equals("JOB", StringComparison.CurrentCultureIgnoreCase);
                    // ToList().Count only counts the array from GetFiles; an empty folder gives 0.
                    mnuRemoveDir.Enabled = Directory.GetFiles(
                        currentPot.DncPath, "*.dnc").ToList().Count == 0 &&
                        trvDirTree.SelectedNode != null &&
                        trvDirTree.SelectedNode.Nodes.Count == 0;
                    mnuDirTreeSeparator.Visible = currentPot.Name.Equals("JOB", StringComparison.CurrentCultureIgnoreCase);
                    mnuDirTreeImport.Visible = currentPot.Name.Equals("JOB", StringComparison.CurrentCultureIgnoreCase);
                    // Import needs an FTP client connection and exactly one selected iso row.
                    // Export, export assembly and send need only the connection, and refresh from
                    // NC is always enabled when shown.
                    mnuDirTreeImport.Enabled = ftpClientConnected && dgvIso.SelectedRows.Count == 1;
                    mnuDirTreeExport.Visible = currentPot.Name.Equals("JOB", StringComparison.CurrentCultureIgnoreCase);
                    mnuDirTreeExport.Enabled = ftpClientConnected;
                    mnuDirTreeExportAssembly.Visible = currentPot.Name.Equals("JOB", StringComparison.CurrentCultureIgnoreCase);
                    mnuDirTreeExportAssembly.Enabled = ftpClientConnected;
                    mnuDirTreeSendToNc.Visible = currentPot.Name.Equals("JOB", StringComparison.CurrentCultureIgnoreCase);
                    mnuDirTreeSendToNc.Enabled = ftpClientConnected;
                    mnuDirTreeSeparator2.Visible = currentPot.Name.Equals("JOB", StringComparison.CurrentCultureIgnoreCase);
                    mnuDirTreeRefreshFromNc.Visible = currentPot.Name.Equals("JOB", StringComparison.CurrentCultureIgnoreCase);
                    mnuDirTreeRefreshFromNc.Enabled = true;
                }
                else
                {
                    // Non-archive pots allow new folders and hide every archive and NC item.
                    mnuNewDir.Enabled = true;
                    mnuRemoveDir.Visible = false;
                    mnuDirTreeSeparator.Visible = false;
                    mnuDirTreeImport.Visible = false;
                    mnuDirTreeExport.Visible = false;
                    mnuDirTreeExportAssembly.Visible = false;
                    mnuDirTreeSendToNc.Visible = false;
                    mnuDirTreeSeparator2.Visible = false;
                    mnuDirTreeRefreshFromNc.Visible = false;
                }
            }
            else
            {
                // With no current pot, new folders stay allowed and the archive items are hidden.
                // The second separator and the refresh item keep the visibility they last had.
                mnuNewDir.Enabled = true;
                mnuRemoveDir.Visible = false;
                mnuDirTreeSeparator.Visible = false;
                mnuDirTreeImport.Visible = false;
                mnuDirTreeExport.Visible = false;
                mnuDirTreeExportAssembly.Visible = false;
                mnuDirTreeSendToNc.Visible = false;
            }
        }
        #endregion

        #region CMS FILE CONTENTS
        /// <summary>
        /// Edition du menu contextuel des fichiers "Contents"
        /// </summary>
        private void cmsDoc_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Menu texts are translated each time the menu opens, before any item state is set.
            Globals.Lang.SetContainerLanguage(cmsDoc);
            // A normal pot needs level 1 to create or edit and level 0 to consult. An archive
            // folder uses its EditLevelInArchive for both, so in an archive, consulting needs as
            // much right as editing.
            int rightLevel = currentPot.IsArchiveDir ? currentPot.EditLevelInArchive : 1;
            int accessLevelRightLevel = currentPot.IsArchiveDir ? currentPot.EditLevelInArchive : 0;
            string potAccessToTest = currentPot.IsArchiveDir ? currentPot.RootName : currentPot.Name;
            // Rights on archive folders are checked against the root pot's name (RootName), not
            // the subfolder name.
            bool hasSufficientRirthToCreateOrEdit = Globals.HasDncLevelRight(this, currentServer.Id,
                potAccessToTest, rightLevel, false, true);
            bool hasSufficientRirthToOnlyConsult = Globals.HasDncLevelRight(this, currentServer.Id,
                potAccessToTest, accessLevelRightLevel, false, true);

            string tbDecoAssociatedSrcExtension = string.Empty;
            string tbDecoAssociatedIsoExtension = string.Empty;

            // Ouvrir
            mnuDocOpen.Enabled = (lvDoc.SelectedItems.Count == 1 && currentDocFile != null) && hasSufficientRirthToOnlyConsult;

            // Renommer
            mnuDocRename.Enabled = (lvDoc.SelectedItems.Count == 1 &&
                                    currentPotFile != null &&
                                    currentDocFile != null) && hasSufficientRirthToCreateOrEdit;

            // Ajouter
            mnuDocAdd.Enabled = hasSufficientRirthToCreateOrEdit;

            // A partir de fichier...
            ModeAddDoc mad = GetModeAddDoc();
            // The add-from-file items follow the server's add mode. ONLY_COPY enables only copy,
            // ONLY_LINK only link, COPY_AND_LINK both, and ERROR, when the parameter cannot be
            // read, neither. These two items are not gated by the user's rights.
            mnuDocAddCopy.Enabled = mad == ModeAddDoc.COPY_AND_LINK || mad == ModeAddDoc.ONLY_COPY;
            mnuDocAddLink.Enabled = mad == ModeAddDoc.COPY_AND_LINK || mad == ModeAddDoc.ONLY_LINK;

            // Supprimer
            mnuDocDelete.Enabled = (lvDoc.SelectedItems.Count == 1 && currentDocFile != null) && hasSufficientRirthToCreateOrEdit;

            // Nouvelle feuille de parcours
            mnuDocNewSheet.Visible = !string.IsNullOrEmpty(Globals.PluginParams.IsoDocTemplate) &&
                                     File.Exists(
                                         $"{currentServer.BinDir}\\TEMPLATES\\{Globals.PluginParams.IsoDocTemplate}") &&
                                     hasSufficientRirthToCreateOrEdit;

            //TB deco port croute association
            if (GetTbDecoExtensionAssociation(currentPot,
                out tbDecoAssociatedSrcExtension, out tbDecoAssociatedIsoExtension))
            {
                // Default model file name is pot name, dash, configured model name and the source
                // extension. For example pot "P1", model "MODEL" and ".PART" give "P1-MODEL.PART".
                // "New" is shown only when that file exists in the pot's DOC folder.
                string tbDecoDefaultFileName = $"{currentPot.Name}-{Globals.PluginParams.IsoDocTbDecoModelName}{tbDecoAssociatedSrcExtension}";

                // The whole TB deco group exists only for pots with an extension association. Copy
                // and export also need exactly one selected doc whose Ext equals ".PART" or
                // ".DBP", compared with case.
                mnuDocPartSeparator.Visible = hasSufficientRirthToCreateOrEdit;
                //Gestion TB deco
                mnuDocTbDecoManagement.Visible = hasSufficientRirthToCreateOrEdit;

                //Nouvelle TBDeco
                mnuDocTbDecoNew.Visible =
                    File.Exists($"{currentPot.DncDocPath}\\{tbDecoDefaultFileName}") && hasSufficientRirthToCreateOrEdit;

                //Copier depuis tbdeco
                mnuDocTbDecoCopy.Visible = (lvDoc.SelectedItems.Count == 1 &&
                                            currentDocFile != null && (currentDocFile.Ext.Equals(".PART") || currentDocFile.Ext.Equals(".DBP"))) && hasSufficientRirthToCreateOrEdit;

                //Importer TBDeco
                mnuDocTbDecoImport.Visible = hasSufficientRirthToCreateOrEdit;

                //Exporter TBDeco
                mnuDocTbDecoExport.Visible = (lvDoc.SelectedItems.Count == 1 &&
                                              currentDocFile != null && (currentDocFile.Ext.Equals(".PART") || currentDocFile.Ext.Equals(".DBP"))) && hasSufficientRirthToCreateOrEdit;
            }
            else
            {
                // Without an association every TB deco item and its separator are hidden, whatever
                // the user's rights.
                mnuDocPartSeparator.Visible = false;
                mnuDocTbDecoManagement.Visible = false;
                mnuDocTbDecoNew.Visible = false;
                mnuDocTbDecoCopy.Visible = false;
                mnuDocTbDecoImport.Visible = false;
                mnuDocTbDecoExport.Visible = false;
            }
        }

        /// <summary>
        /// Reads the add-document mode from entry 19 of the server's GlobalParams, which needs at
        /// least 20 entries. A missing server, a short array or a non-numeric entry returns ERROR.
        /// </summary>
        private ModeAddDoc GetModeAddDoc()
        {
            ModeAddDoc mad = ModeAddDoc.ERROR;
            if (currentServer != null)
            {
                string[] gp = currentServer.GlobalParams;
                // Length > 19 guarantees that gp[19] exists; a length of exactly 19 would be too
                // short.
                if (gp != null && gp.Length > 19)
                {
                    int imad;
                    if (int.TryParse(gp[19], out imad))
                    {
                        // Codes 10, 11 and 12 are folded onto 2, 1 and 0. For example "11" becomes
                        // 1 and "5" stays 5; every other number is kept as it is.
                        switch (imad)
                        {
                            case 10:
                                imad = 2;
                                break;

                            case 11:
                                imad = 1;
                                break;

                            case 12:
                                imad = 0;
                                break;
                        }

                        // A number that ModeAddDoc defines is cast directly. Any other parsed
                        // number, such as 7 if the enum has no 7, falls back to COPY_AND_LINK
                        // rather than ERROR.
                        if (Enum.IsDefined(typeof(ModeAddDoc), imad))
                        {
                            mad = (ModeAddDoc)imad;
                        }
                        else
                        {
                            mad = ModeAddDoc.COPY_AND_LINK;
                        }
                    }
                }
            }
            return mad;
        }
        
        /// <summary>
        /// Récupère les extensions source et iso associées au TB Deco du pot
        /// </summary>
        /// <returns>True si une extension est associée au TB Deco</returns>
        public static bool GetTbDecoExtensionAssociation(DncPot dncPot, out string tbDecoSrcExt, out string tbDecoIsoExt)
        {
            // Both out strings start empty, so callers get empty extensions whenever the method
            // returns false.
            bool ret = false;
            tbDecoSrcExt = string.Empty;
            tbDecoIsoExt = string.Empty;
            // Only codes 1 to 4 are known. A null pot, a code of 0 or less, or a code above 4
            // returns false.
            if (null != dncPot && dncPot.TbDecoAssoc > 0)
            {
                switch (dncPot.TbDecoAssoc)
                {
                    //dbp(p) vers trf
                    case 1:
                        tbDecoSrcExt = ".DBP";
                        tbDecoIsoExt = ".TRF";
                        ret = true;
                        break;
                    //Part vers trf
                    case 2:
                        tbDecoSrcExt = ".PART";
                        tbDecoIsoExt = ".TRF";
                        ret = true;
                        break;
                    //part vers pto
                    case 3:
                        tbDecoSrcExt = ".PART";
                        tbDecoIsoExt = ".PTO";
                        ret = true;
                        break;
                    //Part vers port croute
                    case 4:
                        tbDecoSrcExt = ".PART";
                        // Code 4 has no fixed target extension; it takes the pot server's ExtDnc,
                        // so it varies with the server.
                        tbDecoIsoExt = dncPot.Serveur.ExtDnc;
                        ret = true;
                        break;
                }
            }
            return ret;
        }
        #endregion

        #region CMS FILE IMAGES
        /// <summary>
        /// Edition du menu contextuel des fichiers "Images"
        /// </summary>
        private void cmsImg_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Same right levels as the document menu: level 1 or 0 for a normal pot,
            // EditLevelInArchive for both in an archive, checked against RootName there. Open and
            // Delete also need a current image file.
            Globals.Lang.SetContainerLanguage(cmsImg);

            int rightLevel = currentPot.IsArchiveDir ? currentPot.EditLevelInArchive : 1;
            int accessLevelRightLevel = currentPot.IsArchiveDir ? currentPot.EditLevelInArchive : 0;
            string potAccessToTest = currentPot.IsArchiveDir ? currentPot.RootName : currentPot.Name;
            bool hasSufficientRirthToCreateOrEdit = Globals.HasDncLevelRight(this, currentServer.Id,
                potAccessToTest, rightLevel, false, true);
            bool hasSufficientRirthToOnlyConsult = Globals.HasDncLevelRight(this, currentServer.Id,
                potAccessToTest, accessLevelRightLevel, false, true);

            // Ouvrir
            mnuImgOpen.Enabled = currentImgFile != null && hasSufficientRirthToOnlyConsult;

            // Ajouter
            mnuImgAjout.Enabled = hasSufficientRirthToCreateOrEdit;

            // Supprimer
            mnuImgDelete.Enabled = currentImgFile != null && hasSufficientRirthToCreateOrEdit;
        }
        #endregion

        #region CMS FILE ISOS
        /// <summary>
        /// Edition du menu contextuel des fichiers "Isos"
        /// </summary>
        private void cmsIso_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Builds the iso grid menu. The file lists come from the search pot while searching,
            // but rights and the archive, JOB and machine checks always use currentPot.
            Globals.Lang.SetContainerLanguage(cmsIso);

            DncPot cPot = isInSearchMode ? searchPot : currentPot;

            // The whole menu is disabled without a current pot, and no item state is changed in
            // that case.
            cmsIso.Enabled = currentPot != null;

            if (currentPot != null)
            {
                int rightLevel = currentPot.IsArchiveDir ? currentPot.EditLevelInArchive : 1;
                bool auth = Globals.HasDncLevelRight(this, currentServer.Id,
                    currentPot.IsArchiveDir ? currentPot.RootName : currentPot.Name, rightLevel, false, true);

                // Number of selected grid rows. Most items need 1, compare needs 1 or 2, and bulk
                // actions accept any positive count.
                int count = dgvIso.SelectedRows.Count;
                // True when the pot (or search pot) has at least one iso file, either as a table
                // row or as a list object. It is about content, not user rights.
                bool haveRights = cPot.IsoFilesTable.Rows.Count > 0 || cPot.ListIsoFilesObj.Count > 0;
                // "actif" holds only outside search mode, for a non-archive pot that has files.
                // Copy, recover, export, send, lock and unlock need it.
                bool actif = !isInSearchMode && (!currentPot.IsArchiveDir && haveRights);

                // Ouvrir
                mnuIsoOpen.Enabled = count == 1 && haveRights && (auth || isInSearchMode);

                // Comparaison et remplacement
                mnuIsoCompareReplace.Enabled = (count == 1 || count == 2) && haveRights && !isInSearchMode;
                // When the current file ends with ".zip.dnc", case-insensitive through ToLower,
                // the compare item is relabelled as a zip replace.
                mnuIsoCompareReplace.Text = currentPotFile != null &&
                                            currentPotFile.FileName.ToLower().EndsWith(".zip.dnc")
                    ? Globals.Lang.GetMsg("mnuIsoZipReplace")
                    : Globals.Lang.GetMsg("mnuIsoCompareReplace");

                // Copier vers
                mnuIsoCopy.Enabled = count == 1 && actif && auth;

                // Dupliquer
                mnuIsoDuplicate.Enabled = count == 1 && haveRights && auth && !isInSearchMode;

                // Supprimer
                int deleteRightLevel = Math.Max(rightLevel, Globals.PluginParams.DeleteFileRightLevel);
                // Deletion needs the higher of the edit level and the configured
                // DeleteFileRightLevel. For example an edit level 1 and a delete level 3 require
                // level 3. This right also gates the reference reset below.
                bool authSupprimer = Globals.HasDncLevelRight(this, currentServer.Id,
                    currentPot.IsArchiveDir ? currentPot.RootName : currentPot.Name, deleteRightLevel, false, true);
                // Import is enabled unless the pot is an archive folder named JOB. Send and
                // receive are hidden rather than disabled when the pot's driver does not support
                // them.
                mnuIsoDelete.Enabled = (count >= 1) && haveRights && authSupprimer && !isInSearchMode;

                // Séparateur
                // Récupération
                mnuIsoRecover.Enabled = actif && auth;

                // Importer
                mnuIsoImport.Enabled = (!currentPot.IsArchiveDir ||
                    !currentPot.Name.Equals("JOB", StringComparison.CurrentCultureIgnoreCase)) && auth && !isInSearchMode;

                // Exporter
                mnuIsoExport.Enabled = (count >= 1) && actif && auth;

                // Imprimer fichier sélectionné
                mnuIsoPrintFile.Enabled = (count >= 1) && haveRights && auth;

                // Imprimer liste
                mnuIsoPrintList.Enabled = dgvIso.Rows.Count > 0 && auth;

                // Séparateur
                // Emettre fichier
                mnuIsoNCSend.Visible = (count >= 1) && actif && isMnuEmettreOkForDriver() && auth;

                // Recevoir fichier
                mnuIsoNCReceive.Visible = !currentPot.IsArchiveDir && isMnuRecevoirOkForDriver() && auth && !isInSearchMode;

                // Séparateur

                // Lock
                mnuIsoLock.Enabled = (count >= 1) && actif && auth && !isInSearchMode;

                // Unlock
                mnuIsoUnlock.Enabled = (count >= 1) && actif && auth && !isInSearchMode;

                // RAZ Ref
                mnuIsoResetRef.Enabled = !currentPot.IsMachinePot && count == 1 && authSupprimer && !isInSearchMode;

                // Actualiser
                mnuIsoRefresh.Enabled = !isInSearchMode && !currentPot.InSearchMode;
            }
        }

        /// <summary>
        /// Reads the driver name from entry 7 of the current file's pot DncParams. Any exception,
        /// such as no current file or a params array of fewer than 8 entries, leaves the name empty
        /// and gives false.
        /// </summary>
        private bool isMnuEmettreOkForDriver()
        {
            bool res = false;

            string driverName = "";
            try
            {
                driverName = currentPotFile.DncPot.DncParams[7];
            }
            catch { }

            // Names are matched exactly, with case. UNIV, EIP600, FTPCLIENT1, FTPCLIENT2 and NET1
            // can send; any other name, including null or empty, cannot.
            if (driverName != null)
            {
                switch (driverName)
                {
                    // Définir ici les noms de pilotes pour lesquels on veut que le menu "Emettre" soit visible, sous le format suivant => case "Driver_Name":
                    case "UNIV":
                        {
                            res = true;
                            break;
                        }
                    case "EIP600":
                        {
                            res = true;
                            break;
                        }
                    case "FTPCLIENT1":
                        {
                            res = true;
                            break;
                        }
                    case "FTPCLIENT2":
                        {
                            res = true;
                            break;
                        }
                    case "NET1":
                        {
                            res = true;
                            break;
                        }
                }
            }

            return res;
        }

        /// <summary>
        /// Same lookup as the send check, with a shorter list. Only EIP600, FTPCLIENT1 and
        /// FTPCLIENT2 can receive, so UNIV and NET1 pots can send but not receive.
        /// </summary>
        private bool isMnuRecevoirOkForDriver()
        {
            bool res = false;

            string driverName = "";
            try
            {
                driverName = currentPotFile.DncPot.DncParams[7];
            }
            catch { }

            if (driverName != null)
            {
                switch (driverName)
                {
                    // Définir ici les noms de pilotes pour lesquels on veut que le menu "Recevoir" soit visible, sous le format suivant => case "Driver_Name":
                    case "EIP600":
                        {
                            res = true;
                            break;
                        }
                    case "FTPCLIENT1":
                        {
                            res = true;
                            break;
                        }
                    case "FTPCLIENT2":
                        {
                            res = true;
                            break;
                        }
                }
            }

            return res;
        }
        #endregion

        #region MENU FICHIER
        /// <summary>
        /// Main File menu counterpart of cmsIso_Opening, run on click. It uses the same rules for
        /// open, compare, copy, duplicate, delete, import, export, print, send, receive, lock and
        /// reset, and adds the site-specific application entry.
        /// </summary>
        private void mnuFile_Click(object sender, EventArgs e)
        {
            DncPot cPot = isInSearchMode ? searchPot : currentPot;
            // With neither a search pot nor a current pot, every file item is disabled and the NC
            // and site-specific items are hidden.
            if (cPot == null)
            {
                mnuFileOpen.Enabled = false;
                mnuFileCompareReplace.Enabled = false;
                mnuFileCopy.Enabled = false;
                mnuFileDuplicate.Enabled = false;
                mnuFileDelete.Enabled = false;
                mnuFileRecover.Enabled = false;
                mnuFileImport.Enabled = false;
                mnuFileExport.Enabled = false;
                mnuFilePrintList.Enabled = false;
                mnuFilePrintFile.Enabled = false;
                mnuFilePrintList.Enabled = false;
                mnuFileLock.Enabled = false;
                mnuFileUnlock.Enabled = false;
                mnuFileNCSend.Visible = false;
                mnuFileNCReceive.Visible = false;
                mnuFileSiteSpecific.Visible = false;
                mnuFileSeparator5.Visible = false;
                mnuFileResetReference.Enabled = false;
            }
            else
            {
                // Unlike the iso context menu, the edit right here is computed on cPot, so in
                // search mode it is checked against the search pot's name.
                int rightLevel = cPot.IsArchiveDir ? cPot.EditLevelInArchive : 1; // Droit d'agir sur les Isos
                bool auth = Globals.HasDncLevelRight(this, currentServer.Id,
                    cPot.IsArchiveDir ? cPot.RootName : cPot.Name, rightLevel, false, true);
                int count = dgvIso.SelectedRows.Count; // Nombre de fichiers Isos sélectionnés dans le POT et l'ARCHIVE correspondante
                bool haveRights = cPot.IsoFilesTable.Rows.Count > 0 ||
                                  cPot.ListIsoFilesObj.Count > 0;
                bool actif = !isInSearchMode && (!cPot.IsArchiveDir && haveRights);

                // Ouvrir
                mnuFileOpen.Enabled = (count == 1 && haveRights && (auth || isInSearchMode));

                // Comparaison et remplacement
                mnuFileCompareReplace.Enabled = (count == 1 || count == 2) && haveRights && !isInSearchMode;
                // Same relabel as in the iso menu: a current file ending with ".zip.dnc" shows the
                // zip replace text.
                mnuFileCompareReplace.Text = currentPotFile != null && currentPotFile.FileName.ToLower().EndsWith(".zip.dnc") ?
                    Globals.Lang.GetMsg("mnuFileZipReplace") : Globals.Lang.GetMsg("mnuFileCompareReplace");

                // Copier vers
                mnuFileCopy.Enabled = (count == 1 && actif && auth);

                // Dupliquer
                mnuFileDuplicate.Enabled = (count == 1 && haveRights && auth && !isInSearchMode);

                // Supprimer
                int deleteRightLevel = Math.Max(rightLevel, Globals.PluginParams.DeleteFileRightLevel);
                // The delete right uses currentPot, like the iso menu, with the higher of the edit
                // level and DeleteFileRightLevel.
                bool authSupprimer = Globals.HasDncLevelRight(this, currentServer.Id, currentPot.IsArchiveDir
                    ? currentPot.RootName
                    : currentPot.Name, deleteRightLevel, false, true); // Droit de supprimer
                mnuFileDelete.Enabled = ((count > 0) && haveRights && authSupprimer && !isInSearchMode);

                // Séparateur

                // Récupération
                mnuFileRecover.Enabled = (actif && auth);

                // Importer
                mnuFileImport.Enabled = (!currentPot.IsArchiveDir ||
                    !currentPot.Name.Equals("JOB", StringComparison.CurrentCultureIgnoreCase)) &&
                    auth && !isInSearchMode;

                // Exporter
                mnuFileExport.Enabled = (count > 0) && actif && auth;

                // Imprimer fichier sélectionné
                mnuFilePrintFile.Enabled = (count > 0 && haveRights && auth);

                // Imprimer liste
                mnuFilePrintList.Enabled = (dgvIso.Rows.Count > 0 && auth);

                // Séparateur

                // Emettre fichier
                mnuFileNCSend.Visible = (count > 0 && actif && isMnuEmettreOkForDriver() && auth);

                // Recevoir fichier
                mnuFileNCReceive.Visible = (!currentPot.IsArchiveDir && isMnuRecevoirOkForDriver() && auth);

                // Séparateur

                // Lock
                mnuFileLock.Enabled = (count > 0) && actif && auth;

                // Unlock
                mnuFileUnlock.Enabled = (count > 0) && actif && auth;

                // RAZ Ref
                mnuFileResetReference.Enabled = !currentPot.IsMachinePot && count == 1 && authSupprimer && !isInSearchMode;

                //Application spécifique
                if (File.Exists($"{currentServer.BinDir}\\dncnet_app\\{currentPot.Name}-APP.exe"))
                {
                    // The site-specific item is shown when any of three executables exists under
                    // BinDir\dncnet_app, tried in this order. First "{pot}-APP.exe"; then, if
                    // DncParams has at least 52 entries and entry 51 is not empty,
                    // "{pot}-{entry51}APP.exe"; then "{ClientName}-APP.exe". For example pot "P1"
                    // with entry 51 "X" looks for "P1-APP.exe" then "P1-XAPP.exe".
                    mnuFileSiteSpecific.Visible = true;
                    mnuFileSeparator5.Visible = true;
                }
                else if (currentPot.DncParams.Length >= 52 &&
                         !string.IsNullOrEmpty(currentPot.DncParams[51]) &&
                         File.Exists($"{currentServer.BinDir}\\dncnet_app\\{currentPot.Name}-{currentPot.DncParams[51]}APP.exe"))
                {
                    mnuFileSiteSpecific.Visible = true;
                    mnuFileSeparator5.Visible = true;
                }
                else if (File.Exists($"{currentServer.BinDir}\\dncnet_app\\{currentServer.ClientName}-APP.exe"))
                {
                    mnuFileSiteSpecific.Visible = true;
                    mnuFileSeparator5.Visible = true;
                }
                else
                {
                    mnuFileSiteSpecific.Visible = false;
                    mnuFileSeparator5.Visible = false;
                }
            }
        }
        #endregion

        #region MENU OUTILS
        private void mnuEditPar_Click(object sender, EventArgs e)
        {
            // Opens the parameter editor. It needs an Ica right level of at least 3 on the current
            // server. Any exception is shown in an error box, not thrown.
            try
            {
                // Droit
                if (Globals.Mdp.GetRightLevel(RightType.Ica, currentServer.Id, string.Empty, true) >= 3)
                {
                    // Exe
                    if ((currentServer != null) && File.Exists(currentServer.BinDir + "\\EditPar.exe"))
                    {
                        // EditPar.exe from the server's bin folder is launched with that folder's
                        // dncnet.ini as its argument.
                        Utils.Shell(currentServer.BinDir + "\\EditPar.exe", currentServer.BinDir + "\\dncnet.ini");
                    }
                    else
                    {
                        // If the executable is missing, the warning shows the path that was tried,
                        // with "NULL" as the folder when there is no server.
                        string binDir = currentServer != null ? currentServer.BinDir : "NULL";
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_31", binDir + "\\EditPar.exe "),
                            Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
                else
                {
                    // The refusal names the logged user in parentheses only for TRUE or AD login
                    // types; otherwise the name part of msg_30 is empty.
                    string fUserLogin = (Globals.UserLogin.ICAMUsers == UserType.TRUE ||
                                         Globals.UserLogin.ICAMUsers == UserType.AD)
                        ? $"({Globals.UserLogin.LoggedUserName})"
                        : string.Empty;
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_30", fUserLogin), Globals.Lang.GetMsg("warning"),
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK,
                    MessageBoxIcon.Error);
            }
        }
        #endregion

        #region FILE OPERATIONS HELPER FUNCTIONS
        /// <summary>
        /// Moves (copy false) or copies one pot file into targetIsoPath, taking its note file and
        /// its "{name}_*" DOC and IMG files along. It may rename by indices or rewrite the
        /// identification inside the file on the way. It returns true only when the main file
        /// existed and was handled. It returns false after a refused name check, a name collision
        /// or a missing source. On an exception it shows msg_56 and returns whatever res held at
        /// that point.
        /// </summary>
        private bool FileMoveOrCopy(PotFile potFile, string targetIsoPath, string targetPool, bool copy, string rootPotName)
        {
            bool res = false;

            // These flags and targetIsoName are set only by FileIndicesManagement. When it is not
            // called (a move without index change), they stay false and empty and every name is
            // kept.
            bool isDstChangeIndice = false;
            bool isDstHasSameFileName = false;
            string targetIsoName = string.Empty;

            //Gestion des indices
            bool haveToChangeIndices = (!copy && ((Globals.PluginParams.SetIndicesDuringMoveAsc && potFile.DncPot.IsArchiveDir) ||
                (Globals.PluginParams.SetIndicesDuringMoveDesc && !potFile.DncPot.IsArchiveDir))) ||
                (copy && ((Globals.PluginParams.SetIndicesDuringCopyAsc && potFile.DncPot.IsArchiveDir) ||
                (Globals.PluginParams.SetIndicesDuringCopyDesc && !potFile.DncPot.IsArchiveDir)));

            // Index change is wanted per direction. For a move, SetIndicesDuringMoveAsc applies
            // when the source is an archive folder and SetIndicesDuringMoveDesc when it is not.
            // For a copy, the Copy flags apply the same way.
            try
            {
                //pre check de la collision des noms
                if (copy || haveToChangeIndices)
                {
                    string indexAsc;
                    bool isSourceAsc;
                    string indexDesc;
                    bool isSourceDesc;
                    // Splits the file's indices out of AbsoluteFileName. The results feed
                    // FileIndicesManagement together with the root pot name.
                    string srcIndice = GetIndicesFromFilename(potFile.AbsoluteFileName, out indexAsc, out isSourceAsc, out indexDesc, out isSourceDesc);

                    // Decides the target iso name and whether it differs by index or matches an
                    // existing name. A false result aborts before any file is touched.
                    if (!FileIndicesManagement(potFile.AbsoluteFileName, rootPotName,
                            srcIndice, indexAsc, isSourceAsc, indexDesc, isSourceDesc, haveToChangeIndices,
                            out targetIsoName, out isDstHasSameFileName, out isDstChangeIndice))
                    {
                        return false;
                    }
                }

                // levelNAme is the main file's name taken from the last "\"-separated part of its
                // path, and levelDefaultIsoName is that name without its extension. The second is
                // used as the DOC and IMG file prefix and as the old identification.
                string levelNAme = potFile.FilePath.Split(@"\".ToCharArray()).Last();
                string levelDefaultIsoName = Path.GetFileNameWithoutExtension(levelNAme);
                string srcIsoName = potFile.AbsoluteFileName;
                // When a rename applies, the source iso name inside the file name is replaced by
                // the target one. If the file is "A100.DNC", the source "A100" and the target
                // "A101", the target becomes "{targetIsoPath}\A101.DNC".
                string targetFileName = $"{targetIsoPath}\\{(isDstChangeIndice || isDstHasSameFileName ? levelNAme.Replace(srcIsoName, targetIsoName) : levelNAme)}";

                #region Collision de nom de fichiers
                //Collision des noms de fichiers
                FileInfo fileNameCollision = new FileInfo(targetFileName);
                // A copy onto an existing file asks the user and, on Yes, carries on and
                // overwrites it. A move onto an existing file is refused with an error and returns
                // false.
                if (fileNameCollision.Exists)
                {
                    if (copy)
                    {
                        string msg = $"{Globals.Lang.GetMsg("msg_36", potFile.FileName, targetPool)}{Environment.NewLine}{Globals.Lang.GetMsg("msg_92", potFile.FileName)}";
                        DialogResult dr = MessageBox.Show(this, msg,
                            Globals.Lang.GetMsg("warning"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
                        if (dr.Equals(DialogResult.No))
                        {
                            return false;
                        }
                    }
                    else
                    {
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_36", potFile.FileName, targetPool),
                            Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return false;
                    }
                }
                #endregion

                // All file operations below go through a FileHelper bound to the source pot's
                // server.
                FileHelper fh = new FileHelper(potFile.DncPot.Serveur);

                // Déplacement du fichier
                if (File.Exists(potFile.FilePath))
                {
                    // Lancement de l'opération de déplacement ou de copie
                    if (haveToChangeIndices)
                    {
                        // A copy in a pot with a TB deco association (checked on currentPot)
                        // rewrites the part identification while writing the target. It passes the
                        // target iso name when renamed, else the source name.
                        if (copy && GetTbDecoExtensionAssociation(currentPot,out string tbDecoSrcExt, out string tbDecoIsoExt) )
                        {
                            int replaceCount = ReplacePartIdentification(fh, potFile.FilePath, targetFileName, isDstChangeIndice || isDstHasSameFileName ? targetIsoName : srcIsoName);

                            if (Globals.PluginParams.Debug)
                                Globals.LogSystem.WriteLog(
                                    $"File modified by ReplacePartIdentification: {replaceCount} occurences found and replaced with (---{(isDstChangeIndice ? targetIsoName : srcIsoName)})", true);
                        }
                        else
                        {
                            // Other index changes rewrite the identification line, wrapped in the
                            // current pot's comment delimiters. For example delimiters "(" and
                            // ")", levelDefaultIsoName "P1-A100", root "P1" and target "A101" turn
                            // "(P1-A100)" into "(P1-A101)".
                            string oldStrInFile = $"{currentPot.StartComm}{levelDefaultIsoName}{currentPot.EndComm}";
                            string newStrInFile = $"{currentPot.StartComm}{rootPotName}-{targetIsoName}{currentPot.EndComm}";

                            // When the old and new strings are equal, nothing needs rewriting and
                            // a plain overwrite copy is done.
                            if (!newStrInFile.Equals(oldStrInFile))
                            {
                                int replaceCount = ReplaceFileIdentificationAndCopy(fh, potFile.FilePath, targetFileName, oldStrInFile, newStrInFile);

                                if (Globals.PluginParams.Debug)
                                    Globals.LogSystem.WriteLog(
                                        $"File modified by ReplaceFileIdentificationAndCopy: {replaceCount} occurences {oldStrInFile} found and replaced with {newStrInFile}", true);
                            }
                            else
                            {
                                fh.Copy(potFile.FilePath, targetFileName, true);
                            }

                            //MAJ Source.
                            if (!copy)
                            {
                                // A move with index change is done as a copy with rewrite followed
                                // by deleting the source, because the content must be rewritten on
                                // the way.
                                fh.Delete(potFile.FilePath);
                            }
                        }
                    }
                    else
                    {
                        // Without index change, a copy in a TB deco pot still goes through the
                        // part identification rewrite. Here the target name is used only when
                        // isDstChangeIndice is set.
                        if (copy && GetTbDecoExtensionAssociation(currentPot, out string tbDecoSrcExt, out string tbDecoIsoExt))
                        {
                            int replaceCount = ReplacePartIdentification(fh, potFile.FilePath, targetFileName, isDstChangeIndice ? targetIsoName : srcIsoName);

                            if (Globals.PluginParams.Debug)
                                Globals.LogSystem.WriteLog(
                                    $"File modified by ReplacePartIdentification: {replaceCount} occurences found and replaced with (---{(isDstChangeIndice ? targetIsoName : srcIsoName)})", true);
                        }
                        else
                        {
                            // Lancement de l'opération de déplacement ou de copie
                            if (copy)
                            {
                                fh.Copy(potFile.FilePath, targetFileName, true);
                            }
                            else
                            {
                                // A plain move keeps the file content unchanged and targets the
                                // renamed path when a rename applies.
                                fh.Move(potFile.FilePath, targetFileName);
                            }
                        }
                    }
                    // Set only after the main file was handled. The note, DOC and IMG steps still
                    // run when the main file was missing, but the result then stays false.
                    res = true;
                }

                // Déplacement du fichier de note
                if (File.Exists(potFile.NoteFilePath))
                {
                    // The note file follows the main file, with the same rename rule on its own
                    // file name.
                    string levelNote = potFile.NoteFilePath.Split(@"\".ToCharArray()).Last();
                    string targetNoteFileName =
                        $"{targetIsoPath}\\{(isDstChangeIndice || isDstHasSameFileName ? levelNote.Replace(srcIsoName, targetIsoName) : levelNote)}";

                    // Lancement de l'opération de déplacement ou de copie
                    if (copy)
                    {
                        fh.Copy(potFile.NoteFilePath, targetNoteFileName, true);
                    }
                    else
                    {
                        fh.Move(potFile.NoteFilePath, targetNoteFileName);
                    }
                }

                // Déplacement de(s) fichier(s) Doc.
                foreach (var docFile in FastDirectoryEnumerator.EnumerateFiles(currentPot.DncDocPath, $"{levelDefaultIsoName}_*"))
                {
                    // DOC files are found in the current pot's DOC folder by the prefix
                    // "{levelDefaultIsoName}_". They go into a DOC subfolder of the target, with
                    // the same rename rule applied to their names.
                    if (File.Exists(docFile.Path))
                    {
                        string filename = isDstChangeIndice || isDstHasSameFileName ? docFile.Name.Replace(srcIsoName, targetIsoName) : docFile.Name;
                        string destFileName = targetIsoPath + "\\DOC\\" + filename;

                        // Lancement de l'opération de déplacement ou de copie
                        if (copy)
                        {
                            fh.Copy(docFile.Path, destFileName, true);
                        }
                        else
                        {
                            fh.Move(docFile.Path, destFileName);
                        }
                    }
                }

                // Déplacement de(s) fichier(s) Img.
                foreach (var imgFile in FastDirectoryEnumerator.EnumerateFiles(currentPot.DncImgPath, $"{levelDefaultIsoName}_*"))
                {
                    // IMG files use the same prefix and rename rule, taken from the current pot's
                    // IMG folder into the target's IMG subfolder.
                    if (File.Exists(imgFile.Path))
                    {
                        string filename = isDstChangeIndice || isDstHasSameFileName ? imgFile.Name.Replace(srcIsoName, targetIsoName) : imgFile.Name;
                        string destFileName = targetIsoPath + "\\IMG\\" + filename;

                        // Lancement de l'opération de déplacement ou de copie
                        if (copy)
                        {
                            fh.Copy(imgFile.Path, destFileName, true);
                        }
                        else
                        {
                            fh.Move(imgFile.Path, destFileName);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // A failure in any step ends the rest of the steps. Files already moved or copied
                // stay where they are, so res can be true even though a companion file failed.
                MessageBox.Show(this, Globals.Lang.GetMsg("msg_56", potFile.FileName, targetPool, ex.Message),
                    Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            return res;
        }
        #endregion

        #region ARBORESCENCE HELPER FUNTIONS
        /// <summary>
        /// Opens the create-folder dialog for the current pot, giving it the pot's name and DNC
        /// path. Nothing happens without a current pot.
        /// </summary>
        private void mnuNewDir_Click(object sender, EventArgs e)
        {
            if (currentPot == null)
                return;
            // The using block disposes the dialog after it closes, whatever the result.
            using (FormCreateDir fCD = new FormCreateDir())
            {
                fCD.PotName = currentPot.Name;
                fCD.PotPath = currentPot.DncPath;
                if (fCD.ShowDialog(this).Equals(DialogResult.OK))
                {
                    // The tree is rebuilt only when the dialog returns OK, so a cancelled dialog
                    // leaves the tree as it was.
                    RefreshTree();
                }
            }
        }
        #endregion
    }
}
