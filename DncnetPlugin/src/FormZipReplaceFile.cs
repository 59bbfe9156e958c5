/*
 * Lists the file entries of a pot file's zip archive and replaces a chosen entry with a file
 * picked on the workstation. The edit is made on a temporary copy, which is saved and then
 * transferred back over the pot file through FileHelper before the change is logged to the server.
 * ActPotFile must be set before the form loads, because the Load handler reads it.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Ionic.Zip;

namespace DncnetPlugin
{
    /// <summary>
    /// Remplace un fichier contenu dans un programme zippé (.zip.dnc) par un fichier du poste :
    /// l'archive est mise à jour dans le dossier temporaire puis renvoyée dans le pot.
    /// </summary>
    public class FormZipReplaceFile : Form
    {
        private readonly ListBox lbEntries = new ListBox();
        private readonly Button btnReplace = new Button();

        public PotFile ActPotFile { get; set; }

        public FormZipReplaceFile()
        {
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(460, 320);
            Button btnClose = new Button { Text = Globals.Lang.GetMsg("btnClose"), DialogResult = DialogResult.Cancel };
            btnReplace.Text = Globals.Lang.GetMsg("btnReplace");
            lbEntries.SetBounds(10, 10, 440, 260);
            btnReplace.SetBounds(290, 285, 75, 25);
            btnClose.SetBounds(375, 285, 75, 25);
            btnReplace.Click += btnReplace_Click;
            CancelButton = btnClose;
            Controls.AddRange(new Control[] { lbEntries, btnReplace, btnClose });
            Load += (s, e) => LoadEntries();
        }

        private void LoadEntries()
        {
            Text = ActPotFile.FileName;
            lbEntries.Items.Clear();
            // Directory entries are skipped, so only file names can be picked for replacement.
            using (ZipFile zip = ZipFile.Read(ActPotFile.FilePath))
                foreach (ZipEntry entry in zip)
                    if (!entry.IsDirectory)
                        lbEntries.Items.Add(entry.FileName);
            // Un programme verrouillé ou en cours d'édition ne se modifie pas.
            btnReplace.Enabled = !ActPotFile.Locked && !File.Exists(ActPotFile.TempVerrouFilePath);
        }

        private void btnReplace_Click(object sender, EventArgs e)
        {
            string entryName = lbEntries.SelectedItem as string;
            if (entryName == null)
                return;
            // The dialog suggests the entry's name without its folder path inside the archive.
            using (OpenFileDialog dlg = new OpenFileDialog { FileName = Path.GetFileName(entryName) })
            {
                if (dlg.ShowDialog(this) != DialogResult.OK)
                    return;
                try
                {
                    var fileHlpr = new FileHelper(ActPotFile.DncPot.Serveur);
                    // Working on a copy means the pot file is overwritten only after the archive
                    // has been saved; if the update throws, the original is left as it was.
                    string temp = fileHlpr.GetTempFilePath(ActPotFile.FilePath, ".zip");
                    File.Copy(ActPotFile.FilePath, temp, true);
                    using (ZipFile zip = ZipFile.Read(temp))
                    {
                        // UpdateEntry replaces the entry's content with the picked file's bytes.
                        zip.UpdateEntry(entryName, File.ReadAllBytes(dlg.FileName));
                        zip.Save();
                    }
                    fileHlpr.Transfer(temp, ActPotFile.FilePath, true);
                    File.Delete(temp);
                    ActPotFile.DncPot.Serveur.SendMsgLog(ActPotFile.FileName, entryName, "<-", dlg.FileName);
                }
                catch (Exception ex)
                {
                    // Any failure in the copy, update, transfer or delete is reported, and the
                    // list is still reloaded.
                    MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            // Re-reads the archive and recomputes whether replacing is allowed.
            LoadEntries();
        }
    }
}
