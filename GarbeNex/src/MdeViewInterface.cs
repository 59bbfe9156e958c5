/*
 * Hosts the workshop plan view. When a tree node tagged with a MainAtelier is selected, or a
 * refresh or login change forces it, the view rebuilds an Atelier bound to that workshop's server
 * and shows its plan in pPlan. It also draws status codes in pCodes and refreshes the workshop's
 * machines through a PanierPleinManager, then again on every timer tick. Menu items for moving
 * machines, replacing the plan image and making the plan movable are enabled from the user's right
 * level. The zoom buttons resize the plan control, and a shared zoom flag stops pPlan_Resize from
 * refitting the plan in the middle of a zoom.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using System.Threading;
using brideRia;
using syreTix;
using brideRia.Enumerations;

namespace GarbeNex
{
    public partial class MdeViewInterface : MdeInterface
    {
        private UserLogin userLogin;
        /// <summary>
        /// Set only while btnPlus_Click or btnMoins_Click resizes plan controls, so that
        /// pPlan_Resize leaves the plan size alone.
        /// </summary>
        private bool zoom;
        /// <summary>
        /// Created in InitDisplay during Load; Dispose and btnEndMove_Click stop its loop.
        /// </summary>
        private ThBlinkControl thBlinkBtnMoveMach;
        private Thread thBtnMoveBlink;
        private Atelier currentAtelier;
        private Server currentServeur;
        private System.Windows.Forms.TreeNode atelierNode;
        /// <summary>
        /// Replaced each time DisplayCurrentAtelier rebuilds the plan; the timer tick reuses it
        /// with the current machine list.
        /// </summary>
        private PanierPleinManager panierPleinManager;
        /// <summary>
        /// Menu access is set here from the levels known at construction, and set again in
        /// CreateAtelier once the workshop's own right level is computed.
        /// </summary>
        public MdeViewInterface()
        {
            InitializeComponent();
            SetMenuAccess();
            mMoveMach.Click += new EventHandler(mMoveMach_Click);
            mModifPlan.Click += new EventHandler(mModifPlan_Click);
            mPlanMobile.Click += new EventHandler(mPlanMobile_Click);

        }

        /// <summary>
        /// Uses the higher of the view's and the global MDE level. Moving machines and changing the
        /// plan need 3 or more; plan mobility needs 1. For example, levels 1 and 2 give 2, which
        /// enables only plan mobility.
        /// </summary>
        private void SetMenuAccess()
        {
            mMoveMach.Enabled = Math.Max(mdeRightLevel, Globals.Mdp.MdeLevel) >= 3;
            mModifPlan.Enabled = Math.Max(mdeRightLevel, Globals.Mdp.MdeLevel) >= 3;
            mPlanMobile.Enabled = Math.Max(mdeRightLevel, Globals.Mdp.MdeLevel) >= 1;
        }

        #region Property

        public Atelier CurrentAtelier
        {
            get { return currentAtelier; }
        }

        #endregion
        #region Private methodes


        /// <summary>
        /// Disposes the atelier and nulls the field, so DisplayCurrentAtelier sees it as absent and
        /// rebuilds it next time.
        /// </summary>
        private void ClearCurrentAtelier()
        {
            if (currentAtelier != null)
            {
                currentAtelier.Dispose();
                currentAtelier = null;
            }
        }

        private void DisplayCurrentAtelier(MainAtelier atelier, bool force)
        {
            // The plan is rebuilt when there is none, when the workshop id differs, when forced,
            // or when the plan panel has been emptied (DisplayNone clears it). Otherwise
            // reselecting the same workshop keeps the existing plan and its zoom.
            if ((currentAtelier == null || currentAtelier.Id != atelier.AtelierID) | force | pPlan.Controls.Count == 0)
            {
                ClearCurrentAtelier();
                CreateAtelier(atelier);
                // CreateAtelier leaves the field null when the Atelier constructor throws, so
                // nothing more is drawn.
                if (currentAtelier == null) return;
                currentAtelier.DisplayPlan(pPlan);
                currentAtelier.ContextMenuStrip = cmsAtelier;
                // Applies the menu's mobility state to the new atelier and to the zoom buttons.
                SetPlanMovable(mPlanMobile.Checked);
                Globals.DrawCodes(currentServeur, pCodes);
                // A fresh manager over the new machine list, refreshed at once rather than waiting
                // for the first timer tick.
                panierPleinManager = new PanierPleinManager(currentAtelier.ListMachines);
                panierPleinManager.RefreshPanierPlein();
            }
        }

        private void CreateAtelier(MainAtelier atelier)
        {
            // Only the selected workshop's server stays registered, and currentServeur is then
            // used for codes, directories and machines.
            ClearServeurs();

            currentServeur = AddServeur(atelier.Serveur);

            // The workshop-derived right level is computed only for these two user types; other
            // users keep the previous mdeRightLevel.
            if (Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD))
            {
                mdeRightLevel = GetVisibilityAtelierRightLevel(atelier); 
            }
            SetLabelLogin();
            // Must follow the right-level update so that the menus reflect the newly selected
            // workshop.
            SetMenuAccess();
            try
            {
                currentAtelier = new Atelier(atelier, currentServeur);
                currentAtelier.MachineMdeSelected += new Atelier.MachineMdeSelectedHandler(atelier_MachineMdeSelected);
                // The server's machine list is replaced by this workshop's machines rather than
                // appended to.
                currentServeur.ClearMachines();
                currentServeur.AddMachines(currentAtelier.ListMachines);
            }
            catch (Exception ex)
            {
                // Failures are shown as a warning and not rethrown; currentAtelier stays null
                // because ClearCurrentAtelier ran first.
                MessageBox.Show(ex.Message, Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// Machine levels only count as 0 or 1: any machine above 0 yields 1. The result is the
        /// larger of that and the workshop's own level. For example, a workshop at 0 with one
        /// machine at 4 gives 1, and a workshop at 3 gives 3.
        /// </summary>
        private int GetVisibilityAtelierRightLevel(MainAtelier atelier)
        {
            var maxMachineRightLevel = 0;

            foreach (MainMachine machine in atelier.Machines.Values)
            {
                if (machine.MdeRightLevel > 0) { maxMachineRightLevel = 1; break; }
            }

            return (atelier.MdeRightLevel > maxMachineRightLevel) ? atelier.MdeRightLevel : maxMachineRightLevel;
        }

        private void DisplayNone()
        {
            pPlan.Controls.Clear();
            if (currentAtelier != null) currentAtelier.Dispose();
        }

        /// <summary>
        /// When no plan is displayed, a temporary Atelier on the old workshop's server is built
        /// just to move the image directory from the old name to the new one.
        /// </summary>
        private void MoveAtelierImgDir(MainAtelier oldAtelier, MainAtelier newAtelier)
        {
            if (currentAtelier == null)
            {
                Atelier atelier = new Atelier(oldAtelier, AddServeur(oldAtelier.Serveur));
                atelier.MoveImgDir(oldAtelier.Name, newAtelier.Name);
            }
            else
            {
                currentAtelier.MoveImgDir(oldAtelier.Name, newAtelier.Name);
            }
        }
        #endregion

        #region Plan display
        /// <summary>
        /// Fits the first plan control to the panel minus 4 pixels and moves it back to the origin;
        /// this is the "100%" action that undoes zooming.
        /// </summary>
        private void CenterPlan()
        {
            if (pPlan.Controls.Count > 0 && pPlan.Controls[0] is UserControl)
            {
                pPlan.Controls[0].Height = pPlan.Height - 4;
                pPlan.Controls[0].Width = pPlan.Width - 4;
                pPlan.Controls[0].Location = new Point(0, 0);
            }
        }
        #endregion
        #region Private methodes
        private void InitDisplay()
        {
            // The end-move button blinks red, switching colour every 1000 ms.
            thBlinkBtnMoveMach = new ThBlinkControl(btnEndMove, Color.Red, 1000);
            zoom = false;
            // Restores the saved plan mobility choice into the menu before any workshop is
            // displayed.
            mPlanMobile.Checked = Globals.PluginParams.PlanMovable;
        }

        private void SetPlanMovable(bool Movable)
        {
            if (currentAtelier != null)
            {
                currentAtelier.Movable = Movable;
            }
            // The zoom buttons are usable only while the plan is movable.
            btn100.Enabled = Movable;
            btnPlus.Enabled = Movable;
            btnMoins.Enabled = Movable;
        }
        #endregion

        private void cmsAtelier_Opening(object sender, CancelEventArgs e)
        {
            Globals.Lang.SetContainerLanguage(cmsAtelier, new string[0]);
            Boolean hasMde = false;
            if (currentAtelier != null)
            {
                // The MDE item is enabled only if at least one machine has a non-empty MDE
                // address.
                hasMde = currentAtelier.ListMachines.Values.Where(machine => !string.IsNullOrEmpty(machine.MdeIpAdress)).Select(machine => machine.Id).Count() > 0;
            }
            mnuMde.Enabled = hasMde;
        }

        protected override void Dispose(bool disposing)
        {
            // Cleanup errors are swallowed so that components and the base class are still
            // disposed. For example, if Load never ran, thBlinkBtnMoveMach is null and the Stop
            // call throws.
            try
            {
                thBlinkBtnMoveMach.Stop();
                ClearCurrentAtelier();
            }
            catch
            { }

            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        public override void MainEventOccurs(object obj, bool ask_alive)
        {
            // A server event for a server other than the displayed workshop's server drops the
            // current atelier.
            if (obj is MainServeur && currentAtelier != null && (obj as MainServeur).Name != currentAtelier.Server.Name)
            {
                ClearCurrentAtelier();
            }
            base.MainEventOccurs(obj, ask_alive);
        }

        public override void PluginSelected(VIcamNetPlugin plugin)
        {
            base.PluginSelected(plugin);
        }

        protected override void SetDisplay()
        {
            base.SetDisplay();
            mAffichage.Visible = true;
            mCalendrier.Visible = true;
            mMdeLogs.Visible = true;
        }

        public override void ObjectSelected(TreeNode node)
        {
            atelierNode = GetPoolMachinesNode(node);
            // Not forced, so selecting the same workshop again keeps the current plan.
            displayAtelier(false);
        }

        void userLogin_LoggedUserChanged()
        {
            // Forced, because the user's rights decide the menus and the right level computed in
            // CreateAtelier.
            displayAtelier(true);
        }

        void displayAtelier(bool force)
        {
                // Any node whose tag is not a MainAtelier, including a null node, empties the plan
                // panel.
                if (atelierNode != null && atelierNode.Tag is MainAtelier)
                {
                    DisplayCurrentAtelier(atelierNode.Tag as MainAtelier, force);
                }
                else
                {
                    DisplayNone();
                }
        }

        public override void ObjectAdded(object obj)
        {
        }

        public override void ObjectModified(object oldObj, object newObj)
        {
            base.ObjectModified(oldObj, newObj);
            if (oldObj is MainAtelier)
            {
                // An edited workshop may have been renamed, so its image directory follows the new
                // name.
                MoveAtelierImgDir(oldObj as MainAtelier, newObj as MainAtelier);
            }
        }

        public override void ObjectDeleted(object obj)
        {
            base.ObjectDeleted(obj);
            if (obj is MainAtelier)
            {
                // Dropping the atelier makes the next display rebuild the plan instead of reusing
                // the deleted workshop.
                ClearCurrentAtelier();
            }
        }

        private void MainInterface_Load(object sender, EventArgs e)
        {
            Globals.SetContainerLanguage(this, new string[] { "button1", "lstatDataMachine", "statStrip", "mnuLogin", "mainMenuStrip" });
            InitDisplay();
            // The login subscription is made only at run time, not in the designer.
            if (!DesignMode)
            {
                userLogin = Globals.UserLogin;

                userLogin.LoggedUserChanged += new UserLogin.LoggedUserChangedHandler(userLogin_LoggedUserChanged) ;
            }
        }

        private void mPlanMobile_Click(object sender, EventArgs e)
        {
            // Saves the menu's checked state to the plugin parameters before applying it.
            Globals.PluginParams.PlanMovable = mPlanMobile.Checked;
            SetPlanMovable(Globals.PluginParams.PlanMovable);
        }


        private void atelier_MachineMdeSelected(Machine sender)
        {
            FormMde myForm = new FormMde();
            // Opens the MDE dialog modally for the machine that raised the event, at the current
            // time.
            myForm.ShowDialog(sender, DateTime.Now);
        }

        private void mnuMde_Click(object sender, EventArgs e)
        {
            FormMde myForm = new FormMde();
            // Opens the same dialog for the whole displayed workshop.
            myForm.ShowDialog(currentAtelier, DateTime.Now);
        }

        #region Gestion Plan
        private void btnPlus_Click(object sender, EventArgs e)
        {
            zoom = true;
            foreach (Control ctrl in pPlan.Controls)
            {
                if (ctrl is UserControl)
                {
                    // Each click grows the plan by 10%, rounded to the nearest integer. Because
                    // the steps multiply, 500 px goes to 550, and minus then gives 495 rather than
                    // 500.
                    ctrl.Height = Convert.ToInt32(ctrl.Height * 1.1);
                    ctrl.Width = Convert.ToInt32(ctrl.Width * 1.1);
                }
            }
            zoom = false;
        }

        private void btnMoins_Click(object sender, EventArgs e)
        {
            zoom = true;
            foreach (Control ctrl in pPlan.Controls)
            {
                if (ctrl is UserControl)
                {
                    // Each click shrinks the plan by 10%, for example 500 px to 450.
                    ctrl.Height = Convert.ToInt32(ctrl.Height * 0.9);
                    ctrl.Width = Convert.ToInt32(ctrl.Width * 0.9);
                }
            }
            zoom = false;
        }

        private void btn100_Click(object sender, EventArgs e)
        {
            CenterPlan();
        }

        private void mMoveMach_Click(object sender, EventArgs e)
        {
            if (currentServeur != null)

                if (Utils.HasWritePermissionOnDir(currentServeur.SrvParams.AteliersDir))
                {
                    btnEndMove.Visible = true;
                    // BlinkControl loops until Stop is called, so it runs on its own thread to
                    // keep the UI responsive.
                    thBtnMoveBlink = new System.Threading.Thread(new System.Threading.ThreadStart(thBlinkBtnMoveMach.BlinkControl));
                    thBtnMoveBlink.Start();

                    // Stays movable until btnEndMove_Click turns it off.
                    currentAtelier.SetMachinesMovable(true);
                }
        }

        private void mModifPlan_Click(object sender, EventArgs e)
        {
          
            if (currentServeur != null)
         
                if (Utils.HasWritePermissionOnDir(currentServeur.SrvParams.AteliersDir))
                {
                    string atelierFolder = Path.Combine(currentServeur.SrvParams.AteliersDir, currentAtelier.Name);
                    // Only an existing plan.jpg in the workshop folder can be replaced; without
                    // one, the click does nothing.
                    string planPath = Path.Combine(atelierFolder, "plan.jpg");

                    if (File.Exists(planPath))
                    {
                        try
                        {
                            FileAttributes fileAtt = File.GetAttributes(planPath);
                            // The read-only flag is cleared so the old plan can be renamed aside.
                            if ((fileAtt & FileAttributes.ReadOnly) == FileAttributes.ReadOnly)
                            {
                                fileAtt = RemoveAttribute(fileAtt, FileAttributes.ReadOnly);
                                File.SetAttributes(planPath, fileAtt);
                            }

                            // FilterIndex 2 preselects "All files"; the header check below still
                            // rejects non-JPEG choices.
                            var fileid = new OpenFileDialog { InitialDirectory = atelierFolder, Filter = "jpg files (*.jpg)|*.jpg|All files (*.*)|*.*", FilterIndex = 2, RestoreDirectory = true };

                            if (fileid.ShowDialog() == DialogResult.OK)
                            {
                                if (HasJpegHeader(fileid.FileName))
                                {
                                    // The old plan is kept beside the new one as
                                    // plan_pre_<yyyyMMdd_HHmmss>.jpg.
                                    string historicalName = string.Format("{0}\\{1}_pre_{2}{3}", Path.GetDirectoryName(planPath), Path.GetFileNameWithoutExtension(planPath), DateTime.Now.ToString("yyyyMMdd_HHmmss"), Path.GetExtension(planPath));
                                    FileHelper.Move(planPath, historicalName);
                                    FileHelper.Transfer(fileid.FileName, planPath, true);

                                    bool filenotfound = false;
                                    // Polls once a second, asking the user each time, until the
                                    // copied plan appears or the user cancels. The background is
                                    // then set either way.
                                    while (!File.Exists(planPath) && !filenotfound)
                                    {
                                        Thread.Sleep(1000);
                                        filenotfound = (MessageBox.Show(this, Globals.Lang.GetMsg("msgWaitForCopy"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) == DialogResult.Cancel);
                                    }
                                    currentAtelier.SetNewBackgroundImage(planPath);
                                }
                                else
                                {
                                    MessageBox.Show(Globals.Lang.GetMsg("msg_41"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                }
                            }

                        }
                        catch (Exception ex)
                        {
                            // Errors are logged and shown, including a chosen file too short for
                            // the header check.
                            Globals.LogSystem.WriteLog("mModifPlan_Click catch", true);
                            MessageBox.Show(ex.Message, Globals.Lang.GetMsg("warning"),
                                                            MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        }
                    }
                }
            

        }

        /// <summary>
        /// ReadUInt16 reads little-endian, so the first four bytes are compared as two swapped
        /// words. A JPEG whose second marker differs returns false, and a file under 4 bytes throws
        /// out of this method.
        /// </summary>
        static bool HasJpegHeader(string filename)
        {
            FileStream fs = null;
            bool isJpegFile = false;
            try
            {
                fs = File.Open(filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
                using (BinaryReader binReader = new BinaryReader(fs))
                {
                    // You can read either the Big Endian (0xFF, 0xD8)
                    // or the Little Endian (0xD8, 0xFF) format here.
                    UInt16 soi = binReader.ReadUInt16();    // Start of Image (SOI) marker (FFD8)
                    UInt16 jfif = binReader.ReadUInt16();   // JFIF marker (FFE0) or (E0FF)
                    binReader.Close();
                    isJpegFile = (soi == 0xd8ff && jfif == 0xe0ff);
                }
            }
            finally
            {
                if (fs != null)
                    fs.Close();
            }
            return isJpegFile;
        }

        private static FileAttributes RemoveAttribute(FileAttributes attributes, FileAttributes attributesToRemove)
        {
            // Clears only the given bits, for example ReadOnly|Archive minus ReadOnly leaves
            // Archive.
            return attributes & ~attributesToRemove;
        }

        private void pPlan_Resize(object sender, EventArgs e)
        {
            // Refits the atelier to the panel minus 5 pixels on a real resize, but not while zoom
            // buttons are resizing.
            if (!zoom && currentAtelier != null)
            {
                currentAtelier.Height = pPlan.Size.Height - 5;
                currentAtelier.Width = pPlan.Width - 5;
            }
        }

        private void btnEndMove_Click(object sender, EventArgs e)
        {
            // Ends the blink thread's loop; the button's last colour set may still be the blink
            // colour.
            thBlinkBtnMoveMach.Stop();
            btnEndMove.Visible = false;
            currentAtelier.SetMachinesMovable(false);
        }

        private void gbPlan_SizeChanged(object sender, EventArgs e)
        {
            // pCodes is docked at the bottom of gbPlan, so the codes are redrawn whenever the
            // group is resized or the view is shown again.
            Globals.DrawCodes(currentServeur, pCodes);
        }

        private void MdeViewInterface_VisibleChanged(object sender, EventArgs e)
        {
            Globals.DrawCodes(currentServeur, pCodes);
        }

        protected override void DoRefresh()
        {
            displayAtelier(true);
        }

        /// <summary>
        /// The timer fires every 180000 ms (3 minutes) and does nothing until an atelier is
        /// displayed.
        /// </summary>
        private void refreshPanierPlein_Tick(object sender, EventArgs e)
        {
            if (currentAtelier != null)
            {
                // Gives the manager the atelier's current machine list before refreshing.
                panierPleinManager.Machines = currentAtelier.ListMachines;
                panierPleinManager.RefreshPanierPlein();
            }
        }
        #endregion


    }
}
