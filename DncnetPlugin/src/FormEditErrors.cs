/*
 * Shows the error files of one Erreurs collection in a grid, with the text of a single selected
 * file beside it, and lets the user filter by name prefix, edit one file, delete several, or
 * reload with F5. Files flow from erreurs.GetErrFiles into errFilesTable in LoadData, through its
 * DefaultView and the RowFilter set by FilterFiles, into dgvFiles. dgvFiles_SelectionChanged then
 * reads the hidden ErrFile cell into currentErrFile, which Edit and the Edit button depend on.
 * Init must run before LoadData or FilterFiles, since both use the table and the DataView it
 * binds.
 */
namespace DncnetPlugin
{
    using brideRia.Enumerations;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Data;
    using System.Drawing;
    using System.Linq;
    using System.Text;
    using System.Windows.Forms;

    /// <summary>
    /// Each grid row keeps its ErrFile object in the hidden third column, so the rows themselves
    /// link what is shown to what Edit and Delete act on.
    /// </summary>
    public class FormEditErrors : Form
    {
        private Panel pTop;
        private Panel pBottom;
        private Button btnEdit;
        private Label lFilesMsg;
        private Button btnDelete;
        private TextBox tbText;
        private SplitContainer splitMiddle;
        private Button btnClose;
        private TextBox tbFilter;
        private Label lFilter;
        private DataGridView dgvFiles;
        private DataGridViewTextBoxColumn Filename;
        private DataGridViewTextBoxColumn Date;
        private DataGridViewTextBoxColumn ErrFile;

        /// <summary>
        /// Receives one MsgLog entry for each file deleted.
        /// </summary>
        private MainInterface owner;
        private Erreurs erreurs;
        /// <summary>
        /// Holds the single selected file, or null when zero or several rows are selected; Edit
        /// calls nothing on it while it is null.
        /// </summary>
        private ErrFile currentErrFile;
        /// <summary>
        /// Passed to GetRightLevel with RightType.Dnc before any edit or delete.
        /// </summary>
        private int serverId;
        /// <summary>
        /// Null until Init builds it; LoadData uses it without a null check, so LoadData must not
        /// run earlier.
        /// </summary>
        private DataTable errFilesTable;
        private IContainer components;

        /// <summary>
        /// errFile is only the initial current file; dgvFiles_SelectionChanged replaces it on every
        /// selection change.
        /// </summary>
        public FormEditErrors(int serverId, Erreurs errors, ErrFile errFile, MainInterface mainInterface)
        {
            // InitializeComponent runs first so the controls exist, but the data table is only
            // built later, in the Load handler.
            InitializeComponent();
            this.serverId = serverId;
            this.erreurs = errors;
            this.currentErrFile = errFile;
            this.owner = mainInterface;
        }

        /// <summary>
        /// The row index is captured before editing so that LoadData can put the cursor back near
        /// the same row after the list is rebuilt.
        /// </summary>
        private void btnEdit_Click(object sender, EventArgs e) 
        {
            int currentIndex = this.GetCurrentIndex();
            this.Edit();
            this.LoadData(currentIndex);
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            base.Close();
        }

