/*
 * Edits one User_UserRole link between a user, a role and a cost-centre tree node, either creating
 * a new link or modifying an existing one. The caller sets Use_UseRol_ID (above 0 means modify) or
 * UserID (for an add) before showing the form. Load sets the change flag and, when modifying,
 * copies the stored record into the fields organisationId and userRoleId, which the two fill
 * methods then use to preselect their combos. Picking a role repaints the subscription checkboxes
 * from that role's bit mask. OK runs SaveDatas, which returns 0 on failure, 1 after a modify and 2
 * after an add, and the form closes with DialogResult.OK only on a nonzero result.
 */
using System;
using System.Linq;
using System.Windows.Forms;

namespace LorroTro
{
    public partial class FormUserUserRole : Form
    {

        #region Variables auxiliaires

        /// <summary>
        /// Tree node id of the link. When modifying, Load sets it from the stored record; when
        /// adding, SaveDatas sets it from the combo. FillCboCentreCouts uses it to choose which
        /// combo entry to select.
        /// </summary>
        private int organisationId;
        /// <summary>
        /// Role id of the existing link, read by FillCboRole to preselect it. It stays 0 when
        /// adding.
        /// </summary>
        private int userRoleId;
        /// <summary>
        /// True when an existing link is edited (Use_UseRol_ID &gt; 0 at load time). Both fill
        /// methods and SaveDatas branch on it.
        /// </summary>
        private bool change;

        #endregion

        #region Proprietes

        /// <summary>
        /// Id of the User_UserRole record to edit. A value of 0 or less means a new link is added.
        /// After a successful add, SaveDatas overwrites it with the new record's id, so the caller
        /// can read it back.
        /// </summary>
        public int Use_UseRol_ID { get; set; }

        /// <summary>
        /// Must be set by the caller when adding. When modifying, Load replaces it with the
        /// record's user id. FillCboCentreCouts uses it to find the links this user already has.
        /// </summary>
        public int UserID { get; set; }

        #endregion

        #region Constructeurs

        /// <summary>
        /// Translate runs after InitializeComponent because it overwrites the texts the designer
        /// assigned.
        /// </summary>
        public FormUserUserRole()
        {
            InitializeComponent();
            Translate();
        }

        #endregion


        #region Controle evenements
 
