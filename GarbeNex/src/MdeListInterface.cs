/*
 * A WinForms control that shows the machines of the pool chosen in a tree as a grid, with a bottom
 * ribbon of codes for the matching server. ObjectSelected maps the node to an IPoolMachines (the
 * node itself for companies and servers, otherwise the ancestor from GetPoolMachinesNode) and sets
 * the right level for servers and groups. DisplayCurrentGrid then rebuilds the grid if needed, and
 * DisplayMdeBottomRibbon draws the codes. The shared state is currentGrid. ReCreateGrid reads its
 * pool, disposes it and rebuilds it after login changes, object events, refreshes and button-size
 * changes, and it does nothing while currentGrid is null.
 */
using brideRia;
using syreTix;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using brideRia.Enumerations;




namespace GarbeNex
{
    public class MdeListInterface : MdeInterface
    {
        UserLogin userLogin = null;
        /// <summary>
        /// The grid now on screen; its Pool is what ReCreateGrid rebuilds from.
        /// </summary>
        MachinesGridView currentGrid = null;


        TreeNode selectedNode = null;
        /// <summary>
        /// Hides the inherited member with new and returns the node last passed to ObjectSelected.
        /// </summary>
        public new TreeNode SelectedNode {  get { return selectedNode; } }



        /// <summary>
        /// Consructeur
        /// </summary>
        public MdeListInterface()
        {
            InitializeComponent();
        }

        #region Events

        private void MdeListInterface_Load(object sender, EventArgs e)
        {
            // A saved size of 32 checks plus, and any other value checks minus. Checking rbPlus
            // fires its CheckedChanged handler, which saves the size again and calls ReCreateGrid;
            // that call returns at once while no grid exists.
            rbPlus.Checked = Globals.PluginParams.MachineBtnSize == 32;
            rbMoins.Checked = !rbPlus.Checked;
            mAffichage.Visible = false;
            mCalendrier.Visible = false;
            mMdeLogs.Visible = false;
            userLogin = Globals.UserLogin;
            // Each change of the logged user rebuilds the grid so that it reflects the new user.
            userLogin.LoggedUserChanged += userLogin_LoggedUserChanged;
        }

        private void userLogin_LoggedUserChanged()
        {
            ReCreateGrid();
        }

        #endregion

        #region Methods

        private void DisplayCurrentGrid(IPoolMachines aPool)
        {
            // The grid is rebuilt only when there is none, its pool id differs, or it is flagged
            // Changed. Picking another node in the same unchanged pool keeps the grid as it is.
            if (currentGrid == null || (currentGrid.StrId != aPool.StrId) || (currentGrid.Changed))
            {
                if (currentGrid != null)
                    currentGrid.Changed = false;

                CreateMachinesGrid(aPool);
                currentGrid.DisplayGrid(pGrid);
            }
        }

        private void DisplayMdeBottomRibbon(TreeNode node, TreeNode groupeNode)
        {
            Server mdeServer = null;
            // The server name is taken from the node when it is a server, otherwise from the group
            // or common-pot node's server. It is then looked up in listServeurs; if no entry is
            // found, the ribbon is emptied.
            if ((node.Tag is MainServeur) && listServeurs.ContainsKey(((MainServeur)node.Tag).Name))
            {
                mdeServer = listServeurs[((MainServeur)node.Tag).Name];
            }
            else if (groupeNode != null)
            {
                if ((groupeNode.Tag is DncGroupe) && listServeurs.ContainsKey(((DncGroupe)groupeNode.Tag).Serveur.Name))
                {
                    mdeServer = listServeurs[((DncGroupe)groupeNode.Tag).Serveur.Name];
                }
                else if ((groupeNode.Tag is DncPotCommun) && listServeurs.ContainsKey(((DncPotCommun)groupeNode.Tag).Serveur.Name))
                {
                    mdeServer = listServeurs[((DncPotCommun)groupeNode.Tag).Serveur.Name];
                }
            }

            if (mdeServer != null)
                Globals.DrawCodes(mdeServer, pBottom);
            else
                pBottom.Controls.Clear();
        }

        private void DisplayNone()
        {
            // The panel is emptied and the grid disposed, but currentGrid keeps its reference, so
            // a later ReCreateGrid still works from the disposed grid's pool. Its servers are
            // released too, so no live state line reaches the disposed rows.
            pGrid.Controls.Clear();
            if (currentGrid != null)
            {
                currentGrid.Dispose();
                currentGrid.Changed = true;
                ClearServeurs();
            }
        }

        /// <summary>
        /// ClearServeurs runs first, so servers from the previous grid are dropped before
        /// AddMachines registers those of the new grid.
        /// </summary>
        private void CreateMachinesGrid(IPoolMachines aPool)
        {
            ClearServeurs();
            currentGrid = new MachinesGridView(aPool);
            AddMachines(currentGrid.ListMachines);
        }

        private void ClearCurrentGrid()
        {
            // Disposes the grid and nulls the reference; afterwards ReCreateGrid has no pool to
            // rebuild from.
            if (currentGrid != null)
            {
                currentGrid.Dispose();
                currentGrid = null;
            }
        }

