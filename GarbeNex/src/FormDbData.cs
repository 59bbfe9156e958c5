using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using System.Data.OleDb;
using System.Drawing;
using System.ComponentModel;
using brideRia;

#pragma warning disable 1591

namespace GarbeNex {
	/// <summary>
	/// Lists the logged rows of one machine for one day. It gives edit boxes for the current row, a
	/// change-history menu and export to Excel.
	/// </summary>
	public class FormDbData : Form {
		private const string TBBASENAME = "tbModif";
		private Button btnModif;
		private FlowLayoutPanel flpModif;
		private DataGridView dgvLogs;
		private Panel panel1;
		private Panel panel2;
		private GroupBox gbExcel;
		private RadioButton rbSelection;
		private Button btnExcel;
		private RadioButton rbAll;
		private Button btnClose;
		private DataGridViewRow currentRow;
		private Server currentServer;
		private ContextMenuStrip ctxLogHistory;
		private ToolStripMenuItem mnuLogHistory;
		private System.ComponentModel.IContainer components = null;
		
		public FormDbData() {
			InitializeComponent();
		}

		internal DialogResult ShowDialog(GraphElement currentGraphElement, Server server, DrawType drawType) {
			Globals.SetContainerLanguage(this);

			this.mnuLogHistory.Text = Globals.Lang.GetMsg("mnuLogHistory");

			if (currentGraphElement is HeaderLabel) {
				this.Text = Globals.Lang.GetMsg("FormDbData") + " - " + (currentGraphElement as HeaderLabel).Machine.DncDescription + " - " + (currentGraphElement as HeaderLabel).Date.ToString("dddd, dd.MM.yyyy");
			}
			InitInterface();
			currentServer = server;
			if (currentGraphElement is HeaderLabel) {
				HeaderLabel headerLabel = currentGraphElement as HeaderLabel;
				DateTime dateRef = server.SrvParams.GetDateBeginTime(headerLabel.Date);
				DateTime dateStart;
				// In two-day mode the start moves back one day, except in the 24h view. The end is
				// always derived from dateRef.
				if (Globals.PluginParams.TwoDaysChecked && drawType != DrawType.Machine) {
					// on fait un dateDeb -1
					dateStart = dateRef.AddDays(-1);
				} else {
					// on utilise la date de début d'enreg
					dateStart = server.SrvParams.GetDateBeginTime(headerLabel.Date);
				}
				DateTime dateEnd = server.SrvParams.GetDayStopDate(dateRef);
				DataSet dSet = Globals.DbManager.GetDataMde(headerLabel.Machine, dateStart, dateEnd);
				// Mono binds a grid again when its window is made, headers back to the column names:
				// the window is made before the binding, so that the settings below stay.
				IntPtr gridHandle = dgvLogs.Handle;
				dgvLogs.DataSource = dSet.Tables[0];
				//On traduit les headers en fonction des codes du langage courant
				foreach (DataGridViewColumn col in dgvLogs.Columns) {
					// Only header text is translated. Column names stay as returned, so lookups by
					// "THEDATE", "IS_MODIFIED" or "NR" keep working, and the export writes these
					// names.
					col.HeaderText = Globals.Lang.GetMsg("code_" + col.HeaderText);
				}
				dgvLogs.Columns["THEDATE"].DefaultCellStyle.Format = "dd.MM.yyyy HH:mm:ss";
				dgvLogs.Columns["THEDATE"].AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
				dgvLogs.Columns["IS_MODIFIED"].Visible = false;
			}

			//Level autorisé
			int userLevel = 0;
			// Level stays 0 unless the element is a PeriodLog or HeaderLabel. Editing needs level
			// 3 or more.
			if (currentGraphElement != null) {
				if (currentGraphElement is PeriodLog) {
					userLevel = (currentGraphElement as PeriodLog).Machine.MainMachine.MdeRightLevel;
				} else if (currentGraphElement is HeaderLabel) {
					userLevel = (currentGraphElement as HeaderLabel).Machine.MainMachine.MdeRightLevel;
				}
			}
			btnModif.Enabled = userLevel >= 3;
			return base.ShowDialog();
		}

		private void InitInterface() {
			// A saved height of 0 means no bounds were stored yet, so the form opens maximized.
			if (Globals.PluginParams.DbFormMaximized || Globals.PluginParams.DbFormHeight == 0) {
				this.WindowState = FormWindowState.Maximized;
			} else {
				this.Top = Globals.PluginParams.DbFormTop;
				this.Height = Globals.PluginParams.DbFormHeight;
				this.Left = Globals.PluginParams.DbFormLeft;
				this.Width = Globals.PluginParams.DbFormWidth;
				this.WindowState = FormWindowState.Normal;
			}
		}

