/*
 * Lets the user rearrange an enterprise's servers (level 0), ateliers (level 1) and machines
 * (level 2) by dragging them in a tree list, while a second list offers machines that a server's
 * DncnetInit lists but its Machines set lacks. The static flat node list seeds the tree; it is
 * filled from a saved XML file, from the caller's enterprise TreeNode or from DncnetInit. Edits
 * change only the in-memory models and queue removals. On OK, DoPendingChanges walks the tree once
 * in preview to build a report and, if the user confirms, again to write additions, moves,
 * renames, reorders and deletions through Globals.DbManager. Node ID 0 marks items not yet stored.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Serialization;
using BrightIdeasSoftware;
using syreTix;

namespace brideRia
{
	/// <summary>
	/// Dialog whose Load handler fills the structure tree. OK closes it with the designer-set
	/// DialogResult.OK unless BtnOk_Click resets the result to None because the user declined the
	/// previewed changes.
	/// </summary>
	public class FormManageStandardView : Form
	{
		/// <summary>
		/// Flat record of one tree item. It holds the Level (0, 1 or 2), the database ID (0 while
		/// the item is not yet stored), the display Name, the Position among siblings, the Detail
		/// text, and the parent's key and ID as they were when the record was built. Entries built
		/// for the available-machines list use Position 0.
		/// </summary>
		public class HierarchicalItemNode
		{
			private int fLevel;

			private int fID;

			private string fName;

			private int fPosition;

			private string fDetail;

			/// <summary>
			/// Backslash-separated path of the parent, for example "S1" for an atelier under server
			/// S1, or "S1\A" for a machine under that atelier. GetNodeChanges prints it as the old
			/// parent when it reports a move.
			/// </summary>
			private string fParentNodeKey;

			/// <summary>
			/// ID of the parent when this record was built. GetNodeChanges compares it with the
			/// current parent model's ID to detect that the item was dragged under another parent.
			/// </summary>
			private int fParentNodeID;

			public int Level
			{
				get
				{
					return fLevel;
				}
				set
				{
					fLevel = value;
				}
			}

			public int ID
			{
				get
				{
					return fID;
				}
				set
				{
					fID = value;
				}
			}

			public string Detail
			{
				get
				{
					return fDetail;
				}
				set
				{
					fDetail = value;
				}
			}

			public string Name
			{
				get
				{
					return fName;
				}
				set
				{
					fName = value;
				}
			}

			public int Position
			{
				get
				{
					return fPosition;
				}
				set
				{
					fPosition = value;
				}
			}

			public string ParentNodeKey
			{
				get
				{
					return fParentNodeKey;
				}
				set
				{
					fParentNodeKey = value;
				}
			}

			public int ParentNodeID
			{
				get
				{
					return fParentNodeID;
				}
				set
				{
					fParentNodeID = value;
				}
			}

			/// <summary>
			/// Derived from the parent key on every read. A server named S1 gives "S1", an atelier
			/// A whose ParentNodeKey is "S1" gives "S1\A", and a machine M under that atelier gives
			/// "S1\A\M". It has no setter, so XmlSerializer does not write it to the file.
			/// </summary>
			public string NodeKey
			{
				get
				{
					if (fLevel == 0)
					{
						return fName;
					}
					return string.Format("{0}\\{1}", fParentNodeKey, fName);
				}
			}

			/// <summary>
			/// Parameterless constructor that XmlSerializer needs to rebuild the list from
			/// EntrepriseConfiguration.xml. The public get/set properties are the fields that are
			/// written.
			/// </summary>
			public HierarchicalItemNode()
			{
			}

			public HierarchicalItemNode(int level, int id, string actName, int actPosition, string detail, string parentNodeKey, int parentId)
			{
				fLevel = level;
				fID = id;
				fName = actName;
				fPosition = actPosition;
				fDetail = detail;
				fParentNodeKey = parentNodeKey;
				fParentNodeID = parentId;
			}
		}

		/// <summary>
		/// Static, so the node list outlives one instance of the form. Load, BtnXml_Click and
		/// ReadFromDncnetIni replace or refill it, and ReadHierarchicalStructure takes its level-0
		/// entries as the roots.
		/// </summary>
		private static List<HierarchicalItemNode> fHierarchicalItemNodeList = new List<HierarchicalItemNode>();

		private static List<HierarchicalElement> fHierarchicalElementList = new List<HierarchicalElement>();

		/// <summary>
		/// Models removed through the context menu. Nothing is deleted when an item is removed;
		/// DoPendingChanges reports each queued model and, outside preview, deletes its database
		/// row.
		/// </summary>
		private List<ServerAtelierMachineModel> deletedSAMModelList = new List<ServerAtelierMachineModel>();

		private string fBinDir = string.Empty;

		private string fServerConfigurationPath = string.Format("{0}\\{1}", string.Empty, "ServerConfiguration.xml");

		/// <summary>
		/// Context for GetNodeChanges. DoPendingChanges sets these for the item being checked, and
		/// AddAtelier and AddMachine attach the new objects to currentServeur.
		/// </summary>
		private MainServeur currentServeur;

		private MainAtelier currentAtelier;

		private MainMachine currentMachine;

		/// <summary>
		/// Enterprise node of the caller's tree. Its children carry MainServeur Tags, their
		/// children MainAtelier Tags, and the next level MainMachine Tags; the snapshot methods and
		/// LoadAvailableMachines read this tree.
		/// </summary>
		private TreeNode fEntrepriseNode;

		private MainEntreprise fEntreprise;

		private bool fReorder;

		/// <summary>
		/// When the caller sets MustReadSavedConfiguration before showing the form, Load rebuilds
		/// the node list from the enterprise tree through the XML file instead of reusing the
		/// static list.
		/// </summary>
		private bool fReadSavedConfiguration;

		/// <summary>
		/// Refusal reasons shown by HandleModelCanDrop. Translate fills them on Load from language
		/// keys, so they are null until the form has loaded.
		/// </summary>
		private string infoMsg1;

		private string infoMsg2;

		private string infoMsg3;

		private string infoMsg4;

		private string infoMsg5;

		private string infoMsg6;

		private string infoMsg7;

		private string infoMsg8;

		private string infoMsg9;

		private string infoMsg10;

		/// <summary>
		/// Labels and verbs used to build the change report in DoPendingChanges and GetNodeChanges.
		/// Translate removes the colons from the three level labels.
		/// </summary>
		private string machineLabel;

		private string atelierLabel;

		private string serveurLabel;

		private string additionText;

		private string modificationText;

		private string movingText;

		private string removeText;

		private string positionText;

		/// <summary>
		/// Parent model of the item being checked, and null for servers. GetNodeChanges compares
		/// its ID with the node's stored ParentNodeID to detect moves, and uses it as the atelier
		/// of new machines.
		/// </summary>
		private ServerAtelierMachineModel parentNode;

		private IContainer components;

		private TreeListView TlvServerAtelierMachine;

		private Button BtnOk;

		private OLVColumn OlvColName;

		private OLVColumn OlvColDetail;

		private Button BtnReset;

		private ContextMenuStrip CmsRemove;

		private ToolStripMenuItem removeToolStripMenuItem;

		private Button BtnCancel;

		private ImageList ilImagesTreeView;

		private Label LblAvailableMachine;

		private TreeListView TlvAvailableMachine;

		private OLVColumn OlvColAMName;

		private OLVColumn OlvColAMDetail;

		private ToolStripMenuItem addWorkShopToolStripMenuItem;

		private Label LblStructure;

		private Button BtnXml;

		private Button BtnDncnet;

		private ToolStripMenuItem modifyToolStripMenuItem;

		public bool Reorder
		{
			get
			{
				return fReorder;
			}
			set
			{
				fReorder = value;
			}
		}

		public bool MustReadSavedConfiguration
		{
			get
			{
				return fReadSavedConfiguration;
			}
			set
			{
				fReadSavedConfiguration = value;
			}
		}

		/// <summary>
		/// Returns whatever list the static field holds at the time of the call. A reference taken
		/// earlier keeps pointing to the old list after Load or BtnXml_Click replaces the field.
		/// </summary>
		public static List<HierarchicalItemNode> HierarchicalItemNodeList => fHierarchicalItemNodeList;

		/// <summary>
		/// InitTlvServerAtelierMachine runs after InitializeComponent because it needs the tree
		/// list and the column created there. A failure is shown in a message box rather than
		/// thrown to the caller.
		/// </summary>
		public FormManageStandardView(TreeNode entrepriseNode, MainEntreprise entreprise)
		{
			fEntrepriseNode = entrepriseNode;
			fEntreprise = entreprise;
			fReorder = false;
			InitializeComponent();
			try
			{
				InitTlvServerAtelierMachine();
			}
			catch (Exception ex)
			{
				MessageBox.Show(this, ex.Message, @"Exception", MessageBoxButtons.OK, MessageBoxIcon.Hand);
			}
		}

		/// <summary>
		/// The order of steps matters here: the XML snapshot is written and read back before the
		/// tree is built, and Translate sets the report labels and drop messages last. An empty
		/// node list falls back to building the tree from each server's DncnetInit; that path
		/// leaves the available-machines list unfilled.
		/// </summary>
		private void FormManageStandardView_Load(object sender, EventArgs e)
		{
			if (fReadSavedConfiguration)
			{
				SaveConfiguration();
				fHierarchicalItemNodeList = ReadAndSaveConfiguration();
			}
			if (fHierarchicalItemNodeList.Count > 0)
			{
				ReadHierarchicalStructure();
				LoadAvailableMachines();
			}
			else
			{
				ReadFromDncnetIni();
			}
			Translate();
		}

		/// <summary>
		/// Runs DoPendingChanges twice. The first pass is a preview that only builds the report,
		/// shown with a yes/no question; the second applies the changes and shows its own report.
		/// Answering No sets DialogResult to None, so the form stays open for more editing.
		/// </summary>
		private void BtnOk_Click(object sender, EventArgs e)
		{
			string text = DoPendingChanges(previewMode: true);
			string arg = $"{text}{Environment.NewLine}{Globals.Lang.GetMsg("msg_44")}";
			if (MessageBox.Show(this, arg, Globals.Lang.GetMsg("FormManageStandardView", fEntreprise.Name), MessageBoxButtons.YesNo, MessageBoxIcon.Question).Equals(DialogResult.Yes))
			{
				text = DoPendingChanges(previewMode: false);
				MessageBox.Show(this, text, Globals.Lang.GetMsg("FormManageStandardView", fEntreprise.Name), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
			else
			{
				base.DialogResult = DialogResult.None;
			}
		}

		/// <summary>
		/// Builds a report of each difference between the edited tree and the stored data and,
		/// unless previewMode is set, applies it. Deletions come first. Then a depth-first walk of
		/// the roots numbers each sibling list from 1, so the second of three ateliers under a
		/// server is checked against position 2. Before calling GetNodeChanges, each step sets
		/// currentServeur, currentAtelier or currentMachine and parentNode, which GetNodeChanges
		/// reads.
		/// </summary>
		private string DoPendingChanges(bool previewMode)
		{
			string text = $"{(previewMode ? Globals.Lang.GetMsg("FormManageStandardViewChangesFound") : Globals.Lang.GetMsg("FormManageStandardViewChangesMade"))}{Environment.NewLine}";
			foreach (ServerAtelierMachineModel deletedSAMModel in deletedSAMModelList)
			{
				// A deleted model still carries its original node: Level picks the table and ID
				// picks the row. The matching enterprise object is looked up to print its name in
				// the report.
				int objectID = deletedSAMModel.Node.ID;
				switch (deletedSAMModel.Node.Level)
				{
				case 0:
				{
					currentServeur = fEntreprise.ServeurList.Where((MainServeur srv) => srv.ServeurID == objectID).FirstOrDefault();
					T_Serveur t_Serveur = Globals.DbConnector.DbEntities.T_Serveur.Where((T_Serveur item) => item.ID == objectID).FirstOrDefault();
					text += $"{removeText} {serveurLabel} {currentServeur.Name}.{Environment.NewLine}";
					if (!previewMode)
					{
						Globals.DbManager.DeleteObject(t_Serveur);
					}
					break;
				}
				case 1:
				{
					currentAtelier = fEntreprise.AtelierList.Where((MainAtelier atl) => atl.AtelierID == objectID).FirstOrDefault();
					T_Atelier t_Atelier = Globals.DbConnector.DbEntities.T_Atelier.Where((T_Atelier item) => item.ID == objectID).FirstOrDefault();
					text += $"{removeText} {atelierLabel} {currentAtelier.Serveur.Name}/{currentAtelier.Name}.{Environment.NewLine}";
					if (!previewMode)
					{
						Globals.DbManager.DeleteObject(t_Atelier);
					}
					break;
				}
				case 2:
				{
					// Machines dragged in from the available list have ID 0, so they are matched
					// by name and by server name instead. The server name is the first segment of
					// ParentNodeKey, for example "S1" from "S1\A". A machine that is not in the
					// enterprise list is skipped with no report line.
					string machineName = deletedSAMModel.Node.Name;
					string serverName = (deletedSAMModel.Node.ParentNodeKey ?? string.Empty).Split('\\').First();
					currentMachine = ((objectID != 0) ? fEntreprise.MachineList.Where((MainMachine ma) => ma.MachineID == objectID).FirstOrDefault() : fEntreprise.MachineList.Where((MainMachine ma) => ma.Name == machineName && ma.Serveur.Name == serverName).FirstOrDefault());
					if (currentMachine == null)
					{
						break;
					}
					int machineID = currentMachine.MachineID;
					T_Machine t_Machine = Globals.DbConnector.DbEntities.T_Machine.Where((T_Machine item) => item.ID == machineID).FirstOrDefault();
					text += $"{removeText} {machineLabel} {currentMachine.Serveur.Name}/{currentMachine.Atelier.Name}/{currentMachine.Name}.{Environment.NewLine}";
					// The in-memory machine is removed from the enterprise only when the database
					// delete reports success, so the two stay in step.
					if (!previewMode && Globals.DbManager.DeleteObject(t_Machine))
					{
						fEntreprise.RemoveMachine(currentMachine);
					}
					break;
				}
				}
			}
			// Server positions start at 1, and atelier and machine positions restart at 1 for each
			// parent. msgChanges receives each item's report text.
			int serverPosition = 1;
			string msgChanges = string.Empty;
			foreach (ServerAtelierMachineModel root in TlvServerAtelierMachine.Objects)
			{
				int serveurID = root.Node.ID;
				currentServeur = fEntreprise.ServeurList.Where((MainServeur srv) => srv.ServeurID == serveurID).FirstOrDefault();
				// Roots have no parent model, so GetNodeChanges skips the move check for servers.
				parentNode = null;
				if (GetNodeChanges(root.Node, currentServeur.Name, serverPosition, previewMode, out msgChanges))
				{
					text += msgChanges;
				}
				if (root.ChildCount > 0)
				{
					int atelierPosition = 1;
					foreach (ServerAtelierMachineModel child in root.Children)
					{
						string atelierName = child.Node.Name;
						int atelierID = child.Node.ID;
						// An atelier with ID 0 was added in this dialog, so it is matched by name
						// under the same server. When no match exists, currentAtelier is null and
						// GetNodeChanges reports the atelier as an addition under the model's own
						// name.
						currentAtelier = ((atelierID != 0) ? fEntreprise.AtelierList.Where((MainAtelier atl) => atl.AtelierID == atelierID && atl.Serveur.ServeurID == serveurID).FirstOrDefault() : fEntreprise.AtelierList.Where((MainAtelier atl) => atl.Name == atelierName && atl.Serveur.ServeurID == serveurID).FirstOrDefault());
						parentNode = child.Parent;
						if (currentAtelier == null)
						{
							if (GetNodeChanges(child.Node, child.Name, atelierPosition, previewMode, out msgChanges))
							{
								text += msgChanges;
							}
						}
						else if (GetNodeChanges(child.Node, currentAtelier.Name, atelierPosition, previewMode, out msgChanges))
						{
							text += msgChanges;
						}
						if (child.ChildCount > 0)
						{
							int machinePosition = 1;
							foreach (ServerAtelierMachineModel child2 in child.Children)
							{
								string machineName = child2.Node.Name;
								// Machines are matched by name within the server, not by atelier.
								// A match copies the database ID onto the node, even in preview,
								// so the node is treated as existing. An unmatched machine keeps
								// ID 0 and is added under its parent atelier.
								currentMachine = fEntreprise.MachineList.Where((MainMachine ma) => ma.Name == machineName && ma.Serveur.ServeurID == serveurID).FirstOrDefault();
								if (currentMachine != null)
								{
									child2.Node.ID = currentMachine.MachineID;
								}
								parentNode = child2.Parent;
								if (GetNodeChanges(child2.Node, child2.Name, machinePosition, previewMode, out msgChanges))
								{
									text += msgChanges;
								}
								machinePosition++;
							}
						}
						atelierPosition++;
					}
				}
				serverPosition++;
			}
			return text;
		}

		/// <summary>
		/// Checks one item and stops at the first of three exclusive cases: a new atelier (level 1,
		/// ID 0), a new machine (level 2, ID 0), or a changed parent. Otherwise it compares name
		/// and position and saves the changed fields in a single write. Returns true when
		/// msgChanges is not empty, which the caller uses to append it to the report.
		/// </summary>
		private bool GetNodeChanges(HierarchicalItemNode hierarchicalItemNode, string name, int nodePosition, bool previewMode, out string msgChanges)
		{
			string text = string.Empty;
			msgChanges = string.Empty;
			switch (hierarchicalItemNode.Level)
			{
			case 0:
				text = serveurLabel;
				break;
			case 1:
				text = atelierLabel;
				break;
			case 2:
				text = machineLabel;
				break;
			}
			// A new atelier's node receives the ID that AddAtelier returns. Its machines, checked
			// later in the same walk, read that ID through parentNode.Node.ID.
			if (hierarchicalItemNode.Level == 1 && hierarchicalItemNode.ID == 0)
			{
				msgChanges += $"{additionText} {atelierLabel} {currentServeur.Name}/{name} {positionText} {nodePosition}{Environment.NewLine}";
				if (!previewMode)
				{
					hierarchicalItemNode.ID = AddAtelier(hierarchicalItemNode.Name, nodePosition, currentServeur);
				}
				return !string.IsNullOrEmpty(msgChanges);
			}
			if (hierarchicalItemNode.Level == 2 && hierarchicalItemNode.ID == 0)
			{
				// The atelier is taken from the parent model, whose ID may have been assigned by
				// AddAtelier earlier in the same pass.
				string atelierName = ((parentNode == null) ? currentAtelier.Name : parentNode.Node.Name);
				int atelierId = ((parentNode == null) ? currentAtelier.AtelierID : parentNode.Node.ID);
				msgChanges += $"{additionText}{machineLabel} {currentServeur.Name}/{atelierName}/{name} {positionText} {nodePosition}{Environment.NewLine}";
				if (!previewMode)
				{
					T_Serveur aServeur = Globals.DbConnector.DbEntities.T_Serveur.Where((T_Serveur item) => item.ID == currentServeur.ServeurID).FirstOrDefault();
					T_Atelier aAtelier = Globals.DbConnector.DbEntities.T_Atelier.Where((T_Atelier item) => item.ID == atelierId).FirstOrDefault();
					// A failed insert adds an error line instead of stopping, so the rest of the
					// tree is still processed and the report names the machine that failed.
					if (!AddMachine(hierarchicalItemNode.Name, nodePosition, aAtelier, aServeur))
					{
						msgChanges += $"{Globals.Lang.GetMsg("error")} {additionText} {machineLabel} {name} !{Environment.NewLine}";
					}
				}
				return !string.IsNullOrEmpty(msgChanges);
			}
			// A move is detected when the parent model's ID differs from the ParentNodeID stored
			// at creation. For example, a machine built under atelier 5 that now sits under
			// atelier 7 is moved. Only levels 1 and 2 are written, because servers reach here with
			// parentNode null.
			if (parentNode != null && parentNode.Node.ID != hierarchicalItemNode.ParentNodeID)
			{
				msgChanges += $"{movingText} {text} {hierarchicalItemNode.Name}: OldParentName/NewParentName: {hierarchicalItemNode.ParentNodeKey}/{parentNode.Node.Name}{Environment.NewLine}";
				if (!previewMode)
				{
					switch (hierarchicalItemNode.Level)
					{
					case 1:
					{
						// The atelier row keeps its current name and position and is attached to
						// the server whose ID is the new parent's.
						T_Atelier t_Atelier = Globals.DbConnector.DbEntities.T_Atelier.Where((T_Atelier item) => item.ID == currentAtelier.AtelierID).FirstOrDefault();
						T_Serveur t_Serveur = Globals.DbConnector.DbEntities.T_Serveur.Where((T_Serveur item) => item.ID == parentNode.Node.ID).FirstOrDefault();
						t_Atelier.Name = currentAtelier.Name;
						t_Atelier.Position = currentAtelier.Position;
						t_Atelier.T_Serveur = t_Serveur;
						Globals.DbManager.ModifyObject(t_Atelier);
						break;
					}
					case 2:
					{
						// The in-memory machine is moved first. Then its row gets the new atelier
						// and the position the machine now has in the tree.
						currentMachine.MoveMachine(parentNode.Node.ID, nodePosition);
						T_Machine t_Machine = Globals.DbConnector.DbEntities.T_Machine.Where((T_Machine item) => item.ID == currentMachine.MachineID).FirstOrDefault();
						T_Atelier t_Atelier = Globals.DbConnector.DbEntities.T_Atelier.Where((T_Atelier item) => item.ID == parentNode.Node.ID).FirstOrDefault();
						t_Machine.Name = currentMachine.Name;
						t_Machine.Position = nodePosition;
						t_Machine.T_Atelier = t_Atelier;
						Globals.DbManager.ModifyObject(t_Machine);
						break;
					}
					}
				}
				return !string.IsNullOrEmpty(msgChanges);
			}
			// For servers and ateliers, name is the enterprise object's name, so a different node
			// name means a rename. Only those two levels copy the new name back before the save
			// below.
			if (!hierarchicalItemNode.Name.Equals(name))
			{
				msgChanges += $"{modificationText} {text} {name} NewName: {hierarchicalItemNode.Name}{Environment.NewLine}";
				if (!previewMode)
				{
					switch (hierarchicalItemNode.Level)
					{
					case 0:
						currentServeur.Name = hierarchicalItemNode.Name;
						break;
					case 1:
						currentAtelier.Name = hierarchicalItemNode.Name;
						break;
					}
				}
			}
			// For example, an atelier stored at Position 3 that is now its server's first child
			// gets nodePosition 1. The report shows "3/1" and the saved Position becomes 1.
			if (!hierarchicalItemNode.Position.Equals(nodePosition))
			{
				msgChanges += $"{modificationText} {text} {name} OldPosition/NewPosition: {hierarchicalItemNode.Position}/{nodePosition}{Environment.NewLine}";
				if (!previewMode)
				{
					switch (hierarchicalItemNode.Level)
					{
					case 0:
						currentServeur.Position = nodePosition;
						break;
					case 1:
						currentAtelier.Position = nodePosition;
						break;
					case 2:
						currentMachine.Position = nodePosition;
						break;
					}
				}
			}
			// Rename and reorder share this single write. It copies the in-memory object's name
			// and position onto the row, but only when something was reported and the call is not
			// a preview.
			if (!previewMode && !string.IsNullOrEmpty(msgChanges))
			{
				switch (hierarchicalItemNode.Level)
				{
				case 0:
				{
					T_Serveur t_Serveur = Globals.DbConnector.DbEntities.T_Serveur.Where((T_Serveur item) => item.ID == currentServeur.ServeurID).FirstOrDefault();
					t_Serveur.Name = currentServeur.Name;
					t_Serveur.Position = currentServeur.Position;
					Globals.DbManager.ModifyObject(t_Serveur);
					break;
				}
				case 1:
				{
					T_Atelier t_Atelier = Globals.DbConnector.DbEntities.T_Atelier.Where((T_Atelier item) => item.ID == currentAtelier.AtelierID).FirstOrDefault();
					t_Atelier.Name = currentAtelier.Name;
					t_Atelier.Position = currentAtelier.Position;
					Globals.DbManager.ModifyObject(t_Atelier);
					break;
				}
				case 2:
				{
					T_Machine t_Machine = Globals.DbConnector.DbEntities.T_Machine.Where((T_Machine item) => item.ID == currentMachine.MachineID).FirstOrDefault();
					t_Machine.Name = currentMachine.Name;
					t_Machine.Position = currentMachine.Position;
					Globals.DbManager.ModifyObject(t_Machine);
					break;
				}
				}
			}
			return !string.IsNullOrEmpty(msgChanges);
		}

		/// <summary>
		/// Discards unsaved drags and edits in the tree by rebuilding both lists from the static
		/// node list. With an empty node list, the structure tree is left empty.
		/// </summary>
		private void BtnReset_Click(object sender, EventArgs e)
		{
			TlvServerAtelierMachine.ClearObjects();
			if (fHierarchicalItemNodeList.Count > 0)
			{
				ReadHierarchicalStructure();
				LoadAvailableMachines();
			}
		}

		/// <summary>
		/// Decides whether the current drag may drop here. It starts by refusing and marking the
		/// event handled, returns at the first rule that fails with a localized reason in
		/// InfoMessage, and sets Move only when every rule passes. The background case is settled
		/// first because it has no target model.
		/// </summary>
		private void HandleModelCanDrop(object sender, ModelDropEventArgs e)
		{
			e.Handled = true;
			e.Effect = DragDropEffects.None;
			// Dropping items onto one of themselves is refused.
			if (e.SourceModels.Contains(e.TargetModel))
			{
				e.InfoMessage = infoMsg1;
				return;
			}
			IEnumerable<ServerAtelierMachineModel> enumerable = e.SourceModels.Cast<ServerAtelierMachineModel>();
			if (e.DropTargetLocation == DropTargetLocation.Background)
			{
				// Only servers may become roots of the structure.
				if (enumerable.Any((ServerAtelierMachineModel x) => x.Node.Level != 0))
				{
					e.InfoMessage = infoMsg6;
					return;
				}
				// Within the same tree, dropping servers that are already roots onto the
				// background would change nothing, so it is refused. The same drop from the
				// available list is allowed.
				if (e.SourceListView == e.ListView && enumerable.All((ServerAtelierMachineModel x) => x.Parent == null))
				{
					e.InfoMessage = infoMsg2;
					return;
				}
				e.Effect = DragDropEffects.Move;
				e.InfoMessage = infoMsg3;
				return;
			}
			ServerAtelierMachineModel serverAtelierMachineModel = (ServerAtelierMachineModel)e.TargetModel;
			if (serverAtelierMachineModel == null)
			{
				e.InfoMessage = infoMsg4;
				return;
			}
			// Refuses dropping an item into its own subtree. IsAncestor is called on the target
			// once for each source.
			if (enumerable.Any((ServerAtelierMachineModel x) => serverAtelierMachineModel.IsAncestor(x)))
			{
				e.InfoMessage = infoMsg5;
				return;
			}
			// The target's server is the first backslash segment of its ToString text, and each
			// source's text must start with it. This keeps items on their own server: with a
			// target "S1\A", a source whose text starts "S2" is refused.
			string targetServer = serverAtelierMachineModel.ToString().Split("\\".ToCharArray()).First();
			if (enumerable.Any((ServerAtelierMachineModel x) => x.ToString().IndexOf(targetServer) != 0))
			{
				e.InfoMessage = infoMsg10;
				return;
			}
			// Placing children above or below a root would turn them into roots, so that is
			// refused.
			if ((e.DropTargetLocation == DropTargetLocation.AboveItem || e.DropTargetLocation == DropTargetLocation.BelowItem) && serverAtelierMachineModel.Parent == null && enumerable.Any((ServerAtelierMachineModel x) => x.Parent != null))
			{
				e.InfoMessage = infoMsg6;
				return;
			}
			// Dropping onto a machine itself refuses machines and ateliers as children. Dropping
			// any root onto an item is refused, so servers stay roots.
			if (e.DropTargetLocation == DropTargetLocation.Item && serverAtelierMachineModel.Node.Level == 2 && enumerable.Any((ServerAtelierMachineModel x) => x.Node.Level == 2))
			{
				e.InfoMessage = infoMsg7;
				return;
			}
			if (e.DropTargetLocation == DropTargetLocation.Item && serverAtelierMachineModel.Node.Level == 2 && enumerable.Any((ServerAtelierMachineModel x) => x.Node.Level == 1))
			{
				e.InfoMessage = infoMsg8;
				return;
			}
			if (e.DropTargetLocation == DropTargetLocation.Item && enumerable.Any((ServerAtelierMachineModel x) => x.Parent == null))
			{
				e.InfoMessage = infoMsg8;
				return;
			}
			// Only the first source is compared. A source of another level than the target passes
			// only while the target has no children: a machine dropped on an empty atelier is
			// accepted, but on an atelier that already holds machines it is refused. Same-level
			// drops pass.
			if (serverAtelierMachineModel.Node.Level != enumerable.First().Node.Level && serverAtelierMachineModel.ChildCount > 0)
			{
				e.InfoMessage = infoMsg9;
			}
			else
			{
				e.Effect = DragDropEffects.Move;
			}
		}

		/// <summary>
		/// Maps the drop location to a move. Above and below insert siblings at offset 0 or 1,
		/// background makes roots, and Item appends children. Only the model tree changes here; the
		/// database is written on OK. For any other location nothing moves and nothing is
		/// refreshed.
		/// </summary>
		private void HandleModelDropped(object sender, ModelDropEventArgs e)
		{
			e.Handled = true;
			switch (e.DropTargetLocation)
			{
			case DropTargetLocation.AboveItem:
				MoveObjectsToSibling(e.ListView as TreeListView, e.SourceListView as TreeListView, (ServerAtelierMachineModel)e.TargetModel, e.SourceModels, 0);
				break;
			case DropTargetLocation.BelowItem:
				MoveObjectsToSibling(e.ListView as TreeListView, e.SourceListView as TreeListView, (ServerAtelierMachineModel)e.TargetModel, e.SourceModels, 1);
				break;
			case DropTargetLocation.Background:
				MoveObjectsToRoots(e.ListView as TreeListView, e.SourceListView as TreeListView, e.SourceModels);
				break;
			case DropTargetLocation.Item:
				MoveObjectsToChildren(e.ListView as TreeListView, e.SourceListView as TreeListView, (ServerAtelierMachineModel)e.TargetModel, e.SourceModels);
				break;
			default:
				return;
			}
			e.RefreshObjects();
		}

		private void CmsRemove_Opening(object sender, CancelEventArgs e)
		{
			removeToolStripMenuItem.Text = Globals.Lang.GetMsg("FormManageStandardViewRemoveToolStripMenuItem");
			modifyToolStripMenuItem.Text = Globals.Lang.GetMsg("lib_5");
			// The add-workshop item is offered only when exactly one root is selected and it is a
			// server. Both branches read the first selected row, so the menu does not open when
			// no row is selected.
			if (TlvServerAtelierMachine.SelectedObjects.Count == 0)
			{
				e.Cancel = true;
				return;
			}
			if ((from x in TlvServerAtelierMachine.SelectedObjects.Cast<ServerAtelierMachineModel>()
				where x.Parent == null
				select x).Count() == 1)
			{
				addWorkShopToolStripMenuItem.Text = Globals.Lang.GetMsg("FormManageStandardViewAddWorkshop");
				addWorkShopToolStripMenuItem.Visible = (((ArrayList)TlvServerAtelierMachine.SelectedObjects)[0] as ServerAtelierMachineModel).Node.Level == 0;
				return;
			}
			// When the selection is not a single root, the modify item is shown only if the first
			// selected row is an atelier.
			addWorkShopToolStripMenuItem.Visible = false;
			modifyToolStripMenuItem.Visible = (((ArrayList)TlvServerAtelierMachine.SelectedObjects)[0] as ServerAtelierMachineModel).Node.Level == 1;
		}

		/// <summary>
		/// Asks for a name and appends a new atelier node under the first selected row. The node
		/// has ID 0, which makes GetNodeChanges create it on OK, and a Position one past the
		/// current child count, for example 4 under a server with three ateliers. An empty or
		/// cancelled input adds nothing.
		/// </summary>
		private void MnuAddWorkShop_Click(object sender, EventArgs e)
		{
			if ((from x in TlvServerAtelierMachine.SelectedObjects.Cast<ServerAtelierMachineModel>()
				where x.Parent == null
				select x).Count() == 1)
			{
				string retVal = string.Empty;
				using (InputBoxFrm inputBoxFrm = new InputBoxFrm())
				{
					if (inputBoxFrm.Show(this, Globals.Lang.GetMsg("lNom"), Globals.Lang.GetMsg("FormManageStandardViewAddWorkShop"), string.Empty, Globals.Lang.GetMsg("btnOk"), Globals.Lang.GetMsg("btnCancel")).Equals(DialogResult.OK))
					{
						retVal = inputBoxFrm.RetVal;
					}
				}
				if (!string.IsNullOrEmpty(retVal))
				{
					ServerAtelierMachineModel serverAtelierMachineModel = ((ArrayList)TlvServerAtelierMachine.SelectedObjects)[0] as ServerAtelierMachineModel;
					serverAtelierMachineModel.Children.Add(new ServerAtelierMachineModel
					{
						Node = new HierarchicalItemNode(1, 0, retVal, serverAtelierMachineModel.ChildCount + 1, string.Empty, serverAtelierMachineModel.Node.NodeKey, serverAtelierMachineModel.Node.ID),
						Parent = serverAtelierMachineModel,
						DataForChildren = new ArrayList()
					});
					TlvServerAtelierMachine.RefreshObjects(TlvServerAtelierMachine.Roots as ArrayList);
				}
			}
		}

		/// <summary>
		/// Sends the machines of each removed item back to the available list. They are grouped
		/// under a root whose name matches the item's server, and that root is created there if it
		/// is missing. The items are then taken out of the structure and queued in
		/// deletedSAMModelList. Returned machines get ID 0 and Position 0, like those built by
		/// LoadAvailableMachines.
		/// </summary>
		private void MnuRemove_Click(object sender, EventArgs e)
		{
			foreach (ServerAtelierMachineModel item in TlvServerAtelierMachine.SelectedObjects.Cast<ServerAtelierMachineModel>())
			{
				if (item.Node.Level == 0)
				{
					ServerAtelierMachineModel availableServer = TlvAvailableMachine.Objects.Cast<ServerAtelierMachineModel>().Where((ServerAtelierMachineModel x) => x.Node.Name == item.Node.Name).FirstOrDefault();
					if (availableServer == null)
					{
						availableServer = new ServerAtelierMachineModel
						{
							Node = new HierarchicalItemNode(0, 0, item.Node.Name, 0, string.Empty, string.Empty, 0),
							Parent = null,
							DataForChildren = new ArrayList()
						};
						TlvAvailableMachine.AddObject(availableServer);
					}
					// Removing a server returns the machines of all its ateliers. The ateliers
					// themselves are not listed.
					foreach (ServerAtelierMachineModel atelier in item.Children)
					{
						foreach (ServerAtelierMachineModel machine in atelier.Children)
						{
							availableServer.Children.Add(new ServerAtelierMachineModel
							{
								Node = new HierarchicalItemNode(2, 0, machine.Node.Name, 0, machine.Node.Detail, availableServer.Node.Name, availableServer.Node.ParentNodeID),
								Parent = availableServer,
								DataForChildren = new ArrayList()
							});
						}
					}
				}
				else if (item.Node.Level == 1)
				{
					ServerAtelierMachineModel availableServer = TlvAvailableMachine.Objects.Cast<ServerAtelierMachineModel>().Where((ServerAtelierMachineModel x) => x.Node.Name == item.Parent.Node.Name).FirstOrDefault();
					if (availableServer == null)
					{
						// Here the new available root reuses the structure's own server node
						// instead of a fresh copy, so both lists share that node object.
						availableServer = new ServerAtelierMachineModel
						{
							Node = item.Parent.Node,
							Parent = null,
							DataForChildren = new ArrayList()
						};
						TlvAvailableMachine.AddObject(availableServer);
					}
					foreach (ServerAtelierMachineModel machine in item.Children)
					{
						ServerAtelierMachineModel availableMachine = new ServerAtelierMachineModel
						{
							Node = new HierarchicalItemNode(2, 0, machine.Node.Name, 0, machine.Node.Detail, availableServer.Node.Name, availableServer.Node.ParentNodeID),
							Parent = availableServer,
							DataForChildren = new ArrayList()
						};
						availableServer.Children.Add(availableMachine);
					}
				}
				else
				{
					ServerAtelierMachineModel availableServer = TlvAvailableMachine.Objects.Cast<ServerAtelierMachineModel>().Where((ServerAtelierMachineModel x) => x.Node.Name == item.Parent.Parent.Node.Name).FirstOrDefault();
					if (availableServer == null)
					{
						availableServer = new ServerAtelierMachineModel
						{
							Node = item.Parent.Parent.Node,
							Parent = null,
							DataForChildren = new ArrayList()
						};
						TlvAvailableMachine.AddObject(availableServer);
					}
					ServerAtelierMachineModel availableMachine = new ServerAtelierMachineModel
					{
						Node = new HierarchicalItemNode(2, 0, item.Node.Name, 0, item.Node.Detail, availableServer.Node.Name, availableServer.Node.ParentNodeID),
						Parent = availableServer,
						DataForChildren = new ArrayList()
					};
					availableServer.Children.Add(availableMachine);
				}
				// Rebuilt after each item so that children added directly to the model lists
				// become visible, then expanded.
				TlvAvailableMachine.RebuildAll(preserveState: false);
				TlvAvailableMachine.ExpandAll();
			}
			// If any root is selected, the whole selection is queued and removed as roots.
			// Otherwise each selected child is detached from its parent's Children list and
			// queued.
			if ((from x in TlvServerAtelierMachine.SelectedObjects.Cast<ServerAtelierMachineModel>()
				where x.Parent == null
				select x).Count() > 0)
			{
				deletedSAMModelList.AddRange(TlvServerAtelierMachine.SelectedObjects.Cast<ServerAtelierMachineModel>());
				TlvServerAtelierMachine.RemoveObjects(TlvServerAtelierMachine.SelectedObjects);
				return;
			}
			foreach (ServerAtelierMachineModel selectedObject in TlvServerAtelierMachine.SelectedObjects)
			{
				if (selectedObject.Parent != null)
				{
					deletedSAMModelList.Add(selectedObject);
					selectedObject.Parent.Children.Remove(selectedObject);
				}
			}
			TlvServerAtelierMachine.RefreshObjects(TlvServerAtelierMachine.Roots as ArrayList);
		}

		/// <summary>
		/// Connects the tree list to the model's Children. Drops are allowed between rows so that
		/// AboveItem and BelowItem occur. The row icon is picked by level from image keys set in
		/// InitializeComponent, and any other level gets the machine icon.
		/// </summary>
		private void InitTlvServerAtelierMachine()
		{
			TlvServerAtelierMachine.CanExpandGetter = delegate(object x)
			{
				ServerAtelierMachineModel serverAtelierMachineModel = x as ServerAtelierMachineModel;
				return serverAtelierMachineModel.Children.Count > 0;
			};
			TlvServerAtelierMachine.ChildrenGetter = delegate(object x)
			{
				ServerAtelierMachineModel serverAtelierMachineModel = x as ServerAtelierMachineModel;
				return serverAtelierMachineModel.Children;
			};
			((SimpleDropSink)TlvServerAtelierMachine.DropSink).CanDropBetween = true;
			OlvColName.ImageGetter = delegate(object row)
			{
				string result = string.Empty;
				switch (((ServerAtelierMachineModel)row).Node.Level)
				{
				case 0:
					result = "serveur.jpeg";
					break;
				case 1:
					result = "atelier.png";
					break;
				case 2:
					result = "machine.bmp";
					break;
				default:
					result = "machine.bmp";
					break;
				}
				return result;
			};
		}

		/// <summary>
		/// Takes each level-0 node once and passes them to ServerAtelierMachineModel.CreateModels
		/// as roots. Contains uses reference equality here, because HierarchicalItemNode does not
		/// override Equals.
		/// </summary>
		private void ReadHierarchicalStructure()
		{
			List<HierarchicalItemNode> list = new List<HierarchicalItemNode>();
			foreach (HierarchicalItemNode fHierarchicalItemNode in fHierarchicalItemNodeList)
			{
				if (fHierarchicalItemNode.Level == 0 && !list.Contains(fHierarchicalItemNode))
				{
					list.Add(fHierarchicalItemNode);
				}
			}
			TlvServerAtelierMachine.CanExpandGetter = delegate(object x)
			{
				ServerAtelierMachineModel serverAtelierMachineModel = x as ServerAtelierMachineModel;
				return serverAtelierMachineModel.Children.Count > 0;
			};
			TlvServerAtelierMachine.ChildrenGetter = delegate(object x)
			{
				ServerAtelierMachineModel serverAtelierMachineModel = x as ServerAtelierMachineModel;
				return serverAtelierMachineModel.Children;
			};
			TlvServerAtelierMachine.Roots = ServerAtelierMachineModel.CreateModels(null, new ArrayList(list));
			TlvServerAtelierMachine.ExpandAll();
		}

		/// <summary>
		/// Rebuilds the static node list from each server's DncnetInit. Servers get positions 1, 2
		/// and so on in enterprise order. Each listed machine goes under the atelier named by
		/// GetGroupMachine, and that atelier node is created once per server and group. It takes
		/// the ID of an existing atelier with the same name on the server, or 0 if there is none.
		/// </summary>
		private void ReadFromDncnetIni()
		{
			List<HierarchicalItemNode> serverNodes = new List<HierarchicalItemNode>();
			int serverPosition = 1;
			fHierarchicalItemNodeList.Clear();
			foreach (MainServeur serveur in fEntreprise.ServeurList)
			{
				DncnetInit dncnetInit = serveur.DncnetInit;
				HierarchicalItemNode serverNode = new HierarchicalItemNode(0, serveur.ServeurID, serveur.Name, serverPosition, string.Empty, string.Empty, 0);
				serverNodes.Add(serverNode);
				fHierarchicalItemNodeList.Add(serverNode);
				serverPosition++;
				List<string> machines = dncnetInit.GetMachines(TypeLine.Dnc);
				List<HierarchicalItemNode> atelierNodes = new List<HierarchicalItemNode>();
				foreach (string machineName in machines)
				{
					// Counts the ateliers already under this server; machine nodes carry longer
					// keys and are not counted. With two ateliers present, the next one gets 3. A
					// repeated group is dropped by the NodeKey check below, and its machine still
					// lands under the atelier already listed because the keys are equal.
					int atelierPosition = fHierarchicalItemNodeList.Where((HierarchicalItemNode item) => item.ParentNodeKey == serveur.Name).ToList().Count + 1;
					HierarchicalItemNode atelierNode = new HierarchicalItemNode(1, 0, dncnetInit.GetGroupMachine(machineName), atelierPosition, string.Empty, serveur.Name, serveur.ServeurID);
					MainAtelier mainAtelier = fEntreprise.AtelierList.Where((MainAtelier atl) => atl.Name == atelierNode.Name && atl.Serveur.ServeurID == serveur.ServeurID).FirstOrDefault();
					if (mainAtelier != null)
					{
						atelierNode.ID = mainAtelier.AtelierID;
					}
					if (!atelierNodes.Any((HierarchicalItemNode group) => group.NodeKey == atelierNode.NodeKey))
					{
						atelierNodes.Add(atelierNode);
						fHierarchicalItemNodeList.Add(atelierNode);
					}
					string detail = dncnetInit.GetParamMachineValue(TypeLine.Dnc, machineName, 0);
					// When the detail text begins with the machine name, ignoring case, it is
					// rewritten as the name, one space and the trimmed rest. For example, "M1
					// text" becomes "M1 text".
					if (detail.IndexOf(machineName, 0, StringComparison.CurrentCultureIgnoreCase) == 0)
					{
						detail = machineName + " " + detail.Substring(machineName.Length).Trim();
					}
					// Counts the machines already keyed under this atelier, so the third machine
					// of group A on S1 gets position 3.
					int machinePosition = fHierarchicalItemNodeList.Where((HierarchicalItemNode item) => item.ParentNodeKey == atelierNode.NodeKey).ToList().Count + 1;
					HierarchicalItemNode machineNode = new HierarchicalItemNode(2, 0, machineName, machinePosition, detail, atelierNode.NodeKey, atelierNode.ID);
					fHierarchicalItemNodeList.Add(machineNode);
				}
			}
			TlvServerAtelierMachine.Roots = ServerAtelierMachineModel.CreateModels(null, new ArrayList(serverNodes));
			TlvServerAtelierMachine.ExpandAll();
		}

		/// <summary>
		/// Snapshots the enterprise tree into a flat node list. IDs and positions come from the Tag
		/// objects, and Detail comes from the server's DncnetInit. The list is written as XML to
		/// EntrepriseConfiguration.xml in the first server's OutDir and read back as the result. It
		/// expects ServeurList to have at least one entry, and each node's Tag to be the type that
		/// matches its depth.
		/// </summary>
		private List<HierarchicalItemNode> ReadAndSaveConfiguration()
		{
			XmlSerializer xmlSerializer = new XmlSerializer(typeof(List<HierarchicalItemNode>));
			List<HierarchicalItemNode> result = new List<HierarchicalItemNode>();
			List<HierarchicalItemNode> list = new List<HierarchicalItemNode>();
			foreach (TreeNode node in fEntrepriseNode.Nodes)
			{
				HierarchicalItemNode serverNode = new HierarchicalItemNode(0, ((MainServeur)node.Tag).ServeurID, ((MainServeur)node.Tag).Name, ((MainServeur)node.Tag).Position, string.Empty, string.Empty, 0);
				list.Add(serverNode);
				foreach (TreeNode node2 in node.Nodes)
				{
					HierarchicalItemNode atelierNode = new HierarchicalItemNode(1, ((MainAtelier)node2.Tag).AtelierID, ((MainAtelier)node2.Tag).Name, ((MainAtelier)node2.Tag).Position, string.Empty, serverNode.NodeKey, serverNode.ID);
					list.Add(atelierNode);
					foreach (TreeNode node3 in node2.Nodes)
					{
						string paramMachineValue = ((MainServeur)node.Tag).DncnetInit.GetParamMachineValue(TypeLine.Dnc, ((MainMachine)node3.Tag).Name, 0);
						HierarchicalItemNode item = new HierarchicalItemNode(2, ((MainMachine)node3.Tag).MachineID, ((MainMachine)node3.Tag).Name, ((MainMachine)node3.Tag).Position, paramMachineValue, atelierNode.NodeKey, atelierNode.ID);
						list.Add(item);
					}
				}
				// The file is written again after each server with the list built so far, so the
				// last write holds every server.
				using (StreamWriter textWriter = new StreamWriter(fEntreprise.ServeurList[0].OutDir + "\\EntrepriseConfiguration.xml"))
				{
					xmlSerializer.Serialize(textWriter, list);
				}
			}
			using (StreamReader textReader = new StreamReader(fEntreprise.ServeurList[0].OutDir + "\\EntrepriseConfiguration.xml"))
			{
				result = (xmlSerializer.Deserialize(textReader) as List<HierarchicalItemNode>);
			}
			return result;
		}

		/// <summary>
		/// Builds the same snapshot and writes the same file as ReadAndSaveConfiguration, without
		/// reading it back.
		/// </summary>
		private void SaveConfiguration()
		{
			XmlSerializer xmlSerializer = new XmlSerializer(typeof(List<HierarchicalItemNode>));
			List<HierarchicalItemNode> list = new List<HierarchicalItemNode>();
			foreach (TreeNode node in fEntrepriseNode.Nodes)
			{
				HierarchicalItemNode serverNode = new HierarchicalItemNode(0, ((MainServeur)node.Tag).ServeurID, ((MainServeur)node.Tag).Name, ((MainServeur)node.Tag).Position, string.Empty, string.Empty, 0);
				list.Add(serverNode);
				foreach (TreeNode node2 in node.Nodes)
				{
					HierarchicalItemNode atelierNode = new HierarchicalItemNode(1, ((MainAtelier)node2.Tag).AtelierID, ((MainAtelier)node2.Tag).Name, ((MainAtelier)node2.Tag).Position, string.Empty, serverNode.NodeKey, serverNode.ID);
					list.Add(atelierNode);
					foreach (TreeNode node3 in node2.Nodes)
					{
						string paramMachineValue = ((MainServeur)node.Tag).DncnetInit.GetParamMachineValue(TypeLine.Dnc, ((MainMachine)node3.Tag).Name, 0);
						HierarchicalItemNode item = new HierarchicalItemNode(2, ((MainMachine)node3.Tag).MachineID, ((MainMachine)node3.Tag).Name, ((MainMachine)node3.Tag).Position, paramMachineValue, atelierNode.NodeKey, atelierNode.ID);
						list.Add(item);
					}
				}
				using (StreamWriter textWriter = new StreamWriter(fEntreprise.ServeurList[0].OutDir + "\\EntrepriseConfiguration.xml"))
				{
					xmlSerializer.Serialize(textWriter, list);
				}
			}
		}

		/// <summary>
		/// Loads the node list from the first server's OutDir. It returns an empty list when the
		/// file does not exist.
		/// </summary>
		private List<HierarchicalItemNode> ReadConfiguration()
		{
			XmlSerializer xmlSerializer = new XmlSerializer(typeof(List<HierarchicalItemNode>));
			List<HierarchicalItemNode> result = new List<HierarchicalItemNode>();
			if (!File.Exists(fEntreprise.ServeurList[0].OutDir + "\\EntrepriseConfiguration.xml"))
			{
				return result;
			}
			using (StreamReader textReader = new StreamReader(fEntreprise.ServeurList[0].OutDir + "\\EntrepriseConfiguration.xml"))
			{
				result = (xmlSerializer.Deserialize(textReader) as List<HierarchicalItemNode>);
			}
			return result;
		}

		/// <summary>
		/// Creates the atelier through the server object, wraps it for the enterprise list and
		/// returns its ID. The wrapper is tied to currentServeur, which GetNodeChanges also passes
		/// as aServeur.
		/// </summary>
		public int AddAtelier(string aName, int aPosition, MainServeur aServeur)
		{
			T_Atelier aAtelier = aServeur.AddAtelier(aName, aPosition);
			MainAtelier mainAtelier = new MainAtelier(fEntreprise, currentServeur, aAtelier);
			fEntreprise.AtelierList.Add(mainAtelier);
			if (mainAtelier != null)
			{
				return mainAtelier.AtelierID;
			}
			return -1;
		}

		/// <summary>
		/// Inserts the machine row. On success it reloads the row with its server and atelier to
		/// build the MainMachine wrapper, then registers the wrapper in the enterprise list and in
		/// currentServeur's machines, keyed by ID. Returns false and changes nothing in memory when
		/// the insert fails.
		/// </summary>
		public bool AddMachine(string aName, int aPosition, T_Atelier aAtelier, T_Serveur aServeur)
		{
			int machineId = 0;
			T_Machine obj = new T_Machine
			{
				Name = aName,
				Position = aPosition,
				T_Atelier = aAtelier,
				T_Serveur = aServeur
			};
			if (Globals.DbManager.AddObject(obj, out machineId))
			{
				T_Machine t_Machine = Globals.DbConnector.DbEntities.T_Machine.Include("T_Serveur").Include("T_Atelier").Where((T_Machine dbMachine) => dbMachine.ID == machineId)
					.FirstOrDefault();
				MainMachine mainMachine = new MainMachine(fEntreprise, currentServeur, aAtelier.ID, t_Machine);
				fEntreprise.MachineList.Add(mainMachine);
				currentServeur.Machines.Add(mainMachine.MachineID, mainMachine);
				return true;
			}
			return false;
		}

		/// <summary>
		/// Inserts a server row under this enterprise and returns the new ID, or -1 when the insert
		/// fails. Nothing in memory is updated.
		/// </summary>
		public int AddServer(string aName, string aBinDir)
		{
			int serveurId = 0;
			T_Entreprise aEntreprise = (from entreprise in Globals.DbConnector.DbEntities.T_Entreprise
				where entreprise.ID == fEntreprise.EntrepriseID
				select entreprise).FirstOrDefault();
			T_Serveur obj = new T_Serveur
			{
				Name = aName,
				BinDir = aBinDir,
				T_Entreprise = aEntreprise
			};
			if (!Globals.DbManager.AddObject(obj, out serveurId))
			{
				return -1;
			}
			return serveurId;
		}

		/// <summary>
		/// Within one tree, only children need moving: each is detached from its parent and added
		/// as a root, while existing roots stay as they are. Across trees, every item leaves the
		/// source tree, either as a root or from its parent's children, and is added to the target
		/// as a root.
		/// </summary>
		private static void MoveObjectsToRoots(TreeListView targetTree, TreeListView sourceTree, IList toMove)
		{
			if (sourceTree == targetTree)
			{
				foreach (ServerAtelierMachineModel item in toMove)
				{
					if (item.Parent != null)
					{
						item.Parent.Children.Remove(item);
						item.Parent = null;
						sourceTree.AddObject(item);
					}
				}
				return;
			}
			foreach (ServerAtelierMachineModel item2 in toMove)
			{
				if (item2.Parent == null)
				{
					sourceTree.RemoveObject(item2);
				}
				else
				{
					item2.Parent.Children.Remove(item2);
				}
				item2.Parent = null;
				targetTree.AddObject(item2);
			}
		}

		/// <summary>
		/// Detaches each item from wherever it was, then appends it at the end of the target's
		/// children.
		/// </summary>
		private void MoveObjectsToChildren(TreeListView targetTree, TreeListView sourceTree, ServerAtelierMachineModel target, IList toMove)
		{
			foreach (ServerAtelierMachineModel item in toMove)
			{
				if (item.Parent == null)
				{
					sourceTree.RemoveObject(item);
				}
				else
				{
					item.Parent.Children.Remove(item);
				}
				item.Parent = target;
				target.Children.Add(item);
			}
		}

		/// <summary>
		/// Detaches every item first, then inserts the whole batch next to the target in its
		/// sibling list. Offset 0 puts the batch before the target and 1 after it; dropping below
		/// the second of three roots inserts at index 2. The order matters because removing an
		/// earlier sibling shifts the target's index, and IndexOf reads it only afterwards. Root
		/// lists are assigned back only when they changed.
		/// </summary>
		private void MoveObjectsToSibling(TreeListView targetTree, TreeListView sourceTree, ServerAtelierMachineModel target, IList toMove, int siblingOffset)
		{
			ArrayList sourceRoots = sourceTree.Roots as ArrayList;
			ArrayList targetRoots = ((targetTree == sourceTree) ? sourceRoots : (targetTree.Roots as ArrayList));
			bool sourceRootsChanged = false;
			bool targetRootsChanged = false;
			foreach (ServerAtelierMachineModel item in toMove)
			{
				if (item.Parent == null)
				{
					sourceRootsChanged = true;
					sourceRoots.Remove(item);
				}
				else
				{
					item.Parent.Children.Remove(item);
				}
				item.Parent = target.Parent;
			}
			if (target.Parent == null)
			{
				targetRootsChanged = true;
				targetRoots.InsertRange(targetRoots.IndexOf(target) + siblingOffset, toMove);
			}
			else
			{
				target.Parent.Children.InsertRange(target.Parent.Children.IndexOf(target) + siblingOffset, toMove.Cast<ServerAtelierMachineModel>());
			}
			if (targetTree == sourceTree)
			{
				if (sourceRootsChanged || targetRootsChanged)
				{
					sourceTree.Roots = sourceRoots;
				}
			}
			else
			{
				if (sourceRootsChanged)
				{
					sourceTree.Roots = sourceRoots;
				}
				if (targetRootsChanged)
				{
					targetTree.Roots = targetRoots;
				}
			}
		}

		/// <summary>
		/// For each server in the enterprise tree, lists the sorted DncnetInit machine names that
		/// the server's Machines set does not contain. A server gets a root only if it has at least
		/// one such machine. Each root's DataForChildren holds the machine nodes whose
		/// ParentNodeKey equals the server's name.
		/// </summary>
		private void LoadAvailableMachines()
		{
			TlvAvailableMachine.ClearObjects();
			List<ServerAtelierMachineModel> roots = new List<ServerAtelierMachineModel>();
			List<HierarchicalItemNode> machineNodes = new List<HierarchicalItemNode>();
			List<HierarchicalItemNode> serverNodes = new List<HierarchicalItemNode>();
			foreach (TreeNode node in fEntrepriseNode.Nodes)
			{
				List<string> machineNames = new List<string>();
				machineNames.AddRange(((MainServeur)node.Tag).ListMachinesFromDncnetIni);
				machineNames.Sort();
				foreach (string machineName in machineNames)
				{
					if (!((MainServeur)node.Tag).Machines.MachineExists(machineName))
					{
						if (!serverNodes.Any((HierarchicalItemNode server) => server.Name == ((MainServeur)node.Tag).Name))
						{
							serverNodes.Add(new HierarchicalItemNode(0, 0, ((MainServeur)node.Tag).Name, 0, string.Empty, string.Empty, 0));
						}
						string paramMachineValue = ((MainServeur)node.Tag).DncnetInit.GetParamMachineValue(TypeLine.Dnc, machineName, 0);
						machineNodes.Add(new HierarchicalItemNode(2, 0, machineName, 0, paramMachineValue, ((MainServeur)node.Tag).Name, ((MainServeur)node.Tag).ServeurID));
					}
				}
			}
			// The key is copied to a local so that each lambda compares against its own server's
			// name; for a level-0 node the key equals the name.
			foreach (HierarchicalItemNode serverNode in serverNodes)
			{
				string parentNodeKey = serverNode.NodeKey;
				roots.Add(new ServerAtelierMachineModel
				{
					Node = serverNode,
					Parent = null,
					DataForChildren = new ArrayList(machineNodes.Where((HierarchicalItemNode item) => item.ParentNodeKey == parentNodeKey).ToList())
				});
			}
			TlvAvailableMachine.CanExpandGetter = delegate(object x)
			{
				ServerAtelierMachineModel serverAtelierMachineModel = x as ServerAtelierMachineModel;
				return serverAtelierMachineModel.Children.Count > 0;
			};
			TlvAvailableMachine.ChildrenGetter = delegate(object x)
			{
				ServerAtelierMachineModel serverAtelierMachineModel = x as ServerAtelierMachineModel;
				return serverAtelierMachineModel.Children;
			};
			OlvColAMName.ImageGetter = delegate(object row)
			{
				string result = string.Empty;
				switch (((ServerAtelierMachineModel)row).Node.Level)
				{
				case 0:
					result = "serveur.jpeg";
					break;
				case 1:
					result = "atelier.png";
					break;
				case 2:
					result = "machine.bmp";
					break;
				default:
					result = "machine.bmp";
					break;
				}
				return result;
			};
			TlvAvailableMachine.Roots = roots;
			TlvAvailableMachine.ExpandAll();
		}

		/// <summary>
		/// Reads every caption and message from Globals.Lang. HandleModelCanDrop and the report
		/// builders read the fields set here, so this must have run before any drag or OK.
		/// </summary>
		private void Translate()
		{
			Text = Globals.Lang.GetMsg("FormManageStandardView", fEntreprise.Name);
			LblAvailableMachine.Text = Globals.Lang.GetMsg("FormManageStandardViewLblAvailableMachine");
			OlvColName.Text = Globals.Lang.GetMsg("FormManageStandardViewOlvColName");
			OlvColDetail.Text = Globals.Lang.GetMsg("FormManageStandardViewOlvColDetail");
			BtnOk.Text = Globals.Lang.GetMsg("btnOk");
			BtnCancel.Text = Globals.Lang.GetMsg("btnCancel");
			BtnReset.Text = Globals.Lang.GetMsg("btnReset");
			BtnXml.Text = Globals.Lang.GetMsg("btnXml");
			BtnDncnet.Text = Globals.Lang.GetMsg("btnDncnet");
			infoMsg1 = Globals.Lang.GetMsg("FormManageStandardViewInfoMsg1");
			infoMsg2 = Globals.Lang.GetMsg("FormManageStandardViewInfoMsg2");
			infoMsg3 = Globals.Lang.GetMsg("FormManageStandardViewInfoMsg3");
			infoMsg4 = Globals.Lang.GetMsg("FormManageStandardViewInfoMsg4");
			infoMsg5 = Globals.Lang.GetMsg("FormManageStandardViewInfoMsg5");
			infoMsg6 = Globals.Lang.GetMsg("FormManageStandardViewInfoMsg6");
			infoMsg7 = Globals.Lang.GetMsg("FormManageStandardViewInfoMsg7");
			infoMsg8 = Globals.Lang.GetMsg("FormManageStandardViewInfoMsg8");
			infoMsg9 = Globals.Lang.GetMsg("FormManageStandardViewInfoMsg9");
			infoMsg10 = Globals.Lang.GetMsg("FormManageStandardViewInfoMsg10");
			machineLabel = Globals.Lang.GetMsg("lMachine").Replace(":", "");
			atelierLabel = Globals.Lang.GetMsg("lAtelier").Replace(":", "");
			serveurLabel = Globals.Lang.GetMsg("lServeur").Replace(":", "");
			additionText = Globals.Lang.GetMsg("FormManageStandardViewAddition");
			modificationText = Globals.Lang.GetMsg("FormManageStandardViewModification");
			movingText = Globals.Lang.GetMsg("FormManageStandardViewMoving");
			removeText = Globals.Lang.GetMsg("FormManageStandardViewRemove");
			positionText = Globals.Lang.GetMsg("FormManageStandardViewPosition");
		}

		/// <summary>
		/// Replaces the static node list with the saved XML. When the file is missing or empty, the
		/// list becomes empty and both tree lists keep what they already show.
		/// </summary>
		private void BtnXml_Click(object sender, EventArgs e)
		{
			fHierarchicalItemNodeList = ReadConfiguration();
			if (fHierarchicalItemNodeList.Count > 0)
			{
				ReadHierarchicalStructure();
				LoadAvailableMachines();
			}
		}

		/// <summary>
		/// Rebuilds the structure from the DncnetInit data, replacing the static node list, then
		/// refreshes the available list.
		/// </summary>
		private void BtnDncnet_Click(object sender, EventArgs e)
		{
			ReadFromDncnetIni();
			LoadAvailableMachines();
		}

		private void AvailableMachines()
		{
			TlvAvailableMachine.ClearObjects();
			List<ServerAtelierMachineModel> roots = new List<ServerAtelierMachineModel>();
			List<HierarchicalItemNode> machineNodes = new List<HierarchicalItemNode>();
			List<HierarchicalItemNode> serverNodes = new List<HierarchicalItemNode>();
			foreach (TreeNode node in fEntrepriseNode.Nodes)
			{
				List<string> machineNames = new List<string>();
				machineNames.AddRange(((MainServeur)node.Tag).ListMachinesFromDncnetIni);
				machineNames.Sort();
				foreach (string machineName in machineNames)
				{
					if (!((MainServeur)node.Tag).Machines.MachineExists(machineName))
					{
						if (!serverNodes.Any((HierarchicalItemNode server) => server.Name == ((MainServeur)node.Tag).Name))
						{
							serverNodes.Add(new HierarchicalItemNode(0, 0, ((MainServeur)node.Tag).Name, 0, string.Empty, string.Empty, 0));
						}
						string paramMachineValue = ((MainServeur)node.Tag).DncnetInit.GetParamMachineValue(TypeLine.Dnc, machineName, 0);
						machineNodes.Add(new HierarchicalItemNode(2, 0, machineName, 0, paramMachineValue, ((MainServeur)node.Tag).Name, ((MainServeur)node.Tag).ServeurID));
					}
				}
			}
			TlvAvailableMachine.CanExpandGetter = delegate(object x)
			{
				ServerAtelierMachineModel serverAtelierMachineModel = x as ServerAtelierMachineModel;
				return serverAtelierMachineModel.Children.Count > 0;
			};
			TlvAvailableMachine.ChildrenGetter = delegate(object x)
			{
				ServerAtelierMachineModel serverAtelierMachineModel = x as ServerAtelierMachineModel;
				return serverAtelierMachineModel.Children;
			};
			OlvColAMName.ImageGetter = delegate(object row)
			{
				string result = string.Empty;
				switch (((ServerAtelierMachineModel)row).Node.Level)
				{
				case 0:
					result = "serveur.jpeg";
					break;
				case 1:
					result = "atelier.png";
					break;
				case 2:
					result = "machine.bmp";
					break;
				default:
					result = "machine.bmp";
					break;
				}
				return result;
			};
			TlvAvailableMachine.Roots = roots;
			TlvAvailableMachine.ExpandAll();
		}

		/// <summary>
		/// Opens the server or atelier edit dialog for each selected level-0 or level-1 item that
		/// passes the admin-right check. The name the dialog returns is copied onto the node so the
		/// tree shows it; machines are ignored. The tree is rebuilt and expanded after each item.
		/// </summary>
		private void modifyToolStripMenuItem_Click(object sender, EventArgs e)
		{
			foreach (ServerAtelierMachineModel selectedItem in TlvServerAtelierMachine.SelectedObjects.Cast<ServerAtelierMachineModel>())
			{
				if (selectedItem.Node.Level == 0)
				{
					// The right check receives the menu item's text followed by the item name.
					if (Globals.LookForAdminRight(Enumerations.RightType.Ica, sender.ToString() + " " + selectedItem.Name))
					{
						int serveurID = selectedItem.Node.ID;
						T_Serveur t_Serveur = Globals.DbConnector.DbEntities.T_Serveur.Where((T_Serveur item) => item.ID == serveurID).FirstOrDefault();
						FormNewServeur formNewServeur = new FormNewServeur();
						formNewServeur.TopMost = true;
						if (formNewServeur.ShowDialog(t_Serveur, fEntreprise) == DialogResult.OK)
						{
							t_Serveur.Name = formNewServeur.ReturnedObject.Name;
							selectedItem.Node.Name = formNewServeur.ReturnedObject.Name;
						}
					}
				}
				else if (selectedItem.Node.Level == 1 && Globals.LookForAdminRight(Enumerations.RightType.Ica, sender.ToString() + " " + selectedItem.Name))
				{
					int atelierID = selectedItem.Node.ID;
					T_Atelier t_Atelier = Globals.DbConnector.DbEntities.T_Atelier.Where((T_Atelier item) => item.ID == atelierID).FirstOrDefault();
					int serveurID2 = t_Atelier.T_Serveur.ID;
					FormNewAtelierGroupe formNewAtelierGroupe = new FormNewAtelierGroupe();
					formNewAtelierGroupe.TopMost = true;
					if (formNewAtelierGroupe.ShowDialog(fEntreprise, serveurID2, t_Atelier) == DialogResult.OK)
					{
						selectedItem.Node.Name = t_Atelier.Name;
					}
				}
				TlvServerAtelierMachine.RebuildAll(preserveState: false);
				TlvServerAtelierMachine.ExpandAll();
			}
		}

		/// <summary>
		/// Releases the designer components, such as the image list and the context menu, along
		/// with the form.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Designer layout. Only the structure list is a drop sink and carries the context menu;
		/// the available list is only a drag source, so machines move into the structure by
		/// dragging but are returned only through Remove. OK and Cancel carry their dialog results.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(brideRia.FormManageStandardView));
			this.TlvServerAtelierMachine = new BrightIdeasSoftware.TreeListView();
			this.OlvColName = new BrightIdeasSoftware.OLVColumn();
			this.OlvColDetail = new BrightIdeasSoftware.OLVColumn();
			this.CmsRemove = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.addWorkShopToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.modifyToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.removeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.ilImagesTreeView = new System.Windows.Forms.ImageList(this.components);
			this.BtnOk = new System.Windows.Forms.Button();
			this.BtnReset = new System.Windows.Forms.Button();
			this.BtnCancel = new System.Windows.Forms.Button();
			this.LblAvailableMachine = new System.Windows.Forms.Label();
			this.TlvAvailableMachine = new BrightIdeasSoftware.TreeListView();
			this.OlvColAMName = new BrightIdeasSoftware.OLVColumn();
			this.OlvColAMDetail = new BrightIdeasSoftware.OLVColumn();
			this.LblStructure = new System.Windows.Forms.Label();
			this.BtnXml = new System.Windows.Forms.Button();
			this.BtnDncnet = new System.Windows.Forms.Button();
			((System.ComponentModel.ISupportInitialize)(this.TlvServerAtelierMachine)).BeginInit();
			this.CmsRemove.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.TlvAvailableMachine)).BeginInit();
			this.SuspendLayout();
			this.TlvServerAtelierMachine.AllColumns.Add(this.OlvColName);
			this.TlvServerAtelierMachine.AllColumns.Add(this.OlvColDetail);
			this.TlvServerAtelierMachine.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
			this.TlvServerAtelierMachine.CellEditUseWholeCell = false;
			this.TlvServerAtelierMachine.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColName,
            this.OlvColDetail});
			this.TlvServerAtelierMachine.ContextMenuStrip = this.CmsRemove;
			this.TlvServerAtelierMachine.Cursor = System.Windows.Forms.Cursors.Default;
			this.TlvServerAtelierMachine.FullRowSelect = true;
			this.TlvServerAtelierMachine.IsSimpleDragSource = true;
			this.TlvServerAtelierMachine.IsSimpleDropSink = true;
			this.TlvServerAtelierMachine.Location = new System.Drawing.Point(12, 27);
			this.TlvServerAtelierMachine.Name = "TlvServerAtelierMachine";
			this.TlvServerAtelierMachine.ShowGroups = false;
			this.TlvServerAtelierMachine.Size = new System.Drawing.Size(555, 369);
			this.TlvServerAtelierMachine.SmallImageList = this.ilImagesTreeView;
			this.TlvServerAtelierMachine.TabIndex = 0;
			this.TlvServerAtelierMachine.UseCompatibleStateImageBehavior = false;
			this.TlvServerAtelierMachine.View = System.Windows.Forms.View.Details;
			this.TlvServerAtelierMachine.VirtualMode = true;
			this.TlvServerAtelierMachine.ModelCanDrop += new System.EventHandler<BrightIdeasSoftware.ModelDropEventArgs>(this.HandleModelCanDrop);
			this.TlvServerAtelierMachine.ModelDropped += new System.EventHandler<BrightIdeasSoftware.ModelDropEventArgs>(this.HandleModelDropped);
			// 
			// OlvColName
			// 
			this.OlvColName.AspectName = "Name";
			this.OlvColName.Text = "Name";
			this.OlvColName.Width = 250;
			// 
			// OlvColDetail
			// 
			this.OlvColDetail.AspectName = "Detail";
			this.OlvColDetail.FillsFreeSpace = true;
			this.OlvColDetail.Text = "Detail";
			this.OlvColDetail.Width = 300;
			// 
			// CmsRemove
			// 
			this.CmsRemove.ImageScalingSize = new System.Drawing.Size(20, 20);
			this.CmsRemove.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.addWorkShopToolStripMenuItem,
            this.modifyToolStripMenuItem,
            this.removeToolStripMenuItem});
			this.CmsRemove.Name = "contextMenuStrip1";
			this.CmsRemove.Size = new System.Drawing.Size(152, 70);
			this.CmsRemove.Opening += new System.ComponentModel.CancelEventHandler(this.CmsRemove_Opening);
			// 
			// addWorkShopToolStripMenuItem
			// 
			this.addWorkShopToolStripMenuItem.Name = "addWorkShopToolStripMenuItem";
			this.addWorkShopToolStripMenuItem.Size = new System.Drawing.Size(151, 22);
			this.addWorkShopToolStripMenuItem.Text = "AddWorkShop";
			this.addWorkShopToolStripMenuItem.Click += new System.EventHandler(this.MnuAddWorkShop_Click);
			// 
			// modifyToolStripMenuItem
			// 
			this.modifyToolStripMenuItem.Name = "modifyToolStripMenuItem";
			this.modifyToolStripMenuItem.Size = new System.Drawing.Size(151, 22);
			this.modifyToolStripMenuItem.Text = "Modify";
			this.modifyToolStripMenuItem.Click += new System.EventHandler(this.modifyToolStripMenuItem_Click);
			// 
			// removeToolStripMenuItem
			// 
			this.removeToolStripMenuItem.Name = "removeToolStripMenuItem";
			this.removeToolStripMenuItem.Size = new System.Drawing.Size(151, 22);
			this.removeToolStripMenuItem.Text = "Remove";
			this.removeToolStripMenuItem.Click += new System.EventHandler(this.MnuRemove_Click);
			// 
			// ilImagesTreeView
			// 
			this.ilImagesTreeView.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ilImagesTreeView.ImageStream")));
			this.ilImagesTreeView.TransparentColor = System.Drawing.Color.Transparent;
			this.ilImagesTreeView.Images.SetKeyName(0, "usine.png");
			this.ilImagesTreeView.Images.SetKeyName(1, "serveur.jpeg");
			this.ilImagesTreeView.Images.SetKeyName(2, "atelier.png");
			this.ilImagesTreeView.Images.SetKeyName(3, "machine.bmp");
			this.ilImagesTreeView.Images.SetKeyName(4, "machine_not_petit.bmp");
			this.ilImagesTreeView.Images.SetKeyName(5, "groupevent.png");
			this.ilImagesTreeView.Images.SetKeyName(6, "ark.png");
			this.ilImagesTreeView.Images.SetKeyName(7, "home.png");
			this.ilImagesTreeView.Images.SetKeyName(8, "personal.png");
			this.ilImagesTreeView.Images.SetKeyName(9, "5days.png");
			this.ilImagesTreeView.Images.SetKeyName(10, "101.ico");
			this.ilImagesTreeView.Images.SetKeyName(11, "102.ico");
			this.ilImagesTreeView.Images.SetKeyName(12, "103.ico");
			this.ilImagesTreeView.Images.SetKeyName(13, "104.ico");
			// 
			// BtnOk
			// 
			this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.BtnOk.Location = new System.Drawing.Point(12, 602);
			this.BtnOk.Name = "BtnOk";
			this.BtnOk.Size = new System.Drawing.Size(75, 23);
			this.BtnOk.TabIndex = 1;
			this.BtnOk.Text = "Ok";
			this.BtnOk.UseVisualStyleBackColor = true;
			this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
			// 
			// BtnReset
			// 
			this.BtnReset.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom)));
			this.BtnReset.Location = new System.Drawing.Point(12, 402);
			this.BtnReset.Name = "BtnReset";
			this.BtnReset.Size = new System.Drawing.Size(115, 23);
			this.BtnReset.TabIndex = 2;
			this.BtnReset.Text = "Reset";
			this.BtnReset.UseVisualStyleBackColor = true;
			this.BtnReset.Click += new System.EventHandler(this.BtnReset_Click);
			// 
			// BtnCancel
			// 
			this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.BtnCancel.Location = new System.Drawing.Point(492, 602);
			this.BtnCancel.Name = "BtnCancel";
			this.BtnCancel.Size = new System.Drawing.Size(75, 23);
			this.BtnCancel.TabIndex = 3;
			this.BtnCancel.Text = "Cancel";
			this.BtnCancel.UseVisualStyleBackColor = true;
			// 
			// LblAvailableMachine
			// 
			this.LblAvailableMachine.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.LblAvailableMachine.AutoSize = true;
			this.LblAvailableMachine.Location = new System.Drawing.Point(12, 433);
			this.LblAvailableMachine.Name = "LblAvailableMachine";
			this.LblAvailableMachine.Size = new System.Drawing.Size(108, 13);
			this.LblAvailableMachine.TabIndex = 4;
			this.LblAvailableMachine.Text = "Machines disponibles";
			// 
			// TlvAvailableMachine
			// 
			this.TlvAvailableMachine.AllColumns.Add(this.OlvColAMName);
			this.TlvAvailableMachine.AllColumns.Add(this.OlvColAMDetail);
			this.TlvAvailableMachine.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
			this.TlvAvailableMachine.CellEditUseWholeCell = false;
			this.TlvAvailableMachine.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColAMName,
            this.OlvColAMDetail});
			this.TlvAvailableMachine.Cursor = System.Windows.Forms.Cursors.Default;
			this.TlvAvailableMachine.FullRowSelect = true;
			this.TlvAvailableMachine.IsSimpleDragSource = true;
			this.TlvAvailableMachine.Location = new System.Drawing.Point(12, 449);
			this.TlvAvailableMachine.Name = "TlvAvailableMachine";
			this.TlvAvailableMachine.ShowGroups = false;
			this.TlvAvailableMachine.Size = new System.Drawing.Size(555, 147);
			this.TlvAvailableMachine.SmallImageList = this.ilImagesTreeView;
			this.TlvAvailableMachine.TabIndex = 5;
			this.TlvAvailableMachine.UseCompatibleStateImageBehavior = false;
			this.TlvAvailableMachine.View = System.Windows.Forms.View.Details;
			this.TlvAvailableMachine.VirtualMode = true;
			// 
			// OlvColAMName
			// 
			this.OlvColAMName.AspectName = "Name";
			this.OlvColAMName.Text = "Name";
			this.OlvColAMName.Width = 250;
			// 
			// OlvColAMDetail
			// 
			this.OlvColAMDetail.AspectName = "Detail";
			this.OlvColAMDetail.FillsFreeSpace = true;
			this.OlvColAMDetail.Text = "Detail";
			this.OlvColAMDetail.Width = 300;
			// 
			// LblStructure
			// 
			this.LblStructure.AutoSize = true;
			this.LblStructure.Location = new System.Drawing.Point(12, 9);
			this.LblStructure.Name = "LblStructure";
			this.LblStructure.Size = new System.Drawing.Size(98, 13);
			this.LblStructure.TabIndex = 6;
			this.LblStructure.Text = "Structure machines";
			// 
			// BtnXml
			// 
			this.BtnXml.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom)));
			this.BtnXml.Location = new System.Drawing.Point(231, 402);
			this.BtnXml.Name = "BtnXml";
			this.BtnXml.Size = new System.Drawing.Size(115, 23);
			this.BtnXml.TabIndex = 7;
			this.BtnXml.Text = "Charger Xml";
			this.BtnXml.UseVisualStyleBackColor = true;
			this.BtnXml.Click += new System.EventHandler(this.BtnXml_Click);
			// 
			// BtnDncnet
			// 
			this.BtnDncnet.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom)));
			this.BtnDncnet.Location = new System.Drawing.Point(452, 402);
			this.BtnDncnet.Name = "BtnDncnet";
			this.BtnDncnet.Size = new System.Drawing.Size(115, 23);
			this.BtnDncnet.TabIndex = 8;
			this.BtnDncnet.Text = "Charger dncnet.ini";
			this.BtnDncnet.UseVisualStyleBackColor = true;
			this.BtnDncnet.Click += new System.EventHandler(this.BtnDncnet_Click);
			// 
			// FormManageStandardView
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(579, 636);
			this.Controls.Add(this.BtnDncnet);
			this.Controls.Add(this.BtnXml);
			this.Controls.Add(this.LblStructure);
			this.Controls.Add(this.TlvAvailableMachine);
			this.Controls.Add(this.LblAvailableMachine);
			this.Controls.Add(this.BtnCancel);
			this.Controls.Add(this.BtnReset);
			this.Controls.Add(this.BtnOk);
			this.Controls.Add(this.TlvServerAtelierMachine);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MinimumSize = new System.Drawing.Size(594, 674);
			this.Name = "FormManageStandardView";
			this.Text = "FormManageStandardView";
			this.TopMost = true;
			this.Load += new System.EventHandler(this.FormManageStandardView_Load);
			((System.ComponentModel.ISupportInitialize)(this.TlvServerAtelierMachine)).EndInit();
			this.CmsRemove.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.TlvAvailableMachine)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
	}
}
