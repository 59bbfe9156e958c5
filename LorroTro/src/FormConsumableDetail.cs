/*
 * A Windows Forms dialog for creating or editing a consumable: its category, generated number,
 * mark, type, description, comment, alarm and warning levels, and up to three supplier rows (the
 * designer's fixed row plus two rows built at run time). FormConsumableDetail_Load picks the mode:
 * when ActConsumable carries a name, the fields, supplier rows, locker list and stock total are
 * filled from storage; otherwise the locker list is flagged as belonging to a new consumable.
 * BtnOK_Click sends the form to ObjectModify when ActConsumable is set and to ObjectAdd otherwise.
 * Extra supplier rows are found by control name ("CmbSupplier1", "TxtUnitPrice2", and so on), so
 * BtnSupplier_Click, ClearFields, AddSupplierOne/Two and InitializeSuppliers depend on the same
 * names, and the SupplierOneExist, SupplierTwoExist and nbrClickNewSupplier fields must match the
 * controls present. All storage goes through Globals.EntityManagerInterface calls that return a
 * bool and pass back an error message.
 */
using syreTix;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace LorroTro
{
    /// <summary>
    /// The Form of Consumable.
    /// </summary>
    public partial class FormConsumableDetail : Form
    {
        //Attibute
        /// <summary>
        /// The consumable which is selected or added.
        /// </summary>
        public Consumable ActConsumable { get; set; }
        /// <summary>
        /// Read by ObjectAdd after a successful save: when false, the fields are cleared so another
        /// consumable can be entered. This form never assigns it, so its value comes from the
        /// caller.
        /// </summary>
        public bool AddFromCtlOK;
        /// <summary>
        /// True while the second supplier row (controls with suffix 1) is shown. BtnSupplier_Click
        /// and ClearFields set and clear it, Load resets it, and ObjectAdd, ObjectModify and
        /// InitializeCmbSupplier read it.
        /// </summary>
        public bool SupplierOneExist;
        /// <summary>
        /// Same as SupplierOneExist, but for the third supplier row (controls with suffix 2).
        /// </summary>
        public bool SupplierTwoExist;
        /// <summary>
        /// Number of extra supplier rows requested, from 0 to 2. BtnSupplier_Click uses it to
        /// choose the name suffix and vertical offset of a row.
        /// </summary>
        private int nbrClickNewSupplier;
        /// <summary>
        /// Supplier ID of the first link read by InitializeSuppliers, which is the supplier of the
        /// fixed row.
        /// </summary>
        public int supplierFirstID;
        /// <summary>
        /// Supplier ID that InitializeSuppliers loaded into row 1, or 0 if none. AddSupplierOne
        /// deletes the link for this ID before saving the row, so choosing another supplier
        /// replaces the old link.
        /// </summary>
        public int supplierSupOneID;
        /// <summary>
        /// Supplier ID that InitializeSuppliers loaded into row 2, or 0 if none. AddSupplierTwo
        /// deletes the link for this ID in both of its paths.
        /// </summary>
        public int supplierSupTwoID;

        // contient les lockers dans lesquels le consommable est stocké
        private List<Locker_Consumable> lockerConsumableList = new List<Locker_Consumable>();

        /// <summary>
        /// The constructor of FormDetail
        /// </summary>
        public FormConsumableDetail()
        {
            // Must run first: the next two calls bind data to combo boxes and write label texts on
            // controls created here.
            InitializeComponent();
            // The category and supplier lists are bound in the constructor, before Load, so Load
            // can select the consumable's category from a filled list.
            InitializeComboBox();
            // Replaces the designer's fixed texts with messages from Globals.Lang.
            Translate();
        }

        /// <summary>
        /// Link with Lang and translate all controls.
        /// </summary>
        private void Translate()
        {
            this.Text = Globals.Lang.GetMsg("FormConsumableDetailTitle"); // Détail
            this.LblCategory.Text = Globals.Lang.GetMsg("FormConsumableDetailCategory");
            this.LblRenvevikNumber.Text = Globals.Lang.GetMsg("FormConsumableDetailRenvevikNumber");
            this.LblMark.Text = Globals.Lang.GetMsg("FormConsumableDetailMark");
            this.LblType.Text = Globals.Lang.GetMsg("FormConsumableDetailType");
            this.LblDescription.Text = Globals.Lang.GetMsg("FormConsumableDetailDescription");
            // One label heads all four columns of a supplier row, on two lines: supplier and
            // reference, then unit price and units in orders. This matches the left-to-right order
            // of CmbSupplier, TxtReferenceArticle, TxtUnitPrice and TxtUnitInOrders.
            this.LblSupplier.Text = Globals.Lang.GetMsg("FormConsumableDetailSupplier") + ", " + Globals.Lang.GetMsg("FormConsumableDetailReference") + ",\n" + Globals.Lang.GetMsg("FormConsumableDetailUnitPrice") + ", " + Globals.Lang.GetMsg("FormConsumableDetailUnitInOrders");
            this.LblUnitInStock.Text = Globals.Lang.GetMsg("FormConsumableDetailUnitInStock");
            this.LblUnitAlarmLevel.Text = Globals.Lang.GetMsg("FormConsumableDetailUnitAlarmLevel");
            this.LblWarningLevel.Text = Globals.Lang.GetMsg("FormConsumableDetailUnitWarningLevel");
            this.LblComment.Text = Globals.Lang.GetMsg("FormConsumableDetailComment");
            this.GpbLocker.Text = Globals.Lang.GetMsg("FormConsumableDetailGpbLocker");
            this.BtnOK.Text = Globals.Lang.GetMsg("BtnOk");
            this.BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }
        /// <summary>
        /// Event link with FormDetail show.
        /// Load all the information of this object in the controls.
        /// Fill the list contents and list occurences.
        /// </summary>
        private void FormConsumableDetail_Load(object sender, EventArgs e)
        {
            List<Supplier_Consumable> supplierListForConsumable = new List<Supplier_Consumable>();
            List<Supplier> supplierList = new List<Supplier>();
            Supplier supp = new Supplier();

            // Reset before InitializeSuppliers so the first extra row it creates gets suffix 1.
            nbrClickNewSupplier = 0;
            int qtty = 0;

            // Cleared here. InitializeSuppliers sets them again through BtnSupplier_Click for each
            // extra supplier link it loads.
            SupplierOneExist = false;
            SupplierTwoExist = false;

            // Si action = modify|view
            if (ActConsumable != null && !String.IsNullOrEmpty(ActConsumable.ConsumableName))
            {
                // fill Category
                this.CmbCategory.SelectedItem = ActConsumable.ConsumableCategory.ConsumableCategoryName;
                // The category is selected in three ways. The combo is then disabled, so the user
                // cannot raise CmbCategory_SelectedIndexChanged, and the loaded number is not
                // replaced by a newly generated one.
                this.CmbCategory.SelectedIndex = this.CmbCategory.Items.IndexOf(ActConsumable.ConsumableCategory.ConsumableCategoryName);
                this.CmbCategory.Text = ActConsumable.ConsumableCategory.ConsumableCategoryName;
                this.CmbCategory.Enabled = false;
                // TxtNumberRenvevik is disabled in the designer, so its text comes only from here
                // or from ChangeTxtRenvevik.
                this.TxtNumberRenvevik.Text = ActConsumable.ConsumableName;
                this.TxtMark.Text = ActConsumable.Mark;
                this.TxtType.Text = ActConsumable.ConsumableType;
                this.TxtDescription.Text = ActConsumable.Description;
                // Both levels are integers and are shown in their plain ToString form.
                TxtAlarmLevel.Text = ActConsumable.UnitAlarmLevel.ToString();
                TxtWarningLevel.Text = ActConsumable.UnitWarningLevel.ToString();
                this.TxtComment.Text = ActConsumable.Comment;

                // Fills the fixed supplier row from the first link, and one extra row for each
                // further link.
                InitializeSuppliers();

                string errorMessage;
                // The stock total is the sum of Quantity over all locker links of this consumable.
                // For example, quantities 5, 3 and 0 give "8". If the query fails, LblQtt keeps
                // its designer text "-".
                if (Globals.EntityManagerInterface.LockerConsumableGetListFromConsumable(ActConsumable.ConsumableID, out lockerConsumableList, out errorMessage))
                {
                    foreach (var q in lockerConsumableList)
                    {
                        qtty += q.Quantity;
                    }
                    this.LblQtt.Text = qtty.ToString();
                }

                // fill locker list
                this.OlvConsumableLockerList.ParentConsumableID = ActConsumable.ConsumableID;
                this.OlvConsumableLockerList.ParentConsumableName = ActConsumable.ConsumableName;
                this.OlvConsumableLockerList.isNewConsumable = false;

                // focus out
                this.TxtMark.Select();
                // Queries the locker links again and gives them to the control as display models.
                FillConsumableLocker();
            }
            else
            {
                // No named consumable, so the form is in add mode. ObjectAdd later reads this flag
                // to decide whether to clear the fields after saving.
                OlvConsumableLockerList.isNewConsumable = true;
                // Focus starts on the category, because the generated number depends on it.
                this.CmbCategory.Select();
            }
        }
        /// <summary>
        /// Initialize the two comboBox by additing the objects in the database.
        /// </summary>
        private void InitializeComboBox()
        {
            InitializeCmbCategory();
            // The fixed row gets the full supplier list. Rows added later get a reduced list
            // through the same method.
            InitializeCmbSupplier(CmbSupplier);
        }
        /// <summary>
        /// Binds the full supplier list to cmb, then removes entries already chosen in earlier
        /// rows. It removes the index selected in CmbSupplier when SupplierOneExist is true, and
        /// the index selected in CmbSupplier1 when SupplierTwoExist is true. Example: suppliers
        /// A,B,C,D with B chosen in the fixed row leave A,C,D. If row 1 (whose list is A,C,D) has D
        /// chosen at index 2, removing index 2 leaves A,C for row 2.
        /// </summary>
        private void InitializeCmbSupplier(ComboBox cmb)
        {
            string errorMessage = string.Empty;
            List<Supplier> suppliers;
            // On failure the combo keeps its earlier contents and the error message is dropped.
            if (Globals.EntityManagerInterface.SupplierGetList(out suppliers, out errorMessage))
            {
                cmb.DataSource = suppliers;

                if (SupplierOneExist)
                {
                    suppliers.RemoveAt(CmbSupplier.SelectedIndex);
                    cmb.DataSource = suppliers;
                }
                if (SupplierTwoExist)
                {
                    suppliers.RemoveAt(((ComboBox)Controls["CmbSupplier1"]).SelectedIndex);
                    cmb.DataSource = suppliers;
                }
            }
        }
        private void InitializeCmbCategory()
        {
            string errorMessage = string.Empty;
            List<ConsumableCategory> consumableCategoryList;
            if (Globals.EntityManagerInterface.ConsumableCategoryGetList(out consumableCategoryList, out errorMessage))
            {
                // The combo holds ConsumableCategory objects, so SelectedItem can be cast back to
                // that type in ObjectAdd and ChangeTxtRenvevik.
                this.CmbCategory.DataSource = consumableCategoryList;
            }
        }

        /// <summary>
        /// Builds a new Consumable from the fields and saves it, then saves its link to the
        /// fixed-row supplier with stock 0, then saves links for any extra rows shown. The alarm
        /// and warning levels must both be filled, and the fixed row needs both a reference and a
        /// price before anything is saved.
        /// </summary>
        public void ObjectAdd()
        {
            string errorMessage;

            Consumable cons = new Consumable();
            cons.ConsumableName = this.TxtNumberRenvevik.Text;
            cons.Mark = this.TxtMark.Text;
            cons.ConsumableType = this.TxtType.Text;
            cons.Description = this.TxtDescription.Text;
            cons.Comment = this.TxtComment.Text;
            cons.ConsumableCategory = (ConsumableCategory)this.CmbCategory.SelectedItem;

            // The supplier selected in the fixed row; its link is saved right after the
            // consumable.
            Supplier oneSupplier = (Supplier)CmbSupplier.SelectedItem;
            Supplier_Consumable suppCons = new Supplier_Consumable();



            // These stay as empty new objects unless the matching extra row exists below.
            Supplier supplier = new Supplier();
            Supplier supplierTwo = new Supplier();

            string refSupOne = "";
            string refSupTwo = "";

            string priceOne = "";
            string priceTwo = "";

            string unitInOrdersSuppOne = "";
            string unitInOrdersSuppTwo = "";

            // The flags are copied because ClearFields, called after a successful save, resets
            // them and removes the row controls. The row values are read into locals below for the
            // same reason.
            bool supplierOneShown = SupplierOneExist;
            bool supplierTwoShown = SupplierTwoExist;

            if (Controls["CmbSupplier1"] != null)
            {
                supplier = (Supplier)((ComboBox)Controls["CmbSupplier1"]).SelectedItem;
                refSupOne = Controls["TxtReferenceArticle1"].Text;
                // The comma is turned into a dot here as well as in ReadPrice.
                priceOne = Controls["TxtUnitPrice1"].Text.Replace(",", ".");
                unitInOrdersSuppOne = Controls["TxtUnitInOrders1"].Text;
            }
            if (Controls["CmbSupplier2"] != null)
            {
                supplierTwo = (Supplier)((ComboBox)Controls["CmbSupplier2"]).SelectedItem;
                refSupTwo = Controls["TxtReferenceArticle2"].Text;
                priceTwo = Controls["TxtUnitPrice2"].Text.Replace(",", ".");
                unitInOrdersSuppTwo = Controls["TxtUnitInOrders2"].Text;
            }

            // Both levels are required. Any digits-only text is accepted here, even when the alarm
            // level is not below the warning level; that check happens only in
            // TxtAlarmLevel_Leave.
            if (!TxtAlarmLevel.Text.Equals("") && !TxtWarningLevel.Text.Equals(""))
            {
                cons.UnitAlarmLevel = int.Parse(TxtAlarmLevel.Text);
                cons.UnitWarningLevel = int.Parse(TxtWarningLevel.Text);

                // Each missing field gets its own message, so both may appear one after the other.
                if (TxtUnitPrice.Text.Equals(""))
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("FormDetailErrorFieldEmpty", Globals.Lang.GetMsg("FormConsumableDetailUnitPrice")), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                if (TxtReferenceArticle.Text.Equals(""))
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("FormDetailErrorFieldEmpty", Globals.Lang.GetMsg("FormConsumableDetailReference")), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }

                // Saving goes ahead only when both fields of the fixed row are filled.
                if (!TxtReferenceArticle.Text.Equals("") && !TxtUnitPrice.Text.Equals(""))
                {
                    try
                    {

                        suppCons.UnitPrice = ReadPrice(TxtUnitPrice.Text);
                        suppCons.ReferenceConsumable = TxtReferenceArticle.Text;
                        // An empty units-in-orders field counts as 0.
                        suppCons.UnitInOrders = TxtUnitInOrders.Text != "" ? int.Parse(TxtUnitInOrders.Text) : 0;

                        // Short-circuit order matters: the link is saved only after ConsumableSave
                        // succeeds and gives cons its ID. If either call fails, the else-if branch
                        // below runs.
                        if (Globals.EntityManagerInterface.ConsumableSave(cons, out errorMessage)
                            && Globals.EntityManagerInterface.SupplierConsumableSave(
                                cons.ConsumableID, oneSupplier.SupplierID, suppCons.ReferenceConsumable, (decimal)suppCons.UnitPrice, suppCons.UnitInOrders.GetValueOrDefault(), 0, out errorMessage))
                        {
                            // Gives the locker control the new ID and marks the add as successful.
                            OlvConsumableLockerList.ParentConsumableID = cons.ConsumableID;
                            OlvConsumableLockerList.AddConsumableSuccess = true;
                            // ClearFields runs if the locker control is not in new-consumable
                            // mode, or if AddFromCtlOK is false. When both hold, it runs twice;
                            // the second run starts from already cleared fields.
                            if (!OlvConsumableLockerList.isNewConsumable)
                            {
                                this.ClearFields();
                            }
                            if (AddFromCtlOK == false)
                            {
                                this.ClearFields();
                            }
                        }
                        else if (Globals.EntityManagerInterface.ConsumableGet(cons.ConsumableID, out cons, out errorMessage)
                            && Globals.EntityManagerInterface.SupplierConsumableSave(cons.ConsumableID, oneSupplier.SupplierID, suppCons.ReferenceConsumable, (decimal)suppCons.UnitPrice, suppCons.UnitInOrders.GetValueOrDefault(), 0, out errorMessage))
                        {
                            // Fallback after a failed save: the consumable is reloaded using the
                            // ID cons holds at that point, and the fixed-row link is saved against
                            // it. AddConsumableSuccess is not set on this path.
                            OlvConsumableLockerList.ParentConsumableID = cons.ConsumableID;
                            if (!OlvConsumableLockerList.isNewConsumable)
                            {
                                this.ClearFields();
                            }
                            if (AddFromCtlOK == false)
                            {
                                this.ClearFields();
                            }
                        }
                        else
                        {
                            // Shows the message from whichever storage call ran last.
                            MessageBox.Show(this, errorMessage, Globals.Lang.GetMsg("error"),
                                MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }

                        // Extra rows are handled whatever the outcome of the main save, using
                        // cons.ConsumableID as it stands.
                        if (supplierOneShown)
                        {
                            if (priceOne.Equals("") || refSupOne.Equals(""))
                            {
                                // The row with suffix 1 is the second supplier overall, hence the
                                // message for supplier number two.
                                MessageBox.Show(this, Globals.Lang.GetMsg("FormDetailErrorSupplierNotAdded", Globals.Lang.GetMsg("FormDetailErrorSupplierNumberTwo")), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                            }
                            if (!refSupOne.Equals("") && !priceOne.Equals(""))
                            {
                                try
                                {

                                    Supplier_Consumable suppConsOneDt = new Supplier_Consumable();
                                    // A format pattern has no effect on a string argument, so
                                    // priceOne reaches ReadPrice unchanged.
                                    suppConsOneDt.UnitPrice = ReadPrice(string.Format("{0:0.00}", priceOne));
                                    suppConsOneDt.ReferenceConsumable = refSupOne;
                                    suppConsOneDt.UnitInOrders = unitInOrdersSuppOne != "" ? int.Parse(unitInOrdersSuppOne) : 0;

                                    // Each extra link first reloads the consumable by ID and is
                                    // saved only if the reload succeeds. Either failure shows the
                                    // error message.
                                    if (!Globals.EntityManagerInterface.ConsumableGet(cons.ConsumableID, out cons, out errorMessage) || !Globals.EntityManagerInterface.SupplierConsumableSave(cons.ConsumableID, supplier.SupplierID,
                                        suppConsOneDt.ReferenceConsumable, (decimal)suppConsOneDt.UnitPrice, suppConsOneDt.UnitInOrders.GetValueOrDefault(), 0, out errorMessage))
                                    {
                                        MessageBox.Show(this, errorMessage, Globals.Lang.GetMsg("error"),
                                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                                    }
                                }
                                catch
                                {
                                }
                            }
                        }
                        // Same handling as the row above, for the row with suffix 2 (the third
                        // supplier).
                        if (supplierTwoShown)
                        {
                            if (priceTwo.Equals("") || refSupTwo.Equals(""))
                            {
                                MessageBox.Show(this, Globals.Lang.GetMsg("FormDetailErrorSupplierNotAdded", Globals.Lang.GetMsg("FormDetailErrorSupplierNumberThree")), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                            }
                            if (!refSupTwo.Equals("") && !priceTwo.Equals(""))
                            {
                                try
                                {
                                    Supplier_Consumable suppConsSupTwoDt = new Supplier_Consumable();
                                    // Unlike row 1, the text is passed straight to ReadPrice.
                                    suppConsSupTwoDt.UnitPrice = ReadPrice(priceTwo);
                                    suppConsSupTwoDt.ReferenceConsumable = refSupTwo;
                                    suppConsSupTwoDt.UnitInOrders = unitInOrdersSuppTwo != "" ? int.Parse(unitInOrdersSuppTwo) : 0;

                                    if (!Globals.EntityManagerInterface.ConsumableGet(cons.ConsumableID, out cons, out errorMessage) || !Globals.EntityManagerInterface.SupplierConsumableSave(cons.ConsumableID, supplierTwo.SupplierID,
                                        suppConsSupTwoDt.ReferenceConsumable, (decimal)suppConsSupTwoDt.UnitPrice, suppConsSupTwoDt.UnitInOrders.GetValueOrDefault(), 0, out errorMessage))
                                    {
                                        MessageBox.Show(this, errorMessage, Globals.Lang.GetMsg("error"),
                                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                                    }
                                }
                                catch
                                {
                                }
                            }
                        }

                    }
                    catch (Exception ex)
                    {
                        // Catches parse and storage exceptions from the main block. Exceptions
                        // inside the two extra-row blocks are caught by their own empty handlers
                        // and produce no message.
                        MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"),
                            MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
            }
            else
            {
                // One message names both level fields, whichever of them is empty.
                MessageBox.Show(this, Globals.Lang.GetMsg("FormDetailErrorFieldsEmpty",
                    Globals.Lang.GetMsg("FormConsumableDetailUnitAlarmLevel"),
                    Globals.Lang.GetMsg("FormConsumableDetailUnitWarningLevel")), Globals.Lang.GetMsg("error"),
                    MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Generates the next number for the selected category: the first four letters of the
        /// category text in upper case, followed by a seven-digit sequence one higher than that of
        /// the last consumable returned for the category. Example: "Filters" with last name
        /// "FILT0000041" gives Substring(4,7) = "0000041", then 42, then "FILT0000042". This
        /// depends on the order the query returns, on category texts of at least four characters,
        /// and on stored names of at least eleven characters.
        /// </summary>
        void ChangeTxtRenvevik()
        {
            ConsumableCategory category = (ConsumableCategory)CmbCategory.SelectedItem;
            List<Consumable> consumables = new List<Consumable>();
            string errorMessage;
            string consNumber;
            int number;

            // With no category selected, the category and name come from ActConsumable, which must
            // then be set. The existing name is put back and is not overwritten at the end.
            if (category == null)
            {
                int categoryID;
                Globals.EntityManagerInterface.ConsumableCategoryGetFromConsumable(ActConsumable.ConsumableID, out categoryID, out errorMessage);
                Globals.EntityManagerInterface.ConsumableFromCategory(categoryID, out consumables, out errorMessage);
                TxtNumberRenvevik.Text = ActConsumable.ConsumableName;
            }
            else Globals.EntityManagerInterface.ConsumableFromCategory(category.ConsumableCategoryID, out consumables, out errorMessage);

            // A category with no consumables starts from 0, so its first number is 1, for example
            // "FILT0000001".
            if (consumables.Count == 0)
                consNumber = "0";
            else consNumber = consumables[consumables.Count - 1].ConsumableName.Substring(4, 7);

            number = int.Parse(consNumber) + 1;
            // Only a selected category produces a new number.
            if(category != null)
            TxtNumberRenvevik.Text = this.CmbCategory.Text.Substring(0, 4).ToUpper() + number.ToString("d7");
        }

        /// <summary>
        /// Copies the fields onto ActConsumable, reloads the stored consumable, and matches its
        /// supplier links in order against the rows. The first link is changed to the fixed row's
        /// values. The second and third links are rewritten if their row is shown and deleted if
        /// not. Rows shown beyond the existing links are added, then the consumable itself is
        /// written.
        /// </summary>
        private void ObjectModify()
        {
            string errorMessage;
            Consumable cons = new Consumable();
            ActConsumable.ConsumableName = this.TxtNumberRenvevik.Text;
            ActConsumable.Mark = this.TxtMark.Text;
            ActConsumable.ConsumableType = this.TxtType.Text;
            ActConsumable.Comment = this.TxtComment.Text;
            ActConsumable.Description = this.TxtDescription.Text;
            ActConsumable.ConsumableCategory = (ConsumableCategory)this.CmbCategory.SelectedItem;
            // Empty levels are stored as 0 here, while ObjectAdd refuses empty levels.
            ActConsumable.UnitAlarmLevel = !string.IsNullOrEmpty(TxtAlarmLevel.Text) ? int.Parse(TxtAlarmLevel.Text) : 0;
            ActConsumable.UnitWarningLevel = !string.IsNullOrEmpty(TxtWarningLevel.Text) ? int.Parse(TxtWarningLevel.Text) : 0;

            CmbCategory.Enabled = false;

            // If the reload fails, nothing is written and the dialog stays open without a message.
            if (Globals.EntityManagerInterface.ConsumableGet(ActConsumable.ConsumableID, out cons, out errorMessage))
            {
                List<Supplier_Consumable> suppConsumable;
                // InitializeSuppliers reads links with the same call, so the i-th link here is the
                // one loaded into the i-th row, as long as the returned order does not change.
                Globals.EntityManagerInterface.GetSuppliersFromConsumable(ActConsumable.ConsumableID, out suppConsumable, out errorMessage);
                int i = 0;
                foreach (Supplier_Consumable sc in suppConsumable)
                {
                    i++;
                    if (i == 1)
                    {
                        if (TxtReferenceArticle.Text.Equals("") || TxtUnitPrice.Text.Equals(""))
                        {
                            MessageBox.Show(this, Globals.Lang.GetMsg("FormDetailErrorSupplierNotAdded", ""), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                        if (!TxtReferenceArticle.Text.Equals("") && !TxtUnitPrice.Text.Equals(""))
                        {
                            Supplier supp = (Supplier)CmbSupplier.SelectedItem;
                            string refSup = TxtReferenceArticle.Text;
                            decimal price = ReadPrice(TxtUnitPrice.Text);
                            int unitInOrdersSup = TxtUnitInOrders.Text != "" ? int.Parse(TxtUnitInOrders.Text) : 0;

                            // The link is rewritten from the old supplier ID (sc.SupplierID) to
                            // the supplier now selected in the fixed row.
                            Globals.EntityManagerInterface.SupplierConsumableModify(cons.ConsumableID, sc.SupplierID, supp.SupplierID, refSup, price, unitInOrdersSup, 0, out errorMessage);
                        }
                    }
                    else if (i == 2)
                    {
                        if (SupplierOneExist)
                        {
                            AddSupplierOne();
                        }
                        else
                            Globals.EntityManagerInterface.SupplierConsumableDelete(cons.ConsumableID, sc.SupplierID, out errorMessage);
                    }
                    else if (i == 3)
                    {
                        if (SupplierTwoExist)
                        {
                            AddSupplierTwo();
                        }
                        else Globals.EntityManagerInterface.SupplierConsumableDelete(cons.ConsumableID, sc.SupplierID, out errorMessage);
                    }
                }
                // Adds rows that had no link to replace. Examples: with one link and both rows
                // shown, the loop handles only link 1, and both AddSupplierOne and AddSupplierTwo
                // run here. With two links, only AddSupplierTwo runs here. With three links,
                // neither runs here.
                if (SupplierOneExist && suppConsumable.Count == 1)
                {
                    AddSupplierOne();
                }
                if (SupplierTwoExist && suppConsumable.Count <= 2)
                {
                    AddSupplierTwo();
                }
                // The consumable itself is written only after its supplier links. The dialog
                // closes with OK only when the consumable could be reloaded above and written.
                if (!Globals.EntityManagerInterface.ConsumableModify(ActConsumable, out errorMessage))
                {
                    // On failure the dialog stays open, but ActConsumable already holds the edited
                    // values in memory.
                    MessageBox.Show(this, errorMessage, Globals.Lang.GetMsg("error"),
                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }
                this.DialogResult = DialogResult.OK;
                this.Close();
            }
        }

        /// <summary>
        /// Writes row 1 for ActConsumable; callers run it only when SupplierOneExist is true, so
        /// the row controls exist. If the reference or price is empty, the link for the selected
        /// supplier is deleted. Otherwise the link loaded into this row is deleted, then a link for
        /// the selected supplier is saved. Example: loaded supplier 7 and selected supplier 9
        /// delete link 7 and save link 9.
        /// </summary>
        private void AddSupplierOne()
        {
            Supplier supp = (Supplier)((ComboBox)Controls["CmbSupplier1"]).SelectedItem;
            string errorMessage;
            if (Controls["TxtReferenceArticle1"].Text.Equals("") || Controls["TxtUnitPrice1"].Text.Equals(""))
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("FormDetailErrorSupplierNotAdded", Globals.Lang.GetMsg("FormDetailErrorSupplierNumberTwo")), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                Globals.EntityManagerInterface.SupplierConsumableDelete(ActConsumable.ConsumableID, supp.SupplierID, out errorMessage);
            }
            if (!Controls["TxtReferenceArticle1"].Text.Equals("") && !Controls["TxtUnitPrice1"].Text.Equals(""))
            {
                string refSup = Controls["TxtReferenceArticle1"].Text;
                decimal price = ReadPrice(Controls["TxtUnitPrice1"].Text);
                int unitInOrdersSup = Controls["TxtUnitInOrders1"].Text != "" ? int.Parse(Controls["TxtUnitInOrders1"].Text) : 0;
                // Links written from this form carry a stock of 0.
                int unitInStockSup = 0;
                if (supplierSupOneID != 0)
                {
                    Globals.EntityManagerInterface.SupplierConsumableDelete(ActConsumable.ConsumableID, supplierSupOneID, out errorMessage);
                }
                Globals.EntityManagerInterface.SupplierConsumableSave(ActConsumable.ConsumableID, supp.SupplierID, refSup, price, unitInOrdersSup, unitInStockSup, out errorMessage);
            }
        }
        private void AddSupplierTwo()
        {
            Supplier_Consumable sc;
            // Callers run this only when SupplierTwoExist is true, so the row 2 controls exist.
            Supplier supp = (Supplier)((ComboBox)Controls["CmbSupplier2"]).SelectedItem;
            string errorMessage;
            // An incomplete row removes any link for the selected supplier, as in AddSupplierOne.
            if (Controls["TxtReferenceArticle2"].Text.Equals("") || Controls["TxtUnitPrice2"].Text.Equals(""))
            {
                MessageBox.Show(this, Globals.Lang.GetMsg("FormDetailErrorSupplierNotAdded", Globals.Lang.GetMsg("FormDetailErrorSupplierNumberThree")), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                Globals.EntityManagerInterface.SupplierConsumableDelete(ActConsumable.ConsumableID, supp.SupplierID, out errorMessage);
            }
            if (!Controls["TxtReferenceArticle2"].Text.Equals("") && !Controls["TxtUnitPrice2"].Text.Equals(""))
            {

                string refSup = Controls["TxtReferenceArticle2"].Text;
                decimal price = ReadPrice(Controls["TxtUnitPrice2"].Text);
                int unitInOrdersSup = Controls["TxtUnitInOrders2"].Text != "" ? int.Parse(Controls["TxtUnitInOrders2"].Text) : 0;
                int unitInStockSup = 0;
                // If a link for the selected supplier exists, the link loaded into row 2 is
                // deleted and the row saved anew. Otherwise the link loaded into row 2, if any, is
                // deleted and a new link is saved.
                if (Globals.EntityManagerInterface.SupplierConsumableGet(ActConsumable.ConsumableID, supp.SupplierID, out sc, out errorMessage))
                {
                    // update
                    Globals.EntityManagerInterface.SupplierConsumableDelete(ActConsumable.ConsumableID, supplierSupTwoID, out errorMessage);
                    Globals.EntityManagerInterface.SupplierConsumableSave(ActConsumable.ConsumableID, supp.SupplierID, refSup, price, unitInOrdersSup, unitInStockSup, out errorMessage);
                }
                else
                { //nouveau
                    if (supplierSupTwoID != 0)
                    {
                        Globals.EntityManagerInterface.SupplierConsumableDelete(ActConsumable.ConsumableID, supplierSupTwoID, out errorMessage);
                    }
                    Globals.EntityManagerInterface.SupplierConsumableSave(ActConsumable.ConsumableID, supp.SupplierID, refSup, price, unitInOrdersSup, unitInStockSup, out errorMessage);
                }
            }
        }

        /// <summary>
        /// Resets the form for the next entry after an add. ChangeTxtRenvevik runs first, so the
        /// number moves on for the category still selected. The category and fixed-row supplier
        /// selections are kept.
        /// </summary>
        private void ClearFields()
        {
            ChangeTxtRenvevik();
            this.TxtReferenceArticle.Text = "";
            this.TxtMark.Text = "";
            this.TxtComment.Text = "";
            this.TxtDescription.Text = "";
            this.TxtReferenceArticle.Text = "";
            this.TxtType.Text = "";
            this.TxtUnitPrice.Text = "";
            this.TxtAlarmLevel.Text = "";
            this.TxtWarningLevel.Text = "";
            this.TxtUnitInOrders.Text = "";

            // The four controls of a row are added and removed together, so checking the combo is
            // enough.
            if (Controls["CmbSupplier1"] != null)
            {
                Controls.Remove(this.Controls["CmbSupplier1"]);
                Controls.Remove(this.Controls["TxtUnitPrice1"]);
                Controls.Remove(this.Controls["TxtReferenceArticle1"]);
                Controls.Remove(this.Controls["TxtUnitInOrders1"]);
            }
            if (this.Controls["CmbSupplier2"] != null)
            {
                Controls.Remove(this.Controls["CmbSupplier2"]);
                Controls.Remove(this.Controls["TxtUnitPrice2"]);
                Controls.Remove(this.Controls["TxtReferenceArticle2"]);
                Controls.Remove(this.Controls["TxtUnitInOrders2"]);
            }

            // With the flags and counter at zero, the next press of "+" creates row 1 again.
            SupplierOneExist = false;
            SupplierTwoExist = false;
            nbrClickNewSupplier = 0;
            BtnMoreSupplier.Enabled = true;
            BtnLessSupplier.Enabled = false;
        }

        /// <summary>
        /// A typed price takes a comma or a dot as its decimal separator, whatever the culture.
        /// </summary>
        private static decimal ReadPrice(string text)
        {
            // Example: "12,50" becomes "12.50" and is read as 12.50. A value with both separators,
            // such as "1,234.5", becomes "1.234.5" and throws FormatException, as does an empty
            // string.
            return Convert.ToDecimal(text.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture);
        }

        private void BtnOK_Click(object sender, EventArgs e)
        {
            // Routing is by null alone. A non-null ActConsumable with an empty name, which Load
            // treated as add mode, still goes to ObjectModify.
            if (ActConsumable != null)
                this.ObjectModify();
            else
                this.ObjectAdd();
        }
        /// <summary>
        /// Shared by "+" and "-". Only "+" increments the counter, so "-" runs the branch for the
        /// last row shown and removes that row. Each row is placed 24 pixels below the previous
        /// one, starting from the fixed row: with CmbSupplier at y=260, row 1 sits at 284 and row 2
        /// at 308. Controls are built on every press, including "-" presses, where they are not
        /// added.
        /// </summary>
        private void BtnSupplier_Click(object sender, EventArgs e)
        {
            BtnLessSupplier.Enabled = true;
            int y = this.CmbSupplier.Location.Y;
            int x = this.CmbSupplier.Location.X;
            int priceX = this.TxtUnitPrice.Location.X;
            int refSupX = this.TxtReferenceArticle.Location.X;
            int unitInOrdersX = this.TxtUnitInOrders.Location.X;

            if (((Button)sender).Name.Equals("BtnMoreSupplier"))
            {
                nbrClickNewSupplier++;
            }
            // Vertical offset: counter 1 adds 24 pixels and counter 2 adds 48.
            y = (nbrClickNewSupplier * 24) + y;

            ComboBox cmbSupplierSup = new ComboBox();
            cmbSupplierSup.Width = this.CmbSupplier.Width;
            cmbSupplierSup.Height = this.CmbSupplier.Height;
            cmbSupplierSup.Location = new System.Drawing.Point(x, y);
            cmbSupplierSup.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            cmbSupplierSup.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            cmbSupplierSup.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            cmbSupplierSup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;

            TextBox txtUnitPriceSup = new TextBox();
            txtUnitPriceSup.Width = this.TxtUnitPrice.Width;
            txtUnitPriceSup.Height = this.TxtUnitPrice.Height;
            txtUnitPriceSup.Location = new System.Drawing.Point(priceX, y);
            txtUnitPriceSup.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            // Extra price and order fields get the same key filters as the fixed row.
            txtUnitPriceSup.KeyPress += new KeyPressEventHandler(TxtDecimal_KeyPress);

            TextBox txtRefSup = new TextBox();
            txtRefSup.Width = this.TxtReferenceArticle.Width;
            txtRefSup.Height = this.TxtReferenceArticle.Height;
            txtRefSup.Location = new System.Drawing.Point(refSupX, y);
            txtRefSup.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;

            TextBox txtUnitInOrdersSup = new TextBox();
            txtUnitInOrdersSup.Width = this.TxtUnitInOrders.Width;
            txtUnitInOrdersSup.Height = this.TxtUnitInOrders.Height;
            txtUnitInOrdersSup.Location = new System.Drawing.Point(unitInOrdersX, y);
            txtUnitInOrdersSup.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            txtUnitInOrdersSup.KeyPress += new KeyPressEventHandler(TxtNumeric_KeyPress);

            if (nbrClickNewSupplier == 1)
            {
                // "+" stays enabled after row 1 and is disabled after row 2, which limits the form
                // to two extra rows.
                BtnMoreSupplier.Enabled = true;

                cmbSupplierSup.Name = "CmbSupplier1";
                txtUnitPriceSup.Name = "TxtUnitPrice1";
                txtRefSup.Name = "TxtReferenceArticle1";
                txtUnitInOrdersSup.Name = "TxtUnitInOrders1";
                SupplierOneExist = true;
                
                // Runs after SupplierOneExist is set, so the list excludes the supplier chosen in
                // the fixed row.
                InitializeCmbSupplier(cmbSupplierSup);
                if (((Button)sender).Name.Equals("BtnMoreSupplier"))
                {
                    Controls.Add(cmbSupplierSup);
                    Controls.Add(txtUnitPriceSup);
                    Controls.Add(txtRefSup);
                    Controls.Add(txtUnitInOrdersSup);
                }
                else
                {
                    // Removing row 1 brings the counter back to 0 and disables "-".
                    nbrClickNewSupplier--;
                    BtnLessSupplier.Enabled = false;
                    if (this.Controls["CmbSupplier1"] != null)
                    {
                        Controls.Remove(this.Controls["CmbSupplier1"]);
                        Controls.Remove(this.Controls["TxtUnitPrice1"]);
                        Controls.Remove(this.Controls["TxtReferenceArticle1"]);
                        Controls.Remove(this.Controls["TxtUnitInOrders1"]);
                    }

                    SupplierOneExist = false;
                }
            }
            else if (nbrClickNewSupplier == 2)
            {
                BtnMoreSupplier.Enabled = false;
                cmbSupplierSup.Name = "CmbSupplier2";
                txtUnitPriceSup.Name = "TxtUnitPrice2";
                txtRefSup.Name = "TxtReferenceArticle2";
                txtUnitInOrdersSup.Name = "TxtUnitInOrders2";
                SupplierTwoExist = true;

                // Both flags are true at this point, so row 2's list excludes the choices of the
                // fixed row and of row 1.
                InitializeCmbSupplier(cmbSupplierSup);
                if (((Button)sender).Name.Equals("BtnMoreSupplier"))
                {
                    this.Controls.Add(cmbSupplierSup);
                    this.Controls.Add(txtUnitPriceSup);
                    this.Controls.Add(txtRefSup);
                    this.Controls.Add(txtUnitInOrdersSup);
                }
                else
                {
                    nbrClickNewSupplier--;
                    if (this.Controls["CmbSupplier2"] != null)
                    {
                        Controls.Remove(this.Controls["CmbSupplier2"]);
                        Controls.Remove(this.Controls["TxtUnitPrice2"]);
                        Controls.Remove(this.Controls["TxtReferenceArticle2"]);
                        Controls.Remove(this.Controls["TxtUnitInOrders2"]);
                    }

                    SupplierTwoExist = false;
                }
            }
            else if (nbrClickNewSupplier == 0)
            {
                BtnLessSupplier.Enabled = false;
            }
        }

        private void CmbCategory_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Selecting another category generates a new number for it.
            this.ChangeTxtRenvevik();
        }

        /// <summary>
        /// When the alarm field loses focus, an alarm level at or above the warning level shows an
        /// error and disables OK. For example, alarm 10 with warning 5 disables OK; alarm 3 with
        /// warning 5 enables it. If either field cannot be parsed, such as an empty warning, the
        /// exception is swallowed and OK keeps its state.
        /// </summary>
        private void TxtAlarmLevel_Leave(object sender, EventArgs e)
        {
            try
            {
                if (int.Parse(TxtAlarmLevel.Text) >= int.Parse(TxtWarningLevel.Text))
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_73"), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    BtnOK.Enabled = false;
                }
                else
                {
                    BtnOK.Enabled = true;
                }
            }
            catch
            {

            }
        }
        private void TxtDecimal_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Setting Handled to true drops the key. Only digits, backspace, dot and comma get
            // through.
            e.Handled = !(char.IsDigit(e.KeyChar) || e.KeyChar.Equals('\b') || e.KeyChar.Equals('.') || e.KeyChar.Equals(','));
            // Runs on every key press, accepted or not, so the block set by TxtAlarmLevel_Leave
            // lasts only until the next key press in any field using these filters.
            BtnOK.Enabled = true;
        }
        private void TxtNumeric_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Integer fields accept only digits and backspace.
            e.Handled = !(char.IsDigit(e.KeyChar) || e.KeyChar.Equals('\b'));
            BtnOK.Enabled = true;
        }

        /// <summary>
        /// Replaces lockerConsumableList with fresh data and shows it in the locker control. The
        /// Locker and Consumable of each link must be loaded, because their names are read.
        /// </summary>
        private void FillConsumableLocker()
        {
            string errorMessage;
            if (Globals.EntityManagerInterface.LockerConsumableGetListFromConsumable(ActConsumable.ConsumableID, out lockerConsumableList, out errorMessage))
            {
                // Maps each link to a row model: Width becomes WidthPos and Quantity becomes
                // QuantityPerUnit.
                var models = lockerConsumableList.Select(e => new CtlConsumableLockerList.ModelConsumableLocker
                {
                    LockerID = e.LockerID,
                    LockerName = e.Locker.LockerName,
                    ConsumableID = e.ConsumableID,
                    ConsumableName = e.Consumable.ConsumableName,
                    DeepPos = e.DeepPos,
                    WidthPos = e.Width,
                    QuantityPerUnit = e.Quantity
                }).ToList();

                this.OlvConsumableLockerList.SetObjects(models);
            }
        }

        /// <summary>
        /// Fills the supplier rows from the consumable's links in the order returned. The first
        /// link fills the fixed row. The second calls BtnSupplier_Click as if "+" were pressed,
        /// creating row 1, then fills it. Later links do the same for row 2. A fourth link raises
        /// the counter to 3, which matches no branch, so no row is added and its values overwrite
        /// row 2.
        /// </summary>
        private void InitializeSuppliers()
        {
            List<Supplier_Consumable> suppCons = new List<Supplier_Consumable>();
            Supplier supp = new Supplier();
            int counter = 0;


            string errorMessage;

            Globals.EntityManagerInterface.GetSuppliersFromConsumable(ActConsumable.ConsumableID, out suppCons, out errorMessage);
            foreach (Supplier_Consumable sc in suppCons)
            {
                counter++;
                Globals.EntityManagerInterface.SupplierGet(sc.SupplierID, out supp, out errorMessage);
                if (counter == 1)
                {
                    CmbSupplier.SelectedItem = supp.SupplierName;
                    this.CmbSupplier.Text = supp.SupplierName;
                    supplierFirstID = supp.SupplierID;
                    // UnitPrice must have a value; it is shown with two decimals, for example 4.5
                    // as "4.50".
                    this.TxtUnitPrice.Text = sc.UnitPrice.Value.ToString("0.00");
                    this.TxtReferenceArticle.Text = sc.ReferenceConsumable;
                    TxtUnitInOrders.Text = sc.UnitInOrders.ToString();
                }
                else if (counter == 2)
                {
                    // Creating the row through the click handler sets SupplierOneExist and the
                    // counter exactly as a user press would.
                    BtnSupplier_Click(BtnMoreSupplier, EventArgs.Empty);
                    ((ComboBox)Controls["CmbSupplier1"]).SelectedItem = supp.SupplierName;
                    supplierSupOneID = supp.SupplierID;
                    ((ComboBox)Controls["CmbSupplier1"]).Text = supp.SupplierName;
                    Controls["TxtUnitPrice1"].Text = sc.UnitPrice.Value.ToString("0.00");
                    Controls["TxtReferenceArticle1"].Text = sc.ReferenceConsumable;
                    Controls["TxtUnitInOrders1"].Text = sc.UnitInOrders.ToString();
                }
                else
                {
                    BtnSupplier_Click(BtnMoreSupplier, EventArgs.Empty);
                    ((ComboBox)Controls["CmbSupplier2"]).SelectedItem = supp.SupplierName;
                    ((ComboBox)Controls["CmbSupplier2"]).Text = supp.SupplierName;
                    supplierSupTwoID = supp.SupplierID;
                    Controls["TxtUnitPrice2"].Text = sc.UnitPrice.Value.ToString("0.00");
                    Controls["TxtReferenceArticle2"].Text = sc.ReferenceConsumable;
                    Controls["TxtUnitInOrders2"].Text = sc.UnitInOrders.ToString();
                }
            }
        }

        /// <summary>
        /// Recomputes LblQtt with the same sum used in Load. ActConsumable must be set.
        /// </summary>
        public void UpdateNumber()
        {
            string errorMessage;
            int qtty = 0;
            if (Globals.EntityManagerInterface.LockerConsumableGetListFromConsumable(ActConsumable.ConsumableID, out lockerConsumableList, out errorMessage))
            {
                foreach (var q in lockerConsumableList)
                {
                    qtty += q.Quantity;
                }
                this.LblQtt.Text = qtty.ToString();
            }
        }
    }
}