		private void SaveInterfaceParams() {
			// Bounds of a minimized window are not stored, so the previous values are kept.
			if (this.WindowState != FormWindowState.Minimized) {
				Globals.PluginParams.DbFormTop = this.Top;
				Globals.PluginParams.DbFormLeft = this.Left;
				Globals.PluginParams.DbFormWidth = this.Width;
				Globals.PluginParams.DbFormHeight = this.Height;
				Globals.PluginParams.DbFormMaximized = (this.WindowState == FormWindowState.Maximized);
			}
		}

		private void dgvLogs_RowEnter(object sender, DataGridViewCellEventArgs e) {
			try {
				currentRow = dgvLogs.Rows[e.RowIndex];
				// Creates one box per cell except the last. Boxes are rebuilt only when there are
				// fewer of them than needed. A null cell value throws, and the remaining boxes
				// keep their old text.
				if (flpModif.Controls.Count < currentRow.Cells.Count - 1)
					CreateModifControls(currentRow.Cells.Count - 1);
				for (int i = 0; i < currentRow.Cells.Count - 1; i++) {
					flpModif.Controls[i].Text = currentRow.Cells[i].Value.ToString();
				}
			} catch {
			}
		}

		private void CreateModifControls(int count) {
			flpModif.Controls.Clear();
			for (int i = 0; i < count; i++) {
				TextBox newTb = new TextBox();
				newTb.Name = TBBASENAME + i.ToString();
				flpModif.Controls.Add(newTb);
			}
			// Cell 0 is the row key passed to UpdateLog, so its box cannot be edited.
			flpModif.Controls[0].Enabled = false;
		}

