/*
 * Shows every user in an ObjectListView with their mobile number, and lets the operator add, edit,
 * delete or reset the password of users through the context menu or a double-click. LoadData
 * builds the rows by joining users to mobile phones in memory, binds them to the list and then
 * reapplies the layout saved by SaveState. Add, edit and delete reload the whole list after a
 * successful dialog or delete, so the rows are rebuilt rather than patched. The column layout is
 * kept between sessions as a comma-separated byte string in a per-user parameter, written when
 * focus leaves and read back on each load.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using syreTix;

namespace LorroTro
{
    /// <summary>
    /// Control to list user
    /// </summary>
    public partial class CtlUserList : UserControl
    {
        /// <summary>
        /// Key of the per-user parameter that holds the serialized list layout, also quoted in the
        /// save and restore log messages. It is already upper case, so the ToUpper in RestoreState
        /// reads the same key that SaveState writes.
        /// </summary>
        private const string CONTROL_PARAM_NAME = "CTLUSERLIST_STATE";

        /// <summary>
        /// Selected UserID
        /// </summary>
        public int SelectedUserID { get; set; }

        #region Constructor

        /// <summary>
        /// Standard constructor
        /// </summary>
        public CtlUserList()
        {
            // Builds the list, its six columns and the context menu and wires their handlers; no
            // data is read until the Load event.
            InitializeComponent();
        }

        #endregion

        #region Control event

        /// <summary>
        /// Add item menu click
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Event object</param>
        private void MnuUserAdd_Click(object sender, EventArgs e)
        {
            try
            {
                // FormUserDetail is opened without ActUser; the list is reloaded only when the
                // dialog returns OK, so a cancelled add leaves the rows untouched.
                var frm = new FormUserDetail();

                if (DialogResult.OK.Equals(frm.ShowDialog(this)))
                {
                    LoadData();
                }
            }
            catch (Exception ex)
            {
                // An error from opening the dialog is shown to the user here instead of escaping
                // the menu click.
                ExceptionDialog.Show(this, ex);
            }
        }

        /// <summary>
        /// Delete item menu click
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Event object</param>
        private void MnuUserDelete_Click(object sender, EventArgs e)
        {
            try
            {
                if (this.OlvUser.SelectedObject != null)
                {
                    // The list row only carries the ID, so the entity is fetched again from the
                    // entity set, both to name it in the messages and to pass it to DeleteObject.
                    int actUserID = ((ModelUser)OlvUser.SelectedObject).UserID;

                    brideRia.User actUser = Globals.MmsConnector.MmsEntities.User.Where(item => item.UserID == actUserID).FirstOrDefault();

                    //Check if user is associated with work order
                    int associatedWorkOrderCount = Globals.MmsConnector.MmsEntities.WorkOrder.Where(wo => wo.User.UserID == actUserID).Count();
                    // A user with work orders is refused before any confirmation. For example,
                    // with 3 work orders the warning shows the last name and the count 3, and the
                    // method returns without deleting.
                    if (associatedWorkOrderCount > 0)
                    {
                        MessageBox.Show(this, Globals.Lang.GetMsg("CtlUserListAsAssociatedWorkOrder", actUser.UserLastName, associatedWorkOrderCount.ToString()), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        return;
                    }
                    //Check if user is associated with user role
                    int associatedUserRoleCount = Globals.MmsConnector.MmsEntities.User_UserRole.Where(wo => wo.User.UserID == actUserID).Count();
                    // Role assignments are checked only after the work order check passes, so at
                    // most one warning is shown per attempt.
                    if (associatedUserRoleCount > 0)
                    {
                        MessageBox.Show(this, Globals.Lang.GetMsg("CtlUserListAsAssociatedUserRole", actUser.UserLastName, associatedUserRoleCount.ToString()), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        return;
                    }

                    // MessageBoxDefaultButton.Button2 makes No the default, so pressing Enter
                    // cancels the delete.
                    if (DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("CtlUserListDeleteItem", actUser.UserFirstName, actUser.UserLastName), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)))
                    {
                        // The list is reloaded only when DeleteObject returns true; on false the
                        // rows stay as they were.
                        if (Globals.DbManager.DeleteObject(actUser))
                        {
                            LoadData();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        /// <summary>
        /// Modify item menu click
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Event object</param>
        private void MnuUserModify_Click(object sender, EventArgs e)
        {
            try
            {
                // Follows the same path as a double-click on a row.
                EditObject();
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        /// <summary>
        /// Reset password item menu click
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Event object</param>
        private void MnuUserPassword_Click(object sender, EventArgs e)
        {
            try
            {
                if (this.OlvUser.SelectedObject != null)
                {
                    int actUserID = ((ModelUser)OlvUser.SelectedObject).UserID;
                    // The entity is fetched again by ID, so the new password is set on the stored
                    // user and not on the display row.
                    brideRia.User actUser = Globals.MmsConnector.MmsEntities.User.Where(item => item.UserID == actUserID).FirstOrDefault();
                    InputBoxFrm inputBox = new InputBoxFrm();
                    // The prompt's title is the menu item's current text, which Translate replaces
                    // with the localized label, and the input starts empty. Only OK changes
                    // anything.
                    if (DialogResult.OK.Equals(inputBox.Show(this, Globals.Lang.GetMsg("CtlUserListNewPassword"), this.MnuUserPassword.Text, string.Empty, Globals.Lang.GetMsg("BtnOk"), Globals.Lang.GetMsg("BtnCancel"))))
                    {
                        // Stored as FormUserDetail stores it: the unsalted MD5 of the text.
                        actUser.Password = CryptageMD5.Cryptage(inputBox.RetVal);
                        // No reload follows, because no column shows the password.
                        Globals.DbManager.ModifyObject(actUser);
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        /// <summary>
        /// Open selected context menu
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Event object</param>
        private void CmsUser_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            try
            {
                // Add is offered in both branches, while Delete and Modify are enabled only with a
                // selected row, since their handlers act on SelectedObject.
                if (this.OlvUser.SelectedObject != null)
                {
                    this.MnuUserAdd.Enabled = true;
                    this.MnuUserDelete.Enabled = true;
                    this.MnuUserModify.Enabled = true;
                    this.MnuUserPassword.Enabled = false;
                }
                else
                {
                    this.MnuUserAdd.Enabled = true;
                    this.MnuUserDelete.Enabled = false;
                    this.MnuUserModify.Enabled = false;
                    this.MnuUserPassword.Enabled = false;
                }
            }
            catch (Exception ex)
            {
                // Errors here show a plain message box with the exception text instead of
                // ExceptionDialog.
                MessageBox.Show(this, "Error in CmsUser_Opening: " + ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Event when the control leave the screen
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Event object</param>
        private void CtlUserList_Leave(object sender, EventArgs e)
        {
            // This handler is wired to Leave on both the list and the control, so one change of
            // focus can save the state more than once; each save writes the same key.
            SaveState();
        }

        private void CtlUserList_Load(object sender, EventArgs e)
        {
            // The DesignMode check keeps database access and localization out of the control while
            // it is hosted in the designer.
            if (!this.DesignMode)
            {
                LoadData();
                this.Translate();
            }
        }
      
        /// <summary>
        /// Event when double-click on the item
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Event object</param>
        private void OlvUser_DoubleClick(object sender, EventArgs e)
        {
            try
            {
                // Uses the same EditObject call as the Modify menu item; a double-click with no
                // selected row does nothing.
                EditObject();
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        /// <summary>
        /// Event when selected index changed
        /// </summary>
        /// <param name="sender">Event sender</param>
        /// <param name="e">Event object</param>
        private void OlvUser_SelectedIndexChanged(object sender, EventArgs e)
        {
            // SelectedUserID follows the selection for code outside the control, with 0 standing
            // for no selection.
            if (OlvUser.SelectedObject != null)
            {
                this.SelectedUserID = ((ModelUser)OlvUser.SelectedObject).UserID;
            }
            else
            {
                this.SelectedUserID = 0;
            }
        }

        #endregion

        #region Private method

        /// <summary>
        /// Open edit other interface
        /// </summary>
        private void EditObject()
        {
            if (this.OlvUser.SelectedObject != null)
            {
                // The entity is read again by ID and handed to FormUserDetail through ActUser,
                // unlike the add path, which leaves ActUser unset.
                int actUserID = ((ModelUser)OlvUser.SelectedObject).UserID;

                brideRia.User actUser = Globals.MmsConnector.MmsEntities.User.Where(item => item.UserID == actUserID).FirstOrDefault();

                FormUserDetail frm = new FormUserDetail();
                frm.ActUser = actUser;

                if (DialogResult.OK.Equals(frm.ShowDialog(this)))
                {
                    // The list is reloaded only on OK, so a cancelled edit keeps the current rows
                    // and selection.
                    LoadData();
                }
            }
        }

        /// <summary>
        /// Load static data
        /// </summary>
        public void LoadData()
        {
            // Users and phones are both materialized with ToList, so the GroupJoin and SelectMany
            // run in memory as a left outer join. A user with no mobile gets the default TmpPhone,
            // whose PhoneID of 0 becomes an empty Phone, and a user with two mobiles yields two
            // rows, one for each number.
            try
            {
                //PHONE
                var phoneType = (int)Enumerations.PhoneTypeValue.Mobile;
                // Only user mobiles are kept, meaning rows whose TableName is User and whose type
                // is Mobile. TableLinkID holds the owning user's ID and is the join key used
                // below.
                var actPhoneList = Globals.MmsConnector.MmsEntities.Phone.Where(phone => phone.TableName == "User" && phone.PhoneType == phoneType).Select(phone => new TmpPhone { PhoneID = phone.PhoneID, Number = phone.Number, TableLinkID = phone.TableLinkID }).ToList();
                //END PHONE

                //USER : Full List User with/without phone number
                var userGroupJoin = Globals.MmsConnector.MmsEntities.User.Select(user => new TmpUser
                {
                    UserID = user.UserID,
                    UserLastName = user.UserLastName,
                    UserShortName = user.UserShortName,
                    UserFirstName = user.UserFirstName,
                    Email = user.Email,
                    IsMaintenanceUser = user.IsMaintenanceUser
                })
                .ToList()
                .GroupJoin(actPhoneList, // target
                    user => user.UserID, // key selector
                    phone => phone.TableLinkID, // key selector,
                    (user, user_phone) => new { user, user_phone } // result selector
                )
                .SelectMany(
                    a => a.user_phone.DefaultIfEmpty(new TmpPhone { PhoneID = 0 }), // default phone if there are no one
                    (a, ljPhone) => new ModelUser 
                    { 
                        UserID = a.user.UserID, 
                        ShortName = a.user.UserShortName, 
                        LastName = a.user.UserLastName, 
                        FirstName = a.user.UserFirstName, 
                        Email = a.user.Email,
                        Phone = (ljPhone.PhoneID == 0) ? System.String.Empty : ljPhone.Number,
                        IsMaintenanceUser = a.user.IsMaintenanceUser
                    }
                ).ToList();
                //END USER

                this.OlvUser.SetObjects(userGroupJoin);
                // On every reload the rows are sorted ascending by the LastName column, before the
                // saved layout is restored.
                this.OlvUser.Sort(this.OlvUser.GetColumn("LastName"), SortOrder.Ascending);

                // The restore runs after each reload, so the saved layout is applied again to the
                // fresh rows.
                RestoreState();
            }
            catch (Exception ex)
            {
                // A single message is shown, taken from the inner exception when there is one and
                // otherwise from the outer one. Nothing is logged.
                MessageBox.Show(ex.InnerException == null ? ex.Message : ex.InnerException.Message);
            }
        }

        /// <summary>
        /// Translate control component
        /// </summary>
        public void Translate()
        {
            // Column and menu texts are replaced with localized strings looked up by message key.
            this.OlvColShortName.Text = Globals.Lang.GetMsg("CtlUserListOlvColShortName");
            this.OlvColLastName.Text = Globals.Lang.GetMsg("CtlUserListOlvColLastName");
            this.OlvColFirstName.Text = Globals.Lang.GetMsg("CtlUserListOlvColFirstname");
            this.OlvColEmail.Text = Globals.Lang.GetMsg("CtlUserListOlvColEmail");
            this.OlvColPhone.Text = Globals.Lang.GetMsg("CtlUserListOlvColPhone");
            this.OlvColIsMaintenanceUser.Text = Globals.Lang.GetMsg("UserRoleMaintenance");

            this.MnuUserAdd.Text = Globals.Lang.GetMsg("CtlUserListMnuUserAdd");
            this.MnuUserDelete.Text = Globals.Lang.GetMsg("CtlUserListMnuUserDelete");
            this.MnuUserModify.Text = Globals.Lang.GetMsg("CtlUserListMnuUserModify");
            this.MnuUserPassword.Text = Globals.Lang.GetMsg("CtlUserListMnuUserPassword");

            // These FilterMenuBuilder labels are static fields, so setting them here changes the
            // filter menus of every ObjectListView in the process, not only this list.
            BrightIdeasSoftware.FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
            BrightIdeasSoftware.FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
            BrightIdeasSoftware.FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
            BrightIdeasSoftware.FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");
            OlvUser.MenuLabelSelectColumns = this.OlvUser.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
        }

        #region User interface state

        /// <summary>
        /// Save control state
        /// </summary>
        private void SaveState()
        {
            try
            {
                //Get OLV state and split by ","
                byte[] olvState = this.OlvUser.SaveState();
                // Each byte is written as decimal text and the texts are joined with commas. For
                // example, the bytes 12, 0 and 255 become the string 12,0,255.
                var olvLength = olvState.Length;
                var olvStateString = new string[olvLength];
                for (int i = 0; i < olvLength; i++)
                {
                    olvStateString[i] = Convert.ToString(olvState[i]);
                }

                //Concatenate each of them
                var paramToSave = CONTROL_PARAM_NAME;
                // The layout is stored per user under CONTROL_PARAM_NAME, which is the key
                // RestoreState reads.
                Globals.PluginParams.SetUserParam(paramToSave, String.Join(",", olvStateString));
            }
            catch (Exception ex)
            {
                // Failures are only logged, so leaving the control never brings up an error
                // dialog.
                string innerExMsg = (ex.InnerException == null) ? ex.Message : ex.InnerException.Message;
                string exMsg = "Error during save state of view module " + CONTROL_PARAM_NAME + " : " + innerExMsg;
                Globals.LogSystem.WriteLog(exMsg, true);
            }
        }

        /// <summary>
        /// Restore control state
        /// </summary>
        private void RestoreState()
        {
            try
            {
                var controlUPPERName = CONTROL_PARAM_NAME.ToUpper();
                var olvState = Globals.PluginParams.GetUserParam(controlUPPERName);

                // Null means no layout has been saved yet, and the list keeps its default columns
                // and sort.
                if (olvState != null)
                {
                    var olvStateSplitted = olvState.Split(new Char[] { ',' });
                    var olvStateLength = olvStateSplitted.Length;

                    byte[] olvStateFinal = new byte[olvStateLength];
                    for (int i = 0; i < olvStateLength; i++)
                    {
                        // byte.Parse accepts only 0 to 255 for each piece. An empty or
                        // out-of-range piece throws, the catch logs it, and OlvUser.RestoreState
                        // is never called, so no part of the saved layout is applied.
                        olvStateFinal[i] = byte.Parse(olvStateSplitted[i]);
                    }

                    this.OlvUser.RestoreState(olvStateFinal);
                    // RebuildColumns runs after the restore so that the column set in the restored
                    // state is redrawn.
                    this.OlvUser.RebuildColumns();
                }
            }
            catch (Exception ex)
            {
                string innerExMsg = (ex.InnerException == null) ? ex.Message : ex.InnerException.Message;
                string exMsg = "Error during restore state of view module " + CONTROL_PARAM_NAME + " : " + innerExMsg;
                Globals.LogSystem.WriteLog(exMsg, true);
            }
        }

        #endregion


        #endregion

        #region Model

        /// <summary>
        /// User model needed by the UI
        /// </summary>
        public class ModelUser
        {
            /// <summary>
            /// Each property name matches a column's AspectName set in InitializeComponent
            /// (LastName, FirstName, ShortName, Email, Phone, IsMaintenanceUser), so renaming a
            /// property breaks that column's binding.
            /// </summary>
            public int UserID { set; get; }
            public string ShortName { set; get; }
            public string LastName { set; get; }
            public string FirstName { set; get; }
            public string Email { set; get; }
            public bool IsMaintenanceUser { set; get; }
            public string Phone { set; get; }
        }

        //Needed to keep "groupJoin" behavior
        internal class TmpPhone
        {
            /// <summary>
            /// A PhoneID of 0 marks the placeholder phone that LoadData supplies for users without
            /// a mobile; the row's Phone is then empty.
            /// </summary>
            public int PhoneID { set; get; }
            public string Number { set; get; }
            public int TableLinkID { set; get; }
        }

        //Needed to keep "groupJoin" behavior
        internal class TmpUser
        {
            /// <summary>
            /// Projection of the user entity that LoadData materializes before joining it with
            /// phones in memory.
            /// </summary>
            public int UserID { set; get; }
            public string UserShortName { set; get; }
            public string UserLastName { set; get; }
            public string UserFirstName { set; get; }
            public string Email { set; get; }
            public bool IsMaintenanceUser { set; get; }
        }
        #endregion
    }
}
