/*
 * Builds a dialog that edits a maintenance operation or attaches one to ParentMaintenanceProcedure
 * through a link row that carries a position. On load it picks the edit layout (narrow, with the
 * list hidden) or the pick-or-create layout (wide, listing operations not yet linked to the
 * procedure). The Link and Unlink buttons set or clear existingMaintenanceOperation and lock or
 * unlock the fields, and OK dispatches to ObjectModify, ObjectLink or ObjectAdd. Those helpers
 * write through Globals.DbManager, call Globals.DbConnector.ResetEntities after each successful
 * insert, and keep the dialog open by setting DialogResult to None when a step fails.
 */
using System;
using System.Collections.Generic;
using System.Data.Odbc;
using System.Linq;
using System.Windows.Forms;
using brideRia;
using syreTix;

namespace LorroTro
{
    /// <summary>
    /// Dialog with three modes chosen on OK: edit ActMaintenanceOperation, link
    /// existingMaintenanceOperation to ParentMaintenanceProcedure, or create a new operation and
    /// link it. ParentMaintenanceProcedure must be set before the form loads in every mode.
    /// </summary>
    public class FormMaintenanceOperationDetail : Form
    {
        /// <summary>
        /// Set by BtnLink_Click and cleared by BtnUnlink_Click. While it is set and
        /// ActMaintenanceOperation is null, OK links this operation instead of creating one.
        /// </summary>
        private MaintenanceOperation existingMaintenanceOperation = null;

        /// <summary>
        /// Dispose releases this container only when it is not null.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Button BtnCancel;
        private System.Windows.Forms.Button BtnOk;
        private System.Windows.Forms.TextBox TxtMaintenanceOperationName;
        private System.Windows.Forms.Label LblNeedExtern;
        private System.Windows.Forms.Label LblDuration;
        private System.Windows.Forms.TextBox TxtDuration;
        private System.Windows.Forms.Label LblMaintenanceOperationName;
        private System.Windows.Forms.Label LblDescription;
        private System.Windows.Forms.TextBox TxtDescription;
        private System.Windows.Forms.CheckBox ChbNeedExtern;
        private System.Windows.Forms.GroupBox GpbExisting;
        private System.Windows.Forms.Button BtnLink;
        /// <summary>
        /// Its rows are HierarchicalMaintenanceMapTree objects built in the Load handler, not
        /// entities, so a selected row gives only an ID.
        /// </summary>
        private BrightIdeasSoftware.ObjectListView OlvMaintenanceOperation;
        private BrightIdeasSoftware.OLVColumn OlvColName;
        private BrightIdeasSoftware.OLVColumn OlvColDuration;
        private BrightIdeasSoftware.OLVColumn OlvColNeedExtern;
        private BrightIdeasSoftware.OLVColumn OlvColDescription;
        private System.Windows.Forms.GroupBox GpbNew;
        /// <summary>
        /// Its value belongs to the link row, so it stays editable in link mode while the other
        /// fields are locked.
        /// </summary>
        private System.Windows.Forms.TextBox TxtPosition;
        private System.Windows.Forms.Label LblPosition;
        /// <summary>
        /// Panel1 holds GpbNew and Panel2 holds GpbExisting. Collapsing Panel2 together with a
        /// width of 483 gives the narrow single-group layout.
        /// </summary>
        private System.Windows.Forms.SplitContainer splitContainer1;
        /// <summary>
        /// Its Visible flag is kept equal to splitContainer1.Panel2Collapsed, so it shows only
        /// while the list is hidden.
        /// </summary>
        private System.Windows.Forms.Button BtnShowExisting;
        private System.Windows.Forms.Button BtnUnlink;

        /// <summary>
        /// Get or set the parent maintenance procedure link with the maintenance operation.
        /// </summary>
        public MaintenanceProcedure ParentMaintenanceProcedure { get; set; }

        /// <summary>
        /// Get or set the act to modify maintenance operation.
        /// </summary>
        public MaintenanceOperation ActMaintenanceOperation { get; set; }

        /// <summary>
        /// Constructor
        /// </summary>
        public FormMaintenanceOperationDetail()
        {
            // This creates the controls and wires the Load, Click, TextChanged and KeyPress
            // handlers used below.
            InitializeComponent();
            // Must follow InitializeComponent so the translated texts replace the designer's
            // placeholder texts.
            Translate();
        }

