/*
 * Shows documents from the shared entity context in an ObjectListView: either every Document, or
 * only those linked through Document_TableLink to TableName and TableLinkID, minus
 * ExcludedDocumentIDs and sorted by name. Callers set the properties and then call LoadData, which
 * reads ShowOwnedColumn and DataFromTable again on each call. A double-click previews the selected
 * row. RemoveAll deletes this record's links, plus each document and its copied file when this
 * record was its last link. A document's file is either the full path kept in Path (it contains a
 * backslash) or a copy under DocumentPath named by DocumentID and extension.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using BrightIdeasSoftware;
using brideRia;

namespace AlraLio
{
    /// <summary>
    /// Documents liés à un enregistrement (Document_TableLink TableName/TableLinkID) :
    /// liste, aperçu, suppression de tous les documents de l'enregistrement (RemoveAll).
    /// </summary>
    internal class CtlDocumentList : UserControl
    {
        /// <summary>
        /// Of these values, only NONE changes behaviour in this control: it blocks the double-click
        /// preview.
        /// </summary>
        public enum AccessRightMenu
        {
            DEFAULT,
            NONE,
            ONLY_PREVIEW,
            ALL
        }

        /// <summary>
        /// Une ligne de la liste ; Owned vaut true pour les documents liés à cet enregistrement.
        /// </summary>
        public class ModelDocument
        {
            public int DocumentID { get; set; }
            public string DocumentTypeName { get; set; }
            public string Filter { get; set; }
            public string Name { get; set; }
            public string Description { get; set; }
            public string Path { get; set; }
            /// <summary>
            /// LoadData sets this from DataFromTable for every row, so all rows of one load share
            /// the same value.
            /// </summary>
            public bool Owned { get; set; }
        }

        private readonly ObjectListView olvDocument = new ObjectListView();
        private readonly OLVColumn olvColOwned;
        /// <summary>
        /// Never null, because the ExcludedDocumentIDs setter replaces null with an empty list.
        /// </summary>
        private List<int> fExcludedDocumentIDs = new List<int>();

        public int TableLinkID { get; set; }
        public string TableName { get; set; }
        /// <summary>
        /// When false, LoadData lists every Document in the database and RemoveAll does nothing.
        /// </summary>
        public bool DataFromTable { get; set; }
        public bool IsIcamDoc { get; set; }
        public bool ShowOwnedColumn { get; set; } = true;
        public bool ShowCmsEditMenu { get; set; } = true;
        public AccessRightMenu MenuAccessRight { get; set; }

        public List<int> ExcludedDocumentIDs
        {
            get { return fExcludedDocumentIDs; }
            set { fExcludedDocumentIDs = value ?? new List<int>(); }
        }

        /// <summary>
        /// Dossier des documents copiés : &lt;DOCUMENTSPATH&gt;\Document ; un document y est nommé par son ID et son extension.
        /// </summary>
        public static string DocumentPath
        {
            // With DOCUMENTSPATH "D:\Docs" this gives "D:\Docs\Document". A blank setting gives an
            // empty string, so combined file names become relative to the current directory.
            get { var path = Globals.DocumentsPath; return String.IsNullOrWhiteSpace(path) ? string.Empty : System.IO.Path.Combine(path, "Document"); }
        }

        internal IList<ModelDocument> Documents
        {
            // Builds a new list on each read, so changing it does not change the grid.
            get { return olvDocument.Objects == null ? new List<ModelDocument>() : olvDocument.Objects.Cast<ModelDocument>().ToList(); }
        }

        public CtlDocumentList()
        {
            olvDocument.Dock = DockStyle.Fill;
            olvDocument.FullRowSelect = true;
            olvDocument.View = View.Details;
            olvDocument.AllColumns.Add(new OLVColumn { AspectName = "DocumentTypeName", Text = "DocumentTypeName", Width = 120 });
            olvDocument.AllColumns.Add(new OLVColumn { AspectName = "Name", Text = "Name", Width = 150 });
            olvDocument.AllColumns.Add(new OLVColumn { AspectName = "Description", Text = "Description", Width = 200 });
            olvDocument.AllColumns.Add(new OLVColumn { AspectName = "Path", Text = "Path", Width = 200 });
            olvColOwned = new OLVColumn { AspectName = "Owned", Text = "Owned" };
            olvDocument.AllColumns.Add(olvColOwned);
            olvDocument.DoubleClick += (s, e) => { if (MenuAccessRight != AccessRightMenu.NONE) ObjectPreview(olvDocument.SelectedObject as ModelDocument); };
            this.Controls.Add(olvDocument);
        }

        public void LoadData()
        {
            if (DataFromTable && string.IsNullOrEmpty(TableName))
            {
                throw new ArgumentException("TableName cannot be empty when DataFromTable is true");
            }
            // RebuildColumns is what applies the IsVisible change to the displayed columns.
            olvColOwned.IsVisible = ShowOwnedColumn;
            olvDocument.RebuildColumns();
            var entities = Globals.DbConnector.DbEntities;
            IQueryable<Document> query = entities.Document;
            if (DataFromTable)
            {
                // Joins through the link table, so only documents linked to this exact TableName
                // and TableLinkID pair remain.
                query = entities.Document_TableLink.Where(dt => dt.TableName == TableName && dt.TableLinkID == TableLinkID).Select(dt => dt.Document);
            }
            var docs = query.Select(d => new ModelDocument { DocumentID = d.DocumentID, DocumentTypeName = d.DocumentType.DocumentTypeName, Filter = d.DocumentType.Filter, Name = d.DocumentName, Description = d.Description, Path = d.PathFileName }).ToList();
            docs.ForEach(d => d.Owned = DataFromTable);
            // The exclusion filter and name sort run in memory, after the query has been
            // materialised.
            olvDocument.SetObjects(docs.Where(d => !fExcludedDocumentIDs.Contains(d.DocumentID)).OrderBy(d => d.Name).ToList());
        }

        /// <summary>
        /// Retire tous les documents de l'enregistrement : le lien seul si le document sert ailleurs,
        /// sinon le document et son fichier copié.
        /// </summary>
        public void RemoveAll()
        {
            // A negative TableLinkID is refused, but 0 still goes on to query links.
            if (!DataFromTable || TableLinkID < 0) return;
            var entities = Globals.DbConnector.DbEntities;
            var links = entities.Document_TableLink.Where(dt => dt.TableName == TableName && dt.TableLinkID == TableLinkID).ToList();
            foreach (Document_TableLink link in links)
            {
                int documentID = link.DocumentID;
                // A document linked to this record and to one other gives a count of 2, so only
                // this link is deleted and the document stays.
                if (entities.Document_TableLink.Count(dt => dt.DocumentID == documentID) > 1)
                {
                    Globals.DbManager.DeleteObject(link);
                    continue;
                }
                Document doc = entities.Document.FirstOrDefault(d => d.DocumentID == documentID);
                if (doc == null) continue;
                // With ID 42 and PathFileName "scan.pdf", this gives "<DocumentPath>\42.pdf".
                string fileName = System.IO.Path.Combine(DocumentPath, documentID + System.IO.Path.GetExtension(doc.PathFileName));
                Globals.DbManager.DeleteObject(link);
                // The file is deleted only when the document row was deleted. A PathFileName with
                // a backslash names a file outside DocumentPath, and that file is never deleted.
                if (Globals.DbManager.DeleteObject(doc) && !doc.PathFileName.Contains("\\") && File.Exists(fileName))
                {
                    File.Delete(fileName);
                }
            }
            // Empties the grid directly instead of calling LoadData again.
            olvDocument.SetObjects(new List<ModelDocument>());
        }

        private void ObjectPreview(ModelDocument doc)
        {
            if (doc == null) return;
            // Un chemin complet (avec "\") est ouvert tel quel ; sinon le fichier copié est dans DocumentPath.
            IsIcamDoc = doc.Path.Contains("\\");
            // Overwrites IsIcamDoc on every preview, so a value set by the caller does not survive
            // a preview.
            string fileName = IsIcamDoc ? doc.Path : System.IO.Path.Combine(DocumentPath, doc.DocumentID + System.IO.Path.GetExtension(doc.Path));
            Preview preview = new PreviewSchema(new FormDisplaySchema { Height = 600, Width = 400, Text = doc.Name }, "pnlPreview");
            // A return of -1 means the file could not be shown. The full file name is then logged
            // and shown in a warning.
            if (Globals.ViewDocumentWithFullPath(fileName, preview, doc.Filter) == -1)
            {
                Globals.LogSystem.WriteLog("[CtlDocumentList.Preview] Error during Preview, Cannot access file :: " + fileName, true);
                MessageBox.Show(Globals.Lang.GetMsg("msg_55a", doc.Name) + "\n\n" + Globals.Lang.GetMsg("msg_55b", fileName),
                                Globals.Lang.GetMsg("msg_54"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }
    }
}
