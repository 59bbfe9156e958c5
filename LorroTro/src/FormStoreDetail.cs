/*
 * Edits a store's name, description, comment and location, and hosts a CtlLockerList for its
 * lockers. Load fills the location combo and, in edit mode, the fields and the locker list's
 * parent store. OK modifies only a store with a positive StoreID, so a store that ObjectAdd
 * already saved is modified instead of added again. Save errors appear in a message box and keep
 * the dialog open.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace LorroTro
{
    /// <summary>
    /// Adds a store when ActStore is null, edits it otherwise; its lockers are listed below
    /// (CtlLockerList, which calls ObjectAdd to save a new store before its first locker).
    /// </summary>
    public class FormStoreDetail : FormDialogBase
    {
        private readonly TextBox TxtStoreName = new TextBox();
        private readonly TextBox TxtDescription = new TextBox();
        private readonly TextBox TxtComment = new TextBox();
        private readonly ComboBox CmbLocation = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList };
        private readonly CtlLockerList CtlLockerList1 = new CtlLockerList();

        public Store ActStore { get; set; }

        public FormStoreDetail()
        {
            Text = Msg("FormStoreDetailTitle");
            AddField("FormStoreDetailStoreName", TxtStoreName).MaxLength = 50;
            AddField("FormStoreDetailDescription", TxtDescription);
            AddField("FormStoreDetailComment", TxtComment);
            AddField("FormStoreDetailLocation", CmbLocation);
            AddWide(CtlLockerList1);
            ClientSize = new System.Drawing.Size(520, 420);
            TxtStoreName.TextChanged += (s, e) => BtnOk.Enabled = !string.IsNullOrEmpty(TxtStoreName.Text);
            BtnOk.Enabled = false;
            BtnOk.Click += BtnOk_Click;
            Load += FormStoreDetail_Load;
        }

        private void FormStoreDetail_Load(object sender, EventArgs e)
        {
            List<TreeNodeItem> locations;
            string errMsg;
            // If the list call fails, the combo stays empty and errMsg is not shown.
            if (Globals.EntityManagerInterface.TreeNodeItemGetList(out locations, out errMsg))
                CmbLocation.Items.AddRange(locations.ToArray());
            if (ActStore != null)
            {
                TxtStoreName.Text = ActStore.StoreName;
                TxtDescription.Text = ActStore.Description;
                TxtComment.Text = ActStore.Comment;
                // The location is matched by TreeLocationID. With no match, the result is null and
                // the combo shows no selection.
                CmbLocation.SelectedItem = locations.FirstOrDefault(l => l.TreeNodeItemID == ActStore.TreeLocationID);
                // The locker list gets its parent ID and name before LoadData, which loads that
                // store's lockers.
                CtlLockerList1.ParentStoreID = ActStore.StoreID;
                CtlLockerList1.ParentStoreName = ActStore.StoreName;
                CtlLockerList1.LoadData();
            }
            TxtStoreName.Select();
        }

        private void BtnOk_Click(object sender, EventArgs e)
        {
            // Once ObjectAdd has stored the new store in ActStore, a later OK goes to
            // ObjectModify.
            if (ActStore != null && ActStore.StoreID > 0)
                ObjectModify();
            else
                ObjectAdd();
        }

        /// <summary>
        /// Saves the entered store as a new one and keeps it (with its new StoreID) in ActStore.
        /// </summary>
        public void ObjectAdd()
        {
            string errMsg;
            var location = CmbLocation.SelectedItem as TreeNodeItem;
            var store = new Store { StoreName = TxtStoreName.Text, Description = TxtDescription.Text, Comment = TxtComment.Text, TreeNodeItem = location };
            // Passes whether a location is selected. A save that reports success but leaves
            // StoreID at 0 is handled as a failure.
            if (Globals.EntityManagerInterface.StoreSave(store, location != null, out errMsg) && store.StoreID > 0)
            {
                ActStore = store;
                // Giving the new ID to the locker list lets lockers be attached to this store at
                // once.
                CtlLockerList1.ParentStoreID = store.StoreID;
                CtlLockerList1.ParentStoreName = store.StoreName;
            }
            else
            {
                MessageBox.Show(this, errMsg, Msg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                DialogResult = DialogResult.None;
            }
        }

        private void ObjectModify()
        {
            string errMsg;
            // Changes the ActStore instance itself, unlike the refetching dialogs, so the caller's
            // object keeps the edits even when StoreModify fails.
            ActStore.StoreName = TxtStoreName.Text;
            ActStore.Description = TxtDescription.Text;
            ActStore.Comment = TxtComment.Text;
            ActStore.TreeNodeItem = CmbLocation.SelectedItem as TreeNodeItem;
            if (!Globals.EntityManagerInterface.StoreModify(ActStore, out errMsg))
            {
                MessageBox.Show(this, errMsg, Msg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                DialogResult = DialogResult.None;
            }
        }
    }
}
