using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;

using syreTix;
using System.Xml.Serialization;

namespace brideRia
{
	#region class FormAddAtelierMachine

	public partial class FormAddAtelierMachine : Form
	{
		#region Members

		private String fServerName;
		private String fBinDir;
		private String fServerConfigurationPath;

		private DncnetInit fDncnetInit;
		private MainEntreprise fEntreprise;

		private bool fReorder;

		private String infoMsg1;
		private String infoMsg2;
		private String infoMsg3;
		private String infoMsg4;
		private String infoMsg5;
		private String infoMsg6;
		private String infoMsg7;
		private String infoMsg8;

		/// <summary>
		/// List with atelier and machine for view in tree view
		/// </summary>
		public static Dictionary<String, List<KeyValuePair<string, string>>> atelierMachineList = new Dictionary<string, List<KeyValuePair<string, string>>>();

		#endregion

		#region Properties

		/// <summary>
		/// Gets or sets a value indicating whether an existing server is being reordered.
		/// </summary>
		public bool Reorder
		{
			get { return this.fReorder; }
			set { this.fReorder = value; }
		}

		private List<HierarchicalElement> fHierarchicalElementList = new List<HierarchicalElement>();

		/// <summary>
		/// Gets or sets the hierarchical element list.
		/// </summary>
		/// <value>
		/// The hierarchical element list.
		/// </value>
		public List<HierarchicalElement> HierarchicalElementList
		{
			get
			{
				return this.fHierarchicalElementList;
			}
			set
			{
				this.fHierarchicalElementList = value;
			}
		}

		#endregion

		#region Methods

