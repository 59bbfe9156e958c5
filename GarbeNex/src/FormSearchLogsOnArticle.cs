/*
 * Searches production log summaries by date range and article parts, shows them in an
 * ObjectListView, exports the rows to CSV, and opens a graph form for the same data. The
 * constructor reads the article-part count and separator from the server parameters, and Load,
 * Search, ShowGraph and Translate all branch on that count, with zero meaning one unsplit article
 * text box. Search queries Globals.DbManager, maps each result row into MdeLogDayModel and
 * collects distinct machine names into machineList. ShowGraph and Export are enabled only after a
 * search returns rows, and ShowGraph reads both the listed objects and machineList from that last
 * search.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using System.Globalization;
using BrightIdeasSoftware;
using System.IO;

namespace GarbeNex
{
    public partial class FormSearchLogsOnArticle : Form
    {
        #region Constructeur
        /// <summary>
        /// The fields are set before InitializeComponent, so articlePartNb and articleSeparator are
        /// ready by the time the Load event and Translate read them.
        /// </summary>
        internal FormSearchLogsOnArticle(Server server)
        {
            this.server = server;
            this.articlePartNb = this.server.SrvParams.ArticlePartLabels.Count;
            this.articleSeparator = server.SrvParams.ArticleLineSeparator;

            InitializeComponent();
        }
        #endregion

        #region Objets privés

        private Server server;

        /// <summary>
        /// Count of configured article-part labels. Zero is treated as a single free-text article
        /// field shown in the ArticlePart1 box and column.
        /// </summary>
        private int articlePartNb;

        /// <summary>
        /// Used both as split characters in ArticlePartsToModel, where each character of the string
        /// is a separator, and as an argument to the database query helpers.
        /// </summary>
        private string articleSeparator = string.Empty;

        /// <summary>
        /// Distinct machine names from the most recent search, in first-seen order. It is cleared
        /// at the start of each search and handed to ExtractData.Machines when the graph is opened.
        /// </summary>
        private readonly List<string> machineList = new List<string>();

        /// <summary>
        /// OlvModel pour Production Date
        /// </summary>
        private class MdeLogDayModel
        {
            /// <summary>
            /// Row model for the list view. Its property names must match the AspectName strings
            /// set in the designer columns, because the list view binds each column to the property
            /// with that name.
            /// </summary>
            public DateTime MdeLogDayDateMin { get; set; }
            /// <summary>
            /// Has no column of its own. ShowGraph uses its maximum over all rows as the end of the
            /// graph range.
            /// </summary>
            public DateTime MdeLogDayDateMax { get; set; }
            public string Machines { get; set; }
            public string ArticlePart1 { get; set; }
            public string ArticlePart2 { get; set; }
            public string ArticlePart3 { get; set; }
            public string ArticlePart4 { get; set; }
            public string ArticlePart5 { get; set; }
            public string ArticlePart6 { get; set; }
            public string ArticlePart7 { get; set; }
            public string ArticlePart8 { get; set; }
            public string ArticlePart9 { get; set; }
            public string ArticlePart10 { get; set; }
            /// <summary>
            /// TCM Minimale de l'article
            /// </summary>
            public double TCMMin { get; set; }
            /// <summary>
            /// TCM moyenne de l'article 
            /// </summary>
            public double TCMAvg { get; set; }
            /// <summary>
            /// TCM maximale de l'article
            /// </summary>
            public double TCMMax { get; set; }
            /// <summary>
            /// Cast straight from the row, so the query must return this column as text.
            /// </summary>
            public string TCG { get; set; }
            /// <summary>
            /// Convert.ToInt64 accepts any numeric column type the query returns.
            /// </summary>
            public long NbrPieces { get; set; }
        }
        #endregion

        #region Chargement de la forme

        /// <summary>
        /// Evénement de chargement de la forme
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FormSearchProduction_Load(object sender, EventArgs e)
        {
            // Default range runs from midnight one month ago to midnight tomorrow, so all of today
            // is included. For example, opened on the 10th, the range is the 10th of the previous
            // month at 00:00 to the 11th at 00:00.
            DateTime dateDebut = DateTime.Now.Date;
            this.dtpDateBegin.Value = dateDebut.AddMonths(-1);
            this.dtpDateEnd.Value = dateDebut.AddDays(1);

            //cacher par défaut les part article des Gpb Box
            for (var i = (this.articlePartNb == 0 ? 1 : this.articlePartNb) + 1; i <= 10; i++)
            {
                //cacher les Part article des Pop
                //Label
                var part = this.gbArticlePart.Controls.IndexOfKey(string.Format(CultureInfo.InvariantCulture, "lbArticlePart{0}", i));
                // The loop starts after the larger of articlePartNb and 1, so with zero parts the
                // first box stays visible. With 3 parts, labels and boxes 4 to 10 are hidden.
                // IndexOfKey finds each control by the Name the designer gave it.
                var c1 = (Label)this.gbArticlePart.Controls[part];
                c1.Visible = false;

                //TextBox
                part = this.gbArticlePart.Controls.IndexOfKey(string.Format(CultureInfo.InvariantCulture, "tblbArticlePart{0}", i));
                var t1 = (TextBox)this.gbArticlePart.Controls[part];
                t1.Visible = false;
            }

            //afficher les colonnes de même que les labels
            this.olvColArticlePart1.IsVisible = true;
            // Column 1 is always shown, and each later column only when that many parts are
            // configured.
            this.olvColArticlePart2.IsVisible = articlePartNb >= 2;
            this.olvColArticlePart3.IsVisible = articlePartNb >= 3;
            this.olvColArticlePart4.IsVisible = articlePartNb >= 4;
            this.olvColArticlePart5.IsVisible = articlePartNb >= 5;
            this.olvColArticlePart6.IsVisible = articlePartNb >= 6;
            this.olvColArticlePart7.IsVisible = articlePartNb >= 7;
            this.olvColArticlePart8.IsVisible = articlePartNb >= 8;
            this.olvColArticlePart9.IsVisible = articlePartNb >= 9;
            this.olvColArticlePart10.IsVisible = articlePartNb >= 10;
            // Rebuilds the columns so the IsVisible changes above take effect in the list view.
            this.olvProductionDate.RebuildColumns();

            //traduire les différents champs
            Translate();
        }
        #endregion
        #region Excel Report

        private void btnExcelReport_Click(object sender, EventArgs e)
        {
            var text = string.Empty;
            // Exports the FilteredObjects, so only rows currently passing any list filter are
            // written, with the list view's columns as fields.
            text = new OLVExporter(this.olvProductionDate, this.olvProductionDate.FilteredObjects).ExportTo(OLVExporter.ExportFormat.CSV);
            // Every comma between fields becomes a semicolon, giving a semicolon-separated file;
            // commas inside the quoted fields are data and stay.
            text = System.Text.RegularExpressions.Regex.Replace(text, "(\"[^\"]*\")|,", m => m.Groups[1].Success ? m.Value : ";");

            var saveFileDialog = new SaveFileDialog();
            saveFileDialog.FileName = "TCM_Export.csv";
            saveFileDialog.Filter = "csv files (*.csv)|*.csv";

            if (saveFileDialog.ShowDialog() == DialogResult.OK)
            {
                // Writes the text with StreamWriter's default UTF-8 encoding and overwrites any
                // existing file the user picked.
                using (var sw = new StreamWriter(saveFileDialog.FileName))
                {
                    sw.Write(text);
                }
            }
        }
        #endregion

        #region Recherche

        /// <summary>
        /// Evénement du clic du bouton Rechercher
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnSearch_Click(object sender, EventArgs e)
        {
            // One slot per configured part. With zero parts it is replaced below by a one-element
            // array holding the first box's text.
            var articleParts = new string[articlePartNb];

            this.machineList.Clear();

            //récupérer les valeurs des articleParts dans le list
            if (articlePartNb == 0)
            {
                var part = this.gbArticlePart.Controls.IndexOfKey("tblbArticlePart1");
                var textBox = (TextBox)this.gbArticlePart.Controls[part];

                articleParts = new []{textBox.Text};
            }
            else
            {
                for (var i = 1; i <= articlePartNb; i++)
                {
                    var part = this.gbArticlePart.Controls.IndexOfKey(string.Format(CultureInfo.InvariantCulture, "tblbArticlePart{0}", i));
                    var textBox = (TextBox)this.gbArticlePart.Controls[part];
                    articleParts[i - 1] = textBox.Text;
                }
            }

            // The checkbox state is passed as the last argument to the query. Only the first table
            // of the returned DataSet is read.
            var articleList = Globals.DbManager.GetProductionDates(this.dtpDateBegin.Value, this.dtpDateEnd.Value, this.articlePartNb, articleParts, this.articleSeparator, checkBoxTCMmin.Checked);
            var ormList = new List<MdeLogDayModel>();

            // With no table, ormList stays empty, the list is cleared, and both the graph and
            // export buttons end up disabled.
            if (articleList.Tables.Count > 0)
            {
                foreach (DataRow dataRow in articleList.Tables[0].Rows)
                {
                    MdeLogDayModel model = new MdeLogDayModel();

                    // These column names must match the query's result columns. The direct casts
                    // throw if a value is DBNull.
                    model.MdeLogDayDateMin = (DateTime)dataRow["DayDateMin"];
                    model.MdeLogDayDateMax = (DateTime)dataRow["DayDateMax"];
                    model.Machines = (string)dataRow["MACHINE_NAME"];
                    //istes des Machines Pour Olv
                    if (!this.machineList.Contains(model.Machines))
                    {
                        this.machineList.Add(model.Machines);
                    }

                    var article = (string)dataRow["ARTICLE"];
                    // With zero configured parts the whole article string goes into column 1
                    // unsplit.
                    if (articlePartNb == 0)
                    {
                        model.ArticlePart1 = article;
                    }
                    else
                    {
                        this.ArticlePartsToModel(article, ref model);
                    }

                    model.TCMMin = Convert.ToDouble(dataRow["TCMMin"]);
                    model.TCMAvg = Convert.ToDouble(dataRow["TCMAvg"]);
                    model.TCMMax = Convert.ToDouble(dataRow["TCMMax"]);
                    model.TCG = (string)dataRow["TCG"];
                    model.NbrPieces = Convert.ToInt64(dataRow["NbrPieces"]);
                    ormList.Add(model);
                }
            }

            //peupler olv 
            this.olvProductionDate.Objects = ormList;
            // Enabling only on a non-empty result keeps ShowGraph from taking Min and Max of an
            // empty list.
            this.btnShowGraph.Enabled = ormList.Count > 0;
            this.btnExcelReport.Enabled = ormList.Count > 0;
        }
        #endregion
        #region Bouton show graph
        /// <summary>
        /// Bouton ShowGraph
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnShowGraph_Click(object sender, EventArgs e)
        {
            // The parts are reread from the text boxes at click time. If the boxes changed after
            // the search, LikeArticle uses the new text while dates and machines still come from
            // the listed results.
            var parts = new string[articlePartNb];
            ExtractData extractData = new ExtractData();
            // The cursor is reset after the try/catch, so it is restored even when an exception is
            // caught and shown.
            Cursor.Current = Cursors.WaitCursor;
            try
            {
                //récupérer les valeurs des articleParts dans le list
                if (articlePartNb == 0)
                {
                    var part = this.gbArticlePart.Controls.IndexOfKey("tblbArticlePart1");
                    var textBox = (TextBox)this.gbArticlePart.Controls[part];

                    parts = new []{textBox.Text};
                }
                else
                {
                    for (var i = 1; i <= articlePartNb; i++)
                    {
                        var part = this.gbArticlePart.Controls.IndexOfKey(string.Format(CultureInfo.InvariantCulture, "tblbArticlePart{0}", i));
                        var textBox = (TextBox)this.gbArticlePart.Controls[part];
                        parts[i - 1] = textBox.Text;
                    }
                }

                //Remplir extractDate
                extractData.DateFrom = ((List<MdeLogDayModel>)this.olvProductionDate.Objects).Select(x => x.MdeLogDayDateMin).Min();
                // The cast relies on Objects still holding the List assigned by the search. The
                // end is the latest DayDateMax plus one day, for example day 5 at 14:30 becomes
                // day 6 at 14:30.
                extractData.DateTo = ((List<MdeLogDayModel>)this.olvProductionDate.Objects).Select(x => x.MdeLogDayDateMax).Max().AddDays(1);
                extractData.DateMin = extractData.DateFrom;
                extractData.DateMax = extractData.DateTo;
                // The time window comes from the time of day of the two bounds computed above.
                extractData.TimeFrom = extractData.DateFrom.TimeOfDay;
                extractData.TimeTo = extractData.DateTo.TimeOfDay;
                extractData.Machines = this.machineList;
                // The article filter is built by DbManager from the same parts and separator that
                // the search used.
                extractData.LikeArticle = Globals.DbManager.GetArticleLikeString(this.articlePartNb, parts, this.articleSeparator);

                //Show graph
                var graphFrom = new FormGraphs();
                // Opens the graph form modally with the server and the filled ExtractData.
                graphFrom.ShowDialog(server, extractData);
            }
            catch (Exception ex)
            {
                // Any failure while building the range or opening the graph, including a failed
                // cast, is shown through the log system under this tag.
                Globals.LogSystem.ShowError(ex, "FormSearchProduction.ShowGraph");
            }
            Cursor.Current = Cursors.Default;
        }
        #endregion

        /// <summary>
        /// Méthode qui Éclater les 10 parties d'un article dans un model
        /// </summary>
        /// <param name="article">L'article à éclater</param>
        /// <param name="model">Le modèle dans lequel on éclate</param>
        private void ArticlePartsToModel(string article, ref MdeLogDayModel model)
        {
            // Splits on every character of the separator. With separator "-" and 3 parts,
            // "AB-12-X" gives AB, 12 and X. If there are fewer pieces than parts, the remaining
            // properties keep their default null, and pieces beyond articlePartNb are ignored.
            var parts =  article.Split(this.articleSeparator.ToCharArray());
            for (var i = 1; i <= articlePartNb; i++)
            {
                // Maps the 1-based index to the matching property. An index above 10 matches no
                // case and is skipped.
                switch (i)
                {
                    case 1:
                        if (parts.Length >= i)
                        {
                            model.ArticlePart1 = parts[i - 1];
                        }
                        break;
                    case 2:
                        if (parts.Length >= i)
                        {
                            model.ArticlePart2 = parts[i - 1];
                        }
                        break;
                    case 3:
                        if (parts.Length >= i)
                        {
                            model.ArticlePart3 = parts[i - 1];
                        }
                        break;
                    case 4:
                        if (parts.Length >= i)
                        {
                            model.ArticlePart4 = parts[i - 1];
                        }
                        break;
                    case 5:
                        if (parts.Length >= i)
                        {
                            model.ArticlePart5 = parts[i - 1];
                        }
                        break;
                    case 6:
                        if (parts.Length >= i)
                        {
                            model.ArticlePart6 = parts[i - 1];
                        }
                        break;
                    case 7:
                        if (parts.Length >= i)
                        {
                            model.ArticlePart7 = parts[i - 1];
                        }
                        break;
                    case 8:
                        if (parts.Length >= i)
                        {
                            model.ArticlePart8 = parts[i - 1];
                        }
                        break;
                    case 9:
                        if (parts.Length >= i)
                        {
                            model.ArticlePart9 = parts[i - 1];
                        }
                        break;
                    case 10:
                        if (parts.Length >= i)
                        {
                            model.ArticlePart10 = parts[i - 1];
                        }
                        break;
                }
            }
        }
        #region Translate

        /// <summary>
        /// Méthode de traduction des textes
        /// </summary>
        private void Translate()
        {
            //translate form with lang file
            this.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleTitle");
            gbDateInterval.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleDateInterval");
            lbDateBegin.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleDateBegin");
            lbDateEnd.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleDateEnd");
            gbArticlePart.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleArticlePart");
            this.olvColMdeLogDayDateMin.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleMdeLogDayDateMin");
            this.olvColMachines.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleMachines");
            // With zero parts the single label and column get generic language-file texts. The
            // TCM, TCG and piece-count headers are set only in the else branch, so here they keep
            // their designer text.
            if (articlePartNb == 0)
            {
                var part = this.gbArticlePart.Controls.IndexOfKey("lbArticlePart1");
                var l1 = (Label)this.gbArticlePart.Controls[part];
                l1.Text = Globals.Lang.GetMsg("label_9");
                this.olvColArticlePart1.Text = Globals.Lang.GetMsg("label_4");
            }
            else
            {
                //translate label Part of article
                for (var i = 1; i <= articlePartNb; i++)
                {
                    var part = this.gbArticlePart.Controls.IndexOfKey(string.Format(CultureInfo.InvariantCulture, "lbArticlePart{0}", i));
                    var label = (Label)this.gbArticlePart.Controls[part];
                    // Part labels and column headers come from the server parameters, not the
                    // language file, so they show exactly as configured.
                    label.Text = server.SrvParams.ArticlePartLabels[i - 1];

                    //translate the text of olv columns
                    switch (i)
                    {
                        case 1:
                            this.olvColArticlePart1.Text = server.SrvParams.ArticlePartLabels[i - 1];
                            break;
                        case 2:
                            this.olvColArticlePart2.Text = server.SrvParams.ArticlePartLabels[i - 1];
                            break;
                        case 3:
                            this.olvColArticlePart3.Text = server.SrvParams.ArticlePartLabels[i - 1];
                            break;
                        case 4:
                            this.olvColArticlePart4.Text = server.SrvParams.ArticlePartLabels[i - 1];
                            break;
                        case 5:
                            this.olvColArticlePart5.Text = server.SrvParams.ArticlePartLabels[i - 1];
                            break;
                        case 6:
                            this.olvColArticlePart6.Text = server.SrvParams.ArticlePartLabels[i - 1];
                            break;
                        case 7:
                            this.olvColArticlePart7.Text = server.SrvParams.ArticlePartLabels[i - 1];
                            break;
                        case 8:
                            this.olvColArticlePart8.Text = server.SrvParams.ArticlePartLabels[i - 1];
                            break;
                        case 9:
                            this.olvColArticlePart9.Text = server.SrvParams.ArticlePartLabels[i - 1];
                            break;
                        case 10:
                            this.olvColArticlePart10.Text = server.SrvParams.ArticlePartLabels[i - 1];
                            break;
                    }
                }
                //end for

                this.olvColTCMMin.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleTCMMin");
                this.olvColTCMAvg.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleTCMAvg");
                this.olvColTCMMax.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleTCMMax");
                this.olvColTCG.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleTCG");
                this.olvColNbrPieces.Text = Globals.Lang.GetMsg("FormSearchLogOnArticleNbrPieces");
            }

            // Button texts are set in both branches.
            this.btnSearch.Text = Globals.Lang.GetMsg("btnSearch");
            this.btnShowGraph.Text = Globals.Lang.GetMsg("btnShowGraph");
            this.btnExcelReport.Text = Globals.Lang.GetMsg("btnExcelReport");
        }
        #endregion
    }
}