        /// <summary>
        /// Functionnality done when the form are loading.
        /// </summary>
        /// <param name="sender">Object caller.</param>
        /// <param name="e">Event arguments.</param>
        private void FormMaintenanceOperationDetail_Load(object sender, EventArgs e)
        {
            // Edit mode needs an operation with a non-empty name. Otherwise the form opens wide
            // with the list of operations that can still be linked.
            if (ActMaintenanceOperation != null && !string.IsNullOrEmpty(ActMaintenanceOperation.MaintenanceOperationName))
            {
                // The fields are filled from the object passed in, not re-read from the database.
                // Setting the name raises TextChanged, and the Load handler recomputes the OK
                // state at the end anyway.
                this.TxtMaintenanceOperationName.Text = ActMaintenanceOperation.MaintenanceOperationName;
                this.TxtDescription.Text = ActMaintenanceOperation.Description;
                // The value is written as text so that TryReadDuration can parse it back when OK
                // is clicked.
                this.TxtDuration.Text = ActMaintenanceOperation.Duration.ToString();
                this.ChbNeedExtern.Checked = ActMaintenanceOperation.NeedExtern;

                // Position belongs to the link row between operation and procedure, not to the
                // operation, so it is looked up by both IDs.
                MaintenanceOperation_MaintenanceProcedure mmp = Globals.MmsConnector.MmsEntities.
                                                                MaintenanceOperation_MaintenanceProcedure.
                                                                Where(mo_mp => (mo_mp.MaintenanceProcedure.MaintenanceProcedureID ==
                                                                        this.ParentMaintenanceProcedure.MaintenanceProcedureID) &&
                                                                       (mo_mp.MaintenanceOperation.MaintenanceOperationID ==
                                                                        this.ActMaintenanceOperation.MaintenanceOperationID)).
                                                                       FirstOrDefault();

                // A null position is shown as "0".
                this.TxtPosition.Text = mmp.Position.GetValueOrDefault().ToString();

                //       
                // Enable size
                //
                this.Width = 483;

                //
                // Enable or disable Existing groupbox
                //
                splitContainer1.Panel2Collapsed = true;
                // Hiding the group as well as collapsing the panel keeps Link and Unlink out of
                // reach, so edit mode cannot switch into link mode.
                GpbExisting.Visible = false;
            }
            else
            {
                // If either query throws, the error is shown and the panel and width keep their
                // designer values.
                try
                {
                    // Every list row gets this same unit, 0.
                    int intIntervalUnit = 0;

                    //
                    // Populate source map listbox
                    //
                    List<MaintenanceOperation> ListMaintenanceOperation = Globals.MmsConnector.MmsEntities.MaintenanceOperation_MaintenanceProcedure.
                                                                          // Join with MaintenanceOperation entities to access MaintenanceOperationID field.
                                                                          Join(Globals.MmsConnector.MmsEntities.MaintenanceOperation,
                                                                          mo_mp => mo_mp.MaintenanceOperation.MaintenanceOperationID,
                                                                          mo => mo.MaintenanceOperationID,
                                                                          (mo_mp, mo) => new { mo_mp = mo_mp, mo = mo }).
                                                                          Where(h => h.mo_mp.MaintenanceProcedure.MaintenanceProcedureID == this.ParentMaintenanceProcedure.MaintenanceProcedureID).
                                                                          Select(h => h.mo).
                                                                          ToList();

                    // The full table is pulled into memory before Except, so the set difference
                    // runs in LINQ to Objects with the type's default equality. Rows carry
                    // Interval and Position as 0 because the list has no columns for them.
                    List<HierarchicalMaintenanceMapTree> remainingMaintenanceOperation = Globals.MmsConnector.MmsEntities.MaintenanceOperation.
                                                                                         Select(mo => mo).
                                                                                         ToList().
                                                                                         Except(ListMaintenanceOperation).
                                                                                         Select(mo => new HierarchicalMaintenanceMapTree()
                                                                                         {
                                                                                             ID = mo.MaintenanceOperationID,
                                                                                             Name = mo.MaintenanceOperationName,
                                                                                             Interval = 0,
                                                                                             IntIntervalUnit = intIntervalUnit,
                                                                                             Duration = mo.Duration,
                                                                                             NeedExtern = mo.NeedExtern,
                                                                                             Position = 0,
                                                                                             Description = mo.Description
                                                                                         }).
                                                                                         ToList();

                    // SetObjects replaces all rows. The columns read Name, Duration, NeedExtern
                    // and Description by their AspectName.
                    this.OlvMaintenanceOperation.SetObjects(remainingMaintenanceOperation);
                    // The column name must match a column declared in InitializeComponent.
                    this.OlvMaintenanceOperation.Sort(this.OlvMaintenanceOperation.GetColumn("Name"), SortOrder.Ascending);

                    //       
                    // Enable size
                    //
                    this.Width = 1024;

                    // Expanding the panel makes the check below hide BtnShowExisting.
                    splitContainer1.Panel2Collapsed = false;
                }
                catch (Exception ex)
                {
                    ExceptionDialog.Show(this, ex);
                }
            }

            // The show button is offered only while the list panel is collapsed.
            BtnShowExisting.Visible = splitContainer1.Panel2Collapsed;

            // In create mode the name starts empty, so OK starts disabled. In edit mode it starts
            // enabled.
            BtnOk.Enabled = !String.IsNullOrEmpty(TxtMaintenanceOperationName.Text);

            // Focus goes to the name box so the user can type straight away.
            TxtMaintenanceOperationName.Select();
        }