        /// <summary>
        /// The order of steps matters: change, organisationId and userRoleId must be set before
        /// FillCboCentreCouts and FillCboRole run, since both read them to filter and preselect.
        /// </summary>
        private void FormUserUserRole_Load(object sender, EventArgs e)
        {
            change = Use_UseRol_ID > 0;

            if (change)
            {
                Text = Globals.Lang.GetMsg("FormUserUserRoleModify");
                // The cost centre is locked when modifying; SaveDatas reuses organisationId
                // instead of reading this combo.
                CboTreeNodeItem.Enabled = false;
            }
            else
            {
                Text = Globals.Lang.GetMsg("FormUserUserRoleAdd");
                // In add mode only the user's name is loaded; TxtUser is disabled in the designer,
                // so it is display-only.
                var tUser =
                    (from user in Globals.MmsConnector.MmsEntities.User
                     where user.UserID == UserID
                     select new { FirstName = user.UserFirstName, LastName = user.UserLastName }).FirstOrDefault();
                // ReSharper disable once PossibleNullReferenceException
                TxtUser.Text = tUser.FirstName + " " + tUser.LastName;
            }

            if (Use_UseRol_ID > 0)
            {
                // The subscription mask shown comes from the role, not from the link itself. Each
                // checkbox below tests one bit: OW 1, OI 2, OIR 4, ORC 8, ORR 16, RIR 32, MIS 64,
                // MIF 128, MIR 256, MIC 512. For example, a mask of 5 (1+4) checks only OW and
                // OIR.
                var tInterCC = (from tFonction in Globals.MmsConnector.MmsEntities.User_UserRole.Include("UserRole") 
                                    where tFonction.Use_UseRol_ID == Use_UseRol_ID
                                    select new
                                    {
                                        // SendSMS and SendMail pass through Convert.ToBoolean
                                        // below before reaching the checkboxes.
                                        EnvoiSMS = tFonction.SendSMS,
                                        EnvoiMail = tFonction.SendMail,
                                        tFonction.UserRole.MessageSubscription,
                                        OrganisationID = tFonction.TreeNodeItem.TreeNodeItemID,
                                        RoleID = tFonction.UserRole.UserRoleID, 
                                        IntervenantName = tFonction.User.UserFirstName + " " + tFonction.User.UserLastName,
                                        IntervenantID = tFonction.User.UserID
                                    }).FirstOrDefault();
                // ReSharper disable once PossibleNullReferenceException
                organisationId = tInterCC.OrganisationID;
                // ReSharper disable once PossibleNullReferenceException
                userRoleId = tInterCC.RoleID;
                // ReSharper disable once PossibleNullReferenceException
                UserID = tInterCC.IntervenantID;
                // ReSharper disable once PossibleNullReferenceException
                TxtUser.Text = tInterCC.IntervenantName;

                // ReSharper disable once PossibleNullReferenceException
                CbEnvoiMail.Checked = Convert.ToBoolean(tInterCC.EnvoiMail);
                // ReSharper disable once PossibleNullReferenceException
                CbEnvoiSMS.Checked = Convert.ToBoolean(tInterCC.EnvoiSMS);

                // ReSharper disable once PossibleNullReferenceException
                CbMessageOW.Checked = ((tInterCC.MessageSubscription & 1) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageOI.Checked = ((tInterCC.MessageSubscription & 2) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageOIR.Checked = ((tInterCC.MessageSubscription & 4) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageORC.Checked = ((tInterCC.MessageSubscription & 8) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageORR.Checked = ((tInterCC.MessageSubscription & 16) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageRIR.Checked = ((tInterCC.MessageSubscription & 32) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageMIS.Checked = ((tInterCC.MessageSubscription & 64) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageMIF.Checked = ((tInterCC.MessageSubscription & 128) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageMIR.Checked = ((tInterCC.MessageSubscription & 256) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageMIC.Checked = ((tInterCC.MessageSubscription & 512) > 0);
            }

            // Setting SelectedIndex inside FillCboRole raises CboRole_SelectedIndexChanged. For a
            // selected role, that handler re-applies the role's mask, so the checkboxes end up
            // matching the selected role.
            FillCboCentreCouts();
            FillCboRole();
        }
 
        /// <summary>
        /// Close without setting DialogResult; a modal caller therefore receives Cancel.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// On a 0 result the form stays open, so the user can correct the selection after the
        /// message SaveDatas showed.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {
            if (SaveDatas() > 0)
            {
                DialogResult = DialogResult.OK;
                Close();
            }

        }

        private void CboRole_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 is the blank entry and holds a string, so only indexes above 0 are cast to
            // LocalRole.
            var iRole = (CboUserRole.SelectedIndex > 0) ? ((LocalRole)CboUserRole.SelectedItem).ID : 0;
            // Choosing the blank entry leaves the checkboxes as they were.
            if (iRole > 0)
            {
                var role = (from tRole in Globals.MmsConnector.MmsEntities.UserRole where tRole.UserRoleID == iRole select tRole).FirstOrDefault();
                // ReSharper disable once PossibleNullReferenceException
                CbMessageOW.Checked = ((role.MessageSubscription & 1) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageOI.Checked = ((role.MessageSubscription & 2) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageOIR.Checked = ((role.MessageSubscription & 4) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageORC.Checked = ((role.MessageSubscription & 8) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageORR.Checked = ((role.MessageSubscription & 16) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageRIR.Checked = ((role.MessageSubscription & 32) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageMIS.Checked = ((role.MessageSubscription & 64) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageMIF.Checked = ((role.MessageSubscription & 128) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageMIR.Checked = ((role.MessageSubscription & 256) > 0);
                // ReSharper disable once PossibleNullReferenceException
                CbMessageMIC.Checked = ((role.MessageSubscription & 512) > 0);
            }
        }


        #endregion


        #region Methodes privees

        /// <summary>
        /// Fills the role combo with a blank entry at index 0 followed by every role. When
        /// modifying, cpt records the combo index of the role whose id equals userRoleId; if no
        /// role matches, cpt stays 0 and the blank entry is selected.
        /// </summary>
        private void FillCboRole()
        {
            try
            {
                var lRoles =
                    Globals.MmsConnector.MmsEntities.UserRole.Select(r => new LocalRole { ID = r.UserRoleID, Name = r.UserRoleName }).ToList();

                CboUserRole.Items.Clear();
                CboUserRole.Items.Add("");

                var cpt = 0;
                foreach (var fonction in lRoles)
                {
                    CboUserRole.Items.Add(fonction);
                    if (change)
                    {
                        if (fonction.ID.Equals(userRoleId))
                        {
                            cpt = CboUserRole.Items.Count - 1;
                        }
                    }
                }

                CboUserRole.SelectedIndex = (change) ? cpt : 0;
            }
            catch (Exception ex)
            {
                // The error box is suppressed in the designer and only shown at run time.
                if (!DesignMode)
                {
                    // ReSharper disable once PossibleNullReferenceException
                    MessageBox.Show(ex.InnerException.Message);
                }
            }
        }

        /// <summary>
        /// Lists the cost centres the user may pick. It left-joins every tree node with the user's
        /// existing links on node id; a nonzero IDCentreCouts marks a node where the user already
        /// has a link. When adding, such nodes are skipped so the same pair is not linked twice.
        /// When modifying, unlinked nodes plus the node equal to organisationId are kept. Example:
        /// nodes 1, 2 and 3, the user linked at 2 and 3, editing the link at 3: the combo holds
        /// blank, 1 and 3, with index 2 selected.
        /// </summary>
        private void FillCboCentreCouts()
        {
            try
            {
                var lCentreCouts =
                    Globals.MmsConnector.MmsEntities.TreeNodeItem.Select(tni => new LocalCentreCouts { ID = tni.TreeNodeItemID, Name = tni.TreeNodeItemName }).ToList();
                var lInterCentreCouts =
                    Globals.MmsConnector.MmsEntities.User_UserRole.Where(icc => icc.User.UserID == UserID).Select(
                        icc => new LocalIntervenantCentreCouts { ID = icc.Use_UseRol_ID, IDCentreCouts = icc.TreeNodeItem.TreeNodeItemID }).ToList();

                var lFinal = (from tni in lCentreCouts
                    join icc in lInterCentreCouts on tni.ID equals icc.IDCentreCouts into gj
                    from t in gj.DefaultIfEmpty(new LocalIntervenantCentreCouts {ID = tni.ID, Name = tni.Name, IDCentreCouts = 0})
                    select new LocalIntervenantCentreCouts
                               {
                                   ID = tni.ID,
                                   Name = tni.Name,
                                   IDCentreCouts = t.IDCentreCouts
                               }).ToList();

                CboTreeNodeItem.Items.Clear();
                // The blank entry at index 0 stands for "no cost centre"; SaveDatas treats index 0
                // as no selection.
                CboTreeNodeItem.Items.Add("");

                var cpt = 0;
                foreach (var centreCouts in lFinal)
                {
                    if (!centreCouts.IDCentreCouts.Equals(0))
                    {
                        if (!change)
                        {
                            continue;
                        }
                        if (!centreCouts.ID.Equals(organisationId))
                        {
                            continue;
                        }
                    }
                    CboTreeNodeItem.Items.Add(centreCouts);
                    if (change)
                    {
                        if (centreCouts.ID.Equals(organisationId))
                        {
                            cpt = CboTreeNodeItem.Items.Count-1;
                        }
                    }
                }

                CboTreeNodeItem.SelectedIndex = (change) ? cpt : 0;
            }
            catch (Exception ex)
            {
                if (!DesignMode)
                {
                    // ReSharper disable once PossibleNullReferenceException
                    MessageBox.Show(ex.InnerException.Message);
                }
            }
        }

        /// <summary>
        /// Writes the form back to the database and returns 0 on failure, 1 after modifying and 2
        /// after adding. A modify reloads the stored record, keeps its cost centre and replaces its
        /// role. An add requires both a cost centre (msg_59 otherwise) and a role (msg_60
        /// otherwise). A failed database write shows msg_58 on modify or msg_50 on add.
        /// </summary>
        private int SaveDatas()
        {
            var iReturn = 0;
            // When adding, a new unsaved entity is built here and only persisted through AddObject
            // further down.
            var tInterCC =
                change ? (from tInterCc in Globals.MmsConnector.MmsEntities.User_UserRole where tInterCc.Use_UseRol_ID == Use_UseRol_ID select tInterCc).FirstOrDefault()
                    : new brideRia.User_UserRole();

            // Only the two send flags come from checkboxes; the subscription group is disabled in
            // the designer and is not written here.
            tInterCC.SendMail = CbEnvoiMail.Checked;
            tInterCC.SendSMS = CbEnvoiSMS.Checked;

            if (change)
            {
                var centreCout =
                    (from tCentreCout in Globals.MmsConnector.MmsEntities.TreeNodeItem where tCentreCout.TreeNodeItemID == organisationId select tCentreCout).FirstOrDefault();
                tInterCC.TreeNodeItem = centreCout;
                var iRole = (CboUserRole.SelectedIndex > 0) ? ((LocalRole)CboUserRole.SelectedItem).ID : 0;
                if (iRole > 0)
                {
                    var role = (from tRole in Globals.MmsConnector.MmsEntities.UserRole where tRole.UserRoleID == iRole select tRole).FirstOrDefault();
                    tInterCC.UserRole = role;
                    if (Globals.DbManager.ModifyObject(tInterCC))
                    {
                        // Runs only after a successful write, before the result code is set.
                        Globals.DbConnector.ResetEntities();
                        iReturn = 1;
                    }
                    else
                    {
                        MessageBox.Show(Globals.Lang.GetMsg("msg_58"));
                    }
                }
                else
                {
                    MessageBox.Show(Globals.Lang.GetMsg("msg_60"));
                }
            }
            else
            {
                var tUser = (from user in Globals.MmsConnector.MmsEntities.User where user.UserID == UserID select user).FirstOrDefault();
                tInterCC.User = tUser;
                // In add mode organisationId is taken from the combo at save time. The add-mode
                // combo lists only nodes with no link for this user.
                organisationId = (CboTreeNodeItem.SelectedIndex > 0) ? ((LocalIntervenantCentreCouts)CboTreeNodeItem.SelectedItem).ID : 0;
                if (organisationId > 0)
                {
                    var centreCout =
                        (from tCentreCout in Globals.MmsConnector.MmsEntities.TreeNodeItem where tCentreCout.TreeNodeItemID == organisationId select tCentreCout).FirstOrDefault();
                    tInterCC.TreeNodeItem = centreCout;
                    var iRole = (CboUserRole.SelectedIndex > 0) ? ((LocalRole)CboUserRole.SelectedItem).ID : 0;
                    if (iRole > 0)
                    {
                        var role = (from tRole in Globals.MmsConnector.MmsEntities.UserRole where tRole.UserRoleID == iRole select tRole).FirstOrDefault();
                        tInterCC.UserRole = role;
                        if (Globals.DbManager.AddObject(tInterCC))
                        {
                            Globals.DbConnector.ResetEntities();
                            // Re-queries by user and node to obtain the id the database assigned.
                            // Because the add-mode combo excluded nodes this user was already
                            // linked to, this finds the record just added unless another link for
                            // that pair appeared meanwhile.
                            var tInterCC_New =
                                (from icc in Globals.MmsConnector.MmsEntities.User_UserRole
                                 where icc.User.UserID == UserID && icc.TreeNodeItem.TreeNodeItemID == organisationId
                                 select icc).FirstOrDefault();
                            // ReSharper disable once PossibleNullReferenceException
                            Use_UseRol_ID = tInterCC_New.Use_UseRol_ID;
                            iReturn = (2);
                        }
                        else
                        {
                            MessageBox.Show(Globals.Lang.GetMsg("msg_50"));
                        }

                    }
                    else
                    {
                        MessageBox.Show(Globals.Lang.GetMsg("msg_60"));
                    }
                }
                else
                {
                    MessageBox.Show(Globals.Lang.GetMsg("msg_59"));
                }
            }
            return iReturn;
        }


        /// <summary>
        /// Traduis le fomulaire.
        /// </summary>
        private void Translate()
        {
            // Replaces the designer's fixed texts with messages looked up by key; the keys of the
            // message checkboxes equal their control names.
            LblUser.Text = Globals.Lang.GetMsg("FormUserUserRoleUser");
            LblUserRole.Text = Globals.Lang.GetMsg("FormUserUserRoleUserRole");
            LblTreeNodeItem.Text = Globals.Lang.GetMsg("FormUserUserRoleTreeNodeItem");

            GpbMessageForm.Text = Globals.Lang.GetMsg("GpbMessageForm");
            CbEnvoiSMS.Text = Globals.Lang.GetMsg("CbSendSMS");
            CbEnvoiMail.Text = Globals.Lang.GetMsg("CbSendMail");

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
            
            btnCancel.Text = Globals.Lang.GetMsg("btnCancel");
            btnOK.Text = Globals.Lang.GetMsg("btnOK");
        }

        #endregion

    }
}
