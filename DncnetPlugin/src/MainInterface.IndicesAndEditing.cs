/*
 * Handles part-file indices and editing for the main plugin control. Plan and program indices sit
 * on file names as "-xx" suffixes. GetIndicesFromFilename splits them off, GetIndicesFromFilePath
 * also reads an "IPM" folder suffix, and FileIndicesManagement rebuilds the suffixes after the
 * user edits them. AskForSavingFiles and AskForCopyIntoMachine write ISO and source files into
 * pot, document, archive or machine input folders, and ReplacePartIdentification rewrites the
 * "(---" identification lines before a machine copy. The display and action methods read the
 * shared currentPot, currentPotFile, currentServer and grid selection, so those must be set before
 * they run.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using System.Text;

using Ionic.Zip;

using brideRia;
using brideRia.Enumerations;
using syreTix;

namespace DncnetPlugin
{
    public partial class MainInterface : UserControl, IMessagesManager, IMessageLogger
    {
        /// <summary>
        /// Shows FormSetFileIndices filled with the current indices. On OK it rebuilds the name as
        /// NewFilename plus a "-plan" and a "-program" suffix, each added only when its value is
        /// non-empty and its Defined flag is set. Returns false on cancel; newName is then the
        /// caller's newFilename unchanged and both change flags stay false.
        /// </summary>
        private bool FileIndicesManagement(string newFilename, string potName, string partName, string actIndexPlan, bool isIplDefined, string actIndexProgram, bool isIprDefined, bool setIndices, out string newName, out bool nameChanged, out bool newIndices)
        {
            bool ret = false;
            nameChanged = false;
            newIndices = false;

            using (FormSetFileIndices frm = new FormSetFileIndices())
            {
                frm.PoolName = potName;
                frm.MachineName = string.Empty;
                frm.Filename = partName;
                frm.IndexPlan = actIndexPlan;
                frm.IsIplDefined = isIplDefined;
                frm.IndexProgram = actIndexProgram;
                frm.IsIprDefined = isIprDefined;
                frm.SetIndices = setIndices;

                // The index suffix before editing is built the same way as the one after, so the
                // two can be compared as strings. Example: plan "02" and program "05", both
                // defined, give "-02-05"; with the program not defined it gives "-02".
                string strPreIndices = string.Format("{0}{1}", !string.IsNullOrEmpty(actIndexPlan) && isIplDefined ? string.Format("-{0}", actIndexPlan) : string.Empty,
                                                        !string.IsNullOrEmpty(actIndexProgram) && isIprDefined ? string.Format("-{0}", actIndexProgram) : string.Empty);
                if (frm.ShowDialog(this).Equals(DialogResult.OK))
                {
                    string strIndexPlan = !string.IsNullOrEmpty(frm.IndexPlan) && frm.IsIplDefined ? string.Format("-{0}", frm.IndexPlan) : string.Empty;
                    string strIndexProgram = !string.IsNullOrEmpty(frm.IndexProgram) && frm.IsIprDefined ? string.Format("-{0}", frm.IndexProgram) : string.Empty;
                    newFilename = string.Format("{0}{1}{2}", frm.NewFilename, strIndexPlan, strIndexProgram);
                    // Example: before "-02-05", the user sets the plan to "03", giving "-03-05",
                    // so newIndices is true. Switching off a Defined flag on a non-empty value
                    // also counts as a change.
                    newIndices = !strPreIndices.Equals(string.Format("{0}{1}", strIndexPlan, strIndexProgram));
                    // Compares only the base name from the dialog with partName, so a change of
                    // indices alone leaves nameChanged false.
                    nameChanged = !frm.NewFilename.Equals(partName);
                    ret = true;
                }
            }
            newName = newFilename;
            return ret;
        }

        /// <summary>
        /// Asks once whether to save. On Yes it first archives existing files with a timestamp when
        /// an archive folder is configured, then copies the ISO and source files. An empty rootName
        /// selects the older layout, which writes into the server input folder; otherwise files are
        /// transferred into the pot and document folders under rootName. The archive moves are
        /// outside the try block, so their exceptions reach the caller.
        /// </summary>
        private void AskForSavingFiles(FileHelper fileHlpr, bool isNewTbDeco, string pieceName, string tbDecoSourcePath, string srcFilepath, string tbDecoSrcExt, string isoFilepath, string tbDecoIsoExt, string rootName)
        {
            if (MessageBox.Show(this, Globals.Lang.GetMsg("msg_76", pieceName), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1).Equals(DialogResult.Yes))
            {
                if (Globals.PluginParams.IsoDocTbDecoArchiveDir != "")
                {
                    // A setting that starts with ".\" is taken as relative to the pot folder, so
                    // ".\Archive" becomes DncPath\Archive; any other value is used as given.
                    string strArchiveDir = Globals.PluginParams.IsoDocTbDecoArchiveDir.IndexOf(@".\") == 0
                            ? string.Format(@"{0}\{1}", currentPot.DncPath, Globals.PluginParams.IsoDocTbDecoArchiveDir.Substring(2))
                            : Globals.PluginParams.IsoDocTbDecoArchiveDir;

                    // Piece name plus a yyyyMMdd_HHmmss stamp, so repeated saves of the same piece
                    // get distinct archive names.
                    string extsupHisto = string.Format("{0}_{1}", pieceName, DateTime.Now.ToString("yyyyMMdd_HHmmss"));
                    // When the ISO file exists, the pot's current file is moved to the archive as
                    // Pot-Piece_stamp with the server's DNC extension.
                    if (File.Exists(isoFilepath))
                        fileHlpr.Move(currentPotFile.FilePath, string.Format(@"{0}\{1}-{2}{3}", strArchiveDir, currentPot.Name, extsupHisto, currentServer.ExtDnc));
                    // The source file goes into a DOC subfolder of the archive, with the stamped
                    // piece name written twice, joined by "_".
                    if (File.Exists(srcFilepath))
                        fileHlpr.Move(tbDecoSourcePath, string.Format(@"{0}\{1}\{2}-{3}_{3}{4}", strArchiveDir, "DOC", currentPot.Name, extsupHisto, tbDecoSrcExt));
                }
                // Failures while copying are logged and shown to the user, so a save that does not
                // complete is reported.
                try
                {
                    // Falls back to the pot name when no root name is given; used for the target
                    // names of the newer layout.
                    string strRootName = string.IsNullOrEmpty(rootName) ? currentPot.Name : rootName;
                    if (File.Exists(isoFilepath))
                    {
                        // With an empty rootName a plain File.Copy puts the file in the server
                        // input folder as Pot-Piece plus the ISO extension, overwriting any file
                        // of that name. Otherwise FileHelper.Transfer puts it in the pot folder
                        // with the server DNC extension.
                        if (string.IsNullOrEmpty(rootName))
                            // Anciens process
                            File.Copy(isoFilepath, string.Format(@"{0}\{1}-{2}{3}", currentServer.InputDir, currentPot.Name, pieceName, tbDecoIsoExt), true);
                        else
                            fileHlpr.Transfer(isoFilepath, string.Format(@"{0}\{1}-{2}{3}", currentPot.DncPath, strRootName, pieceName, currentServer.ExtDnc), true);
                    }
                    else if (Globals.PluginParams.Debug)
                    {
                        // A missing ISO file is skipped without notice unless debug logging is on.
                        Globals.LogSystem.WriteLog(string.Format("AskForSavingFiles: fichier isoFilepath {0} manquant !", isoFilepath), true);
                    }

                    if (File.Exists(srcFilepath))
                    {
                        // Backups go to the configured working folder, or to the startup path when
                        // none is set.
                        string localDocPath = string.IsNullOrEmpty(Globals.PluginParams.IsoDocTbDecoWorkingDir) ? Globals.PluginParams.StartupPath : Globals.PluginParams.IsoDocTbDecoWorkingDir;
                        // The backup name is Root-Piece_Piece_stamp plus the source extension, so
                        // each save keeps its own backup while the destination copies below are
                        // overwritten.
                        string strDate = DateTime.Now.ToString("yyyyMMdd_HHmmss");
                        // Enregistrer un backup
                        File.Copy(srcFilepath, string.Format(@"{0}\{1}-{2}_{2}_{3}{4}", localDocPath, string.IsNullOrEmpty(rootName) ? currentPot.Name : strRootName, pieceName, strDate, tbDecoSrcExt), true);

                        if (string.IsNullOrEmpty(rootName))
                        {
                            // Anciens process
                            string fileNameToSave = string.Format("{0}-{1}_{1}{2}", currentPot.Name, pieceName, tbDecoSrcExt);
                            // The older layout hands the copy to CopyToDncnetIWithLock, which gets
                            // both the input and temp folders, under the fixed name
                            // Pot-Piece_Piece plus the source extension.
                            fileHlpr.CopyToDncnetIWithLock(srcFilepath, currentServer.InputDir, currentServer.TempDir, fileNameToSave);
                        }
                        else
                            fileHlpr.Transfer(srcFilepath, string.Format(@"{0}\{1}-{2}_{2}{3}", currentPot.DncDocPath, strRootName, pieceName, tbDecoSrcExt), true);
                    }
                    else if (Globals.PluginParams.Debug)
                    {
                        Globals.LogSystem.WriteLog(string.Format("AskForSavingFiles: fichier srcFilepath {0} manquant !", srcFilepath), true);
                    }
                }
                catch (Exception exception)
                {
                    // Prefers the inner exception's message when there is one, in both the log and
                    // the dialog.
                    Globals.LogSystem.WriteLog(string.Format("Exception in AskForSavingFiles: {0}", exception.InnerException != null ? exception.InnerException.Message : exception.Message), true);
                    MessageBox.Show(this, exception.InnerException != null ? exception.InnerException.Message : exception.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        /// <summary>
        /// Copies an ISO file into a machine's input folder after a Yes answer, and only if the
        /// file exists. With a generic filename, GetGenericFilename builds the target name, the
        /// user may replace it, and the file's "(---" lines are rewritten in place before the copy.
        /// Without one, the piece name is used and the file is copied unchanged.
        /// </summary>
        private void AskForCopyIntoMachine(FileHelper fileHlpr, string pieceName, DncPot potMachine, string isoFilepath, string tbDecoIsoExt, string genericFilename, bool askForOtherFilename, bool addLeOrLzToFilename)
        {
            if (!string.IsNullOrEmpty(genericFilename))
            {
                string newMachineFilename = GetGenericFilename(genericFilename, pieceName, addLeOrLzToFilename);
                if (askForOtherFilename)
                {
                    using (InputBoxFrm ibf = new InputBoxFrm())
                    {
                        if (ibf.Show(this, Globals.Lang.GetMsg("msg_81") + " (" + pieceName + ")", Globals.Lang.GetMsg("msg_91", potMachine.Name), newMachineFilename, Globals.Lang.GetMsg("btnOk"), Globals.Lang.GetMsg("btnCancel")).Equals(DialogResult.OK))
                        {
                            // A cancelled input box keeps the generic name.
                            newMachineFilename = ibf.RetVal;
                        }
                    }
                }

                // Nothing is written unless the answer is Yes and the ISO file still exists.
                if (MessageBox.Show(this, Globals.Lang.GetMsg("msg_86", newMachineFilename, potMachine.Name), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1).Equals(DialogResult.Yes) && File.Exists(isoFilepath))
                {
                    // On traite la ligne "Identification Pièce" pour toujours envoyer (---nom_original) sur la machine
                    int nbLines = ReplacePartIdentification(fileHlpr, isoFilepath, isoFilepath, pieceName);
                    // nbLines counts the lines that began with "(---"; zero means no
                    // identification line was found.
                    if (Globals.PluginParams.Debug)
                    {
                        Globals.LogSystem.WriteLog(string.Format("File modified by ReplacePartIdentification: {0} occurences found and replaced with (---{1})", nbLines, newMachineFilename), true);
                    }

                    // The target is InputDir\Machine-Name plus the ISO extension, overwriting any
                    // file of that name.
                    File.Copy(isoFilepath, string.Format(@"{0}\{1}-{2}{3}", currentServer.InputDir, potMachine.Name, newMachineFilename, tbDecoIsoExt), true);
                }
            }
            else if (MessageBox.Show(this, Globals.Lang.GetMsg("msg_86", pieceName, potMachine.Name), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1).Equals(DialogResult.Yes) && File.Exists(isoFilepath))
                File.Copy(isoFilepath, string.Format(@"{0}\{1}-{2}{3}", currentServer.InputDir, potMachine.Name, pieceName, tbDecoIsoExt), true);
        }

        /// <summary>
        /// Reads the whole file line by line and replaces each line that starts with "(---" by
        /// "(---filename)". It writes the result to targetPath with the system default encoding and
        /// returns the number of lines replaced. Line endings become Environment.NewLine and the
        /// final newline is dropped. Errors go to a message box and the count reached so far is
        /// returned.
        /// </summary>
        private int ReplacePartIdentification(FileHelper fileHlpr, string isoFilepath, string targetPath, string filename)
        {
            int cpt = 0;
            // FileShare.ReadWrite lets the read go ahead while another process holds the file open
            // for writing.
            FileStream fs = File.Open(isoFilepath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
            StringBuilder sb = new StringBuilder();
            try
            {
                using (BufferedStream bs = new BufferedStream(fs))
                using (StreamReader sr = new StreamReader(bs))
                {
                    string line;
                    while ((line = sr.ReadLine()) != null)
                    {
                        string name = line;
                        // Only a match at position 0 counts; a "(---" later in a line is left
                        // alone.
                        if (line.IndexOf("(---") == 0)
                        {
                            name = string.Format("(---{0})", filename);
                            cpt++;
                        }
                        sb.AppendLine(name);
                    }
                }

                // AppendLine leaves a newline after the last line, and this step removes it.
                // Example: lines "A" and "B" build "A\r\nB\r\n" on Windows and end as "A\r\nB". An
                // empty file leaves sb empty and skips the removal.
                if (sb.Length >= Environment.NewLine.Length)
                    sb.Remove(sb.ToString().LastIndexOf(Environment.NewLine), Environment.NewLine.Length);
                // The source is closed before writing, so a targetPath equal to isoFilepath can be
                // overwritten.
                if (fs != null) fs.Close();

                fileHlpr.WriteAllText(targetPath, sb.ToString(), Encoding.Default);
            }
            catch (Exception exception)
            {
                MessageBox.Show(this, exception.InnerException != null ? exception.InnerException.Message : exception.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return cpt;
        }

        /// <summary>
        /// Follows the same read, rewrite and write sequence as ReplacePartIdentification, but each
        /// line starting with oldIdentLine is replaced whole by newIdentLine. An empty oldIdentLine
        /// matches every line, because IndexOf with an empty string returns 0.
        /// </summary>
        private int ReplaceFileIdentificationAndCopy(FileHelper fileHlpr, string isoFilepath, string targetPath, string oldIdentLine, string newIdentLine)
        {
            int cpt = 0;
            FileStream fs = File.Open(isoFilepath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
            StringBuilder sb = new StringBuilder();
            try
            {
                using (BufferedStream bs = new BufferedStream(fs))
                using (StreamReader sr = new StreamReader(bs))
                {
                    string line;
                    while ((line = sr.ReadLine()) != null)
                    {
                        string name = line;
                        if (line.IndexOf(oldIdentLine) == 0)
                        {
                            name = newIdentLine;
                            cpt++;
                        }
                        sb.AppendLine(name);
                    }
                }

                if (sb.Length >= Environment.NewLine.Length)
                    sb.Remove(sb.ToString().LastIndexOf(Environment.NewLine), Environment.NewLine.Length);
                if (fs != null) fs.Close();

                fileHlpr.WriteAllText(targetPath, sb.ToString(), Encoding.Default);
            }
            catch (Exception exception)
            {
                MessageBox.Show(this, exception.InnerException != null ? exception.InnerException.Message : exception.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return cpt;
        }

        /// <summary>
        /// Adds the prefix "LE-" or "LZ-" to the generic name when the flag is set and the piece
        /// name holds that code next to a hyphen or underscore. LE is tested first, so a name
        /// holding both gets LE. Example: piece "P12_LZ" with generic "GEN" gives "LZ-GEN". The
        /// match is case-sensitive, so "_lz" leaves "GEN".
        /// </summary>
        private string GetGenericFilename(string genericFilename, string pieceName, bool addLeOrLzToFilename)
        {
            string ret = genericFilename;
            if (addLeOrLzToFilename)
            {
                if (pieceName.Contains("LE-") || pieceName.Contains("-LE") || pieceName.Contains("LE_") || pieceName.Contains("_LE"))
                {
                    ret = string.Format("LE-{0}", ret);
                }
                else if (pieceName.Contains("LZ-") || pieceName.Contains("-LZ") || pieceName.Contains("LZ_") || pieceName.Contains("_LZ"))
                {
                    ret = string.Format("LZ-{0}", ret);
                }
            }
            return ret;
        }

        /// <summary>
        /// Reads a program index from a path ending in "IPM" plus two digits, then takes the base
        /// name and indices from the file name through GetIndicesFromFilename. A program index in
        /// the file name replaces the one from the path. Example: path "...\IPM07" with filename
        /// "PART-03" gives plan "03", program "07" with isIprDefined false, and returns "PART".
        /// </summary>
        private string GetIndicesFromFilePath(string path, string filename, out string planIndex, out bool isIplDefined, out string programIndex, out bool isIprDefined)
        {
            planIndex = string.Empty;
            isIplDefined = false;
            programIndex = string.Empty;
            isIprDefined = false;

            System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(path, @"IPM(\d{2})$", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
            if (m.Success)
            {
                programIndex = m.Groups[1].Value;
            }

            string tmpProgIndex;
            bool isTmpProgIndexDefined = false;
            // planIndex and isIplDefined come straight from the file name.
            string retFilename = GetIndicesFromFilename(filename, out planIndex, out isIplDefined, out tmpProgIndex, out isTmpProgIndexDefined);

            if (isTmpProgIndexDefined)
            {
                // l'index programme trouvé dans le nom de fichier prend le pas sur l'index programme trouvé dans le chemin
                isIprDefined = true;
                programIndex = tmpProgIndex;
            }

            return retFilename;
        }

        /// <summary>
        /// Removes a trailing "-plan-program" or "-plan" suffix from the name and returns the rest.
        /// With ShowAlphanumericFileIndexes off each index is exactly two digits; with it on each
        /// is one or two letters or digits. A name without a matching suffix comes back unchanged,
        /// with both flags false.
        /// </summary>
        private string GetIndicesFromFilename(string fullname, out string planIndex, out bool isIplDefined, out string programIndex, out bool isIprDefined)
        {
            string retFilename = fullname;
            planIndex = string.Empty;
            isIplDefined = false;
            programIndex = string.Empty;
            isIprDefined = false;

            if (!Globals.PluginParams.ShowAlphanumericFileIndexes)
            {
                // On extrait les index Plan-Programme du nom de fichier
                System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(fullname, @"\-(\d{2})\-(\d{2})$", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                // Example: "PART-03-12" gives plan "03", program "12" and base "PART". "PART-1-12"
                // fails here, so the single-index test below takes "12" as the plan index, with
                // base "PART-1".
                if (m.Success)
                {
                    planIndex = m.Groups[1].Value;
                    isIplDefined = true;
                    programIndex = m.Groups[2].Value;
                    isIprDefined = true;
                    // Cuts the whole matched suffix, hyphens included, from the end.
                    retFilename = fullname.Substring(0, fullname.Length - m.Groups[0].Value.Length);
                }
                else // on essaye de voir s'il n'y a que l'index plan
                {
                    // Tried only when the two-index form fails, so a name ending in "-03-12" never
                    // has "12" read as the plan index.
                    m = System.Text.RegularExpressions.Regex.Match(fullname, @"\-(\d{2})$", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                    if (m.Success)
                    {
                        planIndex = m.Groups[1].Value;
                        isIplDefined = true;
                        retFilename = fullname.Substring(0, fullname.Length - m.Groups[0].Value.Length);
                    }
                }
            }
            else
            {
                // on extrait les index Plan-Programme du nom de fichier
                System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(fullname, @"\-([a-zA-Z0-9]{1,2})\-([a-zA-Z0-9]{1,2})$", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                // Example: "PART-A-B1" gives plan "A", program "B1" and base "PART". IgnoreCase
                // changes nothing here, since both cases are already listed.
                if (m.Success)
                {
                    planIndex = m.Groups[1].Value;
                    isIplDefined = true;
                    programIndex = m.Groups[2].Value;
                    isIprDefined = true;
                    retFilename = fullname.Substring(0, fullname.Length - m.Groups[0].Value.Length);
                }
                else // on essaye de voir s'il n'y a que l'index plan
                {
                    m = System.Text.RegularExpressions.Regex.Match(fullname, @"\-([a-zA-Z0-9]{1,2})$", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                    if (m.Success)
                    {
                        planIndex = m.Groups[1].Value;
                        isIplDefined = true;
                        retFilename = fullname.Substring(0, fullname.Length - m.Groups[0].Value.Length);
                    }
                }
            }

            return retFilename;
        }

        /// <summary>
        /// Clears every check box in the info panel. It then sets the note, image and document tab
        /// icons from currentPotFile, using image index 4 when the item is absent, and sets the
        /// lock and duplicate labels. With no current file only the check boxes are cleared; the
        /// tabs and labels keep their earlier state.
        /// </summary>
        private void DisplayFileInfo()
        {
            foreach (Control ctrl in pFileInfo.Controls)
            {
                if (ctrl is CheckBox)
                    (ctrl as CheckBox).Checked = false;
            }

            if (currentPotFile != null)
            {
                tpNote.ImageIndex = currentPotFile.HasNote ? 1 : 4;
                tpImg.ImageIndex = currentPotFile.HasImg ? 2 : 4;
                tpDoc.ImageIndex = currentPotFile.HasDoc ? 3 : 4;

                lVerrou.Text = currentPotFile.Locked ? Globals.Lang.GetMsg("msg_8") : string.Empty;
                lDouble.Text = currentPotFile.Double ? Globals.Lang.GetMsg("msg_7") : string.Empty;
            }
        }

        /// <summary>
        /// Loads the current file's text into the rich text box and builds the status line below
        /// it. Drawing is suspended for the whole update and resumed in finally, so an exception
        /// does not leave the box frozen.
        /// </summary>
        private void DisplayIsoFile()
        {
            if (currentPotFile == null)
                return;

            DrawingControl dc = new DrawingControl(rtbFile);
            dc.Suspend();
            try
            {
                bool isTooBig;
                string infoMsg = "";
                toolLogin.SetToolTip(lFilesMsg, "");
                // Colour and tooltip are reset first, because the same controls are reused for
                // every file shown.
                rtbFile.ForeColor = Color.Black;

                // Get the text file
                rtbFile.Text = currentPotFile.GetText(out isTooBig);
                // Red text marks a file that is locked, duplicated or in use.
                if (currentPotFile.Locked || currentPotFile.Double || currentPotFile.Used)
                {
                    rtbFile.ForeColor = Color.Red;
                }

                // isTooBig comes from GetText; the message gives the MaxIsoLines limit.
                if (isTooBig)
                {
                    infoMsg = Globals.Lang.GetMsg("msg_2", Globals.PluginParams.MaxIsoLines.ToString());
                    lFilesMsg.ForeColor = Color.Red;
                }

                // The lock reason is read from the first line of the lock file. If
                // Reason.TryToParse rejects that line, no reason is shown.
                if (Globals.PluginParams.RequestReasonToLockFile && currentPotFile.Locked)
                {
                    string[] lines = syreTix.Utils.WriteSafeFileReadAllLines(currentPotFile.PotVerrouFilePath, Encoding.Default);
                    if (lines.Length > 0 && lines[0] != null)
                    {
                        Reason reason;
                        if (Reason.TryToParse(lines[0], out reason))
                        {
                            string lockReason = Globals.Lang.GetMsg("msg_139_LockGround", reason.Timestamp.ToString(), reason.Username, reason.Ground);
                            // Two em spaces separate the size warning from the lock reason when
                            // both are present.
                            if (infoMsg.Length > 0)
                                infoMsg += "\u2003\u2003";
                            infoMsg += lockReason;

                            toolLogin.SetToolTip(this.lFilesMsg, lockReason);
                        }
                    }
                }

                lFilesMsg.Text = infoMsg;
                try
                {
                    // Closes any open search form; errors raised while closing are ignored.
                    if (frmSearchFile != null)
                        frmSearchFile.Close();
                }
                catch {}
            }
            finally
            {
                dc.Resume();
            }
        }

        /// <summary>
        /// Opens the historic log only when that option is selected and the pot is not an archive
        /// folder; every other case edits the file.
        /// </summary>
        private void ProcessDisplayData()
        {
            if (rInfoData.Checked)
                EditIsoFile();
            else if (rInfoHistoric.Checked && !currentPot.IsArchiveDir)
                DisplayLogFile();
            else
                EditIsoFile();
        }

        private void DisplayLogFile()
        {
            using (FormHistoricLog frm = new FormHistoricLog(currentPotFile, Globals.PluginParams.SearchHistoricType))
            {
                frm.ShowDialog(this);
            }
        }

        /// <summary>
        /// Checks that a pot and a file on disk are selected, compares the user's right level with
        /// the level required, and opens the file for editing. A file missing from disk brings a
        /// warning and a pot refresh. Archive pots use their own edit level and root name for the
        /// rights lookup and edit through EditInArchive.
        /// </summary>
        private void EditIsoFile()
        {
            if (currentPot == null)
            {
                if (Globals.PluginParams.Debug) Globals.LogSystem.WriteLog("[EditIsoFile] currentPot is null.", true);
                return;
            }
            if (currentPotFile == null)
            {
                if (Globals.PluginParams.Debug) Globals.LogSystem.WriteLog("[EditIsoFile] currentPotFile is null.", true);
                return;
            }
            if (!File.Exists(currentPotFile.FilePath))
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("msg_117", currentPotFile.FileNameWithoutExt), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                RefreshIso(true);
                return;
            }

            int editLevel = 0;
            string dncName = string.Empty;
            int rightEditResult;
            string dp;
            // Level required for normal pots: 0 when the DncnetEdit editor is configured,
            // otherwise 1.
            int intEditorIsDncnetEdit = Globals.PluginParams.EditorIsDncnetEdit ? 0 : 1;

            // In the "TmpPot" pot, rights are looked up under the file's own pot name rather than
            // the current pot.
            if (currentPot.Name.Equals("TmpPot"))
            {
                editLevel = intEditorIsDncnetEdit;
                dncName = currentPotFile.DncPot.Name;
            }
            else
            {
                editLevel = currentPot.IsArchiveDir ? currentPot.EditLevelInArchive : intEditorIsDncnetEdit;
                dncName = currentPot.IsArchiveDir ? currentPot.RootName : currentPot.Name;
            }

            rightEditResult = Globals.Mdp.GetRightLevel(RightType.Dnc, currentPotFile.DncPot.Serveur.Id, dncName, true);
            // Example: a normal pot with the DncnetEdit setting off needs level 1, so a right
            // level of 0 is refused with msg_107, which reports both levels.
            if (rightEditResult >= editLevel)
            {
                try
                {
                    // Refreshes the file's flags before the checks below; if the refresh fails,
                    // the existing flags are used.
                    currentPotFile.RefreshInfo();
                }
                catch {}

                if (currentPot.IsArchiveDir)
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_89") + Environment.NewLine + Globals.Lang.GetMsg("msg_90"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    currentPotFile.EditInArchive(out dp);
                }
                else
                {
                    // The checks run in this order and only the first matching state is reported;
                    // the file is then not opened.
                    if (currentPotFile.Double)
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_7"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    else if (currentPotFile.Locked)
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_8"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    else if (currentPotFile.Used)
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_9"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    else if (currentPotFile.IsZipCompressed)
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_43"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    else
                    {
                        // updatePotFile is true when the right level is 0, and always true in
                        // search mode.
                        bool updatePotFile = (rightEditResult == 0);
                        if (isInSearchMode)
                        {
                            updatePotFile = true;
                            // cas où le fichier est dans un sous-pot machine
                            if (currentPotFile.IsInSubPool)
                            {
                                MessageBox.Show(this, Globals.Lang.GetMsg("msg_89") + Environment.NewLine + Globals.Lang.GetMsg("msg_90"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);

                                if (!currentPotFile.EditInArchive(updatePotFile, out dp))
                                    MessageBox.Show(this, dp, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                            }
                            else if (!currentPotFile.Edit(updatePotFile, out dp))
                            {
                                MessageBox.Show(this, dp, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                            }
                        }
                        else if (!currentPotFile.Edit(updatePotFile, out dp))
                        {
                            MessageBox.Show(this, dp, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                    }
                }
            }
            else
            {
                dp = Globals.Lang.GetMsg("msg_107", currentPot.IsArchiveDir ? string.Format(@"{0}\{1}", currentPot.RootName, currentPot.Name) : currentPot.Name, editLevel.ToString(), rightEditResult.ToString());
                MessageBox.Show(this, dp, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// For a file whose name contains ".zip.dnc" in any case, opens the zip replace dialog and
        /// then redisplays the file so its lock state is current. Otherwise it compares files: one
        /// selected row opens the compare dialog, and two selected rows compare the pair in the
        /// external tool. Any other selection count does nothing.
        /// </summary>
        private void CompareOrReplaceIsoFile()
        {
            if (currentPotFile != null && currentPotFile.FileName.ToLower().Contains(".zip.dnc"))
            {
                using (FormZipReplaceFile frm = new FormZipReplaceFile())
                {
                    frm.ActPotFile = currentPotFile;
                    frm.ShowDialog(this);
                    // on rafraichit le fichier en cours d'affichage (=> mise à jour du verrou FormZipReplaceFile)
                    DisplayIsoFile();
                }
            }
            else
            {
                if (dgvIso.SelectedRows.Count == 1)
                {
                    using (FormCompareFile frm = new FormCompareFile())
                    {
                        // With no current file, the row's cId is looked up in searchPot.
                        frm.ActPotFile = currentPotFile ?? searchPot.GetIsoFileById(dgvIso.SelectedRows[0].Cells["cId"].Value.ToString());
                        frm.ActServer = currentPot.Serveur;
                        frm.ShowDialog(this);
                    }
                }
                else if (dgvIso.SelectedRows.Count == 2)
                {
                    // In search mode the rows belong to searchPot, so their ids are resolved
                    // there.
                    DncPot pot = currentPot.InSearchMode ? searchPot : currentPot;
                    PotFile file1 = pot.GetIsoFileById(dgvIso.SelectedRows[0].Cells["cId"].Value.ToString());
                    PotFile file2 = pot.GetIsoFileById(dgvIso.SelectedRows[1].Cells["cId"].Value.ToString());

                    if (file1 != null && file2 != null)
                    {
                        // file1 is passed as the source, and file2 by its folder and name as the
                        // target, each with its own label and option string.
                        Globals.CompareIsoFiles(file1, file2.DncPot.DncPath, file2.FileName, Globals.Lang.GetMsg("FormCompareFileSource"), Globals.Lang.GetMsg("FormCompareFileTarget"), " -wl ", " -wr ");
                    }
                    else MessageBox.Show(this, Globals.Lang.GetMsg("trsf_41"), Globals.Lang.GetMsg("warning"));
                }
            }
        }

        /// <summary>
        /// Deletes the selected files after a rights check and one confirmation that lists them.
        /// Files already gone from disk bring a warning and a pot refresh instead of a delete. Each
        /// deleted file is logged and its row removed from the grid's table, so the grid updates
        /// without a full reload.
        /// </summary>
        private void DeleteIsoFile()
        {
            if (dgvIso.SelectedRows.Count > 0)
            {
                // The level required is the larger of the archive edit level (1 for normal pots)
                // and DeleteFileRightLevel. Example: a normal pot with DeleteFileRightLevel 3
                // needs 3; an archive level of 4 with the setting at 2 needs 4.
                int atMost = Math.Max(currentPot.IsArchiveDir ? currentPot.EditLevelInArchive : 1, Globals.PluginParams.DeleteFileRightLevel);
                if (Globals.HasDncLevelRight(this, currentServer.Id, currentPot.IsArchiveDir ? currentPot.RootName : currentPot.Name, atMost, true, false))
                {
                    string msg;
                    bool requireToRefreshPot = false;
                    List<PotFile> files = GetSelectedFiles(true);
                    StringBuilder sb = new StringBuilder();
                    List<PotFile> filesToDelete = new List<PotFile>(files.Count);
                    foreach (var f in files)
                    {
                        if (File.Exists(f.FilePath))
                        {
                            sb.Append(Environment.NewLine).Append(f.FileName);
                            filesToDelete.Add(f);
                        }
                        else
                        {
                            MessageBox.Show(this, Globals.Lang.GetMsg("msg_117", f.FileNameWithoutExt), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            requireToRefreshPot = true;
                        }
                    }
                    // GetSelectedFiles returned a different number of files than there are
                    // selected rows, so msg_64 warns of this before the confirmation.
                    if (files.Count != dgvIso.SelectedRows.Count)
                    {
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_64"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    msg = sb.ToString();
                    // An empty list, where every selected file was missing, skips the
                    // confirmation.
                    if (!string.IsNullOrEmpty(msg) && MessageBox.Show(this, Globals.Lang.GetMsg("msg_0", msg), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1).Equals(DialogResult.Yes))
                    {
                        this.SuspendLayout();
                        try
                        {
                            DataTable tbl = ((DataView) dgvIso.DataSource).Table;
                            bool filesDeleted = false;
                            foreach (PotFile file in filesToDelete)
                            {
                                string resMsg;
                                if (file.Delete(out resMsg))
                                {
                                    // The user name is recorded only for the TRUE and AD login
                                    // types; other types log an empty user.
                                    string user = (Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD)) ? Globals.UserLogin.LoggedUserName : string.Empty;
                         
                                    // Action code 4 with msg_13 is written to the message log for
                                    // each deleted file.
                                    MsgLog(user, currentPot.Name, 4, file.FileNameWithoutExt, Globals.Lang.GetMsg("msg_13")); // Fichier supprimé
                                    try
                                    {
                                        // Rows.Find searches the table's primary key with the file
                                        // name. A failure here affects only the grid and is
                                        // logged.
                                        DataRow row = tbl.Rows.Find(file.FileName);
                                        if (row != null)
                                            tbl.Rows.Remove(row);
                                    }
                                    catch (Exception e)
                                    {
                                        string msgErr = string.Format("DeleteIsoFile Error during row remove : {0}", e.InnerException == null ? e.Message : e.InnerException.Message);
                                        Globals.LogSystem.WriteLog(msgErr, true);
                                    }
                                    filesDeleted = true;
                                }
                                else
                                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_21", file.FileName, resMsg), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                            }

                            // Missing files found earlier bring a full refresh, which runs even
                            // when nothing was deleted.
                            if (requireToRefreshPot)
                                RefreshIso(true);

                            if (filesDeleted)
                            {
                                // After rows are removed the grid may have no selected row;
                                // selecting the current row keeps one row selected.
                                if (dgvIso.RowCount > 0 && dgvIso.SelectedRows.Count == 0 && dgvIso.CurrentRow != null && !dgvIso.CurrentRow.Selected)
                                {
                                    // pas de SuspendLayout() à ce niveau sinon pas d'effet
                                    dgvIso.CurrentRow.Selected = true;
                                }
                            }
                        }
                        finally
                        {
                            this.ResumeLayout();
                        }
                    }
                    else if (requireToRefreshPot)
                        RefreshIso(true);
                }
            }
        }
    }
}
