/*
 * Shows the logged records of one machine for one day in a read-only grid. The custom ShowDialog
 * applies the language and restores the saved window bounds. Then, only for a HeaderLabel, it
 * queries the database for the day's time range, maps each row to a display object and translates
 * the column headers. However the form is closed, the window bounds are saved back to the plugin
 * parameters for the next opening.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace GarbeNex
{
	public partial class FormTEMDbData : Form
	{
		private IContainer components;

		private DataGridView dgvLogs;

		private Panel panel1;

		private Panel panel2;

		private Button btnClose;

		public FormTEMDbData()
		{
			this.InitializeComponent();
		}

		internal DialogResult ShowDialog(GraphElement currentGraphElement, Server server, DrawType drawType)
		{
			Globals.SetContainerLanguage(this);
			this.InitInterface();
			// Any other element shows the dialog with an empty grid.
			if (currentGraphElement is HeaderLabel)
			{
				HeaderLabel headerLabel = currentGraphElement as HeaderLabel;
				this.Text = Globals.Lang.GetMsg("FormTEMDbData", headerLabel.Machine.DncDescription);
				DateTime dateBeginTime;
				DateTime dayBeginTime = server.SrvParams.GetDateBeginTime(headerLabel.Date);
				// When two days are shown outside GroupeOneDay, the range starts one day earlier.
				// The end still comes from the header's own day, so the range covers that day and
				// the one before it.
				if (Globals.PluginParams.TwoDaysChecked && drawType != DrawType.GroupeOneDay)
				{
					dateBeginTime = dayBeginTime.AddDays(-1.0);
				}
				else
				{
					dateBeginTime = server.SrvParams.GetDateBeginTime(headerLabel.Date);
				}
				DateTime dayStopDate = server.SrvParams.GetDayStopDate(dayBeginTime);
				// Field<int> and Field<DateTime> fail on a null, so these columns must be filled
				// in every row.
				var list = (from dataRow in Globals.DbManager.GetDataMde(headerLabel.Machine, dateBeginTime, dayStopDate).Tables[0].AsEnumerable()
				select new
				{
					colDate = string.Format("{0:dd.MM.yyyy}", dataRow.Field<DateTime>("THEDATE")),
					colTime = string.Format("{0:HH:mm:ss}", dataRow.Field<DateTime>("THEDATE")),
					colOperationCode = dataRow.Field<int>("OPERATION_CODE"),
					colOperation = server.SrvParams.GetCodeMde(dataRow.Field<int>("OPERATION_CODE")),
					colArticle = dataRow.Field<string>("ARTICLE"),
					colNumberOfGoodPieces = dataRow.Field<int>("NUMBER_OF_GOOD_PIECES"),
					colNumberOfBadPieces = dataRow.Field<int>("NUMBER_OF_BAD_PIECES"),
					colTimeOfCycleSeconds = dataRow.Field<double>("TIME_OF_CYCLE_SECONDS"),
					colCauseOfBadPieces = dataRow.Field<int>("CAUSE_OF_BAD_PIECES"),
					colWorkerNumber = dataRow.Field<int>("WORKER_NR"),
					colEquipeNumber = dataRow.Field<int>("EQUIPE_NR"),
					colEquipeDescription = dataRow.Field<string>("EQUIPE_DEF"),
					colReservreID = dataRow.Field<string>("RESERVE_1"),
					colDncProgramName = dataRow.Field<string>("RESERVE_2"),
					colDncProgramFile = dataRow.Field<string>("RESERVE_3")
				}).ToList();
				// Mono binds a grid again when its window is made, headers back to the column names:
				// the window is made before the binding, so that the headers set below stay.
				IntPtr gridHandle = this.dgvLogs.Handle;
				this.dgvLogs.DataSource = list;
				// Headers start as the anonymous type's property names. Each one becomes a
				// language key, so colDate turns into code_coldate. A Fill column takes the spare
				// width, while AllCells columns size to their content.
				foreach (DataGridViewColumn dataGridViewColumn in this.dgvLogs.Columns)
				{
					if (dataGridViewColumn.HeaderText.ToUpper().Equals("RESERVE_3"))
					{
						dataGridViewColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
					}
					else
					{
						dataGridViewColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
					}
					dataGridViewColumn.HeaderText = Globals.Lang.GetMsg("code_" + dataGridViewColumn.HeaderText.ToLower());
				}
			}
			return base.ShowDialog();
		}

		private void InitInterface()
		{
			// A saved height of 0 means no bounds were ever stored, so the form opens maximized.
			if (Globals.PluginParams.DbFormMaximized || Globals.PluginParams.DbFormHeight == 0)
			{
				base.WindowState = FormWindowState.Maximized;
				return;
			}
			base.Top = Globals.PluginParams.DbFormTop;
			base.Height = Globals.PluginParams.DbFormHeight;
			base.Left = Globals.PluginParams.DbFormLeft;
			base.Width = Globals.PluginParams.DbFormWidth;
			base.WindowState = FormWindowState.Normal;
		}

		private void SaveInterfaceParams()
		{
			// While minimized, nothing is stored and the earlier values remain. When maximized,
			// the flag is saved and wins over the bounds at the next opening.
			if (base.WindowState != FormWindowState.Minimized)
			{
				Globals.PluginParams.DbFormTop = base.Top;
				Globals.PluginParams.DbFormLeft = base.Left;
				Globals.PluginParams.DbFormWidth = base.Width;
				Globals.PluginParams.DbFormHeight = base.Height;
				Globals.PluginParams.DbFormMaximized = (base.WindowState == FormWindowState.Maximized);
			}
		}

		private void btnClose_Click(object sender, EventArgs e)
		{
			base.Close();
		}

		private void FormTEMDbData_FormClosing(object sender, FormClosingEventArgs e)
		{
			// Saving here covers the Close button and the window's close box alike.
			this.SaveInterfaceParams();
		}
	}
}
