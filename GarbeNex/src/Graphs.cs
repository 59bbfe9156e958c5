/*
 * Turns machine log rows into time totals per state and draws them in three charts. SetData builds
 * the team filter, creates fresh accumulators, loads rows through Globals.DbManager and runs
 * CreateLogs. CreateLogs walks the rows in the order returned, credits each interval's seconds to
 * a state code in a grand total, per machine and per article, and counts good pieces. UpdateCharts
 * then fills two stacked-column charts and a doughnut, and hands a summary list back to the
 * FormGraphs parent. The Mde classes keep plain double totals keyed the same way.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms.DataVisualization.Charting;
using System.Data;

using System.Linq;


using System.Resources;

namespace GarbeNex
{
    #region Class Definitions

    /// <summary>
    /// Maps a state code to an accumulated value. The constructor fixes the key set up front: 51
    /// first, then every index k whose etatsTxt entry is non-empty, each followed by k*1000+sub for
    /// every sub-cause configured for k, and finally 100. AddDataLog only adds to existing keys, so
    /// codes outside this set are dropped.
    /// </summary>
    class SeriesLogsMde : Dictionary<int, double>
    {
        internal string Title;

        internal SeriesLogsMde(string title, string[] etatsTxt, Dictionary<int, List<int>> graphCauseDetails)
            : base()
        {
            Title = title;
            Add(51, 0.0);
            for (int k = 0; k < etatsTxt.Length; k++)
                if (!String.IsNullOrEmpty(etatsTxt[k]))
                {
                    Add(k, 0.0);
                    if (graphCauseDetails.ContainsKey(k))
                    {
                        foreach (int subCat in graphCauseDetails[k])
                        {
                            Add(k * 1000 + subCat, 0.0);
                        }
                    }
                }
            Add(100,0.0);  // Pour stopper
        }

        /// <summary>
        /// Codes 52 to 999 are folded into the stop bucket 100, so 60 becomes 100. Composite codes
        /// of 1000 and above pass through unchanged, so 14003 lands on its own key if configured.
        /// Any code still absent is ignored without error.
        /// </summary>
        internal void AddDataLog(int logCode, double value)
        {
            if (logCode > 51 && logCode < 1000)
            {
                logCode = 100;  // Every log after 51 is STOP
            }
            if (ContainsKey(logCode))
                this[logCode] += value;
        }

    }

    /// <summary>
    /// Groups one SeriesLogsMde per column name. The state texts and cause map are kept so that
    /// each new column gets the same key set as every other.
    /// </summary>
    class ColumnsLogsMde : Dictionary<string, SeriesLogsMde>
    {
        internal string Title;
        string[] etats;
        Dictionary<int, List<int>> causeDetails;


        internal ColumnsLogsMde(string title, string[] etatsTxt, Dictionary<int, List<int>> graphCauseDetails)
            : base()
        {
            Title = title;
            etats = etatsTxt;
            causeDetails = graphCauseDetails;
        }

        /// <summary>
        /// The first value for a column creates its series, with every key already at 0.0, and then
        /// adds to it; later calls add to the existing series. The else branch stores the new
        /// series through the base Dictionary.Add(key, value).
        /// </summary>
        internal void Add(string columnName, int logCode, double value)
        {
            if (ContainsKey(columnName))
                this[columnName].AddDataLog(logCode, value);
            else
            {
                SeriesLogsMde newSeries = new SeriesLogsMde(Title, etats, causeDetails);
                newSeries.AddDataLog(logCode, value);
                Add(columnName, newSeries);
            }
        }

    }

    /// <summary>
    /// Drives one refresh of the graph form. Chart references and cause-detail maps are read from
    /// the parent and server once, in the constructor. The accumulators are replaced on every
    /// SetData call, and pieceCounter is cleared at the start of each CreateLogs run.
    /// </summary>
    class GraphData
    {
        FormGraphs parent;
        Chart chPieAll;
        Chart chCol1;
        Chart chCol2;
        DateTime dateStart;
        DateTime dateStop;
        SeriesLogs TotalLogs;
        ColumnsLogs DetailLogs1;
        ColumnsLogs DetailLogs2;
        Server serveur;
        Dictionary<int, List<int>> graphCauseDetails;
        Dictionary<int, System.Drawing.Color> graphCauseDetailsColor;
        Dictionary<int, String> graphCauseDetailsText;

        /// <summary>
        /// Good-piece counts keyed as "machine|article"; UpdateChartDetail reads them back for the
        /// column labels.
        /// </summary>
        Dictionary<string, int> pieceCounter = new Dictionary<string, int>();

        internal GraphData(FormGraphs aParent, Server aServeur)
        {
            parent = aParent;
            serveur = aServeur;
            chPieAll = parent.chPieAll;
            chCol1 = parent.chCol1;
            chCol2 = parent.chCol2;
            graphCauseDetails = aServeur.SrvParams.ListGraphCauseDetails;
            graphCauseDetailsColor = aServeur.SrvParams.ListGraphCauseDetailsColor;
            graphCauseDetailsText = aServeur.SrvParams.ListGraphCauseDetailsText;
        }

        /// <summary>
        /// Order matters here. dateStart and dateStop must be set before CreateLogs, which clamps
        /// and bounds intervals with them. The accumulators are rebuilt first so that totals from
        /// an earlier call do not carry over.
        /// </summary>
        public void SetData(string[] machines, DateTime startDate, DateTime stopDate, string selectedArticle, List<string> likeArticleList)
        {
            string inEquipes = GetCheckedEquipeSqlString();
            dateStart = startDate;
            dateStop = stopDate;
            TotalLogs = new SeriesLogs("TOTAL", serveur.SrvParams.EtatsTxt, graphCauseDetails);
            DetailLogs1 = new ColumnsLogs(Globals.Lang.GetMsg("code_machine_name"), serveur.SrvParams.EtatsTxt, graphCauseDetails);
            DetailLogs2 = new ColumnsLogs(Globals.Lang.GetMsg("code_article"), serveur.SrvParams.EtatsTxt, graphCauseDetails);
            DataSet ds = Globals.DbManager.GetDataGraph(machines, startDate, stopDate, inEquipes);
            CreateLogs(ds, inEquipes, selectedArticle, likeArticleList);
            UpdateCharts(selectedArticle);
        }

        /// <summary>
        /// Builds a comma list of team numbers from the checked flags, where flag index e stands
        /// for team e-1: flags [true, false, true] give "-1,1". With nothing checked the result is
        /// empty, CreateLogs gets an empty filter list, and no row is counted.
        /// </summary>
        public static string GetCheckedEquipeSqlString()
        {
            string inEquipes = string.Empty;
            for (int e = 0; e < Globals.PluginParams.CheckedEquipes.Length; e++)
            {
                if (Globals.PluginParams.CheckedEquipes[e])
                {
                    inEquipes += (e - 1).ToString() + ",";
                }
            }
            inEquipes = inEquipes.TrimEnd(',');
            return inEquipes;
        }

        /// <summary>
        /// Credits each row's state with the time until the row that ends it; prevRow is the row
        /// being timed and curRow the one closing it. An extra final pass, with k equal to the row
        /// count, keeps curRow on the last row and sets lastLogForThePeriod so the open interval is
        /// closed against the end of the period.
        /// </summary>
        private void CreateLogs(DataSet dataSet, string inEquipes, string selectedArticle, List<string> likeArticleList)
        {
            
            DataRow prevRow = null;
            DataRow curRow = null;
            List<int> listEquipesInt = inEquipes.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries).Select(equipeNr => int.Parse(equipeNr)).ToList();
            double duration;
            bool lastLogForThePeriod = false;
            bool nextConsiderationOk;
            Dictionary<string, bool> machineArticleLargeurRole = new Dictionary<string, bool>();
            pieceCounter.Clear();
            if (dataSet.Tables.Count > 0)
            {
                for (int k = 0; k <= dataSet.Tables[0].Rows.Count; k++)
                {
                    // True when the next row has the same timestamp and machine. Such a row
                    // neither closes the previous interval nor becomes prevRow, so in a group of
                    // simultaneous rows for one machine only the last one starts the next
                    // interval.
                    nextConsiderationOk = k < dataSet.Tables[0].Rows.Count - 1 && (DateTime)dataSet.Tables[0].Rows[k]["thedate"] == (DateTime)dataSet.Tables[0].Rows[k + 1]["thedate"] && dataSet.Tables[0].Rows[k]["machine_name"].ToString() == dataSet.Tables[0].Rows[k + 1]["machine_name"].ToString();
                    if (k == dataSet.Tables[0].Rows.Count)
                    {
                        lastLogForThePeriod = true;
                    }
                    else
                    { curRow = dataSet.Tables[0].Rows[k]; }
                    // A code-22 row marks every following row in the table with team -1, up to but
                    // not including the next code 21 or 14 row. Marked rows pass the team filter
                    // only when the first CheckedEquipes flag is set, since that flag maps to -1.
                    // The marking writes into the DataTable, so later iterations see the changed
                    // value.
                    if (curRow != null && Convert.ToInt32(curRow["operation_code"]) == 22 && k < dataSet.Tables[0].Rows.Count - 1)   // RESUME!!
                    {
                        for (int t = k + 1; t < dataSet.Tables[0].Rows.Count; t++)
                        {
                            if (Convert.ToInt32(dataSet.Tables[0].Rows[t]["operation_code"]) == 21
                                || Convert.ToInt32(dataSet.Tables[0].Rows[t]["operation_code"]) == 14
                               )
                            {
                                break;   //Had to call STOP or WORK...
                            }
                            else
                            {
                                dataSet.Tables[0].Rows[t]["equipe_nr"] = -1;
                            }
                        }

                    }

                    // Rows dated before the period start are moved to dateStart, so an interval
                    // opened before the period counts only from its start.
                    if (curRow != null && (DateTime)curRow["thedate"] < dateStart)
                    {
                        curRow["thedate"] = dateStart;
                    }

                    if (!nextConsiderationOk)
                    {
                        // Rows with code 21, 22 or 2 open no credited interval. They still become
                        // prevRow and still end the previous interval.
                        if (prevRow != null
                            && Convert.ToInt32(prevRow["operation_code"]) != 21
                            && Convert.ToInt32(prevRow["operation_code"]) != 22
                            && Convert.ToInt32(prevRow["operation_code"]) != 2)
                        {

                            if ((DateTime)prevRow["thedate"] <= (DateTime)curRow["thedate"] || (DateTime)prevRow["thedate"] <= dateStop)
                            {
                                // On a machine change or on the final pass, the current row cannot
                                // end prevRow's interval, so the end comes from GetNextLogDate
                                // with prevRow's machine and date and dateStop. Otherwise the next
                                // row ends it: 08:00 to 08:30 on the same machine gives 1800
                                // seconds.
                                if (prevRow["machine_name"].ToString() != curRow["machine_name"].ToString() | lastLogForThePeriod)
                                {
                                    // Durée stoppée par la fin de la période
                                    duration = (Globals.DbManager.GetNextLogDate(prevRow["machine_name"].ToString(), (DateTime)prevRow["thedate"], dateStop) - (DateTime)prevRow["thedate"]).TotalSeconds;
                                }
                                else
                                {
                                    // Durée stoppée par le log suivant (quel qu'il soit)
                                    duration = ((DateTime)curRow["thedate"] - (DateTime)prevRow["thedate"]).TotalSeconds;
                                }
                                // When the code has configured sub-causes and the row's
                                // cause_of_bad_pieces is one of them, the code becomes composite:
                                // code 14 with cause 3 becomes 14003, matching the keys SeriesLogs
                                // creates. An unlisted cause keeps the plain code.
                                int logCode = Convert.ToInt32(prevRow["operation_code"]);
                                if (graphCauseDetails.ContainsKey(logCode))
                                {
                                    int causeDetail = Convert.ToInt32(prevRow["cause_of_bad_pieces"]);
                                    if (graphCauseDetails[logCode].Contains(causeDetail))
                                    {
                                        logCode = logCode * 1000 + causeDetail;
                                    }
                                }

                                // With an article selected, only exact matches pass. With none
                                // selected, the article must be in likeArticleList, or any article
                                // passes when that list is empty.
                                bool articleSelectionOk = ((!string.IsNullOrEmpty(selectedArticle) && ((string)prevRow["article"] == selectedArticle)) ||
                                                                (string.IsNullOrEmpty(selectedArticle) && ((likeArticleList.Contains((string)prevRow["article"])) || likeArticleList.Count == 0)));

                                // The same duration goes to the grand total and to both detail
                                // groupings, keyed by machine name and by article.
                                if (listEquipesInt.Contains(Convert.ToInt32(prevRow["equipe_nr"])) & articleSelectionOk)
                                {
                                    TotalLogs.AddDataLog(logCode, duration);
                                    DetailLogs1.Add(prevRow["machine_name"].ToString(), logCode, duration);
                                    DetailLogs2.Add(prevRow["article"].ToString(), logCode, duration);
                                }
                            }
                        }
                        prevRow = curRow;
                    }


                    // Piece counting runs for every row, including rows inside a same-timestamp
                    // group. machineArticleLargeurRole holds, per machine, whether the previous
                    // row was running (code 1 or 51), starting as true. A row's good pieces count
                    // only when the previous row ran and this row is neither running nor code 2,
                    // so the sequence 1, 14, 14 counts only the first 14.
                    if (curRow != null)
                    {
                        int nextValue = int.Parse(curRow["operation_code"].ToString());
                        bool isRunning = nextValue.Equals(1) || nextValue.Equals(51);
                        if (!machineArticleLargeurRole.ContainsKey(curRow["machine_name"].ToString()))
                        {
                            machineArticleLargeurRole.Add(curRow["machine_name"].ToString(), true);
                        }
                        if (machineArticleLargeurRole[curRow["machine_name"].ToString()] && !isRunning && !(nextValue.Equals(2)))
                        {
                            string key = String.Format("{0}|{1}", curRow["machine_name"].ToString(), curRow["article"].ToString());
                            if (pieceCounter.ContainsKey(key))
                            {
                                pieceCounter[key] = pieceCounter[key] + Convert.ToInt32(curRow["number_of_good_pieces"]);
                            }
                            else
                            {
                                pieceCounter.Add(key, Convert.ToInt32(curRow["number_of_good_pieces"]));
                            }
                        }
                        machineArticleLargeurRole[curRow["machine_name"].ToString()] = isRunning;
                    }
                    
                }
            }
        }
        
        /// <summary>
        /// The detail charts are filled first; the total chart ends with parent.RefreshData.
        /// </summary>
        private void UpdateCharts(string selectedArticle = "")
        {
            UpdateChartDetail(chCol1, DetailLogs1, selectedArticle);
            UpdateChartDetail(chCol2, DetailLogs2, selectedArticle);
            UpdateChartTotal(chPieAll, TotalLogs);
        }

        /// <summary>
        /// Rebuilds a stacked-column chart from scratch. Series come from the grand total, one per
        /// state with a positive total, so both column charts share the same series and colours.
        /// Points whose state has no series are skipped.
        /// </summary>
        private void UpdateChartDetail(Chart chart, ColumnsLogs columnLogs, string selectedArticle)
        {
            chart.ChartAreas.Clear();
            chart.ChartAreas.Add("default");
            chart.Titles.Clear();
            chart.Titles.Add(columnLogs.Title);
            chart.Series.Clear();
            chart.ChartAreas[0].Area3DStyle.Enable3D = true;
            chart.ChartAreas[0].Area3DStyle.PointDepth = 50;
            chart.ChartAreas[0].Area3DStyle.PointGapDepth = 50;
            chart.ChartAreas[0].BackColor = System.Drawing.Color.White;


            chart.ChartAreas[0].AxisX.Interval = 1; //1 Tick per iter, must be set for shorts
            chart.ChartAreas[0].AxisY.LabelStyle.Format = Globals.PluginParams.ChartAxisLabelStyleFormat;
            foreach (KeyValuePair<int, HoursByState> kvp in TotalLogs)  // Crée la légende dans le bon ordre
                if (kvp.Value.Hours > 0)
                {
                    int parentLogCode = kvp.Key;
                    System.Drawing.Color color;
                    // A composite code takes its colour from the cause-detail colour map by full
                    // key. Its name is the parent code's text plus "-" and the cause text; 14003
                    // uses parent 14.
                    if (kvp.Key >= 1000)
                    {
                        parentLogCode = kvp.Key / 1000;
                        color = graphCauseDetailsColor[kvp.Key];
                    }
                    else
                    {
                        color = serveur.SrvParams.GetColorMde(parentLogCode);
                    }
                    string completeLogCodeDescription = serveur.SrvParams.GetCodeMde(parentLogCode) + (kvp.Key >= 1000 ? String.Format("-{0}", graphCauseDetailsText[kvp.Key]) : string.Empty);
                    var s = chart.Series.Add(completeLogCodeDescription);
                    s.ChartType = SeriesChartType.StackedColumn;
                    s.Color = color;
                    s["DrawingStyle"] = "Cylinder";
                    // Charts named chCol1 or chCol2 show tooltips with two decimals; other charts
                    // show the raw value.
                    s.ToolTip = (chart.Name == "chCol1" || chart.Name == "chCol2") ? "#VAL{#,##0.00}" : "#VAL";
                }
            string strLabel;
            foreach (KeyValuePair<string, SeriesLogs> kvp in columnLogs)
            {
                // kvp is a machine (chCol1) or an article (chCol2)
                strLabel = kvp.Key;
                int machCounter = 0;  // Pieces bonnes de la machine (en CHART 1 seulement)
                int artCounter = 0;  // Pieces bonnes de l'article (en CHART 2 seulement)
                // Piece keys are split on '|' into machine and article. The machine total, limited
                // to selectedArticle when one is set, feeds chCol1 labels; the article total feeds
                // chCol2 labels. A label then reads "name / pieces".
                foreach (KeyValuePair<string, int> kvp2 in pieceCounter)
                {
                    string machine = kvp2.Key.Split("|".ToCharArray(), StringSplitOptions.RemoveEmptyEntries).First();
                    string article = kvp2.Key.Split("|".ToCharArray(), StringSplitOptions.RemoveEmptyEntries).Last();
                    if (machine.Equals(kvp.Key))
                    {
                        if (String.IsNullOrEmpty(selectedArticle) || selectedArticle.Equals(article))
                        {
                            machCounter += kvp2.Value;
                        }
                    };
                    if (article.Equals(kvp.Key))
                    {
                        artCounter += kvp2.Value;
                    };
                }
                if (chart.Name == "chCol1")
                {
                    strLabel += " / " + machCounter.ToString();
                }
                else if (chart.Name == "chCol2")
                {
                    strLabel += " / " + artCounter.ToString();
                }
                // Values are stored as seconds, so dividing by 3600 plots hours: 5400 shows as
                // 1.5. Every key of the column's series is visited, zeros included.
                foreach (KeyValuePair<int, HoursByState> kvp2 in kvp.Value)
                {
                    int parentLogCode = kvp2.Key;
                    if (kvp2.Key >= 1000)
                    {
                        parentLogCode = kvp2.Key / 1000;
                    }

                    string completeLogCodeDescription = serveur.SrvParams.GetCodeMde(parentLogCode) + (kvp2.Key >= 1000 ? String.Format("-{0}", graphCauseDetailsText[kvp2.Key]) : string.Empty);

                    if (chart.Series.IndexOf(completeLogCodeDescription) > -1)
                        chart.Series[completeLogCodeDescription].Points.AddXY(strLabel, kvp2.Value.Hours / 3600);
                }
            }
        }

        /// <summary>
        /// Fills the doughnut and the parent's TotalSerieList from the grand total. Only states
        /// with a positive total are used, so logsSum is above zero whenever a percentage is
        /// computed.
        /// </summary>
        private void UpdateChartTotal(Chart chart, SeriesLogs seriesLog)
        {
            double logsSum = seriesLog.Sum(kvp => kvp.Value.Hours);
            chart.ChartAreas.Clear();
            chart.ChartAreas.Add("ca1");
            chart.Series.Clear();
            chart.Titles.Clear();
            chart.Titles.Add(seriesLog.Title);
            var serie = chart.Series.Add("s1");
            serie.ChartArea = "ca1";

            chart.Series["s1"].ChartType = SeriesChartType.Doughnut;

            // With the machine/article panel collapsed, labels sit outside the ring and the legend
            // is hidden.
            serie["PieLabelStyle"] = parent.IsMachineArticlePanelCollapsed ? "Outside" : "Inside";
            serie["PieLineColor"] = "Black";
            serie.IsVisibleInLegend = !parent.IsMachineArticlePanelCollapsed;
            serie["DoughnutRadius"] = "70";

            chart.ChartAreas[0].Area3DStyle.Enable3D = false;
            serie["PieDrawingStyle"] = "SoftEdge";
            parent.TotalSerieList.Clear();
            foreach (KeyValuePair<int, HoursByState> kvp in seriesLog)  // Crée la légende dans le bon ordre
            {
                if (kvp.Value.Hours > 0)
                {
                    int parentLogCode = kvp.Key;
                    System.Drawing.Color color;
                    if (kvp.Key >= 1000)
                    {
                        parentLogCode = kvp.Key / 1000;
                        color = graphCauseDetailsColor[kvp.Key];
                    }
                    else
                    {
                        color = serveur.SrvParams.GetColorMde(parentLogCode);
                    }
                    string completeLogCodeDescription = serveur.SrvParams.GetCodeMde(parentLogCode) + (kvp.Key >= 1000 ? String.Format("-{0}", graphCauseDetailsText[kvp.Key]) : string.Empty);
                    // With logsSum 36000 seconds and a state at 7200, the percent is 20 and the
                    // hours 2. The threshold below is logsSum/90, here 400 seconds. Only states
                    // above it get "#PERCENT" and the hours appended to their X value, giving "...
                    // #PERCENT 2h".
                    double holdingPercent = kvp.Value.Hours * 100 / logsSum;
                    double holdingHours = Math.Round(kvp.Value.Hours / 3600, 2);
                    parent.TotalSerieList.Add(new HoursByState(completeLogCodeDescription, holdingPercent, holdingHours));
                    if (kvp.Value.Hours > logsSum / 90)
                    {
                        completeLogCodeDescription += " #PERCENT";
                        completeLogCodeDescription += " " + holdingHours.ToString() + "h";
                    }
                    int k = serie.Points.AddXY(completeLogCodeDescription, kvp.Value.Hours);
                    serie.Points[k].Color = color;
                    serie.Points[k].Label = "";
                    serie.ToolTip = "#PERCENT";
                    serie.LabelToolTip = "#PERCENT";
                }
            }
            parent.RefreshData();
        }

        

        
    }

    /// <summary>
    /// Per-state totals for one series, with the same key set and folding rules as SeriesLogsMde
    /// but holding HoursByState entries. Hours accumulates seconds here; the chart methods divide
    /// by 3600.
    /// </summary>
    class SeriesLogs : Dictionary<int, HoursByState>
    {
        internal string Title;

        internal SeriesLogs(string title, string[] etatsTxt, Dictionary<int, List<int>> graphCauseDetails)
            : base()
        {
            Title = title;
            Add(51, new HoursByState("51",0.0, 0.0));
            for (int k = 0; k < etatsTxt.Length; k++)
                if (!String.IsNullOrEmpty(etatsTxt[k]))
                {
                    Add(k, new HoursByState(k.ToString(), 0.0, 0.0));
                    if (graphCauseDetails.ContainsKey(k))
                    {
                        foreach (int subCat in graphCauseDetails[k])
                        {
                            int logCode = k * 1000 + subCat;
                            Add(logCode, new HoursByState(logCode.ToString(), 0.0,0.0));
                        }
                    }
                }
            Add(100,new HoursByState("100",0.0,0.0));  // Pour stopper
        }

        /// <summary>
        /// The duration is cast to int before adding, so fractions of a second are dropped: 12.9
        /// adds 12.
        /// </summary>
        internal void AddDataLog(int logCode, double value)
        {
            if (logCode > 51 && logCode < 1000)
            {
                logCode = 100;  // Every log after 51 is STOP
            }
            if (ContainsKey(logCode))
                this[logCode].Hours += (int)value;
        }
        
    }

    /// <summary>
    /// Same grouping as ColumnsLogsMde, with one SeriesLogs per machine or article name.
    /// </summary>
    class ColumnsLogs : Dictionary<string, SeriesLogs>
    {
        internal string Title;
        string[] etats;
        Dictionary<int, List<int>> causeDetails;
        

        internal ColumnsLogs(string title, string[] etatsTxt, Dictionary<int, List<int>> graphCauseDetails)
            : base()
        {
            Title = title;
            etats = etatsTxt;
            causeDetails = graphCauseDetails;
        }

        internal void Add(string columnName, int logCode, double value)
        {
            if (ContainsKey(columnName))
                this[columnName].AddDataLog(logCode, value);
            else
            {
                SeriesLogs newSeries = new SeriesLogs(Title, etats, causeDetails);
                newSeries.AddDataLog(logCode, value);
                Add(columnName, newSeries);
            }
        }
        
    }
    #endregion
    /// <summary>
    /// In SeriesLogs, Key is the state code as text, Percent stays 0 and Hours holds seconds. In
    /// the list built by UpdateChartTotal, Key is the state description, Percent is the share and
    /// Hours is rounded hours.
    /// </summary>
    public class HoursByState
    {
        public HoursByState(string key, double percent, double hours)
        {
            Key = key;
            Percent = percent;
            Hours = hours;
        }
        public string Key { get; set; }

        public double Percent { get; set; }

        public double Hours { get; set; }
    }
}
