/*
 * Shows a server's log files in a list beside a text view and searches them line by line. On load,
 * the list is filled with LogFile items from the server's log directory and the last one is
 * selected; the selection and activation handlers then show that file's text through
 * DisplaySelectedFile. The search button picks a set of files from the checked radio option and
 * the date range, then keeps the lines that contain the search text and whose leading date and
 * time fall in that range, optionally masking characters. The menu items mail or copy out the
 * files selected in the list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace brideRia
{
    /// <summary>
    /// Form to view, search and export the log files
    /// </summary>
    public class FormLogFiles : Form
    {
        /// <summary>
        /// The server for which log files are show
        /// </summary>
        private MainServeur serveur;

        /// <summary>
        /// Liste of log files
        /// </summary>
        private ListLogFiles logFiles;

        /// <summary>
        /// Convert to '?' the special character
        /// </summary>
        private bool convertSpecialCharacters;

        #region Controls
        private System.ComponentModel.IContainer components;
        private Panel pTop;
        private SplitContainer splitContainer1;
        private ListBox lbFiles;
        private TextBox tbFile;
        private MenuStrip mainMenu;
        private ToolStripMenuItem mnuSendMail;
        private Button btnSearch;
        private TextBox tbSearch;
        private GroupBox gbRecherche;
        private RadioButton rbSelFiles;
        private RadioButton rbMde;
        private RadioButton rbDnc;
        private Label lTo;
        private Label lFrom;
        private DateTimePicker dtpFrom;
        private DateTimePicker dtpTo;
        private RadioButton rbMachFiles;
        private ToolStripMenuItem mnuExportLog;
        private SaveFileDialog saveFileDlg;
        private CheckBox cbConvertSP;
        #endregion

        /// <summary>
        /// Create the Log Viewer
        /// </summary>
        /// <param name="mainServeur">The server for wich log files are display</param>
        public FormLogFiles(MainServeur mainServeur)
        {
            InitializeComponent();
            // Stored for the Load handler and the search, which read files from its LogDir; with
            // null, Load leaves the list empty.
            serveur = mainServeur;
        }

        /// <summary>
        /// Load the log files in the directory if a server is defined
        /// </summary>
        private void FormLogFiles_Load(object sender, EventArgs e)
        {
            Globals.Lang.SetContainerLanguage(this, new string[] { "mainMenu", "dtpFrom", "dtpTo" });

            // The default search range runs from one month ago to today.
            dtpFrom.Value = DateTime.Now.AddMonths(-1);
            dtpTo.Value = DateTime.Now;
            if (serveur != null)
            {               
                logFiles = new ListLogFiles(); 
                logFiles.AddFiles(Directory.GetFiles(serveur.LogDir, "*.log"));
                lbFiles.Items.AddRange(logFiles.ToArray());
                // Sorting is switched on after the items are added, so the whole list is reordered
                // before the last index is chosen.
                lbFiles.Sorted = true;
                // Selecting the last item raises SelectedIndexChanged, which shows that file. With
                // no files, Count-1 is -1, so nothing is selected.
                lbFiles.SelectedIndex = lbFiles.Items.Count-1;
            }

        }
        
        /// <summary>
        /// Display the updated file content when the current log file is changed
        /// </summary>
        private void lbFiles_SelectedIndexChanged(object sender, EventArgs e)
        {
            DisplaySelectedFile();
        }

        /// <summary>
        /// Load the file in the text box
        /// </summary>
        private void DisplaySelectedFile()
        {
            // The list allows several selected items, but only the item at SelectedIndex is shown.
            if (lbFiles.SelectedIndex > -1)
            {
                tbFile.Text = ((LogFile)lbFiles.SelectedItem).GetText();
                // Putting the caret at the end and scrolling to it shows the end of the file
                // first.
                tbFile.SelectionStart = tbFile.Text.Length;
                tbFile.ScrollToCaret();
            }
        }

        /// <summary>
        /// Search and display the lines of the searched text matching the selected criteria:
        /// - The searched text
        /// - Date From to Date To
        /// - File Type
        /// - Selected File
        /// </summary>
        private void DisplaySearchedLines()
        {
            List<string> filesToDisplay=new List<string>();

            Cursor.Current = Cursors.WaitCursor;

            filesToDisplay.Clear();

            // Each file-set option reads the date from the file name and compares it with the
            // pickers as a number. For example, 5 March 2024 gives "2024"+"03", which is 202403.
            if (rbDnc.Checked)
            {
                int yearMonthFrom = int.Parse(dtpFrom.Value.ToString("yyyy") + dtpFrom.Value.ToString("MM"));
                int yearMonthTo = int.Parse(dtpTo.Value.ToString("yyyy") + dtpTo.Value.ToString("MM"));

                // Here the first six characters of the file name must parse as the year and month.
                // Names that do not parse are dropped.
                filesToDisplay = Directory.GetFiles(serveur.LogDir, "?????? *.log").Where
                    (file => { int fileYearMonth; return int.TryParse(Path.GetFileName(file).Substring(0, 6), out fileYearMonth) && fileYearMonth >= yearMonthFrom
                     && (fileYearMonth <= yearMonthTo); }
                    ).ToList();
            }
            else if (rbMde.Checked)
            {
                int yearMonthFrom = int.Parse(dtpFrom.Value.ToString("yyyy") + dtpFrom.Value.ToString("MM"));
                int yearMonthTo = int.Parse(dtpTo.Value.ToString("yyyy") + dtpTo.Value.ToString("MM"));

                // In these names the year and month are the six characters after the
                // five-character prefix, so Substring(5, 6) is read.
                string[] mdeFiles = Directory.GetFiles(serveur.LogDir, "0MDE_??????*.log");
                int fileYearMonth = 0;

                foreach (string file in mdeFiles)
                {
                    if (int.TryParse(Path.GetFileName(file).Substring(5, 6), out fileYearMonth))
                    {
                        if (fileYearMonth >= yearMonthFrom && fileYearMonth <= yearMonthTo)
                        {
                            filesToDisplay.Add(file);
                        }
                    }
                }
            }
            else if (rbMachFiles.Checked)
            {
                // Only the year is compared for this set, so a 2023 to 2024 range keeps every file
                // whose name starts with 2023 or 2024.
                int yearMonthFrom = int.Parse(dtpFrom.Value.ToString("yyyy"));
                int yearMonthTo = int.Parse(dtpTo.Value.ToString("yyyy"));

                filesToDisplay = Directory.GetFiles(serveur.LogDir, "????_*_mde.log").Where
                    (file => { int fileYear; return int.TryParse(Path.GetFileName(file).Substring(0, 4), out fileYear) && fileYear >= yearMonthFrom
                     && (fileYear <= yearMonthTo); }
                    ).ToList();
            }
            else if (rbSelFiles.Checked)
            {
                // This option ignores the dates in the file names. The files are still filtered
                // line by line on date below.
                foreach (LogFile file in lbFiles.SelectedItems)
                {
                    filesToDisplay.Add(file.FilePath);
                }
            }

            StringBuilder sb = new StringBuilder(1024*1024);        //Build a string with 1 MB initial size

            CultureInfo culture = Globals.AppParams.Culture;

            foreach (string file in filesToDisplay)
            {
                // This flag is reset for each file, so a file that ends early does not affect the
                // next one.
                bool stopSearch = false;

                try
                {
                    using (StreamReader reader = new StreamReader(file, Encoding.Default))
                    {
                        string line;
                        while ((line = reader.ReadLine()) != null)
                        {
                            if (!stopSearch)
                            {
                                // Tabs become spaces so that the date and the time are the first
                                // two tokens. For example, "2024-03-05\t14:22:10 text" is parsed
                                // from "2024-03-05 14:22:10".
                                string[] s = line.Replace('\t',' ').Split(' ');
                                DateTime hour;
                                try
                                {
                                    // A line with fewer than two tokens gets MinValue and so fails
                                    // the From bound. A line whose tokens do not parse throws and
                                    // is skipped by the catch below.
                                    hour = s.Length >= 2?DateTime.Parse(s[0] + " " + s[1]):DateTime.MinValue;

                                    // The match ignores case under the application's culture, and
                                    // an empty search text matches every line. The window runs
                                    // from midnight of the From date up to, but not including,
                                    // midnight after the To date.
                                    if (culture.CompareInfo.IndexOf(line, tbSearch.Text, CompareOptions.IgnoreCase) >= 0 && hour >= dtpFrom.Value.Date && hour < dtpTo.Value.Date.AddDays(1))
                                    {
                                        if (convertSpecialCharacters)
                                        {
                                            // Every character other than tab and U+0020 to U+00FE
                                            // is replaced by '?'.
                                            sb.AppendLine(Regex.Replace(line, @"[^(\u0009|(\u0020-\u00FE))]", "?"));
                                        }
                                        else
                                        {
                                            sb.AppendLine(line);
                                        }
                                    }

                                    // Once a line is dated after the To day, the rest of the file
                                    // is skipped. This relies on lines being in time order.
                                    stopSearch = hour >= dtpTo.Value.Date.AddDays(1);

                                }
                                catch (Exception exc)
                                {
                                    string s2 = exc.Message;
                                }
                            }
                            else
                            {
                                break;
                            }
                        }
                        reader.Close();
                    }
                }
                catch (Exception exc)
                {
                    string s = exc.Message;
                }
            }

            // The results replace the file view. Reactivating the form shows the selected file
            // again instead.
            tbFile.Text = sb.ToString();

            Cursor.Current = Cursors.Default;
        }

        /// <summary>
        /// Open a new mail with the selected files as attachments
        /// </summary>
        private void mnuSendMail_Click(object sender, EventArgs e)
        {
            try
            {
                string attFiles = "";
                foreach (LogFile log in lbFiles.SelectedItems)
                {
                    // Each selected file adds an attach parameter with its full path to the body
                    // of the mail.
                    attFiles += "&attach=" + log.FilePath;
                }
                // Utils.Shell hands the mailto: URL to the desktop's opener on Unix.
                syreTix.Utils.Shell("mailto:?subject=" + Globals.Lang.GetMsg("msg_18") + "&body=" + attFiles, "");
            }
            catch
            {
            }
        }

        /// <summary>
        /// Display the selected file
        /// </summary>
        private void FormLogFiles_Activated(object sender, EventArgs e)
        {
            // Runs every time the form is activated, so the view is reset to the selected file
            // whenever focus comes back.
            DisplaySelectedFile();
        }

        /// <summary>
        /// Display the result of search in the text box area
        /// </summary>
        private void btnSearch_Click(object sender, EventArgs e)
        {
            DisplaySearchedLines();
        }

        /// <summary>
        /// Export the selected files using the SaveAs dialog
        /// </summary>
        private void exporterToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // A save dialog opens for each selected file, with the file's name filled in.
                // Cancelling skips only that file.
                foreach (LogFile log in lbFiles.SelectedItems)
                {
                    saveFileDlg.FileName = log.Name;
                    if (saveFileDlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                    {
                        // An existing target is overwritten. An exception from any copy ends the
                        // loop, and the files after it are not exported.
                        System.IO.File.Copy(log.FilePath, saveFileDlg.FileName, true);
                    }
                }
            }
            catch
            { }

        }

        private void cbConvertSP_CheckedChanged(object sender, EventArgs e)
        {
            // This value is read only by the search, so toggling the box takes effect at the next
            // search.
            convertSpecialCharacters = cbConvertSP.Checked;
        }

        /// <summary>
        /// Clean up the resources in use
        /// </summary>
        /// <param name="disposing">True if managed resources must be disposed</param>
        protected override void Dispose(bool disposing)
        {
            // The components container may be null, so it is disposed only when it exists.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Designer generated code
        /// <summary>
        /// Builds the controls and wires the handlers, so it must run in the constructor before
        /// serveur is set or any handler fires.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormLogFiles));
            this.pTop = new System.Windows.Forms.Panel();
            this.gbRecherche = new System.Windows.Forms.GroupBox();
            this.cbConvertSP = new System.Windows.Forms.CheckBox();
            this.rbMachFiles = new System.Windows.Forms.RadioButton();
            this.lTo = new System.Windows.Forms.Label();
            this.lFrom = new System.Windows.Forms.Label();
            this.dtpFrom = new System.Windows.Forms.DateTimePicker();
            this.dtpTo = new System.Windows.Forms.DateTimePicker();
            this.rbSelFiles = new System.Windows.Forms.RadioButton();
            this.rbMde = new System.Windows.Forms.RadioButton();
            this.rbDnc = new System.Windows.Forms.RadioButton();
            this.tbSearch = new System.Windows.Forms.TextBox();
            this.btnSearch = new System.Windows.Forms.Button();
            this.mainMenu = new System.Windows.Forms.MenuStrip();
            this.mnuSendMail = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuExportLog = new System.Windows.Forms.ToolStripMenuItem();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.lbFiles = new System.Windows.Forms.ListBox();
            this.tbFile = new System.Windows.Forms.TextBox();
            this.saveFileDlg = new System.Windows.Forms.SaveFileDialog();
            this.pTop.SuspendLayout();
            this.gbRecherche.SuspendLayout();
            this.mainMenu.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.SuspendLayout();
            // 
            // pTop
            // 
            this.pTop.Controls.Add(this.gbRecherche);
            this.pTop.Controls.Add(this.mainMenu);
            this.pTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pTop.Location = new System.Drawing.Point(0, 0);
            this.pTop.Name = "pTop";
            this.pTop.Size = new System.Drawing.Size(774, 107);
            this.pTop.TabIndex = 2;
            // 
            // gbRecherche
            // 
            this.gbRecherche.Controls.Add(this.cbConvertSP);
            this.gbRecherche.Controls.Add(this.rbMachFiles);
            this.gbRecherche.Controls.Add(this.lTo);
            this.gbRecherche.Controls.Add(this.lFrom);
            this.gbRecherche.Controls.Add(this.dtpFrom);
            this.gbRecherche.Controls.Add(this.dtpTo);
            this.gbRecherche.Controls.Add(this.rbSelFiles);
            this.gbRecherche.Controls.Add(this.rbMde);
            this.gbRecherche.Controls.Add(this.rbDnc);
            this.gbRecherche.Controls.Add(this.tbSearch);
            this.gbRecherche.Controls.Add(this.btnSearch);
            this.gbRecherche.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.gbRecherche.Location = new System.Drawing.Point(0, 24);
            this.gbRecherche.Name = "gbRecherche";
            this.gbRecherche.Size = new System.Drawing.Size(774, 83);
            this.gbRecherche.TabIndex = 3;
            this.gbRecherche.TabStop = false;
            this.gbRecherche.Text = "Recherche";
            // 
            // cbConvertSP
            // 
            this.cbConvertSP.AutoSize = true;
            this.cbConvertSP.Location = new System.Drawing.Point(396, 17);
            this.cbConvertSP.Name = "cbConvertSP";
            this.cbConvertSP.Size = new System.Drawing.Size(89, 17);
            this.cbConvertSP.TabIndex = 11;
            this.cbConvertSP.Text = "cbConvertSP";
            this.cbConvertSP.UseVisualStyleBackColor = true;
            this.cbConvertSP.CheckedChanged += new System.EventHandler(this.cbConvertSP_CheckedChanged);
            // 
            // rbMachFiles
            // 
            this.rbMachFiles.AutoSize = true;
            this.rbMachFiles.Location = new System.Drawing.Point(140, 16);
            this.rbMachFiles.Name = "rbMachFiles";
            this.rbMachFiles.Size = new System.Drawing.Size(109, 17);
            this.rbMachFiles.TabIndex = 10;
            this.rbMachFiles.TabStop = true;
            this.rbMachFiles.Text = "Fichiers machines";
            this.rbMachFiles.UseVisualStyleBackColor = true;
            // 
            // lTo
            // 
            this.lTo.AutoSize = true;
            this.lTo.Location = new System.Drawing.Point(264, 45);
            this.lTo.Name = "lTo";
            this.lTo.Size = new System.Drawing.Size(26, 13);
            this.lTo.TabIndex = 9;
            this.lTo.Text = "Au :";
            // 
            // lFrom
            // 
            this.lFrom.AutoSize = true;
            this.lFrom.Location = new System.Drawing.Point(6, 45);
            this.lFrom.Name = "lFrom";
            this.lFrom.Size = new System.Drawing.Size(27, 13);
            this.lFrom.TabIndex = 8;
            this.lFrom.Text = "Du :";
            // 
            // dtpFrom
            // 
            this.dtpFrom.Location = new System.Drawing.Point(45, 42);
            this.dtpFrom.Name = "dtpFrom";
            this.dtpFrom.Size = new System.Drawing.Size(200, 20);
            this.dtpFrom.TabIndex = 7;
            // 
            // dtpTo
            // 
            this.dtpTo.Location = new System.Drawing.Point(302, 42);
            this.dtpTo.Name = "dtpTo";
            this.dtpTo.Size = new System.Drawing.Size(200, 20);
            this.dtpTo.TabIndex = 6;
            // 
            // rbSelFiles
            // 
            this.rbSelFiles.AutoSize = true;
            this.rbSelFiles.Checked = true;
            this.rbSelFiles.Location = new System.Drawing.Point(267, 16);
            this.rbSelFiles.Name = "rbSelFiles";
            this.rbSelFiles.Size = new System.Drawing.Size(123, 17);
            this.rbSelFiles.TabIndex = 5;
            this.rbSelFiles.TabStop = true;
            this.rbSelFiles.Text = "Fichiers sélectionnés";
            this.rbSelFiles.UseVisualStyleBackColor = true;
            // 
            // rbMde
            // 
            this.rbMde.AutoSize = true;
            this.rbMde.Location = new System.Drawing.Point(71, 16);
            this.rbMde.Name = "rbMde";
            this.rbMde.Size = new System.Drawing.Size(46, 17);
            this.rbMde.TabIndex = 4;
            this.rbMde.Text = "Mde";
            this.rbMde.UseVisualStyleBackColor = true;
            // 
            // rbDnc
            // 
            this.rbDnc.AutoSize = true;
            this.rbDnc.Location = new System.Drawing.Point(3, 16);
            this.rbDnc.Name = "rbDnc";
            this.rbDnc.Size = new System.Drawing.Size(45, 17);
            this.rbDnc.TabIndex = 3;
            this.rbDnc.Text = "Dnc";
            this.rbDnc.UseVisualStyleBackColor = true;
            // 
            // tbSearch
            // 
            this.tbSearch.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.tbSearch.Location = new System.Drawing.Point(555, 42);
            this.tbSearch.Name = "tbSearch";
            this.tbSearch.Size = new System.Drawing.Size(186, 20);
            this.tbSearch.TabIndex = 1;
            // 
            // btnSearch
            // 
            this.btnSearch.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnSearch.Image = ((System.Drawing.Image)(resources.GetObject("btnSearch.Image")));
            this.btnSearch.Location = new System.Drawing.Point(747, 42);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Size = new System.Drawing.Size(20, 20);
            this.btnSearch.TabIndex = 2;
            this.btnSearch.UseVisualStyleBackColor = true;
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            // 
            // mainMenu
            // 
            this.mainMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuSendMail,
            this.mnuExportLog});
            this.mainMenu.Location = new System.Drawing.Point(0, 0);
            this.mainMenu.Name = "mainMenu";
            this.mainMenu.Size = new System.Drawing.Size(774, 24);
            this.mainMenu.TabIndex = 0;
            this.mainMenu.Text = "menuStrip1";
            // 
            // mnuSendMail
            // 
            this.mnuSendMail.Name = "mnuSendMail";
            this.mnuSendMail.Size = new System.Drawing.Size(113, 20);
            this.mnuSendMail.Text = "Envoyer par email";
            this.mnuSendMail.Click += new System.EventHandler(this.mnuSendMail_Click);
            // 
            // mnuExportLog
            // 
            this.mnuExportLog.Name = "mnuExportLog";
            this.mnuExportLog.Size = new System.Drawing.Size(62, 20);
            this.mnuExportLog.Text = "Exporter";
            this.mnuExportLog.Click += new System.EventHandler(this.exporterToolStripMenuItem_Click);
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.Location = new System.Drawing.Point(0, 107);
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.lbFiles);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.tbFile);
            this.splitContainer1.Size = new System.Drawing.Size(774, 432);
            this.splitContainer1.SplitterDistance = 261;
            this.splitContainer1.SplitterWidth = 8;
            this.splitContainer1.TabIndex = 3;
            // 
            // lbFiles
            // 
            this.lbFiles.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lbFiles.Font = new System.Drawing.Font("Courier New", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbFiles.FormattingEnabled = true;
            this.lbFiles.ItemHeight = 16;
            this.lbFiles.Location = new System.Drawing.Point(0, 0);
            this.lbFiles.Name = "lbFiles";
            this.lbFiles.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended;
            this.lbFiles.Size = new System.Drawing.Size(261, 432);
            this.lbFiles.TabIndex = 1;
            this.lbFiles.SelectedIndexChanged += new System.EventHandler(this.lbFiles_SelectedIndexChanged);
            // 
            // tbFile
            // 
            this.tbFile.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tbFile.Font = new System.Drawing.Font("Courier New", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tbFile.Location = new System.Drawing.Point(0, 0);
            this.tbFile.Multiline = true;
            this.tbFile.Name = "tbFile";
            this.tbFile.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.tbFile.Size = new System.Drawing.Size(505, 432);
            this.tbFile.TabIndex = 2;
            this.tbFile.WordWrap = false;
            // 
            // saveFileDlg
            // 
            this.saveFileDlg.AddExtension = false;
            // 
            // FormLogFiles
            // 
            this.AcceptButton = this.btnSearch;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(774, 539);
            this.Controls.Add(this.splitContainer1);
            this.Controls.Add(this.pTop);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MainMenuStrip = this.mainMenu;
            this.Name = "FormLogFiles";
            this.Text = "FormLogFiles";
            this.Activated += new System.EventHandler(this.FormLogFiles_Activated);
            this.Load += new System.EventHandler(this.FormLogFiles_Load);
            this.pTop.ResumeLayout(false);
            this.pTop.PerformLayout();
            this.gbRecherche.ResumeLayout(false);
            this.gbRecherche.PerformLayout();
            this.mainMenu.ResumeLayout(false);
            this.mainMenu.PerformLayout();
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
