/*
 * Drives the maintenance plugin inside a host window held by one PlantFixture, acting as a user
 * would and checking the stored rows. Each test selects a tab and finds controls by name. It
 * queues a handler with OnDialog for each modal form the next call will open, then calls a private
 * event handler or a context-menu item. Dialogs that open from inside another dialog get their
 * handler registered within the outer handler, so it is in place before the inner form appears.
 * Results are read back with scalar SQL through Int and f.Scalar. Tests that change a global
 * setting or a filter put it back in a finally block, since later tests share the same fixture.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using BrightIdeasSoftware;
using Xunit;

namespace LorroTro.Tests
{
    /// <summary>
    /// xUnit builds one PlantFixture for the whole class and hands it to every test instance, so
    /// whatever a test leaves in it carries over to the tests that follow.
    /// </summary>
    public class JobsTests : IClassFixture<PlantFixture>
    {
        readonly PlantFixture f;
        public JobsTests(PlantFixture fixture) { f = fixture; }

        /// <summary>
        /// Walks the control tree depth first and yields each child's matching descendants before
        /// the child itself, so First() returns the deepest match of the first branch. The cast
        /// goes through object because T is not statically known to be a Control; a control with no
        /// children yields nothing.
        /// </summary>
        static System.Collections.Generic.IEnumerable<T> All<T>(Control c) { return c.Controls.Cast<Control>().SelectMany(x => All<T>(x).Concat(x is T ? new[] { (T)(object)x } : new T[0])); }

        int Int(string sql, params object[] values) { return Convert.ToInt32(f.Scalar(sql, values)); }

        /// <summary>Opens a list's context menu as a right-click does; clicks the item when the menu offers it.</summary>
        static bool Menu(Control list, string item)
        {
            // Showing the strip raises its Opening event, where the list's own handler can hide or
            // disable items for the current selection, so the check below sees what a user would.
            list.ContextMenuStrip.Show(list, System.Drawing.Point.Empty);
            // Items are matched by Name among the strip's top-level items only; a misspelt name
            // throws here rather than returning false.
            var i = list.ContextMenuStrip.Items.Find(item, false)[0];
            // Read while the strip is open, since the state comes from its Opening handler.
            bool offered = i.Available && i.Enabled;
            list.ContextMenuStrip.Close();
            // The click runs after the strip is closed, so a modal dialog opened by the item's
            // handler is not shown over an open menu.
            if (offered) i.PerformClick();
            // False means nothing was clicked, so any dialog handler queued for the item stays
            // unused.
            return offered;
        }

        [Fact]
        public void WorkOrderTabShowsTheSampleWorkOrders()
        {
            // WaitFor polls until its condition holds, because the list is filled after the tab
            // switch rather than at once.
            f.Tab("TbpWorkOrders");
            var list = f.Find<TreeListView>("TlvWorkOrder");
            Assert.True(PlantFixture.WaitFor(() => list.Items.Count > 0));
            // Checks the model objects rather than the drawn text, so column formatting does not
            // matter.
            Assert.Contains(list.Objects.Cast<HierarchicalWorkOrder>(), w => w.Name == "Spindle noise");
        }

        /// <summary>Work orders: a breakdown added on M02 is Open (1); assigned to Jean Martin it becomes Assigned (2).</summary>
        [Fact]
        public void BreakdownAddedThenAssignedMovesToAssigned()
        {
            f.Tab("TbpWorkOrders");
            var ctl = f.Find<CtlWorkOrderList>("CtlWorkOrderList1");
            // The handler fills the new breakdown's form and accepts it when BtnAddBreakdown_Click
            // shows it modally.
            PlantFixture.OnDialog(form =>
            {
                form.Controls.Find("FormWorkOrderDetailName", true)[0].Text = "Coolant leak";
                var equipment = (ComboBox)form.Controls.Find("FormWorkOrderDetailEquipment", true)[0];
                // Matches the combo entry by its ToString; if M02 were missing, FindIndex gives
                // -1, which clears the selection rather than throwing.
                equipment.SelectedIndex = equipment.Items.Cast<object>().ToList().FindIndex(i => i.ToString() == "M02");
                form.AcceptButton.PerformClick();
            });
            PlantFixture.Call(ctl, "BtnAddBreakdown_Click", null, EventArgs.Empty);
            // MaintenanceType 3 is the breakdown type also used as NewWorkOrder's default; state 1
            // is the open state.
            Assert.Equal(1, Int("SELECT WorkOrderState FROM WorkOrder WHERE WorkOrderName = 'Coolant leak' AND MaintenanceType = 3"));

            var list = f.Find<TreeListView>("TlvWorkOrder");
            // The list shows the new order only after it reloads, so the test waits before
            // selecting it.
            Assert.True(PlantFixture.WaitFor(() => list.Objects.Cast<HierarchicalWorkOrder>().Any(w => w.Name == "Coolant leak")));
            list.SelectedObject = list.Objects.Cast<HierarchicalWorkOrder>().First(w => w.Name == "Coolant leak");
            PlantFixture.OnDialog(form =>
            {
                // The assignment form's first ListBox in depth-first order holds the users; index
                // 0 must be UserID 1 for the check below.
                var users = All<ListBox>(form).First();
                users.SelectedIndex = 0;
                form.AcceptButton.PerformClick();
            });
            // The assign handler acts on the selection made just above.
            PlantFixture.Call(ctl, "MnuWorkOrderAssign_Click", null, EventArgs.Empty);
            Assert.Equal(2, Int("SELECT WorkOrderState FROM WorkOrder WHERE WorkOrderName = 'Coolant leak'"));
            Assert.Equal(1, Int("SELECT UserID FROM WorkOrder WHERE WorkOrderName = 'Coolant leak'"));
        }

        /// <summary>Consumables (simple store mode): a quantity above Int32.MaxValue is reported and stores nothing; 3 units added then 2
        /// removed leave 1 in the default locker, with both movements in the history.</summary>
        [Fact]
        public void StockAddedThenRemovedUpdatesLockerAndHistory()
        {
            // Switches the plugin to its simple store mode; the finally block turns the complex
            // mode back on for the other tests.
            f.Global("StoreModeTypeComplex", false);
            try
            {
                f.Tab("TbpConsumables");
                var ctl = f.Find<CtlConsumableList>("CtlConsumableList1");
                var list = f.Find<ObjectListView>("OlvConsumable");
                Assert.True(PlantFixture.WaitFor(() => list.Items.Count > 0));
                // Rows are read by reflection on an int ConsumableID property; the cast throws if
                // that property is not an int.
                list.SelectedObject = list.Objects.Cast<object>().First(o => (int)o.GetType().GetProperty("ConsumableID").GetValue(o) == 2);
                // Runs the menu's Opening handler as a right-click would, before the item handlers
                // are called directly below.
                PlantFixture.Call(ctl, "CmsConsumable_Opening", null, new System.ComponentModel.CancelEventArgs());
                // Holds the title of the error box, which the handler below expects to be the
                // exception's type name.
                string told = null;
                PlantFixture.OnDialog(form =>
                {
                    // TextChanged parses the box too; typed, its OverflowException goes to WinForms' unhandled-exception dialog.
                    try { form.Controls.Find("TxtQuantityToAdd", true)[0].Text = "99999999999"; } catch (OverflowException) { }
                    // Registered inside the outer handler so it is ready for the error box that
                    // BtnOk raises. OK closes it and returns control to the add form.
                    PlantFixture.OnDialog(error => { told = error.Text; error.DialogResult = DialogResult.OK; });
                    ((Button)form.Controls.Find("BtnOk", true)[0]).PerformClick();
                });
                // 99999999999 has eleven digits and is larger than Int32.MaxValue (2147483647), so
                // parsing it overflows and nothing is stored.
                PlantFixture.Call(ctl, "MnuConsumableAddToStock_Click", null, EventArgs.Empty);
                Assert.Equal("OverflowException", told);
                // Selected again before each action so every call acts on consumable 2, whatever
                // the previous call left selected.
                list.SelectedObject = list.Objects.Cast<object>().First(o => (int)o.GetType().GetProperty("ConsumableID").GetValue(o) == 2);
                // OnDialogOk takes control names and values in pairs, fills them, and confirms the
                // form.
                PlantFixture.OnDialogOk("TxtQuantityToAdd", "3");
                PlantFixture.Call(ctl, "MnuConsumableAddToStock_Click", null, EventArgs.Empty);
                // Reads the quantity in the locker named DefaultLocker only. After adding 3 it
                // holds 3; after removing 2 it holds 3 - 2 = 1.
                const string inDefault = "SELECT Quantity FROM Locker_Consumable lc JOIN Locker l ON l.LockerID = lc.LockerID WHERE l.LockerName = 'DefaultLocker' AND lc.ConsumableID = 2";
                Assert.Equal(3, Int(inDefault));

                list.SelectedObject = list.Objects.Cast<object>().First(o => (int)o.GetType().GetProperty("ConsumableID").GetValue(o) == 2);
                PlantFixture.OnDialogOk("TxtQuantityToRemove", "2");
                PlantFixture.Call(ctl, "MnuConsumableRemoveToStock_Click", null, EventArgs.Empty);
                Assert.Equal(1, Int(inDefault));
                // Each movement leaves one history row: type 1 for an addition with a positive
                // unit count, type 2 for a removal stored as a negative one.
                Assert.Equal(3, Int("SELECT MovementUnit FROM Consumable_History WHERE ConsumableID = 2 AND MovementType = 1"));
                Assert.Equal(-2, Int("SELECT MovementUnit FROM Consumable_History WHERE ConsumableID = 2 AND MovementType = 2"));
            }
            finally { f.Global("StoreModeTypeComplex", true); }
        }

        /// <summary>Consumables (simple store mode): a name typed into the removal form, then 2 removed, takes 2 once.</summary>
        [Fact]
        public void StockRemovedByTypedNameIsTakenOnce()
        {
            f.Global("StoreModeTypeComplex", false);
            try
            {
                f.Tab("TbpConsumables");
                var ctl = f.Find<CtlConsumableList>("CtlConsumableList1");
                // With nothing selected, the removal form opens empty and the consumable has to be
                // named in it.
                f.Find<ObjectListView>("OlvConsumable").SelectedObject = null;
                PlantFixture.Call(ctl, "CmsConsumable_Opening", null, new System.ComponentModel.CancelEventArgs());
                // The consumable and its placement are inserted straight into the database: 5
                // units in stock and 5 in the default locker. Removing 2 should leave exactly 3.
                f.Scalar("INSERT INTO Consumable (ConsumableName, Description, UnitInStock, ConsumableCategoryID) VALUES ('FILT0000005', 'Oil filter', 5, 2); " +
                    "INSERT INTO Locker_Consumable (LockerID, ConsumableID, DeepPos, Width, Quantity) SELECT l.LockerID, c.ConsumableID, 1, 1, 5 FROM Locker l, Consumable c WHERE l.LockerName = 'DefaultLocker' AND c.ConsumableName = 'FILT0000005'");
                PlantFixture.OnDialog(form =>
                {
                    form.Controls.Find("TxtConsumableName", true)[0].Text = "FILT0000005";
                    // Setting Text does not move focus, so the Leave handler that looks up the
                    // typed name is called by hand.
                    PlantFixture.Call(form, "TxtConsumableName_Leave", null, EventArgs.Empty);
                    form.Controls.Find("TxtQuantityToRemove", true)[0].Text = "2";
                    ((Button)form.Controls.Find("BtnOk", true)[0]).PerformClick();
                });
                PlantFixture.Call(ctl, "MnuConsumableRemoveToStock_Click", null, EventArgs.Empty);
                // If the removal were applied twice, 5 - 2 - 2 would leave 1 instead of 3.
                Assert.Equal(3, Int("SELECT lc.Quantity FROM Locker_Consumable lc JOIN Consumable c ON c.ConsumableID = lc.ConsumableID WHERE c.ConsumableName = 'FILT0000005'"));
            }
            finally { f.Global("StoreModeTypeComplex", true); }
        }
    
        /// <summary>Consumables: a placement opens with its store and locker; moved to another position it is stored there with a
        /// movement in the history, and the host's window stays.</summary>
        [Fact]
        public void ConsumablePlacementOpensWithItsPlaceAndMoves()
        {
            f.Tab("TbpConsumables");
            var list = f.Find<ObjectListView>("OlvConsumable");
            Assert.True(PlantFixture.WaitFor(() => list.Items.Count > 0));
            // Consumable 1 is the one with a placement to move.
            list.SelectedObject = list.Objects.Cast<object>().First(o => (int)o.GetType().GetProperty("ConsumableID").GetValue(o) == 1);
            string place = null;
            PlantFixture.OnDialog(detail =>
            {
                var placements = (ObjectListView)detail.Controls.Find("OlvConsumableLocker", true)[0];
                // The first placement listed is the one moved. Its store and locker are read from
                // the modify form before anything changes.
                placements.SelectedObject = placements.Objects.Cast<object>().First();
                PlantFixture.OnDialog(form =>
                {
                    place = form.Controls.Find("CmbStoreName", true)[0].Text + "/" + form.Controls.Find("CmbLocker", true)[0].Text;
                    ((ComboBox)form.Controls.Find("CmbDeep", true)[0]).SelectedIndex = 1;
                    ((ComboBox)form.Controls.Find("CmbWidth", true)[0]).SelectedIndex = 2;
                    ((Button)form.Controls.Find("BtnOk", true)[0]).PerformClick();
                }, detail);
                // Only after the placement's modify form is handled is the detail form cancelled;
                // the move is already stored by then.
                Menu(placements, "MnuConsumableLockerModify");
                detail.DialogResult = DialogResult.Cancel;
            });
            Assert.True(Menu(list, "MnuConsumableModify"));
            Assert.Equal("Main store/L1", place);
            // The whole placement quantity of 4 sits at the new position.
            Assert.Equal(4, Int("SELECT Quantity FROM Locker_Consumable WHERE ConsumableID = 1 AND DeepPos = 2 AND Width = 3"));
            // Movement type 3 records the move, and exactly one such row is expected.
            Assert.Equal(1, Int("SELECT COUNT(*) FROM Consumable_History WHERE ConsumableID = 1 AND MovementType = 3"));
            // The host's main window must survive the nested dialogs closing.
            Assert.False(f.Host.IsDisposed);
        }

        /// <summary>Maintenance maps: generating the weekly map over 4 weeks makes 4 preventive work orders on M01 with a task per
        /// operation; the preview's OK keeps them, its Cancel would remove them.</summary>
        [Fact]
        public void GeneratingAMapMakesTheWorkOrdersOfThePeriod()
        {
            f.Tab("TbpMaintenanceMaps");
            var ctl = f.Find<CtlMaintenanceMapTree>("CtlMaintenanceProcedureTree1");
            var tree = f.Find<TreeListView>("TlvMaintenanceMap");
            Assert.True(PlantFixture.WaitFor(() => tree.Items.Count > 0));
            tree.SelectedObject = tree.Roots.Cast<HierarchicalMaintenanceMapTree>().First(m => m.Name == "Milling preventive");
            PlantFixture.OnDialog(form =>
            {
                // The span set here covers four weekly slots, one generated work order per week.
                var dates = (FormDatesSelect)form;
                dates.BeginDate = new DateTime(2027, 1, 4, 7, 0, 0);
                dates.EndDate = new DateTime(2027, 2, 1);
                form.AcceptButton.PerformClick();
            });
            // GenerateMaintenanceMap asks for the dates through the handler above, writes the
            // orders and leaves a preview window open.
            PlantFixture.Call(ctl, "GenerateMaintenanceMap");
            // The lower date bound counts only orders from the generated span, not older sample
            // orders of the same procedure.
            const string generated = "SELECT COUNT(*) FROM WorkOrder WHERE MaintenanceProcedureID = 1 AND MaintenanceType = 1 AND ExecutionDate >= '2027-01-01'";
            Assert.Equal(4, Int(generated));
            // Four orders with two tasks each give the 8 task rows, one per operation of the
            // procedure.
            Assert.Equal(8, Int("SELECT COUNT(*) FROM WorkTask t JOIN WorkOrder w ON w.WorkOrderID = t.WorkOrderID WHERE w.MaintenanceProcedureID = 1"));
            // Single throws if the preview is missing or open twice.
            var preview = Application.OpenForms.OfType<FormCalendarPreview>().Single();
            Assert.Equal(4, All<ListView>(preview).First().Items.Count);
            // Accepting the preview keeps the orders, leaves the count at 4 and adds one
            // generation record.
            preview.AcceptButton.PerformClick();
            Assert.Equal(4, Int(generated));
            Assert.Equal(1, Int("SELECT COUNT(*) FROM MaintenanceMapGeneration"));
        }
    
        /// <summary>Suppliers: one added in its detail form is stored and listed.</summary>
        [Fact]
        public void SupplierAddedIsStoredAndListed()
        {
            f.Tab("TbpSuppliers");
            // Name and email are filled in pairs and confirmed by OnDialogOk.
            PlantFixture.OnDialogOk("FormSupplierDetailName", "Bearings SA", "FormSupplierDetailEmail", "info@bearings.example");
            PlantFixture.Call(f.Find<CtlSupplierList>("CtlSupplierList1"), "MnuSupplierAdd_Click", null, EventArgs.Empty);
            Assert.Equal("info@bearings.example", f.Scalar("SELECT Email FROM Supplier WHERE SupplierName = 'Bearings SA'"));
            // The count of 3 assumes the list held two suppliers before this add.
            Assert.True(PlantFixture.WaitFor(() => f.Find<ObjectListView>("OlvSupplier").Items.Count == 3));
        }

        /// <summary>Stores (EF6): a store added in its detail form with a location is stored on that tree node.</summary>
        [Fact]
        public void StoreAddedIsStoredWithItsLocation()
        {
            f.Tab("TbpStores");
            PlantFixture.OnDialog(form =>
            {
                form.Controls.Find("FormStoreDetailStoreName", true)[0].Text = "Spare parts";
                var location = (ComboBox)form.Controls.Find("FormStoreDetailLocation", true)[0];
                // The location combo is matched by its text; the assertion expects the node Hall A
                // to have TreeLocationID 2.
                location.SelectedIndex = location.Items.Cast<object>().ToList().FindIndex(i => i.ToString() == "Hall A");
                form.AcceptButton.PerformClick();
            });
            PlantFixture.Call(f.Find<CtlStoreList>("ctlStoreList1"), "MnuStoreAdd_Click", null, EventArgs.Empty);
            Assert.Equal(2, Int("SELECT TreeLocationID FROM Store WHERE StoreName = 'Spare parts'"));
        }
    
        /// <summary>A breakdown (or a work order of the given type) with one task, selected in the work order list; returns its ID.</summary>
        int NewWorkOrder(string name, int type = 3)
        {
            // Inserts an open order (state 1) on equipment 2, with the current time as its
            // generation tag, and reads back its new ID.
            int id = Int("INSERT INTO WorkOrder (WorkOrderName, WorkOrderState, MaintenanceType, Priority, Criticality, GenerationTag, EquipmentID) VALUES (@p0, 1, @p2, 1, 0, @p1, 2); SELECT SCOPE_IDENTITY()", name, DateTime.Now, type);
            // One task, tied to maintenance operation 1, is attached through @p1, the ID just
            // returned.
            f.Scalar("INSERT INTO WorkTask (WorkTaskName, WorkTaskState, Position, ExecutionDate, Duration, NeedExtern, TimeUsed, MaintenanceOperationID, WorkOrderID) VALUES ('Check', 1, 1, @p0, 5, 0, 0, 1, @p1)", DateTime.Now, id);
            f.Tab("TbpWorkOrders");
            var list = f.Find<TreeListView>("TlvWorkOrder");
            // The order was written behind the list's back, so the test polls until the list shows
            // it.
            Assert.True(PlantFixture.WaitFor(() => list.Objects.Cast<HierarchicalWorkOrder>().Any(w => w.ID == id)));
            list.SelectedObject = list.Objects.Cast<HierarchicalWorkOrder>().First(w => w.ID == id);
            return id;
        }

        /// <summary>Work orders: a rejected breakdown gets state 6 and a close date, and leaves the default list (states up to 4).</summary>
        [Fact]
        public void RejectedBreakdownIsClosedAndLeavesTheList()
        {
            var id = NewWorkOrder("Door sensor");
            // Answers Yes to the rejection's confirmation.
            PlantFixture.OnDialog(box => box.DialogResult = DialogResult.Yes);
            Assert.True(Menu(f.Find<TreeListView>("TlvWorkOrder"), "MnuWorkOrderReject"));
            Assert.Equal(6, Int("SELECT WorkOrderState FROM WorkOrder WHERE WorkOrderID = @p0", id));
            // A DBNull close date turns into null through the nullable cast, so NotNull proves a
            // real date was written.
            Assert.NotNull(f.Scalar("SELECT CloseDate FROM WorkOrder WHERE WorkOrderID = @p0", id) as DateTime?);
            // The list is read again after the reject; state 6 lies outside the states it shows by
            // default.
            Assert.DoesNotContain(f.Find<TreeListView>("TlvWorkOrder").Objects.Cast<HierarchicalWorkOrder>(), w => w.ID == id);
        }

        /// <summary>Work orders: a preventive order moved in its context menu gets the chosen execution date.</summary>
        [Fact]
        public void PreventiveWorkOrderMovedToTheChosenDate()
        {
            var id = NewWorkOrder("Greasing", 1);
            // Nine days ahead at 10:00, so the stored value must keep both the new day and the
            // time.
            var date = DateTime.Today.AddDays(9).AddHours(10);
            PlantFixture.OnDialog(form => { ((FormDateTimeSelect)form).NewDateTime = date; ((Button)form.Controls.Find("BtnOk", true)[0]).PerformClick(); });
            Assert.True(Menu(f.Find<TreeListView>("TlvWorkOrder"), "MnuWorkOrderMove"));
            Assert.Equal(date, f.Scalar("SELECT ExecutionDate FROM WorkOrder WHERE WorkOrderID = @p0", id));
        }

        /// <summary>Work orders: the text typed narrows the list to the matching orders, and unticking "corrective" hides the breakdowns.</summary>
        [Fact]
        public void WorkOrderListNarrowsToTheTextAndTheTypesTicked()
        {
            NewWorkOrder("Hydraulic hose", 1);
            var list = f.Find<TreeListView>("TlvWorkOrder");
            var text = f.Find<TextBox>("TxtFilter");
            var corrective = f.Find<CheckBox>("ChbCorrective");
            // Reads the rows on screen rather than Objects, so the list's filtering shows in the
            // result.
            Func<string[]> shown = () => list.Items.Cast<OLVListItem>().Select(i => ((HierarchicalWorkOrder)i.RowObject).Name).ToArray();
            try
            {
                text.Text = "Spindle";
                // Only the sample order contains Spindle, so exactly one row remains.
                Assert.Equal(new[] { "Spindle noise" }, shown());
                text.Text = "";
                // Unticking corrective hides breakdowns; the preventive order added above must
                // stay listed.
                corrective.Checked = false;
                Assert.DoesNotContain("Spindle noise", shown());
                Assert.Contains("Hydraulic hose", shown());
            }
            finally { text.Text = ""; corrective.Checked = true; }
        }

        /// <summary>Work orders: deleting one first names its tasks as constraints, then removes the tasks with the order.</summary>
        [Fact]
        public void DeletedWorkOrderGoesWithItsTasks()
        {
            var id = NewWorkOrder("Wrong entry");
            // The first dialog names the order's tasks; the confirmation question that follows is
            // handled by the nested handler registered here.
            PlantFixture.OnDialog(warning =>
            {
                PlantFixture.OnDialog(question => question.DialogResult = DialogResult.Yes);
                warning.DialogResult = DialogResult.OK;
            });
            PlantFixture.Call(f.Find<CtlWorkOrderList>("CtlWorkOrderList1"), "BtnDeleteBreakdown_Click", null, EventArgs.Empty);
            // Both counts must be 0: the tasks go with the order and are not left without it.
            Assert.Equal(0, Int("SELECT COUNT(*) FROM WorkTask WHERE WorkOrderID = @p0", id));
            Assert.Equal(0, Int("SELECT COUNT(*) FROM WorkOrder WHERE WorkOrderID = @p0", id));
        }
    
        /// <summary>Users: one added with a password and a mobile number is stored with the MD5 of the password and a mobile Phone row;
        /// a number that is not a phone number keeps the dialog open and stores nothing.</summary>
        [Fact]
        public void UserAddedWithPasswordAndMobile()
        {
            f.Tab("TbpUsers");
            var ctl = f.Find<CtlUserList>("CtlUserList1");
            PlantFixture.OnDialog(form =>
            {
                // Control names and values in pairs; the loop below steps through them two at a
                // time.
                string[] fields = { "TxtUserShortName", "ARO", "TxtUserFirstName", "Anne", "TxtUserLastName", "Roux", "TxtPassword", "secret", "TxtPhone", "06 11 22 33 44" };
                for (int i = 0; i < fields.Length; i += 2)
                    form.Controls.Find(fields[i], true)[0].Text = fields[i + 1];
                ((Button)form.Controls.Find("BtnOk", true)[0]).PerformClick();
            });
            PlantFixture.Call(ctl, "MnuUserAdd_Click", null, EventArgs.Empty);
            int id = Int("SELECT UserID FROM [User] WHERE UserLastName = 'Roux'");
            // The stored password is compared with a fixed hex digest, never with the typed text.
            Assert.Equal("5eb65d433a752f20d1da4eb86c784c8a", f.Scalar("SELECT Password FROM [User] WHERE UserID = @p0", id));
            // PhoneType 1 is the mobile row, tied to the user through TableName 'User' and the new
            // user ID.
            Assert.Equal("06 11 22 33 44", f.Scalar("SELECT Number FROM Phone WHERE TableName = 'User' AND PhoneType = 1 AND TableLinkID = @p0", id));

            bool stayedOpen = false;
            PlantFixture.OnDialog(form =>
            {
                form.Controls.Find("TxtUserShortName", true)[0].Text = "ABL";
                form.Controls.Find("TxtUserLastName", true)[0].Text = "Blanc";
                // Text that is not a phone number makes the OK handler refuse the form.
                form.Controls.Find("TxtPhone", true)[0].Text = "not a number";
                ((Button)form.Controls.Find("BtnOk", true)[0]).PerformClick();
                // Read right after the click: a visible form means the OK handler kept it open.
                stayedOpen = form.Visible;
                // Cancel then closes it so that the call below returns.
                form.DialogResult = DialogResult.Cancel;
            });
            PlantFixture.Call(ctl, "MnuUserAdd_Click", null, EventArgs.Empty);
            Assert.True(stayedOpen);
            // Nothing is stored for the refused entry.
            Assert.Equal(0, Int("SELECT COUNT(*) FROM [User] WHERE UserLastName = 'Blanc'"));
        }
    
        /// <summary>Work orders, calendar view: a double-click on the tab strip swaps the list for the calendar, which shows the
        /// work orders of the week by execution date.</summary>
        [Fact]
        public void CalendarViewShowsTheWeeksWorkOrders()
        {
            f.Tab("TbpWorkOrders");
            var ui = f.Plugin.Instance.MainUserControl;
            var calendar = f.Find<CtlWorkOrderCalendar>("CtlWorkOrderCalendar1");
            // The double-click toggles between list and calendar; the finally block sends it again
            // to bring the list back for later tests.
            PlantFixture.Call(ui, "TbcMainInterface_MouseDoubleClick", null, new MouseEventArgs(MouseButtons.Left, 2, 10, 10, 0));
            try
            {
                // In calendar mode the list side of the calendar's split container is collapsed.
                Assert.True(((SplitContainer)calendar.Parent.Parent).Panel1Collapsed);
                // Loads the week that holds the sample order's execution date. Column 1 holds the
                // order name and column 2 the machine.
                calendar.LoadDataAt(new DateTime(2026, 12, 17));
                var rows = All<ListView>(calendar).First().Items.Cast<ListViewItem>();
                Assert.Contains(rows, r => r.SubItems[1].Text == "Spindle noise" && r.SubItems[2].Text == "M01");
                // This date falls in a later week, where the sample order must be absent.
                calendar.LoadDataAt(new DateTime(2026, 12, 22));
                Assert.DoesNotContain(All<ListView>(calendar).First().Items.Cast<ListViewItem>(), r => r.SubItems[1].Text == "Spindle noise");
            }
            finally { PlantFixture.Call(ui, "TbcMainInterface_MouseDoubleClick", null, new MouseEventArgs(MouseButtons.Left, 2, 10, 10, 0)); }
        }

        /// <summary>Document types (a parameter tab): one added in its detail form is stored with its file filter.</summary>
        [Fact]
        public void DocumentTypeAddedIsStored()
        {
            f.Tab("TbpDocumentTypes");
            // The document type's name and file filter are filled and confirmed together.
            PlantFixture.OnDialogOk("TxtDocumentTypeName", "Drawing", "TxtFilter", "*.dxf");
            PlantFixture.Call(f.Find<CtlDocumentTypeList>("CtlDocumentTypeList1"), "MnuDocumentTypeAdd_Click", null, EventArgs.Empty);
            Assert.Equal("*.dxf", f.Scalar("SELECT Filter FROM DocumentType WHERE DocumentTypeName = 'Drawing'"));
        }
    
        /// <summary>Equipment: linking a machine equipment to the plant machine selected in the host's tree sets its IcamnetID;
        /// a plant machine already linked to another equipment is refused.</summary>
        [Fact]
        public void EquipmentLinkedToTheSelectedPlantMachine()
        {
            // A new equipment that is not linked to any plant machine yet.
            int id = Int("INSERT INTO Equipment (EquipmentName, EquipmentState, Criticality, EquipmentGroupID, EquipmentTypeID) VALUES ('Lathe', 0, 0, 1, 1); SELECT SCOPE_IDENTITY()");
            f.Tab("TbpEquipments");
            var ctl = f.Find<CtlEquipmentList>("CtlEquipmentList1");
            var list = f.Find<ObjectListView>("OlvEquipment");
            Func<object> lathe = () => list.Objects.Cast<object>().First(o => (int)o.GetType().GetProperty("EquipmentID").GetValue(o) == id);
            Assert.True(PlantFixture.WaitFor(() => list.Objects.Cast<object>().Any(o => (int)o.GetType().GetProperty("EquipmentID").GetValue(o) == id)));

            // Selects M01 in the host's tree through the plugin manager. M01 is already linked to
            // another equipment, so the link is refused with a warning.
            f.Pm.ObjectSelected(new TreeNode { Tag = f.Server.MachineList.First(m => m.Name == "M01") });
            list.SelectedObject = lathe();
            PlantFixture.OnDialog(warning => warning.DialogResult = DialogResult.OK);
            PlantFixture.Call(ctl, "MnuEquipmentLink_Click", null, EventArgs.Empty);
            // IsType DBNull tells an untouched column apart from a null result.
            Assert.IsType<DBNull>(f.Scalar("SELECT IcamnetID FROM Equipment WHERE EquipmentID = @p0", id));

            // A plant machine with ID 3, built here only so it can be selected; no other equipment
            // is linked to it.
            var m3 = new brideRia.MainMachine(f.Entreprise, f.Server, 1, new brideRia.T_Machine { ID = 3, Name = "M3" });
            f.Pm.ObjectSelected(new TreeNode { Tag = m3 });
            list.SelectedObject = lathe();
            // Yes confirms the link, and the equipment then stores the machine's ID 3 as its
            // IcamnetID.
            PlantFixture.OnDialog(question => question.DialogResult = DialogResult.Yes);
            PlantFixture.Call(ctl, "MnuEquipmentLink_Click", null, EventArgs.Empty);
            Assert.Equal(3, Int("SELECT IcamnetID FROM Equipment WHERE EquipmentID = @p0", id));
        }

        /// <summary>Work orders, breakdown for a disconnected machine: the program named in the ini (mixed case) is started with the
        /// machine's MDE address and the server's folder.</summary>
        [Fact]
        public void BreakdownForADisconnectedMachineStartsTheProgram()
        {
            string program = Path.Combine(f.Root, "Breakdown.sh"), args = program + ".args";
            // The script writes its arguments to a file next to itself, so the test can read what
            // the plugin passed.
            File.WriteAllText(program, "#!/bin/sh\necho \"$@\" > \"$0.args\"\n");
            // Marks the script as executable through chmod, which is needed for the plugin to
            // start it.
            System.Diagnostics.Process.Start("chmod", "+x " + program).WaitForExit();
            var machine = new TreeNode { Name = "M01", Tag = f.Machine("M01") };
            var root = new TreeNode { Tag = f.Entreprise };
            // The machine node is placed under a server node and a workshop node, so its parents
            // are set when it is selected.
            root.Nodes.Add(new TreeNode("Server1", new[] { new TreeNode("Fraisage", new[] { machine }) }) { Tag = f.Server });
            f.Pm.ObjectSelected(machine);
            f.Tab("TbpWorkOrders");
            PlantFixture.OnDialog(form =>
            {
                var tree = All<TreeListView>(form).First();
                // The dialog's equipment tree is searched depth first, and the M01 entry is
                // chosen.
                tree.SelectedObject = tree.Objects.Cast<HierarchicalEquipment>().First(e => e.Name == "M01");
                form.AcceptButton.PerformClick();
            });
            f.Find<Button>("BtnBreakdownDisconnectedMachine").PerformClick();
            // The program runs in its own process, so the test polls until its output file
            // appears.
            Assert.True(PlantFixture.WaitFor(() => File.Exists(args)));
            // The arguments must start with the machine's address and the plant folder, followed
            // by the article argument.
            Assert.StartsWith("127.0.0.1 " + f.Plant + " article=", File.ReadAllText(args));
        }

        /// <summary>Equipment documents: a file added by copy (documents folder given relative, as the sample ini has it) is
        /// stored as the document folder's &lt;id&gt;.txt and linked to the equipment.</summary>
        [Fact]
        public void DocumentAddedByCopyIsStoredInTheDocumentFolder()
        {
            string source = Path.Combine(f.Root, "plan.txt");
            File.WriteAllText(source, "plan");
            EditEquipment(2, detail =>
            {
                PlantFixture.OnDialog(form =>
                {
                    form.Controls.Find("TxtDocumentName", true)[0].Text = "Plan";
                    // The path and the file name boxes both get the full source path.
                    form.Controls.Find("TxtDocumentPathName", true)[0].Text = source;
                    form.Controls.Find("TxtFilename", true)[0].Text = source;
                    var type = (ComboBox)form.Controls.Find("CmbDocumentType", true)[0];
                    // Any document type whose text contains Text is picked.
                    type.SelectedIndex = type.Items.Cast<object>().ToList().FindIndex(i => i.ToString().Contains("Text"));
                    ((Button)form.Controls.Find("BtnOk", true)[0]).PerformClick();
                }, detail);
                // The add-by-copy item is clicked in the detail form's document list.
                Menu(detail.Controls.Find("OlvDocument", true)[0], "MnuDocumentAddCopy");
            });
            // TableLinkID 2 ties the document to equipment 2, the one edited above.
            int id = Int("SELECT d.DocumentID FROM Document d JOIN Document_TableLink l ON l.DocumentID = d.DocumentID WHERE d.DocumentName = 'Plan' AND l.TableLinkID = 2");
            // The copy is named after the document ID: ID 7, for example, gives
            // documents/Document/7.txt under the fixture root.
            Assert.Equal("plan", File.ReadAllText(Path.Combine(f.Root, "documents", "Document", id + ".txt")));
        }

        /// <summary>Equipment documents: a document linked to this equipment alone is deleted with its link row and its file.</summary>
        [Fact]
        public void DocumentDeletedGoesWithItsLinkAndFile()
        {
            // A document of type 2 linked only to equipment 1, with its file written at the path
            // the plugin derives from the ID.
            int id = Int("INSERT INTO Document (DocumentName, PathFileName, DocumentTypeID) VALUES ('Old plan', 'old.txt', 2); SELECT SCOPE_IDENTITY()");
            f.Scalar("INSERT INTO Document_TableLink (DocumentID, TableLinkID, TableName) VALUES (@p0, 1, 'Equipment')", id);
            string file = Path.Combine(f.Root, "documents", "Document", id + ".txt");
            File.WriteAllText(file, "old");
            EditEquipment(1, detail =>
            {
                var tab = (TabPage)detail.Controls.Find("TpaEquipmentDocumentation", true)[0];
                ((TabControl)tab.Parent).SelectedTab = tab;
                var documents = (ObjectListView)tab.Controls.Find("OlvDocument", true)[0];
                documents.SelectedObject = documents.Objects.Cast<CtlDocumentList.ModelDocument>().First(d => d.DocumentID == id);
                // The confirmation is registered with the detail form as its second argument, like
                // the other dialogs opened from that form.
                PlantFixture.OnDialog(question => question.DialogResult = DialogResult.Yes, detail);
                Menu(documents, "MnuDocumentDelete");
            });
            Assert.Equal(0, Int("SELECT COUNT(*) FROM Document_TableLink WHERE DocumentID = @p0", id));
            Assert.Equal(0, Int("SELECT COUNT(*) FROM Document WHERE DocumentID = @p0", id));
            // The file goes too, as no other equipment uses the document.
            Assert.False(File.Exists(file));
        }

        /// <summary>Opens the equipment's detail form from the equipment list's menu, acts in it, then closes it.</summary>
        void EditEquipment(int id, Action<Form> act)
        {
            f.Tab("TbpEquipments");
            var list = f.Find<ObjectListView>("OlvEquipment");
            Assert.True(PlantFixture.WaitFor(() => list.Items.Count > 0));
            list.SelectedObject = list.Objects.Cast<object>().First(o => (int)o.GetType().GetProperty("EquipmentID").GetValue(o) == id);
            // The detail form is closed with Cancel after act returns, so only what act saved
            // stays stored.
            PlantFixture.OnDialog(detail => { act(detail); detail.DialogResult = DialogResult.Cancel; });
            // Fails the test if the modify item is not offered for the selected equipment.
            Assert.True(Menu(list, "MnuEquipmentModify"));
        }

        /// <summary>Consumables: one added in the category Oils gets the next article number of the category.</summary>
        [Fact]
        public void ConsumableAddedGetsTheNextArticleNumber()
        {
            f.Tab("TbpConsumables");
            var list = f.Find<ObjectListView>("OlvConsumable");
            Assert.True(PlantFixture.WaitFor(() => list.Items.Count > 0));
            string number = null;
            PlantFixture.OnDialog(form =>
            {
                var category = (ComboBox)form.Controls.Find("CmbCategory", true)[0];
                category.SelectedIndex = category.Items.Cast<object>().ToList().FindIndex(i => i.ToString() == "Oils");
                // The number is read after the category is chosen and before OK, so it is the one
                // proposed for that category.
                number = form.Controls.Find("TxtNumberRenvevik", true)[0].Text;
                string[] fields = { "TxtMark", "Lubricants Ltd", "TxtReferenceArticle", "LUB-46", "TxtUnitPrice", "12", "TxtAlarmLevel", "1", "TxtWarningLevel", "2" };
                for (int i = 0; i < fields.Length; i += 2)
                    form.Controls.Find(fields[i], true)[0].Text = fields[i + 1];
                ((Button)form.Controls.Find("BtnOK", true)[0]).PerformClick();
                // Cancel closes the form after the save.
                form.DialogResult = DialogResult.Cancel; // the form is cleared for the next entry
            });
            Assert.True(Menu(list, "MnuConsumableAdd"));
            // The next number in Oils is expected to be OILS0000002.
            Assert.Equal("OILS0000002", number);
            // The supplier reference is stored in the link row between supplier and consumable,
            // found through the consumable's new number.
            Assert.Equal("LUB-46", f.Scalar("SELECT s.ReferenceConsumable FROM Consumable c JOIN Supplier_Consumable s ON s.ConsumableID = c.ConsumableID WHERE c.ConsumableName = 'OILS0000002'"));
        }

        /// <summary>Maintenance categories: one added under the group Milling is stored and shown in the expanded group.</summary>
        [Fact]
        public void CategoryAddedUnderAGroupIsShown()
        {
            f.Tab("TbpMaintenanceCategories");
            var tree = f.Find<TreeListView>("TlvEquipmentGroupTree");
            Assert.True(PlantFixture.WaitFor(() => tree.Items.Count > 0));
            tree.SelectedObject = tree.Roots.Cast<HierarchicalEquipmentGroupTree>().First(g => g.Name == "Milling");
            // The category's index and name are filled and confirmed together.
            PlantFixture.OnDialogOk("TxtMaintenanceCategoryIndex", "2", "TxtMaintenanceCategoryName", "Electrical");
            Assert.True(Menu(tree, "MnuEquipmentGroupCategoryAdd"));
            // The new category belongs to the group Milling, which has ID 1.
            Assert.Equal(1, Int("SELECT EquipmentGroupID FROM MaintenanceCategory WHERE MaintenanceCategoryName = 'Electrical'"));
            // The group is shown expanded after the add, so the new category appears among the
            // visible rows.
            Assert.Contains(tree.Items.Cast<OLVListItem>(), i => ((HierarchicalEquipmentGroupTree)i.RowObject).Name == "Electrical");
        }

        /// <summary>Stores and consumable categories: a store that holds lockers and a category in use are not deleted; the user
        /// is told why.</summary>
        [Fact]
        public void StoreWithLockersAndCategoryInUseAreKept()
        {
            // Each delete is answered Yes, and the title of the box that follows must be Error,
            // while the row stays in place.
            Assert.Equal("Error", DeleteAnswered("TbpStores", "OlvStore", "Main store", "MnuStoreDelete"));
            Assert.Equal(1, Int("SELECT COUNT(*) FROM Store WHERE StoreName = 'Main store'"));
            Assert.Equal("Error", DeleteAnswered("TbpConsumableCategories", "OlvConsumableCategory", "Oils", "MnuConsumableCategoryDelete"));
            Assert.Equal(1, Int("SELECT COUNT(*) FROM ConsumableCategory WHERE ConsumableCategoryName = 'Oils'"));
        }

        /// <summary>Document types: an unused one is deleted; one that a document uses is kept and the user is told why.</summary>
        [Fact]
        public void UnusedDocumentTypeGoesAndUsedOneIsKept()
        {
            // Adds an unused type Photo and a document that uses type 1, the type named Manual
            // kept below.
            f.Scalar("INSERT INTO DocumentType (DocumentTypeName, Filter) VALUES ('Photo', '*.jpg'); INSERT INTO Document (DocumentName, PathFileName, DocumentTypeID) VALUES ('Manual M01', 'm01.pdf', 1)");
            f.Tab("TbpDocumentTypes");
            var list = f.Find<ObjectListView>("OlvDocumentType");
            Assert.True(PlantFixture.WaitFor(() => list.Items.Count > 0));
            list.SelectedObject = list.Objects.Cast<CtlDocumentTypeList.ModelDocumentType>().First(t => t.Name == "Photo");
            PlantFixture.OnDialog(question => question.DialogResult = DialogResult.Yes);
            // The unused type is deleted once the question is answered Yes.
            Assert.True(Menu(list, "MnuDocumentTypeDelete"));
            Assert.Equal(0, Int("SELECT COUNT(*) FROM DocumentType WHERE DocumentTypeName = 'Photo'"));
            Assert.Equal("Error", DeleteAnswered("TbpDocumentTypes", "OlvDocumentType", "Manual", "MnuDocumentTypeDelete"));
            Assert.Equal(1, Int("SELECT COUNT(*) FROM DocumentType WHERE DocumentTypeName = 'Manual'"));
        }

        /// <summary>Deletes the named row of a list through its context menu, answering Yes; returns the title of the dialog that follows.</summary>
        string DeleteAnswered(string tab, string listName, string row, string item)
        {
            f.Tab(tab);
            var list = f.Find<ObjectListView>(listName);
            Assert.True(PlantFixture.WaitFor(() => list.Items.Count > 0));
            // Picks the first row object with any property equal to the given text; calling Equals
            // on row keeps null property values from throwing.
            list.SelectedObject = list.Objects.Cast<object>().First(o => o.GetType().GetProperties().Any(p => row.Equals(p.GetValue(o))));
            string told = null;
            // The error handler is registered inside the question handler, so it catches the box
            // shown after the Yes. told stays null if no error box follows.
            PlantFixture.OnDialog(question => { PlantFixture.OnDialog(error => { told = error.Text; error.DialogResult = DialogResult.OK; }, question); question.DialogResult = DialogResult.Yes; });
            Assert.True(Menu(list, item));
            return told;
        }

        /// <summary>Consumables to order: an emptied or overlarge quantity in the order dialog is reported and the dialog stays
        /// open; 5 then is stored.</summary>
        [Fact]
        public void OrderQuantityNotANumberIsReportedAndKeepsTheDialog()
        {
            f.Tab("TbpConsumables");
            // Opens the order list, which stays open as a window of its own rather than a modal
            // dialog.
            PlantFixture.Call(f.Find<CtlConsumableList>("CtlConsumableList1"), "MnuConsumableListToOrder_Click", null, EventArgs.Empty);
            var orders = Application.OpenForms.OfType<FormShowConsumableOrder>().Last();
            // Chooses the consumable directly through a property instead of clicking a row.
            orders.SelectedConsumableID = 2;
            PlantFixture.Call(orders, "MnuConsumableOrderAddOrder_Click", null, EventArgs.Empty);
            var form = Application.OpenForms.OfType<FormConsumableAddOrderDetail>().Last();
            // The empty and the overflowing quantities must be refused; 5 must be accepted.
            foreach (string quantity in new[] { "", "99999999999", "5" })
            {
                string told = null;
                form.Controls.Find("TxtUnitInOrder", true)[0].Text = quantity;
                // An error box is expected only for the refused entries.
                if (quantity != "5") PlantFixture.OnDialog(error => { told = error.Text; error.DialogResult = DialogResult.OK; });
                ((Button)form.Controls.Find("BtnOk", true)[0]).PerformClick();
                // For "" the box sets told and the form stays open, so true equals true. For "5"
                // no box appears and the form closes, so false equals false.
                Assert.Equal(quantity != "5", told != null && !form.IsDisposed);
            }
            // The accepted quantity closed and disposed of the form.
            Assert.True(form.IsDisposed);
            Assert.Equal(5, Int("SELECT UnitInOrders FROM Supplier_Consumable WHERE ConsumableID = 2"));
            // Closes the order list for the tests that follow.
            orders.Close();
        }
    }
}
