/*
 * Lists every document type from the database in an ObjectListView, sorted by name, and lets the
 * user add, modify or delete one from either the toolbar or the context menu. Each row is a
 * ModelDocumentType snapshot. Edit and delete first re-read the matching entity by ID through
 * Globals.DbConnector and then act on that fresh entity. Every change that completes calls
 * LoadData to rebuild the list. Loading and translation run in the Load handler, which skips both
 * in design mode.
 */
using BrightIdeasSoftware;
using brideRia;
using syreTix;
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;

namespace AlraLio
{
    public partial class CtlDocumentTypeList : UserControl
    {
        #region Properties
        /// <summary>
        /// Kept in step with the list selection by OlvDocumentType_SelectedIndexChanged; 0 means no
        /// row is selected.
        /// </summary>
        public int SelectedDocumentTypeID { get; set; }

        #endregion

        #region Constructor
        public CtlDocumentTypeList()
        {
            InitializeComponent();
            // Created here rather than in InitializeComponent, and attached to the navigator only
            // in the Load handler.
            bindingSource = new BindingSource();
        }
        #endregion

        #region Events/Handlers
        #region BindingNavigator
        /// <summary>
        /// Adding needs no selection; the context menu's Add item takes the same path.
        /// </summary>
        private void bindingNavigatorAddNewItem_Click(object sender, EventArgs eventArgs)
        {
            try
            {
                ProcessAddNewDocumentType();
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        private void bindingNavigatorDeleteItem_Click(object sender, EventArgs eventArgs)
        {
            try
            {
                // With no row selected the click does nothing.
                if (OlvDocumentType.SelectedObject != null)
                {
                    // The cast holds because LoadData only passes ModelDocumentType objects to
                    // SetObjects.
                    ModelDocumentType selectedDocumentType = (ModelDocumentType)OlvDocumentType.SelectedObject;
                    ProcessDeleteDocumentType(selectedDocumentType);
                }
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        /// <summary>
        /// Repeats EditObject's selection check inline; both paths end in ProcessEditDocumentType.
        /// </summary>
        private void bindingNavigatorModify_Click(object sender, EventArgs eventArgs)
        {
            try
            {
                if (OlvDocumentType.SelectedObject != null)
                {
                    ModelDocumentType selectedDocumentType = (ModelDocumentType)OlvDocumentType.SelectedObject;
                    ProcessEditDocumentType(selectedDocumentType);
                }
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }
        #endregion

        private void CtlDocumentTypeList_Load(object sender, EventArgs e)
        {
            // The navigator is bound before the DesignMode check, so it is wired in the designer
            // as well.
            bNavAffMachines.BindingSource = bindingSource;
            // Keeps the designer from reaching the database and the language tables through
            // Globals.
            if (!DesignMode)
            {
                LoadData();
                Translate();
            }
        }

        private void CmsDocumentType_Opening(object sender, CancelEventArgs e)
        {
            try
            {
                // Add is enabled in both branches; only Modify and Delete depend on a selection.
                if (OlvDocumentType.SelectedObject != null)
                {
                    MnuDocumentTypeAdd.Enabled = true;
                    MnuDocumentTypeDelete.Enabled = true;
                    MnuDocumentTypeModify.Enabled = true;
                }
                else
                {
                    MnuDocumentTypeAdd.Enabled = true;
                    MnuDocumentTypeDelete.Enabled = false;
                    MnuDocumentTypeModify.Enabled = false;
                }
            }
            catch (Exception ex)
            {
                // This handler reports errors with a plain MessageBox and a localized title
                // instead of ExceptionDialog.
                MessageBox.Show(this, @"Error in CmsDocumentType_Opening: " + ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void MnuDocumentTypeAdd_Click(object sender, EventArgs e)
        {
            try
            {
                ProcessAddNewDocumentType();
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        private void MnuDocumentTypeDelete_Click(object sender, EventArgs e)
        {
            try
            {
                if (OlvDocumentType.SelectedObject != null)
                {
                    ModelDocumentType selectedDocumentType = (ModelDocumentType)OlvDocumentType.SelectedObject;
                    ProcessDeleteDocumentType(selectedDocumentType);
                }
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        private void MnuDocumentTypeModify_Click(object sender, EventArgs e)
        {
            try
            {
                // EditObject does nothing when no row is selected.
                EditObject();
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        #endregion

        #region Method
        /// <summary>
        /// The detail form opens modally with no entity set. The list reloads only when the form
        /// returns OK, so Cancel leaves it unchanged.
        /// </summary>
        private void ProcessAddNewDocumentType()
        {
            FormDocumentTypeDetail formDetail = new FormDocumentTypeDetail();
            if (DialogResult.OK.Equals(formDetail.ShowDialog(this)))
            {
                LoadData();
            }
        }

        private void ProcessDeleteDocumentType(ModelDocumentType modelDocType)
        {
            // Re-reads the entity by ID and eager-loads its Document collection. This makes the
            // reference check below run against current database rows, not the snapshot.
            var docType = Globals.DbConnector.DbEntities.DocumentType.Include("Document").Where(item => item.DocumentTypeID == modelDocType.DocumentTypeID).FirstOrDefault();
            // Null means the row was removed since the last load. The user is told, and the list
            // is reloaded to drop the stale row.
            if (docType == null)
            {
                var message = Globals.Lang.GetMsg("CtlDocumentTypeListItemNoLongerExists", modelDocType.Name);
                var title = Globals.Lang.GetMsg("information");
                MessageBox.Show(this, message, title, MessageBoxButtons.OK, MessageBoxIcon.Information);
                LoadData();
                return;
            }

            // A type referenced by any document is refused; the dialog offers only OK, and nothing
            // is deleted.
            if (docType.Document.Any())
            {
                var message = Globals.Lang.GetMsg("CtlDocumentTypeListCannotDeleteItemWithRef", docType.DocumentTypeName, docType.Filter);
                var title = Globals.Lang.GetMsg("question");
                MessageBox.Show(this, message, title, MessageBoxButtons.OK, MessageBoxIcon.Question);
                return;
            }
            else
            {
                string message;
                string title;
                message = Globals.Lang.GetMsg("CtlDocumentTypeListDeleteItem", docType.DocumentTypeName, docType.Filter);
                title = Globals.Lang.GetMsg("question");
                // Button2 makes No the default, so pressing Enter does not delete.
                DialogResult result = MessageBox.Show(this, message, title, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                if (DialogResult.Yes.Equals(result))
                {
                    // The list reloads only when DeleteObject returns true; on false it stays as
                    // it was.
                    if (Globals.DbManager.DeleteObject(docType))
                    {
                        LoadData();
                    }
                }
            }
        }

        private void ProcessEditDocumentType(ModelDocumentType modelDocType)
        {
            // Same re-read by ID as delete, without the Document include. The fetched entity, not
            // the row snapshot, goes to the form through ActDocumentType.
            var docType = Globals.DbConnector.DbEntities.DocumentType.Where(item => item.DocumentTypeID == modelDocType.DocumentTypeID).FirstOrDefault();
            if (docType == null)
            {
                var message = Globals.Lang.GetMsg("CtlDocumentTypeListItemNoLongerExists", modelDocType.Name);
                var title = Globals.Lang.GetMsg("information");
                MessageBox.Show(this, message, title, MessageBoxButtons.OK, MessageBoxIcon.Information);
                LoadData();
                return;
            }

            FormDocumentTypeDetail formDetail = new FormDocumentTypeDetail();
            formDetail.ActDocumentType = docType;
            if (DialogResult.OK.Equals(formDetail.ShowDialog(this)))
            {
                LoadData();
            }
        }

        private void OlvDocumentType_DoubleClick(object sender, EventArgs e)
        {
            try
            {
                EditObject();
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        /// <summary>
        /// A selected row copies its DocumentTypeID; an empty selection resets the property to 0.
        /// </summary>
        private void OlvDocumentType_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (OlvDocumentType.SelectedObject != null)
            {
                var docType = (ModelDocumentType)OlvDocumentType.SelectedObject;
                SelectedDocumentTypeID = docType.DocumentTypeID;
            }
            else
                SelectedDocumentTypeID = 0;
        }

        /// <summary>
        /// Shared by double-click and the context menu's Modify item.
        /// </summary>
        private void EditObject()
        {
            if (OlvDocumentType.SelectedObject != null)
            {
                ModelDocumentType selectedDocumentType = (ModelDocumentType)OlvDocumentType.SelectedObject;
                ProcessEditDocumentType(selectedDocumentType);
            }
        }

        public void LoadData()
        {
            // DataSource is dropped before Clear, so the clear acts on the binding source's own
            // list and not on a previous data source.
            bindingSource.DataSource = null;
            bindingSource.Clear();

            try
            {
                // Each entity is projected inside the query into a ModelDocumentType, so the list
                // holds plain snapshots. For example, an entity with DocumentTypeID 7 and
                // DocumentTypeName "Invoice" becomes a row whose Name column shows "Invoice".
                var documentTypeList = Globals.DbConnector.DbEntities.DocumentType.Select(item => new ModelDocumentType()
                   {
                       DocumentTypeID = item.DocumentTypeID,
                       Name = item.DocumentTypeName,
                       Filter = item.Filter
                   }).ToList();
                OlvDocumentType.SetObjects(documentTypeList);
                // The list is sorted ascending by the name column after every load, so new or
                // edited rows fall into alphabetical place.
                var col = OlvDocumentType.GetColumn("Name");
                OlvDocumentType.Sort(col, SortOrder.Ascending);
            }
            catch (Exception ex)
            {
                // Shows the inner exception's message when there is one, otherwise the outer one.
                // SetObjects was not reached, so the list keeps its previous rows.
                System.Windows.Forms.MessageBox.Show(ex.InnerException != null ? ex.InnerException.Message : ex.Message);
            }
        }

        /// <summary>
        /// Overwrites the designer's default texts. Each Add, Modify and Delete key is used for
        /// both the menu item and the toolbar button, so their labels always match.
        /// </summary>
        public void Translate()
        {
            #region Control text
            OlvColName.Text = Globals.Lang.GetMsg("CtlDocumentTypeListOlvColName");
            OlvColFilter.Text = Globals.Lang.GetMsg("CtlDocumentTypeListOlvColFilter");
            MnuDocumentTypeAdd.Text = Globals.Lang.GetMsg("CtlDocumentTypeListAdd");
            bindingNavigatorAddNewItem.Text = Globals.Lang.GetMsg("CtlDocumentTypeListAdd");
            MnuDocumentTypeModify.Text = Globals.Lang.GetMsg("CtlDocumentTypeListModify");
            bindingNavigatorModifyItem.Text = Globals.Lang.GetMsg("CtlDocumentTypeListModify");
            MnuDocumentTypeDelete.Text = Globals.Lang.GetMsg("CtlDocumentTypeListDelete");
            bindingNavigatorDeleteItem.Text = Globals.Lang.GetMsg("CtlDocumentTypeListDelete");
            #endregion
        }

        #endregion

        #region Attribut
        /// <summary>
        /// Row type for the list. Name and Filter match the AspectName values of the two columns,
        /// so renaming either property leaves its column empty.
        /// </summary>
        public class ModelDocumentType
        {
            public int DocumentTypeID { get; set; }
            public string Name { get; set; }
            public string Filter { get; set; }
        }
        #endregion

        #region Dispose
        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Disposes only the designer container on an explicit dispose. A finalizer call, with
            // disposing false, goes straight to the base class.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion
    }
}
