/*
 * Builds a small window whose button runs Generate against the folder given to the constructor,
 * then shows that folder with the returned count. Generate first needs the TransmissionToCN note
 * type and a document type named MachineDoc. If either is missing, it shows msg_62 and returns 0.
 * It then walks each machine folder file by file, saving a note, a document and a
 * Document_TableLink row that ties them together. A file is counted only when its document is
 * added.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using brideRia;

namespace AlraLio
{
    /// <summary>
    /// Génération de la documentation machine : pour chaque machine dont un dossier
    /// &lt;path&gt;\&lt;nom machine&gt; existe, chaque fichier encore inconnu donne une note
    /// "transmission vers CN" sur la machine et un document "MachineDoc" (chemin complet) lié à la note.
    /// </summary>
    internal class FormGenerateDoc : Form
    {
        private readonly string path;
        private readonly T_User user;
        private readonly Label lbResult = new Label { Dock = DockStyle.Fill };

        internal FormGenerateDoc(string path, T_User user)
        {
            this.path = path;
            this.user = user;
            Button btnGenerate = new Button { Text = Globals.Lang.GetMsg("FormGenerateDoc_Generate"), Dock = DockStyle.Bottom, Height = 32 };
            // Generate runs on every click, so the label shows something like "D:\Docs : 3", and a
            // second click reports only the files added since.
            btnGenerate.Click += delegate { lbResult.Text = string.Format("{0} : {1}", this.path, Generate()); };
            Controls.Add(lbResult);
            Controls.Add(new Label { Text = path, Dock = DockStyle.Top, Height = 24 });
            Controls.Add(btnGenerate);
            Text = Globals.Lang.GetMsg("FormGenerateDoc_Title");
            ClientSize = new System.Drawing.Size(480, 160);
            StartPosition = FormStartPosition.CenterParent;
        }

        /// <summary>
        /// Rend le nombre de documents ajoutés.
        /// </summary>
        internal int Generate()
        {
            var entities = Globals.DbConnector.DbEntities;
            T_Type noteType = DBAcces.GetType(T_Type.NoteTypes.TransmissionToCN);
            DocumentType docType = entities.DocumentType.FirstOrDefault(dt => dt.DocumentTypeName == "MachineDoc");
            if (noteType == null || docType == null)
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("msg_62", "MachineDoc"));
                return 0;
            }
            int count = 0;
            // ToList reads every machine up front, so the queries run for each file do not overlap
            // this enumeration.
            foreach (T_Machine machine in entities.T_Machine.ToList())
            {
                string machinePath = Path.Combine(path, machine.Name);
                // Machines without a folder are skipped. GetFiles lists only the files directly
                // inside, so D:\Docs\M12\a.pdf is included but D:\Docs\M12\old\a.pdf is not.
                if (!Directory.Exists(machinePath)) continue;
                foreach (string file in Directory.GetFiles(machinePath))
                {
                    // A file counts as known when a Document already stores that exact full path.
                    if (entities.Document.Any(d => d.PathFileName == file)) continue;
                    T_Note note = new T_Note
                    {
                        Titre = Path.GetFileNameWithoutExtension(file),
                        T_Type = noteType,
                        T_Machine = machine,
                        T_User_Createur = user,
                        IsAll = true,
                        NivImportance = Globals.NIV_FAIBLE,
                        DateCreation = DateTime.Now,
                        Note = string.Empty
                    };
                    DBAcces.AjoutNote(note);
                    string insertID;
                    Document doc = new Document { DocumentName = Path.GetFileName(file), PathFileName = file, DocumentType = docType };
                    // The document and its link are added only when the note has a positive ID.
                    // Otherwise the file is not counted.
                    if (note.ID > 0 && Globals.DbManager.AddObject(doc, out insertID))
                    {
                        Document_TableLink link = new Document_TableLink { DocumentID = int.Parse(insertID), TableName = "T_Note", TableLinkID = note.ID };
                        Globals.DbManager.AddObject(link);
                        count++;
                    }
                }
            }
            return count;
        }
    }
}
