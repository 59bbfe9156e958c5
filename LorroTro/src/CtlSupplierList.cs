/*
 * Shows the suppliers in an ObjectListView and lets the user add, modify or delete them. LoadData
 * projects the Supplier entity set into ModelSupplier rows, binds them, sorts them by ShortName
 * and then restores the saved list layout. The context menu and double-click go through AddObject,
 * EditObject and DeleteObject, and each reloads the list only after a successful dialog or delete.
 * The list state is saved on Leave as comma-separated byte values in a user parameter, and
 * RestoreState parses it back.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Entity;
using System.Linq;
using System.Windows.Forms;
using brideRia;
using LorroTro.Enumerations;
using syreTix;

namespace LorroTro
{
	public partial class CtlSupplierList : UserControl
	{
		/// <summary>
		/// Flat row shown in the list. Its property names must match the columns' AspectName values
		/// ShortName, Name, Email and HomePage, or those cells stay empty.
		/// </summary>
		public class ModelSupplier
		{
			public int SupplierID { get; set; }
			public string ShortName { get; set; }
			public string Name { get; set; }
			public string Email { get; set; }
			public string HomePage { get; set; }
		}

		/// <summary>
		/// Maps each TreeType value, as an int, to its translated "TreeType&lt;name&gt;" message.
		/// It is filled once in CtlSupplierList_Load.
		/// </summary>
		private Dictionary<int, string> dTreeNodeType = new Dictionary<int, string>();
		/// <summary>
		/// The key is already upper case, so the ToUpper in RestoreState reads the same key that
		/// SaveState writes.
		/// </summary>
		private const string CONTROL_PARAM_NAME = "CTLSUPPLIERLIST_STATE";

		public CtlSupplierList()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Both the list's and the control's Leave events call this handler, so it can run twice
		/// for one focus change. Each run overwrites the same parameter.
		/// </summary>
		private void CtlSupplierList_Leave(object sender, EventArgs e)
		{
			SaveState();
		}

		private void MnuSupplierAdd_Click(object sender, EventArgs e)
		{
			try
			{
				AddObject();
			}
			catch (Exception ex)
			{
				ExceptionDialog.Show(this, ex);
			}
		}

		private void MnuSupplierDelete_Click(object sender, EventArgs e)
		{
			try
			{
				DeleteObject();
			}
			catch (Exception ex)
			{
				ExceptionDialog.Show(this, ex);
			}
		}

		private void MnuSupplierModify_Click(object sender, EventArgs e)
		{
			try
			{
				EditObject();
			}
			catch (Exception ex)
			{
				ExceptionDialog.Show(this, ex);
			}
		}

		private void CmsSupplier_Opening(object sender, CancelEventArgs e)
		{
			try
			{
				// Add is always enabled. Modify and Delete need a selected row.
				if (OlvSupplier.SelectedObject != null)
				{
					MnuSupplierAdd.Enabled = true;
					MnuSupplierDelete.Enabled = true;
					MnuSupplierModify.Enabled = true;
				}
				else
				{
					MnuSupplierAdd.Enabled = true;
					MnuSupplierDelete.Enabled = false;
					MnuSupplierModify.Enabled = false;
				}
			}
			catch (Exception ex)
			{
				// Unlike the menu handlers, this reports errors in a plain message box, not
				// ExceptionDialog.
				MessageBox.Show(this, "Error in CmsSupplier_Opening: " + ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}

		private void CtlSupplierList_Load(object sender, EventArgs e)
		{
			// Replaces the designer's 16x16 8-bit image settings before any rows are shown.
			ImlPicture.ColorDepth = ColorDepth.Depth32Bit;
			ImlPicture.ImageSize = new System.Drawing.Size(32, 32);

			// The returned SupplierID string is used as an image key in ImlPicture. A row shows an
			// image only when an image with that key exists.
			OlvColName.ImageGetter = delegate(object row)
			{
				return ((ModelSupplier)row).SupplierID.ToString();
			};

			if (!DesignMode)
			{
				// Without this check, a second Load would make Dictionary.Add throw on a duplicate
				// key.
				if (dTreeNodeType.Count == 0)
				{
					foreach (TreeType tType in Enum.GetValues(typeof(TreeType)).Cast<TreeType>())
					{
						dTreeNodeType.Add((int)tType, Globals.Lang.GetMsg(string.Format("TreeType{0}", Enum.GetName(typeof(TreeType), tType))));
					}
				}
				LoadData();
				Translate();
			}
		}

		private void OlvSupplier_BeforeSorting(object sender, BrightIdeasSoftware.BeforeSortingEventArgs e)
		{
			// Every column except Name gets its own ColumnComparer and is marked handled. Name is
			// left to the list's default sorting.
			if (!e.ColumnToSort.AspectName.Equals("Name"))
			{
				OlvSupplier.ListViewItemSorter = new BrightIdeasSoftware.ColumnComparer(e.ColumnToSort, e.SortOrder, e.SecondaryColumnToSort, e.SecondarySortOrder);
				e.Handled = true;
			}
		}

		private void OlvTreeNodeType_MouseDoubleClick(object sender, MouseEventArgs e)
		{
			try
			{
				EditObject();
			}
			catch (Exception ex)
			{
				ExceptionDialog.Show(this, ex);
			}
		}

		private void AddObject() 
		{
			FormSupplierDetail frm = new FormSupplierDetail();
			if (DialogResult.OK.Equals(frm.ShowDialog(this)))
			{
				LoadData();	
			}
		}

		private void EditObject()
		{
			if (OlvSupplier.SelectedObject != null)
			{
				// Rows are projections, so the entity is looked up again by ID. If it is gone,
				// FirstOrDefault yields null and that null is passed to the form.
				int selItemId = ((ModelSupplier)OlvSupplier.SelectedObject).SupplierID;
				brideRia.Supplier selItem = Globals.MmsConnector.MmsEntities.Supplier.Where(item => item.SupplierID == selItemId).FirstOrDefault();

				FormSupplierDetail frm = new FormSupplierDetail();
				frm.ActSupplier = selItem;
				if (DialogResult.OK.Equals(frm.ShowDialog(this)))
				{
					LoadData();
				}
			}
		}

		private void DeleteObject()
		{
			if (OlvSupplier.SelectedObject != null)
			{
				int selItemId = ((ModelSupplier)OlvSupplier.SelectedObject).SupplierID;
				brideRia.Supplier selItem = Globals.MmsConnector.MmsEntities.Supplier.Where(item => item.SupplierID == selItemId).FirstOrDefault();

				try
				{
					// The list reloads only when DeleteObject returns true. Exceptions are shown
					// here and do not reach the menu handler.
					if (Globals.DbManager.DeleteObject(selItem))
					{
						LoadData();
					}
				}
				catch (Exception ex)
				{
					MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("Error in DeleteObject"), MessageBoxButtons.OK, MessageBoxIcon.Error);
				}
			}
		}

		public void LoadData()
		{
			try
			{
				// The OrderBy(Name) is applied in the query. The Sort call below then re-sorts by
				// ShortName, and RestoreState may apply the saved sort after that.
				var items = Globals.MmsConnector.MmsEntities.Supplier
					.Select(item => new ModelSupplier
					{
						SupplierID = item.SupplierID,
						ShortName = item.SupplierShortName,
						Name = item.SupplierName,
						Email = item.Email,
						HomePage = item.HomePage
					})
					.OrderBy(x => x.Name)
					.ToList();

				OlvSupplier.SetObjects(items);
				OlvSupplier.Sort(OlvSupplier.GetColumn("ShortName"), SortOrder.Ascending);

				// Restore State
				RestoreState();
			}
			catch (Exception ex)
			{
				// Shows the inner exception's message when one exists, otherwise the outer
				// message.
				MessageBox.Show(ex.InnerException != null ? ex.InnerException.Message : ex.Message);
			}
		}

		internal void Translate()
		{
			OlvColShortName.Text = Globals.Lang.GetMsg("CtlSupplierListOlvColShortName");
			OlvColName.Text = Globals.Lang.GetMsg("CtlSupplierListOlvColName");
			OlvColEmail.Text = Globals.Lang.GetMsg("CtlSupplierListOlvColEmail");
			OlvColHomePage.Text = Globals.Lang.GetMsg("CtlSupplierListOlvColHomePage");
			MnuSupplierAdd.Text = Globals.Lang.GetMsg("CtlSupplierListMnuSupplierAdd");
			MnuSupplierDelete.Text = Globals.Lang.GetMsg("CtlSupplierListMnuSupplierDelete");
			MnuSupplierModify.Text = Globals.Lang.GetMsg("CtlSupplierListMnuSupplierModify");

			// These labels are static, so they apply to every FilterMenuBuilder, not just this
			// list.
			BrightIdeasSoftware.FilterMenuBuilder.APPLY_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ApplyLabel");
			BrightIdeasSoftware.FilterMenuBuilder.CLEAR_ALL_FILTERS_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_ClearAllFiltersLabel");
			BrightIdeasSoftware.FilterMenuBuilder.FILTERING_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_FilteringLabel");
			BrightIdeasSoftware.FilterMenuBuilder.SELECT_ALL_LABEL = Globals.Lang.GetMsg("FilterMenuBuilder_SelectAllLabel");
			OlvSupplier.MenuLabelSelectColumns = Globals.Lang.GetMsg("MenuLabelSelectColumns");
		}

		private void SaveState()
		{
			try
			{
				// Each byte is written as decimal text and joined with commas. For example, bytes
				// {1, 200, 0} become "1,200,0".
				byte[] savedata = OlvSupplier.SaveState();
				int datalength = savedata.Length;
				string[] saveString = new string[datalength];
				for (int i = 0; i < datalength; i++)
				{
					saveString[i] = Convert.ToString(savedata[i]);
				}
				string finalString = string.Join(",", saveString);
				Globals.PluginParams.SetUserParam(CONTROL_PARAM_NAME, finalString);
			}
			catch (Exception ex)
			{
				// Save failures are only logged; the user sees nothing.
				string msg = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
				msg = string.Format("Error during save state of view module {0} : {1}", CONTROL_PARAM_NAME, msg);
				Globals.LogSystem.WriteLog(msg, true);
			}
		}

		private void RestoreState()
		{
			try
			{
				string paramName = CONTROL_PARAM_NAME.ToUpper();
				string finalString = Globals.PluginParams.GetUserParam(paramName);

				// A null value means no state was saved, so the default layout stays. Any text
				// that is not comma-separated values from 0 to 255 makes byte.Parse throw, and
				// that error is logged below.
				if (finalString != null)
				{
					string[] words = finalString.Split(',');
					int datalength = words.Length;
					byte[] saveData = new byte[datalength];
					for (int i = 0; i < datalength; i++)
					{
						saveData[i] = byte.Parse(words[i]);
					}
					OlvSupplier.RestoreState(saveData);
					// Rebuilds the columns after the restore so the restored layout takes effect.
					OlvSupplier.RebuildColumns();
				}
			}
			catch (Exception ex)
			{
				string msg = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
				msg = string.Format("Error during restore state of view module {0} : {1}", CONTROL_PARAM_NAME, msg);
				Globals.LogSystem.WriteLog(msg, true);
			}
		}
	}
}