        /// <summary>
        /// List rows are HierarchicalMaintenanceMapTree copies, so the entity is read again by ID.
        /// The panel collapses even when nothing is selected or the lookup finds nothing.
        /// </summary>
        private void BtnLink_Click(object sender, EventArgs e)
        {
            try
            {
                // With no selection, nothing is linked and no field changes, but the layout below
                // still collapses.
                if (OlvMaintenanceOperation.SelectedObject != null)
                {
                    // The cast holds because the Load handler fills the list only with
                    // HierarchicalMaintenanceMapTree rows.
                    int maintenanceOperationID = ((HierarchicalMaintenanceMapTree)OlvMaintenanceOperation.SelectedObject).ID;

                    // Reading the entity from MmsEntities gives ObjectLink a context object to put
                    // on the new link row.
                    MaintenanceOperation mo = Globals.MmsConnector.MmsEntities.MaintenanceOperation.
                                              Where(item => item.MaintenanceOperationID == maintenanceOperationID).
                                              FirstOrDefault();
                    if (mo != null)
                    {
                        // Once this is set, OK calls ObjectLink unless ActMaintenanceOperation is
                        // also set.
                        this.existingMaintenanceOperation = mo;

                        this.TxtMaintenanceOperationName.Text = mo.MaintenanceOperationName;
                        // Setting the name fires TextChanged, so OK becomes enabled before the box
                        // is locked.
                        this.TxtMaintenanceOperationName.Enabled = false;

                        // The other fields are locked as well, because ObjectLink writes none of
                        // them.
                        this.TxtDescription.Text = mo.Description;
                        this.TxtDescription.Enabled = false;

                        this.TxtDuration.Text = mo.Duration.ToString();
                        this.TxtDuration.Enabled = false;

                        ChbNeedExtern.Checked = mo.NeedExtern;
                        ChbNeedExtern.Enabled = false;
                    }
                }
            }
            catch (Exception ex)
            {
                // The error is shown, and the layout still collapses afterwards.
                ExceptionDialog.Show(this, ex);
            }

            //       
            // Enable size
            //
            this.Width = 483;

            // This matches the narrow edit-mode layout set in the Load handler.
            splitContainer1.Panel2Collapsed = true;

            //
            // Enable show Existing
            //
            this.BtnShowExisting.Enabled = true;
            // The panel is now collapsed, so this makes the show button visible again.
            this.BtnShowExisting.Visible = splitContainer1.Panel2Collapsed;
        }

        /// <summary>
        /// Returns to creating a new operation. Clearing the name disables OK through TextChanged.
        /// </summary>
        private void BtnUnlink_Click(object sender, EventArgs e)
        {
            // With the link cleared and ActMaintenanceOperation null, OK falls back to ObjectAdd.
            this.existingMaintenanceOperation = null;
            this.TxtMaintenanceOperationName.Text = String.Empty;
            this.TxtMaintenanceOperationName.Enabled = true;

            this.TxtDescription.Text = String.Empty;
            this.TxtDescription.Enabled = true;

            this.TxtDuration.Text = String.Empty;
            this.TxtDuration.Enabled = true;

            // Each field is reset and unlocked so a new operation can be typed from scratch.
            ChbNeedExtern.Checked = false;
            ChbNeedExtern.Enabled = true;

            //       
            // Enable size
            //
            this.Width = 483;

            // The list is hidden again after unlinking, and BtnShowExisting can reopen it.
            splitContainer1.Panel2Collapsed = true;

            //
            // Enable show Existing
            //
            this.BtnShowExisting.Enabled = true;
            this.BtnShowExisting.Visible = splitContainer1.Panel2Collapsed;
        }

        /// <summary>
        /// This reopens the list panel without querying again, so the list still holds the rows
        /// loaded in the Load handler.
        /// </summary>
        private void BtnShowExisting_Click(object sender, EventArgs e)
        {
            try
            {
                //       
                // Enable size
                //
                this.Width = 1024;

                // Expanding Panel2 shows GpbExisting again, unless the Load handler hid it in edit
                // mode.
                splitContainer1.Panel2Collapsed = false;

                // The panel is now expanded, so this hides the show button itself.
                this.BtnShowExisting.Visible = splitContainer1.Panel2Collapsed;
            }
            catch (Exception ex)
            {
                ExceptionDialog.Show(this, ex);
            }
        }

