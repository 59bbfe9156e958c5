/*
 * Creates or edits a user role in a dialog. On Load, the fields are filled from ActUserRole when
 * it has a non-empty name, and its MessageSubscription integer is split into ten checkboxes, one
 * per bit. On OK, the name is checked first. acceptData then packs the controls back into a
 * UserRole, which is either changed in place or added through Globals.DbManager. Any failure sets
 * DialogResult to None so the dialog stays open. Translate runs once at construction and
 * overwrites the designer captions with texts from Globals.Lang.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using brideRia;

namespace LorroTro
{
    public partial class FormUserRoleDetail : Form
    {
        #region Constructor
        public FormUserRoleDetail()
        {
            InitializeComponent();
            // Must follow InitializeComponent, because it writes the Text of controls that only
            // exist once the designer code has run.
            Translate();
        } 
        #endregion

        #region Properties
        /// <summary>
        /// Set by the caller before showing the form. Load fills the fields only if it has a name.
        /// In BtnOk_Click, any non-null value means modify and null means add.
        /// </summary>
        public UserRole ActUserRole { get; set; }
        #endregion

        #region Form events
        /// <summary>
        /// Initialisation de la fenêtre.
        /// </summary>
        private void FormUserRoleDetail_Load(object sender, EventArgs e)
        {
            //Chargement du rôle utilisateur
            if (ActUserRole != null && !string.IsNullOrEmpty(ActUserRole.UserRoleName))
            {
                TxtUserRoleID.Text = ActUserRole.UserRoleID.ToString();
                TxtUserRoleName.Text = ActUserRole.UserRoleName;
                TxtDescription.Text = ActUserRole.Description;                
                CbMessageUserSpecific.Checked = ActUserRole.MessageUserSpecific;
                // Each checkbox reads one bit, from OW at bit 0 (value 1) up to MIC at bit 9
                // (value 512). For example, a stored 5 checks OW (1) and OIR (4) and clears the
                // other eight.
                CbMessageOW.Checked   = (ActUserRole.MessageSubscription & 1)   > 0;
                CbMessageOI.Checked   = (ActUserRole.MessageSubscription & 2)   > 0;
                CbMessageOIR.Checked  = (ActUserRole.MessageSubscription & 4)   > 0;
                CbMessageORC.Checked  = (ActUserRole.MessageSubscription & 8)   > 0;
                CbMessageORR.Checked  = (ActUserRole.MessageSubscription & 16)  > 0;
                CbMessageRIR.Checked  = (ActUserRole.MessageSubscription & 32)  > 0;
                CbMessageMIS.Checked  = (ActUserRole.MessageSubscription & 64)  > 0;
                CbMessageMIF.Checked  = (ActUserRole.MessageSubscription & 128) > 0;
                CbMessageMIR.Checked  = (ActUserRole.MessageSubscription & 256) > 0;
                CbMessageMIC.Checked  = (ActUserRole.MessageSubscription & 512) > 0;
            }

            // Puts the cursor in the name box so the user can type at once.
            TxtUserRoleName.Select();
        }

        /// <summary>
        /// Valide le formulaire
        /// </summary>
        private void BtnOk_Click(object sender, EventArgs e)
        {
            // BtnOk carries DialogResult.OK, so clicking it would normally close the dialog.
            // Resetting the result to None keeps the form open while the empty name is
            // highlighted.
            if (string.IsNullOrEmpty(TxtUserRoleName.Text))
            {
                TxtUserRoleName.BackColor = System.Drawing.Color.Salmon;
                DialogResult = System.Windows.Forms.DialogResult.None;
                return;
            }
            else
            {
                if ((ActUserRole != null))
                {
                    ObjectModify();
                }
                else
                {
                    ObjectAdd();
                }
            }
        }
 
        /// <summary>
        /// The designer wires this handler to both TxtUserRoleName and TxtUserRoleID. Either way it
        /// enables OK only while the name is non-empty.
        /// </summary>
        private void TxtUserRoleName_TextChanged(object sender, EventArgs e)
        {
            BtnOk.Enabled = !string.IsNullOrEmpty(TxtUserRoleName.Text);
        }
        #endregion

        #region Private functions

        private void ObjectAdd()
        {
            var mUserRole = new UserRole();
            acceptData(mUserRole);

            string mStrError = string.Empty;

            // On success, the string returned through the out parameter is shown in the ID box. On
            // failure, DialogResult None keeps the dialog open.
            if (Globals.DbManager.AddObject(mUserRole, out mStrError))
            {
                TxtUserRoleID.Text = mStrError;
            }
            else
            {
                DialogResult = System.Windows.Forms.DialogResult.None;
            }
        }

        private void ObjectModify()
        {
            // Looks up the role with the same UserRoleID in Globals.MmsConnector.MmsEntities. The
            // edits are applied to that looked-up instance and saved, not to ActUserRole.
            var mUserRole = Globals.MmsConnector.MmsEntities.UserRole
                .Where(item => item.UserRoleID == ActUserRole.UserRoleID)
                .FirstOrDefault();

            acceptData(mUserRole);

            if (!Globals.DbManager.ModifyObject(mUserRole))
            {
                DialogResult = System.Windows.Forms.DialogResult.None;
            }
        }

        private void acceptData(UserRole mUserRole)
        {
            mUserRole.UserRoleName        = TxtUserRoleName.Text;
            mUserRole.Description         = TxtDescription.Text;
            mUserRole.MessageUserSpecific = CbMessageUserSpecific.Checked;
            // This is the inverse of Load: the distinct powers of two add up like a bitwise OR.
            // For example, OW, ORC and MIC checked give 1 + 8 + 512 = 521, and Load turns 521 back
            // into those three boxes.
            mUserRole.MessageSubscription = (CbMessageOW.Checked ? 1 : 0) +
                                            (CbMessageOI.Checked ? 2 : 0) +
                                            (CbMessageOIR.Checked ? 4 : 0) +
                                            (CbMessageORC.Checked ? 8 : 0) +
                                            (CbMessageORR.Checked ? 16 : 0) +
                                            (CbMessageRIR.Checked ? 32 : 0) +
                                            (CbMessageMIS.Checked ? 64 : 0) +
                                            (CbMessageMIF.Checked ? 128 : 0) +
                                            (CbMessageMIR.Checked ? 256 : 0) +
                                            (CbMessageMIC.Checked ? 512 : 0);
        }
        #endregion

        #region Translation
        /// <summary> 
        /// Traductions
        /// </summary>
        private void Translate()
        {
            // Each caption is fetched by key from Globals.Lang, replacing the designer's fixed
            // French text.
            Text = Globals.Lang.GetMsg("FormUserRoleDetailTitle");
            LblUserRoleID.Text = Globals.Lang.GetMsg("FormUserRoleDetailUserRoleID");
            LblUserRoleName.Text = Globals.Lang.GetMsg("FormUserRoleDetailUserRoleName");
            LblDescription.Text = Globals.Lang.GetMsg("FormUserRoleDetailDescription");
            LblMessageUserSpecific.Text = Globals.Lang.GetMsg("FormUserRoleDetailMessageUserSpecific");
            GpbMessageSubscription.Text = Globals.Lang.GetMsg("GpbMessageSubscription");
            CbMessageOW.Text = Globals.Lang.GetMsg("CbMessageOW");
            CbMessageOI.Text = Globals.Lang.GetMsg("CbMessageOI");
            CbMessageOIR.Text = Globals.Lang.GetMsg("CbMessageOIR");
            CbMessageORC.Text = Globals.Lang.GetMsg("CbMessageORC");
            CbMessageORR.Text = Globals.Lang.GetMsg("CbMessageORR");
            CbMessageRIR.Text = Globals.Lang.GetMsg("CbMessageRIR");
            CbMessageMIS.Text = Globals.Lang.GetMsg("CbMessageMIS");
            CbMessageMIF.Text = Globals.Lang.GetMsg("CbMessageMIF");
            CbMessageMIR.Text = Globals.Lang.GetMsg("CbMessageMIR");
            CbMessageMIC.Text = Globals.Lang.GetMsg("CbMessageMIC");
            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }
        #endregion
    }
}
