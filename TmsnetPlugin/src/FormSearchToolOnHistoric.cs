/*
 * Searches the TMSSettings_History table by request date range and article part patterns, and
 * lists the matching rows in an ObjectListView. On Load, the form sets a default one-month range,
 * hides the part inputs and columns above articlePartNb, and translates the captions. The Search
 * button calls GetTools, which builds a parameterized query on its own SqlConnection. It then
 * turns each row of the first result table into a TmsToolHistoric and assigns the list to the
 * grid. Graph and Export stay disabled until a search returns rows. Export writes the filtered
 * grid rows to a semicolon-separated file, and Graph gathers the typed article parts.
 * articlePartNb and the Name keys of the article part controls are shared by Load, Translate,
 * btnShowGraph_Click and GetTools.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Windows.Forms;
using BrightIdeasSoftware;
using syreTix;
using System.IO;

namespace TmsnetPlugin {

    /// <summary>
    /// Search window over the TMSSettings_History rows. Controls are found by their Name in several
    /// places, so the Name values set in InitializeComponent must stay as they are.
    /// </summary>
    public class FormSearchToolOnHistoric : Form {
        /// <summary>
        /// Number of article parts shown, from 0 to 10. Zero is handled as one visible part
        /// everywhere below; values above 10 have no matching controls or columns.
        /// </summary>
        int articlePartNb;
        /// <summary>
        /// Every character of this string acts as a separator in ArticlePartsToModel. An empty
        /// string makes Split break on whitespace instead.
        /// </summary>
        string articleSeparator = string.Empty;
        List<string> machineList = new List<string>();
        DBTools dbToolsMde;

        /// <summary>
        /// Designer component container. Dispose releases it only when it is non-null.
        /// </summary>
        System.ComponentModel.IContainer components;
        SplitContainer splitContainer1;
        /// <summary>
        /// Methods do not use these lbArticlePart and tblbArticlePart fields. Load,
        /// btnShowGraph_Click, Translate and GetTools reach the controls through
        /// gbArticlePart.Controls by their Name strings instead.
        /// </summary>
        TextBox tblbArticlePart1;
        Label lbArticlePart1;
        Label lbArticlePart2;
        TextBox tblbArticlePart2;
        DateTimePicker dtpDateEnd;
        GroupBox gbDateInterval;
        Label lbDateEnd;
        DateTimePicker dtpDateBegin;
        Label lbDateBegin;
        GroupBox gbArticlePart;
        Label lbArticlePart9;
        TextBox tblbArticlePart9;
        Label lbArticlePart10;
        Label lbArticlePart7;
        TextBox tblbArticlePart4;
        Label lbArticlePart8;
        TextBox tblbArticlePart3;
        Label lbArticlePart5;
        TextBox tblbArticlePart10;
        Label lbArticlePart6;
        TextBox tblbArticlePart6;
        Label lbArticlePart3;
        TextBox tblbArticlePart7;
        Label lbArticlePart4;
        TextBox tblbArticlePart5;
        TextBox tblbArticlePart8;
        Button btnSearch;
        /// <summary>
        /// Result grid. Its Objects are TmsToolHistoric instances, and each OLVColumn reads the
        /// property named by its AspectName, as set in InitializeComponent.
        /// </summary>
        ObjectListView olvProductionDate;
        /// <summary>
        /// This column is bound to RequestDate, not to anything its name suggests, and it is
        /// formatted with {0:d}, the current culture's short date pattern.
        /// </summary>
        OLVColumn olvColMdeLogDayDateMin;
        OLVColumn olvColMachines;
        OLVColumn olvColArticlePart1;
        OLVColumn olvColArticlePart2;
        OLVColumn olvColArticlePart3;
        OLVColumn olvColArticlePart4;
        OLVColumn olvColArticlePart5;
        OLVColumn olvColArticlePart6;
        OLVColumn olvColArticlePart7;
        OLVColumn olvColArticlePart8;
        OLVColumn olvColArticlePart9;
        OLVColumn olvColArticlePart10;
        Button btnShowGraph;
        /// <summary>
        /// By AspectName, the TCMMin, TCMAvg, TCMMax, TCG and NbrPieces columns show ToolNr,
        /// KitName, ToolFailure, RequestUser and ProcessingUser, in that order. Go by the bound
        /// property, not the field name, when changing them.
        /// </summary>
        OLVColumn olvColTCMMin;
        OLVColumn olvColTCMAvg;
        OLVColumn olvColTCMMax;
        Button btnExcelReport;
        OLVColumn olvColTCG;
        OLVColumn olvColNbrPieces;
        /// <summary>
        /// groupBox1 and its label1 to label4 and textBox1 to textBox4 do not follow the
        /// lbArticlePart/tblbArticlePart naming and are not children of gbArticlePart. None of the
        /// key lookups or the GetTools loop reach them.
        /// </summary>
        GroupBox groupBox1;
        Label label1;
        TextBox textBox1;
        Label label2;
        TextBox textBox2;
        Label label3;
        TextBox textBox3;
        Label label4;
        TextBox textBox4;

        /// <summary>
        /// Only builds the controls. Default dates, visibility and captions are applied later by
        /// the Load handler, once every control exists.
        /// </summary>
        internal FormSearchToolOnHistoric() {
            InitializeComponent();
        }

        /// <summary>
        /// Wired to the form's Load event in InitializeComponent, so it runs once before the form
        /// is first shown.
        /// </summary>
        void FormSearchProduction_Load(object sender, EventArgs e) {
            // The range starts one month before today and ends at midnight after today, so all of
            // today is included. For example, on day 15 it runs from day 15 of the previous month,
            // 00:00, to day 16, 00:00.
            DateTime today    = System.DateTime.Now.Date;
            // AddMonths clamps to the last valid day of the target month. If today is day 31 and
            // the previous month has 30 days, the begin date becomes day 30 of that month.
            dtpDateBegin.Value = today.AddMonths(-1);
            // GetTools compares with <=, so the end is inclusive. A row stamped exactly at the
            // following midnight also matches.
            dtpDateEnd.Value   = today.AddDays(+1);

            // Hides label and text box pairs above the configured count, with zero counted as one.
            // With articlePartNb 3, pairs 4 to 10 are hidden; with 0, pairs 2 to 10. IndexOfKey
            // returns -1 for an unknown name, and Controls[-1] throws, so the
            // "lbArticlePart"/"tblbArticlePart" + number names are required.
            for (int i = (articlePartNb == 0 ? 1 : articlePartNb) + 1; i <= 10; ++i ) {
                int index = gbArticlePart.Controls.IndexOfKey("lbArticlePart" + i);
                ((Label)gbArticlePart.Controls[index]).Visible = false;
                index = gbArticlePart.Controls.IndexOfKey("tblbArticlePart" + i);
                ((TextBox)gbArticlePart.Controls[index]).Visible = false;
            }
            // Column 1 stays visible even when articlePartNb is 0, matching the single text box
            // left visible above.
            this.olvColArticlePart1.IsVisible = true;
            // Column n shows only when at least n parts are configured. With articlePartNb 4,
            // columns 2 to 4 show and 5 to 10 are hidden.
            this.olvColArticlePart2.IsVisible = this.articlePartNb >= 2;
            this.olvColArticlePart3.IsVisible = this.articlePartNb >= 3;
            this.olvColArticlePart4.IsVisible = this.articlePartNb >= 4;
            this.olvColArticlePart5.IsVisible = this.articlePartNb >= 5;
            this.olvColArticlePart6.IsVisible = this.articlePartNb >= 6;
            this.olvColArticlePart7.IsVisible = this.articlePartNb >= 7;
            this.olvColArticlePart8.IsVisible = this.articlePartNb >= 8;
            this.olvColArticlePart9.IsVisible = this.articlePartNb >= 9;
            this.olvColArticlePart10.IsVisible = this.articlePartNb >= 10;

            // ObjectListView applies IsVisible changes only when the columns are rebuilt.
            this.olvProductionDate.RebuildColumns();

            // Runs after the visibility pass. The zero-part branch of Translate looks up
            // lbArticlePart1, which the hiding loop starts above, so that lookup finds the
            // designer's label.
            Translate();

        }


        /// <summary>
        /// Writes the grid's current rows to a CSV file the user picks. The button becomes usable
        /// only after a search that returned at least one row.
        /// </summary>
        void btnExcelReport_Click(object sender, EventArgs e) {
            string exportStr = string.Empty;
			
            // Exports only the rows that pass the list's current filter, not every object assigned
            // by the search.
            exportStr = new OLVExporter(this.olvProductionDate, olvProductionDate.FilteredObjects).ExportTo(OLVExporter.ExportFormat.CSV);
            // Semicolons become the field separator in the written file. The replace runs over the
            // whole text, so commas inside cell values change too.
            exportStr = exportStr.Replace(",", ";");

            SaveFileDialog saveFileDialogExport = new SaveFileDialog();
            // Only a suggested name. The user may choose another file name or folder.
            saveFileDialogExport.FileName = "TCM_Export.csv";
            // A filter string has the form description|pattern, so the dialog lists only .csv
            // files.
            saveFileDialogExport.Filter = "csv files (*.csv)|*.csv";

            // If the dialog is cancelled or closed, nothing is written and the export text is
            // dropped.
            if (saveFileDialogExport.ShowDialog() == DialogResult.OK) {
                // Writing to the chosen path replaces any existing file. The dialog asks before
                // overwriting by default.
                using (StreamWriter outputFile = new StreamWriter(saveFileDialogExport.FileName)) {
                    // new StreamWriter(path) writes UTF-8 without a byte order mark. The using
                    // block flushes and closes the file even if Write throws.
                    outputFile.Write(exportStr);
                }
            }
        }

        /// <summary>
        /// Runs GetTools, converts each returned row to a TmsToolHistoric and shows the result.
        /// Database exceptions are not caught here and propagate out of the click handler, leaving
        /// the previous grid content in place.
        /// </summary>
        void btnSearch_Click(object sender, EventArgs e)
        {
             // Only the first table is read. With no tables, the list is emptied and both buttons
             // are disabled.
             DataSet tmsToolsDataSet = GetTools();

            // A new list on each click, so rows from an earlier search never carry over.
            List<TmsToolHistoric> tmsTools = new List<TmsToolHistoric>();

            if (tmsToolsDataSet.Tables.Count > 0)
            {
                DataTable dataTableTmsTool = tmsToolsDataSet.Tables[0];
                // The query has no ORDER BY, so the grid starts in whatever row order SQL Server
                // returns.
                foreach (DataRow dataRow in dataTableTmsTool.Rows)
                {
                    // One model object per row. The grid binds to its properties by name.
                    TmsToolHistoric tmsTool = new TmsToolHistoric();
                    // DataRow lookup by name ignores case when the name is unambiguous, so these
                    // upper-case names match the mixed-case aliases in the query. A DBNull gives
                    // null; the counter, failure and team columns are SQL int.
                    tmsTool.MachineName = dataRow["MACHINENAME"] as string;
                    tmsTool.ToolNr = dataRow["TOOLNR"] as string;
                    // A boxed DateTime unboxes through as DateTime?, so date columns keep their
                    // full date and time.
                    tmsTool.LastValuesUpdateDate = dataRow["LASTVALUESUPDATEDATE"] as DateTime?;
                    tmsTool.Value01 = dataRow["VALUE01"] as string;
                    tmsTool.Value02 = dataRow["VALUE02"] as string;
                    tmsTool.Value03 = dataRow["VALUE03"] as string;
                    tmsTool.Value04 = dataRow["VALUE04"] as string;
                    tmsTool.Value05 = dataRow["VALUE05"] as string;
                    tmsTool.Value06 = dataRow["VALUE06"] as string;
                    tmsTool.Value07 = dataRow["VALUE07"] as string;
                    tmsTool.Value08 = dataRow["VALUE08"] as string;
                    tmsTool.Value09 = dataRow["VALUE09"] as string;
                    tmsTool.Value10 = dataRow["VALUE10"] as string;
                    tmsTool.LastKitNameDetectionDate = dataRow["LASTKITNAMEDETECTIONDATE"] as DateTime?;
                    tmsTool.KitNameDetected = dataRow["KITNAMEDETECTED"] as string;
                    tmsTool.LastToolLifeUpdateDate = dataRow["LASTTOOLLIFEUPDATEDATE"] as DateTime?;
                    // An as cast yields null instead of throwing whenever the boxed value is not
                    // exactly the target type. The int? result then widens implicitly to the long?
                    // property.
                    tmsTool.ToolLifeCounter = dataRow["TOOLLIFECOUNTER"] as int?;
                    tmsTool.LastCycleUpdateDate = dataRow["LASTCYCLEUPDATEDATE"] as DateTime?;
                    tmsTool.CycleCounter = dataRow["CYCLECOUNTER"] as int?;
                    tmsTool.LastArticleUpdateDate = dataRow["LASTARTICLEUPDATEDATE"] as DateTime?;
                    // The ArticlePart01 to ArticlePart10 values feed the article part columns and
                    // are the same columns GetTools filters with LIKE.
                    tmsTool.ArticlePart01 = dataRow["ARTICLEPART01"] as string;
                    tmsTool.ArticlePart02 = dataRow["ARTICLEPART02"] as string;
                    tmsTool.ArticlePart03 = dataRow["ARTICLEPART03"] as string;
                    tmsTool.ArticlePart04 = dataRow["ARTICLEPART04"] as string;
                    tmsTool.ArticlePart05 = dataRow["ARTICLEPART05"] as string;
                    tmsTool.ArticlePart06 = dataRow["ARTICLEPART06"] as string;
                    tmsTool.ArticlePart07 = dataRow["ARTICLEPART07"] as string;
                    tmsTool.ArticlePart08 = dataRow["ARTICLEPART08"] as string;
                    tmsTool.ArticlePart09 = dataRow["ARTICLEPART09"] as string;
                    tmsTool.ArticlePart10 = dataRow["ARTICLEPART10"] as string;
                    tmsTool.KitName = dataRow["KITNAME"] as string;
                    tmsTool.ToolFailure = dataRow["TOOLFAILURE"] as int?;
                    tmsTool.RequestUser = dataRow["REQUESTUSER"] as string;
                    tmsTool.RequestTeam = dataRow["REQUESTTEAM"] as int?;
                    tmsTool.RequestDate = dataRow["REQUESTDATE"] as DateTime?;
                    tmsTool.ProcessingUser = dataRow["PROCESSINGUSER"] as string;
                    tmsTool.ProcesingTeam = dataRow["PROCESINGTEAM"] as int?;
                    tmsTool.ProcessingDate = dataRow["PROCESSINGDATE"] as DateTime?;
                    tmsTool.DataTool01 = dataRow["DATATOOL01"] as string;
                    tmsTool.DataTool02 = dataRow["DATATOOL02"] as string;
                    tmsTool.DataTool03 = dataRow["DATATOOL03"] as string;
                    tmsTool.DataTool04 = dataRow["DATATOOL04"] as string;
                    tmsTool.DataTool05 = dataRow["DATATOOL05"] as string;
                    tmsTool.DataTool06 = dataRow["DATATOOL06"] as string;
                    tmsTool.DataTool07 = dataRow["DATATOOL07"] as string;
                    tmsTool.DataTool08 = dataRow["DATATOOL08"] as string;
                    tmsTool.DataTool09 = dataRow["DATATOOL09"] as string;
                    tmsTool.DataTool10 = dataRow["DATATOOL10"] as string;
                    tmsTool.DataTool11 = dataRow["DATATOOL11"] as string;
                    tmsTool.DataTool12 = dataRow["DATATOOL12"] as string;
                    tmsTool.DataTool13 = dataRow["DATATOOL13"] as string;
                    tmsTool.DataTool14 = dataRow["DATATOOL14"] as string;
                    tmsTool.DataTool15 = dataRow["DATATOOL15"] as string;
                    tmsTool.DataTool16 = dataRow["DATATOOL16"] as string;
                    tmsTool.DataTool17 = dataRow["DATATOOL17"] as string;
                    tmsTool.DataTool18 = dataRow["DATATOOL18"] as string;
                    tmsTool.DataTool19 = dataRow["DATATOOL19"] as string;
                    tmsTool.DataTool20 = dataRow["DATATOOL20"] as string;
                    tmsTools.Add(tmsTool);
                }
            }

            // Assigning Objects replaces everything the list showed before.
            this.olvProductionDate.Objects = tmsTools;
            // Graph and export start disabled in the designer and are enabled only after a search
            // returns at least one row.
            this.btnShowGraph.Enabled = tmsTools.Count != 0;
            this.btnExcelReport.Enabled = tmsTools.Count != 0;
        }

        /// <summary>
        /// Collects the text of the visible article part boxes into an array, one slot per
        /// configured part, while the wait cursor shows.
        /// </summary>
        void btnShowGraph_Click(object sender, EventArgs e) {
            // Sized by articlePartNb. When that is 0, the array is empty and is replaced below by
            // a one-element array holding the part 1 text.
            string[] articleArray = new string[this.articlePartNb];

            // Cursor.Current lasts only until the next message processing, so it is reset
            // explicitly after the work below.
            Cursor.Current = Cursors.WaitCursor;

            try {
                if (this.articlePartNb == 0) {
                    // If no control had this name, IndexOfKey would return -1 and the indexer
                    // would throw. The catch below reports that instead of letting it escape.
                    int index = this.gbArticlePart.Controls.IndexOfKey("tblbArticlePart1");
                    articleArray = new string[] { ((TextBox)this.gbArticlePart.Controls[index]).Text };
                }
                else {
                    // Text box i goes into slot i - 1. For example, with 3 parts, boxes 1 to 3
                    // fill slots 0 to 2.
                    for (int i = 1; i <= this.articlePartNb; ++i) {
                        // The same key lookup as in Load. Boxes above articlePartNb are hidden and
                        // not read here.
                        int index = this.gbArticlePart.Controls.IndexOfKey("tblbArticlePart" + i);
                        articleArray[i - 1] = ((TextBox)this.gbArticlePart.Controls[index]).Text;
                    }
                }
            } catch (Exception ex) {
                // The exception is reported here and not rethrown, so the cursor reset below still
                // runs.
                Globals.LogSystem.ShowError(ex, "FormSearchProduction.ShowGraph");
            }

            // Placed after the try/catch so the default cursor returns whether or not a lookup
            // failed.
            Cursor.Current = Cursors.Default;

        }




        /// <summary>
        /// Splits an article string on articleSeparator and steps through parts 1 to articlePartNb.
        /// Because TmsToolHistoric is a class, ref lets the method replace the caller's reference,
        /// not only change its properties.
        /// </summary>
        void ArticlePartsToModel(string article, ref TmsToolHistoric model) {
            // Split keeps empty entries. An article with two separators in a row yields an empty
            // part in between.
            string[] articlePart = article.Split(this.articleSeparator.ToCharArray());

            // Split can return fewer entries than articlePartNb. With separator "-" and 3 parts,
            // "A-B" gives two entries, so index 2 does not exist. With 0 parts, the loop does not
            // run.
            for (int i = 1; i <= this.articlePartNb; ++i) {
           }
        }


        /// <summary>
        /// Sets captions from Globals.Lang keys. With zero parts, only the part 1 label and column
        /// get their own keys, and the TCM, TCG and piece-count headers keep their designer text.
        /// With parts configured, those headers get translated text instead.
        /// </summary>
        void Translate() {
            // The title, the date group and labels, the article part group and the date and
            // machine column headers are translated in both branches. Each GetMsg call passes a
            // key and an empty argument array.
            this.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleTitle", new string[0]);
            this.gbDateInterval.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleDateInterval", new string[0]);
            this.lbDateBegin.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleDateBegin", new string[0]);
            this.lbDateEnd.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleDateEnd", new string[0]);
            this.gbArticlePart.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleArticlePart", new string[0]);
            this.olvColMdeLogDayDateMin.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleMdeLogDayDateMin", new string[0]);
            this.olvColMachines.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleMachines", new string[0]);
            if (this.articlePartNb == 0) {
                int index = this.gbArticlePart.Controls.IndexOfKey("lbArticlePart1");
                ((Label) this.gbArticlePart.Controls[index]).Text = Globals.Lang.GetMsg("label_9", new string[0]);
                this.olvColArticlePart1.Text = Globals.Lang.GetMsg("label_4", new string[0]);
            } else {
                this.olvColTCMMin.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleTCMMin", new string[0]);
                this.olvColTCMAvg.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleTCMAvg", new string[0]);
                this.olvColTCMMax.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleTCMMax", new string[0]);
                this.olvColTCG.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleTCG", new string[0]);
                this.olvColNbrPieces.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleNbrPieces", new string[0]);
            }

            // Button captions are set in both branches, after the part-dependent ones.
            this.btnSearch.Text = Globals.Lang.GetMsg("btnSearch", new string[0]);
            this.btnShowGraph.Text = Globals.Lang.GetMsg("btnShowGraph", new string[0]);
            this.btnExcelReport.Text = Globals.Lang.GetMsg("btnExcelReport", new string[0]);

        }



        /// <summary>
        /// Returns the rows of TMSSettings_History requested within the date interval, with each
        /// article part that is filled in matched by LIKE, as the first table of the DataSet.
        /// </summary>
        internal DataSet GetTools() {
            // The entity context's connection must be an EntityConnection, or this cast throws
            // InvalidCastException. Its StoreConnection is the underlying provider connection, and
            // only its connection string is reused here.
            string connectionString = ((System.Data.EntityClient.EntityConnection)Globals.DbConnector.DbEntities.Connection).StoreConnection.ConnectionString;

            // A separate ADO.NET connection to the same store. It is opened at once and disposed
            // by the using block further down.
            SqlConnection objSqlConnection     = new SqlConnection(connectionString);
            objSqlConnection.Open();
            // Fill(DataSet) adds a table named Table, which becomes Tables[0] for btnSearch_Click.
            DataSet ds = new DataSet();

            // The aliases repeat the source column names. btnSearch reads columns by these names,
            // so renaming an alias requires changing the matching read there.
            string query = @"SELECT  " + Environment.NewLine +
            @" [MachineName] AS MachineName" + Environment.NewLine +
            @" ,[ToolNr] AS ToolNr" + Environment.NewLine +
            @" ,[LastValuesUpdateDate] AS LastValuesUpdateDate" + Environment.NewLine +
            @" ,[Value01] AS Value01" + Environment.NewLine +
            @" ,[Value02] AS Value02" + Environment.NewLine +
            @" ,[Value03] AS Value03" + Environment.NewLine +
            @" ,[Value04] AS Value04" + Environment.NewLine +
            @" ,[Value05] AS Value05" + Environment.NewLine +
            @" ,[Value06] AS Value06" + Environment.NewLine +
            @" ,[Value07] AS Value07" + Environment.NewLine +
            @" ,[Value08] AS Value08" + Environment.NewLine +
            @" ,[Value09] AS Value09" + Environment.NewLine +
            @" ,[Value10] AS Value10" + Environment.NewLine +
            @" ,[LastKitNameDetectionDate] AS LastKitNameDetectionDate" + Environment.NewLine +
            @" ,[KitNameDetected] AS KitNameDetected" + Environment.NewLine +
            @" ,[LastToolLifeUpdateDate] AS LastToolLifeUpdateDate" + Environment.NewLine +
            @" ,[ToolLifeCounter] AS ToolLifeCounter" + Environment.NewLine +
            @" ,[LastCycleUpdateDate] AS LastCycleUpdateDate" + Environment.NewLine +
            @" ,[CycleCounter] AS CycleCounter" + Environment.NewLine +
            @" ,[LastArticleUpdateDate] AS LastArticleUpdateDate" + Environment.NewLine +
            @" ,[ArticlePart01] AS ArticlePart01" + Environment.NewLine +
            @" ,[ArticlePart02] AS ArticlePart02" + Environment.NewLine +
            @" ,[ArticlePart03] AS ArticlePart03" + Environment.NewLine +
            @" ,[ArticlePart04] AS ArticlePart04" + Environment.NewLine +
            @" ,[ArticlePart05] AS ArticlePart05" + Environment.NewLine +
            @" ,[ArticlePart06] AS ArticlePart06" + Environment.NewLine +
            @" ,[ArticlePart07] AS ArticlePart07" + Environment.NewLine +
            @" ,[ArticlePart08] AS ArticlePart08" + Environment.NewLine +
            @" ,[ArticlePart09] AS ArticlePart09" + Environment.NewLine +
            @" ,[ArticlePart10] AS ArticlePart10" + Environment.NewLine +
            @" ,[KitName] AS KitName" + Environment.NewLine +
            @" ,[ToolFailure] AS ToolFailure" + Environment.NewLine +
            @" ,[RequestUser] AS RequestUser" + Environment.NewLine +
            @" ,[RequestTeam] AS RequestTeam" + Environment.NewLine +
            @" ,[RequestDate] AS RequestDate" + Environment.NewLine +
            @" ,[ProcessingUser] AS ProcessingUser" + Environment.NewLine +
            @" ,[ProcesingTeam] AS ProcesingTeam" + Environment.NewLine +
            @" ,[ProcessingDate] AS ProcessingDate" + Environment.NewLine +
            @" ,[DataTool01] AS DataTool01" + Environment.NewLine +
            @" ,[DataTool02] AS DataTool02" + Environment.NewLine +
            @" ,[DataTool03] AS DataTool03" + Environment.NewLine +
            @" ,[DataTool04] AS DataTool04" + Environment.NewLine +
            @" ,[DataTool05] AS DataTool05" + Environment.NewLine +
            @" ,[DataTool06] AS DataTool06" + Environment.NewLine +
            @" ,[DataTool07] AS DataTool07" + Environment.NewLine +
            @" ,[DataTool08] AS DataTool08" + Environment.NewLine +
            @" ,[DataTool09] AS DataTool09" + Environment.NewLine +
            @" ,[DataTool10] AS DataTool10" + Environment.NewLine +
            @" ,[DataTool11] AS DataTool11" + Environment.NewLine +
            @" ,[DataTool12] AS DataTool12" + Environment.NewLine +
            @" ,[DataTool13] AS DataTool13" + Environment.NewLine +
            @" ,[DataTool14] AS DataTool14" + Environment.NewLine +
            @" ,[DataTool15] AS DataTool15" + Environment.NewLine +
            @" ,[DataTool16] AS DataTool16" + Environment.NewLine +
            @" ,[DataTool17] AS DataTool17" + Environment.NewLine +
            @" ,[DataTool18] AS DataTool18" + Environment.NewLine +
            @" ,[DataTool19] AS DataTool19" + Environment.NewLine +
            @" ,[DataTool20] AS DataTool20" + Environment.NewLine +
            @" FROM [TMSSettings_History]" + Environment.NewLine +
            @" WHERE [RequestDate] >= @dateBegin AND [RequestDate] <= @dateEnd";

            // connection and objSqlConnection are the same object. The using block closes it after
            // Fill returns or throws.
            using (SqlConnection connection = objSqlConnection) {
                SqlDataAdapter adapter = new SqlDataAdapter();
                // The command text starts as the fixed query ending in the RequestDate condition,
                // so the loop below can append AND clauses directly.
                adapter.SelectCommand = new SqlCommand(query, connection);
                // Both picker values go in with their time part, which Load set to midnight.
                // Passing them as parameters keeps user input out of the SQL text.
                adapter.SelectCommand.Parameters.AddWithValue("@dateBegin", this.dtpDateBegin.Value);
                adapter.SelectCommand.Parameters.AddWithValue("@dateEnd", this.dtpDateEnd.Value);
                // An empty article part box adds no condition.
                for (int i = 1; i <= 10; ++i) {
                    // The Controls string indexer returns null for an unknown name, and .Text then
                    // throws. All ten boxes are read, including those Load hid. Hidden boxes keep
                    // the empty designer text and so add nothing.
                    string articlePart = this.gbArticlePart.Controls["tblbArticlePart" + i].Text;
                    if (articlePart.Length > 0) {
                        // Column names are padded to two digits but parameter names are not. For i
                        // = 3, this appends " AND [ArticlePart03] LIKE @articlePart3".
                        adapter.SelectCommand.CommandText += " AND [ArticlePart" + i.ToString("00") + "] LIKE @articlePart" + i;
                        // The typed text is used as the LIKE pattern as it stands, with no
                        // wildcards added. "AB" matches only AB under the column's collation,
                        // while a typed % or _ acts as a wildcard.
                        adapter.SelectCommand.Parameters.AddWithValue("@articlePart" + i, articlePart);
                    }
                }
                // Fill uses the connection opened above, and the using block disposes it. The
                // returned DataSet stays usable afterwards.
                adapter.Fill(ds);
                // Returned from inside the using block. ds holds copies of the rows and stays
                // readable after the connection closes.
                return ds;
            }
        }

        /// <summary>
        /// The standard designer dispose pattern. base.Dispose then disposes the form's child
        /// controls, including the grid.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The Name values set here are the keys that Load, Translate and btnShowGraph_Click pass
        /// to IndexOfKey. The lbArticlePart/tblbArticlePart controls must also stay direct children
        /// of gbArticlePart.
        /// </summary>
        void InitializeComponent() {
            this.splitContainer1 = new SplitContainer();
            this.btnExcelReport = new Button();
            this.btnShowGraph = new Button();
            this.btnSearch = new Button();
            this.gbDateInterval = new GroupBox();
            this.lbDateBegin = new Label();
            this.dtpDateBegin = new DateTimePicker();
            this.lbDateEnd = new Label();
            this.dtpDateEnd = new DateTimePicker();
            this.gbArticlePart = new GroupBox();
            this.lbArticlePart1 = new Label();
            this.tblbArticlePart1 = new TextBox();
            this.lbArticlePart2 = new Label();
            this.tblbArticlePart2 = new TextBox();
            this.lbArticlePart3 = new Label();
            this.tblbArticlePart3 = new TextBox();
            this.lbArticlePart4 = new Label();
            this.tblbArticlePart4 = new TextBox();
            this.lbArticlePart5 = new Label();
            this.tblbArticlePart5 = new TextBox();
            this.lbArticlePart6 = new Label();
            this.tblbArticlePart6 = new TextBox();
            this.lbArticlePart7 = new Label();
            this.tblbArticlePart7 = new TextBox();
            this.lbArticlePart8 = new Label();
            this.tblbArticlePart8 = new TextBox();
            this.lbArticlePart9 = new Label();
            this.tblbArticlePart9 = new TextBox();
            this.lbArticlePart10 = new Label();
            this.tblbArticlePart10 = new TextBox();
            this.olvProductionDate = new ObjectListView();
            this.olvColMdeLogDayDateMin = new OLVColumn();
            this.olvColMachines = new OLVColumn();
            this.olvColArticlePart1 = new OLVColumn();
            this.olvColArticlePart2 = new OLVColumn();
            this.olvColArticlePart3 = new OLVColumn();
            this.olvColArticlePart4 = new OLVColumn();
            this.olvColArticlePart5 = new OLVColumn();
            this.olvColArticlePart6 = new OLVColumn();
            this.olvColArticlePart7 = new OLVColumn();
            this.olvColArticlePart8 = new OLVColumn();
            this.olvColArticlePart9 = new OLVColumn();
            this.olvColArticlePart10 = new OLVColumn();
            this.olvColTCMMin = new OLVColumn();
            this.olvColTCMAvg = new OLVColumn();
            this.olvColTCMMax = new OLVColumn();
            this.olvColTCG = new OLVColumn();
            this.olvColNbrPieces = new OLVColumn();
            this.textBox4 = new TextBox();
            this.label4 = new Label();
            this.textBox3 = new TextBox();
            this.label3 = new Label();
            this.textBox2 = new TextBox();
            this.label2 = new Label();
            this.textBox1 = new TextBox();
            this.label1 = new Label();
            this.groupBox1 = new GroupBox();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.gbDateInterval.SuspendLayout();
            this.gbArticlePart.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.olvProductionDate)).BeginInit();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = DockStyle.Fill;
            this.splitContainer1.Location = new Point(0, 0);
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Panel1.Controls.Add(this.groupBox1);
            this.splitContainer1.Panel1.Controls.Add(this.btnExcelReport);
            this.splitContainer1.Panel1.Controls.Add(this.btnShowGraph);
            this.splitContainer1.Panel1.Controls.Add(this.btnSearch);
            this.splitContainer1.Panel1.Controls.Add(this.gbDateInterval);
            this.splitContainer1.Panel1.Controls.Add(this.gbArticlePart);
            this.splitContainer1.Panel1MinSize = 314;
            this.splitContainer1.Panel2.Controls.Add(this.olvProductionDate);
            this.splitContainer1.Size = new Size(1034, 637);
            this.splitContainer1.SplitterDistance = 314;
            this.splitContainer1.TabIndex = 0;
            // 
            // btnExcelReport
            // 
            this.btnExcelReport.Anchor = AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.btnExcelReport.Enabled = false;
            this.btnExcelReport.Location = new Point(12, 574);
            this.btnExcelReport.Name = "btnExcelReport";
            this.btnExcelReport.Size = new Size(294, 27);
            this.btnExcelReport.TabIndex = 4;
            this.btnExcelReport.Text = "Export";
            this.btnExcelReport.UseVisualStyleBackColor = true;
            this.btnExcelReport.Click += new EventHandler(this.btnExcelReport_Click);
            // 
            // btnShowGraph
            // 
            this.btnShowGraph.Anchor = AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.btnShowGraph.Enabled = false;
            this.btnShowGraph.Location = new Point(12, 607);
            this.btnShowGraph.Name = "btnShowGraph";
            this.btnShowGraph.Size = new Size(294, 27);
            this.btnShowGraph.TabIndex = 3;
            this.btnShowGraph.Text = "ShowGraph";
            this.btnShowGraph.UseVisualStyleBackColor = true;
            this.btnShowGraph.Click += new EventHandler(this.btnShowGraph_Click);
            // 
            // btnSearch
            // 
            this.btnSearch.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.btnSearch.Location = new Point(12, 541);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Size = new Size(294, 27);
            this.btnSearch.TabIndex = 2;
            this.btnSearch.Text = "Search";
            this.btnSearch.UseVisualStyleBackColor = true;
            this.btnSearch.Click += new EventHandler(this.btnSearch_Click);
            // 
            // gbDateInterval
            // 
            this.gbDateInterval.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.gbDateInterval.Controls.Add(this.lbDateBegin);
            this.gbDateInterval.Controls.Add(this.dtpDateBegin);
            this.gbDateInterval.Controls.Add(this.lbDateEnd);
            this.gbDateInterval.Controls.Add(this.dtpDateEnd);
            this.gbDateInterval.Location = new Point(12, 165);
            this.gbDateInterval.Name = "gbDateInterval";
            this.gbDateInterval.Size = new Size(294, 78);
            this.gbDateInterval.TabIndex = 0;
            this.gbDateInterval.TabStop = false;
            this.gbDateInterval.Text = "DateInterval";
            // 
            // lbDateBegin
            // 
            this.lbDateBegin.AutoSize = true;
            this.lbDateBegin.Location = new Point(6, 25);
            this.lbDateBegin.Name = "lbDateBegin";
            this.lbDateBegin.Size = new Size(57, 13);
            this.lbDateBegin.TabIndex = 0;
            this.lbDateBegin.Text = "DateBegin";
            // 
            // dtpDateBegin
            // 
            this.dtpDateBegin.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.dtpDateBegin.Location = new Point(117, 25);
            this.dtpDateBegin.Name = "dtpDateBegin";
            this.dtpDateBegin.Size = new Size(171, 20);
            this.dtpDateBegin.TabIndex = 1;
            // 
            // lbDateEnd
            // 
            this.lbDateEnd.AutoSize = true;
            this.lbDateEnd.Location = new Point(6, 51);
            this.lbDateEnd.Name = "lbDateEnd";
            this.lbDateEnd.Size = new Size(49, 13);
            this.lbDateEnd.TabIndex = 2;
            this.lbDateEnd.Text = "DateEnd";
            // 
            // dtpDateEnd
            // 
            this.dtpDateEnd.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.dtpDateEnd.Location = new Point(117, 45);
            this.dtpDateEnd.Name = "dtpDateEnd";
            this.dtpDateEnd.Size = new Size(171, 20);
            this.dtpDateEnd.TabIndex = 3;
            // 
            // gbArticlePart
            // 
            this.gbArticlePart.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.gbArticlePart.Controls.Add(this.lbArticlePart1);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart1);
            this.gbArticlePart.Controls.Add(this.lbArticlePart2);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart2);
            this.gbArticlePart.Controls.Add(this.lbArticlePart3);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart3);
            this.gbArticlePart.Controls.Add(this.lbArticlePart4);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart4);
            this.gbArticlePart.Controls.Add(this.lbArticlePart5);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart5);
            this.gbArticlePart.Controls.Add(this.lbArticlePart6);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart6);
            this.gbArticlePart.Controls.Add(this.lbArticlePart7);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart7);
            this.gbArticlePart.Controls.Add(this.lbArticlePart8);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart8);
            this.gbArticlePart.Controls.Add(this.lbArticlePart9);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart9);
            this.gbArticlePart.Controls.Add(this.lbArticlePart10);
            this.gbArticlePart.Controls.Add(this.tblbArticlePart10);
            this.gbArticlePart.Location = new Point(12, 249);
            this.gbArticlePart.Name = "gbArticlePart";
            this.gbArticlePart.Size = new Size(294, 286);
            this.gbArticlePart.TabIndex = 1;
            this.gbArticlePart.TabStop = false;
            this.gbArticlePart.Text = "ArticlePart";
            // 
            // lbArticlePart1
            // 
            this.lbArticlePart1.AutoSize = true;
            this.lbArticlePart1.Location = new Point(6, 22);
            this.lbArticlePart1.Name = "lbArticlePart1";
            this.lbArticlePart1.Size = new Size(61, 13);
            this.lbArticlePart1.TabIndex = 0;
            this.lbArticlePart1.Text = "ArticlePart1";
            // 
            // tblbArticlePart1
            // 
            this.tblbArticlePart1.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.tblbArticlePart1.Location = new Point(117, 15);
            this.tblbArticlePart1.MaxLength = 50;
            this.tblbArticlePart1.Name = "tblbArticlePart1";
            this.tblbArticlePart1.Size = new Size(171, 20);
            this.tblbArticlePart1.TabIndex = 1;
            // 
            // lbArticlePart2
            // 
            this.lbArticlePart2.AutoSize = true;
            this.lbArticlePart2.Location = new Point(6, 48);
            this.lbArticlePart2.Name = "lbArticlePart2";
            this.lbArticlePart2.Size = new Size(61, 13);
            this.lbArticlePart2.TabIndex = 2;
            this.lbArticlePart2.Text = "ArticlePart2";
            // 
            // tblbArticlePart2
            // 
            this.tblbArticlePart2.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.tblbArticlePart2.Location = new Point(117, 45);
            this.tblbArticlePart2.MaxLength = 50;
            this.tblbArticlePart2.Name = "tblbArticlePart2";
            this.tblbArticlePart2.Size = new Size(171, 20);
            this.tblbArticlePart2.TabIndex = 3;
            // 
            // lbArticlePart3
            // 
            this.lbArticlePart3.AutoSize = true;
            this.lbArticlePart3.Location = new Point(6, 74);
            this.lbArticlePart3.Name = "lbArticlePart3";
            this.lbArticlePart3.Size = new Size(61, 13);
            this.lbArticlePart3.TabIndex = 4;
            this.lbArticlePart3.Text = "ArticlePart3";
            // 
            // tblbArticlePart3
            // 
            this.tblbArticlePart3.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.tblbArticlePart3.Location = new Point(117, 71);
            this.tblbArticlePart3.MaxLength = 50;
            this.tblbArticlePart3.Name = "tblbArticlePart3";
            this.tblbArticlePart3.Size = new Size(171, 20);
            this.tblbArticlePart3.TabIndex = 5;
            // 
            // lbArticlePart4
            // 
            this.lbArticlePart4.AutoSize = true;
            this.lbArticlePart4.Location = new Point(6, 100);
            this.lbArticlePart4.Name = "lbArticlePart4";
            this.lbArticlePart4.Size = new Size(61, 13);
            this.lbArticlePart4.TabIndex = 6;
            this.lbArticlePart4.Text = "ArticlePart4";
            // 
            // tblbArticlePart4
            // 
            this.tblbArticlePart4.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.tblbArticlePart4.Location = new Point(117, 97);
            this.tblbArticlePart4.MaxLength = 50;
            this.tblbArticlePart4.Name = "tblbArticlePart4";
            this.tblbArticlePart4.Size = new Size(171, 20);
            this.tblbArticlePart4.TabIndex = 7;
            // 
            // lbArticlePart5
            // 
            this.lbArticlePart5.AutoSize = true;
            this.lbArticlePart5.Location = new Point(6, 126);
            this.lbArticlePart5.Name = "lbArticlePart5";
            this.lbArticlePart5.Size = new Size(61, 13);
            this.lbArticlePart5.TabIndex = 8;
            this.lbArticlePart5.Text = "ArticlePart5";
            // 
            // tblbArticlePart5
            // 
            this.tblbArticlePart5.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.tblbArticlePart5.Location = new Point(117, 123);
            this.tblbArticlePart5.MaxLength = 50;
            this.tblbArticlePart5.Name = "tblbArticlePart5";
            this.tblbArticlePart5.Size = new Size(171, 20);
            this.tblbArticlePart5.TabIndex = 9;
            // 
            // lbArticlePart6
            // 
            this.lbArticlePart6.AutoSize = true;
            this.lbArticlePart6.Location = new Point(6, 152);
            this.lbArticlePart6.Name = "lbArticlePart6";
            this.lbArticlePart6.Size = new Size(61, 13);
            this.lbArticlePart6.TabIndex = 10;
            this.lbArticlePart6.Text = "ArticlePart6";
            // 
            // tblbArticlePart6
            // 
            this.tblbArticlePart6.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.tblbArticlePart6.Location = new Point(117, 149);
            this.tblbArticlePart6.MaxLength = 50;
            this.tblbArticlePart6.Name = "tblbArticlePart6";
            this.tblbArticlePart6.Size = new Size(171, 20);
            this.tblbArticlePart6.TabIndex = 11;
            // 
            // lbArticlePart7
            // 
            this.lbArticlePart7.AutoSize = true;
            this.lbArticlePart7.Location = new Point(6, 178);
            this.lbArticlePart7.Name = "lbArticlePart7";
            this.lbArticlePart7.Size = new Size(61, 13);
            this.lbArticlePart7.TabIndex = 12;
            this.lbArticlePart7.Text = "ArticlePart7";
            // 
            // tblbArticlePart7
            // 
            this.tblbArticlePart7.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.tblbArticlePart7.Location = new Point(117, 175);
            this.tblbArticlePart7.MaxLength = 50;
            this.tblbArticlePart7.Name = "tblbArticlePart7";
            this.tblbArticlePart7.Size = new Size(171, 20);
            this.tblbArticlePart7.TabIndex = 13;
            // 
            // lbArticlePart8
            // 
            this.lbArticlePart8.AutoSize = true;
            this.lbArticlePart8.Location = new Point(6, 204);
            this.lbArticlePart8.Name = "lbArticlePart8";
            this.lbArticlePart8.Size = new Size(61, 13);
            this.lbArticlePart8.TabIndex = 14;
            this.lbArticlePart8.Text = "ArticlePart8";
            // 
            // tblbArticlePart8
            // 
            this.tblbArticlePart8.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.tblbArticlePart8.Location = new Point(117, 201);
            this.tblbArticlePart8.MaxLength = 50;
            this.tblbArticlePart8.Name = "tblbArticlePart8";
            this.tblbArticlePart8.Size = new Size(171, 20);
            this.tblbArticlePart8.TabIndex = 15;
            // 
            // lbArticlePart9
            // 
            this.lbArticlePart9.AutoSize = true;
            this.lbArticlePart9.Location = new Point(6, 230);
            this.lbArticlePart9.Name = "lbArticlePart9";
            this.lbArticlePart9.Size = new Size(61, 13);
            this.lbArticlePart9.TabIndex = 16;
            this.lbArticlePart9.Text = "ArticlePart9";
            // 
            // tblbArticlePart9
            // 
            this.tblbArticlePart9.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.tblbArticlePart9.Location = new Point(117, 227);
            this.tblbArticlePart9.MaxLength = 50;
            this.tblbArticlePart9.Name = "tblbArticlePart9";
            this.tblbArticlePart9.Size = new Size(171, 20);
            this.tblbArticlePart9.TabIndex = 17;
            // 
            // lbArticlePart10
            // 
            this.lbArticlePart10.AutoSize = true;
            this.lbArticlePart10.Location = new Point(6, 256);
            this.lbArticlePart10.Name = "lbArticlePart10";
            this.lbArticlePart10.Size = new Size(67, 13);
            this.lbArticlePart10.TabIndex = 18;
            this.lbArticlePart10.Text = "ArticlePart10";
            // 
            // tblbArticlePart10
            // 
            this.tblbArticlePart10.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.tblbArticlePart10.Location = new Point(117, 253);
            this.tblbArticlePart10.MaxLength = 50;
            this.tblbArticlePart10.Name = "tblbArticlePart10";
            this.tblbArticlePart10.Size = new Size(171, 20);
            this.tblbArticlePart10.TabIndex = 19;
            // 
            // olvProductionDate
            // 
            this.olvProductionDate.AllColumns.Add(this.olvColMdeLogDayDateMin);
            this.olvProductionDate.AllColumns.Add(this.olvColMachines);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart1);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart2);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart3);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart4);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart5);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart6);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart7);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart8);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart9);
            this.olvProductionDate.AllColumns.Add(this.olvColArticlePart10);
            this.olvProductionDate.AllColumns.Add(this.olvColTCMMin);
            this.olvProductionDate.AllColumns.Add(this.olvColTCMAvg);
            this.olvProductionDate.AllColumns.Add(this.olvColTCMMax);
            this.olvProductionDate.AllColumns.Add(this.olvColTCG);
            this.olvProductionDate.AllColumns.Add(this.olvColNbrPieces);
            this.olvProductionDate.CellEditUseWholeCell = false;
            this.olvProductionDate.Columns.AddRange(new ColumnHeader[] {
            this.olvColMdeLogDayDateMin,
            this.olvColMachines,
            this.olvColArticlePart1,
            this.olvColArticlePart2,
            this.olvColArticlePart3,
            this.olvColArticlePart4,
            this.olvColArticlePart5,
            this.olvColArticlePart6,
            this.olvColArticlePart7,
            this.olvColArticlePart8,
            this.olvColArticlePart9,
            this.olvColArticlePart10,
            this.olvColTCMMin,
            this.olvColTCMAvg,
            this.olvColTCMMax,
            this.olvColTCG,
            this.olvColNbrPieces});
            this.olvProductionDate.Cursor = Cursors.Default;
            this.olvProductionDate.Dock = DockStyle.Fill;
            this.olvProductionDate.FullRowSelect = true;
            this.olvProductionDate.GridLines = true;
            this.olvProductionDate.Location = new Point(0, 0);
            this.olvProductionDate.Name = "olvProductionDate";
            this.olvProductionDate.ShowGroups = false;
            this.olvProductionDate.Size = new Size(716, 637);
            this.olvProductionDate.TabIndex = 0;
            this.olvProductionDate.UseCompatibleStateImageBehavior = false;
            this.olvProductionDate.View = View.Details;
            // 
            // olvColMdeLogDayDateMin
            // 
            this.olvColMdeLogDayDateMin.AspectName = "RequestDate";
            this.olvColMdeLogDayDateMin.AspectToStringFormat = "{0:d}";
            this.olvColMdeLogDayDateMin.Text = "MdeLogDayDateMin";
            this.olvColMdeLogDayDateMin.Width = 90;
            // 
            // olvColMachines
            // 
            this.olvColMachines.AspectName = "MachineName";
            this.olvColMachines.Text = "Machines";
            this.olvColMachines.Width = 120;
            // 
            // olvColArticlePart1
            // 
            this.olvColArticlePart1.AspectName = "ArticlePart01";
            this.olvColArticlePart1.Text = "ArticlePart1";
            this.olvColArticlePart1.Width = 100;
            // 
            // olvColArticlePart2
            // 
            this.olvColArticlePart2.AspectName = "ArticlePart02";
            this.olvColArticlePart2.Text = "ArticlePart2";
            this.olvColArticlePart2.Width = 100;
            // 
            // olvColArticlePart3
            // 
            this.olvColArticlePart3.AspectName = "ArticlePart03";
            this.olvColArticlePart3.Text = "ArticlePart3";
            this.olvColArticlePart3.Width = 100;
            // 
            // olvColArticlePart4
            // 
            this.olvColArticlePart4.AspectName = "ArticlePart04";
            this.olvColArticlePart4.Text = "ArticlePart4";
            this.olvColArticlePart4.Width = 100;
            // 
            // olvColArticlePart5
            // 
            this.olvColArticlePart5.AspectName = "ArticlePart05";
            this.olvColArticlePart5.Text = "ArticlePart5";
            this.olvColArticlePart5.Width = 100;
            // 
            // olvColArticlePart6
            // 
            this.olvColArticlePart6.AspectName = "ArticlePart06";
            this.olvColArticlePart6.Text = "ArticlePart6";
            this.olvColArticlePart6.Width = 100;
            // 
            // olvColArticlePart7
            // 
            this.olvColArticlePart7.AspectName = "ArticlePart07";
            this.olvColArticlePart7.Text = "ArticlePart7";
            this.olvColArticlePart7.Width = 100;
            // 
            // olvColArticlePart8
            // 
            this.olvColArticlePart8.AspectName = "ArticlePart08";
            this.olvColArticlePart8.Text = "ArticlePart8";
            this.olvColArticlePart8.Width = 100;
            // 
            // olvColArticlePart9
            // 
            this.olvColArticlePart9.AspectName = "ArticlePart09";
            this.olvColArticlePart9.Text = "ArticlePart9";
            this.olvColArticlePart9.Width = 100;
            // 
            // olvColArticlePart10
            // 
            this.olvColArticlePart10.AspectName = "ArticlePart10";
            this.olvColArticlePart10.Text = "ArticlePart10";
            this.olvColArticlePart10.Width = 100;
            // 
            // olvColTCMMin
            // 
            this.olvColTCMMin.AspectName = "ToolNr";
            this.olvColTCMMin.HeaderTextAlign = HorizontalAlignment.Center;
            this.olvColTCMMin.Tag = "";
            this.olvColTCMMin.Text = "ToolNr";
            this.olvColTCMMin.TextAlign = HorizontalAlignment.Center;
            this.olvColTCMMin.Width = 80;
            // 
            // olvColTCMAvg
            // 
            this.olvColTCMAvg.AspectName = "KitName";
            this.olvColTCMAvg.HeaderTextAlign = HorizontalAlignment.Center;
            this.olvColTCMAvg.Text = "KitName";
            this.olvColTCMAvg.TextAlign = HorizontalAlignment.Center;
            this.olvColTCMAvg.Width = 80;
            // 
            // olvColTCMMax
            // 
            this.olvColTCMMax.AspectName = "ToolFailure";
            this.olvColTCMMax.HeaderTextAlign = HorizontalAlignment.Center;
            this.olvColTCMMax.Text = "ToolFailure";
            this.olvColTCMMax.TextAlign = HorizontalAlignment.Center;
            this.olvColTCMMax.Width = 80;
            // 
            // olvColTCG
            // 
            this.olvColTCG.AspectName = "RequestUser";
            this.olvColTCG.HeaderTextAlign = HorizontalAlignment.Center;
            this.olvColTCG.Text = "RequestUser";
            this.olvColTCG.TextAlign = HorizontalAlignment.Center;
            this.olvColTCG.Width = 80;
            // 
            // olvColNbrPieces
            // 
            this.olvColNbrPieces.AspectName = "ProcessingUser";
            this.olvColNbrPieces.Text = "ProcessingUser";
            this.olvColNbrPieces.TextAlign = HorizontalAlignment.Center;
            // 
            // textBox4
            // 
            this.textBox4.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.textBox4.Location = new Point(117, 97);
            this.textBox4.MaxLength = 50;
            this.textBox4.Name = "textBox4";
            this.textBox4.Size = new Size(171, 20);
            this.textBox4.TabIndex = 7;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new Point(6, 100);
            this.label4.Name = "label4";
            this.label4.Size = new Size(61, 13);
            this.label4.TabIndex = 6;
            this.label4.Text = "ArticlePart4";
            // 
            // textBox3
            // 
            this.textBox3.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.textBox3.Location = new Point(117, 71);
            this.textBox3.MaxLength = 50;
            this.textBox3.Name = "textBox3";
            this.textBox3.Size = new Size(171, 20);
            this.textBox3.TabIndex = 5;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new Point(6, 74);
            this.label3.Name = "label3";
            this.label3.Size = new Size(61, 13);
            this.label3.TabIndex = 4;
            this.label3.Text = "ArticlePart3";
            // 
            // textBox2
            // 
            this.textBox2.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.textBox2.Location = new Point(117, 45);
            this.textBox2.MaxLength = 50;
            this.textBox2.Name = "textBox2";
            this.textBox2.Size = new Size(171, 20);
            this.textBox2.TabIndex = 3;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new Point(6, 48);
            this.label2.Name = "label2";
            this.label2.Size = new Size(61, 13);
            this.label2.TabIndex = 2;
            this.label2.Text = "ArticlePart2";
            // 
            // textBox1
            // 
            this.textBox1.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.textBox1.Location = new Point(117, 15);
            this.textBox1.MaxLength = 50;
            this.textBox1.Name = "textBox1";
            this.textBox1.Size = new Size(171, 20);
            this.textBox1.TabIndex = 1;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new Point(6, 22);
            this.label1.Name = "label1";
            this.label1.Size = new Size(61, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "ArticlePart1";
            // 
            // groupBox1
            // 
            this.groupBox1.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Controls.Add(this.textBox1);
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Controls.Add(this.textBox2);
            this.groupBox1.Controls.Add(this.label3);
            this.groupBox1.Controls.Add(this.textBox3);
            this.groupBox1.Controls.Add(this.label4);
            this.groupBox1.Controls.Add(this.textBox4);
            this.groupBox1.Location = new Point(12, 12);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new Size(294, 147);
            this.groupBox1.TabIndex = 20;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "ArticlePart";
            // 
            // FormSearchToolOnHistoric
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(1034, 637);
            this.Controls.Add(this.splitContainer1);
            this.MinimumSize = new Size(1050, 550);
            this.Name = "FormSearchToolOnHistoric";
            this.Text = "FormSearchProduction";
            this.Load += new EventHandler(this.FormSearchProduction_Load);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.gbDateInterval.ResumeLayout(false);
            this.gbDateInterval.PerformLayout();
            this.gbArticlePart.ResumeLayout(false);
            this.gbArticlePart.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.olvProductionDate)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
        }

        /// <summary>
        /// One history row. Property types follow the reads in btnSearch_Click: strings,
        /// DateTime? for the dates, and long? for counters, failure and team numbers.
        /// </summary>
        class TmsToolHistoric {
            /// <summary>
            /// Property names are the AspectName strings of the grid columns, such as MachineName,
            /// ToolNr and RequestDate. Renaming one means changing that column's AspectName too.
            /// </summary>
            public string MachineName { get; set; }
            public string ToolNr { get; set; }
            public DateTime? LastValuesUpdateDate { get; set; }
            public string Value01 { get; set; }
            public string Value02 { get; set; }
            public string Value03 { get; set; }
            public string Value04 { get; set; }
            public string Value05 { get; set; }
            public string Value06 { get; set; }
            public string Value07 { get; set; }
            public string Value08 { get; set; }
            public string Value09 { get; set; }
            public string Value10 { get; set; }
            public DateTime? LastKitNameDetectionDate { get; set; }
            public string KitNameDetected { get; set; }
            public DateTime? LastToolLifeUpdateDate { get; set; }
            /// <summary>
            /// The counter, failure and team properties receive int? values from btnSearch_Click by
            /// implicit widening. Null stands for DBNull or any value that was not a boxed int.
            /// </summary>
            public long? ToolLifeCounter { get; set; }
            public DateTime? LastCycleUpdateDate { get; set; }
            public long? CycleCounter { get; set; }
            public DateTime? LastArticleUpdateDate { get; set; }
            /// <summary>
            /// Bound to the article part columns, whose visibility depends on articlePartNb.
            /// </summary>
            public string ArticlePart01 { get; set; }
            public string ArticlePart02 { get; set; }
            public string ArticlePart03 { get; set; }
            public string ArticlePart04 { get; set; }
            public string ArticlePart05 { get; set; }
            public string ArticlePart06 { get; set; }
            public string ArticlePart07 { get; set; }
            public string ArticlePart08 { get; set; }
            public string ArticlePart09 { get; set; }
            public string ArticlePart10 { get; set; }
            public string KitName { get; set; }
            public long? ToolFailure { get; set; }
            public string RequestUser { get; set; }
            public long? RequestTeam { get; set; }
            /// <summary>
            /// The only column GetTools filters by date, and the value shown in the grid's first
            /// column.
            /// </summary>
            public DateTime? RequestDate { get; set; }
            public string ProcessingUser { get; set; }
            /// <summary>
            /// This spelling matches the PROCESINGTEAM read in btnSearch_Click and the
            /// [ProcesingTeam] alias in GetTools. All three must change together.
            /// </summary>
            public long? ProcesingTeam { get; set; }
            public DateTime? ProcessingDate { get; set; }
            public string DataTool01 { get; set; }
            public string DataTool02 { get; set; }
            public string DataTool03 { get; set; }
            public string DataTool04 { get; set; }
            public string DataTool05 { get; set; }
            public string DataTool06 { get; set; }
            public string DataTool07 { get; set; }
            public string DataTool08 { get; set; }
            public string DataTool09 { get; set; }
            public string DataTool10 { get; set; }
            public string DataTool11 { get; set; }
            public string DataTool12 { get; set; }
            public string DataTool13 { get; set; }
            public string DataTool14 { get; set; }
            public string DataTool15 { get; set; }
            public string DataTool16 { get; set; }
            public string DataTool17 { get; set; }
            public string DataTool18 { get; set; }
            public string DataTool19 { get; set; }
            public string DataTool20 { get; set; }
        }

      }
}
