/*
 * Builds and runs the right-click menu of the hierarchy tree views. Show checks write access to
 * the server's ateliers directory, stores the client name and the clicked object, and calls Init.
 * Init clears the items and picks a builder from the node's Tag type, and each builder adds
 * entries depending on whether the node sits in the TreeView named "tvStandard" or "tvPerso".
 * Click handlers read the shared currentTreeNode, mostly check an admin right, confirm or open a
 * form, update the model, drop the tree node and report through the AddItemDone, DelItemDone or
 * ModifItemDone events. Hardware actions ping the machine first.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Serialization;
using syreTix;

namespace brideRia
{
    /// <summary>
    /// menu contextuel aux éléments de l'arbre
    /// </summary>
    internal class TreeViewContextMenu : ContextMenuStrip
    {
        /// <summary>
        /// Object passed to the last Show; Init builds entries only when it is a TreeNode. Click
        /// handlers take their own sender parameter, which hides this field: there it is the
        /// clicked menu item, whose ToString gives its text, used as the action label passed to
        /// LookForAdminRight.
        /// </summary>
        private object sender;
        private ImageList imgList;
        private IContainer components;
        /// <summary>
        /// Node the menu was built for; set by Init and read by every click handler, so handlers
        /// act on the node of the most recent Show.
        /// </summary>
        private TreeNode currentTreeNode;
        public delegate void AddItemDoneHandler(object sender);
        /// <summary>
        /// Raised with the form's ReturnedObject after an add dialog closes with OK.
        /// </summary>
        public event AddItemDoneHandler AddItemDone;
        public delegate void DelItemDoneHandler(object sender);
        /// <summary>
        /// Raised with the removed model object, only after the model removal returned true and the
        /// node left the tree.
        /// </summary>
        public event DelItemDoneHandler DelItemDone;
        public delegate void ModifItemDoneHandler(object oldSender, object newSender);
        /// <summary>
        /// Raised with the state before the edit and the state after it; depending on the handler
        /// the old state is a clone, the Tag itself or a clone of a database row.
        /// </summary>
        public event ModifItemDoneHandler ModifItemDone;

        private string pwdDir = string.Empty;
        /// <summary>
        /// Upper-cased and searched for a fixed client marker by the builders; when it matches,
        /// atelier, machine, server and DNC group nodes get a manufacturing-order entry. It is
        /// empty when Show received no server, so the entry is then never added.
        /// </summary>
        private string clientName = string.Empty;


        /// <summary>
        /// InitializeComponent fills imgList, which every builder reads, so it must run before the
        /// first Show.
        /// </summary>
        public TreeViewContextMenu()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The menu opens only when no server is given or the current user can write to the
        /// server's AteliersDir; otherwise the call does nothing. The fields are set before Init
        /// because the builders read clientName. With a null server, pwdDir and clientName become
        /// empty.
        /// </summary>
        public void Show(object aSender, Point pt, MainServeur currentServer)
        {
            if (currentServer == null ||(currentServer != null && Utils.HasWritePermissionOnDir(currentServer.AteliersDir)))
            {
                pwdDir = currentServer != null ? currentServer.PwdDir : string.Empty;
                clientName = currentServer != null ? currentServer.ClientName : string.Empty;
                sender = aSender;
                Init();
                base.Show(pt);
            }
        } // fin Show

        /// <summary>
        /// Clearing first keeps entries of the previous node from piling up. The Tag tests run in
        /// order and the first match builds the menu and returns; an unknown Tag, or a sender that
        /// is not a TreeNode, leaves the item list empty.
        /// </summary>
        private void Init()
        {
            Items.Clear();
            // When sender is not a TreeNode, currentTreeNode keeps the node from an earlier Show.
            if (sender is TreeNode)
            {
                currentTreeNode = sender as TreeNode;
                if (currentTreeNode.Tag is MainEntreprise)
                {
                    // The entreprise is passed as IRightLevel, so the builder can read its iCAM
                    // right level.
                    CreateMenuEntreprise(currentTreeNode.Tag as MainEntreprise);
                    return;
                }
                if (currentTreeNode.Tag is MainServeur)
                {
                    CreateMenuServeur();
                    return;
                }
                if (currentTreeNode.Tag is MainAtelier)
                {
                    CreateMenuAtelier();
                    return;
                }
                if (currentTreeNode.Tag is MainMachine)
                {
                    CreateMenuMachine();
                    return;
                }
                if (currentTreeNode.Tag is MainGroupePerso)
                {
                    CreateMenuGroupePerso();
                    return;
                }
                if (currentTreeNode.Tag is DncGroupe || currentTreeNode.Tag is DncPotCommun)
                {
                    CreateMenuDncGroupeOrPotCommun();
                    return;
                }
            }
        }

        /// <summary>
        /// In the personal tree an atelier node gets only the optional manufacturing-order entry;
        /// modify and delete exist only in the standard tree.
        /// </summary>
        private void CreateMenuAtelier()
        {
            if (clientName.ToUpper().Contains("GARNORA"))
            {
                ToolStripItem item = Items.Add(Globals.Lang.GetMsg("lib_8"));
                item.Click += Click_ShowManufacturingOrder;
                item.Image = imgList.Images["of.ico"];
            }
            if (currentTreeNode.TreeView.Name == "tvStandard")
            {
                Items.Add(Globals.Lang.GetMsg("lib_5"), imgList.Images["edit.ico"], Click_ModifyAtelier);
                Items.Add(Globals.Lang.GetMsg("lib_4"), imgList.Images["del.ico"], Click_DeleteAtelier);
            }
        }

        private void CreateMenuDncGroupeOrPotCommun()
        {
            if (clientName.ToUpper().Contains("GARNORA"))
            {
                ToolStripItem item = Items.Add(Globals.Lang.GetMsg("lib_8"));
                item.Click += Click_ShowManufacturingOrder;
                item.Image = imgList.Images["of.ico"];
            }
        }

        /// <summary>
        /// Standard tree: add server, modify, and manage standard view when allowed. Personal tree:
        /// add personal group. Any other TreeView name gives no entries.
        /// </summary>
        private void CreateMenuEntreprise(IRightLevel rightLevel)
        {
            //Creation du menu de l'entreprise, "tvStandard" est le nom du TreeView 
            if (currentTreeNode.TreeView.Name == "tvStandard")
            {
                ToolStripItem item = Items.Add(Globals.Lang.GetMsg("lib_0"));
                item.Click += Click_AddServeur;
                item.Image = imgList.Images["add.ico"];
                ToolStripItem item2 = Items.Add(Globals.Lang.GetMsg("lib_5"));
                item2.Click += Click_ModifyEntreprise;
                item2.Image = imgList.Images["edit.ico"];
                // The manage-view entry shows when the login's ICAMUsers equals UserType.FALSE or
                // the entreprise's iCAM level is at least 1; for example, level 0 with ICAMUsers
                // not FALSE hides it.
                if (Globals.UserLogin.ICAMUsers.Equals(Enumerations.UserType.FALSE) || rightLevel.IcaRightLevel >= 1)
                {
                    ToolStripItem item3 = Items.Add(Globals.Lang.GetMsg("lib_9"));
                    item3.Click += Click_ManageStandardView;
                    item3.Image = imgList.Images["drag.ico"];
                }
            }

            if (currentTreeNode.TreeView.Name == "tvPerso")
            {
                ToolStripItem item = Items.Add(Globals.Lang.GetMsg("lib_1"));
                item.Click += Click_AddGroupePerso;
                item.Image = imgList.Images["add.ico"];
            }
        }

        /// <summary>
        /// Personal groups get add machine, modify and delete, and only in the personal tree.
        /// </summary>
        private void CreateMenuGroupePerso()
        {
            //menu de l'atelier perso
            if (currentTreeNode.TreeView.Name == "tvPerso")
            {
                ToolStripItem item = Items.Add(Globals.Lang.GetMsg("lib_3"));
                item.Click += Click_AddMachine;
                item.Image = imgList.Images["add.ico"];
                ToolStripItem item2 = Items.Add(Globals.Lang.GetMsg("lib_5"));
                item2.Click += Click_ModifyGroupePerso;
                item2.Image = imgList.Images["edit.ico"];
                ToolStripItem item3 = Items.Add(Globals.Lang.GetMsg("lib_4"));
                item3.Click += Click_DeleteGroupePerso;
                item3.Image = imgList.Images["del.ico"];
            }
        }

        /// <summary>
        /// The delete entry depends on the tree: in the personal tree it removes the machine from
        /// its group, in the standard tree from its atelier. Only the standard tree adds the DNCNET
        /// and MDENET hardware submenus.
        /// </summary>
        private void CreateMenuMachine()
        {          
            if (clientName.ToUpper().Contains("GARNORA"))
            {
                ToolStripItem item = Items.Add(Globals.Lang.GetMsg("lib_8"));
                item.Click += Click_ShowManufacturingOrder;
                item.Image = imgList.Images["of.ico"];
            } 

            if (currentTreeNode.TreeView.Name == "tvPerso")
            {
                Items.Add(Globals.Lang.GetMsg("lib_4"), imgList.Images["del.ico"], Click_DeleteMachinePerso);
            }
            if (currentTreeNode.TreeView.Name == "tvStandard")
            {
                Items.Add(Globals.Lang.GetMsg("lib_4"), imgList.Images["del.ico"], Click_DeleteMachine);
                // Init calls this builder only for MainMachine tags; the null check guards the
                // cast before the parameter arrays are read.
                MainMachine machineParams = currentTreeNode.Tag as MainMachine;
                if (machineParams == null)
                {
                    return;
                }
                if (machineParams.DncParams != null)
                {
                    // Items.Add(string) on a ContextMenuStrip creates a ToolStripMenuItem, which
                    // is why the cast to reach DropDownItems works. Ping is always offered.
                    ToolStripItem toolStripDropDownItem = Items.Add(Globals.Lang.GetMsg("mnuDncnetHw"));
                    (toolStripDropDownItem as ToolStripMenuItem).DropDownItems.Add(Globals.Lang.GetMsg("mnuDncnetHwPing"))
                        .Click += mnuDncnetHwPing_Click;
                    // Setup, reset and monitor need DncParams to have at least eight entries, with
                    // entry 7 containing neither "FTP" nor "NET" (case-sensitive). For example
                    // "ETHERNET" contains "NET", so only ping is offered; an array of seven
                    // entries also gives ping only.
                    if (machineParams.DncParams.Length > 7)
                    {
                        String tmp = machineParams.DncParams[7];
                        if (!tmp.Contains("FTP") && !tmp.Contains("NET"))
                        {
                            (toolStripDropDownItem as ToolStripMenuItem).DropDownItems.Add(Globals.Lang.GetMsg("mnuDncnetHwSetup"))
                                .Click += mnuDncnetHwSetup_Click;
                            (toolStripDropDownItem as ToolStripMenuItem).DropDownItems.Add(Globals.Lang.GetMsg("mnuDncnetHwReset"))
                                .Click += mnuDncnetHwReset_Click;
                            var separator = new ToolStripSeparator();
                            (toolStripDropDownItem as ToolStripMenuItem).DropDownItems.Add(separator);
                            (toolStripDropDownItem as ToolStripMenuItem).DropDownItems.Add(Globals.Lang.GetMsg("mnuDncnetHwMonitor"))
                                .Click += mnuDncnetHwMonitor_Click;
                        }
                    }

                }
                // Ping, setup and reset are always offered for an MDE machine; the remote pair
                // follows a separator only when MdeParams[2] is exactly the string "49153". Index
                // 2 is read without a length check, so MdeParams must hold at least three entries
                // whenever IsMde is true.
                if (machineParams.IsMde == true)
                {
                    ToolStripItem toolStripDropDownItem = Items.Add(Globals.Lang.GetMsg("mnuMdenetHw"));
                    (toolStripDropDownItem as ToolStripMenuItem).DropDownItems.Add(Globals.Lang.GetMsg("mnuMdenetHwPing"))
                        .Click += mnuMdenetHwPing_Click;
                    (toolStripDropDownItem as ToolStripMenuItem).DropDownItems.Add(Globals.Lang.GetMsg("mnuMdenetHwSetup"))
                        .Click += mnuMdenetHwSetup_Click;
                    (toolStripDropDownItem as ToolStripMenuItem).DropDownItems.Add(Globals.Lang.GetMsg("mnuMdenetHwReset"))
                        .Click += mnuMdenetHwReset_Click;
                    if (machineParams.MdeParams[2].Equals("49153"))
                    {
                        var separator = new ToolStripSeparator();
                        (toolStripDropDownItem as ToolStripMenuItem).DropDownItems.Add(separator);
                        (toolStripDropDownItem as ToolStripMenuItem).DropDownItems.Add(Globals.Lang.GetMsg("mnuMdenetHwRemote"))
                            .Click += mnuMdenetHwRemote_Click;
                        (toolStripDropDownItem as ToolStripMenuItem).DropDownItems.Add(Globals.Lang.GetMsg("mnuMdenetHwRemoteF"))
                            .Click += mnuMdenetHwRemoteF_Click;
                    }
                }
            }
        }

        /// <summary>
        /// Standard-tree servers get add atelier, modify, delete and reorder; the personal tree
        /// adds nothing beyond the optional manufacturing-order entry.
        /// </summary>
        private void CreateMenuServeur()
        {
            //Creation du menu Serveur
            if (clientName.ToUpper().Contains("GARNORA"))
            {
                ToolStripItem item = Items.Add(Globals.Lang.GetMsg("lib_8"));
                item.Click += Click_ShowManufacturingOrder;
                item.Image = imgList.Images["of.ico"];
            } 
            if (currentTreeNode.TreeView.Name == "tvStandard")
            {
                Items.Add(Globals.Lang.GetMsg("lib_2"), imgList.Images["add.ico"], Click_AddAtelier);
                Items.Add(Globals.Lang.GetMsg("lib_5"), imgList.Images["edit.ico"], Click_ModifyServeur);
                Items.Add(Globals.Lang.GetMsg("lib_4"), imgList.Images["del.ico"], Click_DeleteServeur);
                Items.Add(Globals.Lang.GetMsg("lib_7"), imgList.Images["drag.ico"], Click_ReorderServeur);
            }
        }

        /// <summary>
        /// Same sequence as the other add handlers: check the iCAM admin right with the item text
        /// as label, open the form on the current node, and raise AddItemDone with ReturnedObject
        /// only on OK. Cancel or a refused right changes nothing.
        /// </summary>
        private void Click_AddAtelier(object sender, EventArgs e)
        {
            if (Globals.LookForAdminRight(Enumerations.RightType.Ica, sender.ToString()))
            {
                FormNewAtelierGroupe aForm = new FormNewAtelierGroupe();
                if (aForm.ShowDialog(currentTreeNode) == DialogResult.OK)
                {
                    OnAddItemDone(aForm.ReturnedObject);
                }
            }
        }

        /// <summary>
        /// Identical to Click_AddAtelier; only the menu entry that calls it differs.
        /// </summary>
        private void Click_AddGroupePerso(object sender, EventArgs e)
        {
            if (Globals.LookForAdminRight(Enumerations.RightType.Ica, sender.ToString()))
            {
                FormNewAtelierGroupe aForm = new FormNewAtelierGroupe();
                if (aForm.ShowDialog(currentTreeNode) == DialogResult.OK)
                {
                    OnAddItemDone(aForm.ReturnedObject);
                }
            }
        }

        private void Click_AddMachine(object sender, EventArgs e)
        {
            if (Globals.LookForAdminRight(Enumerations.RightType.Ica, sender.ToString()))
            {
                FormNewMachine aForm = new FormNewMachine();
                if (aForm.ShowDialog(currentTreeNode) == DialogResult.OK)
                {
                    OnAddItemDone(aForm.ReturnedObject);
                }
            }
        }

        private void Click_AddServeur(object sender, EventArgs e)
        {
            if (Globals.LookForAdminRight(Enumerations.RightType.Ica, sender.ToString()))
            {
                FormNewServeur aForm = new FormNewServeur();
                if (aForm.ShowDialog(currentTreeNode) == DialogResult.OK)
                {
                    OnAddItemDone(aForm.ReturnedObject);
                }
            }
        }

        /// <summary>
        /// Order: iCAM right (the label is the item text plus the atelier name), confirmation, then
        /// removal through the atelier's Entreprise. The node is removed and DelItemDone raised
        /// only when RemoveAtelier returns true, keeping tree and model in step; a false result
        /// leaves both unchanged.
        /// </summary>
        private void Click_DeleteAtelier(object sender, EventArgs e)
        {
            //Suppression d'un atelier
            if (currentTreeNode.Tag is MainAtelier)
            {
                MainAtelier atelier = currentTreeNode.Tag as MainAtelier;
                if (Globals.LookForAdminRight(Enumerations.RightType.Ica, sender.ToString() + " " + atelier.Name))
                {
                    if (MessageBox.Show(Globals.Lang.GetMsg("msg_2", atelier.Name), Globals.Lang.GetMsg("lib_4"),
                                        MessageBoxButtons.OKCancel, MessageBoxIcon.Question) == DialogResult.OK)
                    {
                        if (atelier.Entreprise.RemoveAtelier(atelier))
                        {
                            currentTreeNode.Parent.Nodes.Remove(currentTreeNode);
                            OnDelItemDone(atelier);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same flow as atelier deletion, through Entreprise.RemoveGroupePerso and message msg_3.
        /// </summary>
        private void Click_DeleteGroupePerso(object sender, EventArgs e)
        {
            //Suppression d'un GroupePerso
            if (currentTreeNode.Tag is MainGroupePerso)
            {
                var atelier = currentTreeNode.Tag as MainGroupePerso;
                if (Globals.LookForAdminRight(Enumerations.RightType.Ica, sender.ToString() + " " + atelier.Name))
                {
                    if (MessageBox.Show(Globals.Lang.GetMsg("msg_3", atelier.Name), Globals.Lang.GetMsg("lib_4"),
                                        MessageBoxButtons.OKCancel, MessageBoxIcon.Question) == DialogResult.OK)
                    {
                        if (atelier.Entreprise.RemoveGroupePerso(atelier))
                        {
                            currentTreeNode.Parent.Nodes.Remove(currentTreeNode);
                            OnDelItemDone(atelier);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Reached only from the standard-tree machine menu, whose node Tag is a MainMachine, so
        /// there is no type test. The machine is removed from its Atelier, not from personal
        /// groups.
        /// </summary>
        private void Click_DeleteMachine(object sender, EventArgs e)
        {
            //Suppression d'une machine
            var machine = currentTreeNode.Tag as MainMachine;
            if (Globals.LookForAdminRight(Enumerations.RightType.Ica, sender.ToString() + " " + machine.Name))
            {
                if (MessageBox.Show(Globals.Lang.GetMsg("msg_1", machine.Name), Globals.Lang.GetMsg("lib_4"), MessageBoxButtons.OKCancel,
                                    MessageBoxIcon.Question) == DialogResult.OK)
                {
                    if (machine.Atelier.RemoveMachine(machine))
                    {
                        currentTreeNode.Parent.Nodes.Remove(currentTreeNode);
                        OnDelItemDone(machine);
                    }
                }
            }
        }

        /// <summary>
        /// RemoveServeur receives the T_Serveur database row found by ServeurID, not the
        /// MainServeur; if no row matches, FirstOrDefault passes null. DelItemDone still carries
        /// the MainServeur.
        /// </summary>
        private void Click_DeleteServeur(object sender, EventArgs e)
        {
            //Suppression d'un serveur
            if (currentTreeNode.Tag is MainServeur)
            {
                MainServeur srv = currentTreeNode.Tag as MainServeur;

                if (Globals.LookForAdminRight(Enumerations.RightType.Ica, sender.ToString() + " " + srv.Name))
                {
                    if (MessageBox.Show(Globals.Lang.GetMsg("msg_4", srv.Name), Globals.Lang.GetMsg("lib_4"), MessageBoxButtons.OKCancel,
                                        MessageBoxIcon.Question) == DialogResult.OK)
                    {
                        T_Serveur aServeur = Globals.DbConnector.DbEntities.T_Serveur.Where(item => item.ID == srv.ServeurID).FirstOrDefault();
                        if (srv.Entreprise.RemoveServeur(aServeur))
                        {
                            currentTreeNode.Parent.Nodes.Remove(currentTreeNode);
                            OnDelItemDone(srv);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Unlike the standard delete, this asks for no admin right and shows an empty caption; it
        /// removes the machine only from its personal group.
        /// </summary>
        private void Click_DeleteMachinePerso(object sender, EventArgs e)
        {
            //Suppression d'une machine
            if (currentTreeNode.Tag is MainMachine)
            {
                var machine = currentTreeNode.Tag as MainMachine;
                if (MessageBox.Show(Globals.Lang.GetMsg("msg_1", machine.Name), "", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) ==
                    DialogResult.OK)
                {
                    if (machine.GroupePerso.RemoveMachine(machine))
                    {
                        currentTreeNode.Parent.Nodes.Remove(currentTreeNode);
                        OnDelItemDone(machine);
                    }
                }
            }
        }

        /// <summary>
        /// The clone snapshots the atelier before the dialog, so ModifItemDone receives its old
        /// state next to the form's result.
        /// </summary>
        private void Click_ModifyAtelier(object sender, EventArgs e)
        {
            //modif atelier

            if (Globals.LookForAdminRight(Enumerations.RightType.Ica, sender.ToString() + " " + currentTreeNode.Text))
            {
                var obj = ((currentTreeNode.Tag as MainAtelier).Clone());
                FormNewAtelierGroupe aForm = new FormNewAtelierGroupe();
                if (aForm.ShowDialog(currentTreeNode) == DialogResult.OK)
                {
                    OnModifItemDone(obj, aForm.ReturnedObject);
                }
            }
        }

        private void Click_ModifyGroupePerso(object sender, EventArgs e)
        {
            //modif GroupePerso

            if (Globals.LookForAdminRight(Enumerations.RightType.Ica, sender.ToString() + " " + currentTreeNode.Text))
            {
                var obj = ((currentTreeNode.Tag as MainGroupePerso).Clone());
                FormNewAtelierGroupe aForm = new FormNewAtelierGroupe();
                if (aForm.ShowDialog(currentTreeNode) == DialogResult.OK)
                {
                    OnModifItemDone(obj, aForm.ReturnedObject);
                }
            }
        }

        /// <summary>
        /// obj is the Tag itself, not a copy, so any change the form makes to that object in place
        /// also shows in the old argument. The form receives the Tag, not the node.
        /// </summary>
        private void Click_ModifyEntreprise(object sender, EventArgs e)
        {
            //modif entreprise
            if (Globals.LookForAdminRight(Enumerations.RightType.Ica, sender.ToString() + " " + currentTreeNode.Text))
            {
                object obj = currentTreeNode.Tag;
                FormNewEntreprise aForm = new FormNewEntreprise();
                if (aForm.ShowDialog(currentTreeNode.Tag) == DialogResult.OK)
                {
                    OnModifItemDone(obj, aForm.ReturnedObject);
                }
            }
        }

        /// <summary>
        /// The old state is a clone of the server's database row, not of the MainServeur. It
        /// requires a T_Serveur row with the node's ServeurID; with none, FirstOrDefault yields
        /// null and the Clone call throws.
        /// </summary>
        private void Click_ModifyServeur(object sender, EventArgs e)
        {
            //modif serveur
            if (Globals.LookForAdminRight(Enumerations.RightType.Ica, sender.ToString() + " " + currentTreeNode.Text))
            {
                int serveurID = (currentTreeNode.Tag as MainServeur).ServeurID;
                var obj = Globals.DbConnector.DbEntities.T_Serveur.Where(item => item.ID == serveurID).FirstOrDefault().Clone();
                FormNewServeur aForm = new FormNewServeur();
                if (aForm.ShowDialog(currentTreeNode) == DialogResult.OK)
                {
                    OnModifItemDone(obj, aForm.ReturnedObject);
                }
            }
        }

        /// <summary>
        /// The question defaults to No (Button2). Yes keeps an empty element list; No loads or
        /// rebuilds the saved configuration. On OK, ModifItemDone receives the same MainServeur as
        /// both old and new object.
        /// </summary>
        private void Click_ReorderServeur(object sender, EventArgs e)
        {
            //réorganisation du serveur
            if (currentTreeNode.Tag is MainServeur)
            {
                MainServeur serveur = currentTreeNode.Tag as MainServeur;
                if (Globals.LookForAdminRight(Enumerations.RightType.Ica, sender.ToString() + " " + serveur.Name))
                {
                    object obj;
                    List<HierarchicalElement> lstHierarchicalElement = new List<HierarchicalElement>();
                    obj = currentTreeNode.Tag;
                    //New configuration ?
                    if (MessageBox.Show(Globals.Lang.GetMsg("msg_48", serveur.Name), Globals.Lang.GetMsg("lib_7"), MessageBoxButtons.YesNo,
                                       MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.No)
                    {
                        lstHierarchicalElement = ReadSavedConfiguration(serveur);
                    }
                    // The form is disposed after the dialog; Reorder and the element list must be
                    // set before ShowDialog.
                    using (var aForm = new FormAddAtelierMachine(serveur.Name, serveur.BinDir, serveur.Entreprise))
                    {
                        aForm.Reorder = true;
                        aForm.HierarchicalElementList = lstHierarchicalElement;
                        if (aForm.ShowDialog(this).Equals(DialogResult.OK))
                        {
                            OnModifItemDone(obj, serveur);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// After the form returns OK, every server of the entreprise reorders its machines, then
        /// ModifItemDone fires with the entreprise as both arguments, then a confirmation message
        /// shows.
        /// </summary>
        private void Click_ManageStandardView(object sender, EventArgs e)
        {
            //gestion de la vue standard
            if (currentTreeNode.Tag is MainEntreprise)
            {
                MainEntreprise serveur = currentTreeNode.Tag as MainEntreprise;
                if (Globals.LookForAdminRight(Enumerations.RightType.Ica, sender.ToString() + " " + serveur.Name))
                {
                    var obj = currentTreeNode.Tag;
                    using (var aForm = new FormManageStandardView(currentTreeNode, serveur))
                    {
                        aForm.Reorder = true;
                        aForm.MustReadSavedConfiguration = true;
                        if (aForm.ShowDialog(this).Equals(DialogResult.OK))
                        {
                            // Servers run by Position, with ties broken by ServeurID: Positions 1,
                            // 1, 0 with IDs 7, 3, 5 run in the order 5, 3, 7.
                            foreach (var srv in serveur.ServeurList.OrderBy(s => s.Position).ThenBy(s => s.ServeurID))
                            {
                                srv.ReorderMachines();
                            }
                            OnModifItemDone(obj, serveur);
                            MessageBox.Show(Globals.Lang.GetMsg("msg_53"), "", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        }
                    }
                }             
            }
        }

        /// <summary>
        /// No right check; the form is modal, owned by the menu, and disposed when it closes.
        /// </summary>
        private void Click_ShowManufacturingOrder(object sender, EventArgs e)
        {
            using (FormShowManufacturingOrder aForm = new FormShowManufacturingOrder(currentTreeNode))
            {
                aForm.ShowDialog(this);
            }
        }

        #region DNCNET

        /// <summary>
        /// In every DNCNET handler the third argument of the hardware calls is false, and in every
        /// MDENET handler it is true. A ping with true as last argument gates the action, which
        /// runs only when that ping returns true.
        /// </summary>
        private void mnuDncnetHwMonitor_Click(object sender, EventArgs e)
        {
            if (HwCommunicationTools.PingHwCommand(this, currentTreeNode.Tag as MainMachine, false, true))
            {
                HwCommunicationTools.MonitorHwCommand(this, currentTreeNode.Tag as MainMachine);
            }
        }

        /// <summary>
        /// Ping is the action itself here, so its last argument is false and its result is ignored.
        /// </summary>
        private void mnuDncnetHwPing_Click(object sender, EventArgs e)
        {
            HwCommunicationTools.PingHwCommand(this, currentTreeNode.Tag as MainMachine, false, false);
        }

        private void mnuDncnetHwReset_Click(object sender, EventArgs e)
        {
            if (HwCommunicationTools.PingHwCommand(this, currentTreeNode.Tag as MainMachine, false, true))
            {
                HwCommunicationTools.ResetHwCommand(this, currentTreeNode.Tag as MainMachine, false);
            }
        }

        /// <summary>
        /// The clicked item's text is passed on to SetupHwCommand.
        /// </summary>
        private void mnuDncnetHwSetup_Click(object sender, EventArgs e)
        {
            if (HwCommunicationTools.PingHwCommand(this, currentTreeNode.Tag as MainMachine, false, true))
            {
                HwCommunicationTools.SetupHwCommand(this, currentTreeNode.Tag as MainMachine, sender.ToString(), false);
            }
        }

        #endregion DNCNET

        #region MDENET

        private void mnuMdenetHwPing_Click(object sender, EventArgs e)
        {
            HwCommunicationTools.PingHwCommand(this, currentTreeNode.Tag as MainMachine, true, false);
        }

        /// <summary>
        /// Only the two remote actions check the MDENET admin right; ping, setup and reset run
        /// without one.
        /// </summary>
        private void mnuMdenetHwRemote_Click(object sender, EventArgs e)
        {
            if (Globals.LookForAdminRight(Enumerations.RightType.Mde, sender.ToString()))
            {
                if (HwCommunicationTools.PingHwCommand(this, currentTreeNode.Tag as MainMachine, true, true))
                {
                    HwCommunicationTools.RemoteHwCommand(this, currentTreeNode.Tag as MainMachine);
                }
            }
        }

        private void mnuMdenetHwRemoteF_Click(object sender, EventArgs e)
        {
            if (Globals.LookForAdminRight(Enumerations.RightType.Mde, sender.ToString()))
            {
                if (HwCommunicationTools.PingHwCommand(this, currentTreeNode.Tag as MainMachine, true, true))
                {
                    HwCommunicationTools.RemoteFHwCommand(this, currentTreeNode.Tag as MainMachine);
                }
            }
        }

        private void mnuMdenetHwReset_Click(object sender, EventArgs e)
        {
            if (HwCommunicationTools.PingHwCommand(this, currentTreeNode.Tag as MainMachine, true, true))
            {
                HwCommunicationTools.ResetHwCommand(this, currentTreeNode.Tag as MainMachine, true);
            }
        }

        private void mnuMdenetHwSetup_Click(object sender, EventArgs e)
        {
            if (HwCommunicationTools.PingHwCommand(this, currentTreeNode.Tag as MainMachine, true, true))
            {
                HwCommunicationTools.SetupHwCommand(this, currentTreeNode.Tag as MainMachine, sender.ToString(), true);
            }
        }

        #endregion MDENET

        /// <summary>
        /// An event with no subscribers is null, hence the check; handlers run synchronously before
        /// this returns.
        /// </summary>
        public void OnAddItemDone(object sender)
        {
            if (AddItemDone != null)
                AddItemDone(sender);
        }

        public void OnDelItemDone(object sender)
        {
            if (DelItemDone != null)
                DelItemDone(sender);
        }

        /// <summary>
        /// Same null check; old and new may be the same object, as in the reorder handlers.
        /// </summary>
        public void OnModifItemDone(object oldSender, object newSender)
        {
            if (ModifItemDone != null)
                ModifItemDone(oldSender, newSender);
        }

        /// <summary>
        /// The builders look icons up by these key names; a renamed key leaves the matching entries
        /// without an image.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(TreeViewContextMenu));
            this.imgList = new System.Windows.Forms.ImageList(this.components);
            this.SuspendLayout();
            // 
            // imgList
            // 
            this.imgList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgList.ImageStream")));
            this.imgList.TransparentColor = System.Drawing.Color.Transparent;
            this.imgList.Images.SetKeyName(0, "add.ico");
            this.imgList.Images.SetKeyName(1, "edit.ico");
            this.imgList.Images.SetKeyName(2, "del.ico");
            this.imgList.Images.SetKeyName(3, "drag.ico");
            this.imgList.Images.SetKeyName(4, "of.ico");
            this.ResumeLayout(false);

        }

        /// <summary>
        /// The path is DataDir\ServerConfiguration.xml. When the file is missing, or the user
        /// answers No to msg_49 (default Yes), the list is rebuilt from the tree and written over
        /// the file. Either way the file is then read back and its contents returned.
        /// </summary>
        private List<HierarchicalElement> ReadSavedConfiguration(MainServeur srv)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(List<HierarchicalElement>));
            List<HierarchicalElement> fileList = new List<HierarchicalElement>();
            string serverConfigurationFile = string.Format(@"{0}\{1}", srv.DataDir, "ServerConfiguration.xml");
            if (!File.Exists(serverConfigurationFile) || MessageBox.Show(this, Globals.Lang.GetMsg("msg_49"), Globals.Lang.GetMsg("lib_7"), MessageBoxButtons.YesNo,
                                                                             MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) == DialogResult.No)
            {

                List<HierarchicalElement> l = new List<HierarchicalElement>();
                // Each atelier child is written with an empty Parent and its name as Detail,
                // followed by its machines with Parent set to the atelier name and DncDescription
                // as Detail. Atelier A with machines M1 and M2 gives A(""), M1(A), M2(A). Children
                // must be MainAtelier and grandchildren MainMachine, or the as-cast yields null
                // and .Name throws. Two ateliers with one name give identical Parent values.
                foreach (TreeNode atelierNode in currentTreeNode.Nodes)
                {
                    l.Add(new HierarchicalElement { Name = (atelierNode.Tag as MainAtelier).Name, Detail = (atelierNode.Tag as MainAtelier).Name, Parent = string.Empty });
                    foreach (TreeNode machineNode in atelierNode.Nodes)
                    {
                        l.Add(new HierarchicalElement { Name = (machineNode.Tag as MainMachine).Name, Detail = (machineNode.Tag as MainMachine).DncDescription, Parent = (atelierNode.Tag as MainAtelier).Name });
                    }
                }
                using (StreamWriter writer = new StreamWriter(serverConfigurationFile))
                {
                    serializer.Serialize(writer, l);
                }
            }
            // The file is read in both cases, so the result is always what the file holds after
            // any rewrite.
            using (StreamReader writer = new StreamReader(serverConfigurationFile))
            {
                fileList = serializer.Deserialize(writer) as List<HierarchicalElement>;
            }
            return fileList;
        }
    }
}
