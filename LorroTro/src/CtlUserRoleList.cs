/*
 * Shows the user roles from the entity set in an ObjectListView, one row per role with a read-only
 * check-box column for each bit of its message subscription mask, and lets the user add, modify or
 * delete roles through a context menu or a double-click. On load, LoadData projects the entities
 * into ModelUserRole rows and then reapplies the saved column layout, after which Translate sets
 * the localized texts. Add and edit open FormUserRoleDetail modally and delete asks for
 * confirmation; each reloads the whole list only when the dialog returns OK or the deletion
 * succeeds. The list layout is stored as a per-user parameter when focus leaves and read back on
 * every reload.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using brideRia;
using syreTix;

namespace LorroTro
{
    /// <summary>
    /// Contrôle compatible designer pour la liste des rôles utilisateurs.
    /// </summary>
    public partial class CtlUserRoleList : UserControl
    {
        #region Constructeur
        /// <summary>
        /// Constructeur.
        /// </summary>
        public CtlUserRoleList()
        {
            InitializeComponent();
        }

        #endregion

        #region Evènements

        /// <summary>
        /// Quand le contrôle est quitté.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CtlUserRoleList_Leave(object sender, EventArgs e)
        {
            // This handler is wired to the Leave event of both the control and the inner list, so
            // it can run more than once when focus moves away; each run overwrites the same user
            // parameter.
            SaveState();
        }
        /// <summary>
        /// Chargement du contrôle.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CtlUserRoleList_Load(object sender, EventArgs e)
        {
            // Skipping this in the designer keeps it from touching the database connector and
            // language globals at design time.
            if (!DesignMode)
            {
                // LoadData fills the rows and restores the saved layout; Translate then sets the
                // header texts, tooltips and menu labels for the current language.
                LoadData();
                Translate();
            }
        }
        /// <summary>
        /// Affichage du menu contextuel.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CmsUserRole_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Runs each time the menu opens, so the enabled states always reflect the selection at
            // that moment.
            try
            {
                //Gestion des droits.
                if (OlvUserRole.SelectedObject != null)
                {
                    // With a row selected, add, modify and delete are all available.
                    MnuUserRoleAdd.Enabled = true;
                    MnuUserRoleDelete.Enabled = true;
                    MnuUserRoleModify.Enabled = true;
                    MnuUserRoleClone.Visible = false;
                }
                else
                {
                    // Without a selection only Add makes sense, because Delete and Modify both
                    // work on the selected row.
                    MnuUserRoleAdd.Enabled = true;
                    MnuUserRoleDelete.Enabled = false;
                    MnuUserRoleModify.Enabled = false;
                    // Clone is hidden in both branches, so it never shows in the menu.
                    MnuUserRoleClone.Visible = false;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, "Error in CmsUserRole_Opening: " + ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        private void MnuUserRoleAdd_Click(object sender, EventArgs e)
        {
            try
            {
                // The catch below shows the message through the language resource, with the
                // exception text passed in as a parameter.
                UserRoleAdd();
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("Exception", ex.Message), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        private void MnuUserRoleClone_Click(object sender, EventArgs e)
        {
        }
        private void MnuUserRoleDelete_Click(object sender, EventArgs e)
        {
            try
            {
                UserRoleDelete();
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("Exception", ex.Message), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        private void MnuUserRoleModify_Click(object sender, EventArgs e)
        {
            try
            {
                // UserRoleEdit already catches exceptions from EditObject and shows them in
                // ExceptionDialog, so those errors reach the user there rather than through this
                // handler's message box.
                UserRoleEdit();
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("Exception", ex.Message), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        private void OlvUserRole_DoubleClick(object sender, EventArgs e)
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
        private void OlvUserRole_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            try
            {
                // A double-click anywhere in the list takes the same path as Modify; with no row
                // selected, EditObject does nothing.
                UserRoleEdit();
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("Exception", ex.Message), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        #endregion

        #region Méthodes

        private void UserRoleDelete()
        {
            // Nothing happens when no row is selected.
            if (OlvUserRole.SelectedObject != null)
            {
                // The row is a ModelUserRole projection, not the entity, so the entity is looked
                // up again by ID to get an object the database manager can delete.
                int idUserRole = ((ModelUserRole)OlvUserRole.SelectedObject).UserRoleID;
                UserRole usr = Globals.MmsConnector.MmsEntities.UserRole.Where(item => item.UserRoleID == idUserRole).FirstOrDefault<UserRole>();
                try
                {
                    // The dialog defaults to No (Button2), so pressing Enter does not delete.
                    if (DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("CtlUserRoleListAskDelete", usr.UserRoleName), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)))
                    {
                        // The list is reloaded only when DeleteObject reports success; otherwise
                        // the rows stay as they are.
                        if (Globals.DbManager.DeleteObject(usr))
                        {
                            LoadData();
                        }
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show(this, ex.Message, "Error in UserRoleDelete", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }

            }
        }
        private void UserRoleEdit()
        {
            try
            {
                // Wraps EditObject so that any failure while loading or showing the detail form is
                // reported in ExceptionDialog.
                EditObject();
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }
        private void UserRoleAdd()
        {

            // No ActUserRole is set here, unlike EditObject, so the detail form opens without an
            // existing role.
            FormUserRoleDetail fur = new FormUserRoleDetail();
            if (DialogResult.OK.Equals(fur.ShowDialog(this)))
            {
                // Reloading rebuilds every row from the database so the new role appears; a
                // cancelled dialog leaves the list unchanged.
                LoadData();
            }
        }
        /// <summary>
        /// Edite l'objet sélectionné.
        /// </summary>
        private void EditObject()
        {
            if (OlvUserRole.SelectedObject != null)
            {
                // The entity is fetched fresh by its ID and handed to the form through
                // ActUserRole, so the form works on the entity rather than the list row.
                int idUserRole = ((ModelUserRole)OlvUserRole.SelectedObject).UserRoleID;
                UserRole usr = Globals.MmsConnector.MmsEntities.UserRole.Where(item => item.UserRoleID == idUserRole).FirstOrDefault<UserRole>();
                FormUserRoleDetail fur = new FormUserRoleDetail();
                fur.ActUserRole = usr;

                if (DialogResult.OK.Equals(fur.ShowDialog(this)))
                {
                    LoadData();
                }
            }
        }

        /// <summary>
        /// Charge les données
        /// </summary>
        public void LoadData()
        {
            // Errors show the inner exception's message when there is one, since the outer message
            // from the data layer may be less specific.
            try
            {
                // Recherche des données à afficher.
                List<ModelUserRole> ListUserRole = Globals.MmsConnector.MmsEntities.UserRole.Select((item) => new ModelUserRole()
                {
                    UserRoleID = item.UserRoleID,
                    UserRoleName = item.UserRoleName,
                    Description = item.Description,
                    MsgSubOW = (item.MessageSubscription & 1) > 0,
                    MsgSubOI = (item.MessageSubscription & 2) > 0,
                    MsgSubOIR = (item.MessageSubscription & 4) > 0,
                    MsgSubORC = (item.MessageSubscription & 8) > 0,
                    MsgSubORR = (item.MessageSubscription & 16) > 0,
                    MsgSubRIR = (item.MessageSubscription & 32) > 0,
                    MsgSubMIS = (item.MessageSubscription & 64) > 0,
                    MsgSubMIF = (item.MessageSubscription & 128) > 0,
                    MsgSubMIR = (item.MessageSubscription & 256) > 0,
                    MsgSubMIC = (item.MessageSubscription & 512) > 0,
                }).ToList<ModelUserRole>();
                // Assigning Objects replaces every row at once; the column AspectNames must match
                // the ModelUserRole property names for the cells to fill.
                OlvUserRole.Objects = ListUserRole;

                // The saved layout is reapplied after each reload, so a reload keeps the user's
                // column order, widths and sort.
                RestoreState();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.InnerException != null ? ex.InnerException.Message : ex.Message);
            }
        }
        /// <summary>
        /// Traduit le contrôle suivant la langue sélectionnée.
        /// </summary>
        internal void Translate()
        {
            //entetes des colonnes
            OlvColUserRoleName.Text = Globals.Lang.GetMsg("CtlUserRoleListOlvColUserRoleName");
            OlvColMsgSubOW.Text = Globals.Lang.GetMsg("CtlUserRoleListOlvColMsgSubOW");
            OlvColMsgSubOI.Text = Globals.Lang.GetMsg("CtlUserRoleListOlvColMsgSubOI");
            OlvColMsgSubOIR.Text = Globals.Lang.GetMsg("CtlUserRoleListOlvColMsgSubOIR");
            OlvColMsgSubORC.Text = Globals.Lang.GetMsg("CtlUserRoleListOlvColMsgSubORC");
            OlvColMsgSubORR.Text = Globals.Lang.GetMsg("CtlUserRoleListOlvColMsgSubORR");
            OlvColMsgSubRIR.Text = Globals.Lang.GetMsg("CtlUserRoleListOlvColMsgSubRIR");
            OlvColMsgSubMIS.Text = Globals.Lang.GetMsg("CtlUserRoleListOlvColMsgSubMIS");
            OlvColMsgSubMIF.Text = Globals.Lang.GetMsg("CtlUserRoleListOlvColMsgSubMIF");
            OlvColMsgSubMIR.Text = Globals.Lang.GetMsg("CtlUserRoleListOlvColMsgSubMIR");
            OlvColMsgSubMIC.Text = Globals.Lang.GetMsg("CtlUserRoleListOlvColMsgSubMIC"); 
            // tool tip-text pour les en-tetes des colonnes
            OlvColMsgSubOW.ToolTipText = Globals.Lang.GetMsg("CbMessageOW");
            OlvColMsgSubOI.ToolTipText = Globals.Lang.GetMsg("CbMessageOI");
            OlvColMsgSubOIR.ToolTipText = Globals.Lang.GetMsg("CbMessageOIR");
            OlvColMsgSubORC.ToolTipText = Globals.Lang.GetMsg("CbMessageORC");
            OlvColMsgSubORR.ToolTipText = Globals.Lang.GetMsg("CbMessageORR");
            OlvColMsgSubRIR.ToolTipText = Globals.Lang.GetMsg("CbMessageRIR");
            OlvColMsgSubMIS.ToolTipText = Globals.Lang.GetMsg("CbMessageMIS");
            OlvColMsgSubMIF.ToolTipText = Globals.Lang.GetMsg("CbMessageMIF");
            OlvColMsgSubMIR.ToolTipText = Globals.Lang.GetMsg("CbMessageMIR");
            OlvColMsgSubMIC.ToolTipText = Globals.Lang.GetMsg("CbMessageMIC");
            // menu
            MnuUserRoleAdd.Text = Globals.Lang.GetMsg("CtlUserRoleListMnuUserRoleAdd");
            MnuUserRoleDelete.Text = Globals.Lang.GetMsg("CtlUserRoleListMnuUserRoleDelete");
            MnuUserRoleModify.Text = Globals.Lang.GetMsg("CtlUserRoleListMnuUserRoleModify");
            MnuUserRoleClone.Text = Globals.Lang.GetMsg("CtlUserRoleListMnuUserRoleClone");
            // FilterMenu
            BrightIdeasSoftware.FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            BrightIdeasSoftware.FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            BrightIdeasSoftware.FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            BrightIdeasSoftware.FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");
            OlvUserRole.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
        }

        /// <summary>
        /// Sauvegarde l'état de la liste en cours (tri + position des colonnes).
        /// </summary>
        private void SaveState()
        {
            try
            {
                // The state bytes are stored as decimal numbers joined by commas; for example, the
                // bytes 3, 200, 0 become "3,200,0", which RestoreState splits and parses back.
                byte[] myState = OlvUserRole.SaveState();
                int byteArrayLength = myState.Length;  // number of bytes in our byte array.
                string[] stateParts = new string[byteArrayLength];
                for (int i = 0; i < byteArrayLength; i++)
                {
                    stateParts[i] = Convert.ToString(myState[i]);
                }
                Globals.PluginParams.SetUserParam(CONTROL_PARAM_NAME, string.Join(",", stateParts));
            }
            catch (Exception ex)
            {
                // Failures are only logged, never shown, so losing the layout does not interrupt
                // the user.
                string msg = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
                string strMsg = "Error during save state of view module " + CONTROL_PARAM_NAME + " : " + msg;
                Globals.LogSystem.WriteLog(strMsg, true);
            }
        }
        /// <summary>
        /// Restaure l'état de la liste en cours (tri + position des colonnes).
        /// </summary>
        private void RestoreState()
        {
            try
            {
                // The constant is already upper case, so this reads the same key that SaveState
                // writes.
                string paramName = CONTROL_PARAM_NAME.ToUpper();
                string savedState = Globals.PluginParams.GetUserParam(paramName);
                // When no state has been saved yet, the designer layout is kept.
                if (savedState != null)
                {
                    // An empty stored string splits into one empty part, which byte.Parse rejects;
                    // the catch below then logs the error and the current layout stays.
                    string[] stateParts = savedState.Split(',');
                    int byteArrayLength = stateParts.Length;
                    byte[] myState = new byte[byteArrayLength];
                    for (int i = 0; i < byteArrayLength; i++)
                    {
                        myState[i] = byte.Parse(stateParts[i]);
                    }
                    OlvUserRole.RestoreState(myState);
                    // RebuildColumns is called after RestoreState so the restored column
                    // visibility and order take effect in the list.
                    OlvUserRole.RebuildColumns();
                }
            }
            catch (Exception ex)
            {
                string msg = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
                string strMsg = "Error during restore state of view module " + CONTROL_PARAM_NAME + " : " + msg;
                Globals.LogSystem.WriteLog(strMsg, true);
            }
        }
        #endregion
        #region Model


        /// <summary>
        /// Modèle pour un rôle utilisateur dans la liste des rôles.
        /// </summary>
        public class ModelUserRole
        {
            /// <summary>
            /// The property names must match the AspectName strings set on the columns in
            /// InitializeComponent, because the list reads cell values by those names; renaming one
            /// here without the other leaves that column empty.
            /// </summary>
            public int UserRoleID { get; set; }
            public string UserRoleName { get; set; }
            public string Description { get; set; }
            /// <summary>
            /// Each of these ten flags holds one bit of the role's MessageSubscription mask,
            /// decoded in LoadData; they are only displayed, since the columns are not editable.
            /// </summary>
            public bool MsgSubOI { get; set; }
            public bool MsgSubOW { get; set; }
            public bool MsgSubOIR { get; set; }
            public bool MsgSubORC { get; set; }
            public bool MsgSubORR { get; set; }
            public bool MsgSubRIR { get; set; }
            public bool MsgSubMIS { get; set; }
            public bool MsgSubMIF { get; set; }
            public bool MsgSubMIR { get; set; }
            public bool MsgSubMIC { get; set; } 
        }

        #endregion 
    }
}
