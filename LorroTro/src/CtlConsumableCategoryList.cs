/*
 * Shows consumable categories in an ObjectListView and lets the user add, edit or delete them.
 * LoadData fetches every category through Globals.EntityManagerInterface, copies each one into a
 * ModelConsumableCategory row, sorts the rows by name and then reapplies the saved layout. Each
 * successful add, edit or delete calls LoadData again, so the view always comes from a fresh fetch
 * rather than from local edits. SaveState runs on Leave and writes the list layout as a user
 * parameter, and RestoreState reads that parameter back at the end of every LoadData.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using syreTix;

namespace LorroTro
{
	/// <summary>
	/// User control listing consumable categories with add, modify and delete from a context menu
	/// or double-click. Its column layout is saved per user under CONTROL_PARAM_NAME.
	/// </summary>
	public class CtlConsumableCategoryList : UserControl
	{

		/// <summary>
		/// Row model for the list. Columns bind to these properties through AspectName, so renaming
		/// a property breaks its column.
		/// </summary>
		public class ModelConsumableCategory
		{
			/// <summary>
			/// Has no column, but the delete and edit paths read it from the selected row to fetch
			/// the full entity again.
			/// </summary>
			public int ConsumableCategoryID { get; set; }
			public string ConsumableCategoryName { get; set; }
			public string Description { get; set; }
		}

		/// <summary>
		/// Also appears in the log messages of both state methods, to show which control failed.
		/// </summary>
		private const string CONTROL_PARAM_NAME = "CTLCONSUMABLECATEGORYLIST_STATE";

		private System.ComponentModel.IContainer components;
		private BrightIdeasSoftware.ObjectListView OlvConsumableCategory;
		private BrightIdeasSoftware.OLVColumn OlvColConsumableCategoryName;
		private BrightIdeasSoftware.OLVColumn OlvColDescription;
		private System.Windows.Forms.ContextMenuStrip CmsConsumableCategory;
		private System.Windows.Forms.ToolStripMenuItem MnuConsumableCategoryAdd;
		private System.Windows.Forms.ToolStripMenuItem MnuConsumableCategoryModify;
		private System.Windows.Forms.ToolStripMenuItem MnuConsumableCategoryDelete;

		public CtlConsumableCategoryList()
		{
			InitializeComponent();
		}

		private void CmsConsumableCategory_Opening(object sender, CancelEventArgs e)
		{
			// Unlike the click handlers, which use ExceptionDialog, this handler reports errors in
			// a plain message box.
			try {
				// Add is always available. Modify and delete need a selected row.
				if (OlvConsumableCategory.SelectedObject != null) {
					this.MnuConsumableCategoryAdd.Enabled = true;
					this.MnuConsumableCategoryDelete.Enabled = true;
					this.MnuConsumableCategoryModify.Enabled = true;
				} else {
					this.MnuConsumableCategoryAdd.Enabled = true;
					this.MnuConsumableCategoryDelete.Enabled = false;
					this.MnuConsumableCategoryModify.Enabled = false;
				}
			} catch (Exception ex) {
				System.Windows.Forms.MessageBox.Show(this, "Error in CmsConsumableCategory_Opening: " + ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}

		private void MnuConsumableCategoryAdd_Click(object sender, EventArgs e)
		{
			try {
				FormConsumableCategoryDetail form = new FormConsumableCategoryDetail();
				// Only OK reloads the list, so a cancelled dialog leaves the rows untouched.
				// ActConsumableCategory is not set here, unlike in EditObject, which is how the
				// form is opened for a new category.
				if (DialogResult.OK.Equals(form.ShowDialog(this))) {
					this.LoadData();
				}
			} catch (Exception ex) {
				ExceptionDialog.Show(this, ex);
			}
		}

		private void MnuConsumableCategoryDelete_Click(object sender, EventArgs e)
		{
			try {
				if (OlvConsumableCategory.SelectedObject != null) {
					string errMsg;
					int consumablecategoryID = ((ModelConsumableCategory)OlvConsumableCategory.SelectedObject).ConsumableCategoryID;
					ConsumableCategory item;
					// Fetched only for its name, which is used in both the confirmation prompt and
					// the failure message.
					Globals.EntityManagerInterface.ConsumableCategoryGet(consumablecategoryID, out item, out errMsg);
					// Button2 makes No the default, so pressing Enter does not delete.
					if (DialogResult.Yes.Equals(MessageBox.Show(this, Globals.Lang.GetMsg("CtlConsumableCategoryListDeleteItem", item.ConsumableCategoryName), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2))) {
						// A failed delete is reported as the category still being in use, with the
						// number of consumables in it.
						if (Globals.EntityManagerInterface.ConsumableCategoryDelete(consumablecategoryID, out errMsg)) {
							this.LoadData();
						} else {
							List<Consumable> cons;
							// Counts the consumables still in this category so the error can say
							// how many there are.
							Globals.EntityManagerInterface.ConsumableFromCategory(consumablecategoryID, out cons, out errMsg);
							int nrcons = cons.Count;
							string text = "";
							// Singular wording only for exactly one item. Zero and several use the
							// plural.
							if (nrcons == 1) {
								text = Globals.Lang.GetMsg("CtlConsumableCategoryListConsumableSingular");
							} else {
								text = Globals.Lang.GetMsg("CtlConsumableCategoryListConsumablePlural");
							}
							// The message takes three arguments: the category name, the count as
							// text, and the singular or plural word. For example, 3 consumables
							// give the name, "3" and the plural text.
							MessageBox.Show(this, Globals.Lang.GetMsg("CtlConsumableCategoryListErrorDeleteItem", item.ConsumableCategoryName, nrcons.ToString(), text), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
						}
					}
				}
			} catch (Exception ex) {
				ExceptionDialog.Show(this, ex);
			}
		}

		private void MnuConsumableCategoryModify_Click(object sender, EventArgs e)
		{
			try {
				// Shares EditObject with the double-click handler, so both paths open the same
				// form and reload the same way.
				EditObject();
			} catch (Exception ex) {
				ExceptionDialog.Show(this, ex);
			}
		}

		#region State management

		/// <summary>
		/// Save the state of the view module (filters are not saved)
		/// </summary>
		private void SaveState()
		{
			try {
				// The state is stored as comma-separated decimal bytes. For example, bytes {3,
				// 255, 0} become "3,255,0", and RestoreState splits and parses them back.
				byte[] persistentstate = OlvConsumableCategory.SaveState();
				int length = persistentstate.Length;
				string[] tmparray = new string[length];
				for (int i = 0; i < length; i++) {
					tmparray[i] = Convert.ToString(persistentstate[i]);
				}
				string param = CONTROL_PARAM_NAME;
				Globals.PluginParams.SetUserParam(param, string.Join(",", tmparray));
			} catch (Exception ex) {
				// Failures are only logged, never shown, so a layout problem does not interrupt
				// the user.
				string mexc = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
				// Uses the inner exception's message when there is one, one level deep, so a
				// wrapped error shows its cause.
				string msg = "Error during save state of view module " + CONTROL_PARAM_NAME + " : " + mexc;
				Globals.LogSystem.WriteLog(msg, true);
			}
		}

		/// <summary>
		/// Restore the state of the view module (filters are not restored)
		/// </summary>
		private void RestoreState()
		{
			try {
				// Must match the key SaveState writes. The constant is already upper case, so
				// ToUpper leaves it unchanged.
				string param = CONTROL_PARAM_NAME.ToUpper();
				string state = Globals.PluginParams.GetUserParam(param);
				// Null means this user has no saved layout yet, so the designer defaults stay.
				if (state != null) {
					// A non-numeric entry or a value above 255 makes byte.Parse throw. The catch
					// below logs it, and RestoreState on the list is never reached, so the current
					// layout stays.
					string[] tmparray = state.Split(',');
					int length = tmparray.Length;
					byte[] persistentstate = new byte[length];
					for (int i = 0; i < length; i++) {
						persistentstate[i] = byte.Parse(tmparray[i]);
					}
					OlvConsumableCategory.RestoreState(persistentstate);
					OlvConsumableCategory.RebuildColumns();
				}
			} catch (Exception ex) {
				string mexc = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
				string msg = "Error during restore state of view module " + CONTROL_PARAM_NAME + " : " + mexc;
				Globals.LogSystem.WriteLog(msg, true);
			}
		}

		#endregion

		#region Events

		private void CtlConsumableCategoryList_Load(object sender, EventArgs e)
		{
			// Skips data access and translation while hosted in the designer.
			if (!this.DesignMode) {
				this.LoadData();
				// Also sets static FilterMenuBuilder labels, which are shared by every list in the
				// process and not only this one.
				this.Translate();
			}
		}

		private void CtlConsumableCategoryList_Leave(object sender, EventArgs e)
		{
			// Both the control and the list raise Leave into this handler. Saving twice overwrites
			// the same key.
			this.SaveState();
		}

		/// <summary>
		/// Double-click does the same as the Modify menu item.
		/// </summary>
		private void OlvConsumableCategory_DoubleClick(object sender, EventArgs e)
		{
			try {
				EditObject();
			} catch (Exception ex) {
				ExceptionDialog.Show(this, ex);
			}
		}

		private void EditObject()
		{
			// Expects a selected row, because SelectedObject is cast first.
			int consumablecategoryID = ((ModelConsumableCategory)OlvConsumableCategory.SelectedObject).ConsumableCategoryID;
			ConsumableCategory user = new ConsumableCategory();
			ConsumableCategory user0 = new ConsumableCategory();
			string errmsg;
			// If the lookup fails, the form gets an empty category instead of the fetched one.
			if (Globals.EntityManagerInterface.ConsumableCategoryGet(consumablecategoryID, out user0, out errmsg)) {
				user = user0;
			}
			// ActConsumableCategory is set before ShowDialog so the form opens already filled with
			// the category.
			FormConsumableCategoryDetail form = new FormConsumableCategoryDetail();
			form.ActConsumableCategory = user;
			if (DialogResult.OK.Equals(form.ShowDialog(this))) {
				LoadData();
			}
		}
        #endregion

		#region Public methods

		/// <summary>
		/// Public so a host can refresh the list. If the fetch fails, the previous rows stay on
		/// screen. An empty result gives an empty view. The layout is still restored in both cases.
		/// </summary>
		public void LoadData()
		{
			string errmsg = string.Empty;
			List<ConsumableCategory> items = new List<ConsumableCategory>();
			try {
				if (Globals.EntityManagerInterface.ConsumableCategoryGetList(out items, out errmsg)) {
					List<ModelConsumableCategory> modellist = new List<ModelConsumableCategory>();
					foreach (ConsumableCategory item in items) {
						ModelConsumableCategory model = new ModelConsumableCategory() {
							ConsumableCategoryID = item.ConsumableCategoryID,
							ConsumableCategoryName = item.ConsumableCategoryName,
							Description = item.Description
						};
						modellist.Add(model);
					}
					// SetObjects replaces all rows rather than appending, so repeated reloads
					// never duplicate entries.
					this.OlvConsumableCategory.SetObjects(modellist);
					// RestoreState runs after this, so a sort order saved in the state can replace
					// this default.
					this.OlvConsumableCategory.Sort(this.OlvConsumableCategory.GetColumn("ConsumableCategoryName"), SortOrder.Ascending);
				}
				// Runs on every reload, including after add, modify and delete, and even when
				// fetching the list failed.
				RestoreState();
			} catch (Exception ex) {
				// Errors here get a message box with no owner or title and are not logged.
				System.Windows.Forms.MessageBox.Show(ex.InnerException != null ? ex.InnerException.Message : ex.Message);
			}
		}

		public void Translate()
		{
			this.OlvColConsumableCategoryName.Text = Globals.Lang.GetMsg("CtlConsumableCategoryListOlvColConsumableCategoryName");
			this.OlvColDescription.Text = Globals.Lang.GetMsg("CtlConsumableCategoryListOlvColDescription");
			this.MnuConsumableCategoryAdd.Text = Globals.Lang.GetMsg("CtlConsumableCategoryListMnuConsumableCategoryAdd");
			this.MnuConsumableCategoryDelete.Text = Globals.Lang.GetMsg("CtlConsumableCategoryListMnuConsumableCategoryDelete");
			this.MnuConsumableCategoryModify.Text = Globals.Lang.GetMsg("CtlConsumableCategoryListMnuConsumableCategoryModify");

			//BrightIdeasSoftware.FilterMenuBuilder
			BrightIdeasSoftware.FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
			BrightIdeasSoftware.FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
			BrightIdeasSoftware.FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
			BrightIdeasSoftware.FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");

			// Label of the column-selection menu, which SelectColumnsOnRightClickBehaviour sets to
			// open as a modal dialog.
			this.OlvConsumableCategory.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
		}

		#endregion

		/// <summary>
		/// components owns the context menu strip, because it was created with this.components. The
		/// child list is disposed through base.Dispose as part of Controls.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Wires the Leave event of both the list and the control to the same save handler. The
		/// Description column fills the free width and the name column keeps 207 pixels. Column
		/// headers start as property names until Translate replaces them.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.OlvConsumableCategory = new BrightIdeasSoftware.ObjectListView();
			this.OlvColConsumableCategoryName = new BrightIdeasSoftware.OLVColumn();
			this.OlvColDescription = new BrightIdeasSoftware.OLVColumn();
			this.CmsConsumableCategory = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.MnuConsumableCategoryAdd = new System.Windows.Forms.ToolStripMenuItem();
			this.MnuConsumableCategoryModify = new System.Windows.Forms.ToolStripMenuItem();
			this.MnuConsumableCategoryDelete = new System.Windows.Forms.ToolStripMenuItem();
			((System.ComponentModel.ISupportInitialize)(this.OlvConsumableCategory)).BeginInit();
			this.CmsConsumableCategory.SuspendLayout();
			this.SuspendLayout();
			// 
			// OlvConsumableCategory
			// 
			this.OlvConsumableCategory.AllColumns.Add(this.OlvColConsumableCategoryName);
			this.OlvConsumableCategory.AllColumns.Add(this.OlvColDescription);
			this.OlvConsumableCategory.CellEditUseWholeCell = false;
			this.OlvConsumableCategory.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
			this.OlvColConsumableCategoryName,
			this.OlvColDescription});
			this.OlvConsumableCategory.ContextMenuStrip = this.CmsConsumableCategory;
			this.OlvConsumableCategory.Cursor = System.Windows.Forms.Cursors.Default;
			this.OlvConsumableCategory.Dock = System.Windows.Forms.DockStyle.Fill;
			this.OlvConsumableCategory.FullRowSelect = true;
			this.OlvConsumableCategory.Location = new System.Drawing.Point(0, 0);
			this.OlvConsumableCategory.Name = "OlvConsumableCategory";
			this.OlvConsumableCategory.SelectColumnsOnRightClickBehaviour = BrightIdeasSoftware.ObjectListView.ColumnSelectBehaviour.ModelDialog;
			this.OlvConsumableCategory.ShowGroups = false;
			this.OlvConsumableCategory.Size = new System.Drawing.Size(866, 500);
			this.OlvConsumableCategory.SortGroupItemsByPrimaryColumn = false;
			this.OlvConsumableCategory.TabIndex = 0;
			this.OlvConsumableCategory.UseCompatibleStateImageBehavior = false;
			this.OlvConsumableCategory.UseFilterIndicator = true;
			this.OlvConsumableCategory.UseFiltering = true;
			this.OlvConsumableCategory.UseTranslucentSelection = true;
			this.OlvConsumableCategory.View = System.Windows.Forms.View.Details;
			this.OlvConsumableCategory.DoubleClick += new System.EventHandler(this.OlvConsumableCategory_DoubleClick);
			this.OlvConsumableCategory.Leave += new System.EventHandler(this.CtlConsumableCategoryList_Leave);
			// 
			// OlvColConsumableCategoryName
			// 
			this.OlvColConsumableCategoryName.AspectName = "ConsumableCategoryName";
			this.OlvColConsumableCategoryName.Groupable = false;
			this.OlvColConsumableCategoryName.Text = "ConsumableCategoryName";
			this.OlvColConsumableCategoryName.Width = 207;
			// 
			// OlvColDescription
			// 
			this.OlvColDescription.AspectName = "Description";
			this.OlvColDescription.FillsFreeSpace = true;
			this.OlvColDescription.Groupable = false;
			this.OlvColDescription.Text = "Description";
			this.OlvColDescription.Width = 150;
			// 
			// CmsConsumableCategory
			// 
			this.CmsConsumableCategory.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.MnuConsumableCategoryAdd,
			this.MnuConsumableCategoryModify,
			this.MnuConsumableCategoryDelete});
			this.CmsConsumableCategory.Name = "CmsUserUserRole";
			this.CmsConsumableCategory.Size = new System.Drawing.Size(113, 70);
			this.CmsConsumableCategory.Opening += new System.ComponentModel.CancelEventHandler(this.CmsConsumableCategory_Opening);
			// 
			// MnuConsumableCategoryAdd
			// 
			this.MnuConsumableCategoryAdd.Name = "MnuConsumableCategoryAdd";
			this.MnuConsumableCategoryAdd.Size = new System.Drawing.Size(112, 22);
			this.MnuConsumableCategoryAdd.Text = "Add";
			this.MnuConsumableCategoryAdd.Click += new System.EventHandler(this.MnuConsumableCategoryAdd_Click);
			// 
			// MnuConsumableCategoryModify
			// 
			this.MnuConsumableCategoryModify.Name = "MnuConsumableCategoryModify";
			this.MnuConsumableCategoryModify.Size = new System.Drawing.Size(112, 22);
			this.MnuConsumableCategoryModify.Text = "Modify";
			this.MnuConsumableCategoryModify.Click += new System.EventHandler(this.MnuConsumableCategoryModify_Click);
			// 
			// MnuConsumableCategoryDelete
			// 
			this.MnuConsumableCategoryDelete.Name = "MnuConsumableCategoryDelete";
			this.MnuConsumableCategoryDelete.Size = new System.Drawing.Size(112, 22);
			this.MnuConsumableCategoryDelete.Text = "Delete";
			this.MnuConsumableCategoryDelete.Click += new System.EventHandler(this.MnuConsumableCategoryDelete_Click);
			// 
			// CtlConsumableCategoryList
			// 
			this.ContextMenuStrip = this.CmsConsumableCategory;
			this.Controls.Add(this.OlvConsumableCategory);
			this.Name = "CtlConsumableCategoryList";
			this.Size = new System.Drawing.Size(866, 500);
			this.Load += new System.EventHandler(this.CtlConsumableCategoryList_Load);
			this.Leave += new System.EventHandler(this.CtlConsumableCategoryList_Leave);
			((System.ComponentModel.ISupportInitialize)(this.OlvConsumableCategory)).EndInit();
			this.CmsConsumableCategory.ResumeLayout(false);
			this.ResumeLayout(false);
		}

	}
}