        /// <summary>
        /// Validation of the form.
        /// </summary>
        /// <param name="sender">Object caller.</param>
        /// <param name="e">Event arguments.</param>
        private void BtnOk_Click(object sender, EventArgs e)
        {
            string strError = string.Empty;

            // Edit mode wins over link mode. A new operation is added only when neither is set.
            if(ActMaintenanceOperation != null){
                // BtnOk closes the dialog with OK unless a helper resets DialogResult to None to
                // keep it open.
                ObjectModify();
            }
            else if ( existingMaintenanceOperation != null){
                // This only adds the link row. The locked fields shown for the operation are not
                // saved.
                ObjectLink();  
            }
            else{
                // An empty name cannot reach this point, because OK stays disabled while the name
                // is empty.
                ObjectAdd();
            }
        }

        /// <summary>
        /// Test if button of the from should be enabled. If the name of the object is empty button cannot be validated.
        /// </summary>
        /// <param name="sender">Object caller.</param>
        /// <param name="e">Event arguments.</param>
        private void TxtMaintenanceOperationName_TextChanged(object sender, EventArgs e)
        {
            // Only an empty name blocks OK; a name of spaces passes.
            BtnOk.Enabled = !String.IsNullOrEmpty(TxtMaintenanceOperationName.Text);
        }

        /// <summary>
        /// This handler is wired only to TxtPosition.
        /// </summary>
        private void TxtPosition_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Only digits and Backspace are typed through. Paste bypasses KeyPress, so the parsing
            // below still uses TryParse.
            e.Handled = !char.IsDigit(e.KeyChar) && !e.KeyChar.Equals((char)Keys.Back);
        }

        /// <summary>
        /// An empty duration reads as 0. Any other text must parse as an integer, else the dialog
        /// stays open.
        /// </summary>
        private bool TryReadDuration(out int duration)
        {
            // The preset 0 is the result returned for empty text. For example, " 15 " parses as 15
            // because int.TryParse accepts surrounding spaces, while "1.5" and "12a" fail and
            // return false.
            duration = 0;
            return String.IsNullOrEmpty(TxtDuration.Text) || int.TryParse(TxtDuration.Text, out duration);
        }

        /// <summary>
        /// Inserts the operation first and then a link row to ParentMaintenanceProcedure, each step
        /// needing the one before it to succeed.
        /// </summary>
        private void ObjectAdd()
        {
            MaintenanceOperation mo = new MaintenanceOperation();
            mo.MaintenanceOperationName = TxtMaintenanceOperationName.Text;
            int duration;
            // An invalid duration returns before anything is written to the database.
            if (!TryReadDuration(out duration))
            {
                this.DialogResult = System.Windows.Forms.DialogResult.None;
                return;
            }
            mo.Duration = duration;
            mo.NeedExtern = ChbNeedExtern.Checked;
            mo.Description = TxtDescription.Text;

            string strInsertReturn = string.Empty;
            // On success, the out string holds the new operation's ID, parsed below.
            if (Globals.DbManager.AddObject(mo, out strInsertReturn))
            {
                // Reset runs before the lookup below reads the newly inserted row by ID.
                Globals.DbConnector.ResetEntities();

                // int.Parse throws if the returned text is not a whole number, and no handler here
                // catches it.
                int maintenanceOperationID = int.Parse(strInsertReturn);
                MaintenanceOperation insertedMo = Globals.MmsConnector.MmsEntities.MaintenanceOperation.
                                                  Where(item => item.MaintenanceOperationID == maintenanceOperationID).
                                                  FirstOrDefault();

                // Both ends of the link are read from MmsEntities by ID rather than taken from the
                // objects passed in.
                MaintenanceProcedure menu = Globals.MmsConnector.MmsEntities.MaintenanceProcedure.
                                            Where(item => item.MaintenanceProcedureID == this.ParentMaintenanceProcedure.MaintenanceProcedureID).
                                            FirstOrDefault();

                // The link row joins the freshly read operation and procedure and carries the
                // position typed by the user.
                MaintenanceOperation_MaintenanceProcedure menu_menu_object = new MaintenanceOperation_MaintenanceProcedure();
                menu_menu_object.MaintenanceOperation = insertedMo;
                menu_menu_object.MaintenanceProcedure = menu;
                int position = 0;
                // An empty box or a value beyond int range, for example "99999999999", leaves
                // position at 0.
                int.TryParse(this.TxtPosition.Text, out position);
                menu_menu_object.Position = position;

                strInsertReturn = string.Empty;
                // The same out string is reused for the link insert, and its value is not read
                // afterwards.
                if (Globals.DbManager.AddObject(menu_menu_object, out strInsertReturn))
                {
                    // Resetting again lets later reads, such as the caller's, see the new link
                    // row.
                    Globals.DbConnector.ResetEntities();
                }
                else
                {
                    // The operation row is already inserted at this point; only the link failed,
                    // and the dialog stays open.
                    this.DialogResult = System.Windows.Forms.DialogResult.None;
                }
            }
            else
            {
                // The operation insert failed, so no link is attempted and the dialog stays open.
                this.DialogResult = System.Windows.Forms.DialogResult.None;
            }
        }