        /// <summary>
        /// Flags the grid as Changed before clearing it. The pool is captured first because
        /// ClearCurrentGrid drops the only reference to it.
        /// </summary>
        private void ReCreateGrid()
        {
            if (currentGrid != null)
            {
                currentGrid.Changed = true;
                IPoolMachines Pool = currentGrid.Pool;
                ClearCurrentGrid();
                DisplayCurrentGrid(Pool);
            }
        }

        #endregion

        #region Override

        public override void MainEventOccurs(object obj, bool ask_alive)
        {
            base.MainEventOccurs(obj, ask_alive);
        }

        public override void PluginSelected(VIcamNetPlugin plugin)
        {
            base.PluginSelected(plugin);
        }

        public override void ObjectSelected(TreeNode node)
        {
            selectedNode = node;
            TreeNode nodeParent = GetPoolMachinesNode(node);

            IPoolMachines aPool = null;

            if (node.Tag is MainEntreprise)
            {
                aPool = node.Tag as IPoolMachines;
            }
            else if (node.Tag is MainServeur)
            {
                aPool = node.Tag as IPoolMachines;
                // Rights are recomputed only for TRUE or AD user types; any other type keeps the
                // previous mdeRightLevel, while SetLabelLogin runs in either case.
                if (Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD))
                {
                    mdeRightLevel = GetVisibilityServerRightLevel((MainServeur)node.Tag);
                }
                SetLabelLogin();
            }
            else if ((nodeParent.Tag is MainGroupePerso) || (nodeParent.Tag is DncGroupe) || (nodeParent.Tag is DncPotCommun))
            {
                // For a node inside a personal group, DNC group or common pot, the pool is taken
                // from that ancestor rather than from the node.
                aPool = nodeParent.Tag as IPoolMachines;
                if (nodeParent.Tag is DncGroupe)
                {
                    if (Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD))
                    {
                        mdeRightLevel = GetVisibilityGroupeRightLevel((DncGroupe)nodeParent.Tag);
                    }
                    SetLabelLogin();
                }
            }

