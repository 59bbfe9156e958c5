/*
 * Handles the user actions of the main plugin control: starting an external 3D viewer for the
 * current pot, locking and unlocking the selected ISO files, resetting a reference, and working
 * with the document, image, duplicate, anonymous-file and note tabs. Selection handlers store the
 * chosen item in shared fields (currentDocFile, currentImgFile, currentDblFile, currentAnoFile),
 * and the menu handlers read those fields later. Lock and unlock work in two passes: first they
 * act on every file and collect the results, then they wait for each lock marker and report the
 * failures. The add handlers reuse one open-file dialog, and after every change they refresh the
 * list, the grid row and the tab icon. Inline note editing is marked by a ".ndt" file placed
 * beside the note file.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using brideRia.Enumerations;
using syreTix;

namespace DncnetPlugin
{
    public partial class MainInterface : UserControl, IMessagesManager, IMessageLogger
    {
        #region Constructors/Init

        #endregion

        #region Events

        /// <summary>
        /// Lancement de l'affichage en 3D par le logiciel d'origine
        /// </summary>
        private void SiteSpecificApp()
        {
            // Stays empty when no candidate executable exists, and that empty value sends control
            // to the warning branch below.
            string app3dFilePath = string.Empty;
            string pot3dName = String.Format("{0}\\dncnet_app\\{1}-APP.exe", currentServer.BinDir, this.currentPot.Name);
            // Index 51 exists only when DncParams has at least 52 entries, hence the length check.
            // For pot "ABC" with DncParams[51] = "X" the path is
            // "{BinDir}\dncnet_app\ABC-XAPP.exe", with no dash between the suffix and "APP".
            string pot3dSuffixName = (this.currentPot.DncParams.Length >= 52 && !string.IsNullOrEmpty(this.currentPot.DncParams[51])) ? String.Format("{0}\\dncnet_app\\{1}-{2}APP.exe", currentServer.BinDir, this.currentPot.Name, this.currentPot.DncParams[51]) : string.Empty;
            string client3dName = String.Format("{0}\\dncnet_app\\{1}-APP.exe", currentServer.BinDir, currentServer.ClientName);

            // Candidates are tried in order, from most to least specific: the pot-named
            // executable, then the suffixed one, then the client-named one. The first file that
            // exists wins.
            if (File.Exists(pot3dName))
            {
                app3dFilePath = pot3dName;
            }
            else if (!string.IsNullOrEmpty(pot3dSuffixName) && File.Exists(pot3dSuffixName))
            {
                app3dFilePath = pot3dSuffixName;
            }
            else if (File.Exists(client3dName))
            {
                app3dFilePath = client3dName;
            }

            if (!string.IsNullOrEmpty(app3dFilePath))
            {
                // GetUpperBound(0) returns -1 only for an empty array, so a pot with no parameters
                // passes "0,0" as the third argument. Otherwise entries 1 and 2 are joined, for
                // example "12,7".
                if (this.currentPot.DncParams.GetUpperBound(0) == -1)
                {
                    Utils.Shell(app3dFilePath, new string[] { this.currentPot.Name, currentServer.ExtDnc, String.Format("{0},{1}", 0, 0) });
                }
                else
                {
                    Utils.Shell(app3dFilePath, new string[] { this.currentPot.Name, currentServer.ExtDnc, String.Format("{0},{1}", this.currentPot.DncParams[1], this.currentPot.DncParams[2]) });
                }
            }
            else
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("msg_72", this.currentPot.Name), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        private void RecoverFile()
        {
            using (var recoverFile = new FormRecoverFile(this.currentServer, this.currentPot, this))
            {
                recoverFile.ShowDialog(this);
            }
        }

        private void ResetReference()
        {
            // The dialog opens only when pot and server are set, the pot exists on the common
            // side, exactly one grid row is selected and the user holds level-1 rights. For
            // archive directories, the rights are checked against the root pot name rather than
            // the archive name.
            if (this.currentPot != null && currentServer != null && currentServer.PotCommunExists(this.currentPot.Name) && this.dgvIso.SelectedRows.Count == 1 && Globals.HasDncLevelRight(this, currentServer.Id, this.currentPot.IsArchiveDir ? this.currentPot.RootName : this.currentPot.Name, 1, true, false))
            {
                try
                {
                    // If the cell is not a string, valCell is null and IndexOf throws. That
                    // exception is caught below and logged instead of being shown.
                    string valCell = dgvIso.SelectedRows[0].Cells["cIso"].Value as string;
                    int index = valCell.IndexOf('-');
                    // Only the text after the first dash becomes the new reference operation:
                    // "ABC-1020" gives "1020", and "A-B-C" gives "B-C". A value with no dash does
                    // nothing.
                    if (index >= 0)
                    {
                        string newRefOperation = valCell.Substring(index + 1);
                        using (var resetRefreference = new FormResetReference(currentServer, this.currentPot, newRefOperation, this))
                        {
                            resetRefreference.ShowDialog(this);
                        }
                    }
                }
                catch (Exception ex)
                {
                    // The user name goes into the log only for ICAM users of type TRUE or AD, and
                    // other users are logged with an empty name. The inner exception's message is
                    // preferred when there is one.
                    this.MsgLog(Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD) ? Globals.UserLogin.LoggedUserName : string.Empty, this.currentPot.Name, 0, ex.InnerException == null ? ex.Message : ex.InnerException.Message);
                }
            }
        }

        private void UnlockIsoFile()
        {
            if (Globals.HasDncLevelRight(this, currentServer.Id, this.currentPot.Name, 1, true, false))
            {
                string msgErr;
                // Tuple fields below are used as Item1 = file, Item2 = message to show, and Item3
                // = whether the unlock call succeeded.
                List<PotFile> lstPotFile = this.GetSelectedFiles(false);
                bool hasAnyErrors = false;
                var currentUser = Globals.GetCurrentUsername();

                var messageFileResult = new List<Tuple<PotFile, string, bool>>(lstPotFile.Count);

                FormWaitController formWait;
                // Only the wait message changes with the number of selected files, so a single
                // selection gets the singular text.
                if (lstPotFile.Count > 1)
                {
                    formWait = new FormWaitController(Globals.Lang.GetMsg("msg_142_UnLockMultiFilesWait"), this.GetCenterFormParent());
                }
                else
                {
                    formWait = new FormWaitController(Globals.Lang.GetMsg("msg_142_UnLockSingleFileWait"), this.GetCenterFormParent());
                }

                foreach (PotFile file in lstPotFile)
                {
                    // A file missing on disk is never sent to UnLock. It is recorded as a failure
                    // with the msg_117 text and marks the run as having errors.
                    if (File.Exists(file.FilePath))
                    {
                        if (file.UnLock(out msgErr))
                        {
                            // Only successful unlocks are written to the message log. Failures are
                            // kept for display in the second pass.
                            this.MsgLog(currentUser, this.currentPot.Name, 0, file.FileNameWithoutExt, Globals.Lang.GetMsg("msg_100"));
                            messageFileResult.Add(new Tuple<PotFile, string, bool>(file, Globals.Lang.GetMsg("msg_100"), true));
                        }
                        else
                        {
                            messageFileResult.Add(new Tuple<PotFile, string, bool>(file, Globals.Lang.GetMsg("msg_14", file.FileName, msgErr), false));
                            hasAnyErrors = true;
                        }
                    }
                    else
                    {
                        messageFileResult.Add(new Tuple<PotFile, string, bool>(file, Globals.Lang.GetMsg("msg_117", file.FileNameWithoutExt), false));
                        hasAnyErrors = true;
                    }
                }

                // The second pass runs only after every unlock call has been made, so all results
                // are reported after the file operations rather than between them.
                foreach (var fileResult in messageFileResult)
                {
                    if (fileResult.Item3)
                    {
                        // A successful unlock is confirmed by waiting up to 30000 ms for the lock
                        // marker file to disappear (exists = false). Only then are the file, the
                        // pot's info and the grid's cVerrou column refreshed.
                        if (this.WaitFileExistsOrNotExists(fileResult.Item1.PotVerrouFilePath, false, 30000))
                        {
                            fileResult.Item1.Refresh();
                            currentPot.RefreshInfoIsoFile(fileResult.Item1.FileName);
                            currentPot.UpdateTableRowDetail(fileResult.Item1.FileName, "cVerrou", false);
                        }
                        else
                        {
                            // The wait form is hidden while a message box is open so that it
                            // cannot cover the dialog, and it is shown again afterwards for the
                            // remaining files.
                            formWait.Hide();
                            MessageBox.Show(this, Globals.Lang.GetMsg("msg_140_WaitTooLong"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            formWait.Show();
                            // A timeout counts as an error even though UnLock itself reported
                            // success. This value is passed to RefreshIso below.
                            hasAnyErrors = true;
                        }
                    }
                    else
                    {
                        formWait.Hide();
                        MessageBox.Show(this, fileResult.Item2, Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        formWait.Show();
                    }
                }

                formWait.Close();
                // RefreshIso receives whether any file failed, timed out or was missing.
                RefreshIso(hasAnyErrors);
            }
        }

        private void LockIsoFile()
        {
            if (Globals.HasDncLevelRight(this, currentServer.Id, this.currentPot.Name, 1, true, false))
            {
                string msgErr;
                List<PotFile> lstPotFile = this.GetSelectedFiles(false);
                string inputLockReason = string.Empty;
                // When a reason is required, it is asked once for the whole selection before any
                // file is touched. A cancelled or empty answer aborts the method with nothing
                // locked.
                if (Globals.PluginParams.RequestReasonToLockFile)
                {
                    inputLockReason = this.GetLockReason(lstPotFile.Count > 1);
                    if (string.IsNullOrEmpty(inputLockReason))
                    {
                        return;
                    }
                }

                bool hasAnyErrors = false;
                string currentUser = Globals.GetCurrentUsername();

                var messageFileResult = new List<Tuple<PotFile, string, bool>>(lstPotFile.Count);

                FormWaitController formWait;
                if (lstPotFile.Count > 1)
                {
                    formWait = new FormWaitController(Globals.Lang.GetMsg("msg_141_LockMultiFilesWait"), this.GetCenterFormParent());
                }
                else
                {
                    formWait = new FormWaitController(Globals.Lang.GetMsg("msg_141_LockSingleFileWait"), this.GetCenterFormParent());
                }

                foreach (PotFile file in lstPotFile)
                {
                    if (System.IO.File.Exists(file.FilePath))
                    {
                        bool lockResult;
                        string msgLogLock;
                        // With a required reason, the lock carries a Reason built from the current
                        // user and the entered text, and that text is appended to the success log
                        // line, for example "<msg_99>. checking dims".
                        if (Globals.PluginParams.RequestReasonToLockFile)
                        {
                            var rsn = new Reason(currentUser, inputLockReason);
                            lockResult = file.Lock(rsn, out msgErr);
                            if (lockResult)
                            {
                                msgLogLock = Globals.Lang.GetMsg("msg_99") + ". " + inputLockReason;
                            }
                            else
                            {
                                msgLogLock = Globals.Lang.GetMsg("msg_18", file.FileName, msgErr);
                            }
                        }
                        else
                        {
                            lockResult = file.Lock(out msgErr);
                            if (lockResult)
                            {
                                msgLogLock = Globals.Lang.GetMsg("msg_99");
                            }
                            else
                            {
                                msgLogLock = Globals.Lang.GetMsg("msg_18", file.FileName, msgErr);
                            }
                        }

                        // Success and failure are recorded in the same tuple shape as in
                        // UnlockIsoFile, and the second pass below uses them in the same way.
                        if (lockResult)
                        {
                            this.MsgLog(currentUser, this.currentPot.Name, 0, file.FileNameWithoutExt, msgLogLock);
                            messageFileResult.Add(new Tuple<PotFile, string, bool>(file, msgLogLock, true));
                        }
                        else
                        {
                            hasAnyErrors = true;
                            messageFileResult.Add(new Tuple<PotFile, string, bool>(file, msgLogLock, false));
                        }
                    }
                    else
                    {
                        hasAnyErrors = true;
                        messageFileResult.Add(new Tuple<PotFile, string, bool>(file, Globals.Lang.GetMsg("msg_117", file.FileNameWithoutExt), false));
                    }
                }

                foreach (var fileResult in messageFileResult)
                {
                    if (fileResult.Item3)
                    {
                        // Mirrors the unlock pass, except that here the wait is for the lock
                        // marker to appear (exists = true) and cVerrou is set to true.
                        if (this.WaitFileExistsOrNotExists(fileResult.Item1.PotVerrouFilePath, true, 30000))
                        {
                            fileResult.Item1.Refresh();
                            currentPot.RefreshInfoIsoFile(fileResult.Item1.FileName);
                            currentPot.UpdateTableRowDetail(fileResult.Item1.FileName, "cVerrou", true);
                        }
                        else
                        {
                            formWait.Hide();
                            MessageBox.Show(this, Globals.Lang.GetMsg("msg_140_WaitTooLong"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            formWait.Show();
                            hasAnyErrors = true;
                        }
                    }
                    else
                    {
                        formWait.Hide();
                        MessageBox.Show(this, fileResult.Item2, Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        formWait.Show();
                    }
                }

                formWait.Close();
                RefreshIso(hasAnyErrors);
            }
        }

        private string GetLockReason(bool multiFiles)
        {
            // Returns the entered reason, or an empty string when the dialog is not confirmed.
            // Callers treat the empty string as a cancel.
            string reason = string.Empty;
            string title = Globals.Lang.GetMsg("InputTextLockTitle");
            string strReason;
            // Only the prompt text depends on whether one file or several are being locked.
            if (multiFiles)
            {
                strReason = Globals.Lang.GetMsg("InputTextLockTextMulti");
            }
            else
            {
                strReason = Globals.Lang.GetMsg("InputTextLockTextSingle");
            }
            // Handler attached to the input text box: it enables the form's button named "btnOK"
            // only while the text has non-whitespace content, so a blank reason cannot be
            // confirmed.
            EventHandler changeTextReason = (object s, EventArgs e) =>
            {
                var sTextBox = s as TextBox;
                if (sTextBox != null)
                {
                    var sForm = sTextBox.Parent as Form;
                    // The button is looked up through the text box's direct parent, so this works
                    // only when the text box sits directly on the form.
                    if (sForm == null) { return; }

                    // Any failure while looking up the button, such as no control named "btnOK",
                    // is swallowed, and the button keeps its current state.
                    try
                    {
                        if (string.IsNullOrWhiteSpace(sTextBox.Text))
                        {
                            sForm.Controls["btnOK"].Enabled = false;
                        }
                        else
                        {
                            sForm.Controls["btnOK"].Enabled = true;
                        }
                    }
                    catch { }
                }
            };

            // Any result other than OK, including closing the dialog, discards whatever text was
            // typed.
            if (InputBox.Show(strReason, title, string.Empty, getParentForm(), 60, changeTextReason, out reason) != DialogResult.OK)
            {
                reason = string.Empty;
            }

            return reason;
        }

        private Point GetCenterFormParent()
        {
            Form parentForm = getParentForm();
            // Returns the centre of the parent form in screen coordinates, used to place the wait
            // form. A form at (100, 50) with size 800x600 gives (500, 350).
            return new Point(parentForm.Location.X + (parentForm.Width / 2), parentForm.Location.Y + (parentForm.Height / 2));
        }

        private bool WaitFileExistsOrNotExists(string filePath, bool exists, int timeoutInMilli)
        {
            // Polls on the calling thread every 500 ms until the file's existence matches the
            // wanted value or the timeout has passed. A 30000 ms timeout allows about 60 checks,
            // during which the UI is blocked.
            DateTime start = DateTime.Now;
            while (File.Exists(filePath) != exists)
            {
                System.Threading.Thread.Sleep(500);
                if (DateTime.Now.Subtract(start).TotalMilliseconds >= timeoutInMilli)
                {
                    break;
                }
            }

            // The state is checked once more after the loop, so a file that reaches the wanted
            // state exactly when the timeout expires still counts as success.
            return File.Exists(filePath) == exists;
        }

        #region "Onglet Images"
        private void tpImg_Enter(object sender, EventArgs e)
        {
        }
        #endregion

        #region "Onglet Documents"
        /// <summary>
        /// Afficher les propriétés du document cliqué
        /// </summary>
        private void lvDoc_ItemSelectionChanged(object sender, ListViewItemSelectionChangedEventArgs e)
        {
            // ItemSelectionChanged fires on deselection too, so currentDocFile follows the last
            // item whose state changed, not only the selected one. Each item's Tag must hold a
            // DocFile.
            currentDocFile = (DocFile)e.Item.Tag;
        }

        #region mnuDoc
        /// <summary>
        /// Copier un document sur le serveur
        /// </summary>
        private void mnuDocAddCopy_Click(object sender, EventArgs e)
        {
            // The open-file dialog is shared by several handlers, so its file name is cleared
            // before use and the dialog is reset afterwards. This keeps one handler's leftovers
            // out of the next.
            openFileDlg.FileName = string.Empty;
            if (openFileDlg.ShowDialog() == DialogResult.OK && File.Exists(openFileDlg.FileName))
            {
                try
                {
                    var fileHlpr = new FileHelper(currentPot.Serveur);
                    // The server copy is named from the current ISO file and the original name:
                    // "POT-12" and "spec.pdf" give "{DncDocPath}\POT-12_spec.pdf". This prefix is
                    // how documents are tied to that file.
                    fileHlpr.Transfer(openFileDlg.FileName, currentPot.DncDocPath + "\\" + this.currentPotFile.FileNameWithoutExt + "_" + Path.GetFileName(openFileDlg.FileName), false);
                    this.RefreshDocListView();
                    if (dgvIso.SelectedRows.Count > 0)
                    {
                        // The grid's cId cell holds the file name that the pot uses as its row
                        // key, so the pot's info and the row's cDoc flag are updated for the
                        // selected row.
                        this.currentPot.RefreshInfoIsoFile((string)this.dgvIso.SelectedRows[0].Cells["cId"].Value);
                        this.currentPot.UpdateTableRowDetail((string)this.dgvIso.SelectedRows[0].Cells["cId"].Value, "cDoc", this.currentPotFile.HasDoc);
                    }
                    // The tab icon index is chosen from HasDoc after the refresh, so it follows
                    // the new state.
                    tpDoc.ImageIndex = currentPotFile.HasDoc ? 3 : 4;
                }
                catch (Exception ex)
                {
                    MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            openFileDlg.Reset();
        }

        /// <summary>
        /// Ajout d' un document sous forme de Lien
        /// </summary>
        private void mnuDocAddLink_Click(object sender, EventArgs e)
        {
            // The shell object builds a Windows shortcut (.lnk) that points at the chosen file
            // instead of copying the file itself.
            IWshRuntimeLibrary.WshShell shell = new IWshRuntimeLibrary.WshShellClass();
            openFileDlg.FileName = string.Empty;
            openFileDlg.ShowDialog();
            // The dialog result is not checked here. A cancel leaves FileName empty, which fails
            // File.Exists, so nothing happens.
            if (File.Exists(openFileDlg.FileName))
            {
                var fileHlpr = new FileHelper(currentPot.Serveur);
                var lnkFilePath = currentPot.DncDocPath + "\\" + this.currentPotFile.FileNameWithoutExt + "_" + Path.GetFileName(openFileDlg.FileName) + ".lnk";
                // The shortcut is first saved to a temporary path, then copied to its final name
                // in the document folder. A failure to delete the temporary file is ignored.
                var tempFilePath = fileHlpr.GetTempFilePath(lnkFilePath, ".lnk");
                IWshRuntimeLibrary.IWshShortcut fileLink = (IWshRuntimeLibrary.IWshShortcut)shell.CreateShortcut(tempFilePath);
                fileLink.TargetPath = openFileDlg.FileName;
                fileLink.Save();
                fileHlpr.Copy(tempFilePath, lnkFilePath, false);
                try
                {
                    fileHlpr.Delete(tempFilePath);
                }
                catch { }
                this.RefreshDocListView();
                if (dgvIso.SelectedRows.Count > 0)
                {
                    this.currentPot.RefreshInfoIsoFile((string)this.dgvIso.SelectedRows[0].Cells["cId"].Value);
                    this.currentPot.UpdateTableRowDetail((string)this.dgvIso.SelectedRows[0].Cells["cId"].Value, "cDoc", this.currentPotFile.HasDoc);
                }
                tpDoc.ImageIndex = currentPotFile.HasDoc ? 3 : 4;
            }
            openFileDlg.Reset();
        }

        /// <summary>
        /// Ajout d' un document sous forme d' URL
        /// </summary>
        private void mnuDocAddUrl_Click(object sender, EventArgs e)
        {
            openFileDlg.FileName = string.Empty;
            // The URL dialog writes a file into the server's temp directory and returns its full
            // path in FullFileName. That local file is then uploaded like a normal document.
            FormAddDocUrl frmAddUrl = new FormAddDocUrl(currentServer.TempDir);
            if (frmAddUrl.ShowDialog(this).Equals(DialogResult.OK))
            {
                openFileDlg.FileName = frmAddUrl.FullFileName;
                if (File.Exists(openFileDlg.FileName))
                {
                    try
                    {
                        var fileHlpr = new FileHelper(currentPot.Serveur);
                        fileHlpr.Transfer(openFileDlg.FileName, currentPot.DncDocPath + "\\" + this.currentPotFile.FileNameWithoutExt + "_" + Path.GetFileName(openFileDlg.FileName), false);
                        this.RefreshDocListView();

                        if (dgvIso.SelectedRows.Count > 0)
                        {
                            this.currentPot.RefreshInfoIsoFile((string)this.dgvIso.SelectedRows[0].Cells["cId"].Value);
                            this.currentPot.UpdateTableRowDetail((string)this.dgvIso.SelectedRows[0].Cells["cId"].Value, "cDoc", this.currentPotFile.HasDoc);
                        }
                        tpDoc.ImageIndex = currentPotFile.HasDoc ? 3 : 4;

                        // After a successful upload the local temp file is deleted. If the delete
                        // fails, the error is shown through the same catch as a transfer failure.
                        if (File.Exists(openFileDlg.FileName))
                        {
                            File.Delete(openFileDlg.FileName);
                        }
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
            }
            openFileDlg.Reset();
        }

        /// <summary>
        /// Supprimer un document
        /// </summary>
        private void mnuDocDelete_Click(object sender, EventArgs e)
        {
            if (currentDocFile != null)
            {
                string msgPromptDel = string.Empty;

                // Links and ordinary documents use different confirmation texts (msg_0 and msg_1).
                // In both cases "No" is the default button.
                if (currentDocFile.IsLink)
                {
                    msgPromptDel = Globals.Lang.GetMsg("msg_0", currentDocFile.FileName);
                }
                else
                {
                    msgPromptDel = Globals.Lang.GetMsg("msg_1", currentDocFile.FileName);
                }

                if (MessageBox.Show(this, msgPromptDel, Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
                {
                    FileHelper fileHlpr = new FileHelper(currentPot.Serveur);
                    fileHlpr.Delete(currentDocFile.FilePath);
                }
            }
            // The list, the grid row and the tab icon are refreshed whether the user confirmed,
            // declined or had no document selected.
            this.RefreshDocListView();
            if (dgvIso.SelectedRows.Count > 0)
            {
                this.currentPot.RefreshInfoIsoFile((string)this.dgvIso.SelectedRows[0].Cells["cId"].Value);
                this.currentPot.UpdateTableRowDetail((string)this.dgvIso.SelectedRows[0].Cells["cId"].Value, "cDoc", this.currentPotFile.HasDoc);
            }
            tpDoc.ImageIndex = currentPotFile.HasDoc ? 3 : 4;
        }

        /// <summary>
        /// Nouvelle feuille de calcul d' un document excel
        /// </summary>
        private void mnuDocNewSheet_Click(object sender, EventArgs e)
        {
            this.ListViewDocNewSheet();
        }

        /// <summary>
        /// Ouvrir le document excel sur le poste
        /// </summary>
        private void mnuDocOpen_Click(object sender, EventArgs e)
        {
            this.ListViewDocOpen(false, false, currentDocFile.FilePath);
        }

        /// <summary>
        /// Renommer le document
        /// </summary>
        private void mnuDocRename_Click(object sender, EventArgs e)
        {
            // After a successful rename, the ISO, duplicate, anonymous and error lists are all
            // reloaded, because the rename can change entries in each of them.
            if (this.ListViewDocRename())
            {
                this.RefreshIso(true);
                this.RefreshDoubles();
                this.RefreshAnonymes();
                this.RefreshErreurs();
            }
        }

        /// <summary>
        /// Edition d' un fichier TbDeco dans Excel
        /// </summary>
        private void mnuDocTbDecoCopy_Click(object sender, EventArgs e)
        {
            this.ListViewDocOpen(true, true, currentDocFile.FilePath);
        }

        /// <summary>
        /// Permet d' exporter un document TbDeco vers un fichier excel
        /// </summary>
        private void mnuDocTbDecoExport_Click(object sender, EventArgs e)
        {
            this.ListViewDocTbDecoExport(Path.GetExtension(currentDocFile.FilePath));
        }

        /// <summary>
        /// Permet d' importer un document TbDeco à partir d' un fichier excel.
        /// </summary>
        private void mnuDocTbDecoImport_Click(object sender, EventArgs e)
        {
            string extDoc, extXls;
            // Import and creation go ahead only when an extension association exists for this pot.
            // extDoc is the document extension used in the name.
            if (GetTbDecoExtensionAssociation(this.currentPot, out extDoc, out extXls))
            {
                this.ListViewDocTbDecoImport(extDoc);
            }
        }


        /// <summary>
        /// Créér un nouveau fichier excel TbDeco avec en nom POT-ModèleTbDeco
        /// </summary>
        private void mnuDocTbDecoNew_Click(object sender, EventArgs e)
        {
            string extDoc, extXls;
            if (GetTbDecoExtensionAssociation(this.currentPot, out extDoc, out extXls))
            {
                // The new file name is "{pot}-{model}{extDoc}". For pot "ABC", model "TbDeco" and
                // ".tbd" it opens "{DncDocPath}\ABC-TbDeco.tbd".
                string FilenameWithExt = string.Format("{0}-{1}{2}", currentPot.Name, Globals.PluginParams.IsoDocTbDecoModelName, extDoc);
                this.ListViewDocOpen(true, false, string.Format("{0}\\{1}", currentPot.DncDocPath, FilenameWithExt));
            }
        }
        #endregion
        #endregion

        #region "Onglet Images"
        #region mnuImg
        /// <summary>
        /// Copier un fichier image sur le serveur
        /// </summary>
        private void mnuImgAjout_Click(object sender, EventArgs e)
        {
            string filterImgExt = "";
            StringBuilder sb = new StringBuilder();
            // Builds one filter pair per configured extension. ".jpg" and ".png" give
            // "(*.jpg)|*.jpg|(*.png)|*.png". The trailing pipe is trimmed, and an empty list gives
            // an empty filter.
            foreach (string image in Globals.PluginParams.ImgExtensions)
            {
                sb.Append("(*");
                sb.Append(image);
                sb.Append(")|*");
                sb.Append(image);
                sb.Append("|");
            }
            filterImgExt = sb.ToString().TrimEnd(new char[] { '|' });
            openFileDlg.FileName = string.Empty;
            openFileDlg.Filter = filterImgExt;
            openFileDlg.ShowDialog();

            if (File.Exists(openFileDlg.FileName))
            {
                try
                {
                    var fileHlpr = new FileHelper(currentPot.Serveur);
                    fileHlpr.Transfer(openFileDlg.FileName, currentPot.DncImgPath + "\\" + this.currentPotFile.FileNameWithoutExt + "_" + Path.GetFileName(openFileDlg.FileName), false);
                    // The image list is reloaded from the server before the panel is redrawn, so
                    // the new image appears and HasImg reflects it.
                    currentPotFile.GetImgFiles();
                    this.RefreshImgPanel();
                    if (dgvIso.SelectedRows.Count > 0)
                    {
                        this.currentPot.RefreshInfoIsoFile((string)this.dgvIso.SelectedRows[0].Cells["cId"].Value);
                        this.currentPot.UpdateTableRowDetail((string)this.dgvIso.SelectedRows[0].Cells["cId"].Value, "cImg", this.currentPotFile.HasImg);
                    }
                    tpImg.ImageIndex = currentPotFile.HasImg ? 2 : 4;
                }
                catch (Exception ex)
                {
                    MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            openFileDlg.Reset();
        }

        /// <summary>
        /// Supprimer le fichier image sur le serveur
        /// </summary>
        private void mnuImgDelete_Click(object sender, EventArgs e)
        {
            // Nothing at all happens, not even a refresh, when no image is selected.
            if (currentImgFile != null)
            {
                if (MessageBox.Show(this, Globals.Lang.GetMsg("msg_0", currentImgFile.FileName), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
                {
                    try
                    {
                        var fileHlpr = new FileHelper(currentPotFile.DncPot.Serveur);
                        fileHlpr.Delete(currentImgFile.FilePath);
                        // The image is disposed and the field cleared only after a successful
                        // server delete. A failed delete keeps the current selection.
                        currentImgFile.Dispose();
                        currentImgFile = null;
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
                // The reload runs after both confirm and decline, so the panel always reflects
                // what is on the server.
                currentPotFile.GetImgFiles();
                this.RefreshImgPanel();
                if (dgvIso.SelectedRows.Count > 0)
                {
                    this.currentPot.RefreshInfoIsoFile((string)this.dgvIso.SelectedRows[0].Cells["cId"].Value);
                    this.currentPot.UpdateTableRowDetail((string)this.dgvIso.SelectedRows[0].Cells["cId"].Value, "cImg", this.currentPotFile.HasImg);
                }
                tpImg.ImageIndex = currentPotFile.HasImg ? 2 : 4;

            }
        }

        /// <summary>
        /// Agrandir la pictBox de l' image
        /// </summary>
        private void pbApercu_DoubleClick(object sender, EventArgs e)
        {
            this.ImgOpen();
        }

        /// <summary>
        /// Agrandir la pictBox de l' image
        /// </summary>
        private void mnuImgOpen_Click(object sender, EventArgs e)
        {
            this.ImgOpen();
        }

        /// <summary>
        /// Agrandir la pictBox de l' image
        /// </summary>
        private void ImgOpen()
        {
            if (currentImgFile != null)
            {
                // Shows the image already loaded in the selected entry's picture box. No reload
                // from disk takes place.
                new FormViewImg(currentImgFile.PictBox.Image, currentImgFile.FileNameWithoutPrefix).ShowDialog();
            }
        }
        #endregion
        #endregion

        /// <summary>
        /// Ouverture de la comparaison des doublons
        /// </summary>
        private void lbDouble_DoubleClick(object sender, EventArgs e)
        {
            if (currentDblFile != null)
            {
                // When the duplicate has no matching ISO file, or that file is gone from disk, the
                // duplicate is reinjected as a new file instead of being compared.
                if (currentDblFile.PotFile == null || new FileInfo(currentDblFile.PotFile.FilePath).Exists == false)
                {
                    string errMsg = string.Empty;
                    if (currentDblFile.ReinjectNew(out errMsg))
                    {
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_55"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    else
                    {
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_6", errMsg), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
                else
                {
                    // A comparison needs the duplicate's own file. If it has vanished, the ISO and
                    // duplicate lists are both reloaded so the stale entry disappears.
                    if (File.Exists(currentDblFile.FilePath))
                    {
                        new FormCompareDoubles(currentDblFile, currentDblFile.DncPot, this).ShowDialog();
                        this.RefreshDoubles();
                    }
                    else
                    {
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_116", currentDblFile.FileNameWithoutExt), Globals.Lang.GetMsg("information"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                        this.RefreshIso(true);
                        this.RefreshDoubles();

                    }
                }
            }
        }

        /// <summary>
        /// Ouvrir le fichier anonyme depuis la liste
        /// </summary>
        private void lbAnonym_DoubleClick(object sender, EventArgs e)
        {
            if (currentAnoFile != null)
            {
                if (File.Exists(currentAnoFile.FilePath))
                {
                    // The rename dialog opens only when the anonymous file still exists on disk.
                    // Otherwise the message is shown and the list is reloaded.
                    new FormRenameAnonym(currentAnoFile, this).ShowDialog();
                }
                else
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_116", currentAnoFile.FileNameWithoutExt), Globals.Lang.GetMsg("information"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                    this.RefreshAnonymes();
                }
            }
        }

        /// <summary>
        /// Double
        /// </summary>
        private void lbDouble_Click(object sender, EventArgs e)
        {
            // SelectedIndex is -1 when nothing is selected, and that clears currentDblFile, so a
            // later double-click does nothing.
            if (lbDouble.SelectedIndex > -1)
            {
                currentDblFile = (DblFile)lbDouble.Items[lbDouble.SelectedIndex];
            }
            else
            {
                currentDblFile = null;
            }
        }

        private void lbAnonym_Click(object sender, EventArgs e)
        {
            if (lbAnonym.SelectedIndex > -1)
            {
                currentAnoFile = (AnoFile)lbAnonym.Items[lbAnonym.SelectedIndex];
            }
            else
            {
                currentAnoFile = null;
            }
        }


        #region "Onglet Note"

        private bool IsNFSDriver(DncPot pot)
        {
            // A null pot gives false. Otherwise the driver must equal "NFS" exactly, in a
            // case-sensitive comparison.
            return pot != null ? pot.Driver.Equals("NFS") : false;
        }

        private void rtbNote_Leave(object sender, EventArgs e)
        {
            // When focus leaves the note, it is saved, but not while the control is being
            // disposed.
            if (this.currentPotFile != null && !isDisposing)
            {
                this.SaveNote();
            }

            if (isDisposing)
            {
                // During disposal an unfinished inline edit removes its ".ndt" marker, so the note
                // is not left looking as if it were still being edited.
                if (noteEditionMode && this.currentPotFile != null)
                {
                    if (File.Exists(this.currentPotFile.NoteFilePath + ".ndt"))
                    {
                        FileHelper fileHlpr = new FileHelper(currentPotFile.DncPot.Serveur);
                        fileHlpr.Delete(this.currentPotFile.NoteFilePath + ".ndt");
                    }
                }
            }
        }

        private void btnEdit_Click(object sender, EventArgs e)
        {
            if (this.currentPotFile == null)
            {
                return;
            }
            // Editing inside an archive directory requires the archive's own level, checked
            // against the root pot name. Outside archives, level 1 on the pot itself is enough.
            int minLogLvlEdit = currentPot.IsArchiveDir ? currentPot.EditLevelInArchive : 1;
            var potName = currentPot.IsArchiveDir ? currentPot.RootName : currentPot.Name;

            if (Globals.HasDncLevelRight(this, currentServer.Id, potName, minLogLvlEdit, true, true))
            {
                // An existing ".ndt" marker blocks editing here: all edit controls are disabled
                // and the note text turns red.
                if (File.Exists(this.currentPotFile.NoteFilePath + ".ndt"))
                {
                    btnCloseEdit.Enabled = false;
                    btnCloseEdit.Visible = false;
                    btnEdit.Enabled = false;
                    btnEdit.Visible = true;
                    btnDelete.Enabled = false;
                    btnPrintNote.Enabled = false;
                    rtbNote.ForeColor = Color.Red;
                }
                else
                {
                    // A NoteMode above zero uses the structured notes dialog. Zero or less
                    // switches the rich text box into inline editing.
                    if (currentServer.NoteMode > 0)
                    {
                        using (var matrixNote = new FormNotes())
                        {
                            matrixNote.FileHlpr = new FileHelper(currentPotFile.DncPot.Serveur);
                            matrixNote.NoteMode = this.currentServer.NoteMode;
                            // IsoFileName drops the "{pot}-" prefix: "ABC-1020" becomes "1020".
                            matrixNote.IsoFileName = currentPotFile.FileNameWithoutExt.Replace(currentPot.Name + "-", "");
                            matrixNote.NoteFilePath = currentPotFile.NoteFilePath;
                            // The template is chosen by mode number, so NoteMode 2 reads
                            // "{BinDir}\DncNetNote2.txt".
                            matrixNote.TemplateFilePath = currentServer.BinDir + string.Format("\\DncNetNote{0}.txt", this.currentServer.NoteMode);
                            // The .tls path is built by removing every occurrence of ExtDnc from
                            // the file path and appending ".tls". For example, "X\ABC-1020.dnc"
                            // with ExtDnc ".dnc" gives "X\ABC-1020.tls".
                            matrixNote.TlsFilePath = currentPotFile.FilePath.Replace(currentServer.ExtDnc, string.Empty) + ".tls";

                            // Only a confirmed dialog refreshes the file info, updates the grid's
                            // cNote flag and changes the tab icon.
                            if (matrixNote.ShowDialog(this).Equals(DialogResult.OK))
                            {
                                this.currentPotFile.RefreshInfo();
                                this.currentPot.UpdateTableRowDetail(currentPotFile.FileName, "cNote", currentPotFile.HasNote);
                                tpNote.ImageIndex = 1;
                            }
                        }
                    }
                    else
                    {
                        noteEditionMode = true;
                        // The empty ".ndt" file is the edit marker that other checks in this class
                        // look for. It is created before the text box becomes editable.
                        File.WriteAllText(this.currentPotFile.NoteFilePath + ".ndt", string.Empty, Encoding.Default);
                        rtbNote.ReadOnly = false;
                        rtbNote.ForeColor = Color.Black;
                        rtbNote.Focus();
                        btnEdit.Enabled = false;
                        btnEdit.Visible = false;
                        btnCloseEdit.Enabled = true;
                        btnCloseEdit.Visible = true;
                        btnDelete.Enabled = false;
                        btnPrintNote.Enabled = false;
                    }
                }
            }
        }

        private void btnCloseEdit_Click(object sender, EventArgs e)
        {

            // Saving happens only when inline edit mode was started by btnEdit_Click. Otherwise
            // the click does nothing.
            if (noteEditionMode)
            {
                this.SaveNote();
            }
        }
        #endregion
        #endregion
    }
}