        /// <summary>
        /// Deleting needs a DNC right level of at least 1 for this server. The confirmation
        /// defaults to No.
        /// </summary>
        private void btnDelete_Click(object sender, EventArgs e)
        {
            if (Globals.Mdp.GetRightLevel(RightType.Dnc, this.serverId, string.Empty, true) >= 1)
            {
                string errMsg;
                // The index is taken before deletion. LoadData clamps it, so deleting the last
                // rows selects the new last row.
                int currentIndex = this.GetCurrentIndex();
                List<ErrFile> selectedFiles = this.GetSelectedFiles();
                // The names go one per line into the confirmation text; one file uses msg_0 and
                // several use msg_3.
                string fileNames = string.Join(Environment.NewLine, (from f in selectedFiles select f.FileName).ToArray());
                if (MessageBox.Show(Globals.Lang.GetMsg((selectedFiles.Count > 1) ? "msg_3" : "msg_0", fileNames), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
                {
                    // Deletion stops at the first failure. Files deleted before that stay deleted
                    // and logged, and the list is still reloaded.
                    foreach (ErrFile file in selectedFiles)
                    {
                        // Delete reports failure through its return value and gives the reason in
                        // errMsg, which is shown together with the file name.
                        if (!file.Delete(out errMsg))
                        {
                            MessageBox.Show(Globals.Lang.GetMsg("msg_21", file.FileName, errMsg), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            break;
                        }
                        // A user name is logged only for Person or Administrator logins; otherwise
                        // an empty name is logged.
                        string loggedUserName = (Globals.UserLogin.ICAMUsers == UserType.TRUE || Globals.UserLogin.ICAMUsers == UserType.AD) ? Globals.UserLogin.LoggedUserName : string.Empty;
                        // Only files that were actually deleted reach this line, each logged by
                        // FileNameWithoutExt with msg_13 as the text.
                        this.owner.MsgLog(loggedUserName, "S", 16, file.FileNameWithoutExt, Globals.Lang.GetMsg("msg_13"));
                    }
                    this.LoadData(currentIndex);
                }
            }
            else
            {
                // The name appears in parentheses only for the same login types as above; any
                // other login gets the message with an empty name.
                string userName = (Globals.UserLogin.ICAMUsers == UserType.TRUE || Globals.UserLogin.ICAMUsers == UserType.AD) ? string.Format("({0})", Globals.UserLogin.LoggedUserName) : string.Empty;
                MessageBox.Show(Globals.Lang.GetMsg("msg_30", userName), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        private int GetCurrentIndex()
        {
            // -1 stands for no current row; LoadData turns it into the first visible row.
            return ((this.dgvFiles.CurrentRow == null) ? -1 : this.dgvFiles.CurrentRow.Index);
        }

        /// <summary>
        /// File text is shown only for a single selected row. Edit needs exactly one row, while
        /// Delete accepts one or more.
        /// </summary>
        private void dgvFiles_SelectionChanged(object sender, EventArgs e)
        {
            // Everything is reset first, so with zero or several rows selected the text box and
            // message end up empty and black.
            bool sizeMaxExceeded = false;
            this.lFilesMsg.Text = string.Empty;
            this.lFilesMsg.ForeColor = Color.Black;
            this.tbText.ForeColor = Color.Black;
            this.tbText.Text = string.Empty;
            if (this.dgvFiles.SelectedRows.Count == 1)
            {
                // The hidden ErrFile column carries the ErrFile object itself, so this cell name
                // must match the column added in Init.
                this.currentErrFile = (ErrFile) this.dgvFiles.SelectedRows[0].Cells["ErrFile"].Value;
                this.tbText.Text = this.currentErrFile.GetText(out sizeMaxExceeded);
                // The text was cut short at MaxIsoLines, and the label in red reports that limit.
                if (sizeMaxExceeded)
                {
                    this.lFilesMsg.Text = this.lFilesMsg.Text + (string.IsNullOrEmpty(this.lFilesMsg.Text) ? string.Empty : " / ")  ;
                    this.lFilesMsg.Text = this.lFilesMsg.Text + Globals.Lang.GetMsg("msg_2", Globals.PluginParams.MaxIsoLines.ToString());
                    this.lFilesMsg.ForeColor = Color.Red;
                }
            }
            else
            {
                // Clearing it here keeps Edit from acting on a file that is no longer the only
                // selection.
                this.currentErrFile = null;
            }
            this.btnEdit.Enabled = this.currentErrFile != null;
            this.btnDelete.Enabled = this.dgvFiles.SelectedRows.Count >= 1;
        }

        private void FormEditErrors_Load(object sender, EventArgs e)
        {
            // Headers are looked up by column name, so these names must match those set in
            // InitializeComponent.
            this.dgvFiles.Columns["Filename"].HeaderText = Globals.Lang.GetMsg("chName");
            this.dgvFiles.Columns["Date"].HeaderText = Globals.Lang.GetMsg("FormEditErrorsDate");
            this.Text = Globals.Lang.GetMsg("FormEditErrors");
            this.lFilter.Text = Globals.Lang.GetMsg("lFiltre");
            this.btnEdit.Text = Globals.Lang.GetMsg("btnEdit");
            this.btnDelete.Text = Globals.Lang.GetMsg("btnDelete");
            this.btnClose.Text = Globals.Lang.GetMsg("btnClose");
            this.Init();
            this.LoadData();
        }

        /// <summary>
        /// This works from any control because KeyPreview is set on the form.
        /// </summary>
        private void FormEditErrors_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.F5)
            {
                // The index is kept so the reload lands on the same row or, if the list got
                // shorter, on the last one.
                int currentIndex = this.GetCurrentIndex();
                this.LoadData(currentIndex);
            }
        }

        private void tbFilter_DoubleClick(object sender, EventArgs e)
        {
            // Double-clicking empties the box and at once shows every row again.
            this.tbFilter.Text = string.Empty;
            this.FilterFiles();
        }

        private void tbFilter_KeyDown(object sender, KeyEventArgs e)
        {
            // Only Return applies the filter; typing alone leaves the rows as they are.
            if (e.KeyCode == Keys.Return)
            {
                this.FilterFiles();
                // This stops Return from going on to the text box once the filter has been
                // applied.
                e.SuppressKeyPress = true;
            }
        }

        private void Edit()
        {
            string errMsg;
            // Same right check as Delete; below level 1 the user gets msg_30 and nothing is
            // edited.
            if (Globals.Mdp.GetRightLevel(RightType.Dnc, this.serverId, string.Empty, true) >= 1)
            {
                // The ErrFile's Edit gives its failure reason in errMsg; with no current file
                // nothing is called and no message appears.
                if ((this.currentErrFile != null) && !this.currentErrFile.Edit(out errMsg))
                {
                    MessageBox.Show(Globals.Lang.GetMsg("msg_26", errMsg), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
                this.Init();
            }
            else
            {
                string userName = (Globals.UserLogin.ICAMUsers == UserType.TRUE || Globals.UserLogin.ICAMUsers == UserType.AD) ? string.Format("({0})", Globals.UserLogin.LoggedUserName) : string.Empty;
                MessageBox.Show(Globals.Lang.GetMsg("msg_30", userName), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>
        /// This is a prefix match on Filename, and an empty box matches every row through '*'.
        /// Single quotes are doubled so a name such as O'Neil does not break the RowFilter
        /// expression.
        /// </summary>
        private void FilterFiles()
        {
            ((DataView) this.dgvFiles.DataSource).RowFilter = string.IsNullOrEmpty(this.tbFilter.Text) ? string.Format("Filename LIKE '{0}'", "*") : string.Format("Filename LIKE '{0}*'", EscapeLikeValue(this.tbFilter.Text));
        }

        /// <summary>
        /// Wraps [, ], * and % in brackets so the DataView LIKE treats them as plain characters,
        /// and doubles quotes for the quoted literal. For example a*b becomes a[*]b, giving the
        /// filter Filename LIKE 'a[*]b*'.
        /// </summary>
        private static string EscapeLikeValue(string value)
        {
            StringBuilder sb = new StringBuilder(value.Length);
            foreach (char c in value)
            {
                switch (c)
                {
                    case '[':
                    case ']':
                    case '*':
                    case '%':
                        sb.Append('[').Append(c).Append(']');
                        break;
                    case '\'':
                        sb.Append("''");
                        break;
                    default:
                        sb.Append(c);
                        break;
                }
            }
            return sb.ToString();
        }

        /// <summary>
        /// Entries follow the order of dgvFiles.SelectedRows, so the confirmation list, deletions
        /// and log entries all use that order.
        /// </summary>
        private List<ErrFile> GetSelectedFiles()
        {
            List<ErrFile> list = new List<ErrFile>();
            foreach (DataGridViewRow row in this.dgvFiles.SelectedRows)
            {
                list.Add((ErrFile)row.Cells["ErrFile"].Value);
            }
            return list;
        }

        /// <summary>
        /// The table is built only on the first call, so later calls leave the existing rows and
        /// binding as they are. AutoGenerateColumns is off, so the table column names must match
        /// the designer DataPropertyName values.
        /// </summary>
        private void Init()
        {
            if (this.errFilesTable == null)
            {
                this.errFilesTable = new DataTable();
                this.errFilesTable.BeginInit();
                this.errFilesTable.Columns.Add("Filename", typeof(string));
                this.errFilesTable.Columns.Add("Date", typeof(DateTime));
                // Typed as ErrFile so dgvFiles_SelectionChanged and GetSelectedFiles can cast the
                // cell value straight back.
                this.errFilesTable.Columns.Add("ErrFile", typeof(ErrFile));
                this.dgvFiles.AutoGenerateColumns = false;
                // Binding DefaultView instead of the table is what lets FilterFiles cast
                // DataSource to DataView.
                this.dgvFiles.DataSource = this.errFilesTable.DefaultView;
                this.errFilesTable.EndInit();
            }
        }

        private void LoadData()
        {
            // -1 makes the first visible row current after loading.
            this.LoadData(-1);
        }

        /// <summary>
        /// The filter is reapplied after the rows are refilled, so the index is clamped against the
        /// visible rows. With 4 visible rows, -1 becomes 0 and 7 becomes 3. EndLoadData sits in
        /// finally so the table never stays in load mode.
        /// </summary>
        private void LoadData(int currentIndex)
        {
            try
            {
                // BeginLoadData suspends notifications, index upkeep and constraints while the
                // rows are added.
                this.errFilesTable.BeginLoadData();
                // Cleared first: Mono deselects the rows of a cleared table one by one, and a row
                // left selected then holds no ErrFile.
                this.dgvFiles.ClearSelection();
                this.errFilesTable.Clear();
                this.tbText.Clear();
                foreach (ErrFile file in this.erreurs.GetErrFiles())
                {
                    // The Filename column gets FileNameWithoutDate, so the filter matches names
                    // without their date part, while delete messages use FileName.
                    this.errFilesTable.Rows.Add(new object[] { file.FileNameWithoutDate, file.ErrDate, file });
                }
                this.FilterFiles();
                if (this.dgvFiles.Rows.Count > 0)
                {
                    if (currentIndex < 0)
                    {
                        currentIndex = 0;
                    }
                    else if (currentIndex >= this.dgvFiles.Rows.Count)
                    {
                        currentIndex = this.dgvFiles.Rows.Count - 1;
                    }
                    // Cells[0] is the visible Filename column; the hidden ErrFile cell could not
                    // be made current.
                    this.dgvFiles.CurrentCell = this.dgvFiles.Rows[currentIndex].Cells[0];
                }
            }
            finally
            {
                this.errFilesTable.EndLoadData();
            }
        }

        /// <summary>
        /// components is disposed only on an explicit Dispose, not from the finalizer path.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Lays out the filter box on top, the buttons at the bottom, and a split area with the
        /// grid on the left and the read-only, unwrapped monospaced text on the right. It also
        /// wires every event handler used above.
        /// </summary>
        private void InitializeComponent()
        {
            DataGridViewCellStyle style = new DataGridViewCellStyle();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FormEditErrors));
            this.pTop = new Panel();
            this.tbFilter = new TextBox();
            this.lFilter = new Label();
            this.pBottom = new Panel();
            this.btnClose = new Button();
            this.btnDelete = new Button();
            this.btnEdit = new Button();
            this.lFilesMsg = new Label();
            this.tbText = new TextBox();
            this.splitMiddle = new SplitContainer();
            this.dgvFiles = new DataGridView();
            this.Filename = new DataGridViewTextBoxColumn();
            this.Date = new DataGridViewTextBoxColumn();
            this.ErrFile = new DataGridViewTextBoxColumn();
            this.pTop.SuspendLayout();
            this.pBottom.SuspendLayout();
            ((ISupportInitialize) this.splitMiddle).BeginInit();
            this.splitMiddle.Panel1.SuspendLayout();
            this.splitMiddle.Panel2.SuspendLayout();
            this.splitMiddle.SuspendLayout();
            ((ISupportInitialize) this.dgvFiles).BeginInit();
            base.SuspendLayout();
            this.pTop.Controls.Add(this.tbFilter);
            this.pTop.Controls.Add(this.lFilter);
            this.pTop.Dock = DockStyle.Top;
            this.pTop.Location = new Point(0, 0);
            this.pTop.Name = "pTop";
            this.pTop.Size = new Size(0x2bb, 38);
            this.pTop.TabIndex = 1;
            this.tbFilter.BackColor = Color.FromArgb(0xff, 0xff, 0xc0);
            this.tbFilter.Location = new Point(0x3e, 12);
            this.tbFilter.MaxLength = 0xff;
            this.tbFilter.Name = "tbFilter";
            this.tbFilter.Size = new Size(0x85, 20);
            this.tbFilter.TabIndex = 6;
            this.tbFilter.DoubleClick += new EventHandler(this.tbFilter_DoubleClick);
            this.tbFilter.KeyDown += new KeyEventHandler(this.tbFilter_KeyDown);
            this.lFilter.AutoSize = true;
            this.lFilter.Location = new Point(5, 15);
            this.lFilter.Name = "lFilter";
            this.lFilter.Size = new Size(0x23, 13);
            this.lFilter.TabIndex = 5;
            this.lFilter.Text = "Filtre :";
            this.pBottom.Controls.Add(this.btnClose);
            this.pBottom.Controls.Add(this.btnDelete);
            this.pBottom.Controls.Add(this.btnEdit);
            this.pBottom.Dock = DockStyle.Bottom;
            this.pBottom.Location = new Point(0, 0x22e);
            this.pBottom.Name = "pBottom";
            this.pBottom.Size = new Size(0x2bb, 0x29);
            this.pBottom.TabIndex = 2;
            this.btnClose.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnClose.Location = new Point(0x264, 9);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new Size(0x4b, 0x17);
            this.btnClose.TabIndex = 3;
            this.btnClose.Text = "Fermer";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new EventHandler(this.btnClose_Click);
            this.btnDelete.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.btnDelete.Location = new Point(0xa6, 9);
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Size = new Size(0x6d, 0x17);
            this.btnDelete.TabIndex = 2;
            this.btnDelete.Text = "Supprimer";
            this.btnDelete.UseVisualStyleBackColor = true;
            this.btnDelete.Click += new EventHandler(this.btnDelete_Click);
            this.btnEdit.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.btnEdit.Location = new Point(12, 9);
            this.btnEdit.Name = "btnEdit";
            this.btnEdit.Size = new Size(0x71, 0x17);
            this.btnEdit.TabIndex = 1;
            this.btnEdit.Text = "Editer";
            this.btnEdit.UseVisualStyleBackColor = true;
            this.btnEdit.Click += new EventHandler(this.btnEdit_Click);
            this.lFilesMsg.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.lFilesMsg.AutoSize = true;
            this.lFilesMsg.ForeColor = Color.Red;
            this.lFilesMsg.Location = new Point(7, 0x1f1);
            this.lFilesMsg.Name = "lFilesMsg";
            this.lFilesMsg.Size = new Size(0, 13);
            this.lFilesMsg.TabIndex = 0;
            this.tbText.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.tbText.BackColor = Color.White;
            this.tbText.Font = new Font("Courier New", 9.75f, FontStyle.Regular, GraphicsUnit.Point, 0);
            this.tbText.Location = new Point(3, 3);
            this.tbText.Multiline = true;
            this.tbText.Name = "tbText";
            this.tbText.ReadOnly = true;
            this.tbText.ScrollBars = ScrollBars.Both;
            this.tbText.Size = new Size(0x156, 0x1e5);
            this.tbText.TabIndex = 0;
            this.tbText.WordWrap = false;
            this.splitMiddle.Dock = DockStyle.Fill;
            this.splitMiddle.Location = new Point(0, 0x26);
            this.splitMiddle.Name = "splitMiddle";
            this.splitMiddle.Panel1.Controls.Add(this.dgvFiles);
            this.splitMiddle.Panel2.Controls.Add(this.tbText);
            this.splitMiddle.Panel2.Controls.Add(this.lFilesMsg);
            this.splitMiddle.Size = new Size(0x2bb, 520);
            this.splitMiddle.SplitterDistance = 0x153;
            this.splitMiddle.SplitterWidth = 8;
            this.splitMiddle.TabIndex = 3;
            this.dgvFiles.AllowUserToAddRows = false;
            this.dgvFiles.AllowUserToDeleteRows = false;
            this.dgvFiles.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.dgvFiles.BackgroundColor = Color.White;
            this.dgvFiles.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvFiles.Columns.AddRange(new DataGridViewColumn[] { this.Filename, this.Date, this.ErrFile });
            this.dgvFiles.Location = new Point(1, 0);
            this.dgvFiles.MinimumSize = new Size(0x14f, 0x1c0);
            this.dgvFiles.Name = "dgvFiles";
            this.dgvFiles.ReadOnly = true;
            this.dgvFiles.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.dgvFiles.Size = new Size(0x14f, 0x1e8);
            this.dgvFiles.TabIndex = 4;
            this.dgvFiles.SelectionChanged += new EventHandler(this.dgvFiles_SelectionChanged);
            this.Filename.DataPropertyName = "Filename";
            this.Filename.HeaderText = "Filename";
            this.Filename.MinimumWidth = 140;
            this.Filename.Name = "Filename";
            this.Filename.ReadOnly = true;
            this.Filename.Width = 0x98;
            this.Date.DataPropertyName = "Date";
            style.Format = "G";
            style.NullValue = null;
            this.Date.DefaultCellStyle = style;
            this.Date.HeaderText = "Date";
            this.Date.MinimumWidth = 140;
            this.Date.Name = "Date";
            this.Date.ReadOnly = true;
            this.Date.Width = 140;
            this.ErrFile.DataPropertyName = "ErrFile";
            this.ErrFile.HeaderText = "TrashFile";
            this.ErrFile.Name = "ErrFile";
            this.ErrFile.ReadOnly = true;
            this.ErrFile.Visible = false;
            base.AutoScaleDimensions = new SizeF(6f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            base.ClientSize = new Size(0x2bb, 0x257);
            base.Controls.Add(this.splitMiddle);
            base.Controls.Add(this.pBottom);
            base.Controls.Add(this.pTop);
            base.Icon = (Icon) resources.GetObject("$this.Icon");
            base.KeyPreview = true;
            base.Name = "FormEditErrors";
            base.StartPosition = FormStartPosition.CenterParent;
            this.Text = "FormEditErrors";
            base.Load += new EventHandler(this.FormEditErrors_Load);
            base.KeyDown += new KeyEventHandler(this.FormEditErrors_KeyDown);
            this.pTop.ResumeLayout(false);
            this.pTop.PerformLayout();
            this.pBottom.ResumeLayout(false);
            this.splitMiddle.Panel1.ResumeLayout(false);
            this.splitMiddle.Panel2.ResumeLayout(false);
            this.splitMiddle.Panel2.PerformLayout();
            ((ISupportInitialize) this.splitMiddle).EndInit();
            this.splitMiddle.ResumeLayout(false);
            ((ISupportInitialize) this.dgvFiles).EndInit();
            base.ResumeLayout(false);
        }
    }
}
