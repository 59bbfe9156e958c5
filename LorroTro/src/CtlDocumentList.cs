/*
 * Shows database documents in an ObjectListView and lets the user add, modify, delete and preview
 * them from a context menu. The host sets TableName, TableLinkID, DataFromTable, linked items and
 * exclusions before the control loads. The Load handler then calls LoadData, which queries the
 * entities, builds ModelDocument rows, sorts them and reapplies the saved column layout. Each menu
 * action first checks that the document folder exists, then opens a detail dialog, deletes rows
 * and files, or opens a preview, and reloads the list after an OK dialog or a successful deletion.
 * The column layout is saved as a user parameter when focus leaves the control.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.Objects;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using BrightIdeasSoftware;
using brideRia;
using LorroTro.Enumerations;

namespace LorroTro
{
    public class CtlDocumentList : UserControl
    {
        private System.ComponentModel.IContainer components = null;
        private BrightIdeasSoftware.ObjectListView OlvDocument;
        private BrightIdeasSoftware.OLVColumn OlvColName;
        private BrightIdeasSoftware.OLVColumn OlvColDescription;
        private BrightIdeasSoftware.OLVColumn OlvColPath;
        private BrightIdeasSoftware.OLVColumn OlvColDocumentTypeName;
        private BrightIdeasSoftware.OLVColumn OlvColOwned;
        private ContextMenuStrip CmsDocument;
        private ToolStripMenuItem MnuDocumentAddCopy;
        private ToolStripMenuItem MnuDocumentModify;
        private ToolStripMenuItem MnuDocumentDelete;
        private ToolStripSeparator MnuDocumentSeparator;
        private ToolStripMenuItem MnuDocumentPreview;
        private ToolStripMenuItem MnuDocumentAddLink;
        private ImageList ImlPicture;
        /// <summary>
        /// Key of the user parameter that stores the list's column layout. Every instance of this
        /// control reads and writes the same key.
        /// </summary>
        private const string CONTROL_PARAM_NAME = "CTLDOCUMENTLIST_STATE";
        /// <summary>
        /// Maps each TreeType value to its translated name. It is filled once, on the first Load
        /// outside the designer.
        /// </summary>
        private Dictionary<int, string> dTreeNodeType = new Dictionary<int, string>();
        /// <summary>
        /// Document IDs to hide from the list when DataFromTable is false. In either mode, these
        /// rows cannot stay selected.
        /// </summary>
        private List<int> fExcludedDocumentIDs;
        /// <summary>
        /// Extra table name to link ID pairs whose documents are added as not owned. They only take
        /// effect on the next LoadData.
        /// </summary>
        private Dictionary<string, int> linkedItems = new Dictionary<string, int>();

        /// <summary>
        /// Together with TableName, this picks the Document_TableLink rows that count as owned. New
        /// documents are linked to this pair, and deletes remove this pair's link.
        /// </summary>
        public int TableLinkID { get; set; }
        public string TableName { get; set; }
        public bool DataFromTable { get; set; }
        /// <summary>
        /// Decides which menu items are enabled and whether a double-click previews. DEFAULT gates
        /// editing on Owned alone. ALL also requires Owned. ONLY_PREVIEW allows just preview, and
        /// NONE allows nothing.
        /// </summary>
        public AccessRightMenu MenuAccessRight { get; set; }
        private bool _showOwnedColumn = true;

        /// <summary>
        /// Read only in the Load handler, so changing it after the control has loaded has no
        /// effect.
        /// </summary>
        public bool ShowOwnedColumn
        {
            get { return _showOwnedColumn; }
            set { _showOwnedColumn = value; }
        }

        private bool _ShowCmsEditMenu = true;
        /// <summary>
        /// Read only in the Load handler to show or hide the add, modify and delete items and the
        /// separator.
        /// </summary>
        public bool ShowCmsEditMenu { get { return _ShowCmsEditMenu; } set { _ShowCmsEditMenu = value; } }

        public static string DocumentPath
        {
            // If the configured root is blank, this is an empty string, so the existence check
            // fails and the "not defined" message is shown. A root of "C:\Data" gives
            // "C:\Data\Document". A relative root is made absolute from the working folder: the files
            // are joined to it with '\', which Mono maps only in absolute paths.
            get { var path = Globals.DocumentsPath; ; return String.IsNullOrWhiteSpace(path) ? string.Empty : Path.Combine(Path.GetFullPath(path), "Document"); }
        }

        /// <summary>
        /// In table mode this list does not filter the query. It only blocks selection in
        /// OlvDocument_SelectionChanged.
        /// </summary>
        public List<int> ExcludedDocumentIDs
        {
            get { return fExcludedDocumentIDs; }
            set { fExcludedDocumentIDs = value; }
        }

        public enum AccessRightMenu
        {
            DEFAULT,
            NONE,
            ONLY_PREVIEW,
            ALL
        }

        /// <summary>
        /// Set by ObjectPreview from the last previewed document's stored path. While it is true,
        /// the next menu opening disables add copy, delete, modify and preview.
        /// </summary>
        public bool IsIcamDoc;

        private List<ModelDocument> fSelectedDocuments;

        /// <summary>
        /// Hidden from the designer because it holds runtime rows. Every selection change replaces
        /// it with a new list.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public List<ModelDocument> SelectedDocuments
        {
            get { return fSelectedDocuments; }
            set { fSelectedDocuments = value; }
        }

        public CtlDocumentList()
        {
            InitializeComponent();
            fSelectedDocuments = new List<ModelDocument>();
            fExcludedDocumentIDs = new List<int>();
        }

        /// <summary>
        /// Row object for the list view. Owned is true for documents linked directly to TableName
        /// and TableLinkID. It is false for linked items and for every row in the all-documents
        /// mode.
        /// </summary>
        public class ModelDocument
        {
            public int DocumentTypeID { get; set; }
            public string DocumentTypeName { get; set; }
            public int DocumentID { get; set; }
            public string Name { get; set; }
            public string Description { get; set; }
            public string Path { get; set; }
            public bool Owned { get; set; }
        }

        /// <summary>
        /// Enables items from the access mode and the selected row. With no selection, modify,
        /// delete and preview are always disabled. In DEFAULT mode add copy is left unchanged, and
        /// add link is not touched in any case.
        /// </summary>
        private void CmsDocument_Opening(object sender, CancelEventArgs e)
        {
            if(IsIcamDoc) {
                MnuDocumentAddCopy.Enabled = false;
                MnuDocumentDelete.Enabled = false;
                MnuDocumentModify.Enabled = false;
                MnuDocumentPreview.Enabled = false;
                return;
            }
            if(OlvDocument.SelectedObject != null)
            {
                if (MenuAccessRight == AccessRightMenu.DEFAULT)
                {
                    this.MnuDocumentDelete.Enabled = ((ModelDocument)OlvDocument.SelectedObject).Owned;
                    this.MnuDocumentModify.Enabled = ((ModelDocument)OlvDocument.SelectedObject).Owned;
                    this.MnuDocumentPreview.Enabled = true;
                }
                else
                {
                    // Outside DEFAULT mode, editing needs both an owned row and ALL. For example,
                    // ONLY_PREVIEW on an owned row enables just preview.
                    this.MnuDocumentAddCopy.Enabled = ((ModelDocument)OlvDocument.SelectedObject).Owned && MenuAccessRight == AccessRightMenu.ALL;
                    this.MnuDocumentDelete.Enabled = ((ModelDocument)OlvDocument.SelectedObject).Owned && MenuAccessRight == AccessRightMenu.ALL;
                    this.MnuDocumentModify.Enabled = ((ModelDocument)OlvDocument.SelectedObject).Owned && MenuAccessRight == AccessRightMenu.ALL;
                    this.MnuDocumentPreview.Enabled = MenuAccessRight == AccessRightMenu.ALL || MenuAccessRight == AccessRightMenu.ONLY_PREVIEW;
                }
            }
            else
            {
                if (MenuAccessRight == AccessRightMenu.DEFAULT)
                {
                    this.MnuDocumentDelete.Enabled = false;
                    this.MnuDocumentModify.Enabled = false;
                    this.MnuDocumentPreview.Enabled = false;
                }
                else
                {
                    this.MnuDocumentAddCopy.Enabled = MenuAccessRight == AccessRightMenu.ALL;
                    this.MnuDocumentDelete.Enabled = false;
                    this.MnuDocumentModify.Enabled = false;
                    this.MnuDocumentPreview.Enabled = false;
                }
            }
        }

        /// <summary>
        /// Saves the column layout every time focus leaves. The designer wires this handler to both
        /// the control's and the list's Leave event.
        /// </summary>
        private void CtlDocumentList_Leave(object sender, EventArgs e)
        {
            this.SaveState();
        }

        private void CtlDocumentList_Load(object sender, EventArgs e)
        {
            ImlPicture.ColorDepth = ColorDepth.Depth32Bit;
            ImlPicture.ImageSize = new System.Drawing.Size(32, 32);
            // Uses the document ID as the image key for the name column, so an icon only shows if
            // ImlPicture holds an image under that ID.
            OlvColName.ImageGetter = delegate(object row)
            {
                ModelDocument doc = (ModelDocument)row;
                return doc.DocumentID.ToString();
            };
            // Skipped in the designer because LoadData and Translate need Globals and the
            // database.
            if (!this.DesignMode)
            {
                if (this.dTreeNodeType.Count == 0)
                {
                    foreach (TreeType objTreeType in System.Enum.GetValues(typeof(TreeType)).Cast<TreeType>())
                    {
                        // The resource key is "TreeType" followed by the member name. For a member
                        // named X, the key is "TreeTypeX".
                        this.dTreeNodeType.Add((int)objTreeType, Globals.Lang.GetMsg(string.Format("TreeType{0}", System.Enum.GetName(typeof(TreeType), objTreeType))));
                    }
                }
                if (!_showOwnedColumn)
                {
                    this.OlvColOwned.IsVisible = false;
                    // Hiding a column only takes effect after the columns are rebuilt.
                    OlvDocument.RebuildColumns();
                }
                MnuDocumentAddLink.Visible = _ShowCmsEditMenu;
                MnuDocumentAddCopy.Visible = _ShowCmsEditMenu;
                MnuDocumentModify.Visible = _ShowCmsEditMenu;
                MnuDocumentDelete.Visible = _ShowCmsEditMenu;
                MnuDocumentSeparator.Visible = _ShowCmsEditMenu;
                this.LoadData();
                this.Translate();
            }
        }

        /// <summary>
        /// Every menu action goes through the same folder check. Without the document folder, no
        /// dialog or file operation starts.
        /// </summary>
        private void MnuDocumentAddCopy_Click(object sender, EventArgs e)
        {
            if (IsDocumentPathExists())
                this.ObjectAdd(false);
            else
                ShowErrorMsg();
        }

        private void MnuDocumentAddLink_Click(object sender, EventArgs e)
        {
            if (IsDocumentPathExists())
                this.ObjectAdd(true);
            else
                ShowErrorMsg();
        }

        private void MnuDocumentDelete_Click(object sender, EventArgs e)
        {
            if (IsDocumentPathExists())
                this.ObjectDelete();
            else
                ShowErrorMsg();
        }

        private void MnuDocumentModify_Click(object sender, EventArgs e)
        {
            if (IsDocumentPathExists())
                this.ObjectModify();
            else
                ShowErrorMsg();
        }

        private void MnuDocumentPreview_Click(object sender, EventArgs e)
        {
            if (IsDocumentPathExists())
                this.ObjectPreview();
            else
                ShowErrorMsg();
        }

        /// <summary>
        /// Directory.Exists returns false for an empty or blank path, so an undefined root also
        /// fails here.
        /// </summary>
        bool IsDocumentPathExists()
        {
            return Directory.Exists(DocumentPath);
        }

        /// <summary>
        /// Picks one of three messages by checking the path again. A blank path means not defined.
        /// A missing folder gets the "no exist" message with the path. A folder that exists on this
        /// second check gets the access message.
        /// </summary>
        void ShowErrorMsg()
        {
            string path = CtlDocumentList.DocumentPath;
            string caption = Globals.Lang.GetMsg("CtlDocumentList_Error_Title");
            string error;
            if (string.IsNullOrWhiteSpace(path))
                error = Globals.Lang.GetMsg("CtlDocumentList_Error_DocumentPathNotDefined");
            else if (!Directory.Exists(path))
                error = Globals.Lang.GetMsg("CtlDocumentList_Error_DocumentPathNoExist", path);
            else
                error = Globals.Lang.GetMsg("CtlDocumentList_Error_DocumentPathNotAccess", path);
            MessageBox.Show(this, error, caption, MessageBoxButtons.OK, MessageBoxIcon.Error);

        }

        private void OlvDocument_BeforeSorting(object sender, BrightIdeasSoftware.BeforeSortingEventArgs e)
        {

        }

        /// <summary>
        /// A double-click previews in DEFAULT, ALL and ONLY_PREVIEW. In NONE it does nothing.
        /// </summary>
        private void OlvDocument_DoubleClick(object sender, EventArgs e)
        {
            if (MenuAccessRight == AccessRightMenu.DEFAULT)
            {
                this.ObjectPreview();
            }
            else if (MenuAccessRight == AccessRightMenu.ALL || MenuAccessRight == AccessRightMenu.ONLY_PREVIEW)
            {
                this.ObjectPreview();
            }
        }

        private void OlvDocument_ItemCheck(object sender, ItemCheckEventArgs e)
        {
            // The row checkbox only displays Owned and cannot change it.
            e.NewValue = e.CurrentValue;
        }

        /// <summary>
        /// Deselects every selected row whose ID is in the excluded list, then copies what stays
        /// selected into SelectedDocuments. So excluded documents never reach the host through the
        /// selection.
        /// </summary>
        private void OlvDocument_SelectionChanged(object sender, EventArgs e)
        {
            if (OlvDocument.SelectedIndices.Count > 0)
            {
                for (int i = 0; i < OlvDocument.SelectedIndices.Count; i++)
                {
                    ModelDocument hDocument;
                    ListViewItem item;
                    item = OlvDocument.Items[OlvDocument.SelectedIndices[i]];
                    hDocument = (ModelDocument)((BrightIdeasSoftware.OLVListItem)item).RowObject;
                    if ((from id in fExcludedDocumentIDs
                         where id == hDocument.DocumentID
                         select id).Count() > 0)
                    {
                        this.OlvDocument.Items[this.OlvDocument.SelectedIndices[i]].Selected = false;

                    }
                }
            }
            this.SelectedDocuments = OlvDocument.SelectedObjects.Cast<ModelDocument>().ToList();
        }

        /// <summary>
        /// Only the first ID for a table name is kept. A second call with the same key and a
        /// different ID is ignored.
        /// </summary>
        public void AddLinkedItem(string key, int id)
        {
            if (!linkedItems.ContainsKey(key))
            {
                linkedItems.Add(key, id);
            }
        }

        /// <summary>
        /// The ArgumentException is thrown before the try block, so it reaches the caller instead
        /// of being shown in a message box.
        /// </summary>
        public void LoadData()
        {
            if (DataFromTable && string.IsNullOrEmpty(TableName))
            {
                throw new ArgumentException("TableName cannot be empty when DataFromTable is true");
            }
            try
            {

                // Table mode: owned documents for this record come first, then the documents of
                // every linked item. A document linked both ways appears once for each match.
                if (DataFromTable)
                {
                    var docs = (from dt in Globals.MmsConnector.MmsEntities.Document_TableLink
                                join d in Globals.MmsConnector.MmsEntities.Document on dt.DocumentID equals d.DocumentID
                                where
                                    dt.TableName == TableName && dt.TableLinkID == TableLinkID
                                select new ModelDocument { DocumentTypeID = d.DocumentType.DocumentTypeID, DocumentTypeName = d.DocumentType.DocumentTypeName, DocumentID = d.DocumentID, Name = d.DocumentName, Description = d.Description, Path = d.PathFileName, Owned = true }).ToList();

                    // Each linked pair runs its own query. Its rows are marked not owned, so the
                    // menu blocks editing them.
                    foreach (var linkedItem in linkedItems)
                    {
                        string key = linkedItem.Key;
                        int id = linkedItem.Value;
                        var linkeddocs = (from dt in Globals.MmsConnector.MmsEntities.Document_TableLink
                                          join d in Globals.MmsConnector.MmsEntities.Document on dt.DocumentID equals d.DocumentID
                                          where
                                              dt.TableName == key && dt.TableLinkID == id
                                          select new ModelDocument { DocumentTypeID = d.DocumentType.DocumentTypeID, DocumentTypeName = d.DocumentType.DocumentTypeName, DocumentID = d.DocumentID, Name = d.DocumentName, Description = d.Description, Path = d.PathFileName, Owned = false }).ToList();
                        docs.AddRange(linkeddocs);
                    }
                    // Set data
                    OlvDocument.SetObjects(docs);
                }
                else
                {
                    //Get all items
                    var docs = (from d in Globals.MmsConnector.MmsEntities.Document
                                select new ModelDocument { DocumentTypeID = d.DocumentType.DocumentTypeID, DocumentTypeName = d.DocumentType.DocumentTypeName, DocumentID = d.DocumentID, Name = d.DocumentName, Description = d.Description, Path = d.PathFileName }).ToList();
                    
                    //Excludes docs
                    if (this.fExcludedDocumentIDs.Count > 0)
                    {
                        // Filtering happens in memory, after all documents have been loaded.
                        docs = (from d in docs
                                where !fExcludedDocumentIDs.Contains(d.DocumentID)
                                select d).ToList();
                    }
                    // set data
                    OlvDocument.SetObjects(docs);

                }
                // sort column
                OlvDocument.Sort(this.OlvDocument.GetColumn("Name"), SortOrder.Ascending);
                // The last Sort sets the final order, by Owned ascending, so not-owned rows
                // (false) come before owned ones.
                OlvDocument.Sort(OlvDocument.GetColumn("Owned"), SortOrder.Ascending);
                // The saved layout is applied after sorting, so a stored sort replaces the one set
                // above.
                this.RestoreState();
            }
            catch (Exception ex)
            {
                // Shows the inner exception's message when there is one, since that usually holds
                // the database error text.
                MessageBox.Show(ex.InnerException != null ? ex.InnerException.Message : ex.Message);
            }
        }

        /// <summary>
        /// Passes the table context and whether to add a link or a copy to the detail dialog. The
        /// list is reloaded only when the dialog returns OK.
        /// </summary>
        private void ObjectAdd(bool isLink)
        {
            FormDocumentDetail frmDocumentDetail = new FormDocumentDetail();
            frmDocumentDetail.TableLinkID = TableLinkID;
            frmDocumentDetail.TableName = TableName;
            frmDocumentDetail.DataFromTable = DataFromTable;
            frmDocumentDetail.IsLink = isLink;
            if (System.Windows.Forms.DialogResult.OK.Equals(frmDocumentDetail.ShowDialog(this)))
            {
                LoadData();
            }
        }

        /// <summary>
        /// Asks for confirmation with No as the default button. One row shows its name and path.
        /// Several rows show one "name (path)" line each.
        /// </summary>
        private void ObjectDelete()
        {
            string sMessage = string.Empty; 

            if (OlvDocument.SelectedObjects.Count > 0)
            {
                try
                {
                    if (OlvDocument.SelectedObjects.Count == 1)
                    {
                        sMessage = Globals.Lang.GetMsg("CtlDocumentListDeleteItem", ((ModelDocument)OlvDocument.SelectedObjects[0]).Name, ((ModelDocument)OlvDocument.SelectedObjects[0]).Path);
                    }
                    else
                    {
                        string[] sItems = (from item in OlvDocument.SelectedObjects.Cast<ModelDocument>()
                                           select item.Name + " (" + item.Path + ")").ToArray();
                        sMessage = Globals.Lang.GetMsg("CtlDocumentListDeleteItems", Environment.NewLine + string.Join(Environment.NewLine, sItems));
                    }
                    if (System.Windows.Forms.DialogResult.Yes.Equals(System.Windows.Forms.MessageBox.Show(this, sMessage, Globals.Lang.GetMsg("question"), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)))
                    {
                        // The selection is copied into a new list before deleting, because
                        // LoadData replaces the list's objects.
                        List<ModelDocument> docModelList = new List<ModelDocument>(OlvDocument.SelectedObjects.Count);
                        bool bRefreshData = false;
                        foreach (ModelDocument item in OlvDocument.SelectedObjects)
                        {
                            docModelList.Add(item);
                        }
                        // Reloads if at least one document or link was removed.
                        bRefreshData = ObjectsDelete(docModelList);
                        if (bRefreshData)
                        {
                            LoadData();
                        }
                    }
                }
                catch (Exception ex)
                {
                    System.Windows.Forms.MessageBox.Show(this, ex.Message, "Error in CtlDocumentList.ObjectDelete", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                }
            }
        }

        /// <summary>
        /// Returns true if any link or document row was deleted. For each document it loads all of
        /// its link rows, the document row and this record's link.
        /// </summary>
        private bool ObjectsDelete(List<ModelDocument> modelDocumentList)
        {
            bool bResult = false;
            foreach (ModelDocument item in modelDocumentList)
            {
                int documentID = item.DocumentID;
                var docLinkItems = (from dt in Globals.MmsConnector.MmsEntities.Document_TableLink
                                    where dt.DocumentID == documentID
                                    select dt).ToList();
                Document doc = (from item1 in Globals.MmsConnector.MmsEntities.Document
                                where item1.DocumentID == documentID
                                select item1).FirstOrDefault();

                Document_TableLink docLink = (from item2 in docLinkItems
                                              where item2.TableName == this.TableName && item2.TableLinkID == this.TableLinkID
                                              select item2).FirstOrDefault();

                // When the document is linked to more than one record, only this record's link row
                // is removed and the document and its file stay. Otherwise the link row is deleted,
                // then the document row, and then its file.
                if (docLinkItems.Count > 1)
                {
                    if (Globals.DbManager.DeleteObject( docLink))
                    {
                        bResult = true;
                    }
                }
                else
                {
                    // The stored file is named by the document ID plus the extension of the saved
                    // name. For DocumentPath "C:\Data\Document", ID 42 and "plan.pdf", this gives
                    // "C:\Data\Document\42.pdf".
                    string sFileName = string.Format(@"{0}\{1}{2}", DocumentPath, documentID.ToString(), System.IO.Path.GetExtension(doc.PathFileName));
                    Globals.DbManager.DeleteObject(docLink);
                    // The file is only touched after the database row is deleted. A failed row
                    // delete leaves the file on disk.
                    if (Globals.DbManager.DeleteObject(doc))
                    {
                        if (System.IO.File.Exists(sFileName))
                        {
                            try
                            {
                                System.IO.File.Delete(sFileName);
                            }
                            catch (Exception ex)
                            {
                                System.Windows.Forms.MessageBox.Show(this, string.Format("ObjectDelete: {0}", ex.InnerException != null ? ex.InnerException.Message : ex.Message), Globals.Lang.GetMsg("error"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                            }
                        }
                        else
                        {
                            System.Windows.Forms.MessageBox.Show(this, string.Format("File {0} does not exists.", sFileName), Globals.Lang.GetMsg("error"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                        }

                        // Counts as success even when the file was missing or could not be
                        // deleted, since the database row is already gone.
                        bResult = true;
                    }
                }
            }
            return bResult;
        }

        /// <summary>
        /// Loads the current entity from the database instead of the row model and gives it to the
        /// dialog with the table context. The list reloads on OK.
        /// </summary>
        private void ObjectModify()
        {
            if (OlvDocument.SelectedObject != null)
            {
                int id = ((ModelDocument)OlvDocument.SelectedObject).DocumentID;
                var doc = (from d in Globals.MmsConnector.MmsEntities.Document
                           where d.DocumentID == id
                           select d).FirstOrDefault();

                FormDocumentDetail frmDocumentDetail = new FormDocumentDetail();
                frmDocumentDetail.ActDocument = doc;
                frmDocumentDetail.TableLinkID = TableLinkID;
                frmDocumentDetail.TableName = TableName;
                if (System.Windows.Forms.DialogResult.OK.Equals(frmDocumentDetail.ShowDialog(this)))
                {
                    LoadData();
                }
            }
        }

        /// <summary>
        /// A stored path containing a backslash is used as-is. Other documents are read from the
        /// document folder as ID plus extension. For ID 7 and "report.docx", that is
        /// "&lt;DocumentPath&gt;\7.docx".
        /// </summary>
        private void ObjectPreview()
        {
            if (OlvDocument.SelectedObject != null)
            {
                int id = ((ModelDocument)OlvDocument.SelectedObject).DocumentID;
                // Includes DocumentType because its Filter is passed to the viewer below.
                var doc = (from d in Globals.MmsConnector.MmsEntities.Document.Include("DocumentType")
                           where d.DocumentID == id
                           select d).FirstOrDefault();

                // The extension comes from the row model's Path, which LoadData filled from the
                // same PathFileName column.
                string sExt = Path.GetExtension(((ModelDocument)OlvDocument.SelectedObject).Path);
                // This also updates the flag that CmsDocument_Opening checks the next time the
                // menu opens.
                IsIcamDoc = doc.PathFileName.Contains("\\");
                string sFilename;
                if(IsIcamDoc)
                {
                    sFilename = doc.PathFileName;
                }
                else
                {
                    sFilename = String.Format(@"{0}\{1}{2}", DocumentPath, id, sExt);
                }
                // The preview window is 600 by 400 and titled with the document name. The schema
                // names its panel "pnlPreview".
                Preview frmPreview = new PreviewSchema(new FormDisplaySchema
                                                           {
                                                               Height = 600,
                                                               Width = 400,
                                                               Text = doc.DocumentName
                                                           }, "pnlPreview"
                                                         );
                try
                {
                    int iRet;
                    if(IsIcamDoc)
                    {
                        iRet = Globals.ViewDocumentWithFullPath(sFilename, frmPreview, doc.DocumentType.Filter);
                    }
                    else
                    {
                        iRet = Globals.ViewDocument(sFilename, frmPreview, doc.DocumentType.Filter);
                    }
                    // A return of -1 means the file could not be opened. It is logged with the
                    // full file name, and the user gets a warning.
                    if (iRet == -1)
                    {
                        string sMessage = "[CtlDocumentList.ObjectPreview] Error during Preview, Cannot access file :: " + sFilename;
                        Globals.LogSystem.WriteLog(sMessage, true);
                        sMessage = Globals.Lang.GetMsg("msg_70a", doc.DocumentName) + "\n\n"
                                 + Globals.Lang.GetMsg("msg_70b", sFilename);
                        MessageBox.Show(sMessage, Globals.Lang.GetMsg("msg_54"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
                catch (Exception ex)
                {
                    // Other failures are logged and shown with the inner exception's message if
                    // present.
                    string sErrMsg = (ex.InnerException == null) ? ex.Message : ex.InnerException.Message;

                    string sMessage = "[CtlDocumentList.ObjectPreview] Error during Preview " + sErrMsg;
                    Globals.LogSystem.WriteLog(sMessage, true);
                    sMessage = Globals.Lang.GetMsg("msg_71a", doc.DocumentName) + "\n\n"
                             + Globals.Lang.GetMsg("msg_71b", sErrMsg);
                    MessageBox.Show(sMessage, Globals.Lang.GetMsg("msg_69"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// Loads the menu texts, column headers and list menu labels from the language resources.
        /// </summary>
        public void Translate()
        {
            MnuDocumentAddCopy.Text = Globals.Lang.GetMsg("CtlDocumentListDocumentAddCopy");
            MnuDocumentAddLink.Text = Globals.Lang.GetMsg("CtlDocumentListDocumentAddLink");
            MnuDocumentDelete.Text = Globals.Lang.GetMsg("CtlDocumentListDocumentDelete");
            MnuDocumentModify.Text = Globals.Lang.GetMsg("CtlDocumentListDocumentModify");
            MnuDocumentPreview.Text = Globals.Lang.GetMsg("CtlDocumentListDocumentPreview");
            OlvColDocumentTypeName.Text = Globals.Lang.GetMsg("CtlDocumentListOlvColDocumentTypeName");
            OlvColName.Text = Globals.Lang.GetMsg("CtlDocumentListOlvColName");
            OlvColDescription.Text = Globals.Lang.GetMsg("CtlDocumentListOlvColDescription");
            OlvColPath.Text = Globals.Lang.GetMsg("CtlDocumentListOlvColPath");
            OlvColOwned.Text = Globals.Lang.GetMsg("CtlDocumentListOlvColOwned");

            OlvDocument.MenuLabelColumns = Globals.Lang.GetMsg("MenuLabelColumns");
            OlvDocument.MenuLabelGroupBy = Globals.Lang.GetMsg("MenuLabelGroupBy");
            OlvDocument.MenuLabelLockGroupingOn = Globals.Lang.GetMsg("MenuLabelLockGroupingOn");
            OlvDocument.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
            OlvDocument.MenuLabelSortAscending = Globals.Lang.GetMsg("MenuLabelSortAscending");
            OlvDocument.MenuLabelSortDescending = Globals.Lang.GetMsg("MenuLabelSortDescending");
            OlvDocument.MenuLabelTurnOffGroups = Globals.Lang.GetMsg("MenuLabelTurnOffGroups");
            OlvDocument.MenuLabelUnlockGroupingOn = Globals.Lang.GetMsg("MenuLabelUnlockGroupingOn");
            OlvDocument.MenuLabelUnsort = Globals.Lang.GetMsg("MenuLabelUnsort");

            // These FilterMenuBuilder labels are static, so they change the filter menus of every
            // ObjectListView in the process.
            BrightIdeasSoftware.FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            BrightIdeasSoftware.FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            BrightIdeasSoftware.FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            BrightIdeasSoftware.FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");
            OlvDocument.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
        }

        /// <summary>
        /// Save the state of the columns to be restored next time when the users opens this view
        /// </summary>
        private void SaveState()
        {
            try
            {
                // Stores the layout bytes as comma-separated decimals. For example, the bytes {1,
                // 255} become "1,255".
                Byte[] state = OlvDocument.SaveState();
                int iSize = state.Length;

                string[] serializeArray = new string[iSize];
                for (int i = 0; i < iSize; i++)
                {
                    serializeArray[i] = Convert.ToString(state[i]);
                }
                string sName = CtlDocumentList.CONTROL_PARAM_NAME;
                Globals.PluginParams.SetUserParam(sName, String.Join(",", serializeArray));
            }
            catch (Exception ex)
            {
                string sErrMsg = (ex.InnerException == null) ? ex.Message : ex.InnerException.Message;
                string sMessage = "Error during save state of view module " + CtlDocumentList.CONTROL_PARAM_NAME + " : " + sErrMsg;
                // A failed save is logged with the key and the error text. No message is shown.
                Globals.LogSystem.WriteLog(sMessage, true);
            }
        }

        /// <summary>
        /// Restore the state to the object list view
        /// </summary>
        private void RestoreState()
        {
            try
            {
                // The key is read upper-cased, while SaveState writes it unchanged. The constant
                // is already all upper case, so both use the same text.
                string sName = CtlDocumentList.CONTROL_PARAM_NAME.ToUpper();
                string sValue = Globals.PluginParams.GetUserParam(sName);
                if (sValue != null)
                {
                    // Reverses SaveState's format, so "1,255" becomes {1, 255}. An empty value or
                    // an item above 255 makes Byte.Parse throw, and the error is logged.
                    string[] sBytes = sValue.Split(',');
                    int iSize = sBytes.Length;

                    byte[] btState = new byte[iSize];
                    for (int i = 0; i < iSize; ++i)
                        btState[i] = Byte.Parse(sBytes[i]);
                    OlvDocument.RestoreState(btState);

                    // Rebuilds the columns so restored widths, order and visibility are shown.
                    OlvDocument.RebuildColumns();
                }
            }
            catch (Exception ex)
            {
                string sErrMsg = (ex.InnerException == null) ? ex.Message : ex.InnerException.Message;
                string sMessage = "Error during restore state of view module " + CtlDocumentList.CONTROL_PARAM_NAME + " : " + sErrMsg;
                Globals.LogSystem.WriteLog(sMessage, true);
            }
        }

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Frees the container that owns the context menu and image list, then the base
            // control.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.OlvDocument = new BrightIdeasSoftware.ObjectListView();
            this.OlvColDocumentTypeName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDescription = new BrightIdeasSoftware.OLVColumn();
            this.OlvColPath = new BrightIdeasSoftware.OLVColumn();
            this.OlvColOwned = new BrightIdeasSoftware.OLVColumn();
            this.CmsDocument = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.MnuDocumentAddCopy = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuDocumentAddLink = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuDocumentModify = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuDocumentDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.MnuDocumentSeparator = new System.Windows.Forms.ToolStripSeparator();
            this.MnuDocumentPreview = new System.Windows.Forms.ToolStripMenuItem();
            this.ImlPicture = new System.Windows.Forms.ImageList(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.OlvDocument)).BeginInit();
            this.CmsDocument.SuspendLayout();
            this.SuspendLayout();
            // 
            // OlvDocument
            // 
            this.OlvDocument.AllColumns.Add(this.OlvColDocumentTypeName);
            this.OlvDocument.AllColumns.Add(this.OlvColName);
            this.OlvDocument.AllColumns.Add(this.OlvColDescription);
            this.OlvDocument.AllColumns.Add(this.OlvColPath);
            this.OlvDocument.AllColumns.Add(this.OlvColOwned);
            this.OlvDocument.CellEditUseWholeCell = false;
            this.OlvDocument.CheckedAspectName = "Owned";
            this.OlvDocument.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColDocumentTypeName,
            this.OlvColName,
            this.OlvColDescription,
            this.OlvColPath,
            this.OlvColOwned});
            this.OlvDocument.ContextMenuStrip = this.CmsDocument;
            this.OlvDocument.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvDocument.Dock = System.Windows.Forms.DockStyle.Fill;
            this.OlvDocument.FullRowSelect = true;
            this.OlvDocument.Location = new System.Drawing.Point(0, 0);
            this.OlvDocument.Name = "OlvDocument";
            this.OlvDocument.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog;
            this.OlvDocument.ShowCommandMenuOnRightClick = true;
            this.OlvDocument.ShowGroups = false;
            this.OlvDocument.ShowImagesOnSubItems = true;
            this.OlvDocument.Size = new System.Drawing.Size(860, 500);
            this.OlvDocument.SmallImageList = this.ImlPicture;
            this.OlvDocument.TabIndex = 0;
            this.OlvDocument.UseCompatibleStateImageBehavior = false;
            this.OlvDocument.UseFilterIndicator = true;
            this.OlvDocument.UseFiltering = true;
            this.OlvDocument.UseSubItemCheckBoxes = true;
            this.OlvDocument.View = System.Windows.Forms.View.Details;
            this.OlvDocument.BeforeSorting += new System.EventHandler<BrightIdeasSoftware.BeforeSortingEventArgs>(this.OlvDocument_BeforeSorting);
            this.OlvDocument.SelectionChanged += new System.EventHandler(this.OlvDocument_SelectionChanged);
            this.OlvDocument.ItemCheck += new System.Windows.Forms.ItemCheckEventHandler(this.OlvDocument_ItemCheck);
            this.OlvDocument.DoubleClick += new System.EventHandler(this.OlvDocument_DoubleClick);
            this.OlvDocument.Leave += new System.EventHandler(this.CtlDocumentList_Leave);
            // 
            // OlvColDocumentTypeName
            // 
            this.OlvColDocumentTypeName.AspectName = "DocumentTypeName";
            this.OlvColDocumentTypeName.Text = "DocumentTypeName";
            this.OlvColDocumentTypeName.Width = 120;
            // 
            // OlvColName
            // 
            this.OlvColName.AspectName = "Name";
            this.OlvColName.Groupable = false;
            this.OlvColName.Text = "Name";
            this.OlvColName.Width = 150;
            // 
            // OlvColDescription
            // 
            this.OlvColDescription.AspectName = "Description";
            this.OlvColDescription.Groupable = false;
            this.OlvColDescription.Text = "Description";
            this.OlvColDescription.Width = 200;
            // 
            // OlvColPath
            // 
            this.OlvColPath.AspectName = "Path";
            this.OlvColPath.Groupable = false;
            this.OlvColPath.Text = "Path";
            this.OlvColPath.Width = 200;
            // 
            // OlvColOwned
            // 
            this.OlvColOwned.AspectName = "Owned";
            this.OlvColOwned.CheckBoxes = true;
            this.OlvColOwned.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColOwned.IsEditable = false;
            this.OlvColOwned.Text = "Owned";
            this.OlvColOwned.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // CmsDocument
            // 
            this.CmsDocument.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuDocumentAddCopy,
            this.MnuDocumentAddLink,
            this.MnuDocumentModify,
            this.MnuDocumentDelete,
            this.MnuDocumentSeparator,
            this.MnuDocumentPreview});
            this.CmsDocument.Name = "CmsUserUserRole";
            this.CmsDocument.Size = new System.Drawing.Size(125, 120);
            this.CmsDocument.Opening += new System.ComponentModel.CancelEventHandler(this.CmsDocument_Opening);
            // 
            // MnuDocumentAddCopy
            // 
            this.MnuDocumentAddCopy.Name = "MnuDocumentAddCopy";
            this.MnuDocumentAddCopy.Size = new System.Drawing.Size(124, 22);
            this.MnuDocumentAddCopy.Text = "AddCopy";
            this.MnuDocumentAddCopy.Click += new System.EventHandler(this.MnuDocumentAddCopy_Click);
            // 
            // MnuDocumentAddLink
            // 
            this.MnuDocumentAddLink.Name = "MnuDocumentAddLink";
            this.MnuDocumentAddLink.Size = new System.Drawing.Size(124, 22);
            this.MnuDocumentAddLink.Text = "AddLink";
            this.MnuDocumentAddLink.Click += new System.EventHandler(this.MnuDocumentAddLink_Click);
            // 
            // MnuDocumentModify
            // 
            this.MnuDocumentModify.Name = "MnuDocumentModify";
            this.MnuDocumentModify.Size = new System.Drawing.Size(124, 22);
            this.MnuDocumentModify.Text = "Modify";
            this.MnuDocumentModify.Click += new System.EventHandler(this.MnuDocumentModify_Click);
            // 
            // MnuDocumentDelete
            // 
            this.MnuDocumentDelete.Name = "MnuDocumentDelete";
            this.MnuDocumentDelete.Size = new System.Drawing.Size(124, 22);
            this.MnuDocumentDelete.Text = "Delete";
            this.MnuDocumentDelete.Click += new System.EventHandler(this.MnuDocumentDelete_Click);
            // 
            // MnuDocumentSeparator
            // 
            this.MnuDocumentSeparator.Name = "MnuDocumentSeparator";
            this.MnuDocumentSeparator.Size = new System.Drawing.Size(121, 6);
            // 
            // MnuDocumentPreview
            // 
            this.MnuDocumentPreview.Name = "MnuDocumentPreview";
            this.MnuDocumentPreview.Size = new System.Drawing.Size(124, 22);
            this.MnuDocumentPreview.Text = "Preview";
            this.MnuDocumentPreview.Click += new System.EventHandler(this.MnuDocumentPreview_Click);
            // 
            // ImlPicture
            // 
            this.ImlPicture.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.ImlPicture.ImageSize = new System.Drawing.Size(16, 16);
            this.ImlPicture.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // CtlDocumentList
            // 
            this.Controls.Add(this.OlvDocument);
            this.Name = "CtlDocumentList";
            this.Size = new System.Drawing.Size(860, 500);
            this.Load += new System.EventHandler(this.CtlDocumentList_Load);
            this.Leave += new System.EventHandler(this.CtlDocumentList_Leave);
            ((System.ComponentModel.ISupportInitialize)(this.OlvDocument)).EndInit();
            this.CmsDocument.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
