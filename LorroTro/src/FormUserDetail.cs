/*
 * A dialog for creating or editing one user record: name fields, email, password, maintenance
 * flag, a mobile and a fax number, and a list of the user's role assignments. Load copies ActUser
 * into the controls and loads phones and roles; OK validates the phone, fax and email text, then
 * goes to ObjectModify when ActUser is set or ObjectAdd when it is null. Both write the User
 * through Globals.DbManager and then call SavePhoneNumbers, which relies on actPhone and actFax
 * from GetPhoneNumbers to choose between add, update and delete. Role rows are edited in
 * FormUserUserRole and reloaded by FillUserUserRole whenever that dialog returns OK.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Security.Cryptography;
using System.Text.RegularExpressions;

using LorroTro.Enumerations;
using brideRia;
using syreTix;

using System.Data.SqlClient;
using System.Data.Objects;

namespace LorroTro
{
    public partial class FormUserDetail : Form
    {
        /// <summary>
        /// User being edited; null means create mode. Callers set it before showing the form,
        /// because Load reads it only once.
        /// </summary>
        public User ActUser { get; set; }
        /// <summary>
        /// Password value as read from the database at load time, written back unchanged when the
        /// password box still shows the placeholder.
        /// </summary>
        private string savedPassword = string.Empty;
        /// <summary>
        /// Existing mobile Phone row for this user, or null when none was found; SavePhoneNumbers
        /// updates or deletes it rather than adding a new row.
        /// </summary>
        private Phone actPhone;
        /// <summary>
        /// Existing fax Phone row, used the same way as actPhone.
        /// </summary>
        private Phone actFax;
        /// <summary>
        /// Shown in the password box instead of the stored value; ObjectModify treats this exact
        /// text as "password not changed", so typing these eight characters as a new password also
        /// keeps the old one.
        /// </summary>
        private const string PASSWORDSUBSTITUTIONSTRING = "########";

        /// <summary>
        /// Translate runs after InitializeComponent because it sets the text of controls that
        /// InitializeComponent creates.
        /// </summary>
        public FormUserDetail()
        {
            InitializeComponent();
            Translate();
        }

        /// <summary>
        /// Fills the controls only for an existing user with a non-empty last name; otherwise every
        /// box stays empty. BtnOk_Click checks only ActUser for null, so a non-null ActUser still
        /// takes the modify path.
        /// </summary>
        private void FormUserDetail_Load(object sender, EventArgs e)
        {
            if (ActUser != null
                && !String.IsNullOrEmpty(ActUser.UserLastName))
            {
                TxtUserShortName.Text = ActUser.UserShortName;
                TxtUserLastName.Text = ActUser.UserLastName;
                TxtUserFirstName.Text = ActUser.UserFirstName;
                TxtEmail.Text = ActUser.Email;
                // The stored value is kept aside and only the placeholder is displayed, so the box
                // never shows what is stored.
                savedPassword = ActUser.Password;
                TxtPassword.Text = PASSWORDSUBSTITUTIONSTRING;
                ChkIsMaintenanceUser.Checked = ActUser.IsMaintenanceUser;
                // Must run before any save so actPhone and actFax point at the existing rows.
                GetPhoneNumbers();
                FillUserUserRole();
            }
            // Puts the caret in the short-name box, the first field.
            TxtUserShortName.Select();
        }

        /// <summary>
        /// Runs on the OK button, whose DialogResult is OK; the form takes that result before this
        /// handler, so setting None here keeps the dialog open after a failed check or save.
        /// </summary>
        private void BtnOk_Click(object sender, EventArgs e)
        {
            bool valid = true;

            // Empty phone and fax are allowed; only filled boxes are checked.
            if (!string.IsNullOrEmpty(TxtPhone.Text))
            {
                // Spaces are removed before matching, so "12 34" is tested as "1234", while the
                // text saved later still contains the spaces. The pattern is a text from
                // Globals.Lang.GetMsg.
                if (!Regex.IsMatch(TxtPhone.Text.Replace(" ", ""), Globals.Lang.GetMsg("PATTERNPHONETYPEMOBILE")))
                {
                    // Marks the field in error; all three checks run before returning, so every
                    // bad field is marked at once.
                    TxtPhone.BackColor = Color.Salmon;
                    valid = false;
                }
            }

            if (!string.IsNullOrEmpty(TxtFax.Text))
            {
                if (!Regex.IsMatch(TxtFax.Text.Replace(" ", ""), Globals.Lang.GetMsg("PATTERNPHONETYPEFAX")))
                {
                    TxtFax.BackColor = Color.Salmon;
                    valid = false;
                }
            }

            // si l'adresse mail n'est pas vide
            if (!string.IsNullOrEmpty(TxtEmail.Text))
            {
                // The email check ignores case and keeps spaces.
                if (!Regex.IsMatch(TxtEmail.Text, Globals.Lang.GetMsg("PATTERNEMAIL"), RegexOptions.IgnoreCase))
                {
                    TxtEmail.BackColor = Color.Salmon;
                    valid = false;
                }
            }

            if (!valid)
            {
                DialogResult = System.Windows.Forms.DialogResult.None;
                return;
            }

            // Neither save method's failure is reported here; each sets DialogResult to None
            // itself when the database call returns false.
            if (ActUser != null)
            {
                this.ObjectModify();
            }
            else
            {
                this.ObjectAdd();
            }
        }

        /// <summary>
        /// Add is always offered; Modify and Delete only when a row is selected, since both read
        /// SelectedItem.
        /// </summary>
        private void CmsUserUserRole_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (OlvUserUserRole.SelectedItem != null)
            {
                this.MnuUserUserRoleAdd.Visible = true;
                this.MnuUserUserRoleModify.Visible = true;
                this.MnuUserUserRoleDelete.Visible = true;
            }
            else
            {
                this.MnuUserUserRoleAdd.Visible = true;
                this.MnuUserUserRoleModify.Visible = false;
                this.MnuUserUserRoleDelete.Visible = false;
            }
        }

        /// <summary>
        /// Role rows need a UserID, so a user still in create mode must be saved first.
        /// </summary>
        private void MnuUserUserRoleAdd_Click(object sender, EventArgs e)
        {
            try
            {
                if (ActUser == null) // Si c'est la création de l'utilisateur on propose d'abord au user de sauver ses modif
                {
                    // Answering No, or a failed save, returns without opening the role dialog.
                    if (DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("msg_1"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)))
                    {
                        // ObjectAdd returns 0 on failure and the new id on success.
                        int userId = this.ObjectAdd();
                        if (userId > 0)
                        {
                            // After this the form is in edit mode, so a later OK goes to
                            // ObjectModify instead of adding the user a second time.
                            ActUser = Globals.MmsConnector.MmsEntities.User.Where(item => item.UserID == userId).FirstOrDefault();
                            // Loads the phone rows just written so actPhone and actFax are set;
                            // otherwise a later OK would find them null and add the numbers again
                            // as new rows.
                            this.GetPhoneNumbers();
                        }
                        else return;
                    }
                    else
                        return;
                }
                // Use_UseRol_ID 0 is what is passed for a new assignment; modify passes the
                // selected row's id.
                var formUserUserRole = new FormUserUserRole()
                {
                    Use_UseRol_ID = 0,
                    UserID = ActUser.UserID
                };

                // The list is reloaded only when the role dialog returns OK.
                if (formUserUserRole.ShowDialog().Equals(System.Windows.Forms.DialogResult.OK))
                {
                    this.FillUserUserRole();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, String.Format("Exception dans FormUserUserRole: {0}", ex.Message), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Exceptions from UserUserRoleDelete that escape its own catch end up here.
        /// </summary>
        private void MnuUserUserRoleDelete_Click(object sender, EventArgs e)
        {
            try
            {
                this.UserUserRoleDelete();
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, String.Format("Exception dans FormUserUserRole: {0}", ex.Message), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Reachable from the menu only with a row selected, which the Opening handler ensures by
        /// hiding this item otherwise.
        /// </summary>
        private void MnuUserUserRoleModify_Click(object sender, EventArgs e)
        {
            try
            {
                var formUserUserRole = new FormUserUserRole()
                {
                    Use_UseRol_ID = ((ModelUserUserRole)OlvUserUserRole.SelectedItem.RowObject).Use_UseRol_ID,
                    UserID = ActUser.UserID
                };
                if (formUserUserRole.ShowDialog().Equals(System.Windows.Forms.DialogResult.OK))
                {
                    this.FillUserUserRole();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, String.Format("Exception dans FormUserUserRole: {0}", ex.Message), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Opens the same role dialog as Modify, for the row selected by the double click.
        /// </summary>
        private void OlvUserUserRole_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            try
            {
                var formUserUserRole = new FormUserUserRole()
                {
                    Use_UseRol_ID = ((ModelUserUserRole)OlvUserUserRole.SelectedItem.RowObject).Use_UseRol_ID,
                    UserID = ActUser.UserID
                };
                if (formUserUserRole.ShowDialog().Equals(System.Windows.Forms.DialogResult.OK))
                {
                    this.FillUserUserRole();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, String.Format("Exception dans FormUserUserRole: {0}", ex.Message), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Shared by the short-name and last-name boxes: OK is enabled only when both hold text,
        /// e.g. short name "ab" with an empty last name disables it.
        /// </summary>
        private void TxtName_TextChanged(object sender, EventArgs e)
        {
            BtnOk.Enabled = !string.IsNullOrEmpty(TxtUserShortName.Text) && !string.IsNullOrEmpty(TxtUserLastName.Text);
        }

        /// <summary>
        /// The id is read before the confirmation, so a row must be selected when this is called.
        /// </summary>
        private void UserUserRoleDelete()
        {
            int iUse_UseRol_ID = ((ModelUserUserRole)OlvUserUserRole.SelectedItem.RowObject).Use_UseRol_ID;
            if (MessageBox.Show(Globals.Lang.GetMsg("msg_48"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                try
                {
                    // Looks the row up again by id because the list holds ModelUserUserRole
                    // copies, not database entities.
                    var userUserRole = Globals.MmsConnector.MmsEntities.User_UserRole
                                                    .Where(uur => uur.Use_UseRol_ID == iUse_UseRol_ID)
                                                    .FirstOrDefault();
                    // DeleteObject returns false on failure; the list is reloaded only on success
                    // and a message is shown otherwise.
                    if (Globals.DbManager.DeleteObject(userUserRole))
                    {
                        this.FillUserUserRole();
                    }
                    else
                    {
                        MessageBox.Show(Globals.Lang.GetMsg("msg_49"));
                    }

                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.InnerException.Message);
                }
            }
        }

        /// <summary>
        /// Builds one flat row per role assignment of ActUser; Include pulls in the related
        /// UserRole and TreeNodeItem used by the projection.
        /// </summary>
        private void FillUserUserRole()
        {
            // MessageSubscription is read as bit flags, one bit per MsgSub column; for example a
            // value of 5 sets bits 0x1 and 0x4, so only MsgSubOW and MsgSubOIR come out true.
            List<ModelUserUserRole> userUserRoles = Globals.MmsConnector.MmsEntities.User_UserRole.Include("UserRole").Include("TreeNodeItem")
                                                                                        .Where(userUserRole => userUserRole.User.UserID == ActUser.UserID)
                                                                                        .Select(userUserRole => new ModelUserUserRole() { UserRoleName = userUserRole.UserRole.UserRoleName,
                                                                                                                                          TreeNodeItemName = userUserRole.TreeNodeItem.TreeNodeItemName,
                                                                                                                                          SendSMS = userUserRole.SendSMS,
                                                                                                                                          SendMail = userUserRole.SendMail,
                                                                                                                                          MsgSubOW = (userUserRole.UserRole.MessageSubscription & 0x00000001) > 0,
                                                                                                                                          MsgSubOI = (userUserRole.UserRole.MessageSubscription & 0x00000002) > 0,
                                                                                                                                          MsgSubOIR = (userUserRole.UserRole.MessageSubscription & 0x00000004) > 0,
                                                                                                                                          MsgSubORC = (userUserRole.UserRole.MessageSubscription & 0x00000008) > 0,
                                                                                                                                          MsgSubORR = (userUserRole.UserRole.MessageSubscription & 0x00000010) > 0,
                                                                                                                                          MsgSubRIR = (userUserRole.UserRole.MessageSubscription & 0x00000020) > 0,
                                                                                                                                          MsgSubMIS = (userUserRole.UserRole.MessageSubscription & 0x00000040) > 0,
                                                                                                                                          MsgSubMIF = (userUserRole.UserRole.MessageSubscription & 0x00000080) > 0,
                                                                                                                                          MsgSubMIR = (userUserRole.UserRole.MessageSubscription & 0x00000100) > 0,
                                                                                                                                          MsgSubMIC = (userUserRole.UserRole.MessageSubscription & 0x00000200) > 0,
                                                                                                                                          Use_UseRol_ID = userUserRole.Use_UseRol_ID,
                                                                                                                                          UserRoleID = userUserRole.UserRole.UserRoleID,
                                                                                                                                          TreeNodeItemID = userUserRole.TreeNodeItem.TreeNodeItemID })
                                                                                        .ToList();

            // SetObjects replaces the whole contents of the list with the new rows.
            OlvUserUserRole.SetObjects(userUserRoles);
        }

        /// <summary>
        /// Rows are matched by TableLinkID equal to the user id and TableName "User", the same two
        /// values SavePhoneNumbers writes on add.
        /// </summary>
        private void GetPhoneNumbers()
        {
            // Clearing first means a type with no row shows an empty box instead of a previous
            // value.
            TxtPhone.Text = string.Empty;
            TxtFax.Text = string.Empty;
            foreach (Phone phone in Globals.MmsConnector.MmsEntities.Phone
                                    .Where(phone => phone.TableLinkID == ActUser.UserID && phone.TableName == "User")
                                    .ToList())
            {
                // If several rows share a type, the last one in the list wins for both the box and
                // the remembered row.
                if (phone.PhoneType == (int)PhoneTypeValue.Mobile)
                {
                    actPhone = phone;
                    TxtPhone.Text = phone.Number;
                }

                if (phone.PhoneType == (int)PhoneTypeValue.Fax)
                {
                    actFax = phone;
                    TxtFax.Text = phone.Number;
                }
            }
        }

        /// <summary>
        /// Returns the new user's id, or 0 when the database add fails; BtnOk_Click ignores the
        /// value, the Add menu handler checks it.
        /// </summary>
        private int ObjectAdd()
        {
            int id = 0;
            string result = string.Empty;
            User user = new User();

            user.UserShortName = TxtUserShortName.Text;
            user.UserLastName = TxtUserLastName.Text;
            user.UserFirstName = TxtUserFirstName.Text;
            user.Email = TxtEmail.Text;
            // The box holds what the user typed, since the placeholder is set only in edit mode,
            // and it is stored after passing through CryptageMD5.Cryptage.
            user.Password = CryptageMD5.Cryptage(TxtPassword.Text);
            user.IsMaintenanceUser = ChkIsMaintenanceUser.Checked;

            // On success result holds the new id as text; int.Parse throws if it is not an integer
            // string.
            if (Globals.DbManager.AddObject(user, out result))
            {
                // Resetting the entities comes before the query so the lookup below can see the
                // row just added.
                Globals.DbConnector.ResetEntities();
                id = int.Parse(result);
                User newUser = Globals.MmsConnector.MmsEntities.User.Where(item => item.UserID == id).FirstOrDefault();
                // No phone rows exist yet for a new user, so SavePhoneNumbers takes its add
                // branches.
                this.SavePhoneNumbers(newUser.UserID);
            }
            else
            {
                // Keeps the dialog open on failure; id stays 0.
                this.DialogResult = System.Windows.Forms.DialogResult.None;
            }
            return id;
        }

        /// <summary>
        /// Changes the entity loaded from the shared context instead of ActUser, then saves it
        /// through ModifyObject.
        /// </summary>
        private void ObjectModify()
        {
            User user = Globals.MmsConnector.MmsEntities.User.Where(item => item.UserID == ActUser.UserID).FirstOrDefault();

            user.UserShortName = TxtUserShortName.Text;
            user.UserLastName = TxtUserLastName.Text;
            user.UserFirstName = TxtUserFirstName.Text;
            user.Email = TxtEmail.Text;
            // Placeholder unchanged keeps the stored value as is; any other text, empty included,
            // is stored through CryptageMD5.Cryptage.
            if (TxtPassword.Text.Equals(PASSWORDSUBSTITUTIONSTRING))
            {
                user.Password = this.savedPassword;
            }
            else
            {
                user.Password = CryptageMD5.Cryptage(TxtPassword.Text);
            }
            user.IsMaintenanceUser = ChkIsMaintenanceUser.Checked;

            // On failure the dialog stays open and phone numbers are not saved.
            if (!Globals.DbManager.ModifyObject(user))
            {
                DialogResult = System.Windows.Forms.DialogResult.None;
                return;
            }
            this.SavePhoneNumbers(ActUser.UserID);
        }

        /// <summary>
        /// Handles mobile and fax the same way: text and an existing row update it only when the
        /// number differs, text without a row adds one, and an empty box deletes an existing row.
        /// </summary>
        private void SavePhoneNumbers(int id)
        {
            // Tel
            if (!string.IsNullOrEmpty(TxtPhone.Text))
            {
                if (actPhone != null)
                {
                    // Modify
                    if (!actPhone.Number.Equals(TxtPhone.Text))
                    {
                        actPhone.Number = TxtPhone.Text;
                        Globals.DbManager.ModifyObject(actPhone);
                    }
                }
                else
                {
                    // Add
                    Phone phoneUser = new Phone();
                    // The mobile row is marked able to receive SMS; the fax row below is not.
                    phoneUser.PhoneType = (int)PhoneTypeValue.Mobile;
                    phoneUser.SmsAbility = true;
                    phoneUser.TableLinkID = id;
                    phoneUser.TableName = "User";
                    phoneUser.Number = TxtPhone.Text;
                    Globals.DbManager.AddObject(phoneUser);
                }
            }
            else
            {
                // Delete
                if (actPhone != null) Globals.DbManager.DeleteObject(actPhone);
            }

            // Fax
            if (!string.IsNullOrEmpty(TxtFax.Text))
            {
                if (actFax != null)
                {
                    // Modify
                    if (!actFax.Number.Equals(TxtFax.Text))
                    {
                        actFax.Number = TxtFax.Text;
                        Globals.DbManager.ModifyObject(actFax);
                    }
                }
                else
                {
                    // Add
                    Phone phoneUser = new Phone();
                    phoneUser.PhoneType = (int)PhoneTypeValue.Fax;
                    phoneUser.SmsAbility = false;
                    phoneUser.TableLinkID = id;
                    phoneUser.TableName = "User";
                    phoneUser.Number = TxtFax.Text;
                    string result = string.Empty;
                    Globals.DbManager.AddObject(phoneUser, out result);
                }
            }
            else
            {
                // Delete
                if (actFax != null) Globals.DbManager.DeleteObject(actFax);
            }
        }

        #region Messages custom

        /// <summary>
        /// One display row of the role list; property names must match the columns' AspectName
        /// strings, because ObjectListView reads values by those names.
        /// </summary>
        public class ModelUserUserRole
        {
            public string UserRoleName { get; set; }
            public string TreeNodeItemName { get; set; }
            public bool SendSMS { get; set; }
            public bool SendMail { get; set; }
            /// <summary>
            /// The ten MsgSub flags each hold one bit of the role's MessageSubscription, from 0x1
            /// for MsgSubOW up to 0x200 for MsgSubMIC.
            /// </summary>
            public bool MsgSubOW { get; set; }
            public bool MsgSubOI { get; set; }
            public bool MsgSubOIR { get; set; }
            public bool MsgSubORC { get; set; }
            public bool MsgSubORR { get; set; }
            public bool MsgSubRIR { get; set; }
            public bool MsgSubMIS { get; set; }
            public bool MsgSubMIF { get; set; }
            public bool MsgSubMIR { get; set; }
            public bool MsgSubMIC { get; set; }
            /// <summary>
            /// Key used to find the User_UserRole row again for modify and delete.
            /// </summary>
            public int Use_UseRol_ID { get; set; }
            public int UserRoleID { get; set; }
            public int TreeNodeItemID { get; set; }
        }
        #endregion Messages custom

        /// <summary>
        /// Replaces the fixed designer texts with texts from Globals.Lang.GetMsg, one key per
        /// label, column, menu item and button.
        /// </summary>
        private void Translate()
        {
            this.Text = Globals.Lang.GetMsg("FormUserDetailTitle");
            LblUserShortName.Text = Globals.Lang.GetMsg("FormUserDetailUserShortName");
            LblUserLastName.Text = Globals.Lang.GetMsg("FormUserDetailUserLastName");
            LblUserFirstName.Text = Globals.Lang.GetMsg("FormUserDetailUserFirstName");
            LblEmail.Text = Globals.Lang.GetMsg("FormUserDetailEmail");
            LblPassword.Text = Globals.Lang.GetMsg("FormUserDetailPassword");
            LblPhone.Text = Globals.Lang.GetMsg("FormUserDetailPhone");
            LblFax.Text = Globals.Lang.GetMsg("FormUserDetailFax");
            LblIsMaintenanceUser.Text = Globals.Lang.GetMsg("FormUserDetailIsMaintenanceUser");
            GpbUserUserRole.Text = Globals.Lang.GetMsg("FormUserDetailGpbUserUserRole");
            OlvColUserRoleName.Text = Globals.Lang.GetMsg("FormUserDetailColUserRoleName");
            OlvColTreeNodeItemName.Text = Globals.Lang.GetMsg("FormUserDetailColTreeNodeItemName");
            OlvColSendSMS.Text = Globals.Lang.GetMsg("FormUserDetailColSendSMS");
            OlvColSendMail.Text = Globals.Lang.GetMsg("FormUserDetailColSendMail");
            OlvColMsgSubOW.Text = Globals.Lang.GetMsg("FormUserDetailOlvColMsgSubOW");
            OlvColMsgSubOI.Text = Globals.Lang.GetMsg("FormUserDetailOlvColMsgSubOI");
            OlvColMsgSubOIR.Text = Globals.Lang.GetMsg("FormUserDetailOlvColMsgSubOIR");
            OlvColMsgSubORC.Text = Globals.Lang.GetMsg("FormUserDetailOlvColMsgSubORC");
            OlvColMsgSubORR.Text = Globals.Lang.GetMsg("FormUserDetailOlvColMsgSubORR");
            OlvColMsgSubRIR.Text = Globals.Lang.GetMsg("FormUserDetailOlvColMsgSubRIR");
            OlvColMsgSubMIS.Text = Globals.Lang.GetMsg("FormUserDetailOlvColMsgSubMIS");
            OlvColMsgSubMIF.Text = Globals.Lang.GetMsg("FormUserDetailOlvColMsgSubMIF");
            OlvColMsgSubMIR.Text = Globals.Lang.GetMsg("FormUserDetailOlvColMsgSubMIR");
            OlvColMsgSubMIC.Text = Globals.Lang.GetMsg("FormUserDetailOlvColMsgSubMIC");
            // The short MsgSub column headers get a longer tooltip text each.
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
            MnuUserUserRoleAdd.Text = Globals.Lang.GetMsg("FormUserDetailMnuUserRoleAdd");
            MnuUserUserRoleDelete.Text = Globals.Lang.GetMsg("FormUserDetailMnuUserRoleDelete");
            MnuUserUserRoleModify.Text = Globals.Lang.GetMsg("FormUserDetailMnuUserRoleModify");
            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }
    }
}
