/*
 * Dialog that adds a single file, or every file in a chosen folder, as a document record, or edits
 * an existing record, and links documents to the record named by TableName and TableLinkID. On
 * load it fills the fields from ActDocument and fills the type list. Picking a type sets the
 * extension filter that the browse button uses. On OK, one of three paths runs: modify, add one
 * file, or add a folder. Each add creates the database record, places a copy or shortcut in the
 * shared document folder, and adds the link row. Any documents selected in the embedded list are
 * then linked. When a step fails, DialogResult is reset to None so the dialog stays open.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using brideRia;
using System.IO;
using IWshRuntimeLibrary;
using System.Data.Objects.DataClasses;
using System.Data.SqlClient;

namespace LorroTro
{
    public partial class FormDocumentDetail : Form
    {
        #region properties

        /// <summary>
        /// Document being edited; when null the dialog is in add mode and the existing-document
        /// list is shown.
        /// </summary>
        public brideRia.Document ActDocument { get; set; }
        public int TableLinkID { get; set; }
        public string TableName { get; set; }
        public bool DataFromTable { get; set; }
        /// <summary>
        /// When true, a shortcut (.lnk) pointing at the source is stored instead of a copy of the
        /// file.
        /// </summary>
        public bool IsLink { get; set; }

        /// <summary>
        /// Toggled by CbIsFolder_CheckedChanged; chooses between single-file and whole-folder mode
        /// in the browse, OK and enable logic.
        /// </summary>
        public bool isFolder;
        /// <summary>
        /// Folder chosen in folder mode; ObjectsAddFromPath enumerates its files.
        /// </summary>
        public string pathName;

        #endregion properties

        #region private members

        /// <summary>
        /// Comma-separated extension patterns of the selected document type, set by
        /// CmbDocumentType_SelectedIndexChanged and turned into an OpenFileDialog filter by
        /// BtnOpenFile_Click.
        /// </summary>
        private string documentFilter = string.Empty;

        #endregion private members

        #region contructors

        public FormDocumentDetail()
        {
            InitializeComponent();
            // Overrides the designer value of true, so the embedded list never shows its edit menu
            // in this dialog.
            ctlDocumentList1.ShowCmsEditMenu = false;
        }

        #endregion contructors

        #region events

        private void FormDocumentDetail_Load(object sender, EventArgs e)
        {
            int intDocumentTypeID = 0;

            // Fields are prefilled only for an existing document with a non-empty name; otherwise
            // the type ID stays 0 and the first type in the list is selected.
            if (ActDocument != null && !string.IsNullOrEmpty(ActDocument.DocumentName))
            {
                TxtDocumentPathName.Text = ActDocument.DocumentName;
                TxtDocumentName.Text = ActDocument.DocumentName;
                TxtDescription.Text = ActDocument.Description;
                TxtFilename.Text = ActDocument.PathFileName;
                intDocumentTypeID = ActDocument.DocumentType.DocumentTypeID;
            }
            
            if (!DesignMode)
            {
                // Setting SelectedIndex inside FillCmbDocumentType raises SelectedIndexChanged,
                // which loads documentFilter before the user can browse.
                FillCmbDocumentType(intDocumentTypeID);

                if (DataFromTable)
                {
                    // Documents already linked to this record are excluded, so the list offers
                    // only documents that are not yet linked.
                    ctlDocumentList1.ExcludedDocumentIDs = GetDocumentIDs();
                    ctlDocumentList1.LoadData();
                }

                // The picker for existing documents only makes sense when adding, so it is hidden
                // while editing.
                GpbExistingDocument.Visible = ActDocument == null;
                TxtDocumentName.Select();
                // Runs last so the localized texts replace the designer captions.
                Translate();
            }
        }

        private void BtnOk_Click(object sender, EventArgs e)
        {
            string returnErrorMessage = string.Empty;

            // BtnOk already carries DialogResult.OK, so the form closes unless a called method
            // sets DialogResult to None.
            if (ActDocument != null)
            {
                ObjectModify();
            }
            else if (!string.IsNullOrEmpty(TxtDocumentName.Text) && !string.IsNullOrEmpty(TxtDocumentPathName.Text)  && !isFolder)
            {
                ObjectAdd();              
            }
            else if (isFolder && !string.IsNullOrEmpty(pathName))
            {
                ObjectsAddFromPath();
            }

            // add selected document links
            if (ctlDocumentList1.SelectedDocuments != null && ctlDocumentList1.SelectedDocuments.Count > 0)
            {
                // Runs after whichever add or modify branch ran, whatever its outcome.
                ObjectLink();
            }
        }

        private void BtnOpenFile_Click(object sender, EventArgs e)
        {
            // Example: a filter of "*.pdf, *.doc" gives "PDF Files (*.pdf)|*.pdf|DOC Files
            // (*.doc)|*.doc" once the trailing pipe is trimmed. An empty filter yields an empty
            // string, which the dialog treats as no filter.
            string[] documentFilters = documentFilter.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
            string strFilter = string.Empty;
            var sb = new System.Text.StringBuilder();
            foreach (var item in documentFilters)
            {
                var extension = System.IO.Path.GetExtension(item.Trim());
                sb.Append(string.Format("{0} Files (*{1})|*{1}", extension.ToUpper(), extension.ToLower()));
                sb.Append("|");
            }

            strFilter = sb.ToString().TrimEnd("|".ToCharArray());
            
            if (isFolder)
            {
                using (var dialog = new FolderBrowserDialog())
                {
                    DialogResult result = dialog.ShowDialog();
                    
                    if (result == DialogResult.OK && !string.IsNullOrWhiteSpace(dialog.SelectedPath))
                    {   
                        pathName = dialog.SelectedPath;
                        // The path box is filled once for each file, always with the same value,
                        // so it stays empty for a folder with no top-level files, even though
                        // pathName is set.
                        foreach (string file in Directory.GetFiles(dialog.SelectedPath))
                        {
                            // Setting Text fires TxtName_TextChanged, which enables OK in folder
                            // mode.
                            TxtDocumentPathName.Text = pathName;
                        }
                    }
                }
            }
            else
            {
                openFileDlg.FileName = string.Empty;
                openFileDlg.Filter = strFilter; 

                if (openFileDlg.ShowDialog().Equals(DialogResult.OK))
                {
                    var strPathName = string.Empty;

                    // If the chosen path does not exist, the path box is cleared, and OK stays
                    // disabled through TxtName_TextChanged.
                    if (File.Exists(openFileDlg.FileName))
                    {
                        strPathName = openFileDlg.FileName;
                    }
                    else
                    {
                        strPathName = string.Empty;
                    }

                    TxtDocumentPathName.Text = strPathName;

                    // A name the user has already typed is kept; otherwise the file name minus its
                    // extension is used, e.g. "report" from "report.pdf".
                    if (string.IsNullOrEmpty(TxtDocumentName.Text))
                    {
                        TxtDocumentName.Text = Path.GetFileNameWithoutExtension(openFileDlg.SafeFileName);
                    }

                    // SafeFileName is the name and extension without the directory; ObjectAdd and
                    // ObjectModify store it as PathFileName.
                    TxtFilename.Text = openFileDlg.SafeFileName;
                }
            }
        }

        private void CmbDocumentType_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Combo items are StringIntKvp entries built in FillCmbDocumentType, whose Value is
            // the DocumentTypeID.
            int intDocumentTypeID = ((StringIntKvp)(CmbDocumentType.SelectedItem)).Pair.Value;
            DocumentType docType = Globals.MmsConnector.MmsEntities.DocumentType.Where(dt => dt.DocumentTypeID == intDocumentTypeID).OrderBy(x => x.DocumentTypeName).FirstOrDefault();
            this.documentFilter = docType.Filter;
        }

        /// <summary>
        /// Shared by the name and path boxes: folder mode needs only a path, because names come
        /// from the files.
        /// </summary>
        private void TxtName_TextChanged(object sender, EventArgs e)
        {   
            if (isFolder)
            {
                BtnOk.Enabled = !string.IsNullOrEmpty(TxtDocumentPathName.Text);
            }
            else
            {
                BtnOk.Enabled = !string.IsNullOrEmpty(TxtDocumentPathName.Text) && !string.IsNullOrEmpty(TxtDocumentName.Text);
            }
        }

        #endregion events

        #region methods

        private void FillCmbDocumentType(int docTypeIdToSelect)
        {
            CmbDocumentType.Items.Clear();
            var arrDocumentType = Globals.MmsConnector.MmsEntities.DocumentType.Select(dt => dt).OrderBy(x => x.DocumentTypeName).ToList();
            int idxToSelect = 0;
            foreach (DocumentType docType in arrDocumentType)
            {
                // The display text shows the name with its filter, e.g. "Pdf (*.pdf)", and the
                // type ID is kept as the value.
                var kvp = new StringIntKvp(new KeyValuePair<string, int>(string.Format("{0} ({1})", docType.DocumentTypeName, docType.Filter),
                    docType.DocumentTypeID));
                
                int idx = CmbDocumentType.Items.Add(kvp);
                if (docType.DocumentTypeID == docTypeIdToSelect)
                {
                    idxToSelect = idx;
                }
            }

            // An empty list needs index -1; index 0 would throw.
            if (CmbDocumentType.Items.Count == 0)
            {
                idxToSelect = -1;
            }

            CmbDocumentType.SelectedIndex = idxToSelect;
        }

        private List<int> GetDocumentIDs()
        {
            var returnValue = new List<int>();

            // Collects IDs of documents already linked to the current TableName and TableLinkID
            // pair.
            returnValue = Globals.MmsConnector.MmsEntities.Document_TableLink
                .Where(item => item.TableLinkID == TableLinkID && item.TableName == TableName).
                Select(item => item.DocumentID).ToList();
            
            return returnValue;
        }

        private bool ObjectAdd()
        {
            var blnReturn = false;
            int intDocumentID = 0;
            Document document = null;
            var document2Add = new Document();
            document2Add.DocumentName = TxtDocumentName.Text;
            document2Add.Description = TxtDescription.Text;

            // In link mode the stored name swaps the extension for ".lnk", e.g. "report.pdf"
            // becomes "report.lnk".
            document2Add.PathFileName = IsLink ? string.Format("{0}{1}", Path.GetFileNameWithoutExtension(TxtFilename.Text), ".lnk")
                : TxtFilename.Text;
            int intDocumentTypeID = ((StringIntKvp)(CmbDocumentType.SelectedItem)).Pair.Value;
            DocumentType documentType = Globals.MmsConnector.MmsEntities.DocumentType
                .Where(dt => dt.DocumentTypeID == intDocumentTypeID).FirstOrDefault();

            document2Add.DocumentType = documentType;

            var returnErrorMessage = string.Empty;
            
            // On success, the out string holds the new DocumentID rather than an error, so it is
            // parsed as an int.
            if (Globals.DbManager.AddObject(document2Add, out returnErrorMessage))
            {
                intDocumentID = int.Parse(returnErrorMessage);
                document = Globals.MmsConnector.MmsEntities.Document.Where(item => item.DocumentID == intDocumentID).FirstOrDefault();
            }
            else
            {
                DialogResult = DialogResult.None;
                return blnReturn;
            }

            if (intDocumentID > 0)
            {
                // then add the document to the server
                if (CopyFileOnServer(intDocumentID))
                {
                    // and finally the link
                    var tableLink = new Document_TableLink
                    {
                        DocumentID = intDocumentID,
                        TableLinkID = TableLinkID,
                        TableName = TableName,
                        Document = document,
                    };

                    if (Globals.DbManager.AddObject(tableLink))
                    {
                        blnReturn = true;
                    }
                    else
                    {
                        DialogResult = DialogResult.None;
                    }
                }
                else
                {
                    // Removes the new record again when no file could be placed, so no record is
                    // left without a file.
                    Globals.DbManager.DeleteObject(document);
                }
            }

            return blnReturn;
        }

        private bool ObjectsAddFromPath()
        {
            var blnReturn = false;
            int intDocumentID = 0;
            Document document = null;

            // Only the top level of the folder is read, without subfolders.
            foreach (string file in Directory.GetFiles(pathName))
            {
                var document2Add = new Document();
                document2Add.DocumentName = Path.GetFileNameWithoutExtension(file);
                document2Add.Description = "";

                // Unlike ObjectAdd, copy mode stores the full source path here, not just the file
                // name.
                document2Add.PathFileName = IsLink ? string.Format("{0}{1}", Path.GetFileNameWithoutExtension(file), ".lnk") : file;
                // document type
                // extract extension from file 
                string extension = "*" + Path.GetExtension(file);
                // Matches the type whose Filter equals "*" plus the extension exactly, e.g.
                // "C:\in\a.pdf" gives "*.pdf". A type with a multi-extension filter such as
                // "*.pdf, *.doc" never matches.
                DocumentType documentType = Globals.MmsConnector.MmsEntities.DocumentType.Where(dt => dt.Filter == extension).FirstOrDefault();

                if (documentType == null)
                {
                    // Show the document type not find error message
                    MessageBox.Show(Globals.Lang.GetMsg("msg_75", extension));
                    DialogResult = DialogResult.None;
                    // Stops at the first unknown type; files handled earlier in the loop stay
                    // added and linked.
                    return false;
                }

                document2Add.DocumentType = documentType;

                var returnErrorMessage = string.Empty;

                if (Globals.DbManager.AddObject(document2Add, out returnErrorMessage))
                {
                    intDocumentID = int.Parse(returnErrorMessage);
                    document = Globals.MmsConnector.MmsEntities.Document.Where(item => item.DocumentID == intDocumentID).FirstOrDefault();
                }

                else
                {
                    DialogResult = DialogResult.None;
                    return blnReturn;
                }

                if (intDocumentID > 0)
                {
                    // then add the document to the server
                    if (CopyFileOnServer(intDocumentID, file))
                    {
                        // and finally the link
                        var tableLink = new Document_TableLink
                        {
                            DocumentID = intDocumentID,
                            TableLinkID = TableLinkID,
                            TableName = TableName,
                            Document = document,
                        };

                        if (Globals.DbManager.AddObject(tableLink))
                        {
                            blnReturn = true;
                        }
                        else
                        {
                            DialogResult = DialogResult.None;
                        }
                    }
                    else
                    {
                        Globals.DbManager.DeleteObject(document);
                    }
                }
            }

            // True when at least one file's link row was added.
            return blnReturn;
        }

        private bool CopyFileOnServer(int id)
        {
            bool returnValue = false;
            var wsh = new WshShell();
            string documentPath = CtlDocumentList.DocumentPath;
            // The target is named after the record ID, e.g. ID 42 with source "C:\a\b.pdf" gives
            // "<DocumentPath>\42.pdf", or "<DocumentPath>\42.lnk" in link mode.
            string targetLinkFile = string.Format("{0}\\{1}{2}", documentPath, id, IsLink ? ".lnk" : Path.GetExtension(TxtDocumentPathName.Text));

            if (!Directory.Exists(documentPath))
            {
                MessageBox.Show(this, string.Format("Error accessing COM document path '{0}'", documentPath), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                return returnValue;
            }

            // An existing target is never overwritten, even though File.Copy is given
            // overwrite=true.
            if (!File.Exists(targetLinkFile))
            {
                try
                {
                    if (IsLink)
                    {
                        // Uses the Windows Script Host COM shell to write a shortcut file pointing
                        // at the source path.
                        IWshShortcut link = (IWshShortcut)wsh.CreateShortcut(targetLinkFile);

                        link.TargetPath = TxtDocumentPathName.Text;
                        link.Save();
                    }
                    else
                    {
                        File.Copy(TxtDocumentPathName.Text, targetLinkFile, true);
                    }
                    returnValue = true;
                }
                catch (Exception ex)
                {
                    // Shows the inner exception's message when there is one, since that usually
                    // holds the underlying cause.
                    var error = string.Format("CopyFileOnServer: {0}", ex.InnerException != null ? ex.InnerException.Message : ex.Message);
                    MessageBox.Show(this, error, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            else
            {
                MessageBox.Show(this, "CopyFileOnServer: Target file already exists.", Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            return returnValue;
        }

        /// <summary>
        /// Same steps as the single-file overload, but the source is the given file instead of the
        /// path box, for use while looping over a folder.
        /// </summary>
        private bool CopyFileOnServer(int id, string file)
        {
            bool returnValue = false;
            var wsh = new WshShell();
            string documentPath = CtlDocumentList.DocumentPath;
            string targetLinkFile = string.Format("{0}\\{1}{2}", documentPath, id, IsLink ? ".lnk" : Path.GetExtension(file));

            if (!Directory.Exists(documentPath))
            {
                MessageBox.Show(this, string.Format("Error accessing COM document path '{0}'", documentPath), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                return returnValue;
            }

            if (!File.Exists(targetLinkFile))
            {
                try
                {
                    if (IsLink)
                    {
                        IWshShortcut link = (IWshShortcut)wsh.CreateShortcut(targetLinkFile);

                        link.TargetPath = file;
                        link.Save();
                    }
                    else
                    {
                        File.Copy(file, targetLinkFile, true);
                    }
                    returnValue = true;
                }
                catch (Exception ex)
                {
                    var error = string.Format("CopyFileOnServer: {0}", ex.InnerException != null ? ex.InnerException.Message : ex.Message);
                    MessageBox.Show(this, error, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            else
            {
                MessageBox.Show(this, "CopyFileOnServer: Target file already exists.", Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            return returnValue;
        }

        private bool ObjectLink()
        {
            var blnReturn = false;
            // Each selected document gets its own link row to this record; the entity is reloaded
            // so the link references a tracked Document.
            foreach (CtlDocumentList.ModelDocument doc in ctlDocumentList1.SelectedDocuments)
            {
                Document document = Globals.MmsConnector.MmsEntities.Document
                    .Where(item => item.DocumentID == doc.DocumentID).FirstOrDefault();

                Document_TableLink document_TableLink = new Document_TableLink
                {
                    DocumentID = doc.DocumentID,
                    TableLinkID = TableLinkID,
                    TableName = TableName,
                    Document = document,
                };

                if (Globals.DbManager.AddObject(document_TableLink))
                {
                    blnReturn = true;
                }
                else
                {
                    // Stops at the first failed insert, returning true if earlier links in this
                    // call succeeded; DialogResult is not changed here.
                    return blnReturn;
                }
            }

            return blnReturn;
        }

        private void ObjectModify()
        {
            // Reloads the tracked entity by ID and overwrites name, description and PathFileName;
            // the combo selection is not applied, so the type is unchanged.
            Document document = Globals.MmsConnector.MmsEntities.Document
                .Where(item => item.DocumentID == ActDocument.DocumentID).FirstOrDefault();

            document.DocumentName = TxtDocumentName.Text;
            document.Description = TxtDescription.Text;
            document.PathFileName = TxtFilename.Text;

            if (!Globals.DbManager.ModifyObject(document))
            {
                DialogResult = DialogResult.None;
            }
        }
        
        private void Translate()
        {
            // The title gets a suffix saying copy or link only in add mode; editing shows the bare
            // title.
            var strTitle = ActDocument != null ? string.Empty : string.Format(" - {0}", IsLink ? Globals.Lang.GetMsg("CtlDocumentListDocumentAddLink")
                : Globals.Lang.GetMsg("CtlDocumentListDocumentAddCopy"));

            Text = string.Format("{0}{1}", Globals.Lang.GetMsg("FormDocumentDetailTitle"), strTitle);
            LblDocumentType.Text = Globals.Lang.GetMsg("FormDocumentDetailDocumentType");
            LblDocumentPathName.Text = Globals.Lang.GetMsg("FormDocumentDetailDocumentPathName");
            LblFilename.Text = Globals.Lang.GetMsg("FormDocumentDetailFilename");
            LblDocumentName.Text = Globals.Lang.GetMsg("FormDocumentDetailDocumentName");
            LblDescription.Text = Globals.Lang.GetMsg("FormDocumentDetailDescription");
            GpbNewUpdateDocument.Text = Globals.Lang.GetMsg("FormDocumentDetailNewUpdateDocument");
            GpbExistingDocument.Text = Globals.Lang.GetMsg("FormDocumentDetailExistingDocument");
            CbIsFolder.Text = Globals.Lang.GetMsg("FormDocumentDetailFolder");
            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }

        #endregion methods

        private void CbIsFolder_CheckedChanged(object sender, EventArgs e)
        {
            // Flips the flag instead of reading Checked, so it stays in step only because both
            // start unchecked and false and nothing else changes isFolder.
            isFolder = !isFolder;
            // Type, name and description are worked out per file in folder mode, so these inputs
            // are disabled.
            CmbDocumentType.Enabled = !isFolder;
            TxtDocumentName.Enabled = !isFolder;
            TxtDescription.Enabled = !isFolder;
        }
    }
}
