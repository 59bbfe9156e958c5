/*
 * Shows an anonymous file's text read-only and lets the user build the identification for it, then
 * insert that identification into the file, rename the file, open it for editing or move it to the
 * trash. Init fills the form from the file's pot: its comment delimiters and whether one, two or
 * three identification boxes are shown, depending on how many extra separators the pot defines.
 * Leaving the pot-name box can look up another pot on the same server and hold it in dncPot. Save
 * and Rename swap that pot into the file before acting. Each action first checks the user's right
 * level on the file's current pot, and F5 re-runs Init, discarding edits.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DncnetPlugin;
using brideRia.Enumerations;

namespace DncnetPlugin
{
    public partial class FormRenameAnonym : Form
    {
        /// <summary>
        /// Main window, asked to log the action and refresh its anonymous-file list after a
        /// successful delete.
        /// </summary>
        MainInterface   owner;
        /// <summary>
        /// File this form acts on; its DncPot decides the box layout and is replaced by dncPot on
        /// Save or Rename.
        /// </summary>
        AnoFile         anoFile;
        /// <summary>
        /// Pot name read from anoFile at the last Init, compared in tbPotName_Leave to tell whether
        /// the user changed it.
        /// </summary>
        string          potName;
        /// <summary>
        /// Alternate pot looked up from the name typed in tbPotName; null while the user keeps the
        /// original pot name.
        /// </summary>
        DncPot          dncPot;

        public FormRenameAnonym(AnoFile anonymFile, MainInterface mainInterface)
        {
            InitializeComponent();
            anoFile = anonymFile;
            owner = mainInterface;
        }

        private void FormRenameAnonym_Load(object sender, EventArgs e)
        {
            // The listed controls are the ones whose text Init fills from the file and its pot.
            Globals.SetFormLanguage(this, new string[] { "tbFile", "tbPotName", "tbFileName", "lEndComm", "lTiret3_2", "lTiret3_1", "lTiret2", "lTiret", "lStartComm" });
            Init();
        }

        private void Init()
        {
            bool msgFilesError;

            int nids = 0;

            tbPotName.Text = anoFile.PotName;
            potName = anoFile.PotName;
            // After a Save or Rename, dncPot may be the very object anoFile now holds as its pot,
            // so it is disposed only when it is a separate object.
            if (dncPot != null && !ReferenceEquals(dncPot, anoFile.DncPot))
                dncPot.Dispose();
            dncPot = null;
            tbFileName.Text = "";
            lStartComm.Text = anoFile.DncPot.StartComm;
            lEndComm.Text = anoFile.DncPot.EndComm;

            // Layout rule: 0 separators shows the single wide box, 1 shows two boxes joined by
            // lTiret2, and 2 or more show three boxes joined by lTiret3_1 and lTiret3_2, with any
            // separator past the second unused. The three layouts sit at the same position, so
            // exactly one set is visible.
            nids = anoFile.DncPot.AddIdentSeparators.Count;
            tbFileName.Visible = (nids == 0);
            tbFileName1_2.Visible = (nids == 1);
            tbFileName2_2.Visible = (nids == 1);
            lTiret2.Visible = (nids == 1);
            tbFileName1_3.Visible = (nids >= 2);
            tbFileName2_3.Visible = (nids >= 2);
            tbFileName3_3.Visible = (nids >= 2);
            lTiret3_1.Visible = (nids >= 2);
            lTiret3_2.Visible = (nids >= 2);
            lTiret2.Text = (nids == 1) ? anoFile.DncPot.AddIdentSeparators[0] : string.Empty;
            lTiret3_1.Text = (nids >=2) ? anoFile.DncPot.AddIdentSeparators[0] : string.Empty;
            lTiret3_2.Text = (nids >= 2) ? anoFile.DncPot.AddIdentSeparators[1] : string.Empty;

            // When GetText raises its error flag, the bottom label becomes a red message built
            // with the MaxIsoLines setting.
            tbFile.Text = anoFile.GetText(out msgFilesError);
            if (msgFilesError)
            {
                lFilesMsg.Text = Globals.Lang.GetMsg("msg_2", Globals.PluginParams.MaxIsoLines.ToString());
                lFilesMsg.ForeColor = Color.Red;
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void btnEdit_Click(object sender, EventArgs e)
        {
            string errMsg;

            // Editing needs right level 1 or more on the file's current pot; otherwise msg_30 is
            // shown, with the logged user name in parentheses only for TRUE or AD user types.
            if (Globals.Mdp.GetRightLevel(RightType.Dnc, anoFile.DncPot.Serveur.Id, anoFile.DncPot.Name, false) >= 1)
            {
                anoFile.Edit(anoFile.FilePath, anoFile.FileName, out errMsg);
                Close();
            }
            else
                MessageBox.Show(Globals.Lang.GetMsg("msg_30", new string[] { ((Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE)) || (Globals.UserLogin.ICAMUsers.Equals(UserType.AD))) ? string.Format("({0})", Globals.UserLogin.LoggedUserName) : string.Empty }),
                                                    Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        private void btnDelete_Click(object sender, EventArgs e)
        {
            string errMsg = string.Empty;

            if (Globals.Mdp.GetRightLevel(RightType.Dnc, anoFile.DncPot.Serveur.Id, anoFile.DncPot.Name, false) >= 1)
            {
                if (MessageBox.Show(Globals.Lang.GetMsg("msg_0", anoFile.FileName), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
                {
                    // The file goes to the server's trash stamped with the current time; on
                    // failure the form stays open and shows the server's error text.
                    if (!anoFile.DncPot.Serveur.TrashFile(anoFile.FilePath, DateTime.Now, out errMsg))
                    {
                        MessageBox.Show(Globals.Lang.GetMsg("msg_21", anoFile.FileName, errMsg), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    else
                    {
                        // On success the delete is logged under the user name (empty for other
                        // user types), and the owner's list is refreshed before closing.
                        owner.MsgLog(((Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE)) || (Globals.UserLogin.ICAMUsers.Equals(UserType.AD))) ? Globals.UserLogin.LoggedUserName : string.Empty, anoFile.DncPot.Name, 16, anoFile.FileNameWithoutExt, Globals.Lang.GetMsg("msg_13"));
                        owner.RefreshAnonymes();
                        Close();
                    }
                }
            }
            else
                MessageBox.Show(Globals.Lang.GetMsg("msg_30", new string[] { ((Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE)) || (Globals.UserLogin.ICAMUsers.Equals(UserType.AD))) ? string.Format("({0})", Globals.UserLogin.LoggedUserName) : string.Empty }),
                                Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);

            this.DialogResult = DialogResult.Cancel;
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            string errMsg;

            if (Globals.Mdp.GetRightLevel(RightType.Dnc, anoFile.DncPot.Serveur.Id, anoFile.DncPot.Name, false) >= 1)
            {
                // Every visible identification box must be filled, judged by the separator count
                // of the file's current pot before dncPot is swapped in.
                if ((anoFile.DncPot.AddIdentSeparators.Count == 0 && string.IsNullOrEmpty(tbFileName.Text)) ||
                    (anoFile.DncPot.AddIdentSeparators.Count == 1 && (string.IsNullOrEmpty(tbFileName1_2.Text) || string.IsNullOrEmpty(tbFileName2_2.Text))) ||
                    (anoFile.DncPot.AddIdentSeparators.Count >= 2 && (string.IsNullOrEmpty(tbFileName1_3.Text) || string.IsNullOrEmpty(tbFileName2_3.Text) || string.IsNullOrEmpty(tbFileName3_3.Text))))
                {
                    MessageBox.Show(Globals.Lang.GetMsg("msg_37"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                // Only here does a pot chosen in tbPotName replace the file's pot, so the
                // identification and the save both use the new pot.
                if (dncPot != null)
                    anoFile.DncPot = dncPot;

                // On failure the form stays open with the error from InsertIdentAndSave, so the
                // user can correct the boxes and retry.
                if (!anoFile.InsertIdentAndSave(GetIdentificationPart(), out errMsg))
                {
                    MessageBox.Show(Globals.Lang.GetMsg("msg_25", errMsg), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                MessageBox.Show(Globals.Lang.GetMsg("msg_19", errMsg), Globals.Lang.GetMsg("information"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                Close();
            }
            else
                MessageBox.Show(Globals.Lang.GetMsg("msg_30", new string[] { ((Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE)) || (Globals.UserLogin.ICAMUsers.Equals(UserType.AD))) ? string.Format("({0})", Globals.UserLogin.LoggedUserName) : string.Empty }),
                                Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        private void btnRename_Click(object sender, EventArgs e)
        {
            string errMsg;
            string newFileName;

            if (Globals.Mdp.GetRightLevel(RightType.Dnc, anoFile.DncPot.Serveur.Id, anoFile.DncPot.Name, false) >= 1)
            {
                if ((anoFile.DncPot.AddIdentSeparators.Count == 0 && string.IsNullOrEmpty(tbFileName.Text)) ||
                    (anoFile.DncPot.AddIdentSeparators.Count == 1 && (string.IsNullOrEmpty(tbFileName1_2.Text) || string.IsNullOrEmpty(tbFileName2_2.Text))) ||
                    (anoFile.DncPot.AddIdentSeparators.Count >= 2 && (string.IsNullOrEmpty(tbFileName1_3.Text) || string.IsNullOrEmpty(tbFileName2_3.Text) || string.IsNullOrEmpty(tbFileName3_3.Text))))
                {
                    MessageBox.Show(Globals.Lang.GetMsg("msg_37"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                if (dncPot != null)
                    anoFile.DncPot = dncPot;

                // Same checks and pot swap as Save, but the identification goes into the file's
                // name instead of being inserted into its content.
                if (!anoFile.RenameIdentAndSave(GetIdentificationPart(), out errMsg))
                {
                    MessageBox.Show(Globals.Lang.GetMsg("msg_25", errMsg), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }

                // The confirmed name is the pot name, a dash and the identification; for example,
                // pot "P01" with boxes "A", "B", "C" and separators "-", "_" gives "P01-A-B_C".
                newFileName = string.Format("{0}-{1}", anoFile.DncPot.Name, GetIdentificationPart());
                MessageBox.Show(Globals.Lang.GetMsg("msg_75", newFileName), Globals.Lang.GetMsg("information"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                Close();
            }
            else
                MessageBox.Show(Globals.Lang.GetMsg("msg_30", new string[] { ((Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE)) || (Globals.UserLogin.ICAMUsers.Equals(UserType.AD))) ? string.Format("({0})", Globals.UserLogin.LoggedUserName) : string.Empty }),
                                Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        private void FormRenameAnonym_KeyDown(object sender, KeyEventArgs e)
        {
            // F5 reloads from anoFile, clears the single box and drops any pot chosen in
            // tbPotName.
            if (e.KeyCode == Keys.F5)
                Init();
        }

        private void tbPotName_Leave(object sender, EventArgs e)
        {
            // Nothing is looked up while the text matches the pot name from Init; returning to
            // that name drops any pot chosen earlier.
            if (!tbPotName.Text.Equals(potName))
            {
                dncPot = anoFile.DncPot.Serveur.GetDncPotByName(tbPotName.Text);

                // Switching pots needs right level 2, above the level 1 the actions ask for; an
                // unknown name or too low a level restores the original name.
                if (dncPot == null || Globals.Mdp.GetRightLevel(RightType.Dnc, dncPot.Serveur.Id, dncPot.Name, true) < 2)
                {
                    MessageBox.Show(Globals.Lang.GetMsg("msg_57", tbPotName.Text), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    tbPotName.Text = potName;
                    if (dncPot != null)
                    {
                        dncPot.Dispose();
                        dncPot = null;
                    }
                    return;
                }
            }
            else
            {
                if (dncPot != null)
                {
                    dncPot.Dispose();
                    dncPot = null;
                }
            }
        }

        private string GetIdentificationPart()
        {
            string ret = string.Empty;

            // Joins the visible boxes with the separator labels; for example, separators "-" and
            // "_" with boxes "A", "B", "C" give "A-B_C". With no separators it returns tbFileName
            // as typed.
            if (anoFile.DncPot.AddIdentSeparators.Count == 0)
            {
                ret = tbFileName.Text;
            }
            else
            {
                if (anoFile.DncPot.AddIdentSeparators.Count == 1)
                {
                    ret = string.Format("{0}{1}{2}", tbFileName1_2.Text, lTiret2.Text, tbFileName2_2.Text);
                }
                else
                {
                    ret = string.Format("{0}{1}{2}{3}{4}", tbFileName1_3.Text, lTiret3_1.Text, tbFileName2_3.Text, lTiret3_2.Text, tbFileName3_3.Text);
                }
            }
            return ret;
        }
    }
}
