/*
 * Event handlers and helpers for the plugin's main window: the program grid with its filter, drag
 * start and keyboard shortcuts, the paired context-menu and File-menu commands, printing, the pot
 * and text searches, and the Note, Images and Documents tabs. They share the form's selection
 * state (currentServer, currentPot, currentPotFile, currentDocFile, currentImgFile), and many
 * return early when the part they need is null. Every print command fills the Globals.Print*
 * fields first and then hands a reader to PrintText, whose page handler reads those fields. After
 * changing files, the tab handlers refresh their own list and, where the grid is affected, call
 * RefreshIso so the visible table matches the disk.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using brideRia;

namespace DncnetPlugin
{
    /// <summary>
    /// Gestionnaires nommés par le Designer et membres appelés par les autres parties de MainInterface.
    /// </summary>
    public partial class MainInterface
    {
        #region Liste des fichiers

        /// <summary>
        /// Applique au tableau affiché le filtre du pot et le texte saisi (sous-chaîne du nom, '*' et '?' acceptés).
        /// </summary>
        private void FilterIsoFiles()
        {
            // Works only on a grid bound to a DataView; with no server or pot there is no default
            // filter to build, so the current filter is left untouched.
            DataView view = dgvIso.DataSource as DataView;
            if (view == null || currentPot == null || currentServer == null)
                return;
            // The temporary pot and search mode show result rows that do not belong to the pot's
            // normal extension filter, so no default filter is applied to them.
            string filter = currentPot.Name.Equals("TmpPot") || currentPot.InSearchMode
                ? string.Empty
                : Globals.GetDefaultFilterString(currentPot, currentServer.ExtDnc, currentServer.ExtEdt, currentServer.ExtNot);
            string text = tbIsoFiltre.Text.Trim();
            if (text.Length > 0)
            {
                // Les caractères spéciaux du filtre sont pris tels quels, '*' et '?' restent des jokers.
                StringBuilder sb = new StringBuilder();
                foreach (char c in text)
                {
                    // Brackets and '%' are wrapped as [[], []] and [%] so RowFilter treats them as
                    // literal characters, and a quote is doubled so it cannot end the string
                    // literal. For example, the text A[1]'b becomes A[[]1[]]''b.
                    if (c == '[' || c == ']' || c == '%') sb.Append('[').Append(c).Append(']');
                    else if (c == '\'') sb.Append("''");
                    else if (c == '?') sb.Append('_');
                    else sb.Append(c);
                }
                // The text is matched anywhere in the name by surrounding it with '*', and it is
                // joined with AND so it narrows the pot filter rather than replacing it. Example:
                // default filter F and text AB give "F AND cIso LIKE '*AB*'".
                filter = (filter.Length > 0 ? filter + " AND " : string.Empty) + string.Format("cIso LIKE '*{0}*'", sb);
            }
            view.RowFilter = filter;
            // The counter shows the rows left after filtering, not the pot's total.
            lNbrFiles.Text = view.Count.ToString();
        }

        private void RefreshSplitterFiles()
        {
            // The lower panel of the file splitter only has content when a program is selected, so
            // it is collapsed whenever currentPotFile is null.
            splitFiles.Panel2Collapsed = currentPotFile == null;
        }

        private void DoCollapse(bool collapse)
        {
            if (collapse)
                CloseSplitContainerFilesIsoList();
            else
                OpenSplitContainerFilesIsoList();
        }

        /// <summary>
        /// Pots couverts par l'objet sélectionné : le pot courant, ou ceux des machines d'un atelier,
        /// d'un groupe, d'un pot commun ou de tout le serveur.
        /// </summary>
        private Dictionary<string, DncPot> GetPotsFromSelectedObj()
        {
            // The pots are keyed by name, so a pot reached twice (for example through two machines
            // with the same name) appears once.
            var pots = new Dictionary<string, DncPot>();
            if (currentServer == null)
                return pots;
            // The branches are tried in order: a real current pot wins over the selected object,
            // and the temporary pot falls through to the selection. If nothing matches, an empty
            // dictionary is returned.
            if (currentPot != null && !currentPot.Name.Equals("TmpPot"))
            {
                pots[currentPot.Name] = currentPot;
            }
            else if (selectedObject is IPoolMachines)
            {
                foreach (MainMachine machine in (selectedObject as IPoolMachines).Machines.Values)
                {
                    // Machines are matched to pots by name; a machine with no pot of that name is
                    // skipped.
                    DncPot pot = currentServer.GetDncPotByName(machine.Name);
                    if (pot != null)
                        pots[pot.Name] = pot;
                }
            }
            else if (selectedObject is MainServeur)
            {
                foreach (var kvp in currentServer.ListPots)
                    pots[kvp.Key] = kvp.Value;
            }
            return pots;
        }

        private void dgvIso_SelectionChanged(object sender, EventArgs e)
        {
            // The first cell of the current row holds the program name that IsoSelectRow looks up;
            // the check on SelectedRows avoids acting on a caret with no selection.
            if (dgvIso.CurrentRow != null && dgvIso.SelectedRows.Count > 0)
                IsoSelectRow(dgvIso[0, dgvIso.CurrentRow.Index].Value.ToString());
            RefreshSplitterFiles();
        }

        private void dgvIso_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Delete)
            {
                DeleteIsoFile();
                e.Handled = true;
            }
            else if (e.KeyCode == Keys.Return)
            {
                ProcessDisplayData();
                e.Handled = true;
            }
            else
            {
                // Other keys go on to the form-level shortcuts (F5, Ctrl+F), so these still work
                // while the grid has focus.
                MainInterface_KeyDown(sender, e);
            }
        }

        private void dgvIso_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // The hit test keeps double-clicks on headers or empty space (RowIndex -1) from
            // opening a file.
            if (e.Button == MouseButtons.Left && dgvIso.HitTest(e.X, e.Y).RowIndex >= 0)
                ProcessDisplayData();
        }

        private void dgvIso_MouseDown(object sender, MouseEventArgs e)
        {
            // A drag can only start from a left press on a data row; the press point is kept as
            // the origin for the distance test in MouseMove.
            mouseDownFlag = e.Button == MouseButtons.Left && dgvIso.HitTest(e.X, e.Y).RowIndex >= 0;
            mouseDownPoint = e.Location;
        }

        /// <summary>
        /// Le glisser des lignes commence quand la souris, bouton enfoncé, quitte la zone de tolérance du système.
        /// </summary>
        private void dgvIso_MouseMove(object sender, MouseEventArgs e)
        {
            if (!mouseDownFlag || e.Button != MouseButtons.Left)
                return;
            Size drag = SystemInformation.DragSize;
            // The drag starts once the pointer moves more than half the system drag size on either
            // axis. With a 4x4 drag size, moving 3 pixels in X starts it and 2 pixels does not.
            if (Math.Abs(e.X - mouseDownPoint.X) > drag.Width / 2 || Math.Abs(e.Y - mouseDownPoint.Y) > drag.Height / 2)
            {
                // The flag is cleared before the drag so that one press starts at most one drag.
                mouseDownFlag = false;
                LookForDoDragDrop();
            }
        }

        private void dgvIso_MouseUp(object sender, MouseEventArgs e)
        {
            mouseDownFlag = false;
        }

        private void MainInterface_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.F5)
            {
                RefreshMainInterface();
                e.Handled = true;
            }
            else if (e.Control && e.KeyCode == Keys.F && mnuSearch.Enabled)
            {
                mnuSearch_Click(sender, e);
                e.Handled = true;
            }
        }

        #endregion

        #region Menus fichiers (cmsIso et menu Fichier)

        /// <summary>
        /// Each command has a context-menu item (mnuIso*) and a File-menu item (mnuFile*) that run
        /// the same action, so behaviour is changed in the called method, not here.
        /// </summary>
        private void mnuIsoOpen_Click(object sender, EventArgs e) { ProcessDisplayData(); }
        private void mnuFileOpen_Click(object sender, EventArgs e) { ProcessDisplayData(); }
        private void mnuIsoCompareReplace_Click(object sender, EventArgs e) { CompareOrReplaceIsoFile(); }
        private void mnuFileCompareReplace_Click(object sender, EventArgs e) { CompareOrReplaceIsoFile(); }
        private void mnuIsoCopy_Click(object sender, EventArgs e) { CopyIsoFile(); }
        private void mnuFileCopy_Click(object sender, EventArgs e) { CopyIsoFile(); }
        private void mnuIsoDuplicate_Click(object sender, EventArgs e) { DuplicateIsoFile(); }
        private void mnuFileDuplicate_Click(object sender, EventArgs e) { DuplicateIsoFile(); }
        private void mnuIsoDelete_Click(object sender, EventArgs e) { DeleteIsoFile(); }
        private void mnuFileDelete_Click(object sender, EventArgs e) { DeleteIsoFile(); }
        private void mnuIsoRecover_Click(object sender, EventArgs e) { RecoverFile(); }
        private void mnuFileRecover_Click(object sender, EventArgs e) { RecoverFile(); }
        private void mnuIsoImport_Click(object sender, EventArgs e) { ImportFile(); }
        private void mnuFileImport_Click(object sender, EventArgs e) { ImportFile(); }
        private void mnuIsoExport_Click(object sender, EventArgs e) { ExportFile(); }
        private void mnuFileExport_Click(object sender, EventArgs e) { ExportFile(); }
        private void mnuIsoLock_Click(object sender, EventArgs e) { LockIsoFile(); }
        private void mnuFileLock_Click(object sender, EventArgs e) { LockIsoFile(); }
        private void mnuIsoUnlock_Click(object sender, EventArgs e) { UnlockIsoFile(); }
        private void mnuFileUnlock_Click(object sender, EventArgs e) { UnlockIsoFile(); }
        private void mnuIsoResetRef_Click(object sender, EventArgs e) { ResetReference(); }
        private void mnuFileResetReference_Click(object sender, EventArgs e) { ResetReference(); }
        private void mnuFileSiteSpecific_Click(object sender, EventArgs e) { SiteSpecificApp(); }
        private void mnuIsoRefresh_Click(object sender, EventArgs e) { RefreshMainInterface(); }
        private void mnuFileRefresh_Click(object sender, EventArgs e) { RefreshMainInterface(); }
        private void mnuIsoPrintFile_Click(object sender, EventArgs e) { PrintIsoFile(); }
        private void mnuFilePrintFile_Click(object sender, EventArgs e) { PrintIsoFile(); }
        private void mnuIsoPrintList_Click(object sender, EventArgs e) { PrintIsoList(); }
        private void mnuFilePrintList_Click(object sender, EventArgs e) { PrintIsoList(); }

        private void PrintIsoFile()
        {
            // Nothing is printed when the program file is gone from disk; the total line count is
            // taken before printing so the page handler can use it.
            if (currentPotFile == null || !File.Exists(currentPotFile.FilePath))
                return;
            Globals.PrintFileName = currentPotFile.FileName;
            Globals.PrintFileModDate = currentPotFile.FileLastWriteTime;
            Globals.PrintLinesTotal = Globals.CountLinesInFile(currentPotFile.FilePath);
            PrintText(new StreamReader(currentPotFile.FilePath, Encoding.Default));
        }

        /// <summary>
        /// Imprime les noms, tailles et dates des lignes affichées.
        /// </summary>
        private void PrintIsoList()
        {
            if (currentPot == null)
                return;
            StringBuilder sb = new StringBuilder();
            // Each grid row becomes one text line: the name left-aligned in 40 columns, the size
            // right-aligned in 10, then the date as the grid formats it. The number of lines
            // therefore equals the row count passed as the total.
            foreach (DataGridViewRow row in dgvIso.Rows)
                sb.AppendLine(string.Format("{0,-40} {1,10} {2}", row.Cells["cIso"].Value, row.Cells["cTaille"].Value, row.Cells["cDateModif"].FormattedValue));
            Globals.PrintFileName = currentPot.Name;
            Globals.PrintFileModDate = DateTime.Now;
            Globals.PrintLinesTotal = dgvIso.Rows.Count;
            // The list is printed from an in-memory stream, so it uses the same PrintText path as
            // a file on disk.
            PrintText(new StreamReader(Globals.GenerateStreamFromString(sb.ToString()), Encoding.Default));
        }

        private void PrintText(StreamReader reader)
        {
            // PrintText takes ownership of the reader and closes it in the finally block, whether
            // the dialog is cancelled, printing succeeds or an exception is shown.
            using (PrintDocument pd = new PrintDocument())
            using (PrintDialog dlg = new PrintDialog { Document = pd, UseEXDialog = true })
            {
                // The page counter and the header and footer token lists are reset for each job,
                // so a new printout does not carry state over from the previous one.
                Globals.PageCount = 1;
                Globals.PrintHeaderTokens = new List<string>();
                Globals.PrintFooterTokens = new List<string>();
                Globals.PrintReader = reader;
                Globals.PrintFont = new Font(rtbFile.Font.FontFamily.Name, 10);
                // The handler is attached to a new PrintDocument on each call, so it is never
                // subscribed twice to the same document.
                pd.PrintPage += new PrintPageEventHandler(Globals.PrintTextFileHandler);
                try
                {
                    if (dlg.ShowDialog(this) == DialogResult.OK)
                        pd.Print();
                }
                catch (Exception ex)
                {
                    MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                finally
                {
                    reader.Close();
                }
            }
        }

        #endregion

        #region Outils, recherche, éditeur

        private void mnuDncnetEdit_Click(object sender, EventArgs e)
        {
            // The two editor items behave like radio buttons: the chosen one is saved in the
            // plugin parameters and is the only item checked.
            Globals.PluginParams.EditorIsDncnetEdit = true;
            mnuDncnetEdit.Checked = true;
            mnuOtherEditor.Checked = false;
        }

        private void mnuOtherEditor_Click(object sender, EventArgs e)
        {
            Globals.PluginParams.EditorIsDncnetEdit = false;
            mnuDncnetEdit.Checked = false;
            mnuOtherEditor.Checked = true;
        }

        private void btnSearch_Click(object sender, EventArgs e) { mnuSearch_Click(sender, e); }

        /// <summary>
        /// Ouvre (ou ramène) la recherche dans les pots de l'objet sélectionné ; les fichiers trouvés
        /// sont affichés dans la liste à la place du pot.
        /// </summary>
        private void mnuSearch_Click(object sender, EventArgs e)
        {
            // A live search window is brought to the front rather than duplicated; a new one is
            // created only when the old one is gone or closing. Its pot list is taken from the
            // selection at creation time.
            if (frmSearchPot == null || frmSearchPot.IsDisposed || frmSearchPot.IsClosing)
            {
                frmSearchPot = new FormSearchInPot(GetPotsFromSelectedObj());
                frmSearchPot.FilesFound += SearchPot_FilesFound;
                frmSearchPot.FormClosed += (s, a) =>
                {
                    // Closing the search window leaves search mode and reloads the pot's own
                    // files, so the grid no longer shows only search results.
                    if (currentPot != null && currentPot.InSearchMode)
                    {
                        currentPot.InSearchMode = false;
                        isInSearchMode = false;
                        RefreshIso(true);
                    }
                };
                frmSearchPot.Show(this);
                UpdateTitleFormSearchPot();
                EnabledSearchInPot();
            }
            else
            {
                frmSearchPot.Activate();
            }
        }

        private void SearchPot_FilesFound(IDictionary<string, PotFile> foundFiles)
        {
            // Results are ignored when there is no pot or search pot to hold them; the dictionary
            // is copied so later changes to the caller's collection do not reach the search pot.
            if (currentPot == null || searchPot == null)
                return;
            currentPot.InSearchMode = true;
            isInSearchMode = true;
            searchPot.ListIsoFilesObj = new Dictionary<string, PotFile>(foundFiles);
            // The selection handler is detached while the grid is rebound so that IsoSelectRow
            // does not run for each transient selection. It is reattached in finally even if the
            // display throws.
            dgvIso.SelectionChanged -= dgvIso_SelectionChanged;
            try
            {
                DisplayIsoFiles(foundFiles, true);
                lNbrFiles.Text = dgvIso.Rows.Count.ToString();
            }
            finally
            {
                dgvIso.SelectionChanged += dgvIso_SelectionChanged;
            }
            // One manual call then syncs the detail panes and the splitter with the selection the
            // grid ends up with.
            dgvIso_SelectionChanged(dgvIso, EventArgs.Empty);
        }

        private void OpenSearchInFile()
        {
            // Any open text-search window is closed first because the new one is built from a
            // snapshot of the current text, selection and caret.
            if (frmSearchFile != null && !frmSearchFile.IsDisposed)
                frmSearchFile.Close();
            frmSearchFile = new FormSearchInFile(rtbFile.Text, rtbFile.SelectedText, rtbFile.SelectionStart);
            frmSearchFile.TextFound += wordPos =>
            {
                // Each match found is selected and scrolled into view in the displayed file.
                rtbFile.Select(wordPos.Start, wordPos.Length);
                rtbFile.ScrollToCaret();
            };
            frmSearchFile.Show(this);
        }

        private void rtbFile_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control && e.KeyCode == Keys.F)
            {
                OpenSearchInFile();
                e.Handled = true;
            }
            else
            {
                // Ctrl+F here searches inside the displayed text; other keys fall back to the
                // form-level shortcuts.
                MainInterface_KeyDown(sender, e);
            }
        }

        /// <summary>
        /// Le texte affiché est en lecture seule : les caractères tapés sont ignorés.
        /// </summary>
        private void rtbFile_KeyPress(object sender, KeyPressEventArgs e)
        {
            e.Handled = true;
        }

        private void rtbFile_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            if (currentPotFile != null)
                ProcessDisplayData();
        }

        private void rtbFile_SelectionChanged(object sender, EventArgs e)
        {
            // Keeps the search window's start position on the caret, so the next search starts
            // from where the user clicked.
            if (frmSearchFile != null && !frmSearchFile.IsDisposed)
                frmSearchFile.SelectionStart = rtbFile.SelectionStart;
        }

        private void cbFontSize_SelectedIndexChanged(object sender, EventArgs e)
        {
            int size;
            // Only numeric items change the font; the size is saved so the choice persists.
            if (cbFontSize.SelectedItem != null && int.TryParse(cbFontSize.SelectedItem.ToString(), out size))
            {
                rtbFile.Font = new Font(rtbFile.Font.FontFamily, size);
                Globals.PluginParams.FontSize = size;
            }
        }

        /// <summary>
        /// Each splitter distance is written to the plugin parameters as soon as it moves.
        /// </summary>
        private void splitTop_SplitterMoved(object sender, SplitterEventArgs e) { Globals.PluginParams.SplitterTop = splitTop.SplitterDistance; }
        private void splitMain_SplitterMoved(object sender, SplitterEventArgs e) { Globals.PluginParams.SplitterMain = splitMain.SplitterDistance; }
        private void splitFiles_SplitterMoved(object sender, SplitterEventArgs e) { Globals.PluginParams.SplitterFiles = splitFiles.SplitterDistance; }

        private void splitTop_Panel2_Resize(object sender, EventArgs e)
        {
            // A maximum height of 0 leaves the height free while the width is capped at the space
            // to the right of the label, so long text wraps. Example: panel width 300 and Left 20
            // give 280; Math.Max keeps the value at 0 or more when the panel is narrower.
            lHierarchy.MaximumSize = new Size(Math.Max(0, splitTop.Panel2.Width - lHierarchy.Left), 0);
        }

        /// <summary>
        /// Les erreurs du serveur s'éditent dans FormEditErrors.
        /// </summary>
        private void lbError_DoubleClick(object sender, EventArgs e)
        {
            if (currentServer == null || erreurs == null)
                return;
            // With nothing selected the cast gives null, and the error dialog is opened without a
            // preselected error.
            ErrFile errFile = lbError.SelectedItem as ErrFile;
            using (FormEditErrors frm = new FormEditErrors(currentServer.Id, erreurs, errFile, this))
                frm.ShowDialog(this);
            // The error list is reloaded after the modal dialog closes to show any edits made in
            // it.
            RefreshErreurs();
        }

        #endregion

        #region Onglet Note

        private void RefreshNote()
        {
            // This always returns the tab to read-only display mode, so it also ends editing after
            // SaveNote.
            noteEditionMode = false;
            rtbNote.ReadOnly = true;
            rtbNote.ForeColor = Color.Black;
            bool hasFile = currentPotFile != null;
            // actNoteText holds the text as loaded; SaveNote compares against it to decide whether
            // to write.
            actNoteText = hasFile ? currentPotFile.GetNoteText() : string.Empty;
            rtbNote.Text = actNoteText;
            // A .ndt file next to the note shows the note in red; SaveNote deletes this marker
            // when editing ends.
            if (hasFile && File.Exists(currentPotFile.NoteFilePath + ".ndt"))
                rtbNote.ForeColor = Color.Red;
            btnEdit.Visible = true;
            btnEdit.Enabled = hasFile;
            btnCloseEdit.Visible = false;
            btnCloseEdit.Enabled = false;
            // Delete and print are only offered when the program has a note that is not empty.
            btnDelete.Enabled = hasFile && actNoteText.Length > 0;
            btnPrintNote.Enabled = hasFile && actNoteText.Length > 0;
        }

        /// <summary>
        /// Enregistre la note éditée dans la liste (si elle a changé) et retire le marqueur d'édition .ndt.
        /// </summary>
        private void SaveNote()
        {
            // inClosingNoteEditor blocks re-entry, so a second call made while a save is running
            // returns at once instead of saving twice.
            if (!noteEditionMode || currentPotFile == null || inClosingNoteEditor)
                return;
            inClosingNoteEditor = true;
            try
            {
                // The note file is written only when the text differs from what was loaded; the
                // marker is removed either way.
                if (!rtbNote.Text.Equals(actNoteText))
                    currentPotFile.SaveNoteFile(rtbNote.Text);
                if (File.Exists(currentPotFile.NoteFilePath + ".ndt"))
                    new FileHelper(currentPotFile.DncPot.Serveur).Delete(currentPotFile.NoteFilePath + ".ndt");
                currentPotFile.RefreshInfo();
                // The grid's cNote column and the tab icon (1 with a note, 4 without) are updated
                // from the refreshed file info, so they match what is on disk.
                currentPot.UpdateTableRowDetail(currentPotFile.FileName, "cNote", currentPotFile.HasNote);
                tpNote.ImageIndex = currentPotFile.HasNote ? 1 : 4;
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                inClosingNoteEditor = false;
            }
            // RefreshNote runs even after an error, so the tab leaves edit mode either way.
            RefreshNote();
        }

        private void btnDelete_Click(object sender, EventArgs e)
        {
            if (currentPotFile == null)
                return;
            // For an archive folder, rights are checked on its root pot, because the archive has
            // no rights entry of its own.
            var potName = currentPot.IsArchiveDir ? currentPot.RootName : currentPot.Name;
            if (!Globals.HasDncLevelRight(this, currentServer.Id, potName, 1, true, true))
                return;
            // The default button is No, so pressing Enter does not delete the note.
            if (MessageBox.Show(this, Globals.Lang.GetMsg("msg_1", Path.GetFileName(currentPotFile.NoteFilePath)), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) != DialogResult.Yes)
                return;
            string errMsg;
            if (!currentPotFile.DeleteNoteFile(out errMsg))
                MessageBox.Show(this, errMsg, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            // The row, icon and tab are refreshed even when deletion failed, so they show the
            // note's actual state.
            currentPotFile.RefreshInfo();
            currentPot.UpdateTableRowDetail(currentPotFile.FileName, "cNote", currentPotFile.HasNote);
            tpNote.ImageIndex = currentPotFile.HasNote ? 1 : 4;
            RefreshNote();
        }

        private void btnPrintNote_Click(object sender, EventArgs e)
        {
            // Prints the note file itself, through the same Globals print fields as PrintIsoFile.
            if (currentPotFile == null || !File.Exists(currentPotFile.NoteFilePath))
                return;
            Globals.PrintFileName = Path.GetFileName(currentPotFile.NoteFilePath);
            Globals.PrintFileModDate = File.GetLastWriteTime(currentPotFile.NoteFilePath);
            Globals.PrintLinesTotal = Globals.CountLinesInFile(currentPotFile.NoteFilePath);
            PrintText(new StreamReader(currentPotFile.NoteFilePath, Encoding.Default));
        }

        #endregion

        #region Onglet Images

        /// <summary>
        /// Vignettes des images du programme courant ; un clic choisit l'image, un double-clic l'ouvre.
        /// </summary>
        private void RefreshImgPanel()
        {
            flpImg.SuspendLayout();
            // The panel is emptied and the preview and current image cleared before the thumbnails
            // of the new program are added.
            flpImg.Controls.Clear();
            pbApercu.Image = null;
            currentImgFile = null;
            if (currentPotFile != null && currentPotFile.ImgFiles != null)
            {
                foreach (ImgFile imgFile in currentPotFile.ImgFiles.Values)
                {
                    PictureBox pb = imgFile.PictBox;
                    pb.ContextMenuStrip = cmsImg;
                    // Each handler is removed before it is added, so a PictureBox that is shown
                    // again keeps a single handler and one click runs it once.
                    pb.Click -= ImgThumbnail_Click;
                    pb.Click += ImgThumbnail_Click;
                    pb.DoubleClick -= ImgThumbnail_DoubleClick;
                    pb.DoubleClick += ImgThumbnail_DoubleClick;
                    flpImg.Controls.Add(pb);
                }
            }
            flpImg.ResumeLayout();
        }

        private void ImgThumbnail_Click(object sender, EventArgs e)
        {
            // The thumbnail's Tag carries its ImgFile; the preview shows the same Image object as
            // the thumbnail.
            currentImgFile = (sender as PictureBox).Tag as ImgFile;
            pbApercu.Image = currentImgFile != null ? currentImgFile.PictBox.Image : null;
        }

        private void ImgThumbnail_DoubleClick(object sender, EventArgs e)
        {
            // The click handler runs first so that ImgOpen acts on the image that was
            // double-clicked.
            ImgThumbnail_Click(sender, e);
            ImgOpen();
        }

        #endregion

        #region Onglet Documents

        /// <summary>
        /// Liste les documents du programme courant (nom sans préfixe, type, taille, date, copie/lien).
        /// </summary>
        private void RefreshDocListView()
        {
            lvDoc.BeginUpdate();
            lvDoc.Items.Clear();
            currentDocFile = null;
            if (currentPotFile != null)
            {
                // The document list is reloaded from the program before enumeration, so the view
                // reflects files added or removed since the last refresh.
                currentPotFile.GetDocFiles();
                foreach (DocFile docFile in currentPotFile.DocFiles.Values)
                {
                    // Items show the name without the program prefix when there is one; the
                    // DocFile in Tag is what the selection code reads back.
                    ListViewItem item = new ListViewItem(docFile.FileNameWithoutPrefix ?? docFile.FileName, GetDocImageIndex(docFile));
                    item.SubItems.AddRange(docFile.InfoStrings);
                    item.Tag = docFile;
                    lvDoc.Items.Add(item);
                }
            }
            lvDoc.EndUpdate();
        }

        /// <summary>
        /// Index dans imgLstDoc : doc, xls, ppt, pdf, part, fichier ; pour un lien docLnk, xlsLnk,
        /// pptLnk, pdfLnk, PartLnk, link.
        /// </summary>
        private static int GetDocImageIndex(DocFile docFile)
        {
            // The switch compares strings exactly, so an extension not in upper case falls to the
            // generic icon. Links map to 6-9 for the office and PDF types, 11 for part files and
            // 10 otherwise; for example, a .XLSM link gets 7.
            switch (docFile.BaseExt)
            {
                case ".DOC": case ".DOCX": return docFile.IsLink ? 6 : 0;
                case ".XLS": case ".XLSX": case ".XLSM": return docFile.IsLink ? 7 : 1;
                case ".PPT": case ".PPTX": return docFile.IsLink ? 8 : 2;
                case ".PDF": return docFile.IsLink ? 9 : 3;
                case Globals.EXT_PART: case Globals.EXT_DBP: return docFile.IsLink ? 11 : 4;
                default: return docFile.IsLink ? 10 : 5;
            }
        }

        private void lvDoc_DoubleClick(object sender, EventArgs e)
        {
            // Double-click opens the document in read mode (neither TbDeco nor copy).
            if (currentDocFile != null)
                ListViewDocOpen(false, false, currentDocFile.FilePath);
        }

        /// <summary>
        /// Ouvre un document avec l'application du poste. Un document est ouvert depuis une copie dans
        /// le dossier temporaire (l'original du serveur reste intact) ; un lien ouvre sa cible.
        /// Un TbDeco (isTbDeco) est copié dans le dossier de travail pour y être modifié, puis peut
        /// être ré-enregistré dans le pot ; isCopy en fait une nouvelle pièce.
        /// </summary>
        private void ListViewDocOpen(bool isTbDeco, bool isCopy, string filePath)
        {
            if (currentPot == null || currentServer == null)
                return;
            try
            {
                string toOpen;
                if (!isTbDeco)
                {
                    // A file is treated as a link only when it is the current document and is
                    // flagged as a link; its .lnk target is resolved through the Windows Script
                    // Host shortcut object.
                    if (currentDocFile != null && currentDocFile.IsLink && currentDocFile.FilePath == filePath)
                    {
                        toOpen = ((IWshRuntimeLibrary.IWshShortcut)new IWshRuntimeLibrary.WshShell().CreateShortcut(filePath)).TargetPath;
                    }
                    else
                    {
                        // The copy in the temporary folder overwrites any earlier copy with the
                        // same name.
                        toOpen = Path.Combine(currentServer.TempDir, Path.GetFileName(filePath));
                        File.Copy(filePath, toOpen, true);
                    }
                    syreTix.Utils.Shell(toOpen, "");
                    return;
                }

                string extDoc, extIso;
                // TbDeco editing needs the pot's document and program extensions; if no
                // association is found, nothing is opened.
                if (!GetTbDecoExtensionAssociation(currentPot, out extDoc, out extIso))
                    return;
                string pieceName = Path.GetFileNameWithoutExtension(filePath);
                // Example: in pot P12, P12-VIS_VIS.xls gives P12-VIS_VIS after the extension is
                // removed, then VIS_VIS without the prefix, then VIS after the cut at '_'.
                if (pieceName.StartsWith(currentPot.Name + "-"))
                    pieceName = pieceName.Substring(currentPot.Name.Length + 1);
                // Les TbDeco se nomment <pot>-<pièce>_<pièce><ext>.
                if (pieceName.Contains("_"))
                    pieceName = pieceName.Substring(0, pieceName.IndexOf('_'));
                // Opening the model file means creating a new piece, so it is handled like a copy:
                // a new name is asked for.
                bool isNew = pieceName == Globals.PluginParams.IsoDocTbDecoModelName;
                if (isCopy || isNew)
                {
                    // The default name is empty for a new piece and the current piece for a copy;
                    // the result is upper-cased, and an empty answer cancels.
                    string newName = InputBox.getInputBox(Globals.Lang.GetMsg("msg_81"), Globals.Lang.GetMsg("mnuDocTbDecoNew"), isNew ? string.Empty : pieceName, Globals.Lang.GetMsg("btnOk"), Globals.Lang.GetMsg("btnCancel"), getParentForm()).ToUpper();
                    if (string.IsNullOrEmpty(newName))
                        return;
                    pieceName = newName;
                }
                // The working folder from the parameters is used when set, otherwise the server's
                // temporary folder. Example: P12 and piece VIS give <workDir>\P12-VIS<extDoc>.
                string workDir = string.IsNullOrEmpty(Globals.PluginParams.IsoDocTbDecoWorkingDir) ? currentServer.TempDir : Globals.PluginParams.IsoDocTbDecoWorkingDir;
                string workPath = Path.Combine(workDir, string.Format("{0}-{1}{2}", currentPot.Name, pieceName, extDoc));
                // New passes the pot's model, DOC\<pot>-<model><ext>: every case starts from the file passed.
                if (File.Exists(filePath))
                    File.Copy(filePath, workPath, true);
                // Le programme du poste (xdg-open sous Unix) est attendu s'il tourne encore.
                int pid = syreTix.Utils.Shell(workPath, "");
                // pid 0 or 1 is not waited on; an ArgumentException from GetProcessById, raised
                // when no such process is running, is ignored and the flow continues.
                try { if (pid > 1) Process.GetProcessById(pid).WaitForExit(); }
                catch (ArgumentException) { }
                // The program file shares the working file's path with the program extension;
                // AskForSavingFiles decides what is written back, treating new and copied pieces
                // as new.
                string isoPath = Path.ChangeExtension(workPath, extIso);
                AskForSavingFiles(new FileHelper(currentServer), isNew || isCopy, pieceName, filePath, workPath, extDoc, isoPath, extIso, currentPot.Name);
                // Both lists are refreshed because saving may add or change a document and a
                // program.
                RefreshDocListView();
                RefreshIso(true);
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Renomme le document courant en gardant le préfixe du programme et l'extension.
        /// </summary>
        private bool ListViewDocRename()
        {
            if (currentDocFile == null || currentPotFile == null)
                return false;
            // The user edits only the part after the prefix and without the extension; leaving it
            // blank or unchanged does nothing.
            string oldName = currentDocFile.FileNameWithoutPrefix ?? currentDocFile.FileName;
            string newName = InputBox.getInputBox(Globals.Lang.GetMsg("mnuDocRename"), Globals.Lang.GetMsg("mnuDocRename"), Path.GetFileNameWithoutExtension(oldName), Globals.Lang.GetMsg("btnOk"), Globals.Lang.GetMsg("btnCancel"), getParentForm());
            if (string.IsNullOrWhiteSpace(newName) || newName.Equals(Path.GetFileNameWithoutExtension(oldName)))
                return false;
            // A link keeps its target's extension followed by the lower-case link extension, so it
            // stays recognised as a link. Other documents keep their own extension.
            string ext = currentDocFile.IsLink ? Path.GetExtension(currentDocFile.TargetFileName) + DocFile.LINKEXT.ToLower() : Path.GetExtension(currentDocFile.FileName);
            // Example: program O1234, document .pdf and new name PLAN give O1234_PLAN.pdf in the
            // same folder.
            string target = Path.Combine(Path.GetDirectoryName(currentDocFile.FilePath), currentPotFile.FileNameWithoutExt + "_" + newName + ext);
            // An existing name is reported and never overwritten.
            if (File.Exists(target))
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("msg_36", newName, currentPot.Name), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            try
            {
                new FileHelper(currentPotFile.DncPot.Serveur).Move(currentDocFile.FilePath, target);
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            RefreshDocListView();
            // True only when the file was actually moved, so callers can tell a real rename from a
            // cancel.
            return true;
        }

        /// <summary>
        /// Ajoute au programme une feuille vierge, copie du modèle TEMPLATES\\&lt;ISODOCTEMPLATE&gt; du serveur (même extension).
        /// </summary>
        private void ListViewDocNewSheet()
        {
            if (currentPotFile == null)
                return;
            string name = InputBox.getInputBox(Globals.Lang.GetMsg("mnuDocNewSheet"), Globals.Lang.GetMsg("mnuDocNewSheet"), string.Empty, Globals.Lang.GetMsg("btnOk"), Globals.Lang.GetMsg("btnCancel"), getParentForm());
            if (string.IsNullOrWhiteSpace(name))
                return;
            // The sheet takes the template's extension and the <program>_<name> pattern; an
            // existing target is left as it is and nothing is reported.
            string target = Path.Combine(currentPot.DncDocPath, currentPotFile.FileNameWithoutExt + "_" + name + Path.GetExtension(Globals.PluginParams.IsoDocTemplate));
            if (File.Exists(target))
                return;
            string temp = Path.Combine(currentServer.TempDir, Path.GetFileName(target));
            string template = Path.Combine(currentServer.BinDir, "TEMPLATES", Globals.PluginParams.IsoDocTemplate);
            try
            {
                // The template is copied to the temporary folder first and then transferred into
                // the pot through FileHelper; the temporary copy is deleted afterwards.
                File.Copy(template, temp, true);
                new FileHelper(currentPotFile.DncPot.Serveur).Transfer(temp, target, false);
                File.Delete(temp);
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            RefreshDocListView();
        }

        /// <summary>
        /// Importe un fichier TbDeco du poste dans les documents du pot sous le nom &lt;pot&gt;-&lt;pièce&gt;_&lt;pièce&gt;&lt;ext&gt;.
        /// </summary>
        private void ListViewDocTbDecoImport(string extDoc)
        {
            openFileDlg.FileName = string.Empty;
            // The dialog lists only files with the pot's document extension.
            openFileDlg.Filter = string.Format("(*{0})|*{0}", extDoc);
            if (openFileDlg.ShowDialog(this) == DialogResult.OK && File.Exists(openFileDlg.FileName))
            {
                // The piece name is upper-cased and has the pot prefix removed. Example:
                // P12-VIS.xls in pot P12 becomes <DncDocPath>\P12-VIS_VIS.xls.
                string pieceName = Path.GetFileNameWithoutExtension(openFileDlg.FileName).ToUpper();
                if (pieceName.StartsWith(currentPot.Name + "-"))
                    pieceName = pieceName.Substring(currentPot.Name.Length + 1);
                try
                {
                    new FileHelper(currentServer).Transfer(openFileDlg.FileName, string.Format(@"{0}\{1}-{2}_{2}{3}", currentPot.DncDocPath, currentPot.Name, pieceName, extDoc), true);
                }
                catch (Exception ex)
                {
                    MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                RefreshDocListView();
            }
            // The shared dialog is reset so that its filter and file name do not carry over to
            // other uses.
            openFileDlg.Reset();
        }

        /// <summary>
        /// Enregistre une copie du TbDeco courant sur le poste.
        /// </summary>
        private void ListViewDocTbDecoExport(string extDoc)
        {
            if (currentDocFile == null)
                return;
            using (SaveFileDialog dlg = new SaveFileDialog { FileName = currentDocFile.FileName, Filter = string.Format("(*{0})|*{0}", extDoc) })
            {
                if (dlg.ShowDialog(this) == DialogResult.OK)
                    File.Copy(currentDocFile.FilePath, dlg.FileName, true);
            }
        }

        #endregion
    }
}
