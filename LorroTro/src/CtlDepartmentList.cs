/*
 * Shows the departments from Globals.MmsConnector as ModelDepartment rows in an ObjectListView,
 * with a context menu and double-click to add, modify or delete them. Add and Modify open
 * FormDepartmentDetail, and Delete goes through Globals.DbManager.DeleteObject; each reloads the
 * whole list through LoadData only when the dialog returns OK or the delete returns true. The
 * column layout is stored as a user parameter: SaveState writes it when focus leaves, and
 * RestoreState reads it back at the end of every LoadData. On Load, outside the designer, the data
 * is loaded first and the texts translated after.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;

using brideRia;

using BrightIdeasSoftware;
using syreTix;


namespace LorroTro
{
    public partial class CtlDepartmentList : UserControl
    {

        #region Private constants

        /// <summary>
        /// Nom du paramètre permettant de connaitre l'état de la vue des colonnes
        /// </summary>
        private const string CONTROL_PARAM_NAME = "CTLDEPARTMENTLIST_STATE";

        #endregion

        /// <summary>
        /// Flat row bound to the list: the columns read DepartmentName and Description through
        /// their AspectName strings, so renaming these properties breaks the binding. DepartmentID
        /// is not shown and is used only to look up the entity again.
        /// </summary>
        public class ModelDepartment
        {
            public int DepartmentID { get; set; }

            public string DepartmentName { get; set; }

            public string Description { get; set; }
        }

        public CtlDepartmentList()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Runs each time the menu opens, so the enabled items follow the current selection: Add is
        /// always on, while Modify and Delete need a selected row.
        /// </summary>
        private void CmsDepartment_Opening(object sender, CancelEventArgs e)
        {
            try
            {
                if (OlvDepartment.SelectedObject != null)
                {
                    MnuDepartmentAdd.Enabled = true;
                    MnuDepartmentDelete.Enabled = true;
                    MnuDepartmentModify.Enabled = true;
                }
                else
                {
                    MnuDepartmentAdd.Enabled = true;
                    MnuDepartmentDelete.Enabled = false;
                    MnuDepartmentModify.Enabled = false;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, "Error in CmsDepartment_Opening: " + ex.Message, Globals.Lang.GetMsg("error"),
                    MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// The detail form gets no ActDepartment here. If the dialog is cancelled, the list is not
        /// reloaded.
        /// </summary>
        private void MnuDepartmentAdd_Click(object sender, EventArgs e)
        {
            try
            {
                FormDepartmentDetail formDepartmentDetail = new FormDepartmentDetail();

                if (DialogResult.OK.Equals(formDepartmentDetail.ShowDialog(this)))
                {
                    LoadData();
                }
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        private void MnuDepartmentDelete_Click(object sender, EventArgs e)
        {
            try
            {
                if (OlvDepartment.SelectedObject != null)
                {
                    // The selected row is only a projected ModelDepartment, so the entity itself
                    // is fetched again by its ID from the context before it is deleted.
                    int intDepartmentID = ((ModelDepartment)OlvDepartment.SelectedObject).DepartmentID;

                    Department ActDepartment = Globals.MmsConnector.MmsEntities.Department.Where(item => item.DepartmentID == intDepartmentID).FirstOrDefault();
                    // MessageBoxDefaultButton.Button2 makes No the default, so pressing Enter does
                    // not delete.
                    if (DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("CtlDepartmentListDeleteItem", ActDepartment.DepartmentName), Globals.Lang.GetMsg("question"),
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)))
                    {
                        // The list is reloaded only when DeleteObject reports success; on false,
                        // the rows stay as they were.
                        if (Globals.DbManager.DeleteObject(ActDepartment))
                        {
                            LoadData();    // Recharge le contenu
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        private void MnuDepartmentModify_Click(object sender, EventArgs e)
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
        /// Wired to Leave on both the control and the list view, so it can run more than once when
        /// focus moves away; each call overwrites the same parameter.
        /// </summary>
        private void CtlDepartmentList_Leave(object sender, EventArgs e)
        {
            SaveState();    // Save columns state : visible columns, columns size, columns order
        }


        /// <summary>
        /// The DesignMode check keeps the designer from reaching Globals. RestoreState runs inside
        /// LoadData, before Translate sets the column texts.
        /// </summary>
        private void CtlDepartmentList_Load(object sender, EventArgs e)
        {
            if (!DesignMode)
            {
                LoadData();
                Translate();
            }
        }

        /// <summary>
        /// Double click -> Edit
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OlvDepartment_DoubleClick(object sender, EventArgs e)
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
        /// Appel de la boite de modification avec l'objet en cours
        /// </summary>
        private void EditObject()
        {
            // Without a selection, nothing happens.
            if (OlvDepartment.SelectedObject != null)
            {
                int intDepartmentID = ((ModelDepartment)OlvDepartment.SelectedObject).DepartmentID;

                Department ActDepartment = Globals.MmsConnector.MmsEntities.Department.Where(item => item.DepartmentID == intDepartmentID).FirstOrDefault();

                FormDepartmentDetail formDepartmentDetail = new FormDepartmentDetail();
                // Setting ActDepartment hands the existing entity to the form, which is what
                // separates Modify from Add.
                formDepartmentDetail.ActDepartment = ActDepartment;

                if (DialogResult.OK.Equals(formDepartmentDetail.ShowDialog(this)))
                {
                    LoadData();
                }
            }
        }

        #region LoadData
        /// <summary>
        /// Charge les données
        /// </summary>
        public void LoadData()
        {
            try
            {
                // ToList runs the query right away, so the list holds a detached snapshot until
                // the next LoadData.
                var data = Globals.MmsConnector.MmsEntities.Department.Select(item => new ModelDepartment()
                                       {
                                           DepartmentID = item.DepartmentID,
                                           DepartmentName = item.DepartmentName,
                                           Description = item.Description
                                       }).ToList();

                // SetObjects replaces every row, so the selection made before the reload is not
                // kept.
                this.OlvDepartment.SetObjects(data);

                // The list is sorted by name on each reload, before the saved layout is applied
                // again.
                this.OlvDepartment.Sort(this.OlvColDepartmentName, SortOrder.Ascending);

                RestoreState();    // Restore columns state : visible columns, columns size, columns order
            }
            catch (Exception ex)
            {
                // Shows the inner exception's message when there is one, since it usually holds
                // the database error.
                MessageBox.Show(ex.InnerException != null ? ex.InnerException.Message : ex.Message);
            }
        }

        #endregion

        #region Personal methods preferences

        /// <summary>
        /// Sauvegarde de l'état des colonnes dans la configuration
        /// </summary>
        private void SaveState()
        {
            try
            {
                byte[] state = OlvDepartment.SaveState();    // recupere l'etat des listviews

                // Each byte becomes its decimal text, so the bytes 1, 255, 0 are stored as
                // "1,255,0".
                int intLengthState = state.Length;           // convertie les bytes en string
                string[] ArrayByteToString = new string[intLengthState];
                for (int i = 0; i < intLengthState; i++)
                {
                    ArrayByteToString[i] = Convert.ToString(state[i]);
                }

                string strStateVariable = CONTROL_PARAM_NAME;
                Globals.PluginParams.SetUserParam(strStateVariable, String.Join(",", ArrayByteToString));
            }
            catch (Exception ex)
            {
                // Errors are only logged, so leaving the control never opens a dialog.
                string strErrorMessage = (ex.InnerException == null) ? ex.Message : ex.InnerException.Message;
                string strMessage = "Error during save state of view module " + CONTROL_PARAM_NAME + " : " + strErrorMessage;
                Globals.LogSystem.WriteLog(strMessage, true);
            }
        }

        /// <summary>
        /// Chargement de l'état des colonnes à partir de la configuration
        /// </summary>
        private void RestoreState()
        {
            try
            {
                // The constant is already upper case, so this is the same key that SaveState
                // writes.
                string strStateVariable = CONTROL_PARAM_NAME.ToUpper();

                string strParamState = Globals.PluginParams.GetUserParam(strStateVariable);
                // A null result means no layout has been saved yet, and the list keeps its
                // designer columns. An empty string splits into one empty token, which byte.Parse
                // rejects.
                if (strParamState != null)
                {
                    // convertie l'etat des colonnes en string -> en bytes
                    string[] ArByteToString = strParamState.Split(',');
                    int intLengthState = ArByteToString.Length;
                    byte[] state = new byte[intLengthState];
                    for (int i = 0; i < intLengthState; i++)
                    {
                        // A token that is not a number from 0 to 255 throws; the catch below logs
                        // it, and no part of the layout is restored.
                        state[i] = byte.Parse(ArByteToString[i]);
                    }

                    // restore l'etat des listviews et reconstruit les colonnes
                    OlvDepartment.RestoreState(state);
                    // Rebuilds the displayed columns so the restored visibility and order take
                    // effect.
                    OlvDepartment.RebuildColumns();
                }
            }
            catch (Exception ex)
            {
                string strErrorMessage = (ex.InnerException == null) ? ex.Message : ex.InnerException.Message;
                string strMessage = "Error during restore state of view module " + CONTROL_PARAM_NAME + " : " + strErrorMessage;
                Globals.LogSystem.WriteLog(strMessage, true);
            }
        }


        #endregion

        #region Translation components
        /// <summary>
        /// Traduit les composants
        /// </summary>
        public void Translate()
        {
            // Replaces the designer texts with messages in the current language.
            this.OlvColDepartmentName.Text = Globals.Lang.GetMsg("CtlDepartmentListOlvColDepartmentName");
            this.OlvColDescription.Text = Globals.Lang.GetMsg("CtlDepartmentListOlvColDescription");
            MnuDepartmentAdd.Text = Globals.Lang.GetMsg("CtlDepartmentListMnuDepartmentAdd");
            MnuDepartmentDelete.Text = Globals.Lang.GetMsg("CtlDepartmentListMnuDepartmentDelete");
            MnuDepartmentModify.Text = Globals.Lang.GetMsg("CtlDepartmentListMnuDepartmentModify");

            // These FilterMenuBuilder labels are static, so setting them changes the filter menus
            // of every ObjectListView in the process, not only this one.
            BrightIdeasSoftware.FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            BrightIdeasSoftware.FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            BrightIdeasSoftware.FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            BrightIdeasSoftware.FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");

            this.OlvDepartment.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
        }
        #endregion
    }
}
