/*
 * A user control that lists document types read from the entity context in an ObjectListView and
 * lets the user add, modify and delete them through a context menu or a double-click. On load,
 * outside design mode, it fills the list and then translates its labels. Each confirmed dialog or
 * successful delete calls LoadData again, which re-sorts the rows by name and reapplies the saved
 * view state. That state is written to one user parameter as a comma-separated byte string when
 * focus leaves, and read back on every reload.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using brideRia;
using syreTix;

namespace LorroTro
{
    public partial class CtlDocumentTypeList : UserControl
    {

        #region Members

        /// <summary>
        /// Key of the user parameter that holds the list's view state; RestoreState upper-cases it
        /// before lookup, which leaves this already upper-case value unchanged.
        /// </summary>
        private const string CONTROL_PARAM_NAME = "CTLDOCUMENTYPELIST_STATE";

        #endregion Members
        public CtlDocumentTypeList()
        {
            InitializeComponent();
        }



        private void CtlDocumentTypeList_Load(object sender, EventArgs e)
        {
            // The DesignMode check keeps the designer from querying the database or touching
            // Globals.
            if (!DesignMode)
            {
                LoadData();
                Translate();
            }
        }

        /// <summary>
        /// Add is always enabled; Delete and Modify are enabled only with a selected row, because
        /// DeleteObject and EditObject act on SelectedObject.
        /// </summary>
        private void CmsDocumentType_Opening(object sender, CancelEventArgs e)
        {
            try
            {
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
                MessageBox.Show(this, @"Error in CmsDocumentType_Opening: " + ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void MnuDocumentTypeAdd_Click(object sender, EventArgs e)
        {
            try
            {
                var form = new FormDocumentTypeDetail();
                // Only an OK result reloads the list; any other result leaves the rows as they
                // are.
                if (DialogResult.OK.Equals(form.ShowDialog(this)))
                {
                    LoadData();
                }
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
                DeleteObject();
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
                EditObject();
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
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
        private void DeleteObject()
        {
            if (OlvDocumentType.SelectedObject != null)
            {
                // The row only carries the id, so the entity is looked up again in the context
                // before deleting.
                var id = ((ModelDocumentType)OlvDocumentType.SelectedObject).DocumentTypeID;
                var act = Globals.MmsConnector.MmsEntities.DocumentType
                    .Where(item => item.DocumentTypeID == id).FirstOrDefault();

                // Button2 (No) is the default, so pressing Enter does not delete; the prompt shows
                // the entity's name and filter.
                if (DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("CtlDocumentTypeListDeleteItem", act.DocumentTypeName, act.Filter),
                    Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                    MessageBoxDefaultButton.Button2)))
                    {
                     // The list is reloaded only when the db manager reports the delete succeeded.
                     if (Globals.DbManager.DeleteObject(act))
                        {
                            LoadData();
                    }
                }
            }
        }


        private void EditObject()
        {
            if (OlvDocumentType.SelectedObject != null)
            {
                var id = ((ModelDocumentType)OlvDocumentType.SelectedObject).DocumentTypeID;
                var act = Globals.MmsConnector.MmsEntities.DocumentType
                          .Where(item => item.DocumentTypeID == id).FirstOrDefault();
                // Passing the looked-up entity as ActDocumentType is what separates editing from
                // the add path, which creates the form without one.
                var form = new FormDocumentTypeDetail { ActDocumentType = act };
                if (DialogResult.OK.Equals(form.ShowDialog(this)))
                {
                    LoadData();
                }
            }
        }

        public void LoadData()
        {
            try
            {
                // Each entity is projected into ModelDocumentType so the columns can bind by the
                // AspectNames Name and Filter; Name comes from DocumentTypeName.
                var documenttype = Globals.MmsConnector.MmsEntities.DocumentType.Select(item => new ModelDocumentType
                {
                    DocumentTypeID = item.DocumentTypeID,
                    Name = item.DocumentTypeName,
                    Filter = item.Filter
                }).ToList();

                OlvDocumentType.SetObjects(documenttype);
                OlvDocumentType.Sort(OlvDocumentType.GetColumn("Name"), SortOrder.Ascending);
                // The name sort is applied first, then RestoreState applies the saved view state
                // on top of it.
                RestoreState();
            }
            catch (Exception ex)
            {
                // Shows the inner exception's message when there is one, otherwise the outer
                // message.
                MessageBox.Show(ex.InnerException != null ? ex.InnerException.Message : ex.Message);

            }
        }

        public void Translate()
        {
            OlvColName.Text = Globals.Lang.GetMsg("CtlDocumentTypeListOlvColName");
            OlvColFilter.Text = Globals.Lang.GetMsg("CtlDocumentTypeListOlvColFilter");

            MnuDocumentTypeAdd.Text = Globals.Lang.GetMsg("CtlDocumentTypeListDocumentTypeAdd");
            MnuDocumentTypeDelete.Text = Globals.Lang.GetMsg("CtlDocumentTypeListDocumentTypeDelete");
            MnuDocumentTypeModify.Text = Globals.Lang.GetMsg("CtlDocumentTypeListDocumentTypeModify");

            // These FilterMenuBuilder labels are static fields, so setting them changes the filter
            // menu texts of every ObjectListView in the process, not only this one.
            BrightIdeasSoftware.FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            BrightIdeasSoftware.FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            BrightIdeasSoftware.FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            BrightIdeasSoftware.FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");

            OlvDocumentType.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns"); 


        }

        /// <summary>
        /// Row model for the list; DocumentTypeID has no column but carries the key that EditObject
        /// and DeleteObject use.
        /// </summary>
        public class ModelDocumentType
        {
            public int DocumentTypeID { get; set; }
            public string Name { get; set; }
            public string Filter { get; set; }
        }

        /// <summary>
        /// The designer wires this handler to the Leave event of both the list and the control, so
        /// one focus change can save twice; each save overwrites the same parameter.
        /// </summary>
        private void CtlDocumentTypeList_Leave(object sender, EventArgs e)
        {
            SaveState();
        }
        /// <summary>
        /// Turns the list's state bytes into decimal text joined by commas, for example bytes {1,
        /// 200} become "1,200". Errors are only logged, not shown to the user.
        /// </summary>
        private void SaveState()
        {
            try
            {
                var state = OlvDocumentType.SaveState();
                var length = state.Length;

                var strings = new string[length];
                for (var i = 0; i < length; i++)
                {
                    strings[i] = Convert.ToString(state[i]);
                }
                string paramName = CONTROL_PARAM_NAME;
                Globals.PluginParams.SetUserParam(paramName, String.Join(",", strings));

            }
            catch (Exception ex)
            {
                string msg = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
                string str = "Error during save state of view module CTLDOCUMENTYPELIST_STATE : " + msg;
                Globals.LogSystem.WriteLog(str, true);
            }
        }
        /// <summary>
        /// Reverses SaveState: "1,200" splits into "1" and "200", parsed to bytes 1 and 200. A
        /// missing parameter (null) restores nothing; a part that is not a number from 0 to 255
        /// makes byte.Parse throw, which is logged and leaves the current layout.
        /// </summary>
        private void RestoreState()
        {
            try
            {
                string paramName;

                paramName = CONTROL_PARAM_NAME.ToUpper();
                var savedView = Globals.PluginParams.GetUserParam(paramName);
                if (savedView != null)
                {
                    var numbers = (savedView).Split(',');
                    var length = numbers.Length;
                    var actState = new byte[length];
                    for (var i = 0; i < length; i++)
                    {
                        actState[i] = byte.Parse(numbers[i]);
                    }
                    OlvDocumentType.RestoreState(actState);
                    // Columns are rebuilt after restoring so the restored column settings show in
                    // the view.
                    OlvDocumentType.RebuildColumns();
                 }
            }
            catch (Exception ex)
            {
                var msg = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
                var str = "Error during restore state of view module CTLDOCUMENTYPELIST_STATE : " + msg;
                Globals.LogSystem.WriteLog(str, true);
            }
        }
    }
}
