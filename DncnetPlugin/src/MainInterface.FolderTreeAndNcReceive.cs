/*
 * Handles the folder-tree side of the DNC view and the exchange of program files with machines.
 * The tree handlers keep `currentPot` and `hierarchicalPathToPot` in step with the selected node,
 * and read each node's `Tag` as its folder path. Every handler that changes files ends by calling
 * `RefreshIso`, `RefreshDoubles`, `RefreshAnonymes` and `RefreshErreurs`, in that order, so the
 * grids match the disk. FTP transfers build their URIs from `JobFtpUri` and the pot's parameter
 * array, and log in with the pot's root name as both user and password. Sending, receiving and
 * drag-and-drop first check the user's right level or ask for confirmation.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using brideRia;
using System.Data;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;

namespace DncnetPlugin
{
    // ------------------------------------------------------------------------
    public partial class MainInterface : System.Windows.Forms.UserControl, IMessagesManager, IMessageLogger
    {
        #region Methods

        // ------------------------------------------------------------------------
        private void mnuRemoveDir_Click(object sender, EventArgs e)
        {
            // The default button is No, so pressing Enter by accident keeps the directory.
            DialogResult result = MessageBox.Show(this, Globals.Lang.GetMsg("msg_35", currentPot.Name), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
            if (result == DialogResult.Yes)
            {
                try
                {
                    string stderr = string.Empty;
                    // `stderr` receives the server's error text; it is shown only when the removal
                    // returns false.
                    if (Globals.RemoveDirectoryFromServer(currentPot.DncPath, true, out stderr))
                    {
                        if (currentNode != null)
                        {
                            // Reselecting the current node reloads the view, so the removed
                            // directory no longer appears.
                            ObjectSelected(currentNode);
                        }
                    }
                    else
                    {
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_106", currentPot.DncPath, stderr));
                    }
                }

                catch (Exception ex)
                {
                    MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
            }
        }

        // ------------------------------------------------------------------------
        private void mnuDirTreeExport_Click(object sender, EventArgs e)
        {
            try
            {
                // With no selected rows the handler does nothing, not even open the folder dialog.
                if (dgvIso.SelectedRows.Count > 0)
                {
                    if (folderBrowserDlg.ShowDialog() == DialogResult.OK)
                    {
                        var selectedDir = folderBrowserDlg.SelectedPath;
                        // Starts with a newline so the list of names begins on its own line inside
                        // the summary message.
                        string filesNames = Environment.NewLine;
                        var listIso = GetSelectedFiles(false);
                        bool isOk = true;
                        foreach (var iso in listIso)
                        {
                            filesNames = filesNames + String.Format("{0}{1}", iso.FileNameWithoutExt, Environment.NewLine);
                            // The target keeps the file's full name, extension included. The
                            // `true` argument to `File.Copy` overwrites a file of the same name in
                            // the chosen folder.
                            var path = String.Format(@"{0}\{1}", selectedDir, iso.FileName);
                            try
                            {
                                File.Copy(iso.FilePath, path, true);
                            }
                            catch (Exception ex)
                            {
                                // A failed copy is reported and the loop goes on with the other
                                // files. `isOk` only decides whether the final summary is shown.
                                isOk = false;
                                MessageBox.Show(this, Globals.Lang.GetMsg("msg_47", iso.FileName, ex.Message), Globals.Lang.GetMsg("msg_45"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                            }
                        }
                        if (isOk)
                        {
                            MessageBox.Show(this, Globals.Lang.GetMsg("msg_53", filesNames), Globals.Lang.GetMsg("mnuFileExport"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
        }

        // ------------------------------------------------------------------------
        private void mnuDirTreeExportAssembly_Click(object sender, EventArgs e)
        {
            try
            {
                if (dgvIso.SelectedRows.Count > 0)
                {
                    var buffer = "";
                    var filesNames = Environment.NewLine;
                    bool isOk = true;
                    // Files are sorted by name so their contents are joined in a predictable
                    // order, for example `A` before `B`.
                    var files = GetSelectedFiles(false).OrderBy(p => p.FileName);
                    foreach (var iso in files)
                    {
                        filesNames = filesNames + String.Format("{0}{1}", iso.FileNameWithoutExt, Environment.NewLine);
                        try
                        {
                            // Contents are appended as text one after another. A file that fails
                            // to read is left out of the buffer, but the rest are still written.
                            buffer += File.ReadAllText(iso.FilePath);
                        }
                        catch (Exception ex)
                        {
                            isOk = false;
                            MessageBox.Show(this, Globals.Lang.GetMsg("msg_47", iso.FileName, ex.Message), Globals.Lang.GetMsg("msg_45"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        }
                    }

                    // Removes the boundary where one file ends with `%` plus CRLF and the next
                    // begins with `%`. For example, `...%\r\n%...` becomes `......`, so the joined
                    // files form one continuous block.
                    buffer = buffer.Replace("%\r\n%", "");
                    // The file is written in the temp folder first and then moved, so it appears
                    // in the input folder only once it is complete. `File.Move` throws if a
                    // `JobExport` file already exists at the destination, and the outer catch
                    // reports that.
                    File.WriteAllText(currentServer.TempDir + @"\JobExport", buffer);

                    File.Move(currentServer.TempDir + @"\JobExport", currentServer.InputDir + @"\JobExport");
                    if (isOk)
                    {
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_53", filesNames), Globals.Lang.GetMsg("mnuFileExport"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
        }

        // ------------------------------------------------------------------------
        private void mnuDirTreeImport_Click(object sender, EventArgs e)
        {
            try
            {
                openFileDlg.Multiselect = false;
                openFileDlg.FileName = string.Empty;

                // Import needs a selected pot file to overwrite; without one the dialog is not
                // opened.
                if (currentPotFile != null)
                {
                    if (openFileDlg.ShowDialog() == DialogResult.OK)
                    {
                        // The confirmation names both the pot file that will be replaced and the
                        // chosen source file. The default answer is No.
                        if (MessageBox.Show(this, Globals.Lang.GetMsg("msg_66", currentPotFile.FileNameWithoutExt, openFileDlg.SafeFileName), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2).Equals(DialogResult.Yes))
                        {
                            var fileHelper = new FileHelper(currentPotFile.DncPot.Serveur);
                            // Copies the chosen file over the pot file through the pot's server
                            // helper, with overwrite set to true.
                            fileHelper.Transfer(openFileDlg.FileName, currentPotFile.FilePath, true);

                            // Mise à jour interface
                            RefreshIso(true);
                            RefreshDoubles();
                            RefreshAnonymes();
                            RefreshErreurs();
                        }
                    }
                }

                // Leaves the shared open-file dialog in single-select mode for the next caller.
                openFileDlg.Multiselect = false;

            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
        }

        // ------------------------------------------------------------------------
        private void mnuDirTreeRefreshFromNc_Click(object sender, EventArgs e)
        {
            // Only acts when the selected node is named `JOB`, compared without regard to case.
            if (trvDirTree.SelectedNode.Name.Equals("JOB", StringComparison.CurrentCultureIgnoreCase))
            {
                // The first top-level node is the root pot. Its name prefixes the local file names
                // and serves as the FTP login.
                string rootPotName = trvDirTree.Nodes.Count > 0 ? trvDirTree.Nodes[0].Name : string.Empty;
                string dataDir = currentPot.DataDir + @"\" + (rootPotName);
                // May ask the user and download files. Its result says whether the job files
                // should be listed.
                bool displayJobs = GetFilesFromNc(trvDirTree.SelectedNode, rootPotName);

                List<String> hierarchyList = GetHierarchyList(trvDirTree.SelectedNode);
                this.hierarchicalPathToPot = string.Join(@"\", hierarchyList);

                if (!currentPot.Name.Equals("JOB"))
                {
                    // A new pot is built only when the current pot is not already named `JOB`;
                    // this check is case-sensitive. When the node's folder equals
                    // `DataDir\rootName`, the node is the root itself and the root name is passed
                    // as empty.
                    currentPot = new DncPot(trvDirTree.SelectedNode.Name, currentPot.DncParams, currentServer, dataDir.Equals(trvDirTree.SelectedNode.Tag) ? string.Empty : rootPotName, this.hierarchicalPathToPot);
                }

                ShowHierarchyInTop(hierarchyList.ToArray());
                setLabelLogin(selectedObject.DncRightLevel);
                tbIsoFiltre.Text = Globals.PluginParams.GetUserParam(currentPot.Name + FILTER);
                RefreshIso(displayJobs);
                RefreshDoubles();
                RefreshAnonymes();
                RefreshErreurs();
                lNbrFiles.Text = Globals.Lang.GetMsg("txt_2", dgvIso.Rows.Count.ToString());
            }
        }

        // ------------------------------------------------------------------------
        private void mnuDirTreeSendToNc_Click(object sender, EventArgs e)
        {
            // Right level 2 or more is required. Below it the handler does nothing and gives no
            // message.
            const int WRITE_LEVEL = 2;

            if (Globals.Mdp.GetRightLevel(brideRia.Enumerations.RightType.Dnc, currentServer.Id, currentPot.RootName, true) >= WRITE_LEVEL)
            {
                var listIso = GetSelectedFiles(false);
                // Leading newline so the file list starts on its own line in the confirmation
                // text.
                string filesNames = Environment.NewLine;

                // Constitue le liste des fichiers sélectionnés
                foreach (PotFile iso in listIso)
                    filesNames = filesNames + iso.FileNameWithoutExt + Environment.NewLine;

                if (MessageBox.Show(this, Globals.Lang.GetMsg("msg_67", filesNames), Globals.Lang.GetMsg("mnuDirTreeSendToNc"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2).Equals(DialogResult.Yes))
                {
                    // Connecte le FTP
                    string ftpResult = string.Empty;
                    foreach (var iso in listIso)
                    {
                        try
                        {
                            // Strips the root-name prefix. For example, with root `M1` the file
                            // `M1-1234` is sent as `1234`.
                            string fileName = iso.FileNameWithoutExt.Replace(currentPot.RootName + @"-", "");
                            // The FTP URI gets a `{1}` slot for the file name. `{0}` is filled
                            // from `DncParams[1]`, optionally followed by an extension.
                            string sUri = Globals.PluginParams.JobFtpUri + @"{1}";
                            string srcFilePath;
                            // The extension is read from `currentPotFile`'s parameters at index
                            // 67, only when the array has at least 68 entries. An empty value or a
                            // lone `.` means no extension is appended.
                            string extens = currentPotFile.DncPot.DncParams.Length >= 68 ? currentPotFile.DncPot.DncParams[67] : string.Empty;

                            if (string.IsNullOrEmpty(extens) || extens == ".")
                                srcFilePath = string.Format(sUri, currentPot.DncParams[1], fileName);
                            else
                                srcFilePath = string.Format(sUri, currentPot.DncParams[1] + extens, fileName);

                            var request = (FtpWebRequest)WebRequest.Create(srcFilePath);
                            // Deletes any file of the same name on the machine before uploading.
                            // Any failure of this delete is caught and ignored, so the upload is
                            // attempted either way.
                            request.Method = "DELE";
                            request.Timeout = 10;
                            request.Credentials = new NetworkCredential(currentPot.RootName, currentPot.RootName);
                            FtpWebResponse response = null;

                            try
                            {
                                response = (FtpWebResponse)request.GetResponse();
                                response.Close();
                            }
                            catch (Exception ftpEx)
                            {
                                string msg = ftpEx.Message;
                                if (response != null)
                                {
                                    response.Close();
                                }
                            }

                            request = (FtpWebRequest)WebRequest.Create(srcFilePath);
                            // Uploads in ASCII mode. The file is read as text and sent as UTF-8
                            // bytes, and `ContentLength` is set from that byte count.
                            request.UseBinary = false;
                            request.Method = WebRequestMethods.Ftp.UploadFile;
                            request.Timeout = 1000;
                            request.Credentials = new NetworkCredential(currentPot.RootName, currentPot.RootName);
                            var sourceStream = new StreamReader(iso.FilePath);
                            var fileContents = Encoding.UTF8.GetBytes(sourceStream.ReadToEnd());
                            sourceStream.Close();
                            request.ContentLength = fileContents.Length;

                            Stream requestStream = request.GetRequestStream();
                            requestStream.Write(fileContents, 0, fileContents.Length);
                            requestStream.Close();

                            response = (FtpWebResponse)request.GetResponse();
                            // Collects each server status line with its file name. All of them are
                            // shown together after the loop.
                            ftpResult += string.Format("{0}: {1}{2}", fileName, response.StatusDescription, Environment.NewLine);
                            response.Close();
                        }
                        catch (Exception ftpClientEx)
                        {
                            // An error on one file is shown, then the loop continues with the next
                            // file.
                            MessageBox.Show(this, ftpClientEx.Message, Globals.Lang.GetMsg("error"));
                        }
                    }
                    if (ftpResult != "") MessageBox.Show(this, ftpResult, Globals.Lang.GetMsg("mnuDirTreeSendToNc"));
                }
            }
        }

        // ------------------------------------------------------------------------
        private void trvDirTree_AfterSelect(object sender, TreeViewEventArgs e)
        {
            // Lets code that changes the selection programmatically stop this handler from
            // reloading the pot.
            if (ignoreEventDirTree_AfterSelect)
                return;

            // Nodes with an empty `Name` are ignored.
            if (!string.IsNullOrEmpty(e.Node.Name))
            {
                bool displayJob = false;
                var rootPotName = trvDirTree.Nodes.Count > 0 ? trvDirTree.Nodes[0].Name : string.Empty;
                var dataDir = currentPot.DataDir + @"\" + (rootPotName);

                List<String> hierarchyList = GetHierarchyList(e.Node);
                this.hierarchicalPathToPot = string.Join(@"\", hierarchyList);

                // Reselecting the node whose folder is already the current pot's path causes no
                // reload.
                if (!((string)e.Node.Tag).Equals(currentPot.DncPath))
                {
                    if (e.Node.Name.Equals("JOB", StringComparison.CurrentCultureIgnoreCase))
                    {
                        // Only `JOB` nodes trigger the download prompt. For other nodes
                        // `displayJob` stays false.
                        displayJob = GetFilesFromNc(e.Node, rootPotName);
                    }
                    // Initialisation des variables
                    currentPot = new DncPot(e.Node.Name, currentPot.DncParams, currentServer, dataDir.Equals(e.Node.Tag) ? string.Empty : rootPotName, this.hierarchicalPathToPot);

                    ShowHierarchyInTop(hierarchyList.ToArray());
                    setLabelLogin(selectedObject.DncRightLevel);

                    tbIsoFiltre.Text = Globals.PluginParams.GetUserParam(currentPot.Name + FILTER);
                    // The folder-first view mode is read, and both the menu check state and the
                    // grid layout are set from it before the files are refreshed.
                    bool isDirFirst = ReadViewMode();
                    SetViewModeMenu(isDirFirst);
                    ChangeViewMode(isDirFirst);

                    // Mise à jour interface
                    RefreshIso(displayJob);
                    RefreshDoubles();
                    RefreshAnonymes();
                    RefreshErreurs();
                    // Shows the file count from the grid after the refresh, so it reflects the
                    // current filter.
                    lNbrFiles.Text = Globals.Lang.GetMsg("txt_2", dgvIso.Rows.Count.ToString());
                }
            }
        }

        private void ShowHierarchyInTop(string[] hierarchyItems)
        {
            // Drawing of the top panel is suspended while the two labels change and resumed in
            // `finally`, even on the early return.
            DrawingControl drawingControl = new DrawingControl(this.pTop);
            drawingControl.Suspend();
            try
            {
                var itemsCountOfHierarchy = hierarchyItems.Length;

                if (itemsCountOfHierarchy == 0)
                {
                    lCurrentObj.Text = "";
                    lHierarchy.Text = "";

                    return;
                }

                // The first item is the pot name, shown with a trailing dash. The others form the
                // path label; for example, `["A","B","C"]` gives `A-` and `\B\C`.
                lCurrentObj.Text = hierarchyItems[0] + "-";

                if (itemsCountOfHierarchy > 1)
                    lHierarchy.Text = @"\" + string.Join(@"\", hierarchyItems, 1, itemsCountOfHierarchy - 1);
                else
                    lHierarchy.Text = "";
            }
            finally
            {
                drawingControl.Resume();
            }
        }

        private void UpdateTitleFormSearchPot()
        {
            // The search window is updated only while it exists and is not closing.
            if (frmSearchPot != null && !frmSearchPot.IsClosing)
            {
                // When the selection is a `MainEntreprise`, the search title is cleared instead of
                // showing a name.
                if (selectedObject is MainEntreprise)
                {
                    frmSearchPot.UpdateTitle(string.Empty);
                }
                else
                {
                    frmSearchPot.UpdateTitle(selectedObject.Name);
                }
            }
        }

        private void EnabledSearchInPot()
        {
            if (frmSearchPot != null && !frmSearchPot.IsClosing)
            {
                // Search is turned off when a `MainEntreprise` is selected and turned on for any
                // other object.
                if (selectedObject is MainEntreprise)
                {
                    frmSearchPot.SetEnableSearch(false);
                }
                else
                {
                    frmSearchPot.SetEnableSearch(true);
                }
            }
        }

        /// <summary>
        /// Returns false when there is no search window or it is closing; otherwise returns the
        /// window's own active flag.
        /// </summary>
        private bool InSearchMode()
        {
            bool returnValue = false;

            if (frmSearchPot != null && !frmSearchPot.IsClosing)
            {
                returnValue = frmSearchPot.IsFormActivate;
            }

            return returnValue;
        }

        // ------------------------------------------------------------------------
        // Récupère les fichiers qui seront envoyé depuis le Nc
        private bool GetFilesFromNc(TreeNode node, string rootPotName)
        {
            // Stays false when the user answers No or any exception other than a per-file
            // `WebException` occurs.
            bool isOk = false;
            try
            {
                if (MessageBox.Show(this, Globals.Lang.GetMsg("msg_68"), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    // Suppression des fichiers dans le dossier
                    if (Directory.Exists((string)node.Tag))
                        Array.ForEach(Directory.GetFiles((string)node.Tag), File.Delete);

                    // `*` turns the URI into a listing pattern. Later the text `O*` in it is
                    // replaced by each listed name to form the download URI.
                    string sUri = Globals.PluginParams.JobFtpUri + @"*";
                    string srcFilePath;

                    string extens = currentPotFile.DncPot.DncParams.Length >= 68 ? currentPotFile.DncPot.DncParams[67] : string.Empty;
                    if (extens == "" || extens == ".")
                        srcFilePath = string.Format(sUri, currentPot.DncParams[1]);
                    else
                        srcFilePath = string.Format(sUri, currentPot.DncParams[1] + extens);

                    var request = (FtpWebRequest)WebRequest.Create(srcFilePath);
                    request.Method = WebRequestMethods.Ftp.ListDirectory;
                    request.Timeout = 5000;
                    // With no root pot name, the current pot name is used as both FTP user and
                    // password.
                    var rootPotNameAuthorized = string.IsNullOrEmpty(rootPotName) ? currentPot.Name : rootPotName;
                    request.Credentials = new NetworkCredential(rootPotNameAuthorized, rootPotNameAuthorized);
                    FtpWebResponse response = (FtpWebResponse)request.GetResponse();

                    StreamReader reader = new StreamReader(response.GetResponseStream());
                    // Recherche des fichiers et récupération
                    string[] files = reader.ReadToEnd().Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
                    foreach (string fileName in files)
                    {
                        // Drops the first character of the listed name and prefixes the root name.
                        // For example, folder `D:\d\JOB`, root `M1`, listed `O12` and extension
                        // `.nc` give `D:\d\JOB\M1-12.nc`.
                        string localFilePath = (string)node.Tag + "\\" + rootPotName + "-" + fileName.Substring(1) + currentPot.Serveur.ExtDnc;
                        // A name that would put the file anywhere other than directly in the
                        // node's folder is skipped without a message.
                        if (!IsFileInDirectory((string)node.Tag, localFilePath))
                            continue;

                        try
                        {
                            Cursor.Current = Cursors.WaitCursor;
                            request = (FtpWebRequest)WebRequest.Create(srcFilePath.Replace("O*", fileName));
                            request.Method = WebRequestMethods.Ftp.DownloadFile;
                            request.Timeout = 5000;

                            request.Credentials = new NetworkCredential(rootPotNameAuthorized, rootPotNameAuthorized);
                            FtpWebResponse getResponse = (FtpWebResponse)request.GetResponse();

                            using (Stream responseStream = getResponse.GetResponseStream())
                            {
                                // `FileMode.Create` overwrites a local file of the same name. Data
                                // is copied in 8192-byte chunks until `Read` returns 0.
                                FileStream writeStream = new FileStream(localFilePath, FileMode.Create);
                                int Length = 8192;
                                Byte[] buffer = new Byte[Length];
                                int bytesRead = responseStream.Read(buffer, 0, Length);
                                // write the downloaded data to the file
                                while (bytesRead > 0)
                                {
                                    writeStream.Write(buffer, 0, bytesRead);
                                    bytesRead = responseStream.Read(buffer, 0, Length);
                                }
                                writeStream.Close();
                                getResponse.Close();
                            }

                            Cursor.Current = Cursors.Default;
                        }
                        catch (WebException wex)
                        {
                            Cursor.Current = Cursors.Default;
                            // On a download error the user picks OK to go on with the next file or
                            // Cancel to stop. After Cancel the method still returns true.
                            if (MessageBox.Show(this, fileName + " " + wex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OKCancel) == DialogResult.Cancel)
                                break;
                        }
                    }
                    reader.Close();
                    response.Close();
                    // Set true once the listing completes, and set false in the outer catch on any
                    // other failure.
                    ftpClientConnected = true;

                    isOk = true;
                }
            }
            catch (Exception ex)
            {
                Cursor.Current = Cursors.Default;
                MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"));
                ftpClientConnected = false;
            }
            Cursor.Current = Cursors.Default;
            return isOk;
        }

        // Vérifie que le fichier se trouve directement dans le dossier indiqué
        private static bool IsFileInDirectory(string directory, string filePath)
        {
            // Appending `\x` and taking its parent normalizes the folder itself. For example,
            // `C:\a\JOB` gives `C:\a\JOB`, while a file `C:\a\JOB\M1-sub\p.nc` has the parent
            // `C:\a\JOB\M1-sub` and fails the case-insensitive comparison.
            string expectedDir = Path.GetDirectoryName(Path.GetFullPath(directory + "\\x"));
            string actualDir = Path.GetDirectoryName(Path.GetFullPath(filePath));
            return string.Equals(expectedDir, actualDir, StringComparison.OrdinalIgnoreCase);
        }

        // ------------------------------------------------------------------------
        /// <summary>Informe lorsque'un objet est déposé sur le control et exécute l'action sélectionné</summary>
        /// <param name="sender">Envoyeur</param>
        /// <param name="e">Paramètres associés</param>
        private void trvDirTree_DragDrop(object sender, DragEventArgs e)
        {
            // The drop point arrives in screen coordinates and is converted to tree coordinates to
            // find the target node. A drop outside every node does nothing.
            var targetNode = trvDirTree.GetNodeAt(trvDirTree.PointToClient(new Point(e.X, e.Y)));
            if (targetNode != null)
            {
                var objectPath = (string)targetNode.Tag;
                // Rights are checked against the root name in archive folders and against the pot
                // name elsewhere.
                var rightTag = currentPot.IsArchiveDir ? currentPot.RootName : currentPot.Name;

                // Rejects targets without a folder path and the node whose text equals the current
                // pot's name; both show the `msg_93` warning.
                if (!string.IsNullOrEmpty(objectPath) && !currentPot.Name.Equals(targetNode.Text))
                {
                    if (Globals.Mdp.GetRightLevel(brideRia.Enumerations.RightType.Dnc, currentPot.Serveur.Id, rightTag, true) >= 2)
                    {
                        var listIso = GetSelectedFiles(false);
                        string filesNames = string.Empty;

                        // Constitue le liste des fichiers sélectionnés
                        foreach (PotFile iso in listIso)
                            filesNames = filesNames + Environment.NewLine + iso.FileName;

                        filesNames += Environment.NewLine;

                        using (FormMoveOrCopy dlgConfirm = new FormMoveOrCopy())
                        {
                            // The dialog opens with the last saved move/copy choice. Only OK goes
                            // on; the chosen mode is saved as a plugin parameter when it changed.
                            if (dlgConfirm.Show(this, Globals.Lang.GetMsg("msg_32", filesNames, targetNode.Text), Globals.Lang.GetMsg("msg_94"), Globals.Lang.GetMsg("btnMove"), Globals.Lang.GetMsg("btnCopy"), Globals.Lang.GetMsg("btnCancel"), Globals.PluginParams.PotToArchiveFileCopy).Equals(DialogResult.OK))
                            {
                                if (Globals.PluginParams.PotToArchiveFileCopy != dlgConfirm.Copy)
                                {
                                    Globals.PluginParams.PotToArchiveFileCopy = dlgConfirm.Copy;
                                }
                                bool actionIsDone = false;
                                foreach (var iso in listIso)
                                {
                                    string msg = string.Empty;
                                    // Duplicates, locked files and files whose temporary lock file
                                    // exists are warned about and skipped, checked in that order,
                                    // so each file gets at most one warning.
                                    if (iso.Double)
                                    {
                                        msg = Globals.Lang.GetMsg("msg_58", iso.FileName);
                                    }
                                    else if (iso.Locked)
                                    {
                                        msg = Globals.Lang.GetMsg("msg_59", iso.FileName);
                                    }
                                    else if (File.Exists(iso.TempVerrouFilePath))
                                    {
                                        msg = Globals.Lang.GetMsg("msg_60", iso.FileName);
                                    }
                                    if (string.IsNullOrEmpty(msg))
                                    {
                                        // `actionIsDone` becomes true if at least one file is
                                        // moved or copied. The grids are refreshed only in that
                                        // case.
                                        if (FileMoveOrCopy(iso, objectPath, targetNode.Text, Globals.PluginParams.PotToArchiveFileCopy, rightTag))
                                        {
                                            actionIsDone = true;
                                        }
                                    }
                                    else
                                    {
                                        MessageBox.Show(this, msg, Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                                    }
                                }
                                if (actionIsDone)
                                {
                                    RefreshIso(false);
                                    RefreshDoubles();
                                    RefreshAnonymes();
                                    RefreshErreurs();
                                }
                            }
                        }
                    }
                    else
                    {
                        // The user name is added to the denial message only for the `TRUE` and
                        // `AD` user types.
                        var msgUser = brideRia.Enumerations.UserType.TRUE.Equals(Globals.UserLogin.ICAMUsers) || brideRia.Enumerations.UserType.AD.Equals(Globals.UserLogin.ICAMUsers) ? string.Format("({0})", Globals.UserLogin.LoggedUserName) : string.Empty;
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_30", msgUser), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    }
                }
                else
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_93"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        // ------------------------------------------------------------------------
        // Informe lorsque'un objet est déposé sur le control
        private void trvDirTree_DragEnter(object sender, DragEventArgs e)
        {
            // Every drag over the tree is shown as a move, whatever data it carries. The real
            // choice between move and copy is made in the drop dialog.
            e.Effect = DragDropEffects.Move;
        }

        // ------------------------------------------------------------------------
        /// <summary>Rafraîchit le label d'information des droits du user</summary>
        /// <param name="rightLevel">Le niveau du droit de l'utilisateur</param>
        public void setLabelLogin(int rightLevel)
        {
            // For other user types the login label and its tooltip are left as they were.
            if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE) ||
                Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD))
            {
                lLogin.Text = "Login : " + @"DNCNet" + @" " + (rightLevel).ToString();
                toolLogin.SetToolTip(lLogin, Globals.UserLogin.GetRightDescriptionForFeature("DncRight", rightLevel));
            }
        }

        #endregion

        #region Events

        // ------------------------------------------------------------------------
        // Filtre
        private void tbIsoFiltre_KeyDown(object sender, KeyEventArgs eventArgs)
        {
            // Return applies the filter and saves the text under the pot's name plus `FILTER`, so
            // each pot remembers its own filter.
            if (eventArgs.KeyCode == Keys.Return)
            {
                FilterIsoFiles();
                if (currentPot != null)
                {
                    Globals.PluginParams.SetUserParam(this.currentPot.Name + MainInterface.FILTER, tbIsoFiltre.Text);
                }

                // Keeps the Return key press from reaching the text box.
                eventArgs.SuppressKeyPress = true;
            }
            else if (eventArgs.KeyData == Keys.F5)
            {
                // Mise à jour interface
                RefreshIso(true);
                RefreshDoubles();
                RefreshAnonymes();
                RefreshErreurs();
                eventArgs.Handled = true;
            }
        }

        // ------------------------------------------------------------------------
        // Filtre
        private void tbIsoFiltre_DoubleClick(object sender, EventArgs e)
        {
            // Double-clicking clears the filter, reapplies it and saves the empty text for the
            // current pot.
            tbIsoFiltre.Text = string.Empty;
            this.FilterIsoFiles();
            if (this.currentPot != null)
            {
                Globals.PluginParams.SetUserParam(this.currentPot.Name + MainInterface.FILTER, tbIsoFiltre.Text);
            }
        }

        // ------------------------------------------------------------------------
        // Filtre
        private void tbIsoFiltre_Leave(object sender, EventArgs e)
        {
            if (this.currentPot != null)
            {
                // On leaving the box, the filter is reapplied and saved only when the text differs
                // from the stored value. This avoids a redundant reload when nothing changed.
                if (!Globals.PluginParams.GetUserParam(this.currentPot.Name + MainInterface.FILTER).Equals(tbIsoFiltre.Text))
                {
                    this.FilterIsoFiles();
                    Globals.PluginParams.SetUserParam(this.currentPot.Name + MainInterface.FILTER, tbIsoFiltre.Text);
                }
            }
        }

        /// <summary>
        /// Both send menu items share the same action.
        /// </summary>
        private void mnuNCSend_Click(object sender, EventArgs e)
        {
            SendFile();
        }

        private void mnuIsoNCSend_Click(object sender, EventArgs e)
        {
            SendFile();
        }

        /// <summary>
        /// Both receive menu items share the same action.
        /// </summary>
        private void mnuNCReceive_Click(object sender, EventArgs e)
        {
            ReceiveFile();
        }

        private void mnuIsoNCReceive_Click(object sender, EventArgs e)
        {
            ReceiveFile();
        }

        private void ReceiveFile()
        {
            // The protocol comes from parameter index 7. The empty catch leaves it as `""` when
            // the pot file or that index is missing, and then neither branch runs.
            string protocol = "";
            try
            {
                protocol = currentPotFile.DncPot.DncParams[7];
            }
            catch
            {
            }
            //***********EIP============================================
            if (protocol == "EIP600")
            {
                string comPortSelect = "";
                byte direction = 0;
                string fileName = "";
                try
                {
                    comPortSelect = currentPotFile.DncPot.DncParams[8];
                }
                catch
                {
                }

                // The `EIP600` path always uses direction 1 and the fixed file name `EIP600.dat`.
                direction = 1;
                fileName = "EIP600.dat";
                // A port of `COM0` is refused with a warning and nothing is received.
                if (comPortSelect == "COM0")
                {
                    MessageBox.Show("Pas de réception de programme depuis une machine sur un port com 0 (COM0)" + Environment.NewLine + "Sélectionnez une Machine avec un port com correct pour réception EIP", "Erreur de sélection", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                var nomOut = "";
                try
                {
                    nomOut = currentPotFile.FileName;
                }
                catch
                {
                    nomOut = "";
                }
                // The output directory name defaults to the pot name. Parameter 5 replaces it when
                // not empty.
                string nameDirOut = currentPotFile.DncPot.Name;
                if (currentPotFile.DncPot.DncParams[5] != "")
                {
                    nameDirOut = currentPotFile.DncPot.DncParams[5];
                }
                WinUnicomCall.callWinUniComReceiveFromCom(currentServer, comPortSelect, currentPotFile.DncPot.DncPath + "\\", currentPotFile.DncPot.Serveur.ExtDnc, direction, fileName, nameDirOut, nomOut, getParentForm());
            }
            //***********FTPCLIENT1/2 =================================
            if (protocol == "FTPCLIENT1" || protocol == "FTPCLIENT2")
            {
                // The job name is parameter index 69, read only when the array has at least 70
                // entries.
                string newJobName = currentPotFile.DncPot.DncParams.Length >= 70 ? currentPotFile.DncPot.DncParams[69] : string.Empty;
                // For example, pot `M1`, path `D:\p` and job `J5` give `D:\p\M1-J5.job`, which is
                // copied over `InputDir\J5`.
                string fileFromNc = string.Format(@"{0}\{1}-{2}.job", currentPot.DncPath, currentPot.Name, newJobName);
                if (!string.IsNullOrEmpty(newJobName) && File.Exists(fileFromNc))
                {
                    File.Copy(fileFromNc, string.Format(@"{0}\{1}", currentServer.InputDir, newJobName), true);
                }
                else
                {
                    // A missing job name or a missing local job file gives the `msg_97` warning
                    // instead of a copy.
                    MessageBox.Show(Globals.Lang.GetMsg("msg_97", currentPotFile.DncPot.Name), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        #endregion
    }
}
