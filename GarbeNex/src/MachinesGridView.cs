/*
 * Shows the machines of one pool as rows of a DataGridView, with a group context menu on the grid
 * and a per-machine context menu. The constructor builds the columns and fills fListMachines from
 * the pool. DisplayGrid later docks the control into a parent, rebuilds the rows through each
 * machine's InitState and raises PoolDisplay. RowEnter records the machine of the entered row, and
 * the per-machine menu handlers act on it. When the menu opens, its items are enabled or hidden by
 * the machine's right level and by whether certain files exist. currentServer is set only when
 * every listed machine shares one server, and it gates the group MDE command and the OF launch.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

using brideRia;
using syreTix;

namespace GarbeNex
{
	public class MachinesGridView : UserControl
	{
		/// <summary>
		/// Signature of PoolDisplay, which is raised with this control as sender at the end of each
		/// DisplayGrid call.
		/// </summary>
		public delegate void PoolDisplayHandler(object sender);
		public event PoolDisplayHandler PoolDisplay;
		
		private IContainer		components;
		private ToolTip			ttMachine;
		public	DataGridView	gridView;
		private ContextMenuStrip cmsGroupe;
		private ToolStripMenuItem cmnuMde;
		private ContextMenuStrip cmsMachine;
		private ToolStripMenuItem mnuMde;
		private ToolStripMenuItem mnuTEMButtons;
		private ToolStripMenuItem mnuOF;
		private ToolStripMenuItem mnuOFOuvert;
		private ToolStripSeparator mnuSeparator1;
		private ToolStripMenuItem mnuSmsMode;
		private ToolStripSeparator mnuSeparator2;
		private ToolStripMenuItem mnuMachineParameter;
		private ToolStripMenuItem mnuMachineParameterCptPce;
		/// <summary>
		/// Set by InitMachines to the one server shared by all listed machines, or null when they
		/// span several servers or the list is empty.
		/// </summary>
		private Server	currentServer;

		private string				fStrId;
		private IPoolMachines		fPool;
		/// <summary>
		/// Keyed by the machine Id; CreateMachines keeps the first machine seen for an Id and skips
		/// later duplicates.
		/// </summary>
		private Dictionary<int, Machine>	fListMachines;
		private bool				fChanged;
		/// <summary>
		/// Set from the Tag of the row just entered; it is null when that Tag is not a Machine.
		/// </summary>
		private Machine				fCurrentMachine;

		public string StrId
		{
			get {return fStrId;}
		}

		public IPoolMachines Pool
		{
			get {return fPool;}
		}

		public Dictionary<int, Machine> ListMachines
		{
			get {return fListMachines;}
		}

		public Boolean Changed
		{
			get {return fChanged;}
			set {fChanged = value;}
		}

		public Machine CurrentMachine
		{
			get {return fCurrentMachine != null ? fCurrentMachine : null;}
		}
		
		/// <summary>
		/// Guards fListMachines while it is filled and while the grid rows are rebuilt from it.
		/// </summary>
		private object lockMachines = new Object();

		/// <summary>
		/// aPool must not be null, because StrId is read from it at once. InitializeComponent must
		/// run first, because it creates the gridView that InitGrid fills with columns.
		/// </summary>
		public MachinesGridView(IPoolMachines aPool)
			: base()
		{
			this.InitializeComponent();

			fPool		= aPool;
			fStrId		= aPool.StrId;

			InitGrid();
			CreateMachines();
		}

		private void InitGrid()
		{
			DataGridViewColumn	colIcon =
				new DataGridViewImageColumn();
			colIcon.Name					= "icon";
			colIcon.HeaderCell.Value		= Globals.Lang.GetMsg("label_3");
			colIcon.Width					= 32;
			colIcon.AutoSizeMode			= DataGridViewAutoSizeColumnMode.AllCells;
			
			DataGridViewColumn	colName =
				new DataGridViewTextBoxColumn();
			colName.Name					= "name";
			colName.HeaderText				= Globals.Lang.GetMsg("label_1");
			colName.Width					= 55;
			colName.AutoSizeMode			= DataGridViewAutoSizeColumnMode.AllCells;

			DataGridViewColumn	colMachineDesc =
				new DataGridViewTextBoxColumn();
			colMachineDesc.Name				= "description";
			colMachineDesc.Width			= 220;
			colMachineDesc.HeaderText		= Globals.Lang.GetMsg("label_2");

			DataGridViewColumn	colState =
				new DataGridViewTextBoxColumn();
			colState.Name					= "state";
			colState.Width					= 50;
			colState.HeaderText				= Globals.Lang.GetMsg("label_3");
			colState.AutoSizeMode			= DataGridViewAutoSizeColumnMode.AllCells;
			
			DataGridViewColumn	colCause =
				new DataGridViewTextBoxColumn();
			colCause.Name					= "cause";
			colCause.HeaderText				= Globals.Lang.GetMsg("label_3a");
			colCause.Width					= 65;

			DataGridViewColumn	colSince =
				new DataGridViewTextBoxColumn();
			colSince.Name					= "depuis";
			colSince.HeaderText				= Globals.Lang.GetMsg("label_3b");
			colSince.Width					= 65;
			
			DataGridViewColumn	colArticle =
				new DataGridViewTextBoxColumn();
			colArticle.Name					= "article";
			colArticle.HeaderText			= Globals.Lang.GetMsg("label_4");
			colArticle.AutoSizeMode			= DataGridViewAutoSizeColumnMode.AllCells;

			DataGridViewColumn	colPieces =
				new DataGridViewTextBoxColumn();
			colPieces.Name					= "pieces";
			colPieces.HeaderText			= Globals.Lang.GetMsg("label_41");
			colPieces.Width					= 65;

			DataGridViewColumn	colTcMTcG =
				new DataGridViewTextBoxColumn();
			colTcMTcG.Name					= "tcmtcg";
			colTcMTcG.HeaderText			= Globals.Lang.GetMsg("label_42");
			colTcMTcG.Width					= 80;

			DataGridViewColumn	colTotalPieces =
				new DataGridViewTextBoxColumn();
			colTotalPieces.Name				= "totalpces";
			colTotalPieces.HeaderText		= Globals.Lang.GetMsg("label_43");
			colTotalPieces.Width			= 90;

			DataGridViewColumn	colUser =
				new DataGridViewTextBoxColumn();
			colUser.Name					= "user";
			colUser.HeaderText				= Globals.Lang.GetMsg("label_44");
			colUser.Width					= 80;

			DataGridViewColumn	colTeam =
				new DataGridViewTextBoxColumn();
			colTeam.Name					= "equipe";
			colTeam.HeaderText				= Globals.Lang.GetMsg("label_45");
			colTeam.Width					= 110;

			DataGridViewColumn	colInputs =
				new DataGridViewTextBoxColumn();
			colInputs.Name					= "inputs";
			colInputs.HeaderText			= Globals.Lang.GetMsg("label_46");
			colInputs.Width					= 80;

			// The order of this array is the display order of the columns. The column names are
			// what customSortCompare matches on.
			gridView.Columns.AddRange(new DataGridViewColumn[]{colIcon
				, colName, colMachineDesc, colState, colCause, colSince, colArticle
				, colPieces, colTcMTcG, colTotalPieces, colUser, colTeam, colInputs
			});
			
			// Gives numeric ordering to the pieces, totalpces and tcmtcg columns; other columns
			// keep the grid's default comparison.
			gridView.SortCompare += new DataGridViewSortCompareEventHandler(customSortCompare);
		}

			/// <summary>
			/// Walks the pool's machines ordered by workshop position and then by machine position.
			/// It keeps only those that have an MDE IP address and are visible for the logged-in
			/// user, so that order carries over to the rows.
			/// </summary>
			private void CreateMachines()
		{
			fListMachines = new Dictionary<int, Machine>();

			MachineList	ml;
			foreach (KeyValuePair<int, MainMachine> kvpM in fPool.Machines
				.OrderBy(kvpMa => kvpMa.Value.Atelier.Position).ThenBy(kvpMa => kvpMa.Value.Position))
			{
				ml		= new MachineList(kvpM.Value, this);
				ml.ContextMenuStrip = cmsMachine;
				lock(lockMachines)
					if (!fListMachines.ContainsKey(ml.Id) && ml.MdeIpAdress != null && ml.MainMachine.VisibleForUserLogin())
						fListMachines.Add(ml.Id, ml);
			}
		}

			/// <summary>
			/// Clears and rebuilds the rows under the lock, then derives currentServer. If
			/// InitState throws for one machine, a message box shows the error and the loop goes
			/// on; that machine's server is still counted.
			/// </summary>
			private void InitMachines()
		{
			List<Server>	lstServers		= new List<Server>();
			lock(lockMachines)
			{
				gridView.Rows.Clear();
				foreach (KeyValuePair<int, Machine> kvp in fListMachines)
				{
					try
					{
						kvp.Value.ContextMenuStrip = this.cmsMachine;
						kvp.Value.InitState(ttMachine);
					}
					catch (Exception ex)
					{
						MessageBox.Show(ex.Message);
					}

					if (!lstServers.Contains(kvp.Value.Server))
						lstServers.Add(kvp.Value.Server);
				}
				gridView.Refresh();
			}

			// For example, machines on servers A and B leave lstServers with two entries, so
			// currentServer stays null. The group MDE item is then disabled and SapCall does
			// nothing.
			currentServer = null;
			if (lstServers.Count == 1)
				currentServer = lstServers[0];
		}

		/// <summary>
		/// Removes every existing child control of the parent before adding itself, so this grid
		/// becomes the only content of the parent. The rows are rebuilt on every call.
		/// </summary>
		public	void DisplayGrid(Control parent)
		{
			parent.Controls.Clear();
			this.Parent = parent;
			Parent.Controls.Add(this);
			this.Dock = DockStyle.Fill;

			InitMachines();
				Parent.Focus();
			OnPoolDisplay();
		}

			protected void OnPoolDisplay()
			{
				PoolDisplay?.Invoke(this);
			}

		/// <summary>
		/// Opens the MDE dialog for the selected machine at the current time; it does nothing when
		/// no row has been entered.
		/// </summary>
		private void mnuMde_Click(object sender, EventArgs e)
		{
			if (fCurrentMachine != null)
			{
				using (FormMde formMde = new FormMde())
					formMde.ShowDialog(fCurrentMachine, DateTime.Now);
			}
		}

		private void gridView_RowEnter(object sender, DataGridViewCellEventArgs e)
		{
			fCurrentMachine = gridView.Rows[e.RowIndex].Tag as Machine;
		}

		/// <summary>
		/// Opens the MDE dialog for all listed machines together. This needs the single shared
		/// server, the same condition that cmsGroupe_Opening uses to enable the item.
		/// </summary>
		private void cmnuMde_Click(object sender, EventArgs e)
		{
			if (fListMachines != null && fListMachines.Count > 0 && currentServer != null)
			{
				using (FormMde formMde = new FormMde())
					formMde.ShowDialog(fListMachines, DateTime.Now, currentServer);
			}
		}

		private void cmsGroupe_Opening(object sender, CancelEventArgs e)
		{
			cmnuMde.Enabled = ((fListMachines != null) && (fListMachines.Count > 0) && (currentServer != null));
		}

		/// <summary>
		/// For pieces and totalpces, both cells must parse as integers, or Handled stays false and
		/// the default comparison applies. With integers, "9" sorts before "12", whereas string
		/// order would put "12" first. For tcmtcg, only the text before the first '/' is compared
		/// as a float in the current culture, and text that fails to parse counts as 0. For
		/// example, "1.5/2.0" compares as 1.5.
		/// </summary>
		private void customSortCompare(object sender, DataGridViewSortCompareEventArgs e)
		{
			if (e.Column.Name.Equals("pieces") || e.Column.Name.Equals("totalpces"))
			{
				int val1 = 0, val2 = 0;
				if (Int32.TryParse(e.CellValue1.ToString(), out val1) && Int32.TryParse(e.CellValue2.ToString(), out val2))
				{
					e.SortResult = val1.CompareTo(val2);
					e.Handled = true;
				}
			}
			else if (e.Column.Name.Equals("tcmtcg"))
			{
				float val1 = 0, val2 = 0;
				string v1 = e.CellValue1.ToString().Split('/')[0];
				string v2 = e.CellValue2.ToString().Split('/')[0];

				float.TryParse(v1, out val1);
				float.TryParse(v2, out val2);

				e.SortResult = val1.CompareTo(val2);
				e.Handled = true;
			}
		}

		/// <summary>
		/// Subscribes the dialog to the machine's StateChanged only while the dialog is open. The
		/// removal with a new delegate instance still works, because delegates compare equal by
		/// target and method.
		/// </summary>
		private void mnuTEMButtons_Click(object sender, EventArgs e)
		{
			if (fCurrentMachine != null)
			{
				using (FormTEMButtons fTEMButtons = new FormTEMButtons(fCurrentMachine.Server, fCurrentMachine))
				{
					fCurrentMachine.StateChanged += new Machine.StateChangedHandler(fTEMButtons.currentMachine_StateChanged);
					fTEMButtons.ShowDialog();
					fCurrentMachine.StateChanged -= new Machine.StateChangedHandler(fTEMButtons.currentMachine_StateChanged);
					this.Refresh();
				}
			}
		}

		private void mnuOF_Click(object sender, EventArgs e)
		{
			SapCall();
		}

		/// <summary>
		/// Builds the path BinDir\dncnet_sap\&lt;machine name&gt;\&lt;app&gt;.exe from the shared
		/// server's BinDir. If that file exists, it is run with the machine name as its argument;
		/// otherwise a warning names the expected path.
		/// </summary>
		private void SapCall()
		{
			if (currentServer != null && fCurrentMachine != null)
			{
				string dncnet4715App		= string.Empty;
				string dncnet4715FileName	= string.Format("{0}\\dncnet_sap\\" + fCurrentMachine.Name + "\\" + Globals.PluginParams.Dncnet4715App + ".exe", currentServer.SrvParams.BinDir);
				if (File.Exists(dncnet4715FileName))
					dncnet4715App = dncnet4715FileName;

				if (!String.IsNullOrEmpty(dncnet4715App))
					Utils.Shell(dncnet4715App, fCurrentMachine.Name);
				else
					MessageBox.Show(this, Globals.Lang.GetMsg("msg_45", dncnet4715FileName), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
			}
		}

		/// <summary>
		/// Wraps a new T_Machine that carries only the current machine's name in a MainMachine
		/// built from the global company and server, then shows its manufacturing orders for this
		/// pool.
		/// </summary>
		private void mnuOFOuvert_Click(object sender, EventArgs e)
		{
			T_Machine machine = new T_Machine();
			machine.Name = fCurrentMachine.Name;
			using (FormShowManufacturingOrder form = new FormShowManufacturingOrder(new MainMachine(Globals.Entreprise, Globals.CurrentServer, 0, machine), fPool.StrId))
				form.ShowDialog(this);
		}

		private void mnuSmsMode_Click(object sender, EventArgs e)
		{
			if (fCurrentMachine != null)
			{
				// {1} appears twice, so a data directory D:\data and a machine M12 give
				// D:\data\M12\M12-SMS.dnc, the same path the menu-opening handler checks.
				using (FormSmsMode fSmsMode = new FormSmsMode(string.Format(@"{0}\{1}\{1}-SMS.dnc", fCurrentMachine.Server.SrvParams.DataDir, fCurrentMachine.MainMachine.Name)))
				{
					fSmsMode.BinDir = fCurrentMachine.Server.SrvParams.BinDir;
					fSmsMode.ServerIp = fCurrentMachine.Server.SrvParams.IpAdress;
					fSmsMode.ServerPort = fCurrentMachine.Server.SrvParams.Port;
					fSmsMode.DncnetPath = fCurrentMachine.Server.SrvParams.DataDir;
					fSmsMode.MachineId = fCurrentMachine.MainMachine.Name;
					fSmsMode.ShowDialog();
					this.Refresh();
				}
			}
		}

		/// <summary>
		/// The dialog is sent to the server port plus 60, so port 5000 becomes 5060. StatusLog
		/// entries 13 and 14 prefill the two counters only when they parse as integers. On OK, the
		/// status log is fetched again; on Abort, the dialog's error message is shown.
		/// </summary>
		private void mnuMachineParameterCptPce_Click(object sender, EventArgs e)
		{
			int	val = 0;
			FormNbPceAvProd	fNbPceAvProd	= new FormNbPceAvProd();
			fNbPceAvProd.MachineName		= fCurrentMachine.Name;
			fNbPceAvProd.ServerIpAddress	= fCurrentMachine.Server.SrvParams.IpAdress;
			fNbPceAvProd.ServerPort			= fCurrentMachine.Server.SrvParams.Port + 60;
			if (Int32.TryParse(fCurrentMachine.StatusLog[13], out val))
				fNbPceAvProd.CptNbPceApNlleSerie = val;
			if (Int32.TryParse(fCurrentMachine.StatusLog[14], out val))
				fNbPceAvProd.CptNbPceAvProd = val;

			DialogResult dialogResult	= fNbPceAvProd.ShowDialog();
			if (dialogResult.Equals(DialogResult.OK))
			{
				string msg = string.Format(Globals.Lang.GetMsg("msg_34"));
				MessageBox.Show(this, msg, Globals.Lang.GetMsg("FormNbPceAvProd"), MessageBoxButtons.OK, MessageBoxIcon.Information);
				fCurrentMachine.GetStatusLog(false, false);
			}
			else if (dialogResult.Equals(DialogResult.Abort))
			{
				string msg = string.Format(Globals.Lang.GetMsg("msg_35"), fNbPceAvProd.ErrMsg);
				MessageBox.Show(this, msg, Globals.Lang.GetMsg("FormNbPceAvProd"), MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
		}

		/// <summary>
		/// Updates the per-machine menu just before it appears. mnuMde is disabled only when a
		/// machine is selected and it has no MDE IP address.
		/// </summary>
		private void cmsMachine1_Opening(object sender, CancelEventArgs e)
		{
			if ((this.fCurrentMachine != null) &&
				(this.fCurrentMachine.MdeIpAdress == null))
			{
				this.mnuMde.Enabled = false;
			}
			else
				this.mnuMde.Enabled = true;

			int rightLevel = -1;
			if (fCurrentMachine != null)
			{
				Server myCurrentServer = null;
				// The OF executable path is built only when the shared server has the same name as
				// the global current server. Otherwise the path is empty, File.Exists returns
				// false and mnuOF is disabled.
				if (currentServer != null && currentServer.Name == Globals.CurrentServer.Name)
					myCurrentServer = currentServer;

				string dncnet4715FileName	= myCurrentServer != null
					? string.Format("{0}\\dncnet_sap\\" + fCurrentMachine.Name + "\\" + Globals.PluginParams.Dncnet4715App + ".exe", myCurrentServer.SrvParams.BinDir)
					: string.Empty;

				rightLevel = fCurrentMachine.MainMachine.MdeRightLevel;
				this.mnuTEMButtons.Visible	= fCurrentMachine.MainMachine.IsMde && rightLevel >= Globals.PluginParams.RightLevelTemButtonsAccess;
				this.mnuOF.Enabled			= fCurrentMachine.MainMachine.IsMde && rightLevel >= 2 && File.Exists(dncnet4715FileName);
				this.mnuOFOuvert.Enabled	= fCurrentMachine.MainMachine.IsMde && rightLevel >= 1;

				// The SMS entries and their separator are shown only when the machine's SMS file
				// exists. SmsMode 1 shows the destination, 2 shows a time window and any other
				// value shows the off text.
				string smsFile				= string.Format(@"{0}\{1}\{1}-SMS.dnc", fCurrentMachine.Server.SrvParams.DataDir, fCurrentMachine.MainMachine.Name);
				bool fileExists				= File.Exists(smsFile);
				this.mnuSeparator1.Visible	= fileExists;
				this.mnuSmsMode.Visible		= fileExists;
				if (fileExists)
				{
					SmsParameters smsParam	= new SmsParameters(smsFile);
					if (smsParam.SmsMode == 1)
					{
						this.mnuSmsMode.CheckState	= CheckState.Checked;
						this.mnuSmsMode.Text		= string.Concat(Globals.Lang.GetMsg("AtelierMnuSmsAlarm"), ": ", Globals.Lang.GetMsg("FormSmsModeLblSmsModeOn"), " => ", smsParam.Destination);
					}
					else if (smsParam.SmsMode == 2)
					{
						// Subtracting the seconds truncates the time to whole minutes, so 08:30:45
						// is shown as 08:30:00.
						string strStartTime = string.Format("{0:HH:mm:ss}", smsParam.SmsStartTime.AddSeconds(-smsParam.SmsStartTime.Second));
						string strEndTime	= string.Format("{0:HH:mm:ss}", smsParam.SmsEndTime.AddSeconds(-smsParam.SmsEndTime.Second));
						this.mnuSmsMode.CheckState	= CheckState.Checked;
						this.mnuSmsMode.Text		= string.Concat(Globals.Lang.GetMsg("AtelierMnuSmsAlarm"), ": ", strStartTime, "-", strEndTime, " => ", smsParam.Destination);
					}
					else
					{
						this.mnuSmsMode.CheckState	= CheckState.Unchecked;
						this.mnuSmsMode.Text		= string.Concat(Globals.Lang.GetMsg("AtelierMnuSmsAlarm"), ": ", Globals.Lang.GetMsg("FormSmsModeLblSmsModeOff"));
					}
				}
			}
			else
			{
				this.mnuTEMButtons.Visible	= false;
				this.mnuOFOuvert.Enabled	= false;
				this.mnuSeparator1.Visible	= false;
				this.mnuSmsMode.Visible		= false;
			}

			// With no machine selected, rightLevel stays -1, so the separator and the
			// machine-parameter submenu stay hidden. A level of 3 or more is needed to show them.
			this.mnuSeparator2.Visible = rightLevel >= 3;
			this.mnuMachineParameter.Visible = rightLevel >= 3;
			if (rightLevel >= 3)
			{
				this.mnuMachineParameter.Text			= Globals.Lang.GetMsg("mnuMachineParameter");
				this.mnuMachineParameterCptPce.Text		= Globals.Lang.GetMsg("mnuMachineParameterCptPce");
			}
		}

		/// <summary>
		/// Releases the menus and the tooltip registered in components, and only when disposing is
		/// true.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing ? components != null : false)
				components.Dispose();

			base.Dispose(disposing);
		}

		/// <summary>
		/// Designer setup. The grid is read-only to the user, selects whole rows and uses cmsGroupe
		/// as its context menu, while cmsMachine is assigned to each machine object separately.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MachinesGridView));
			this.gridView = new DataGridView();
			this.cmsGroupe = new ContextMenuStrip(this.components);
			this.cmnuMde = new ToolStripMenuItem();
			this.ttMachine = new ToolTip(this.components);
			this.cmsMachine = new ContextMenuStrip(this.components);
			this.mnuMde = new ToolStripMenuItem();
			this.mnuTEMButtons = new ToolStripMenuItem();
			this.mnuOF = new ToolStripMenuItem();
			this.mnuOFOuvert = new ToolStripMenuItem();
			this.mnuSeparator1 = new ToolStripSeparator();
			this.mnuSmsMode = new ToolStripMenuItem();
			this.mnuSeparator2 = new ToolStripSeparator();
			this.mnuMachineParameter = new ToolStripMenuItem();
			this.mnuMachineParameterCptPce = new ToolStripMenuItem();
			((System.ComponentModel.ISupportInitialize)(this.gridView)).BeginInit();
			this.cmsGroupe.SuspendLayout();
			this.cmsMachine.SuspendLayout();
			this.SuspendLayout();
			// 
			// gridView
			// 
			this.gridView.AllowDrop = true;
			this.gridView.AllowUserToAddRows = false;
			this.gridView.AllowUserToDeleteRows = false;
			this.gridView.AllowUserToResizeRows = false;
			this.gridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells;
			this.gridView.BackgroundColor = Color.White;
			this.gridView.BorderStyle = BorderStyle.None;
			this.gridView.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.gridView.ContextMenuStrip = this.cmsGroupe;
			this.gridView.Dock = DockStyle.Fill;
			this.gridView.EditMode = DataGridViewEditMode.EditProgrammatically;
			this.gridView.Location = new Point(0, 0);
			this.gridView.Name = "gridView";
			this.gridView.RowHeadersVisible = false;
			this.gridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
			this.gridView.Size = new Size(224, 185);
			this.gridView.TabIndex = 1;
			this.gridView.RowEnter += new DataGridViewCellEventHandler(this.gridView_RowEnter);
			// 
			// cmsGroupe
			// 
			this.cmsGroupe.Items.AddRange(new ToolStripItem[] {
            this.cmnuMde});
			this.cmsGroupe.Name = "cmsAtelier";
			this.cmsGroupe.Size = new Size(100, 26);
			this.cmsGroupe.Opening += new CancelEventHandler(this.cmsGroupe_Opening);
			// 
			// cmnuMde
			// 
			this.cmnuMde.Alignment = ToolStripItemAlignment.Right;
			this.cmnuMde.Image = ((Image)(resources.GetObject("cmnuMde.Image")));
			this.cmnuMde.Name = "cmnuMde";
			this.cmnuMde.Size = new Size(99, 22);
			this.cmnuMde.Text = "MDE";
			this.cmnuMde.Click += new EventHandler(this.cmnuMde_Click);
			// 
			// cmsMachine
			// 
			this.cmsMachine.Items.AddRange(new ToolStripItem[] {
            this.mnuMde,
            this.mnuTEMButtons,
            this.mnuOF,
            this.mnuOFOuvert,
            this.mnuSeparator1,
            this.mnuSmsMode,
            this.mnuSeparator2,
            this.mnuMachineParameter});
			this.cmsMachine.Name = "cmsMachine";
			this.cmsMachine.Size = new Size(183, 170);
			this.cmsMachine.Opening += new CancelEventHandler(this.cmsMachine1_Opening);
			// 
			// mnuMde
			// 
			this.mnuMde.Image = ((Image)(resources.GetObject("mnuMde.Image")));
			this.mnuMde.Name = "mnuMde";
			this.mnuMde.Size = new Size(182, 22);
			this.mnuMde.Text = "MDE";
			this.mnuMde.Click += new EventHandler(this.mnuMde_Click);
			// 
			// mnuTEMButtons
			// 
			this.mnuTEMButtons.Image = ((Image)(resources.GetObject("mnuTEMButtons.Image")));
			this.mnuTEMButtons.Name = "mnuTEMButtons";
			this.mnuTEMButtons.Size = new Size(182, 22);
			this.mnuTEMButtons.Text = "TEMButtons";
			this.mnuTEMButtons.Click += new EventHandler(this.mnuTEMButtons_Click);
			// 
			// mnuOF
			// 
			this.mnuOF.Name = "mnuOF";
			this.mnuOF.Size = new Size(182, 22);
			this.mnuOF.Text = "OF";
			this.mnuOF.Click += new EventHandler(this.mnuOF_Click);
			// 
			// mnuOFOuvert
			// 
			this.mnuOFOuvert.Name = "mnuOFOuvert";
			this.mnuOFOuvert.Size = new Size(182, 22);
			this.mnuOFOuvert.Text = "OF Ouverts";
			this.mnuOFOuvert.Click += new EventHandler(this.mnuOFOuvert_Click);
			// 
			// mnuSeparator1
			// 
			this.mnuSeparator1.Name = "mnuSeparator1";
			this.mnuSeparator1.Size = new Size(179, 6);
			// 
			// mnuSmsMode
			// 
			this.mnuSmsMode.Image = ((Image)(resources.GetObject("mnuSmsMode.Image")));
			this.mnuSmsMode.Name = "mnuSmsMode";
			this.mnuSmsMode.Size = new Size(182, 22);
			this.mnuSmsMode.Text = "Alarme SMS";
			this.mnuSmsMode.Click += new EventHandler(this.mnuSmsMode_Click);
			// 
			// mnuSeparator2
			// 
			this.mnuSeparator2.Name = "mnuSeparator2";
			this.mnuSeparator2.Size = new Size(179, 6);
			// 
			// mnuMachineParameter
			// 
			this.mnuMachineParameter.DropDownItems.AddRange(new ToolStripItem[] {
            this.mnuMachineParameterCptPce});
			this.mnuMachineParameter.Image = ((Image)(resources.GetObject("mnuMachineParameter.Image")));
			this.mnuMachineParameter.Name = "mnuMachineParameter";
			this.mnuMachineParameter.Size = new Size(182, 22);
			this.mnuMachineParameter.Text = "Paramètres machine";
			// 
			// mnuMachineParameterCptPce
			// 
			this.mnuMachineParameterCptPce.Name = "mnuMachineParameterCptPce";
			this.mnuMachineParameterCptPce.Size = new Size(258, 22);
			this.mnuMachineParameterCptPce.Text = "Compteur pièces avant production";
			this.mnuMachineParameterCptPce.Click += new EventHandler(this.mnuMachineParameterCptPce_Click);
			// 
			// MachinesGridView
			// 
			this.AutoScaleDimensions = new SizeF(6F, 13F);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.Controls.Add(this.gridView);
			this.Name = "MachinesGridView";
			this.Size = new Size(224, 185);
			((System.ComponentModel.ISupportInitialize)(this.gridView)).EndInit();
			this.cmsGroupe.ResumeLayout(false);
			this.cmsMachine.ResumeLayout(false);
			this.ResumeLayout(false);

		}
	}
}