        /// <summary>
        /// Adds only the link row. The linked operation's own fields are not written.
        /// </summary>
        private void ObjectLink()
        {
            // Links existingMaintenanceOperation to the procedure using the position from
            // TxtPosition.
            string strInsertReturn = string.Empty;

            // The procedure is read by ID so that both ends of the link come from MmsEntities.
            MaintenanceProcedure menu = Globals.MmsConnector.MmsEntities.MaintenanceProcedure.
                                        Where(item => item.MaintenanceProcedureID == this.ParentMaintenanceProcedure.MaintenanceProcedureID).
                                        FirstOrDefault();

            MaintenanceOperation_MaintenanceProcedure menu_menu_object = new MaintenanceOperation_MaintenanceProcedure();
            // This is the entity that BtnLink_Click read from MmsEntities by the selected row's
            // ID.
            menu_menu_object.MaintenanceOperation = this.existingMaintenanceOperation;
            menu_menu_object.MaintenanceProcedure = menu;
            int position = 0;
            // An empty or non-numeric position is stored as 0, the same as in ObjectAdd.
            int.TryParse(this.TxtPosition.Text, out position);
            menu_menu_object.Position = position;

            strInsertReturn = string.Empty;
            if (Globals.DbManager.AddObject(menu_menu_object, out strInsertReturn))
            {
                Globals.DbConnector.ResetEntities();
            }
            else
            {
                // If the link insert fails, the dialog stays open and existingMaintenanceOperation
                // stays set, so OK can be tried again.
                this.DialogResult = System.Windows.Forms.DialogResult.None;
            }
        }

        /// <summary>
        /// Updates the stored operation from the fields, then rewrites the link row's position only
        /// when it changed.
        /// </summary>
        private void ObjectModify()
        {
            // The entity is edited in place after this lookup and saved with ModifyObject, rather
            // than saving ActMaintenanceOperation directly.
            MaintenanceOperation mo = Globals.MmsConnector.MmsEntities.MaintenanceOperation.
                                        Where(item => item.MaintenanceOperationID == this.ActMaintenanceOperation.MaintenanceOperationID).
                                        FirstOrDefault();

            int duration;
            // An invalid duration returns before any property of the entity is changed.
            if (!TryReadDuration(out duration))
            {
                this.DialogResult = System.Windows.Forms.DialogResult.None;
                return;
            }

            // All four fields are copied over, even ones the user did not change.
            mo.MaintenanceOperationName = TxtMaintenanceOperationName.Text;
            mo.Duration = duration;
            mo.NeedExtern = ChbNeedExtern.Checked;
            mo.Description = TxtDescription.Text;
            
            // A failed save keeps the dialog open, but the position step below still runs.
            if (!Globals.DbManager.ModifyObject(mo))
            {
                // DialogResult None keeps the dialog open, and the position update below still
                // runs.
                this.DialogResult = System.Windows.Forms.DialogResult.None;
            }

            int position = 0;
            // An empty or out-of-range position leaves the stored position unchanged.
            if (int.TryParse(this.TxtPosition.Text, out position))
            {
                // This is the same link row that the Load handler read to fill TxtPosition.
                MaintenanceOperation_MaintenanceProcedure menu_menu_object = 
                    Globals.MmsConnector.MmsEntities.MaintenanceOperation_MaintenanceProcedure.
                        Where(item => item.MaintenanceOperation.MaintenanceOperationID == this.ActMaintenanceOperation.MaintenanceOperationID &&
                                      item.MaintenanceProcedure.MaintenanceProcedureID == this.ParentMaintenanceProcedure.MaintenanceProcedureID).
                        FirstOrDefault();

                // Equals(object) boxes the nullable value. A stored null that was shown as "0"
                // does not equal 0, so saving writes 0.
                if(!position.Equals(menu_menu_object.Position)){
                    // Only a changed position is written. For example, a stored 3 with the text
                    // "3" skips the save, and the text "5" writes 5.
                    menu_menu_object.Position = position;
                    // The return value is not checked, so the dialog closes even if this save
                    // fails.
                    Globals.DbManager.ModifyObject(menu_menu_object);
                }
            }
        }