		/// <summary>
		/// Initializes a new instance of the <see cref="FormAddAtelierMachine"/> class.
		/// </summary>
		/// <param name="serverName">Name of the server.</param>
		/// <param name="binDir">The bin dir.</param>
		/// <param name="entreprise">The entreprise.</param>
		public FormAddAtelierMachine(String serverName, String binDir, MainEntreprise entreprise)
		{
			this.fServerName = serverName;
			this.fBinDir = binDir;
			this.fEntreprise = entreprise;
			this.fReorder = false;

			this.InitializeComponent();

			try
			{
				// A failure here shows a message instead of aborting construction, so the form
				// still opens.
				this.InitTlvAtelierMachine();
			}
			catch (Exception exc)
			{
				MessageBox.Show(this, exc.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}

		/// <summary>
		/// Handles the Load event of the FormAddAtelierMachine control.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
		private void FormAddAtelierMachine_Load(object sender, EventArgs e)
		{
			// Without dncnet.ini both trees stay empty, the configuration path stays unset and
			// Translate is never called.
			if (File.Exists(this.fBinDir + "\\dncnet.ini"))
			{
				fDncnetInit = new DncnetInit(this.fBinDir + "\\dncnet.ini");

				String servDir = this.fBinDir;
				// DIRMACH, when present, replaces the bin directory as the folder of
				// ServerConfiguration.xml. For example, a folder "C:\srv" gives
				// "C:\srv\ServerConfiguration.xml".
				if (fDncnetInit.ParamExists("DIRMACH"))
				{
					fDncnetInit.GetParamValue("DIRMACH", out servDir);
				}
				fServerConfigurationPath = String.Format("{0}\\{1}", servDir, "ServerConfiguration.xml");

				// if server already has an ordonate list
				if (this.fHierarchicalElementList.Count > 0)
				{
					this.ReadHierarchicalStructure();
					LoadAvailableMachines();
				}
				else
				{
					// if server has no ordonate list :
					// Create organisation : read and classify all atelier and machine in dncnet.ini
					this.ReadGroupsAndMachines();
				}

				// Translate
				this.Translate();
			}
		}

		/// <summary>
		/// Handles the Click event of the BtnOk control.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
		private void BtnOk_Click(object sender, EventArgs e)
		{
			bool ret = true;

			DialogResult res = MessageBox.Show(this, Globals.Lang.GetMsg("msg_44"), Globals.Lang.GetMsg("FormAddAtelierMachine", this.fServerName), MessageBoxButtons.YesNo, MessageBoxIcon.Question);
			if (res.Equals(DialogResult.No))
			{
				// BtnOk has DialogResult OK in the designer, so without resetting it to None here
				// the dialog would still close after the user answers No.
				this.DialogResult = DialogResult.None;
				return;
			}

			MainServeur serveur = null;
			// Add server
			if (!this.fReorder)
			{
				serveur = this.AddServer(this.fServerName, this.fBinDir);
			}
			else
			{
				// A reorder works on the server already listed under that name
				serveur = this.fEntreprise.ServeurList.Where(srv => srv.Name == this.fServerName).FirstOrDefault();
			}

			if (((serveur != null) && (ret)))
			{
				// The list is rebuilt from the tree, so the XML records each atelier followed by
				// its machines in on-screen order; ateliers carry an empty Parent.
				this.fHierarchicalElementList.Clear();

				// Positions are 1-based and the machine counter restarts for each atelier, so the
				// second machine of the third atelier is stored with Position 2.
				int cptAtelier = 0;
				int cptMachine = 0;

				// Browse roots => process atelier entries
				foreach (ModelWithChildren atelierNode in this.TlvAtelierMachine.Roots)
				{
					cptAtelier++;
					fHierarchicalElementList.Add(new HierarchicalElement() { Name = atelierNode.Name, Detail = atelierNode.Name, Parent = string.Empty });

					// An atelier already recorded under this name for this server is reused, so
					// only missing ateliers are inserted.
					T_Atelier atelier = Globals.DbConnector.DbEntities.T_Atelier.Where(atl => atl.Name == atelierNode.Name && atl.T_Serveur.ID == serveur.ServeurID).FirstOrDefault();

					T_Serveur serv = Globals.DbConnector.DbEntities.T_Serveur.Where(srv => srv.ID == serveur.ServeurID).FirstOrDefault();

					// Add atelier if not exists
					int atlId = ((atelier != null) && (atelier.ID > 0)) ? atelier.ID : this.AddAtelier(atelierNode.Name, serv, cptAtelier);

					// AddAtelier returns -1 when the insert fails; that atelier's machines are
					// then neither stored nor written to the XML.
					if (atlId > 0)
					{
						// Retrieve the atelier in db
						T_Serveur dbServeur = Globals.DbConnector.DbEntities.T_Serveur.Where(srv => srv.ID == serveur.ServeurID).FirstOrDefault();
						T_Atelier dbAtelier = Globals.DbConnector.DbEntities.T_Atelier.Where(atl => atl.ID == atlId).FirstOrDefault();

						// Browse machines from that atelier
						cptMachine = 0;
						foreach (ModelWithChildren machineNode in atelierNode.Children)
						{
							cptMachine++;
							fHierarchicalElementList.Add(new HierarchicalElement() { Name = machineNode.Name, Detail = machineNode.Detail, Parent = atelierNode.Name });

							// Add machine, or move the one this server already holds under that name
							T_Machine dbMachine = Globals.DbConnector.DbEntities.T_Machine.Where(ma => ma.Name == machineNode.Name && ma.T_Serveur.ID == serveur.ServeurID).FirstOrDefault();
							if (dbMachine == null)
							{
								this.AddMachine(machineNode.Name, dbAtelier, dbServeur, cptMachine);
							}
							else
							{
								dbMachine.T_Atelier = dbAtelier;
								dbMachine.Position = cptMachine;
								Globals.DbManager.ModifyObject(dbMachine);
							}
						}
					}
				}

				XmlSerializer xmlSerializer = new XmlSerializer(typeof(List<HierarchicalElement>));

				// StreamWriter overwrites any existing file. The XML is written only after the
				// database inserts have run.
				using (StreamWriter streamWriter = new StreamWriter(fServerConfigurationPath))
				{
					xmlSerializer.Serialize(streamWriter, this.fHierarchicalElementList);
				}

				MessageBox.Show(this, Globals.Lang.GetMsg("msg_45"), Globals.Lang.GetMsg("FormAddAtelierMachine", this.fServerName), MessageBoxButtons.OK, MessageBoxIcon.Information);

				if (serveur != null)
				{
					serveur.IsReordering = false;
				}
			}
		}

		/// <summary>
		/// Handles the Click event of the BtnReset control.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
		private void BtnReset_Click(object sender, EventArgs e)
		{
			this.TlvAtelierMachine.ClearObjects();

			// if server already has an ordonate list
			if (!this.fHierarchicalElementList.Count.Equals(0))
			{
				this.ReadHierarchicalStructure();
			}
			else
			{
				// if server has no ordonate list :
				// Create organisation : read and classify all atelier and machine in dncnet.ini
				this.ReadGroupsAndMachines();
			}
		}

		private void HandleModelCanDrop(object sender, BrightIdeasSoftware.ModelDropEventArgs e)
		{
			e.Handled = true;
			// Effect starts as None so every early return below refuses the drop; only the two
			// explicit Move assignments accept it.
			e.Effect = DragDropEffects.None;

			// Disallow dropping onto one of our drag sources. This doesn't make much sense
			// since any drop has to be to rearrange a drag source, so don't feed back into itself.
			if (e.SourceModels.Contains(e.TargetModel))
			{
				e.InfoMessage = this.infoMsg1;
				return;
			}

			IEnumerable<ModelWithChildren> draggedModels = e.SourceModels.Cast<ModelWithChildren>();

			// Handle dropping on the background
			if (e.DropTargetLocation == BrightIdeasSoftware.DropTargetLocation.Background)
			{
				// Top-level items dragged within this tree onto the background are already roots,
				// so there is nothing to move. A machine dragged there, or anything from the
				// available list, becomes a new top-level node.
				if (object.ReferenceEquals(e.SourceListView, e.ListView) && draggedModels.All(x => x.Parent == null))
				{
					e.InfoMessage = this.infoMsg2;
					return;
				}

				e.Effect = DragDropEffects.Move;
				e.InfoMessage = this.infoMsg3;
				// Ok
				return;
			}

			if (e.TargetModel == null)
			{
				// Something odd has happened. Tell the user it can't be dropped.
				e.InfoMessage = this.infoMsg4;
				return;
			}

			// Can't drop on one of our ancestors
			ModelWithChildren target = (ModelWithChildren)e.TargetModel;
			if (draggedModels.Any(x => target.IsAncestor(x)))
			{
				e.InfoMessage = this.infoMsg5;
				return;
			}

			// A folder can't be dropped somewhere in the middle of the top level. They have to stay in a nice order :)
			if (e.DropTargetLocation == BrightIdeasSoftware.DropTargetLocation.AboveItem || e.DropTargetLocation == BrightIdeasSoftware.DropTargetLocation.BelowItem)
			{
				if (target.Parent == null)
				{
					if (draggedModels.Any(x => x.Parent != null))
					{
						e.InfoMessage = this.infoMsg6;
						return;
					}
				}
			}

			// A file can't be dropped onto the top level. They have to stay grouped in folders :)
			if (e.DropTargetLocation == BrightIdeasSoftware.DropTargetLocation.Item)
			{
				if (target.Parent != null)
				{
					if (draggedModels.Any(x => x.Parent != null))
					{
						e.InfoMessage = this.infoMsg7;
						return;
					}
				}
			}

			// Only machines may be dropped onto an item, and the previous check limits that item
			// to an atelier, which keeps the tree two levels deep.
			if (e.DropTargetLocation == BrightIdeasSoftware.DropTargetLocation.Item)
			{
				if (draggedModels.Any(x => x.Parent == null))
				{
					e.InfoMessage = this.infoMsg8;
					return;
				}
			}

			// Everything's okay
			e.Effect = DragDropEffects.Move;
		}

		private void HandleModelDropped(object sender, BrightIdeasSoftware.ModelDropEventArgs e)
		{
			e.Handled = true;
			switch (e.DropTargetLocation)
			{
				case BrightIdeasSoftware.DropTargetLocation.AboveItem:
					// Offset 0 inserts before the target and offset 1 inserts after it.
					this.MoveObjectsToSibling(e.ListView as BrightIdeasSoftware.TreeListView, e.SourceListView as BrightIdeasSoftware.TreeListView, (ModelWithChildren)e.TargetModel, e.SourceModels, 0);
					break;
				case BrightIdeasSoftware.DropTargetLocation.BelowItem:
					this.MoveObjectsToSibling(e.ListView as BrightIdeasSoftware.TreeListView, e.SourceListView as BrightIdeasSoftware.TreeListView, (ModelWithChildren)e.TargetModel, e.SourceModels, 1);
					break;
				case BrightIdeasSoftware.DropTargetLocation.Background:
					MoveObjectsToRoots(e.ListView as BrightIdeasSoftware.TreeListView, e.SourceListView as BrightIdeasSoftware.TreeListView, e.SourceModels);
					break;
				case BrightIdeasSoftware.DropTargetLocation.Item:
					this.MoveObjectsToChildren(e.ListView as BrightIdeasSoftware.TreeListView, e.SourceListView as BrightIdeasSoftware.TreeListView, (ModelWithChildren)e.TargetModel, e.SourceModels);
					break;
				default:
					// An unknown location returns without refreshing, since nothing was moved.
					return;
			}

			e.RefreshObjects();
		}

		private void MnuRemove_Click(object sender, EventArgs e)
		{
			// If any atelier is selected, the whole selection goes to RemoveObjects, which works
			// on top-level objects. Otherwise each machine is detached from its atelier's Children
			// and the roots are refreshed to redraw.
			if (this.TlvAtelierMachine.SelectedObjects.Cast<ModelWithChildren>().Where(x => x.Parent == null).Count() > 0)
			{
				this.TlvAtelierMachine.RemoveObjects(this.TlvAtelierMachine.SelectedObjects);
			}
			else
			{
				foreach (ModelWithChildren sel in this.TlvAtelierMachine.SelectedObjects)
				{
					if (sel.Parent != null)
					{
						sel.Parent.Children.Remove(sel);
					}
				}
				this.TlvAtelierMachine.RefreshObjects(this.TlvAtelierMachine.Roots as ArrayList);
			}
		}

		// Set some delegates to give the TreeListView needed data.
		private void InitTlvAtelierMachine()
		{
			this.TlvAtelierMachine.CanExpandGetter = delegate(object x) { return (x as ModelWithChildren).Children.Count > 0; };
			this.TlvAtelierMachine.ChildrenGetter = delegate(Object x) { return (x as ModelWithChildren).Children; };

			// Setup drag and drop
			((BrightIdeasSoftware.SimpleDropSink)this.TlvAtelierMachine.DropSink).CanDropBetween = true;

			// Add image column for atelier and machine
			this.OlvColName.ImageGetter = delegate(Object row)
			{
				// The returned keys must match names set on ilImagesTreeView in the designer.
				return (((ModelWithChildren)row).Parent == null ? "atelier.png" : "machine.bmp");
			};
		}

		/// <summary>
		/// Reads the the hierarchical structure.
		/// </summary>
		private void ReadHierarchicalStructure()
		{
			List<String> ateliers = new List<String>();
			FormAddAtelierMachine.atelierMachineList.Clear();

			// Ateliers appear in the order they first occur in the list. A machine whose atelier
			// was not listed before it still gets a bucket keyed by its Parent.
			foreach (HierarchicalElement element in this.fHierarchicalElementList)
			{
				if (String.IsNullOrEmpty(element.Parent)) //atelier 
				{
					if (!ateliers.Contains(element.Name))
					{
						ateliers.Add(element.Name);
						FormAddAtelierMachine.atelierMachineList.Add(element.Name, new List<KeyValuePair<string, string>>());
					}
				}
				else //machine
				{
					if (!FormAddAtelierMachine.atelierMachineList.ContainsKey(element.Parent))
					{
						ateliers.Add(element.Name);
						FormAddAtelierMachine.atelierMachineList.Add(element.Parent, new List<KeyValuePair<string, string>>());
					}
					FormAddAtelierMachine.atelierMachineList[element.Parent].Add(new KeyValuePair<string, string>(element.Name, element.Detail));
				}
			}

			this.TlvAtelierMachine.Roots = ModelWithChildren.CreateModels(null, new ArrayList(ateliers));

			this.TlvAtelierMachine.ExpandAll();
		}

		/// <summary>
		/// Reads the groups and machines from dncnet.ini.
		/// </summary>
		private void ReadGroupsAndMachines()
		{
			List<String> machines = fDncnetInit.GetMachines(TypeLine.Dnc);
			List<String> ateliers = new List<String>();
			FormAddAtelierMachine.atelierMachineList.Clear();

			foreach (String machine in machines)
			{
				#region Office Mode
				String grpMch = fDncnetInit.GetGroupMachine(machine);

				if (!ateliers.Contains(grpMch))
				{
					ateliers.Add(grpMch);
					FormAddAtelierMachine.atelierMachineList.Add(grpMch, new List<KeyValuePair<string, string>>());
				}

				String paramMachine = string.Empty;

				paramMachine = fDncnetInit.GetParamMachineValue(TypeLine.Dnc, machine, 0);

				// Drops a leading copy of the machine name, compared case-insensitively. Machine
				// "M1" with value "m1 COM2 9600" keeps "COM2 9600"; a value where the name is not
				// at index 0 is kept whole.
				if (paramMachine.IndexOf(machine, 0, StringComparison.CurrentCultureIgnoreCase).Equals(0))
				{
					paramMachine = paramMachine.Substring(machine.Length).Trim();
				}

				FormAddAtelierMachine.atelierMachineList[grpMch].Add(new KeyValuePair<string, string>(machine, paramMachine));
				#endregion
			}

			this.TlvAtelierMachine.Roots = ModelWithChildren.CreateModels(null, new ArrayList(ateliers));

			this.TlvAtelierMachine.ExpandAll();
		}

		/// <summary>
		/// Adds the atelier.
		/// </summary>
		/// <param name="aName">A name.</param>
		/// <param name="aServeur">A serveur.</param>
		/// <param name="position">The position.</param>
		/// <returns></returns>
		public int AddAtelier(String aName, T_Serveur aServeur, int position)
		{
			int res;

			T_Atelier atelier = new T_Atelier();
			atelier.Name = aName;
			atelier.T_Serveur = aServeur;
			atelier.Position = position;

			// Returns the new ID, or -1 when the insert fails.
			if (!Globals.DbManager.AddObject(atelier, out res))
			{
				return -1;
			}

			return res;
		}

		/// <summary>
		/// Adds the machine.
		/// </summary>
		/// <param name="aName">A name.</param>
		/// <param name="aAtelier">A atelier.</param>
		/// <param name="aServeur">A serveur.</param>
		/// <param name="position">The position.</param>
		/// <returns></returns>
		public int AddMachine(String aName, T_Atelier aAtelier, T_Serveur aServeur, int position)
		{
			int res;

			T_Machine machine = new T_Machine();
			machine.Name = aName;
			machine.T_Atelier = aAtelier;
			machine.T_Serveur = aServeur;
			machine.Position = position;

			// Returns the new ID, or -1 when the insert fails.
			if (!Globals.DbManager.AddObject(machine, out res))
			{
				return -1;
			}

			return res;
		}

		/// <summary>
		/// Adds the server.
		/// </summary>
		/// <param name="aName">A name.</param>
		/// <param name="aBinDir">A bin dir.</param>
		/// <returns></returns>
		public MainServeur AddServer(String aName, String aBinDir)
		{
			MainServeur serveurMain = null;
			int res;

			// The new server goes after the existing ones. With three servers it gets Position 4.
			int numOrderServer = fEntreprise.ServeurList.Count + 1;
			T_Entreprise entr = Globals.DbConnector.DbEntities.T_Entreprise.Where(entrr => entrr.ID == fEntreprise.EntrepriseID).FirstOrDefault();
			T_Serveur serveur = new T_Serveur() { Name = aName, BinDir = aBinDir, T_Entreprise = entr, Position= numOrderServer };

			// On failure, null is returned and nothing is added to the entreprise, and BtnOk_Click
			// then stores no ateliers or machines.
			if (Globals.DbManager.AddObject(serveur, out res))
			{
				serveur.ID = res;
				serveurMain = new MainServeur(serveur,fEntreprise);

				// Add in MainEntreprise
				fEntreprise.ServeurList.Add(serveurMain);
			}

			return serveurMain;
		}

		/// <summary>
		/// Moves the objects to roots.
		/// </summary>
		/// <param name="targetTree">The target tree.</param>
		/// <param name="sourceTree">The source tree.</param>
		/// <param name="toMove">To move.</param>
		private static void MoveObjectsToRoots(BrightIdeasSoftware.TreeListView targetTree, BrightIdeasSoftware.TreeListView sourceTree, IList toMove)
		{
			// Use a special case if we are dragging and dropping within the same tree
			if (object.ReferenceEquals(sourceTree, targetTree))
			{
				// Within one tree, items already at the top level are skipped. A machine is
				// detached from its atelier and added as a root.
				foreach (ModelWithChildren target in toMove)
				{
					if (target.Parent != null)
					{
						target.Parent.Children.Remove(target);
						target.Parent = null;
						sourceTree.AddObject(target);
					}
				}
			}
			else
			{
				// if dropped and dragged somewhere and from another tree, move objects accordingly.
				foreach (ModelWithChildren model in toMove)
				{
					if (model.Parent == null)
					{
						sourceTree.RemoveObject(model);
					}
					else
					{
						model.Parent.Children.Remove(model);
					}
					model.Parent = null;
					targetTree.AddObject(model);
				}
			}
		}

		/// <summary>
		/// Moves the objects to children.
		/// </summary>
		/// <param name="targetTree">The target tree.</param>
		/// <param name="sourceTree">The source tree.</param>
		/// <param name="target">The target.</param>
		/// <param name="toMove">To move.</param>
		private void MoveObjectsToChildren(BrightIdeasSoftware.TreeListView targetTree, BrightIdeasSoftware.TreeListView sourceTree, ModelWithChildren target, IList toMove)
		{
			// if dropped and dragged somewhere and from another tree, move objects accordingly.
			foreach (ModelWithChildren model in toMove)
			{
				// A root is removed from its tree's roots, while a child is removed from its
				// parent's Children. The tree is refreshed afterwards by HandleModelDropped.
				if (model.Parent == null)
				{
					sourceTree.RemoveObject(model);
				}
				else
				{
					model.Parent.Children.Remove(model);
				}
				model.Parent = target;
				target.Children.Add(model);
			}
		}

		/// <summary>
		/// Moves the objects to sibling.
		/// </summary>
		/// <param name="targetTree">The target tree.</param>
		/// <param name="sourceTree">The source tree.</param>
		/// <param name="target">The target.</param>
		/// <param name="toMove">To move.</param>
		/// <param name="siblingOffset">The sibling offset.</param>
		private void MoveObjectsToSibling(BrightIdeasSoftware.TreeListView targetTree, BrightIdeasSoftware.TreeListView sourceTree, ModelWithChildren target, IList toMove, int siblingOffset)
		{
			// Cast the generic IEnumerables to something more useful
			ArrayList sourceRoots = sourceTree.Roots as ArrayList;
			// The "as" casts yield null unless Roots is an ArrayList. When both trees are the
			// same, one list is shared so removal and insertion act on the same roots.
			ArrayList targetRoots = ((object)targetTree == (object)sourceTree) ? sourceRoots : targetTree.Roots as ArrayList;

			// Some flags to reduce the work that must be done
			bool removedFromSource = false;
			bool insertedIntoTarget = false;

			// Move the 'toMove' models into the same parent as the target
			foreach (ModelWithChildren model in toMove)
			{
				// Remove the object from its source
				if (model.Parent == null)
				{
					removedFromSource = true;
					sourceRoots.Remove(model);
				}
				else
				{
					model.Parent.Children.Remove(model);
				}

				// Put the 'model' into the same parent as the target
				model.Parent = target.Parent;
			}

			// Insert the list of moved objects into the parent relative to the target
			// Sadly, this isn't as simple as InsertRange() -- there are many special cases to consider
			if (target.Parent == null)
			{
				insertedIntoTarget = true;
				// Removal happens before the index is taken, so the index counts positions in the
				// shortened list. Roots [A,B,C,D] with A dropped below C: after removal [B,C,D],
				// IndexOf(C) is 1, plus offset 1 inserts at 2, giving [B,C,A,D].
				targetRoots.InsertRange(targetRoots.IndexOf(target) + siblingOffset, toMove);
			}
			else
			{
				target.Parent.Children.InsertRange(target.Parent.Children.IndexOf(target) + siblingOffset, toMove.Cast<ModelWithChildren>());
			}

			// Tell the treeview what happened.
			// If the source and target are the same, we only need to tell it once.
			if (object.ReferenceEquals(targetTree, sourceTree))
			{
				if (removedFromSource || insertedIntoTarget)
				{
					// The roots list was changed in place, and assigning Roots again is what makes
					// the tree view pick up the new order.
					sourceTree.Roots = sourceRoots;
				}
			}
			else
			{
				if (removedFromSource)
				{
					sourceTree.Roots = sourceRoots;
				}
				if (insertedIntoTarget)
				{
					targetTree.Roots = targetRoots;
				}
			}
		}

		/// <summary>
		/// Loads the available machines.
		/// </summary>
		private void LoadAvailableMachines()
		{
			List<String> totalMachines = new List<String>();
			List<ModelWithChildren> availableMachines = new List<ModelWithChildren>();
			// The server is matched by name. If none is found, the available list is shown empty.
			MainServeur serveur = fEntreprise.ServeurList.Where(srv => srv.Name == this.fServerName).FirstOrDefault();

			this.TlvAvailableMachine.ClearObjects();

			if (serveur != null)
			{
				totalMachines.AddRange(serveur.ListMachinesFromDncnetIni);
				totalMachines.Sort();

				foreach (String machine in totalMachines)
				{
					// Only machines from dncnet.ini that the server does not already have are
					// offered, in sorted name order.
					if (!serveur.Machines.MachineExists(machine))
					{
						// Here the detail is the raw parameter value, without the name stripping
						// done in ReadGroupsAndMachines.
						String machDetail = serveur.DncnetInit.GetParamMachineValue(TypeLine.Dnc, machine, 0);

						availableMachines.Add(new ModelWithChildren { Name = machine, Detail = machDetail, Label = machine, Parent = null, DataForChildren = new ArrayList() });
					}
				}
			}

			this.TlvAvailableMachine.Roots = availableMachines;
		}

		/// <summary>
		/// Translates this instance.
		/// </summary>
		private void Translate()
		{
			this.Text = Globals.Lang.GetMsg("FormAddAtelierMachine", fServerName);
			this.LblAvailableMachine.Text = Globals.Lang.GetMsg("FormAddAtelierMachineLblAvailableMachine");
			this.OlvColName.Text = Globals.Lang.GetMsg("FormAddAtelierMachineOlvColName");
			this.OlvColDetail.Text = Globals.Lang.GetMsg("FormAddAtelierMachineOlvColDetail");

			this.BtnOk.Text = Globals.Lang.GetMsg("btnOk");
			this.BtnCancel.Text = Globals.Lang.GetMsg("btnCancel");
			this.BtnReset.Text = Globals.Lang.GetMsg("btnReset");

			// HandleModelCanDrop shows these messages, so they stay null until Translate has run.
			this.infoMsg1 = Globals.Lang.GetMsg("FormAddAtelierMachineInfoMsg1");
			this.infoMsg2 = Globals.Lang.GetMsg("FormAddAtelierMachineInfoMsg2");
			this.infoMsg3 = Globals.Lang.GetMsg("FormAddAtelierMachineInfoMsg3");
			this.infoMsg4 = Globals.Lang.GetMsg("FormAddAtelierMachineInfoMsg4");
			this.infoMsg5 = Globals.Lang.GetMsg("FormAddAtelierMachineInfoMsg5");
			this.infoMsg6 = Globals.Lang.GetMsg("FormAddAtelierMachineInfoMsg6");
			this.infoMsg7 = Globals.Lang.GetMsg("FormAddAtelierMachineInfoMsg7");
			this.infoMsg8 = Globals.Lang.GetMsg("FormAddAtelierMachineInfoMsg8");
		}
		#endregion
	}
	#endregion
}
