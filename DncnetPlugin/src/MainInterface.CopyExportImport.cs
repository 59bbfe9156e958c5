/*
 * Implements the copy, duplicate, export and import actions of the main control for part files
 * kept in machine pots. Each action works on the current server, pot and pot file fields and first
 * checks the user's level-1 right on the pot. Export and import skip that check when the login's
 * ICAMUsers value is UserType.FALSE. Copy, and duplicate when no foreign extension is associated,
 * rewrite the first identifying line of the part through CopyFileWithNewIdentification, which puts
 * the result in the server input directory. Export and import first look for per-pot external
 * programs in the server bin directory, and use driver-specific dialogs and file copies only when
 * none are found.
 */
using syreTix;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace DncnetPlugin
{
    public partial class MainInterface : UserControl, IMessagesManager, IMessageLogger
    {
        #region PRIVATE METHODS

        /// <summary>
        /// Copies the current pot file under a new name that the user types. The new part is
        /// written to the server input directory through CopyFileWithNewIdentification.
        /// </summary>
        private void CopyIsoFile()
        {
            // For an archive directory, the right is checked on the root pot name rather than the
            // archive's own name.
            if (Globals.HasDncLevelRight(this, currentServer.Id, (currentPot.IsArchiveDir) ? currentPot.RootName : currentPot.Name, 1, true, false))
            {
                // The flags are tested in this order and only the first one that is set produces a
                // warning. The copy is refused whenever any of them is set.
                if (currentPotFile.Double)
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_7"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else if (currentPotFile.Locked)
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_8"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else if (currentPotFile.Used)
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_9"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else if (currentPotFile.IsZipCompressed)
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_43"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else
                {
                    // The source path is rebuilt from the pot's DNC path, the file name without
                    // extension and the server DNC extension, not taken from FilePath.
                    string FileNameToCopy = currentPotFile.DncPot.DncPath + "\\" + currentPotFile.FileNameWithoutExt + currentServer.ExtDnc;
                    string defaultName = "";
                    // An optional per-pot ini file in the data directory can supply the default
                    // text of the input box.
                    if (System.IO.File.Exists(currentServer.DataDir + "\\" + currentPotFile.DncPot.Name + ".ini"))
                    {
                        try
                        {
                            using (StreamReader sr = new StreamReader(currentServer.DataDir + "\\" + currentPotFile.DncPot.Name + ".ini", Encoding.Default))
                            {
                                string Line;
                                bool bFound = false;
                                // Stops at the first matching line, so a later occurrence of the
                                // key is ignored.
                                while ((!bFound) && (!sr.EndOfStream))
                                {
                                    Line = sr.ReadLine();
                                    // The key match is case-insensitive but must be at the start
                                    // of the line. For example,
                                    // "dncnetpluginmnufilecopydefaultnewname= COPY " gives the
                                    // default "COPY".
                                    if (Line.ToLower().StartsWith("DncnetPluginMnuFileCopyDefaultNewName=".ToLower()))
                                    {
                                        defaultName = Line.Substring("DncnetPluginMnuFileCopyDefaultNewName=".Length).Trim();
                                        bFound = true;
                                    }
                                }
                                sr.Close();
                            }
                        }
                        catch
                        {
                            // Any read error falls back to an empty default instead of cancelling
                            // the copy.
                            defaultName = "";
                        }
                    }
                    // The prompt shows the file name with its "pot-" prefix removed. The typed
                    // name is upper-cased, so the new file identification is always in capitals.
                    string FileNameDest = InputBox.getInputBox(currentPotFile.FileNameWithoutExt.Replace(currentPotFile.DncPot.Name + "-", "") + Environment.NewLine + Globals.Lang.GetMsg("mnuIsoCopy"), Globals.Lang.GetMsg("mnuIsoCopy"), defaultName, Globals.Lang.GetMsg("btnOk"), Globals.Lang.GetMsg("btnCancel"), getParentForm()).ToUpper();
                    // An empty result means nothing is copied.
                    if (FileNameDest != "")
                    {
                        FileHelper fileHlpr = new FileHelper(currentServer);
                        // Only the part typed by the user is passed. CopyFileWithNewIdentification
                        // adds the pot name prefix and the DNC extension itself.
                        CopyFileWithNewIdentification(fileHlpr, FileNameToCopy, FileNameDest);
                    }
                }
            }
        }

        /// <summary>
        /// Writes a copy of FileNameToCopy to InputDir as "pot-FileNameDest" plus ExtDnc. In the
        /// copy, the first line naming the current file is rewritten to name the new one.
        /// FileNameDest must be given without the pot prefix. The method relies on currentPotFile
        /// describing the source file, because the line match uses its FileNameWithoutExt.
        /// </summary>
        private void CopyFileWithNewIdentification(FileHelper fileHlpr, string FileNameToCopy, string FileNameDest) {
            string line = "";
            int iLineId = 0;
            try
            {
                int iLineRead = 0;
                using (System.IO.StreamReader sr = new System.IO.StreamReader(FileNameToCopy, System.Text.Encoding.Default))
                {
                    // Reads until the first qualifying line is found. iLineId stays 0 while no
                    // line has matched and becomes that line's 1-based number.
                    while ((!sr.EndOfStream) && (iLineId == 0))
                    {
                        iLineRead = iLineRead + 1;
                        line = sr.ReadLine();
                        line = line.Trim();
                        // The line is trimmed before testing, so leading and trailing spaces do
                        // not affect StartsWith or EndsWith.
                        bool bLineOk = line.Contains(currentPotFile.FileNameWithoutExt);
                        if (bLineOk)
                        {
                            // With a non-empty StartComm, the line must begin with it to qualify.
                            if (currentPotFile.DncPot.StartComm != "") // on vérifie de quelle façon le nom du fichier est inclus
                                bLineOk = line.StartsWith(currentPotFile.DncPot.StartComm);
                            // With a non-empty EndComm, this test assigns bLineOk outright, so its
                            // result decides whether the line qualifies.
                            if (currentPotFile.DncPot.EndComm != "") // si le nom est entouré par des caractères
                                bLineOk = line.EndsWith(currentPotFile.DncPot.EndComm);
                        }
                        if (bLineOk)
                        {
                            // Every occurrence in that one line is replaced. For example, with
                            // file "M1-PART", pot "M1" and destination "NEW", the line "(M1-PART)"
                            // becomes "(M1-NEW)".
                            line = line.Replace(currentPotFile.FileNameWithoutExt, currentPotFile.DncPot.Name + "-" + FileNameDest);
                            iLineId = iLineRead;
                        }
                        else
                        {
                            // Clearing non-matching lines means that after the loop, line is
                            // non-empty only when a match was found. The branch below depends on
                            // this.
                            line = "";
                        }
                    }
                    sr.Close();
                }
            }
            catch { }
            // For example, pot "M1" and destination "NEW" give "M1-NEW" followed by the server DNC
            // extension.
            string FileNameWithDest = currentPotFile.DncPot.Name + "-" + FileNameDest + currentServer.ExtDnc;
            // No identifying line was found, or reading failed before any match, so the file is
            // copied byte for byte.
            if (line == "")
            { // Pas de modification de la première ligne ids
                try
                {
                    // The copy is made with overwrite disabled, so an existing target makes the
                    // call fail. Any error here is ignored without a message.
                    fileHlpr.Copy(FileNameToCopy, currentServer.InputDir + "\\" + FileNameWithDest, false);
                }
                catch { }
            }
            else
            { // Modification de la 1ière ids des première ligne, création d'un fichier temporaire
                bool bOk = true;
                // The rewritten file is first built in the temp directory under its final name,
                // and only then copied into the input directory.
                string FileNameTemp = currentServer.TempDir + "\\" + FileNameWithDest;
                if (System.IO.File.Exists(FileNameTemp))
                {
                    // A leftover temp file from an earlier attempt is removed so the writer starts
                    // from an empty file.
                    fileHlpr.Delete(FileNameTemp);
                }
                try
                {
                    // The writer also opens with append set to false, so the temp file is always
                    // rewritten from its start.
                    System.IO.StreamWriter sw = new System.IO.StreamWriter(FileNameTemp, false, Encoding.Default);
                    int iLine = 0;
                    using (System.IO.StreamReader sr = new System.IO.StreamReader(FileNameToCopy, System.Text.Encoding.Default))
                    {
                        while (!sr.EndOfStream)
                        {
                            iLine = iLine + 1;
                            string line1 = sr.ReadLine();
                            // Only the matched line is replaced, in its trimmed and renamed form.
                            // Every other line is written as read. WriteLine ends every line with
                            // Environment.NewLine, whatever the source used.
                            if (iLine == iLineId)
                            {
                                sw.WriteLine(line);
                            }
                            else
                            {
                                sw.WriteLine(line1);
                            }
                        }
                        sr.Close();
                        sw.Close();
                    }
                }
                catch
                {
                    bOk = false;
                }
                // bOk is false when building the temp file threw, and then nothing reaches the
                // input directory.
                if (bOk)
                { // Copie du fichier temporaire modifié
                    try
                    {
                        // Here the copy overwrites an existing target in the input directory,
                        // unlike the unchanged copy above. The temp file is deleted only after the
                        // copy succeeds.
                        fileHlpr.Copy(FileNameTemp, currentServer.InputDir + "\\" + FileNameWithDest, true);
                        fileHlpr.Delete(FileNameTemp);
                    }
                    catch
                    {
                        // These two messages are fixed English text, not localized through
                        // Globals.Lang.
                        MessageBox.Show("File Error", "File Error", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
                else
                {
                    MessageBox.Show("Copy Error", "Copy Error", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// Duplicates the single selected part inside its own pot under a new name. It copies the
        /// note, image and document files that go with it, writes the new part file, and then
        /// refreshes the lists.
        /// </summary>
        private void DuplicateIsoFile()
        {
            var newFileName = string.Empty;
            // Runs only when exactly one row is selected. With no selection or several, the method
            // does nothing.
            if (dgvIso.SelectedRows.Count == 1)
            {
                if (Globals.HasDncLevelRight(this, currentServer.Id, (currentPot.IsArchiveDir) ? currentPot.RootName : currentPot.Name, 1, true, false))
                {
                    if (currentPotFile.Double)
                    {
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_7"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    else if (currentPotFile.Locked)
                    {
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_8"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    else if (currentPotFile.Used)
                    {
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_9"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    else if (currentPotFile.IsZipCompressed)
                    {
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_43"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    else
                    {
                        // For an archive directory the root pot name is used as the machine prefix
                        // of every new file name.
                        var machineName = currentPot.IsArchiveDir ? currentPot.RootName : currentPot.Name;
                        // For example, "M1-PART" in pot M1 proposes "PART1" as the new name.
                        var defaultName = currentPotFile.FileNameWithoutExt.Replace(machineName + "-", "") + "1";

                        // The typed name is upper-cased. An empty or cancelled entry stops the
                        // duplication.
                        var newFileNamePart = InputBox.getInputBox(currentPotFile.FileNameWithoutExt.Replace(machineName + "-", "") + Environment.NewLine + Globals.Lang.GetMsg("mnuIsoDuplicate"), Globals.Lang.GetMsg("mnuIsoDuplicate"), defaultName, Globals.Lang.GetMsg("btnOk"), Globals.Lang.GetMsg("btnCancel"), getParentForm()).ToUpper();
                        if (!string.IsNullOrEmpty(newFileNamePart))
                        {
                            // For example, DncPath "D:\M1" with part "PART1" gives
                            // "D:\M1\M1-PART1" plus the DNC extension. This path is tested for an
                            // existing part before anything is copied.
                            newFileName = string.Format("{0}\\{1}-{2}{3}", currentPotFile.DncPot.DncPath, machineName, newFileNamePart, currentServer.ExtDnc);
                            if (File.Exists(newFileName))
                            {
                                // An existing target is reported and nothing is copied. The
                                // confirmation below defaults to No.
                                MessageBox.Show(this, Globals.Lang.GetMsg("msg_36", new[] { newFileNamePart, machineName }), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }
                            else if (MessageBox.Show(this, Globals.Lang.GetMsg("msg_70", new[] { currentPotFile.FileNameWithoutExt, Path.GetFileNameWithoutExtension(newFileName) }), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
                            {
                                var fileHlpr = new FileHelper(currentServer);
                                // The note file is copied only if it exists, and overwrites any
                                // note already under the new name.
                                if (File.Exists(currentPotFile.NoteFilePath))
                                {
                                    fileHlpr.Copy(currentPotFile.NoteFilePath, string.Format("{0}\\{1}-{2}{3}", currentPot.DncPath, machineName, newFileNamePart, currentServer.ExtNot), true);
                                }
                                foreach (var fileInfo in currentPotFile.ImgFiles)
                                {
                                    // The suffix is whatever is left of the file name after
                                    // removing the old identification. For example,
                                    // "M1-PART_a.jpg" leaves "_a.jpg", which gives
                                    // "M1-PART1_a.jpg".
                                    var extension = Path.GetFileName(fileInfo.Value.FilePath).Replace(currentPotFile.FileNameWithoutExt, string.Empty);
                                    fileHlpr.Copy(fileInfo.Value.FilePath, string.Format("{0}\\{1}-{2}{3}", currentPot.DncImgPath, machineName, newFileNamePart, extension), true);
                                }
                                string tbDecoExt, tbDecoForeignExt;
                                // When the pot has an extension association, tbDecoExt names the
                                // document type that gets special naming. The same flag decides
                                // below how the part file itself is written.
                                bool hasForeignExt = GetTbDecoExtensionAssociation(currentPot, out tbDecoExt, out tbDecoForeignExt);
                                foreach (var fileInfo in currentPotFile.DocFiles)
                                {
                                    if (hasForeignExt && fileInfo.Value.Ext.Equals(tbDecoExt, StringComparison.CurrentCultureIgnoreCase))
                                    {
                                        // Documents with the associated extension are named with
                                        // the new part twice. For example, part "PART1" in M1
                                        // gives "M1-PART1_PART1" followed by tbDecoExt, instead of
                                        // the suffix kept for other documents.
                                        fileHlpr.Copy(fileInfo.Value.FilePath, string.Format("{0}\\{1}-{2}_{2}{3}", currentPot.DncDocPath, machineName, newFileNamePart, tbDecoExt), true);
                                    }
                                    else
                                    {
                                        var extension = Path.GetFileName(fileInfo.Value.FilePath).Replace(currentPotFile.FileNameWithoutExt, string.Empty);
                                        fileHlpr.Copy(fileInfo.Value.FilePath, string.Format("{0}\\{1}-{2}{3}", currentPot.DncDocPath, machineName, newFileNamePart, extension), true);
                                    }
                                }
                                if (hasForeignExt)
                                {
                                    // With an extension association, ReplacePartIdentification is
                                    // called with the source file, the target path and the new
                                    // part name. Its returned count is used only for the debug
                                    // log.
                                    var numberOfReplacements = ReplacePartIdentification(fileHlpr, currentPotFile.FilePath, newFileName, newFileNamePart);
                                    if (Globals.PluginParams.Debug)
                                    {
                                        Globals.LogSystem.WriteLog(string.Format("File modified by ReplacePartIdentification: {0} occurences found and replaced with (---{1})", numberOfReplacements, newFileNamePart), true);
                                    }
                                }
                                else
                                {
                                    // Without an association, the part goes through the first-line
                                    // rewrite, which writes into the server input directory rather
                                    // than next to the source.
                                    CopyFileWithNewIdentification(fileHlpr, currentPotFile.FilePath, newFileNamePart);
                                }
                                // refresh
                                RefreshIso(false);
                                // The refreshes run only after a confirmed duplication, so the
                                // grid and the double, anonymous and error lists show the new
                                // files.
                                RefreshDoubles();
                                RefreshAnonymes();
                                RefreshErreurs();
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Collects the PotFile objects behind the selected grid rows. Rows whose pot or file id
        /// cannot be resolved are skipped, so the list can be shorter than the selection.
        /// </summary>
        private List<PotFile> GetSelectedFiles(bool forDeleting)
        {
            var files = new List<PotFile>();
            foreach (DataGridViewRow row in dgvIso.SelectedRows)
            {
                DncPot pot;
                // In search mode, rows can come from different pots, so each row's pot is found by
                // name from its bound cPotName column. Otherwise all rows belong to currentPot.
                if (currentPot.InSearchMode)
                {
                    var result = row.DataBoundItem as DataRowView;
                    pot = (result != null) ? currentServer.GetDncPotByName(result["cPotName"].ToString()) : null;
                }
                else
                {
                    pot = currentPot;
                }
                if (pot != null)
                {
                    // The file is looked up in its pot by the value of the row's cId cell.
                    var potFile = pot.GetIsoFileById(row.Cells["cId"].Value.ToString());
                    if (potFile != null)
                    {
                        // When forDeleting is true, locked files are left out. Otherwise every
                        // resolved file is returned.
                        if ((!forDeleting) || (!potFile.Locked))//delete not locked files
                        {
                            files.Add(potFile);
                        }
                    }
                }
            }
            return files;
        }

        /// <summary>
        /// Exports the selected parts out of the pot. An external per-pot exporter is used when
        /// present. Otherwise a zip part is extracted, or a plain part is copied or split according
        /// to the pot driver. Any exception thrown along the way is shown as msg_47 with the
        /// current file name.
        /// </summary>
        private void ExportFile()
        {
            // Users whose ICAMUsers value is UserType.FALSE pass without the pot rights check.
            if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.FALSE) || Globals.HasDncLevelRight(this, currentServer.Id, hierarchicalPathToPot, 1, true, false))
            {
                try
                {
                    if (dgvIso.SelectedRows.Count > 0)
                    {
                        // Only the current file's Locked flag is checked. The exporter programs
                        // below still receive locked files among the other selected ones.
                        if (currentPotFile.Locked == false)
                        {
                            // An Export{pot}.exe in the dncnet_app folder of the bin directory
                            // takes priority over a .bat of the same name. When either exists, no
                            // other export path is tried.
                            if (File.Exists(string.Format("{0}\\dncnet_app\\Export{1}.exe", currentServer.BinDir, currentPot.Name)))
                            {
                                // The argument list is the pot name followed by the full path of
                                // each selected file in double quotes.
                                var parameters = new List<string> { currentPot.Name };
                                foreach (var potFile in GetSelectedFiles(false))
                                {
                                    parameters.Add(string.Format("\"{0}\"", potFile.FilePath));
                                }
                                Utils.Shell(string.Format("{0}\\dncnet_app\\Export{1}.exe", currentServer.BinDir, currentPot.Name), parameters.ToArray());
                            }
                            else if (File.Exists(string.Format("{0}\\dncnet_app\\Export{1}.bat", currentServer.BinDir, currentPot.Name)))
                            {
                                var parameters = new List<string> { currentPot.Name };
                                foreach (var potFile in GetSelectedFiles(false))
                                {
                                    parameters.Add(string.Format("\"{0}\"", potFile.FilePath));
                                }
                                Utils.Shell(string.Format("{0}\\dncnet_app\\Export{1}.bat", currentServer.BinDir, currentPot.Name), parameters.ToArray());
                            }
                            else if (currentPotFile.IsZipCompressed == false)
                            {
                                // These drivers export only the current file, through a save
                                // dialog.
                                if (currentPot.Driver == "NET2_S" || currentPot.Driver == "FTPCLIENT1" || currentPot.Driver == "NET1")
                                {
                                    string newFileName = currentPotFile.FileName;
                                    if (newFileName.EndsWith(currentServer.ExtDnc, true, null))
                                    {
                                        // For example, "M1-ABC.DNC" in pot M1 first loses the
                                        // extension and then the "M1-" prefix, so the dialog
                                        // proposes "ABC".
                                        newFileName = newFileName.Substring(0, newFileName.LastIndexOf(currentServer.ExtDnc));
                                    }
                                    // suppression de (nom_de_machine - ) au début du nom du fichier
                                    if (newFileName.StartsWith(currentPot.Name + "-", true, null))
                                    {
                                        newFileName = newFileName.Substring(currentPot.Name.Length + 1);
                                    }
                                    saveFileDlg.FileName = newFileName;
                                    string tbDecoExt, tbDecoForeignExt;
                                    // When the pot has an extension association, the foreign
                                    // extension is appended to the proposed name.
                                    if (GetTbDecoExtensionAssociation(currentPot, out tbDecoExt, out tbDecoForeignExt))
                                    {
                                        saveFileDlg.FileName += tbDecoForeignExt;
                                    }
                                    if (saveFileDlg.ShowDialog() == DialogResult.OK)
                                    {
                                        // Copies to the chosen name and overwrites an existing
                                        // file there.
                                        File.Copy(currentPotFile.FilePath, saveFileDlg.FileName, true);
                                    }
                                }
                                else if (currentPot.Driver == "AGIESBR1")
                                {
                                    // For AGIESBR1, the user picks one or more AGIENET1 machines.
                                    // The current file is split into separate programs and written
                                    // to each chosen machine's folder in DncParams[8].
                                    if (currentServer != null)
                                    {
                                        using (FormGetMachine form = new FormGetMachine())
                                        {
                                            form.ShowDialog(currentServer, "AGIENET1", null);
                                            if (form.ReturnedObject != null)
                                            {
                                                foreach (string selectedMachine in (List<object>)form.ReturnedObject)
                                                {
                                                    var pot = currentServer.GetDncPotByName(selectedMachine);
                                                    // The file is read again for each chosen machine,
                                                    // and the same split is made each time.
                                                    var fileContent = syreTix.Utils.WriteSafeFileReadAllText(currentPotFile.FilePath, Encoding.Default);
                                                    // The separator is the DNCNET_NEXT_FILE_AGIESBR1
                                                    // marker on its own line. Each newline may be CRLF
                                                    // or LF.
                                                    var separator = string.Format("{0}{1}{0}", @"\r?\n", DNCNET_NEXT_FILE_AGIESBR1);
                                                    var contentList = System.Text.RegularExpressions.Regex.Split(fileContent, separator);
                                                    var newContentList = new List<string>();

                                                    // Empty pieces, such as one produced by a marker at
                                                    // the very start or end, are dropped before the
                                                    // pieces are paired with names.
                                                    foreach (var item in contentList)
                                                    {
                                                        if (item.Length > 0)
                                                        {
                                                            newContentList.Add(item);
                                                        }
                                                    }

                                                    var newFileContents = new Dictionary<string, MemoryStream>();
                                                    string[] fileNames = null;
                                                    string sContent = string.Empty;
                                                    var index = 0;
                                                    foreach (var content in newContentList)
                                                    {
                                                        // extracting first comment of the file to get program number
                                                        if (index == 0)
                                                        {
                                                            // The first piece is split into lines with blank
                                                            // lines removed. Its second line holds the
                                                            // space-separated target names, and the lines from
                                                            // the third onward form the first program. For
                                                            // example, with lines "X", "A1 B2", "body1" and a
                                                            // second piece "body2", A1 gets "body1" and B2 gets
                                                            // "body2".
                                                            var firstFileContentArray = contentList[0].Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
                                                            if (firstFileContentArray.Length > 2)
                                                            {
                                                                fileNames = firstFileContentArray[1].Replace("  ", " ").Split(" ".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                                                                sContent = firstFileContentArray[2];
                                                                for (var lineIndex = 3; lineIndex < firstFileContentArray.Length; lineIndex++)
                                                                {
                                                                    sContent += "\r\n" + firstFileContentArray[lineIndex];
                                                                }
                                                            }
                                                            else
                                                            {
                                                                // When the first piece has two lines or fewer, a
                                                                // fixed, language-specific error is shown and the
                                                                // whole export returns.
                                                                switch (Globals.Lang.Lang)
                                                                {
                                                                    case LangDef.Francais:
                                                                        MessageBox.Show("Erreur: le fichier à exporter doit contenir au moins 3 programmes");
                                                                        return;
                                                                    case LangDef.Deutsch:
                                                                        MessageBox.Show("Fehler: Datei muss mindistens 3 Programme enthalten");
                                                                        return;
                                                                    default:
                                                                        MessageBox.Show("Error: at last 3 programms in one file");
                                                                        return;
                                                                }
                                                            }
                                                        }
                                                        else
                                                        {
                                                            // Every later piece is the full content of the next
                                                            // program, and is paired with the name at the same
                                                            // position.
                                                            sContent = content;
                                                        }
                                                        // creating new program file content (for each file to save)
                                                        if (index < fileNames.Length)
                                                        {
                                                            // Pieces beyond the number of names are not stored.
                                                            // The StreamWriter over the memory stream encodes
                                                            // the text as UTF-8 without a byte order mark.
                                                            var mStream = new MemoryStream();
                                                            var sWriter = new StreamWriter(mStream);
                                                            sWriter.Write(sContent);
                                                            sWriter.Flush();
                                                            // Add throws on a repeated name. The outer catch
                                                            // then reports the error and nothing is written.
                                                            newFileContents.Add(fileNames[index], mStream);
                                                        }
                                                        index++;
                                                    }
                                                    //Check file names number against contents to save
                                                    if (fileNames != null && fileNames.Length == newFileContents.Count)
                                                    {
                                                        // Files are written only when every name got a piece
                                                        // and the user confirms the list of names. The
                                                        // confirmation defaults to No.
                                                        if (MessageBox.Show(this, Globals.Lang.GetMsg("msg_46", new[] { string.Join(", ", fileNames) }), Globals.Lang.GetMsg("mnuFileExport"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2).Equals(DialogResult.Yes))
                                                        {
                                                            foreach (var fileInfo in newFileContents)
                                                            {
                                                                // FileMode.Create replaces an existing file of the
                                                                // same name in the machine's folder.
                                                                var stream = new FileStream(pot.DncParams[8] + "\\" + fileInfo.Key, FileMode.Create);
                                                                int length;
                                                                var buffer = new byte[8192];

                                                                // The memory stream is rewound first, because the
                                                                // writer left its position at the end of the
                                                                // content.
                                                                fileInfo.Value.Seek(0, SeekOrigin.Begin);
                                                                while ((length = fileInfo.Value.Read(buffer, 0, buffer.Length)) != 0)
                                                                {
                                                                    stream.Write(buffer, 0, length);
                                                                }
                                                                stream.Close();
                                                            }
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                                else if (folderBrowserDlg.ShowDialog() == DialogResult.OK)
                                {
                                    // Every other driver copies all selected files, not only the
                                    // current one, into a folder chosen by the user.
                                    var selectedPath = folderBrowserDlg.SelectedPath;
                                    var filesToExportList = Environment.NewLine;
                                    var files = GetSelectedFiles(false);
                                    var success = true;
                                    // Only NFS pots add the "pot-" prefix to the exported names.
                                    var prefix = currentPot.Driver.Equals("NFS") ? currentPot.Name + "-" : string.Empty;
                                    foreach (var file in files)
                                    {
                                        filesToExportList += string.Format("{0}{1}{2}", prefix, file.FileNameWithoutExt, Environment.NewLine);
                                        var pathtToExport = string.Format("{0}\\{1}{2}", selectedPath, prefix, file.FileName);
                                        string tbDecoExt, tbDecoForeignExt;
                                        if (GetTbDecoExtensionAssociation(currentPot, out tbDecoExt, out tbDecoForeignExt))
                                        {
                                            // With an extension association, every occurrence of
                                            // the server DNC extension in the target path is
                                            // replaced by the foreign extension.
                                            pathtToExport = pathtToExport.Replace(currentServer.ExtDnc, tbDecoForeignExt);
                                        }
                                        try
                                        {
                                            // Each failed copy is reported on its own and the loop
                                            // goes on with the remaining files.
                                            File.Copy(file.FilePath, pathtToExport, true);
                                        }
                                        catch (Exception ex2)
                                        {
                                            success = false;
                                            MessageBox.Show(this, Globals.Lang.GetMsg("msg_47", new[] { prefix + file.FileName, ex2.Message }), Globals.Lang.GetMsg("msg_45"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                                        }
                                    }
                                    // The summary listing every exported name appears only when no
                                    // copy failed.
                                    if (success)
                                    {
                                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_53", new[] { filesToExportList }), Globals.Lang.GetMsg("mnuFileExport"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                                    }
                                }
                            }
                            else
                            {
                                // retrieve file path from selected row
                                var src = currentPotFile.FilePath;
                                // suppression de "(nom_de_machine - )" au début du nom du fichier
                                var pos = currentPotFile.FileName.IndexOf(currentPotFile.DncPot.Name + "-") == 0 ? currentPotFile.DncPot.Name.Length + 1 : 0;
                                // For a name holding ".zip.dnc", the pot prefix and that ending
                                // are removed. For example, "M1-PART.zip.dnc" in pot M1 gives pos
                                // 3 and "PART". Other names are kept whole.
                                var filename = currentPotFile.FileName.ToLower().Contains(".zip.dnc")
                                    ? currentPotFile.FileName.Substring(pos, currentPotFile.FileName.ToLower().LastIndexOf(".zip.dnc") - pos)
                                                : currentPotFile.FileName;

                                var dest = string.Empty;
                                // AGIENET1 extracts straight into the machine folder stored in
                                // DncParams[8].
                                if (currentPot.Driver == "AGIENET1")
                                {
                                    dest = currentPotFile.DncPot.DncParams[8];
                                }
                                else if (currentPot.Driver == "AGIEJOR1")
                                {
                                    // For AGIEJOR1 the user picks AGIENET1 machines. Only the
                                    // folder of the last chosen machine is kept as the
                                    // destination.
                                    if (currentServer != null)
                                    {
                                        using (FormGetMachine form = new FormGetMachine())
                                        {
                                            form.ShowDialog(currentServer, "AGIENET1", null);
                                            if (form.ReturnedObject != null)
                                            {
                                                foreach (string selectedMachine in (List<object>)form.ReturnedObject)
                                                {
                                                    var pot = currentServer.GetDncPotByName(selectedMachine);
                                                    dest = pot.DncParams[8];
                                                }
                                            }
                                        }
                                    }
                                }
                                else if (folderBrowserDlg.ShowDialog() == DialogResult.OK)
                                {
                                    // The folder-browser case extracts into a subfolder named
                                    // after the part inside the chosen folder.
                                    dest = folderBrowserDlg.SelectedPath + "\\" + filename;
                                }
                                // An empty destination, from a cancelled dialog or no machine
                                // chosen, skips the extraction and the message.
                                if (!string.IsNullOrEmpty(dest))
                                {
                                    // Extraction des fichiers du zip dans le dossier de destination choisie
                                    using (Ionic.Zip.ZipFile zip = Ionic.Zip.ZipFile.Read(src))
                                    {
                                        // Every entry is checked before any is extracted. An entry
                                        // resolving outside the destination stops the export with
                                        // an IOException, and nothing is written.
                                        foreach (var file in zip)
                                        {
                                            if (!IsEntryInsideFolder(dest, file.FileName))
                                            {
                                                throw new IOException(file.FileName);
                                            }
                                        }
                                        foreach (var file in zip)
                                        {
                                            // Existing files in the destination are overwritten
                                            // without asking.
                                            file.Extract(dest, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently);
                                        }
                                    }
                                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_53", new[] { currentPotFile.FileNameWithoutExt }), Globals.Lang.GetMsg("mnuFileExport"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                                }
                            }
                        }
                        else if (currentPotFile.Double)
                        {
                            // A locked file gets msg_48 when it is also flagged double, and msg_49
                            // otherwise.
                            MessageBox.Show(this, Globals.Lang.GetMsg("msg_48"), Globals.Lang.GetMsg("mnuFileExport"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        }
                        else
                        {
                            MessageBox.Show(this, Globals.Lang.GetMsg("msg_49"), Globals.Lang.GetMsg("mnuFileExport"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        }
                    }
                }
                catch (Exception ex1)
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_47", new[] { currentPotFile.FileName, ex1.Message }), Globals.Lang.GetMsg("msg_45"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        /// <summary>
        /// Tells whether a zip entry name, resolved against baseDir, stays inside that directory or
        /// is the directory itself. The comparison ignores case and trailing separators.
        /// </summary>
        private static bool IsEntryInsideFolder(string baseDir, string entryName)
        {
            var fullBase = Path.GetFullPath(baseDir);
            var basePath = fullBase.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar);
            // Resolving the full path folds "..\" segments. For example, base "C:\out" with
            // "..\x.txt" gives "C:\x.txt", which is rejected, while "a\b.txt" gives
            // "C:\out\a\b.txt", which is accepted.
            var target = Path.GetFullPath(Path.Combine(fullBase, entryName)).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar);
            // The separator is added before the prefix test, so a sibling such as "C:\out2\x" does
            // not count as inside "C:\out".
            return target.Equals(basePath, StringComparison.OrdinalIgnoreCase)
                || target.StartsWith(basePath + Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Returns the first import program that exists in the server bin directory, or an empty
        /// string when there is none.
        /// </summary>
        private string GetImportExecutable(Serveur server, string potName)
        {
            // The order sets priority: "{pot}_Import.exe", then "{pot}_Import.bat", then the
            // shared DncnetImport.exe.
            string[] tab = new string[] { @"{0}\{1}_Import.exe", @"{0}\{1}_Import.bat", @"{0}\DncnetImport.exe" };
            var returned = string.Empty;
            foreach (string fileName in tab)
            {
                string importFile = string.Format(fileName, server.BinDir, potName);
                if (File.Exists(importFile))
                {
                    returned = importFile;
                    break;
                }
            }
            return returned;
        }

        /// <summary>
        /// Imports files into the pot. A per-pot program is used when found, and otherwise a
        /// driver-specific form or a copy from an open-file dialog. Any exception is reported as
        /// msg_61.
        /// </summary>
        private void ImportFile()
        {
            if (Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.FALSE) || Globals.HasDncLevelRight(this, currentServer.Id, hierarchicalPathToPot, 1, true, false))
            {
                try
                {
                    // Import{pot}.exe in the dncnet_app folder takes priority and receives only
                    // the pot name.
                    if (File.Exists(String.Format("{0}\\dncnet_app\\Import{1}.exe", currentServer.BinDir, currentPot.Name)))
                    {
                        Utils.Shell(String.Format("{0}\\dncnet_app\\Import{1}.exe", currentServer.BinDir, currentPot.Name), new string[] { currentPot.Name });
                    }
                    else
                    {
                        string import;
                        // The program found is launched with a full command line describing the
                        // pot and server.
                        if ((import = GetImportExecutable(currentServer, currentPot.Name)).Length > 0)
                        {
                            string dncHost, dncPort;
                            var parameters = currentPot.DncParams;
                            if (parameters.Length > 1)
                            {
                                dncHost = parameters[1];
                                dncPort = parameters.Length > 2 ? parameters[2] : "8000";
                            }
                            else
                            {
                                dncHost = "0.0.0.0";
                                dncPort = "8000";
                            }
                            // The program's own path is passed as the second argument, after
                            // "IMPORT".
                            var commandLine = new List<string> { "IMPORT", import, currentPot.Name, currentServer.Name, currentServer.InputDir, dncHost, dncPort, currentPot.Driver };
                            // The arguments are joined with single spaces, and any argument containing a space is quoted.
                            var processParameters = string.Join(" ", commandLine.ConvertAll(s => s != null && s.Contains(" ") ? "\"" + s + "\"" : s));
                            Utils.Shell(import, processParameters);
                        }
                        else
                        {
                            // AGIENET1 imports through a dedicated form bound to the machine
                            // folder in DncParams[8].
                            if (currentPot.Driver == "AGIENET1")
                            {
                                using (FormImportAgienetFile form = new FormImportAgienetFile())
                                {
                                    form.MachineName = currentPot.Name;
                                    form.CurrentServer = currentServer;
                                    form.AgienetPath = currentPot.DncParams[8];
                                    form.ShowDialog(this);
                                }
                            }
                            else if (currentPot.Driver == "AGIEJOR1")
                            {
                                if (currentServer != null)
                                {
                                    using (FormGetMachine form = new FormGetMachine())
                                    {
                                        form.ShowDialog(currentServer, "AGIENET1", null);
                                        if (form.ReturnedObject != null)
                                        {
                                            // For AGIEJOR1, a separate import form opens for each
                                            // chosen AGIENET1 machine. Each form keeps the current
                                            // pot as machine name but uses the chosen machine's
                                            // folder.
                                            foreach (string selectedMachine in (List<object>)form.ReturnedObject)
                                            {
                                                var pot = currentServer.GetDncPotByName(selectedMachine);
                                                using (FormImportAgienetFile dForm = new FormImportAgienetFile())
                                                {
                                                    dForm.MachineName = currentPot.Name;
                                                    dForm.CurrentServer = currentServer;
                                                    dForm.AgienetPath = pot.DncParams[8];
                                                    dForm.ShowDialog(this);
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                            else
                            {
                                // Multiselect is turned on only for this dialog and turned back
                                // off below. An exception thrown in between skips that reset.
                                openFileDlg.Multiselect = true;
                                openFileDlg.FileName = "";
                                string dstPath = currentServer.InputDir;
                                // By default files go to the server input directory. AGIESBR1 uses
                                // its DncParams[8] folder and NET1 uses a per-pot folder under
                                // NetDir.
                                if (currentPot.Driver == "AGIESBR1")
                                {
                                    dstPath = currentPot.DncParams[8];
                                }
                                else if (currentPot.Driver == "NET1")
                                {
                                    dstPath = String.Format("{0}\\{1}", currentServer.NetDir, currentPot.Name);
                                }
                                if (openFileDlg.ShowDialog() == DialogResult.OK)
                                {
                                    FileHelper fileHlpr = new FileHelper(currentServer);
                                    foreach (var toImportFileName in openFileDlg.FileNames)
                                    {
                                        if (currentPot.Driver == "NET2_S" || currentPot.Driver == "FTPCLIENT1")
                                        {
                                            string netfilename = "";
                                            if (currentNode.Tag is brideRia.MainMachine)
                                            {
                                                // The target name is the name of the node's machine
                                                // or common pot, a hyphen, the full source file name
                                                // including its extension, and then the server
                                                // ExtEdt extension.
                                                netfilename = ((brideRia.MainMachine)currentNode.Tag).Name + "-" + Path.GetFileName(toImportFileName) + currentServer.ExtEdt;
                                            }
                                            else if (currentNode.Tag is brideRia.DncPotCommun)
                                            {
                                                netfilename = ((brideRia.DncPotCommun)currentNode.Tag).Name + "-" + Path.GetFileName(toImportFileName) + currentServer.ExtEdt;
                                            }
                                            // If the node's tag is neither of these types, the
                                            // file is silently skipped.
                                            if (!String.IsNullOrEmpty(netfilename))
                                            {
                                                // The copy does not overwrite, so an existing target
                                                // throws, and the outer catch ends the whole import.
                                                File.Copy(toImportFileName, dstPath + "\\" + netfilename);
                                            }
                                        }
                                        else
                                        {
                                            // The extension is lower-cased, with its dot, before
                                            // the list lookup. Matching files go through the
                                            // locking copy into the input directory, whatever
                                            // dstPath is.
                                            if (Globals.ToBeLockedFileExtensionList.Contains(Path.GetExtension(toImportFileName).ToLower()))
                                            {
                                                fileHlpr.CopyToDncnetIWithLock(toImportFileName, currentServer.InputDir, currentServer.TempDir, Path.GetFileName(toImportFileName));
                                            }
                                            else
                                            {
                                                // Other files keep their own name in dstPath and are
                                                // never overwritten.
                                                File.Copy(toImportFileName, dstPath + "\\" + Path.GetFileName(toImportFileName));
                                            }
                                        }
                                    }
                                }
                                openFileDlg.Multiselect = false;
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    // The exception message is passed to msg_61, so the user sees the cause of the
                    // failed import.
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_61", ex.Message), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }
        #endregion
    }
}