        /// <summary>
        /// Each control text comes from Globals.Lang by key. BtnOk and BtnCancel use keys shared
        /// outside this form.
        /// </summary>
        private void Translate()
        {
            // The title and every label and button text are replaced here, overwriting the
            // designer's placeholder texts.
            Text = Globals.Lang.GetMsg("FormMaintenanceOperationDetailTitle");
            GpbNew.Text = Globals.Lang.GetMsg("FormMaintenanceOperationDetailNew");
            LblMaintenanceOperationName.Text = Globals.Lang.GetMsg("FormMaintenanceOperationDetailMaintenanceOperationName");
            LblDescription.Text = Globals.Lang.GetMsg("FormMaintenanceOperationDetailDescription");
            LblDuration.Text = Globals.Lang.GetMsg("FormMaintenanceOperationDetailDuration");
            LblNeedExtern.Text = Globals.Lang.GetMsg("FormMaintenanceOperationDetailNeedExtern");
            LblPosition.Text = Globals.Lang.GetMsg("FormMaintenanceOperationDetailPosition");
            GpbExisting.Text = Globals.Lang.GetMsg("FormMaintenanceOperationDetailExisting");
            BtnShowExisting.Text = Globals.Lang.GetMsg("FormMaintenanceOperationDetailShowExisting");
            BtnLink.Text = Globals.Lang.GetMsg("FormMaintenanceOperationDetailLink");
            BtnUnlink.Text = Globals.Lang.GetMsg("FormMaintenanceOperationDetailUnlink");
            // BtnOk and BtnCancel use the generic keys, not keys prefixed with the form name.
            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Only managed components are released when disposing is true. The base class then
            // disposes the form's controls.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// BtnOk carries DialogResult.OK and BtnCancel carries Cancel, so a click closes the dialog
        /// unless BtnOk_Click sets the form's DialogResult back to None. TxtDescription.TextChanged
        /// is also wired to the name handler, which still tests only the name. MaxLength caps the
        /// name at 50 characters, the description at 255, and duration and position at 20.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormMaintenanceOperationDetail));
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.TxtMaintenanceOperationName = new System.Windows.Forms.TextBox();
            this.LblNeedExtern = new System.Windows.Forms.Label();
            this.LblDuration = new System.Windows.Forms.Label();
            this.TxtDuration = new System.Windows.Forms.TextBox();
            this.LblMaintenanceOperationName = new System.Windows.Forms.Label();
            this.LblDescription = new System.Windows.Forms.Label();
            this.TxtDescription = new System.Windows.Forms.TextBox();
            this.ChbNeedExtern = new System.Windows.Forms.CheckBox();
            this.GpbExisting = new System.Windows.Forms.GroupBox();
            this.BtnLink = new System.Windows.Forms.Button();
            this.OlvMaintenanceOperation = new BrightIdeasSoftware.ObjectListView();
            this.OlvColName = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDuration = new BrightIdeasSoftware.OLVColumn();
            this.OlvColNeedExtern = new BrightIdeasSoftware.OLVColumn();
            this.OlvColDescription = new BrightIdeasSoftware.OLVColumn();
            this.GpbNew = new System.Windows.Forms.GroupBox();
            this.TxtPosition = new System.Windows.Forms.TextBox();
            this.LblPosition = new System.Windows.Forms.Label();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.BtnShowExisting = new System.Windows.Forms.Button();
            this.BtnUnlink = new System.Windows.Forms.Button();
            this.GpbExisting.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.OlvMaintenanceOperation)).BeginInit();
            this.GpbNew.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(921, 168);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 2;
            this.BtnCancel.Text = "Annuler";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.BtnOk.Location = new System.Drawing.Point(12, 168);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 10;
            this.BtnOk.Text = "OK";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // TxtMaintenanceOperationName
            // 
            this.TxtMaintenanceOperationName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtMaintenanceOperationName.Location = new System.Drawing.Point(116, 13);
            this.TxtMaintenanceOperationName.MaxLength = 50;
            this.TxtMaintenanceOperationName.Name = "TxtMaintenanceOperationName";
            this.TxtMaintenanceOperationName.Size = new System.Drawing.Size(335, 20);
            this.TxtMaintenanceOperationName.TabIndex = 1;
            this.TxtMaintenanceOperationName.TextChanged += new System.EventHandler(this.TxtMaintenanceOperationName_TextChanged);
            // 
            // LblNeedExtern
            // 
            this.LblNeedExtern.AutoSize = true;
            this.LblNeedExtern.Location = new System.Drawing.Point(6, 94);
            this.LblNeedExtern.Name = "LblNeedExtern";
            this.LblNeedExtern.Size = new System.Drawing.Size(66, 13);
            this.LblNeedExtern.TabIndex = 6;
            this.LblNeedExtern.Text = "NeedExtern:";
            // 
            // LblDuration
            // 
            this.LblDuration.AutoSize = true;
            this.LblDuration.Location = new System.Drawing.Point(6, 68);
            this.LblDuration.Name = "LblDuration";
            this.LblDuration.Size = new System.Drawing.Size(50, 13);
            this.LblDuration.TabIndex = 4;
            this.LblDuration.Text = "Duration:";
            // 
            // TxtDuration
            // 
            this.TxtDuration.Location = new System.Drawing.Point(116, 65);
            this.TxtDuration.MaxLength = 20;
            this.TxtDuration.Name = "TxtDuration";
            this.TxtDuration.Size = new System.Drawing.Size(100, 20);
            this.TxtDuration.TabIndex = 5;
            // 
            // LblMaintenanceOperationName
            // 
            this.LblMaintenanceOperationName.AutoSize = true;
            this.LblMaintenanceOperationName.Location = new System.Drawing.Point(6, 16);
            this.LblMaintenanceOperationName.Name = "LblMaintenanceOperationName";
            this.LblMaintenanceOperationName.Size = new System.Drawing.Size(32, 13);
            this.LblMaintenanceOperationName.TabIndex = 0;
            this.LblMaintenanceOperationName.Text = "Nom:";
            // 
            // LblDescription
            // 
            this.LblDescription.AutoSize = true;
            this.LblDescription.Location = new System.Drawing.Point(6, 42);
            this.LblDescription.Name = "LblDescription";
            this.LblDescription.Size = new System.Drawing.Size(63, 13);
            this.LblDescription.TabIndex = 2;
            this.LblDescription.Text = "Description:";
            // 
            // TxtDescription
            // 
            this.TxtDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.TxtDescription.Location = new System.Drawing.Point(116, 39);
            this.TxtDescription.MaxLength = 255;
            this.TxtDescription.Name = "TxtDescription";
            this.TxtDescription.Size = new System.Drawing.Size(335, 20);
            this.TxtDescription.TabIndex = 3;
            this.TxtDescription.TextChanged += new System.EventHandler(this.TxtMaintenanceOperationName_TextChanged);
            // 
            // ChbNeedExtern
            // 
            this.ChbNeedExtern.AutoSize = true;
            this.ChbNeedExtern.Location = new System.Drawing.Point(116, 94);
            this.ChbNeedExtern.Name = "ChbNeedExtern";
            this.ChbNeedExtern.Size = new System.Drawing.Size(15, 14);
            this.ChbNeedExtern.TabIndex = 7;
            this.ChbNeedExtern.UseVisualStyleBackColor = true;
            // 
            // GpbExisting
            // 
            this.GpbExisting.Controls.Add(this.BtnUnlink);
            this.GpbExisting.Controls.Add(this.BtnLink);
            this.GpbExisting.Controls.Add(this.OlvMaintenanceOperation);
            this.GpbExisting.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GpbExisting.Location = new System.Drawing.Point(0, 0);
            this.GpbExisting.Name = "GpbExisting";
            this.GpbExisting.Size = new System.Drawing.Size(537, 160);
            this.GpbExisting.TabIndex = 1;
            this.GpbExisting.TabStop = false;
            this.GpbExisting.Text = "GpbExisting";
            // 
            // BtnLink
            // 
            this.BtnLink.Location = new System.Drawing.Point(6, 66);
            this.BtnLink.Name = "BtnLink";
            this.BtnLink.Size = new System.Drawing.Size(73, 23);
            this.BtnLink.TabIndex = 1;
            this.BtnLink.Text = "<= Lier";
            this.BtnLink.UseVisualStyleBackColor = true;
            this.BtnLink.Click += new System.EventHandler(this.BtnLink_Click);
            // 
            // OlvMaintenanceOperation
            // 
            this.OlvMaintenanceOperation.AllColumns.Add(this.OlvColName);
            this.OlvMaintenanceOperation.AllColumns.Add(this.OlvColDuration);
            this.OlvMaintenanceOperation.AllColumns.Add(this.OlvColNeedExtern);
            this.OlvMaintenanceOperation.AllColumns.Add(this.OlvColDescription);
            this.OlvMaintenanceOperation.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.OlvMaintenanceOperation.CellEditUseWholeCell = false;
            this.OlvMaintenanceOperation.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColName,
            this.OlvColDuration,
            this.OlvColNeedExtern,
            this.OlvColDescription});
            this.OlvMaintenanceOperation.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvMaintenanceOperation.FullRowSelect = true;
            this.OlvMaintenanceOperation.Location = new System.Drawing.Point(85, 19);
            this.OlvMaintenanceOperation.Name = "OlvMaintenanceOperation";
            this.OlvMaintenanceOperation.ShowGroups = false;
            this.OlvMaintenanceOperation.Size = new System.Drawing.Size(446, 135);
            this.OlvMaintenanceOperation.TabIndex = 0;
            this.OlvMaintenanceOperation.UseCompatibleStateImageBehavior = false;
            this.OlvMaintenanceOperation.View = System.Windows.Forms.View.Details;
            // 
            // OlvColName
            // 
            this.OlvColName.AspectName = "Name";
            this.OlvColName.Text = "Name";
            this.OlvColName.Width = 176;
            // 
            // OlvColDuration
            // 
            this.OlvColDuration.AspectName = "Duration";
            this.OlvColDuration.Text = "Duration";
            this.OlvColDuration.Width = 70;
            // 
            // OlvColNeedExtern
            // 
            this.OlvColNeedExtern.AspectName = "NeedExtern";
            this.OlvColNeedExtern.Text = "NeedExtern";
            this.OlvColNeedExtern.Width = 69;
            // 
            // OlvColDescription
            // 
            this.OlvColDescription.AspectName = "Description";
            this.OlvColDescription.FillsFreeSpace = true;
            this.OlvColDescription.Text = "Description";
            this.OlvColDescription.Width = 200;
            // 
            // GpbNew
            // 
            this.GpbNew.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.GpbNew.Controls.Add(this.TxtPosition);
            this.GpbNew.Controls.Add(this.LblPosition);
            this.GpbNew.Controls.Add(this.LblMaintenanceOperationName);
            this.GpbNew.Controls.Add(this.ChbNeedExtern);
            this.GpbNew.Controls.Add(this.LblNeedExtern);
            this.GpbNew.Controls.Add(this.LblDescription);
            this.GpbNew.Controls.Add(this.TxtDuration);
            this.GpbNew.Controls.Add(this.TxtDescription);
            this.GpbNew.Controls.Add(this.LblDuration);
            this.GpbNew.Controls.Add(this.TxtMaintenanceOperationName);
            this.GpbNew.Location = new System.Drawing.Point(3, 3);
            this.GpbNew.Name = "GpbNew";
            this.GpbNew.Size = new System.Drawing.Size(457, 154);
            this.GpbNew.TabIndex = 0;
            this.GpbNew.TabStop = false;
            this.GpbNew.Text = "GpbNew";
            // 
            // TxtPosition
            // 
            this.TxtPosition.Location = new System.Drawing.Point(116, 114);
            this.TxtPosition.MaxLength = 20;
            this.TxtPosition.Name = "TxtPosition";
            this.TxtPosition.Size = new System.Drawing.Size(100, 20);
            this.TxtPosition.TabIndex = 9;
            this.TxtPosition.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.TxtPosition_KeyPress);
            // 
            // LblPosition
            // 
            this.LblPosition.AutoSize = true;
            this.LblPosition.Location = new System.Drawing.Point(6, 117);
            this.LblPosition.Name = "LblPosition";
            this.LblPosition.Size = new System.Drawing.Size(47, 13);
            this.LblPosition.TabIndex = 8;
            this.LblPosition.Text = "Position:";
            // 
            // splitContainer1
            // 
            this.splitContainer1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.splitContainer1.Location = new System.Drawing.Point(2, 2);
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.GpbNew);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.GpbExisting);
            this.splitContainer1.Size = new System.Drawing.Size(1004, 160);
            this.splitContainer1.SplitterDistance = 463;
            this.splitContainer1.TabIndex = 3;
            // 
            // BtnShowExisting
            // 
            this.BtnShowExisting.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnShowExisting.Location = new System.Drawing.Point(121, 168);
            this.BtnShowExisting.Name = "BtnShowExisting";
            this.BtnShowExisting.Size = new System.Drawing.Size(139, 23);
            this.BtnShowExisting.TabIndex = 2;
            this.BtnShowExisting.Text = "BtnShowExisting";
            this.BtnShowExisting.UseVisualStyleBackColor = true;
            this.BtnShowExisting.Click += new System.EventHandler(this.BtnShowExisting_Click);
            // 
            // BtnUnlink
            // 
            this.BtnUnlink.Location = new System.Drawing.Point(6, 110);
            this.BtnUnlink.Name = "BtnUnlink";
            this.BtnUnlink.Size = new System.Drawing.Size(73, 23);
            this.BtnUnlink.TabIndex = 2;
            this.BtnUnlink.Text = "=> Dissocier";
            this.BtnUnlink.UseVisualStyleBackColor = true;
            this.BtnUnlink.Click += new System.EventHandler(this.BtnUnlink_Click);
            // 
            // FormMaintenanceOperationDetail
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1008, 203);
            this.Controls.Add(this.BtnShowExisting);
            this.Controls.Add(this.splitContainer1);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(0, 241);
            this.Name = "FormMaintenanceOperationDetail";
            this.Text = "FormMaintenanceOperationDetail";
            this.Load += new System.EventHandler(this.FormMaintenanceOperationDetail_Load);
            this.GpbExisting.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.OlvMaintenanceOperation)).EndInit();
            this.GpbNew.ResumeLayout(false);
            this.GpbNew.PerformLayout();
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