            if (aPool != null)
            {
                DisplayCurrentGrid(aPool);
                DisplayMdeBottomRibbon(node, nodeParent);
            }
            else
            {
                // With no pool the grid is torn down and the ribbon emptied.
                DisplayNone();
                pBottom.Controls.Clear();
            }
        }

        /// <summary>
        /// Returns 1 as soon as any group, or any machine in any group, has a positive level, and 0
        /// otherwise, unless the server's own level is higher. Example: server 0 with one machine
        /// at 2 gives 1; server 3 gives 3.
        /// </summary>
        private int GetVisibilityServerRightLevel(MainServeur server)
        {
            int result = 0;
            foreach (DncGroupe groupe in server.Groupes.Values)
            {
                if (groupe.MdeRightLevel > 0)
                {
                    result = 1;
                    break;
                }
                foreach (MainMachine machine in groupe.Machines.Values)
                {
                    if (machine.MdeRightLevel > 0)
                    {
                        result = 1;
                        break;
                    }
                }
                if (result > 0) break;
            }
            if (server.MdeRightLevel > result) return server.MdeRightLevel; else return result;
        }

        /// <summary>
        /// Same rule one level down: 1 if any machine has a positive level, else 0, replaced by the
        /// group's own level when it is higher. Example: group 2 with all machines at 0 gives 2.
        /// </summary>
        private int GetVisibilityGroupeRightLevel(DncGroupe groupe)
        {
            int result = 0;
            foreach (MainMachine machine in groupe.Machines.Values)
            {
                if (machine.MdeRightLevel > 0)
                {
                    result = 1;
                    break;
                }
            }
            if (groupe.MdeRightLevel > result) return groupe.MdeRightLevel; else return result;
        }

        public override void ObjectAdded(object obj)
        {
            ReCreateGrid();
        }

        public override void ObjectModified(object oldObj, object newObj)
        {
            base.ObjectModified(oldObj, newObj);
            ReCreateGrid();
        }

        public override void ObjectDeleted(object obj)
        {
            base.ObjectDeleted(obj);

            // Clearing first leaves currentGrid null, so the following ReCreateGrid does nothing
            // and the grid stays empty until the next selection.
            ClearCurrentGrid();
            ReCreateGrid();
        }

        #endregion

        /// <summary>
        /// The ribbon is redrawn on every resize of the bottom panel, using the pool node of the
        /// current selection.
        /// </summary>
        private void pBottom_SizeChanged(object sender, EventArgs e)
        {
            if (selectedNode != null)
            {
                DisplayMdeBottomRibbon(selectedNode, GetPoolMachinesNode(selectedNode));
            }
            else
            {
                pBottom.Controls.Clear();
            }
        }

        /// <summary>
        /// Wired both to rbPlus.CheckedChanged and to rbMoins.Click. A click on minus can therefore
        /// run it twice, once per event, and each run rebuilds the grid.
        /// </summary>
        private void rbSize_CheckedChanged(object sender, EventArgs e)
        {
            if (rbPlus.Checked)
                Globals.PluginParams.MachineBtnSize = 32;
            else
                Globals.PluginParams.MachineBtnSize = 16;
            ReCreateGrid();
        }

        protected override void DoRefresh()
        {
            ReCreateGrid();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// pTop and pGrid sit inside pMain, which fills the inherited pParent above the bottom
        /// ribbon panel pBottom.
        /// </summary>
        private void InitializeComponent()
        {
            this.pTop = new System.Windows.Forms.Panel();
            this.gbBtnSize = new System.Windows.Forms.GroupBox();
            this.rbMoins = new System.Windows.Forms.RadioButton();
            this.rbPlus = new System.Windows.Forms.RadioButton();
            this.pGrid = new System.Windows.Forms.Panel();
            this.pBottom = new System.Windows.Forms.Panel();
            this.pMain = new System.Windows.Forms.Panel();
            this.pParent.SuspendLayout();
            this.pTop.SuspendLayout();
            this.gbBtnSize.SuspendLayout();
            this.pMain.SuspendLayout();
            this.SuspendLayout();
            // 
            // pParent
            // 
            this.pParent.Controls.Add(this.pMain);
            this.pParent.Controls.Add(this.pBottom);
            this.pParent.Size = new System.Drawing.Size(557, 408);
            // 
            // pTop
            // 
            this.pTop.Controls.Add(this.gbBtnSize);
            this.pTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pTop.Location = new System.Drawing.Point(0, 0);
            this.pTop.Name = "pTop";
            this.pTop.Size = new System.Drawing.Size(557, 42);
            this.pTop.TabIndex = 1;
            // 
            // gbBtnSize
            // 
            this.gbBtnSize.Controls.Add(this.rbMoins);
            this.gbBtnSize.Controls.Add(this.rbPlus);
            this.gbBtnSize.Location = new System.Drawing.Point(3, 3);
            this.gbBtnSize.Name = "gbBtnSize";
            this.gbBtnSize.Size = new System.Drawing.Size(92, 36);
            this.gbBtnSize.TabIndex = 1;
            this.gbBtnSize.TabStop = false;
            this.gbBtnSize.Text = "Taille";
            // 
            // rbMoins
            // 
            this.rbMoins.AutoSize = true;
            this.rbMoins.Location = new System.Drawing.Point(52, 16);
            this.rbMoins.Name = "rbMoins";
            this.rbMoins.Size = new System.Drawing.Size(28, 17);
            this.rbMoins.TabIndex = 2;
            this.rbMoins.TabStop = true;
            this.rbMoins.Text = "-";
            this.rbMoins.UseVisualStyleBackColor = true;
            this.rbMoins.Click += new System.EventHandler(this.rbSize_CheckedChanged);
            // 
            // rbPlus
            // 
            this.rbPlus.AutoSize = true;
            this.rbPlus.Location = new System.Drawing.Point(15, 16);
            this.rbPlus.Name = "rbPlus";
            this.rbPlus.Size = new System.Drawing.Size(31, 17);
            this.rbPlus.TabIndex = 1;
            this.rbPlus.TabStop = true;
            this.rbPlus.Text = "+";
            this.rbPlus.UseVisualStyleBackColor = true;
            this.rbPlus.CheckedChanged += new System.EventHandler(this.rbSize_CheckedChanged);
            // 
            // pGrid
            // 
            this.pGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pGrid.Location = new System.Drawing.Point(0, 42);
            this.pGrid.Name = "pGrid";
            this.pGrid.Size = new System.Drawing.Size(557, 334);
            this.pGrid.TabIndex = 0;
            // 
            // pBottom
            // 
            this.pBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pBottom.Location = new System.Drawing.Point(0, 376);
            this.pBottom.Name = "pBottom";
            this.pBottom.Size = new System.Drawing.Size(557, 32);
            this.pBottom.TabIndex = 0;
            this.pBottom.SizeChanged += new System.EventHandler(this.pBottom_SizeChanged);
            // 
            // pMain
            // 
            this.pMain.Controls.Add(this.pGrid);
            this.pMain.Controls.Add(this.pTop);
            this.pMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pMain.Location = new System.Drawing.Point(0, 0);
            this.pMain.Name = "pMain";
            this.pMain.Size = new System.Drawing.Size(557, 376);
            this.pMain.TabIndex = 27;
            // 
            // MdeListInterface
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.DoubleBuffered = true;
            this.Name = "MdeListInterface";
            this.Size = new System.Drawing.Size(557, 432);
            this.Load += new System.EventHandler(this.MdeListInterface_Load);
            this.pParent.ResumeLayout(false);
            this.pTop.ResumeLayout(false);
            this.gbBtnSize.ResumeLayout(false);
            this.gbBtnSize.PerformLayout();
            this.pMain.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Panel pTop;
        private System.Windows.Forms.Panel pGrid;
        private System.Windows.Forms.Panel pBottom;
        private System.Windows.Forms.GroupBox gbBtnSize;
        private System.Windows.Forms.RadioButton rbMoins;
        private System.Windows.Forms.RadioButton rbPlus;
        private System.Windows.Forms.Panel pMain;
    }
}