		private void btnModif_Click(object sender, EventArgs e) {
			if (currentRow != null) {
				// Sends every cell except the key and the last one. With 10 cells there are 9
				// boxes, and cells 1 to 8 go into values[0] to values[7]. The grid cells are
				// overwritten before the update result is known.
				object[] values = new object[currentRow.Cells.Count - 1 - 1];
				for (int i = 1; i < currentRow.Cells.Count - 1; i++) {
					currentRow.Cells[i].Value = flpModif.Controls[i].Text;
					values[i - 1] = currentRow.Cells[i].Value;
				}
				if (Globals.DbManager.UpdateLog(currentServer.SrvParams.DbTablesYear, Convert.ToInt32(currentRow.Cells[0].Value), values, currentServer.ServeurID)) {
					System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_14"));
					// The flag drives both the yellow highlight on paint and the history menu.
					currentRow.Cells["IS_MODIFIED"].Value = 1;
					currentRow.DefaultCellStyle.BackColor = Color.Yellow;
					currentRow.DefaultCellStyle.ForeColor = Color.Black;
				} else {
					System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_15"), "", MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
		}

		private void btnClose_Click(object sender, EventArgs e) {
			this.Close();
		}

		private void btnExcel_Click(object sender, EventArgs e) {
			ExportToExcel();
		}

		private void ExportToExcel() {
			// Lancement excel
			Microsoft.Office.Interop.Excel.Application vExcel = new Microsoft.Office.Interop.Excel.Application();
			Microsoft.Office.Interop.Excel.Workbook vWorkBook;
			Microsoft.Office.Interop.Excel.Worksheet vWorkSheet;
			int row = 1;
			int col = 1;

			// Création d'un nouveau classeur vierge.
			vWorkBook = vExcel.Workbooks.Add();
			// Création d'un nouvelle feuille de calcul vierge.
			vWorkSheet = vWorkBook.Sheets[1];
			// ecriture des headers
			foreach (DataGridViewColumn dc in dgvLogs.Columns) {
				vWorkSheet.Cells[row, col] = dc.Name;
				col++;
			}
			col = 1;
			row++;
			foreach (DataGridViewRow dr in dgvLogs.Rows) {
				// Exports every row when "All" is checked, otherwise only selected rows. Headers
				// are on sheet row 1 and data starts at row 2. The hidden IS_MODIFIED column is
				// exported too.
				if (dr.Selected || rbAll.Checked) {
					foreach (DataGridViewCell dc in dr.Cells) {
						vWorkSheet.Cells[row, col] = dc.Value;
						col++;
					}
					col = 1;
					row++;
				}
			}

			// Excel is left open and visible for the user to save or close.
			vExcel.Visible = true;
		}

		private void FormDbData_FormClosing(object sender, FormClosingEventArgs e) {
			SaveInterfaceParams();
		}

		private void FormDbData_Paint(object sender, PaintEventArgs e) {
			foreach (DataGridViewRow row in dgvLogs.Rows) {
				if (row.Cells != null) {
					// Reapplies the highlight on every form paint.
					int? value = (int?)row.Cells["IS_MODIFIED"].Value;
					if (value == 1) {
						row.DefaultCellStyle.BackColor = Color.Yellow;
						row.DefaultCellStyle.ForeColor = Color.Black;
					}
				}
			}
		}

		private void ctxLogHistory_Opening(object sender, CancelEventArgs e) {
			// History is offered only when the first selected row is flagged as modified.
			mnuLogHistory.Enabled = (dgvLogs.SelectedRows.Count > 0) && ((int?)dgvLogs.SelectedRows[0].Cells["IS_MODIFIED"].Value == 1);
		}

		private void mnuLogHistory_Click(object sender, EventArgs e) {
			using (FormLogHistory frm = new FormLogHistory()) {
				// NR is an int column (MDE_LOG_<year>); THEDATE must hold a DateTime.
				frm.Nr = Convert.ToInt64(dgvLogs.SelectedRows[0].Cells["NR"].Value);
				frm.Year = ((DateTime)dgvLogs.SelectedRows[0].Cells["THEDATE"].Value).Year;
				frm.ShowDialog();
			}
		}

		private void dgvLogs_CellFormatting(object sender, System.Windows.Forms.DataGridViewCellFormattingEventArgs e) {
			DataGridView dgv = sender as DataGridView;
			if (dgv != null) {
				DataGridViewCell cell = dgv[e.ColumnIndex, e.RowIndex];
				// Tooltip shows the seconds as hh:mm:ss. A value that is not a boxed double falls
				// back to "00:00:00".
				if (dgv.Columns[e.ColumnIndex].Name.Equals("TIME_OF_CYCLE_SECONDS")) {
					try {
						double val = (double)e.Value;
						cell.ToolTipText = MdeNetUtils.ConvertSecondToHourMinSec(Convert.ToString(val));
					} catch (Exception) {
						cell.ToolTipText = "00:00:00";
					}
				} else if (dgv.Columns[e.ColumnIndex].Name.Equals("RESERVE_2")) {
					// This column holds its seconds as text. A null or non-string value falls back
					// to "00:00:00".
					string val = e.Value as string;
					if (val != null) {
						cell.ToolTipText = MdeNetUtils.ConvertSecondToHourMinSec(val);
					} else {
						cell.ToolTipText = "00:00:00";
					}
				}
			}
		}

		#region Windows Form Designer generated code

		protected override void Dispose(bool disposing) {
			if (disposing && components != null) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent() {
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormDbData));
			this.dgvLogs = new System.Windows.Forms.DataGridView();
			this.ctxLogHistory = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.mnuLogHistory = new System.Windows.Forms.ToolStripMenuItem();
			this.panel1 = new System.Windows.Forms.Panel();
			this.panel2 = new System.Windows.Forms.Panel();
			this.gbExcel = new System.Windows.Forms.GroupBox();
			this.rbSelection = new System.Windows.Forms.RadioButton();
			this.btnExcel = new System.Windows.Forms.Button();
			this.rbAll = new System.Windows.Forms.RadioButton();
			this.btnClose = new System.Windows.Forms.Button();
			this.btnModif = new System.Windows.Forms.Button();
			this.flpModif = new System.Windows.Forms.FlowLayoutPanel();
			((System.ComponentModel.ISupportInitialize)(this.dgvLogs)).BeginInit();
			this.ctxLogHistory.SuspendLayout();
			this.panel1.SuspendLayout();
			this.panel2.SuspendLayout();
			this.gbExcel.SuspendLayout();
			this.SuspendLayout();
			// 
			// dgvLogs
			// 
			this.dgvLogs.AllowUserToAddRows = false;
			this.dgvLogs.AllowUserToDeleteRows = false;
			this.dgvLogs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.dgvLogs.ContextMenuStrip = this.ctxLogHistory;
			this.dgvLogs.Dock = System.Windows.Forms.DockStyle.Fill;
			this.dgvLogs.Location = new System.Drawing.Point(0, 0);
			this.dgvLogs.Name = "dgvLogs";
			this.dgvLogs.ReadOnly = true;
			this.dgvLogs.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			this.dgvLogs.Size = new System.Drawing.Size(956, 488);
			this.dgvLogs.TabIndex = 0;
			this.dgvLogs.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.dgvLogs_CellFormatting);
			this.dgvLogs.RowEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvLogs_RowEnter);
			// 
			// ctxLogHistory
			// 
			this.ctxLogHistory.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.mnuLogHistory});
			this.ctxLogHistory.Name = "ctxLogHistory";
			this.ctxLogHistory.Size = new System.Drawing.Size(133, 26);
			this.ctxLogHistory.Opening += new System.ComponentModel.CancelEventHandler(this.ctxLogHistory_Opening);
			// 
			// mnuLogHistory
			// 
			this.mnuLogHistory.Name = "mnuLogHistory";
			this.mnuLogHistory.Size = new System.Drawing.Size(132, 22);
			this.mnuLogHistory.Text = "LogHistory";
			this.mnuLogHistory.Click += new System.EventHandler(this.mnuLogHistory_Click);
			// 
			// panel1
			// 
			this.panel1.Controls.Add(this.dgvLogs);
			this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.panel1.Location = new System.Drawing.Point(0, 0);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(956, 488);
			this.panel1.TabIndex = 1;
			// 
			// panel2
			// 
			this.panel2.Controls.Add(this.gbExcel);
			this.panel2.Controls.Add(this.btnClose);
			this.panel2.Controls.Add(this.btnModif);
			this.panel2.Controls.Add(this.flpModif);
			this.panel2.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.panel2.Location = new System.Drawing.Point(0, 488);
			this.panel2.Name = "panel2";
			this.panel2.Size = new System.Drawing.Size(956, 184);
			this.panel2.TabIndex = 2;
			// 
			// gbExcel
			// 
			this.gbExcel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.gbExcel.Controls.Add(this.rbSelection);
			this.gbExcel.Controls.Add(this.btnExcel);
			this.gbExcel.Controls.Add(this.rbAll);
			this.gbExcel.Location = new System.Drawing.Point(119, 139);
			this.gbExcel.Name = "gbExcel";
			this.gbExcel.Size = new System.Drawing.Size(336, 42);
			this.gbExcel.TabIndex = 4;
			this.gbExcel.TabStop = false;
			this.gbExcel.Text = "Exporter vers excel";
			// 
			// rbSelection
			// 
			this.rbSelection.AutoSize = true;
			this.rbSelection.Location = new System.Drawing.Point(113, 16);
			this.rbSelection.Name = "rbSelection";
			this.rbSelection.Size = new System.Drawing.Size(69, 17);
			this.rbSelection.TabIndex = 1;
			this.rbSelection.Text = "Sélection";
			this.rbSelection.UseVisualStyleBackColor = true;
			// 
			// btnExcel
			// 
			this.btnExcel.Location = new System.Drawing.Point(230, 13);
			this.btnExcel.Name = "btnExcel";
			this.btnExcel.Size = new System.Drawing.Size(95, 23);
			this.btnExcel.TabIndex = 3;
			this.btnExcel.Text = "Exporter";
			this.btnExcel.UseVisualStyleBackColor = true;
			this.btnExcel.Click += new System.EventHandler(this.btnExcel_Click);
			// 
			// rbAll
			// 
			this.rbAll.AutoSize = true;
			this.rbAll.Checked = true;
			this.rbAll.Location = new System.Drawing.Point(3, 16);
			this.rbAll.Name = "rbAll";
			this.rbAll.Size = new System.Drawing.Size(47, 17);
			this.rbAll.TabIndex = 0;
			this.rbAll.TabStop = true;
			this.rbAll.Text = "Tout";
			this.rbAll.UseVisualStyleBackColor = true;
			// 
			// btnClose
			// 
			this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnClose.Location = new System.Drawing.Point(869, 149);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(75, 23);
			this.btnClose.TabIndex = 2;
			this.btnClose.Text = "Fermer";
			this.btnClose.UseVisualStyleBackColor = true;
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// btnModif
			// 
			this.btnModif.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.btnModif.Location = new System.Drawing.Point(12, 149);
			this.btnModif.Name = "btnModif";
			this.btnModif.Size = new System.Drawing.Size(75, 23);
			this.btnModif.TabIndex = 1;
			this.btnModif.Text = "Modifier";
			this.btnModif.UseVisualStyleBackColor = true;
			this.btnModif.Click += new System.EventHandler(this.btnModif_Click);
			// 
			// flpModif
			// 
			this.flpModif.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
				| System.Windows.Forms.AnchorStyles.Right)));
			this.flpModif.Location = new System.Drawing.Point(0, 0);
			this.flpModif.Name = "flpModif";
			this.flpModif.Size = new System.Drawing.Size(956, 133);
			this.flpModif.TabIndex = 0;
			// 
			// FormDbData
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(956, 672);
			this.Controls.Add(this.panel1);
			this.Controls.Add(this.panel2);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "FormDbData";
			this.ShowInTaskbar = false;
			this.Text = "Données enregistrées";
			this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormDbData_FormClosing);
			this.Paint += new System.Windows.Forms.PaintEventHandler(this.FormDbData_Paint);
			((System.ComponentModel.ISupportInitialize)(this.dgvLogs)).EndInit();
			this.ctxLogHistory.ResumeLayout(false);
			this.panel1.ResumeLayout(false);
			this.panel2.ResumeLayout(false);
			this.gbExcel.ResumeLayout(false);
			this.gbExcel.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion
	}
}
