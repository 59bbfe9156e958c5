/*
 * Turns per-machine production-state rows read from the database into TRS figures and chart
 * content on a graphs form. SetData is the entry point. It creates fresh total and per-machine log
 * series and fetches the selected period. CreateLogs then walks the rows, sorting each row's state
 * times into TF, DOAP, DOAI, TC and TS buckets per machine and into code/cause loss details. When
 * week TRS is enabled, CreateWeekLogs repeats the same bucket logic per week over the twelve weeks
 * before the start date. GetBaseStateTimes and GetTrsTimes turn the accumulated times into TQ, TP
 * and DO, whose product is the TRS. UpdateCharts then redraws every chart from the dictionaries
 * held in fields, so those dictionaries must be filled before any chart update.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms.DataVisualization.Charting;

namespace GarbeNex
{
	/// <summary>
	/// One instance is reused across SetData calls: the logs are recreated on each call, while the
	/// dictionaries are fields that CreateLogs and CreateWeekLogs clear and refill, and the Update
	/// methods only read them.
	/// </summary>
	class GraphDataMde
	{
		#region [ Members ]

        /// <summary>
        /// Parent form. It supplies the chart controls and the ShowLossDetails switch read by
        /// UpdateCharts, and it receives the summary label texts, TotalSerieList and TrsGlobal.
        /// </summary>
        private FormGraphsMde parent;

        /// <summary>
        /// Chart controls taken from the parent in the constructor. The Update methods clear and
        /// rebuild their titles, areas and series in place and never replace the controls
        /// themselves.
        /// </summary>
        private Chart chPieAll;
        private Chart chPieDOAPLossDetail;
        private Chart chPieDOAILossDetail;
        private Chart chColTRSAfnor;
        private Chart chColWeeks;
        private Chart chColMachine;
        private Chart chColTRSMachine;

        /// <summary>
        /// Reporting window stored by SetData. GetGraphBarValue uses it for the Tt bar, counting
        /// whole days from dateStart through the day of dateStop.
        /// </summary>
        private DateTime dateStart;
        private DateTime dateStop;

		/// <summary>
		/// TotalLogs sums state times per code over all selected machines, and DetailLogs1 keeps
		/// the same times split by machine name. Both are replaced by new objects on every SetData
		/// call, so no totals carry over between runs.
		/// </summary>
		private SeriesLogsMde TotalLogs;
		private ColumnsLogsMde DetailLogs1;

        private Dictionary<string, int> pieceCounter = new Dictionary<string, int>();

        /// <summary>
        /// TRS ratio per machine name, in the range produced by GetTrsTimes (usually 0 to 1). It is
        /// set when a machine's rows end and is read by the TRS per machine chart in dictionary
        /// order.
        /// </summary>
        private Dictionary<string, double> trsMachineDict = new Dictionary<string, double>();

        /// <summary>
        /// Per-machine time accumulators keyed by machine name. All of them get a zero entry
        /// together on a machine's first kept row, so the "+=" updates later in the row loop always
        /// find the key. tn, tnq and tf come from GetBaseStateTimes plus the TF categories; doAp,
        /// doAi, tc and ts come from the category switch; tot comes from the raw state sum.
        /// </summary>
        private Dictionary<string, double> tnTimeMachineDict = new Dictionary<string, double>();
        private Dictionary<string, double> tnqTimeMachineDict = new Dictionary<string, double>();
        private Dictionary<string, double> tfTimeMachineDict = new Dictionary<string, double>();
        private Dictionary<string, double> doApTimeMachineDict = new Dictionary<string, double>();
        private Dictionary<string, double> doAiTimeMachineDict = new Dictionary<string, double>();
        private Dictionary<string, double> tcTimeMachineDict = new Dictionary<string, double>();
        private Dictionary<string, double> tsTimeMachineDict = new Dictionary<string, double>();
        private Dictionary<string, double> totTimeMachineDict = new Dictionary<string, double>();
        /// <summary>
        /// Good and bad piece totals per machine, shown in the "machine/good/bad" x labels of both
        /// machine charts. Good pieces include NIGHTGOODPCE when either night option is on; bad
        /// pieces never do.
        /// </summary>
        private Dictionary<string, int> totProdPceMachineDict = new Dictionary<string, int>();
        private Dictionary<string, int> totBadPceMachineDict = new Dictionary<string, int>();

        /// <summary>
        /// Loss details keyed "code_cause" (code 3 with cause -1 gives "3_-1") and summed over all
        /// machines rather than per machine. The DOAP and DOAI ones feed the two loss-detail pies.
        /// </summary>
        private Dictionary<string, GraphSerieItem> doApLossDetailDict = new Dictionary<string, GraphSerieItem>();
        private Dictionary<string, GraphSerieItem> doAiLossDetailDict = new Dictionary<string, GraphSerieItem>();
        private Dictionary<string, GraphSerieItem> tcLossDetailDict = new Dictionary<string, GraphSerieItem>();
        private Dictionary<string, GraphSerieItem> tsLossDetailDict = new Dictionary<string, GraphSerieItem>();

        /// <summary>
        /// Week counterparts of the machine dictionaries, keyed by the text of the WEEK column and
        /// filled only by CreateWeekLogs.
        /// </summary>
        private Dictionary<string, double> trsWeekDict = new Dictionary<string, double>();

        /// <summary>
        /// Week time buckets, filled the same way as the per-machine ones but without loss details
        /// or piece counts.
        /// </summary>
        private Dictionary<string, double> tnTimeWeekDict = new Dictionary<string, double>();
        private Dictionary<string, double> tnqTimeWeekDict = new Dictionary<string, double>();
        private Dictionary<string, double> tfTimeWeekDict = new Dictionary<string, double>();
        private Dictionary<string, double> doApTimeWeekDict = new Dictionary<string, double>();
        private Dictionary<string, double> doAiTimeWeekDict = new Dictionary<string, double>();
        private Dictionary<string, double> tcTimeWeekDict = new Dictionary<string, double>();
        private Dictionary<string, double> tsTimeWeekDict = new Dictionary<string, double>();
        private Dictionary<string, double> totTimeWeekDict = new Dictionary<string, double>();

		// Set data
		private Server serveur;
		/// <summary>
		/// Table prefix handed to every GetDataGraphMde query made by SetData.
		/// </summary>
		private string dbTablePrefix;

        // Set code cause tbale
        private int[,] codeCauseArray;
        /// <summary>
        /// Cause-detail lookups from the server parameters. The chart code indexes the color and
        /// text dictionaries with log keys of 1000 or more, so such a key has to exist in them.
        /// </summary>
        private Dictionary<int, List<int>> graphCauseDetails;
        private Dictionary<int, Color> graphCauseDetailsColor;
        private Dictionary<int, string> graphCauseDetailsText;

        // Globals
        private double trsGlobal;
        /// <summary>
        /// Global ratios over all selected machines. CreateLogs sets them from summed times,
        /// GetGraphBarValue writes the same values again, and SetData shows them as percentages.
        /// </summary>
        private double doGlobal;
        private double tpGlobal;
        private double tqGlobal;
		
		#endregion

		#region [ Constructors ]
        /// <summary>
        /// Copies the chart references from the parent, so the parent's charts must exist before
        /// this object is built. The cause-detail dictionaries are read from the server parameters
        /// once, here, and are not refreshed later.
        /// </summary>
        internal GraphDataMde(FormGraphsMde aParent, Server aServeur, string aDbTablePrefix, int[,] aCodeCauseArray)
		{
            this.parent = aParent;

            this.serveur = aServeur;
			this.dbTablePrefix = aDbTablePrefix;

            // codeCauseArray row i stands for the CODECAUSE(i+1) column of a data row. Column 0
            // holds the state code and column 1 the cause, and this is how the sub-state lookups
            // turn a code/cause pair into a row column through GetTimeCodeCause.
            this.codeCauseArray = aCodeCauseArray;
            this.chPieAll = this.parent.chPieAll;
            this.chPieDOAPLossDetail = this.parent.chPieDOAPLossDetail;
            this.chPieDOAILossDetail = this.parent.chPieDOAILossDetail;
            this.chColTRSAfnor = this.parent.chColTRS;
            this.chColWeeks = this.parent.chColTrsWeek;
            this.chColMachine = this.parent.chColMachine;
            this.chColTRSMachine = this.parent.chColTrsMachine;
            this.graphCauseDetails = aServeur.SrvParams.ListGraphCauseDetails;
            this.graphCauseDetailsColor = aServeur.SrvParams.ListGraphCauseDetailsColor;
            this.graphCauseDetailsText = aServeur.SrvParams.ListGraphCauseDetailsText;
		}
		#endregion

        #region [ Public ]

        /// <summary>
        /// Full refresh for one selection. It rebuilds the logs, computes per-machine and global
        /// TRS, optionally computes the week TRS, redraws every chart and only then writes the
        /// summary labels. The labels come last because trsGlobal and the other globals are set
        /// only once CreateLogs has run.
        /// </summary>
        public void SetData(string[] machines, DateTime startDate, DateTime stopDate, string selectedArticle, List<string> likeArticleList, TrsConfiguration trsConfiguration, double trsGarbagePerCentValue)
        {
            // Team filter text is built first from the plugin's checked flags; see
            // GetCheckedEquipeSqlString for the numbering.
            string inEquipes = GetCheckedEquipeSqlString();

            this.dateStart = startDate;
            this.dateStop = stopDate;

            // Create log classes
            this.TotalLogs = new SeriesLogsMde("TOTAL", this.serveur.SrvParams.EtatsTxt, graphCauseDetails);
            // The detail log is titled with the localized machine-name text; both logs receive the
            // server's state texts and cause-detail map.
            this.DetailLogs1 = new ColumnsLogsMde(Globals.Lang.GetMsg("code_machine_name"), this.serveur.SrvParams.EtatsTxt, graphCauseDetails);

            // Get data
            DataSet dataSet = Globals.DbManager.GetDataGraphMde(machines, startDate, stopDate, this.dbTablePrefix, false);
            // CreateLogs must run before the week pass and before UpdateCharts, because the charts
            // and labels read the dictionaries and globals it fills.
            CreateLogs(dataSet, machines, inEquipes, selectedArticle, likeArticleList, trsConfiguration, trsGarbagePerCentValue);

            // Get data for week TRS
            if (trsConfiguration.ShowWeeksTrs)
            {
                // Week pass, run only when ShowWeeksTrs is set; otherwise the week dictionaries
                // keep whatever an earlier call left in them. The window is the 84 days (twelve
                // weeks) ending the day before startDate: a start on day 100 queries days 16 to
                // 99. The final argument true asks for the week-grouped data that CreateWeekLogs
                // reads through its WEEK column.
                dataSet = Globals.DbManager.GetDataGraphMde(machines, startDate.AddDays(-84), startDate.AddDays(-1), this.dbTablePrefix, true);
                CreateWeekLogs(dataSet, inEquipes, selectedArticle, likeArticleList, trsConfiguration, trsGarbagePerCentValue);
            }

            // Update parent
            this.UpdateCharts(selectedArticle, trsConfiguration, trsGarbagePerCentValue);

            // Update labels
            this.parent.TxtDateFrom.Text = String.Format("{0:dd:MM:yyyy}", startDate);
            // Both dates are shown day first, then month and year.
            this.parent.TxtDateTo.Text = String.Format("{0:dd:MM:yyyy}", stopDate);
            // The stop day counts in full: a start of day 1 and a stop of day 3 give 72 hours, and
            // start and stop on the same day give 24.
            TimeSpan timeSpan = stopDate.AddDays(1) - startDate;
            // Hours come from Math.Floor of TotalHours, so they can exceed 24, while minutes and
            // seconds come from the TimeSpan format; 72 hours prints "72:00:00".
            this.parent.TxtDuration.Text = String.Format("{0}:{1}", Math.Floor(timeSpan.TotalHours), timeSpan.ToString(@"mm\:ss"));
            // The format "###.##" prints at most two decimals and no forced digits, so 78.456
            // becomes "78.46 %".
            this.parent.TxtTRS.Text = String.Format("{0:###.##} %", trsGlobal * 100);
            this.parent.TxtTRS.BackColor = this.parent.TxtTRS.BackColor;
            int trsObjective = trsConfiguration.Objective;
            int trsObjectiveLow = trsConfiguration.ObjectiveLow;
            // Color rule: green at or above the objective; orange when a positive low objective is
            // set and reached; red otherwise. With objective 85 and low 70, a TRS of 90 is green,
            // 78 is orange and 65 is red. With low 0, a TRS of 78 is red.
            this.parent.TxtTRS.ForeColor = ((trsGlobal * 100) >= trsObjective ? Color.Green : (trsObjectiveLow > 0 && (trsGlobal * 100) >= trsObjectiveLow ? Color.Orange : Color.Red));
            this.parent.TxtDO.Text = String.Format("{0:###.##} %", doGlobal * 100);
            this.parent.TxtTP.Text = String.Format("{0:###.##} %", tpGlobal * 100);
            this.parent.TxtTQ.Text = String.Format("{0:###.##} %", tqGlobal * 100);
            this.parent.TxtObjective.Text = String.Format("{0:###.##} %", trsObjective);
            // The low-objective label and box are shown only when a positive low objective is
            // configured.
            this.parent.LblObjectiveLow.Visible = this.parent.TxtObjectiveLow.Visible = trsObjectiveLow > 0;
            this.parent.TxtObjectiveLow.Text = String.Format("{0:###.##} %", trsObjectiveLow);
            // The parent gets the TRS as a percentage (0 to 100), not as the 0 to 1 ratio used in
            // the charts.
            this.parent.TrsGlobal = trsGlobal * 100;
        }

        /// <summary>
        /// Builds a comma-separated team list from the plugin's checked flags. Each checked index i
        /// contributes i - 1, so flags checked at indexes 1 and 3 give "0,2". The trailing comma is
        /// trimmed, and nothing checked gives an empty string.
        /// </summary>
        public static string GetCheckedEquipeSqlString()
        {
            string equipes = string.Empty;
            for (int i = 0; i < Globals.PluginParams.CheckedEquipes.Length; i++)
            {
                if (Globals.PluginParams.CheckedEquipes[i])
                    equipes = equipes + (i - 1).ToString() + ",";
            }
            // TrimEnd removes only the final separator left by the loop.
            equipes = equipes.TrimEnd(new char[] { ',' });
            return equipes;
        }

        #endregion

        #region [ Private ]

        /// <summary>
        /// Single pass over the first table's rows, skipping machines outside the selection. A
        /// machine's TRS is finalized when the next kept row belongs to another machine, and once
        /// more after the loop for the last one. If a machine's rows reappear later, its TRS is
        /// recomputed from all of its accumulated times and overwrites the earlier value. The
        /// global TRS is computed at the end from sums over all machines.
        /// </summary>
        private void CreateLogs(DataSet dataSet, string[] machines, string inEquipes, string selectedArticle, List<string> likeArticleList, TrsConfiguration trsConfiguration, double trsGarbagePerCentValue)
        {
            // Clear machine's TRS
            this.trsMachineDict.Clear();

            // Init to make sure to take in account when between to values for a machine is 0 -> pie & graph will contain a 0 percentage
            this.totProdPceMachineDict.Clear();
            // The TRS and piece dictionaries are cleared even when the dataset has no table; the
            // time dictionaries below are cleared only when a table exists.
            this.totBadPceMachineDict.Clear();

            // Clear List of DOAP DOAI child states
            doApLossDetailDict.Clear();
            // Loss details are rebuilt from scratch each call because they accumulate across every
            // machine and row.
            doAiLossDetailDict.Clear();
            tcLossDetailDict.Clear();
            tsLossDetailDict.Clear();

            if (dataSet.Tables.Count > 0)
            {
                // Clear TRS tps
                this.tnTimeMachineDict.Clear();
                // Time buckets restart from zero, so the sums below cover only this dataset.
                this.tnqTimeMachineDict.Clear();
                this.tfTimeMachineDict.Clear();
                this.doApTimeMachineDict.Clear();
                this.doAiTimeMachineDict.Clear();
                this.tcTimeMachineDict.Clear();
                this.tsTimeMachineDict.Clear();
                this.totTimeMachineDict.Clear();
                
                double tn, tnq, tf;

                // Holds the machine name of the previous kept row; an empty string means no row
                // has been kept yet.
                string machine = string.Empty;
                for (int i = 0; i < dataSet.Tables[0].Rows.Count; i++)
                {
                    string selMachine = (string)dataSet.Tables[0].Rows[i]["MACHINE_NAME"];

                    // Only rows whose MACHINE_NAME is in the requested list contribute to logs,
                    // times, pieces and TRS.
                    if (machines.Contains(selMachine))
                    {
                        // Wraps the row's state times, built with both night flags from the
                        // configuration.
                        TrsMdeLog trsMdeLog = new TrsMdeLog(dataSet.Tables[0].Rows[i], trsConfiguration.BonusNightProd, trsConfiguration.NightTrs);

                        #region [ Calculate TRS machine ]
                        // Machine boundary: computes TRS for the machine whose rows just ended,
                        // from its totals so far. The first kept row skips this step because
                        // machine is still empty.
                        if (!string.IsNullOrEmpty(machine) && !machine.Equals(selMachine))
                        {
                            double TQ, TP, DO;
                            GetTrsTimes(this.tnTimeMachineDict[machine],
                                        this.tnqTimeMachineDict[machine],
                                        this.tfTimeMachineDict[machine],
                                        this.doApTimeMachineDict[machine],
                                        this.doAiTimeMachineDict[machine],
                                        trsGarbagePerCentValue,
                                        out TQ, out TP, out DO);
                            // TRS is the product of the three ratios. For example, TQ 0.95, TP
                            // 0.8333 and DO 0.9 give 0.7125.
                            this.trsMachineDict[machine] = TQ * TP * DO;
                        }
                        machine = selMachine;
                        #endregion

                        #region [ Add data to log serie ]
                        // Each row adds its times for codes 1, 3 to 12, 14 and 15 to both the
                        // overall log and the per-machine log; codes 2 and 13 are not logged here.
                        this.TotalLogs.AddDataLog(1, trsMdeLog.T1); this.DetailLogs1.Add(selMachine, 1, trsMdeLog.T1);
                        this.TotalLogs.AddDataLog(3, trsMdeLog.T3); this.DetailLogs1.Add(selMachine, 3, trsMdeLog.T3);
                        this.TotalLogs.AddDataLog(4, trsMdeLog.T4); this.DetailLogs1.Add(selMachine, 4, trsMdeLog.T4);
                        this.TotalLogs.AddDataLog(5, trsMdeLog.T5); this.DetailLogs1.Add(selMachine, 5, trsMdeLog.T5);
                        this.TotalLogs.AddDataLog(6, trsMdeLog.T6); this.DetailLogs1.Add(selMachine, 6, trsMdeLog.T6);
                        this.TotalLogs.AddDataLog(7, trsMdeLog.T7); this.DetailLogs1.Add(selMachine, 7, trsMdeLog.T7);
                        this.TotalLogs.AddDataLog(8, trsMdeLog.T8); this.DetailLogs1.Add(selMachine, 8, trsMdeLog.T8);
                        this.TotalLogs.AddDataLog(9, trsMdeLog.T9); this.DetailLogs1.Add(selMachine, 9, trsMdeLog.T9);
                        this.TotalLogs.AddDataLog(10, trsMdeLog.T10); this.DetailLogs1.Add(selMachine, 10, trsMdeLog.T10);
                        this.TotalLogs.AddDataLog(11, trsMdeLog.T11); this.DetailLogs1.Add(selMachine, 11, trsMdeLog.T11);
                        this.TotalLogs.AddDataLog(12, trsMdeLog.T12); this.DetailLogs1.Add(selMachine, 12, trsMdeLog.T12);
                        this.TotalLogs.AddDataLog(14, trsMdeLog.T14); this.DetailLogs1.Add(selMachine, 14, trsMdeLog.T14);
                        this.TotalLogs.AddDataLog(15, trsMdeLog.T15); this.DetailLogs1.Add(selMachine, 15, trsMdeLog.T15);
                        // BonusNightProd folds night time T51 into code 1. Otherwise NightTrs logs
                        // T51 and T100 under their own codes 51 and 100. With neither flag set,
                        // neither value is logged.
                        if (trsConfiguration.BonusNightProd)
                        {
                            this.TotalLogs.AddDataLog(1, trsMdeLog.T51);
                            this.DetailLogs1.Add(selMachine, 1, trsMdeLog.T51);
                        }
                        else if (trsConfiguration.NightTrs)
                        {
                            this.TotalLogs.AddDataLog(51, trsMdeLog.T51);
                            this.DetailLogs1.Add(selMachine, 51, trsMdeLog.T51);
                            this.TotalLogs.AddDataLog(100, trsMdeLog.T100);
                            this.DetailLogs1.Add(selMachine, 100, trsMdeLog.T100);
                        }
                        #endregion

                        #region [ Init TRS machine dictionary values ]
                        // If machine not found, nothing has been initialized, yet.
                        if (!this.tnTimeMachineDict.ContainsKey(selMachine))
                        {
                            // All eleven per-machine entries are added together, because the
                            // "[key] +=" updates below assume the key is present and would throw
                            // KeyNotFoundException if it were not.
                            this.tnTimeMachineDict.Add(selMachine, 0);
                            this.tnqTimeMachineDict.Add(selMachine, 0);
                            this.tfTimeMachineDict.Add(selMachine, 0);
                            this.doApTimeMachineDict.Add(selMachine, 0);
                            this.doAiTimeMachineDict.Add(selMachine, 0);
                            this.tcTimeMachineDict.Add(selMachine, 0);
                            this.tsTimeMachineDict.Add(selMachine, 0);
                            this.totTimeMachineDict.Add(selMachine, 0);
                            this.trsMachineDict.Add(selMachine, 0);
                            this.totProdPceMachineDict.Add(selMachine, 0);
                            this.totBadPceMachineDict.Add(selMachine, 0);
                        }
                        #endregion

                        #region [ Add data to TRS machine dictionary ]
                        double tcmDuration = Convert.ToDouble(dataSet.Tables[0].Rows[i]["TCMDURATION"]);

                        int goodPce = Convert.ToInt32(dataSet.Tables[0].Rows[i]["GOODPCE"]);
                        int badPce = Convert.ToInt32(dataSet.Tables[0].Rows[i]["BADPCE"]);

                        double tcgDuration = Convert.ToDouble(dataSet.Tables[0].Rows[i]["TCGDURATION"]);
                        // Night durations matter only when a night option is on; GetBaseStateTimes
                        // adds them under that flag.
                        double tcmNightDuration = Convert.ToDouble(dataSet.Tables[0].Rows[i]["NIGHTTCMDURATION"]);                    
                        double tcgNightDuration = Convert.ToDouble(dataSet.Tables[0].Rows[i]["NIGHTTCGDURATION"]);
                        
                        // Calculate TN, TF & TNQ.
                        this.GetBaseStateTimes(trsMdeLog.T1, trsMdeLog.T51, trsConfiguration, trsConfiguration.BonusNightProd || trsConfiguration.NightTrs, tcmDuration, tcgDuration, tcmNightDuration, tcgNightDuration, badPce, goodPce, out tn, out tnq, out tf);
                        // Add calc values
                        this.tnTimeMachineDict[selMachine] += tn;
                        // tn, tnq and tf add up across this machine's rows. TF categories in the
                        // loop below add to tn and tf again.
                        this.tnqTimeMachineDict[selMachine] += tnq;
                        this.tfTimeMachineDict[selMachine] += tf;
                        
                        // Init tmp vars
                        int timeTmp;
                        
                        // Calculate TRS
                        foreach (var item in trsConfiguration.TrsCategories)
                        {
                            // timeTmp restarts at zero for every category. Each category takes one
                            // time from this row: a whole code, one code/cause column, or a code
                            // minus its configured sub-states. That time is then added to the
                            // bucket named by the category.
                            timeTmp = 0;
                            // For sub states (ex 3.0), code signal part must be subtracted
                            if (item.IsSubState)
                            {
                                // Code and cause are copied into locals so the LINQ lambdas below
                                // capture fixed values.
                                int checkedStateCode = item.Code;
                                int checkedStateCause = item.Cause;
                                // A cause of -1 marks the remainder of a code: its full time minus
                                // the times of its causes that are configured as sub-states.
                                if (item.Cause == -1)
                                {
                                    // Get code
                                    var resultCodeList = Enumerable.Range(0, this.codeCauseArray.GetLength(0))
                                                 .Where(index => this.codeCauseArray[index, 0] == checkedStateCode)
                                                 .Select(index => new KeyValuePair<int, int>(index, this.codeCauseArray[index, 1]))
                                                 .ToArray();
                                    // Example: code 3 has 1000 s full time, and codeCauseArray
                                    // rows 0 = (3,1) and 1 = (3,2) are both configured sub-states
                                    // with CODECAUSE1 = 200 and CODECAUSE2 = 300. The remainder is
                                    // then 500 s.
                                    int codeDetailTime = 0;
                                    // The there's many state element in SQL Base column, we have to add them and put it as a KeyValue pair
                                    foreach (var result in resultCodeList)
                                    {
                                        // Find code in active category list
                                        foreach (TrsCategory trsCategory in trsConfiguration.TrsCategories)
                                        {
                                            // Scans every configured category for each cause of
                                            // the code. A cause's time is added once for each
                                            // sub-state category with the same code and cause;
                                            // causes not configured as sub-states stay inside the
                                            // remainder.
                                            var categoryValue = trsCategory.Code;
                                            if (categoryValue.Equals(checkedStateCode))
                                            {
                                                categoryValue = trsCategory.Cause;
                                                if (categoryValue.Equals(result.Value))
                                                {
                                                    if (trsCategory.IsSubState)
                                                        codeDetailTime += GetTimeCodeCause(dataSet.Tables[0].Rows[i], result.Key);
                                                }
                                            }
                                        }
                                    }
                                    // GetTimeFullCode gives 0 for codes outside its switch, so for
                                    // such a code this is 0 minus its sub-state times.
                                    timeTmp = GetTimeFullCode(trsMdeLog, checkedStateCode) - codeDetailTime;
                                }
                                else
                                {
                                    // The lookup gives -1 when nothing matches, so every index from
                                    // 0 (CODECAUSE1) upward is counted by the ">= 0" test.
                                    var result = Enumerable.Range(0, this.codeCauseArray.GetLength(0))
                                                 .Where(index => this.codeCauseArray[index, 0] == checkedStateCode && this.codeCauseArray[index, 1] == checkedStateCause)
                                                 .DefaultIfEmpty(-1).FirstOrDefault();
                                    if (result >= 0)
                                    {
                                        // Only the first matching codeCauseArray row is used.
                                        // timeTmp is 0 here, so "+=" acts as a plain assignment.
                                        timeTmp += GetTimeCodeCause(dataSet.Tables[0].Rows[i], result);
                                    }
                                   
                                }   
                            }
                            else
                            {
                                // A category that is not a sub-state takes the whole code's time
                                // for this row.
                                timeTmp = GetTimeFullCode(trsMdeLog, item.Code);
                            }

                            // TF adds the time to both tn and tf, leaving tf - tn unchanged. DOAP,
                            // DOAI, TC and TS add it to their own bucket and to the matching
                            // "code_cause" loss detail. Any other category type adds nothing.
                            switch (item.Category)
                            {
                                case Enumerations.TrsCategoryType.TF:
                                    this.tnTimeMachineDict[selMachine] += timeTmp;
                                    this.tfTimeMachineDict[selMachine] += timeTmp;
                                    break;
                                case Enumerations.TrsCategoryType.DOAP:
                                    this.doApTimeMachineDict[selMachine] += timeTmp;
                                    // DOAP Loss details
                                    string descCodeCause = string.Format("{0}_{1}", item.Code, item.Cause);
                                    if (!doApLossDetailDict.ContainsKey(descCodeCause))
                                        doApLossDetailDict.Add(descCodeCause, new GraphSerieItem(item.IsSubState, item.Code, item.Cause, item.Name, item.Color));
                                    doApLossDetailDict[descCodeCause].AddDuration(timeTmp);
                                    break;
                                case Enumerations.TrsCategoryType.DOAI:
                                    this.doAiTimeMachineDict[selMachine] += timeTmp;
                                    // DOAI Loss details
                                    descCodeCause = string.Format("{0}_{1}", item.Code, item.Cause);
                                    if (!doAiLossDetailDict.ContainsKey(descCodeCause))
                                        doAiLossDetailDict.Add(descCodeCause, new GraphSerieItem(item.IsSubState, item.Code, item.Cause, item.Name, item.Color));
                                    doAiLossDetailDict[descCodeCause].AddDuration(timeTmp);
                                    break;
                                case Enumerations.TrsCategoryType.TC:
                                    this.tcTimeMachineDict[selMachine] += timeTmp;
                                    // TC and TS keep their own detail dictionaries with the same
                                    // keying.
                                    descCodeCause = string.Format("{0}_{1}", item.Code, item.Cause);
                                    if (!tcLossDetailDict.ContainsKey(descCodeCause))
                                        tcLossDetailDict.Add(descCodeCause, new GraphSerieItem(item.IsSubState, item.Code, item.Cause, item.Name, item.Color));
                                    tcLossDetailDict[descCodeCause].AddDuration(timeTmp);
                                    break;
                                case Enumerations.TrsCategoryType.TS:
                                    this.tsTimeMachineDict[selMachine] += timeTmp;
                                    descCodeCause = string.Format("{0}_{1}", item.Code, item.Cause);
                                    if (!tsLossDetailDict.ContainsKey(descCodeCause))
                                        tsLossDetailDict.Add(descCodeCause, new GraphSerieItem(item.IsSubState, item.Code, item.Cause, item.Name, item.Color));
                                    tsLossDetailDict[descCodeCause].AddDuration(timeTmp);
                                    break;
                                default:
                                    break;
                            }
                        }

                        // TOT              
                        double tdp = trsMdeLog.T1 + (trsConfiguration.BonusNightProd || trsConfiguration.NightTrs ? trsMdeLog.T51 : 0);
                        // The production part tdp (just above) is T1, plus T51 when either night
                        // option is on. T100 joins the total only under NightTrs.
                        double tcgNight = trsConfiguration.NightTrs ? trsMdeLog.T100 : 0;
                        // The total is tdp plus T2 to T15 (except T13) plus the night value. For
                        // example, T1 3000, T2 600 and T3 400 with everything else zero gives
                        // 4000.
                        this.totTimeMachineDict[selMachine] += tdp + trsMdeLog.T2 +
                                            trsMdeLog.T3 +
                                            trsMdeLog.T4 +
                                            trsMdeLog.T5 +
                                            trsMdeLog.T6 +
                                            trsMdeLog.T7 +
                                            trsMdeLog.T8 +
                                            trsMdeLog.T9 +
                                            trsMdeLog.T10 +
                                            trsMdeLog.T11 +
                                            trsMdeLog.T12 +
                                            trsMdeLog.T14 +
                                            trsMdeLog.T15 +
                                            tcgNight;

                        // Amount of produced pieces for TRS machine calculation
                        this.totProdPceMachineDict[selMachine] += Convert.ToInt32(dataSet.Tables[0].Rows[i]["GOODPCE"]) + (trsConfiguration.BonusNightProd || trsConfiguration.NightTrs ? Convert.ToInt32(dataSet.Tables[0].Rows[i]["NIGHTGOODPCE"]) : 0);
                        // Bad pieces count day pieces only, while good pieces above may include
                        // night pieces.
                        this.totBadPceMachineDict[selMachine] += Convert.ToInt32(dataSet.Tables[0].Rows[i]["BADPCE"]);
                        #endregion

                    }
                }

                #region [ Calculate last machine's TRS ]
                // Finalizes the last machine seen; skipped when no row matched the selection.
                if (!string.IsNullOrEmpty(machine))
                {
                    double TQ, TP, DO;
                    GetTrsTimes(this.tnTimeMachineDict[machine],
                                this.tnqTimeMachineDict[machine],
                                this.tfTimeMachineDict[machine],
                                this.doApTimeMachineDict[machine],
                                this.doAiTimeMachineDict[machine],
                                trsGarbagePerCentValue,
                                out TQ, out TP, out DO);
                    // Same product as at the machine boundary; this value is what the TRS per
                    // machine chart shows for the last machine.
                    this.trsMachineDict[machine] = TQ * TP * DO;
                }
                #endregion

                // Global figures sum times over all machines before taking ratios, so a machine
                // with more time weighs more. This is not an average of the per-machine TRS
                // values.
                double tnSum = this.tnTimeMachineDict.Select((KeyValuePair<string, double> item) => { return item.Value; }).Sum();
                double tnqSum = this.tnqTimeMachineDict.Select((KeyValuePair<string, double> item) => { return item.Value; }).Sum();
                double tfSum = this.tfTimeMachineDict.Select((KeyValuePair<string, double> item) => { return item.Value; }).Sum();
                double doApSum = this.doApTimeMachineDict.Select((KeyValuePair<string, double> item) => { return item.Value; }).Sum();
                double doAiSum = this.doAiTimeMachineDict.Select((KeyValuePair<string, double> item) => { return item.Value; }).Sum();

                // The out arguments write straight into the global fields.
                GetTrsTimes(tnSum, tnqSum, tfSum, doApSum, doAiSum, trsGarbagePerCentValue,
                            out this.tqGlobal, out this.tpGlobal, out this.doGlobal);

                // trsGlobal is set only here, and only when the dataset holds at least one table.
                this.trsGlobal = this.tqGlobal * this.tpGlobal * this.doGlobal;
            }
        }

        /// <summary>
        /// Same category logic as CreateLogs, keyed by the WEEK column instead of the machine, and
        /// every row counts because there is no machine filter. It fills no logs, loss details or
        /// piece counts. T1 and T51 are read from the raw columns rather than from TrsMdeLog.
        /// </summary>
        private void CreateWeekLogs(DataSet dataSet, string inEquipes, string selectedArticle, List<string> likeArticleList, TrsConfiguration trsConfiguration, double trsGarbagePerCentValue)
        {
            // Clear TRS for week
            this.trsWeekDict.Clear();

            // With no table, the week times keep their previous contents while trsWeekDict is
            // already empty.
            if (dataSet.Tables.Count > 0)
            {
                // Clear TRS tps
                this.tnTimeWeekDict.Clear();
                this.tnqTimeWeekDict.Clear();
                this.tfTimeWeekDict.Clear();
                this.doApTimeWeekDict.Clear();
                this.doAiTimeWeekDict.Clear();
                this.tcTimeWeekDict.Clear();
                this.tsTimeWeekDict.Clear();
                this.totTimeWeekDict.Clear();

                double tn, tnq, tf;

                string week = string.Empty;
                for (int i = 0; i < dataSet.Tables[0].Rows.Count; i++)
                {
                    // The WEEK value is cast to string, so a non-string column type throws
                    // InvalidCastException.
                    string selWeek = (string)dataSet.Tables[0].Rows[i]["WEEK"];

                    // Still needed: GetTimeFullCode reads the code times from this object, while
                    // T1 and T51 for GetBaseStateTimes come from the raw columns.
                    TrsMdeLog trsMdeLog = new TrsMdeLog(dataSet.Tables[0].Rows[i], trsConfiguration.BonusNightProd, trsConfiguration.NightTrs);

                    int t1 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T1"]);
                    int t3 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T3"]);
                    int t4 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T4"]);
                    int t5 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T5"]);
                    int t6 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T6"]);
                    int t7 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T7"]);
                    int t8 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T8"]);
                    int t9 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T9"]);
                    int t10 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T10"]);
                    int t11 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T11"]);
                    int t12 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T12"]);
                    int t14 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T14"]);
                    int t15 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T15"]);
                    int t51 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T51"]);
                    int t52 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T52"]);
                    int t53 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T53"]);
                    int t54 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T54"]);
                    int t55 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T55"]);
                    int t56 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T56"]);
                    int t57 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T57"]);
                    int t58 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T58"]);
                    int t59 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T59"]);
                    int t60 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T60"]);
                    int t61 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T61"]);
                    int t62 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T62"]);
                    int t64 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T64"]);
                    int t65 = Convert.ToInt32(dataSet.Tables[0].Rows[i]["T65"]);

                    #region [ Calculate TRS week ]
                    // Week boundary: computes the TRS of the week whose rows just ended, under the
                    // same rule as the machine boundary.
                    if (!string.IsNullOrEmpty(week) && !week.Equals(selWeek))
                    {
                        double TQ, TP, DO;
                        GetTrsTimes(this.tnTimeWeekDict[week],
                                    this.tnqTimeWeekDict[week],
                                    this.tfTimeWeekDict[week],
                                    this.doApTimeWeekDict[week],
                                    this.doAiTimeWeekDict[week],
                                    trsGarbagePerCentValue,
                                    out TQ, out TP, out DO);
                        this.trsWeekDict[week] = TQ * TP * DO;
                    }
                    week = selWeek;
                    #endregion

                    #region [ Init week dictionary values ]
                    // All nine week entries are added together so the "+=" updates below always
                    // find the key.
                    if (!this.tnTimeWeekDict.ContainsKey(selWeek))
                    {
                        this.tnTimeWeekDict.Add(selWeek, 0d);
                        this.tnqTimeWeekDict.Add(selWeek, 0d);
                        this.tfTimeWeekDict.Add(selWeek, 0d);
                        this.doApTimeWeekDict.Add(selWeek, 0d);
                        this.doAiTimeWeekDict.Add(selWeek, 0d);
                        this.tcTimeWeekDict.Add(selWeek, 0d);
                        this.tsTimeWeekDict.Add(selWeek, 0d);
                        this.totTimeWeekDict.Add(selWeek, 0d);
                        this.trsWeekDict.Add(selWeek, 0d);
                    }
                    #endregion

                    #region [ Add data to TRS week dictionary ]

                    // Same column reads as the machine pass, with the same requirement that they
                    // hold numbers.
                    double tcmDuration = Convert.ToDouble(dataSet.Tables[0].Rows[i]["TCMDURATION"]);

                    int goodPce = Convert.ToInt32(dataSet.Tables[0].Rows[i]["GOODPCE"]);
                    int badPce = Convert.ToInt32(dataSet.Tables[0].Rows[i]["BADPCE"]);

                    double tcgDuration = Convert.ToDouble(dataSet.Tables[0].Rows[i]["TCGDURATION"]);
                    double tcmNightDuration = Convert.ToDouble(dataSet.Tables[0].Rows[i]["NIGHTTCMDURATION"]);
                    double tcgNightDuration = Convert.ToDouble(dataSet.Tables[0].Rows[i]["NIGHTTCGDURATION"]);

                    // Calculate TN, TF & TNQ.
                    this.GetBaseStateTimes(t1, t51, trsConfiguration, trsConfiguration.BonusNightProd || trsConfiguration.NightTrs, tcmDuration, tcgDuration, tcmNightDuration, tcgNightDuration, badPce, goodPce, out tn, out tnq, out tf);
                    // Add calc values
                    this.tnTimeWeekDict[selWeek] += tn;
                    // Per-week accumulation of the base times, before the category loop adds TF
                    // time to tn and tf.
                    this.tnqTimeWeekDict[selWeek] += tnq;
                    this.tfTimeWeekDict[selWeek] += tf;

                    // Init tmp vars
                    int timeTmp;

                    // Calculate TRS
                    foreach (var item in trsConfiguration.TrsCategories)
                    {
                        // Same per-category selection as the machine pass: whole code, one cause
                        // column, or remainder.
                        timeTmp = 0;
                        // For sub states (ex 3.0), code signal part must be subtracted
                        if (item.IsSubState)
                        {
                            int checkedStateCode = item.Code;
                            int checkedStateCause = item.Cause;
                            // Cause -1 again means the full code time minus its configured
                            // sub-state cause columns.
                            if (item.Cause == -1)
                            {
                                // Get code
                                var resultCodeList = Enumerable.Range(0, this.codeCauseArray.GetLength(0))
                                             .Where(index => this.codeCauseArray[index, 0] == checkedStateCode)
                                             .Select(index => new KeyValuePair<int, int>(index, this.codeCauseArray[index, 1]))
                                             .ToArray();
                                int codeDetailTime = 0;
                                // The there's many state element in SQL Base column, we have to add them and put it as a KeyValue pair
                                foreach (var result in resultCodeList)
                                {
                                    // Find code in active category list
                                    foreach (TrsCategory trsCategory in trsConfiguration.TrsCategories)
                                    {
                                        if (trsCategory.Code.Equals(checkedStateCode))
                                        {
                                            if (trsCategory.Cause.Equals(result.Value))
                                            {
                                                if (trsCategory.IsSubState)
                                                    codeDetailTime += GetTimeCodeCause(dataSet.Tables[0].Rows[i], result.Key);
                                            }
                                        }
                                    }
                                }
                                // The remainder is computed as in the machine pass, with the same
                                // 1000 - 200 - 300 = 500 example.
                                timeTmp = GetTimeFullCode(trsMdeLog, checkedStateCode) - codeDetailTime;
                            }
                            else
                            {
                                var result = Enumerable.Range(0, this.codeCauseArray.GetLength(0))
                                             .Where(index => this.codeCauseArray[index, 0] == checkedStateCode && this.codeCauseArray[index, 1] == checkedStateCause)
                                             .DefaultIfEmpty(-1).FirstOrDefault();
                                // Only the first code/cause match is used, and an index of -1 adds
                                // nothing.
                                if (result >= 0)
                                {
                                    timeTmp += GetTimeCodeCause(dataSet.Tables[0].Rows[i], result);
                                }

                            }
                        }
                        else
                        {
                            timeTmp = GetTimeFullCode(trsMdeLog, item.Code);
                        }

                        // Only the time buckets are updated; week TRS later uses tn, tnq, tf, doAp
                        // and doAi only.
                        switch (item.Category)
                        {
                            case Enumerations.TrsCategoryType.TF:
                                this.tnTimeWeekDict[selWeek] += timeTmp;
                                this.tfTimeWeekDict[selWeek] += timeTmp;
                                break;
                            case Enumerations.TrsCategoryType.DOAP:
                                this.doApTimeWeekDict[selWeek] += timeTmp;
                                break;
                            case Enumerations.TrsCategoryType.DOAI:
                                this.doAiTimeWeekDict[selWeek] += timeTmp;
                                break;
                            case Enumerations.TrsCategoryType.TC:
                                this.tcTimeWeekDict[selWeek] += timeTmp;
                                break;
                            case Enumerations.TrsCategoryType.TS:
                                this.tsTimeWeekDict[selWeek] += timeTmp;
                                break;
                            default:
                                break;
                        }
                    }

                    // TOT
                    this.totTimeWeekDict[selWeek] += t1 + t3 + t4 + t5 + t6 + t7 + t8 + t9 + t10 + t11 + t12 + t14 + t15 + Convert.ToInt32(dataSet.Tables[0].Rows[i]["T2"]);

                    #endregion

                }

                #region [ Calculate last week's TRS ]
                // Finalizes the last week seen, so the most recent week also gets a TRS point.
                if (!string.IsNullOrEmpty(week))
                {
                    double TQ, TP, DO;
                    GetTrsTimes(this.tnTimeWeekDict[week],
                                this.tnqTimeWeekDict[week],
                                this.tfTimeWeekDict[week],
                                this.doApTimeWeekDict[week],
                                this.doAiTimeWeekDict[week],
                                trsGarbagePerCentValue,
                                out TQ, out TP, out DO);
                    this.trsWeekDict[week] = TQ * TP * DO;
                }
                #endregion
            }
        }

        /// <summary>
        /// Derives tf, tn and tnq for one row; the bonusNightProd argument is true when either
        /// night option is on. With ProdWithoutCount, tf and tn are the state time T1 (plus T51)
        /// and tnq is 0. Otherwise tf is the counted duration, tn prefers TCG durations when
        /// WithTCG is set, and tnq comes from bad pieces.
        /// </summary>
        private void GetBaseStateTimes(double t1, double t51, TrsConfiguration trsConfig, bool bonusNightProd, double tcmDuration, double tcgDuration, double tcmNightDuration, double tcgNightDuration, int badPce, int goodPce, out double tn, out double tnq, out double tf)
        {
            // tf is the state time when production is not counted, and the counted duration
            // otherwise; night parts are added only under the flag.
            if (trsConfig.ProdWithoutCount)
            {
                tf = t1;
                if (bonusNightProd)
                    tf = tf + t51;
            }
            else
            {
                tf = tcmDuration;
                if (bonusNightProd)
                    tf = tf + tcmNightDuration;
            }
            if (trsConfig.ProdWithoutCount)
            {
                // Without counting there is no quality loss, so tnq is 0 and TQ becomes 1 whenever
                // tn > 0.
                tn = tf;
                tnq = 0;
            }
            else
            {
                // With WithTCG, TCG durations are used when either the day or the night value is
                // non-zero; otherwise tn falls back to the counted duration.
                if (trsConfig.WithTCG)
                {
                    if (tcgDuration != 0 || tcgNightDuration != 0)
                    {
                        tn = tcgDuration;
                        if (bonusNightProd)
                            tn = tn + tcgNightDuration;
                    }
                    else
                    {
                        tn = tcmDuration;
                        if (bonusNightProd)
                            tn = tn + tcmNightDuration;
                    }
                }
                else
                {
                    tn = tcmDuration;
                    if (bonusNightProd)
                        tn = tn + tcmNightDuration;
                }
                // Quality loss is bad pieces times the average day duration per good piece. For
                // example, 3600 s with 120 good and 6 bad gives 6 × 30 = 180 s. Zero bad or zero
                // good pieces give 0, which also avoids dividing by zero.
                tnq = (badPce > 0 && goodPce > 0 ? badPce * (tcmDuration / goodPce) : 0);
            }
        }

        /// <summary>
        /// Turns summed times into the three ratios whose product is the TRS; each ratio is 0 when
        /// its denominator is not positive.
        /// </summary>
        private void GetTrsTimes(double tn, double tnq, double tf, double doAp, double doAi, double trsGarbagePerCentValue, out double TQ, out double TP, out double DO)
        {
            // Garbage-percent mode ignores tnq: TQ is 1 - pct/100 whenever tn > 0, so 5 gives
            // 0.95.
            if (Globals.PluginParams.TrsGarbagePerCent && trsGarbagePerCentValue > 0)
            {
                // Calculate TQ based on garbage per cent
                double tnroq = tn * (trsGarbagePerCentValue / 100);
                TQ = tn > 0 ? (tn - tnroq) / tn : 0;
            }
            else
            {
                // TQ T Normalized not quality
                TQ = tn > 0 ? (tn - tnq) / tn : 0;
            }

            // TP = tn / tf, so 3000 over 3600 gives 0.8333. DO below is tf over tf + doAp + doAi,
            // so 3600, 300 and 100 give 0.9.
            TP = tf > 0 ? tn / tf : 0;

            // DO
            DO = (tf + doAp + doAi) > 0 ? tf / (tf + doAp + doAi) : 0;
        }

        /// <summary>
        /// Maps a state code to its whole time in the log: codes 3 to 12, 14, 15 and 100. Any other
        /// code, including 1, 2, 13 and 51, returns 0.
        /// </summary>
        private int GetTimeFullCode(TrsMdeLog trsMdeLog, int code)
        {
            int returnTime = 0;
            switch (code)
            {
                case 3:
                    returnTime = trsMdeLog.T3;
                    break;
                case 4:
                    returnTime = trsMdeLog.T4;
                    break;
                case 5:
                    returnTime = trsMdeLog.T5;
                    break;
                case 6:
                    returnTime = trsMdeLog.T6;
                    break;
                case 7:
                    returnTime = trsMdeLog.T7;
                    break;
                case 8:
                    returnTime = trsMdeLog.T8;
                    break;
                case 9:
                    returnTime = trsMdeLog.T9;
                    break;
                case 10:
                    returnTime = trsMdeLog.T10;
                    break;
                case 11:
                    returnTime = trsMdeLog.T11;
                    break;
                case 12:
                    returnTime = trsMdeLog.T12;
                    break;
                case 14:
                    returnTime = trsMdeLog.T14;
                    break;
                case 15:
                    returnTime = trsMdeLog.T15;
                    break;
                case 100:
                    returnTime = trsMdeLog.T100;
                    break;
                default:
                    break;
            }
            return returnTime;
        }

        /// <summary>
        /// Maps a codeCauseArray row index to its column: 0 gives CODECAUSE1 and 19 gives
        /// CODECAUSE20. Any other index returns 0, so rows past the twentieth never add time.
        /// </summary>
        private int GetTimeCodeCause(DataRow dataRow, int codeCauseIndex)
        {
            int returnTime = 0;
            switch (codeCauseIndex)
            {
                case 0:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE1"]);
                    break;
                case 1:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE2"]);
                    break;
                case 2:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE3"]);
                    break;
                case 3:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE4"]);
                    break;
                case 4:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE5"]);
                    break;
                case 5:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE6"]);
                    break;
                case 6:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE7"]);
                    break;
                case 7:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE8"]);
                    break;
                case 8:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE9"]);
                    break;
                case 9:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE10"]);
                    break;
                case 10:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE11"]);
                    break;
                case 11:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE12"]);
                    break;
                case 12:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE13"]);
                    break;
                case 13:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE14"]);
                    break;
                case 14:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE15"]);
                    break;
                case 15:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE16"]);
                    break;
                case 16:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE17"]);
                    break;
                case 17:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE18"]);
                    break;
                case 18:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE19"]);
                    break;
                case 19:
                    returnTime = Convert.ToInt32(dataRow["CODECAUSE20"]);
                    break;
                default:
                    break;
            }
            return returnTime;
        }

        #endregion

        #region [ Update Charts ]

        /// <summary>
        /// Redraws all charts from the current dictionaries and logs. ShowLossDetails decides
        /// whether the machine column chart or the two DOAP/DOAI loss pies are shown and filled;
        /// the hidden ones are not updated.
        /// </summary>
        private void UpdateCharts(string selectedArticle, TrsConfiguration trsConfiguration, double trsGarbagePerCentValue)
        {
            // The TRS bar chart also rewrites the three global ratios through GetGraphBarValue.
            UpdateChartTrs(this.chColTRSAfnor, trsGarbagePerCentValue);
            UpdateChartTotal(this.chPieAll, TotalLogs);
            if (this.parent.ShowLossDetails)
            {
                this.chColMachine.Visible = false;
                this.chPieDOAPLossDetail.Visible = true;
                this.chPieDOAILossDetail.Visible = true;
                UpdateChartLossDetail(this.chPieDOAPLossDetail, Globals.Lang.GetMsg("FormGraphsMdeDOAPLossDetail"), doApLossDetailDict);
                UpdateChartLossDetail(this.chPieDOAILossDetail, Globals.Lang.GetMsg("FormGraphsMdeDOAILossDetail"), doAiLossDetailDict);
            }
            else
            {
                this.chPieDOAPLossDetail.Visible = false;
                this.chPieDOAILossDetail.Visible = false;
                this.chColMachine.Visible = true;
                UpdateChartMachine(this.chColMachine, this.DetailLogs1, selectedArticle, trsConfiguration);
            }
            UpdateChartTrsMachine(this.chColTRSMachine, selectedArticle, trsConfiguration);
            // The week line chart is redrawn even when the week pass was skipped, using whatever
            // trsWeekDict holds.
            UpdateChartWeeks(this.chColWeeks, this.DetailLogs1, selectedArticle, trsConfiguration);
        }

        /// <summary>
        /// One stacked bar per TrsGraphBarType value, in enum order. TimeSignificant is the kept
        /// part and TimeLoss the lost part. TimeLoss2 is non-zero only on the Tf bar, where it
        /// carries the DOAI time.
        /// </summary>
        private void UpdateChartTrs(Chart chart, double trsGarbagePerCentValue)
		{
			chart.Titles.Clear();
			chart.Series.Clear();
            // TRS detail
            // Tu + Tng = Tg - Tarr whereas Tarr : Time No Declared (to verify) -> We do not have this information
            Series serie1 = new Series();
            serie1.Name = "TimeSignificant";
            serie1.ChartType = SeriesChartType.StackedBar;
            serie1.IsVisibleInLegend = false;
            serie1.ToolTip = "#VAL";
            chart.Series.Add(serie1);

            Series serie2 = new Series();
            serie2.Name = "TimeLoss";
            serie2.ChartType = SeriesChartType.StackedBar;
            serie2.IsVisibleInLegend = false;
            serie2.ToolTip = "#VAL";
            chart.Series.Add(serie2);

            Series serie3 = new Series();
            serie3.Name = "TimeLoss2";
            serie3.ChartType = SeriesChartType.StackedBar;
            serie3.IsVisibleInLegend = false;
            serie3.ToolTip = "#VAL";
            chart.Series.Add(serie3);

            // Each bar's label is the localized text for "TrsGraphBarType" followed by the value's
            // name.
            foreach (Enumerations.TrsGraphBarType item in Enum.GetValues(typeof(Enumerations.TrsGraphBarType)))
            {
                string legendItem = Globals.Lang.GetMsg(string.Format("TrsGraphBarType{0}", item.ToString()));
                // Each GetGraphBarValue call recomputes every sum and the globals, so this loop
                // repeats that work for each point.
                serie1.Points.AddXY(legendItem, GetGraphBarValue(serie1.Name, item, trsGarbagePerCentValue));
                serie2.Points.AddXY(legendItem, GetGraphBarValue(serie2.Name, item, trsGarbagePerCentValue));
                // Only the Tf bar splits its loss into two parts; every other bar gets a zero
                // third segment so all series keep the same x points.
                if (item.Equals(Enumerations.TrsGraphBarType.Tf))
                {
                    serie3.Points.AddXY(legendItem, GetGraphBarValue(serie3.Name, item, trsGarbagePerCentValue));
                }
                else
                {
                    serie3.Points.AddXY(legendItem, 0.0);
                }
            }
            
            // The last Palette setting is None, so the chart colors the series from
            // PaletteCustomColors in order: green, orange, yellow. The earlier EarthTones setting
            // has no lasting effect.
            chart.Palette = ChartColorPalette.EarthTones;
            Color[] pallette = new[] { Color.Green, Color.Orange, Color.Yellow };
            chart.PaletteCustomColors = pallette;

            chart.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.None;
            // Value labels on the Y axis are hidden; tooltips ("#VAL") show the seconds instead.
            chart.ChartAreas[0].AxisY.LabelStyle.Enabled = false;
            chart.ChartAreas[0].AxisX.MajorGrid.Enabled = false;
            chart.ChartAreas[0].AxisY.MajorGrid.LineColor = Color.LightSlateGray;
            chart.ChartAreas[0].RecalculateAxesScale();
		}

		/// <summary>
		/// Doughnut of total time per code over all machines. It rebuilds the parent's
		/// TotalSerieList with (label, percent) pairs for the same entries it draws.
		/// </summary>
		private void UpdateChartTotal(Chart chart, SeriesLogsMde seriesLog)
		{
			// The total includes every entry, so each percentage is relative to the sum of all
			// codes.
			double totalSeconds = seriesLog.Select((KeyValuePair<int, double> kvp) => { return kvp.Value; }).Sum();
			
            chart.ChartAreas.Clear();
			chart.ChartAreas.Add("ca1");
			chart.Series.Clear();
			chart.Titles.Clear();

			Series mySeries1 = chart.Series.Add("s1");
			mySeries1.ChartArea = "ca1";
			chart.Series["s1"].ChartType = SeriesChartType.Doughnut;
			mySeries1["PieLabelStyle"] = "Disabled";
			mySeries1.IsVisibleInLegend = true;
            mySeries1["DoughnutRadius"] = "70";
            // Disable 3D
            chart.ChartAreas[0].Area3DStyle.Enable3D = false;
            // Draw with soft edges
            mySeries1["PieDrawingStyle"] = "SoftEdge";

            // The parent's list is rebuilt on every draw, so it always matches the current logs.
            this.parent.TotalSerieList.Clear();
			
            foreach (KeyValuePair<int, double> kvp in seriesLog)
			{
				// Entries that are zero or negative appear neither in the chart nor in the
				// parent's list.
				if (kvp.Value > 0)
				{
                    int machineIdCode = kvp.Key;
                    // Get color
                    Color curColor;
                    // Code
                    if (kvp.Key >= 1000) {
                        // Keys of 1000 or more are cause details: the base code is key / 1000
                        // (3002 gives 3), and the color comes from the detail dictionary. Below
                        // 1000, the server's color for the code is used.
                        machineIdCode = kvp.Key / 1000;
                        curColor = graphCauseDetailsColor[kvp.Key];
                    }
                    else
                        curColor = serveur.SrvParams.GetColorMde(machineIdCode);

					// Label: the code text, plus "-" and the detail text for detail keys.
					string machineIdCodeTxt = serveur.SrvParams.GetCodeMde(machineIdCode) + (kvp.Key >= 1000 ? string.Format("-{0}", this.graphCauseDetailsText[kvp.Key]) : string.Empty);
					
					// For example, 5400 s out of 36000 gives "15.00" percent and "1.5" hours.
					string machinePercentTxt = String.Format("{0:0.00}", kvp.Value * 100 / totalSeconds);
					string machineDurationTxt = (kvp.Value / 3600).ToString("0.#");

					this.parent.TotalSerieList.Add(new KeyValuePair<string, string>(machineIdCodeTxt, machinePercentTxt));
					
					// The chart replaces "#PERCENT" with the point's share, so the legend shows
					// code, percent and hours.
					machineIdCodeTxt += " #PERCENT";
					machineIdCodeTxt = machineIdCodeTxt + " " + machineDurationTxt + "h";
					int number = mySeries1.Points.AddXY(machineIdCodeTxt, kvp.Value);
					mySeries1.Points[number].Color = curColor;
					mySeries1.Points[number].Label = "";
					mySeries1.ToolTip = "#PERCENT";
                    mySeries1.LabelToolTip = "#PERCENT";
				}
			}
        }

        /// <summary>
        /// Pie of loss-detail items for one category type. Each item's key is split back into code
        /// and cause to pick the server color for that pair.
        /// </summary>
        private void UpdateChartLossDetail(Chart chart, string titleText, Dictionary<string, GraphSerieItem> lossDetailDict)
        {
            double totalSeconds = lossDetailDict.Select((KeyValuePair<string, GraphSerieItem> kvp) => { return kvp.Value.TotDuration; }).Sum();
            
            chart.Titles.Clear();
            Title ChartTitle = new Title { Name = "ChartDetail" };
            ChartTitle.Text = titleText;
            ChartTitle.Font = new Font("Arial", 10, FontStyle.Bold);
            chart.Titles.Add(ChartTitle);

            chart.ChartAreas.Clear();
            chart.ChartAreas.Add("ca1");
            chart.Series.Clear();

            Series mySeries1 = chart.Series.Add("s1");
            mySeries1.ChartArea = "ca1";
            chart.Series["s1"].ChartType = SeriesChartType.Pie;
            mySeries1["PieLabelStyle"] = "Disabled";
            mySeries1.IsVisibleInLegend = true;
            mySeries1["PieDrawingStyle"] = "SoftEdge";

            foreach (var serieItem in lossDetailDict)
            {
                #region [ Series Loss Details ]

                if (serieItem.Value.TotDuration > 0)
                {
                    // Get color
                    string[] splittedCodeCause = serieItem.Key.Split("_".ToCharArray());
                    // Key split: "3_-1" yields code 3 and cause -1. TryParse leaves 0 when a part
                    // does not parse, and cause stays 0 if the key has no second part.
                    int code = 0;
                    Int32.TryParse(splittedCodeCause[0], out code);
                    int cause = 0;
                    if (splittedCodeCause.Length >= 2)
                    {
                        Int32.TryParse(splittedCodeCause[1], out cause);
                    }

                    // Items with code 0 are not drawn.
                    if (serieItem.Value.Code != 0)
                    {
                        // The color comes from the server for the code/cause pair, not from the
                        // item's stored Color.
                        Color curColor = serveur.SrvParams.GetColorMde(true, code, cause);
                        string codeState = serveur.SrvParams.GetCodeMde(serieItem.Value.Code);
                        // Sub-state items add the category name after the code text, so two causes
                        // of one code get distinct legend entries.
                        if (serieItem.Value.IsSubState)
                            codeState += "-" + serieItem.Value.Title;
                        codeState += " #PERCENT";
                        int number = mySeries1.Points.AddXY(codeState, serieItem.Value.TotDuration);
                        mySeries1.Points[number].Color = curColor;
                        mySeries1.Points[number].Label = ""; 
                        mySeries1.Points[number].BorderColor = Color.Black;
                        mySeries1.Points[number].IsValueShownAsLabel = false;
                    }
                    
                    // Tooltips show the duration and share for every point in the series.
                    mySeries1.ToolTip = "#VAL / #PERCENT";
                    mySeries1.LabelToolTip = "#PERCENT";
                }

                #endregion
            }
        }

        /// <summary>
        /// Stacked 3D columns: one series per code with a positive overall total, then one point
        /// per machine in each of those series. Series come from the TotalLogs field, and points
        /// come from columnLogs.
        /// </summary>
        private void UpdateChartMachine(Chart chart, ColumnsLogsMde columnLogs, string selectedArticle, TrsConfiguration trsConfiguration)
		{
			chart.Titles.Clear();
			Title ChartTitle = new Title { Name = "ChartMachine" };
			ChartTitle.Text = Globals.Lang.GetMsg("GraphDataMdeChColMachineTitle");
			ChartTitle.Font = new Font("Arial", 10, FontStyle.Bold);
			chart.Titles.Add(ChartTitle);

			chart.ChartAreas.Clear();
			chart.ChartAreas.Add("default");
			chart.ChartAreas[0].Area3DStyle.Enable3D = true;
			chart.ChartAreas[0].Area3DStyle.PointDepth = 50;
			chart.ChartAreas[0].Area3DStyle.PointGapDepth = 50;
			chart.ChartAreas[0].BackColor = Color.White;
			chart.ChartAreas[0].AxisX.Interval = 1;
			// Axis label format comes from the plugin parameters.
			chart.ChartAreas[0].AxisY.LabelStyle.Format = Globals.PluginParams.ChartAxisLabelStyleFormat;
             
            chart.Series.Clear();

            // Series are created only for codes with time overall, so a machine's value for an
            // absent code is never drawn.
            foreach (var totalLog in TotalLogs)
			{
				if (totalLog.Value > 0)
				{
					int machineIdCode = totalLog.Key;
                    // Get color
                    Color curColor;
                    if (totalLog.Key >= 1000)
                    {
                        machineIdCode = totalLog.Key / 1000;
                        curColor = graphCauseDetailsColor[totalLog.Key];
                    }
                    else
                        curColor = serveur.SrvParams.GetColorMde(machineIdCode);

					// The series name is the same text built for each detail point below, which is
					// how points find their series.
					Series serie = chart.Series.Add(serveur.SrvParams.GetCodeMde(machineIdCode) + (totalLog.Key >= 1000 ? string.Format("-{0}", this.graphCauseDetailsText[totalLog.Key]) : string.Empty));
					serie.ChartType = SeriesChartType.StackedColumn;
                    serie.Color = curColor;
                    serie["DrawingStyle"] = "Cylinder";
                    serie.ToolTip = "#VAL{#,##0.00}";
                }
			}

			foreach (var detailLog in columnLogs)
			{
				foreach (var log in detailLog.Value)
				{
					int machineIdCode = log.Key;
					if (log.Key >= 1000)
						machineIdCode = log.Key / 1000;
					string machineIdCodeTxt = serveur.SrvParams.GetCodeMde(machineIdCode) + (log.Key >= 1000 ? string.Format("-{0}", this.graphCauseDetailsText[log.Key]) : string.Empty);
					// Detail codes without a series (no positive overall total) are skipped.
					if (chart.Series.IndexOf(machineIdCodeTxt) > -1)
					{
                        // The x label is "machine/good/bad" and the value is in hours, so 7200 s
                        // plots as 2. The piece lookups succeed because CreateLogs initialized
                        // every machine it logged.
                        chart.Series[machineIdCodeTxt].Points.AddXY(string.Format("{0}/{1}/{2}", detailLog.Key, this.totProdPceMachineDict[detailLog.Key], this.totBadPceMachineDict[detailLog.Key]), log.Value / 3600);
					}
				}
			}
        }

        /// <summary>
        /// One column per machine with its TRS, plus optional red and orange objective lines.
        /// </summary>
        private void UpdateChartTrsMachine(Chart chart, string selectedArticle, TrsConfiguration trsConfiguration)
        {
            chart.Titles.Clear();
            // TRS detail
            Title TrsChartTitle = new Title { Name = "ChartTrsMachine" };
            TrsChartTitle.Text = Globals.Lang.GetMsg("GraphDataMdeChColTRSMachineTitle");
            TrsChartTitle.Font = new Font("Arial", 10, FontStyle.Bold);
            chart.Titles.Add(TrsChartTitle);

            chart.ChartAreas.Clear();
            chart.ChartAreas.Add("default");
            chart.ChartAreas[0].BackColor = Color.White;
            chart.ChartAreas[0].AxisX.Interval = 1;
            chart.ChartAreas[0].AxisX.MajorGrid.Enabled = false;

            // The scale runs from 0 to 1.1, which leaves headroom above 100 % for the value
            // labels; labels use whole percents.
            chart.ChartAreas[0].AxisY.Minimum = 0;
            chart.ChartAreas[0].AxisY.Maximum = 1.1;
            chart.ChartAreas[0].AxisY.Interval = 0.2;
            chart.ChartAreas[0].AxisY.MajorGrid.LineColor = Color.LightSlateGray;
            chart.ChartAreas[0].AxisY.LabelStyle.Format = "{0:P0}";

            int trsObjective = trsConfiguration.Objective;
            // The objective line is drawn only for values 1 to 99, placed as a fraction: 85
            // becomes 0.85.
            if (trsObjective > 0 && trsObjective < 100)
            {
                StripLine stripline = new StripLine();
                stripline.Interval = 0;
                stripline.IntervalOffset = (trsObjective / 100.00);
                stripline.StripWidth = 0;
                stripline.BorderWidth = 1;
                stripline.BorderColor = Color.Red;
                chart.ChartAreas[0].AxisY.StripLines.Add(stripline);
            }
            int trsObjectiveLow = trsConfiguration.ObjectiveLow;
            // The low objective line needs a positive value below the objective; 70 becomes 0.70.
            if (trsObjectiveLow > 0 && trsObjectiveLow < trsObjective)
            {
                StripLine stripline = new StripLine();
                stripline.Interval = 0;
                stripline.IntervalOffset = (trsObjectiveLow / 100.00);
                stripline.StripWidth = 0;
                stripline.BorderWidth = 1;
                stripline.BorderColor = Color.Orange;
                chart.ChartAreas[0].AxisY.StripLines.Add(stripline);
            }

            // Points follow the order of trsMachineDict, which is the order machines were first
            // seen. "#VALY{P2}" shows 0.7125 as 71.25 %.
            Series TrsSerie = new Series("TRS");
            foreach (var item in this.trsMachineDict)
            {
                TrsSerie.Points.AddXY(string.Format("{0}/{1}/{2}", item.Key, this.totProdPceMachineDict[item.Key], this.totBadPceMachineDict[item.Key]), item.Value);
            }
            TrsSerie.ChartType = SeriesChartType.Column;
            TrsSerie.IsVisibleInLegend = false;
            TrsSerie.IsValueShownAsLabel = true;
            TrsSerie.Label = "#VALY{P2}";

            // The series is replaced only after it is fully built.
            chart.Series.Clear();
            chart.Series.Add(TrsSerie);
        }

        /// <summary>
        /// Update chart Weeks
        /// </summary>
        private void UpdateChartWeeks(Chart chart, ColumnsLogsMde columnLogs, string selectedArticle, TrsConfiguration trsConfiguration)
        {
            // Same axis layout and objective lines as the TRS per machine chart, drawn as a line
            // over weeks.
            chart.Titles.Clear();
            // TRS detail
            Title WeekChartTitle = new Title { Name = "ChartWeeks" };
            WeekChartTitle.Text = Globals.Lang.GetMsg("GraphDataMdeChartWeeksTitle");
            WeekChartTitle.Font = new Font("Arial", 10, FontStyle.Bold);
            chart.Titles.Add(WeekChartTitle);

            chart.ChartAreas.Clear();
            chart.ChartAreas.Add("default");
            chart.ChartAreas[0].BackColor = Color.White;
            chart.ChartAreas[0].AxisX.Interval = 1;
            chart.ChartAreas[0].AxisX.MajorGrid.Enabled = false;

            chart.ChartAreas[0].AxisY.Minimum = 0;
            chart.ChartAreas[0].AxisY.Maximum = 1.1;
            chart.ChartAreas[0].AxisY.Interval = 0.2;
            chart.ChartAreas[0].AxisY.MajorGrid.LineColor = Color.LightSlateGray;
            chart.ChartAreas[0].AxisY.LabelStyle.Format = "{0:P0}";

            // Objective lines follow the same rules as the machine chart: objective 1 to 99, low
            // objective positive and below it.
            int trsObjective = trsConfiguration.Objective;
            if (trsObjective > 0 && trsObjective < 100)
            {
                StripLine stripline = new StripLine();
                stripline.Interval = 0;
                stripline.IntervalOffset = (trsObjective / 100.00);
                stripline.StripWidth = 0;
                stripline.BorderWidth = 1;
                stripline.BorderColor = Color.Red;
                chart.ChartAreas[0].AxisY.StripLines.Add(stripline);
            }
            int trsObjectiveLow = trsConfiguration.ObjectiveLow;
            if (trsObjectiveLow > 0 && trsObjectiveLow < trsObjective)
            {
                StripLine stripline = new StripLine();
                stripline.Interval = 0;
                stripline.IntervalOffset = (trsObjectiveLow / 100.00);
                stripline.StripWidth = 0;
                stripline.BorderWidth = 1;
                stripline.BorderColor = Color.Orange;
                chart.ChartAreas[0].AxisY.StripLines.Add(stripline);
            }

            // One point per week, in the order weeks first appeared in the week dataset.
            Series TrsSerie = new Series("WeeksEvolution");
            foreach (var item in this.trsWeekDict)
            {
                TrsSerie.Points.AddXY(string.Format("{0}", item.Key), item.Value);
            }
            TrsSerie.ChartType = SeriesChartType.Line;
            TrsSerie.IsVisibleInLegend = false;
            TrsSerie.IsValueShownAsLabel = true;
            TrsSerie.Label = "#VALY{P2}";
            TrsSerie.BorderWidth = 2; 
            TrsSerie.BorderColor = Color.Blue;

            chart.Series.Clear();
            chart.Series.Add(TrsSerie);
        }

        /// <summary>
        /// Gives one segment of one bar in the TRS chart. It recomputes every sum from the machine
        /// dictionaries on each call and rewrites the three global ratios.
        /// </summary>
        private double GetGraphBarValue(string name, Enumerations.TrsGraphBarType item, double trsGarbagePerCentValue)
        {
            double value = 0;

            double tnSum = this.tnTimeMachineDict.Select((KeyValuePair<string, double> duration) => { return duration.Value; }).Sum();
            double tnqSum = this.tnqTimeMachineDict.Select((KeyValuePair<string, double> duration) => { return duration.Value; }).Sum();
            double tfSum = this.tfTimeMachineDict.Select((KeyValuePair<string, double> duration) => { return duration.Value; }).Sum();
            double doApSum = this.doApTimeMachineDict.Select((KeyValuePair<string, double> duration) => { return duration.Value; }).Sum();
            double doAiSum = this.doAiTimeMachineDict.Select((KeyValuePair<string, double> duration) => { return duration.Value; }).Sum();
            double tcSum = this.tcTimeMachineDict.Select((KeyValuePair<string, double> duration) => { return duration.Value; }).Sum();
            double tsSum = this.tsTimeMachineDict.Select((KeyValuePair<string, double> duration) => { return duration.Value; }).Sum();

            // The sums are the ones CreateLogs used, so tqGlobal, tpGlobal and doGlobal receive
            // the same values again; trsGlobal is not touched.
            GetTrsTimes(tnSum, tnqSum, tfSum, doApSum, doAiSum, trsGarbagePerCentValue,
                        out this.tqGlobal, out this.tpGlobal, out this.doGlobal);

            switch (item)
            {
                // Tu Unsignificiant T
                case Enumerations.TrsGraphBarType.Tu:
                    double tnq = tnqSum;
                    if (Globals.PluginParams.TrsGarbagePerCent && trsGarbagePerCentValue > 0)
                    {
                        // Calculate TQ based on garbage per cent
                        tnq = tnSum * (trsGarbagePerCentValue / 100);
                    }
                    // Tu: TimeSignificant is tn - tnq and the other series is tnq. Garbage mode
                    // replaces tnq with tn × pct/100, so tn 3000 at 5 splits into 2850 and 150.
                    value = name.Equals("TimeSignificant") ? tnSum - tnq : tnq;
                    break;
                // Tn = Tg – ( Tarr + Tu ) – Tdp  where Tdp = Production Downtime
                case Enumerations.TrsGraphBarType.Tn:
                    // Tn: tn against tf - tn, so tn 3000 and tf 3600 give 3000 and 600.
                    value = name.Equals("TimeSignificant") ? tnSum : tfSum - tnSum;
                    break;
                case Enumerations.TrsGraphBarType.Tf:
                    // Tf: tf, then the DOAP loss, then the DOAI loss, one value per series.
                    switch (name)
                    {
                        // Tf  Pos fabri T = Tng - Tbf Tbf : Stop for planned Maintenance
                        case "TimeSignificant":
                            value = tfSum;
                            break;
                        case "TimeLoss":
                            value = doApSum;
                            break;
                        case "TimeLoss2":
                            value = doAiSum;
                            break;
                        default:
                            break;
                    }
                    break;
                case Enumerations.TrsGraphBarType.Tr:
                    // Tr: tf plus both DO losses, against the TC time.
                    value = name.Equals("TimeSignificant") ? tfSum + doApSum + doAiSum : tcSum;
                    break;
                // DO Operation Lost Downtime = Td – Tb Td = Tpb – Tbb
                case Enumerations.TrsGraphBarType.To:
                    // To: the Tr total plus TC, against the TS time.
                    value = name.Equals("TimeSignificant") ? tfSum + doApSum + doAiSum + tcSum : tsSum;
                    break;
                // Tt: the number of days times 86400 times the number of machines with data. Day 1
                // to day 3 with two machines gives 3 × 86400 × 2 = 518400 s; the loss part is 0.
                case Enumerations.TrsGraphBarType.Tt:
                    // 24 hours * amount of machine * all days
                    value = name.Equals("TimeSignificant") ? (this.dateStop.AddDays(1) - this.dateStart).TotalSeconds * this.tnqTimeMachineDict.Count : 0;
                    break;
            }
            // Bar types not handled by the switch give 0.
            return value;
        }

        #endregion
       
        /// <summary>
        /// One loss-detail slice: fixed metadata from the category that created it, plus a duration
        /// that grows with each AddDuration call.
        /// </summary>
        private class GraphSerieItem
        {
            #region [ Members ]
            private bool isSubState;
            private int code;
            private int cause;
            private string title;
            private Color color;
            private double totDuration;
            #endregion
           
            #region [ Properties ]

            public bool IsSubState
            {
                get
                {
                    return this.isSubState;
                }
            }
            public int Code
            {
                get
                {
                    return this.code;
                }
            }
            public int Cause
            {
                get
                {
                    return this.cause;
                }
            }
            public string Title
            {
                get
                {
                    return this.title;
                }
            }
            public Color Color
            {
                get
                {
                    return this.color;
                }
            }
            public double TotDuration
            {
                get
                {
                    return this.totDuration;
                }
            }
            #endregion

            #region [ Constructors ]
            /// <summary>
            /// The duration starts at 0, and only AddDuration changes it.
            /// </summary>
            public GraphSerieItem(bool aIsSubState, int aCode, int aCause, string aTitle, Color aColor)
            {
                this.isSubState = aIsSubState;
                this.code = aCode;
                this.cause = aCause;
                this.title = aTitle;
                this.color = aColor;

                this.totDuration = 0;
            }
            #endregion
            #region [ Public ]
            /// <summary>
            /// Adds one row's time for this code/cause. No check is made on the value, so a
            /// negative remainder lowers the total.
            /// </summary>
            public void AddDuration(double duration)
            {
                this.totDuration += duration;
            }
            #endregion
        }
    }
}
