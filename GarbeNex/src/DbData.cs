/*
 * Loads log rows for a set of machines over a date range and turns them into period and point log
 * lists. The constructor stores the server and machines, then calls GetData and passes its result
 * to Update. GetData records the range, builds one log line per machine and working day, and
 * fetches the data set. Update walks the rows in order, pairing each row with the one before it to
 * build periods and picking out single rows as points.
 */
#region Using Directives

using brideRia;
using System;
using System.Collections.Generic;
using System.Data;

#endregion

namespace GarbeNex
{
    public class DbData
    {
        private Server serveur;
        private Machine[] machines;

        private DateTime fDateStart;
        private DateTime fDateStop;
        private ListPeriodLog fListPeriodLogs;
        private ListPointLogs fListPointLogs;

        /// <summary>
        /// Working-day dates of the first and last fetched rows; both stay DateTime.MinValue when
        /// the query returns no rows.
        /// </summary>
        private DateTime fFirstDate;
        private DateTime fLastDate;

        public DateTime DateStart
        {
            get { return fDateStart; }
        }
        public DateTime DateStop
        {
            get { return fDateStop; }
        }
        public ListPeriodLog ListPeriodLogs
        {
            get { return fListPeriodLogs; }
        }
        public ListPointLogs ListPointLogs
        {
            get { return fListPointLogs; }
        }
        public DateTime FirstDate
        {
            get { return fFirstDate; }
        }
        public DateTime LastDate
        {
            get { return fLastDate; }
        }

        private ListLogLines fLstLogLines;

        internal ListLogLines LstLogLines
        {
            get { return fLstLogLines; }
        }

        public DbData(Machine[] aMachines, DateTime startDate, DateTime stopDate, Server aServeur)
        {
            serveur = aServeur;
            machines = aMachines;

            fListPeriodLogs = new ListPeriodLog();
            fListPointLogs = new ListPointLogs();

            // GetData has to run before Update because it sets fDateStop, which Update uses to cap
            // the closing timestamp.
            Update(GetData(startDate, stopDate));
        }

        private DataSet GetData(DateTime startDate, DateTime stopDate)
        {
            fDateStart = startDate;
            fDateStop = stopDate;
            SetLogLines(machines, startDate, stopDate);
            return (Globals.DbManager.GetDataMde(machines, startDate, stopDate));
        }

        private void SetLogLines(Machine[] machines, DateTime startDate, DateTime stopDate)
        {
            List<DateTime> lstDaysOfWork = new List<DateTime>();
            List<Machine> lstMachines = new List<Machine>();
            fLstLogLines = new ListLogLines();

            // Walks backward one day at a time from stopDate, so lstDaysOfWork ends up newest
            // first, each entry being what GetDayDate returns for the shifted stop date.
            while (serveur.SrvParams.GetDayDate(stopDate) >= startDate.Date)
            {
                lstDaysOfWork.Add(serveur.SrvParams.GetDayDate(stopDate));
                stopDate = stopDate.AddDays(-1);
            }

            lstMachines.AddRange(machines);
            lstMachines.Sort(CompareMachinesByName);

            // i is shared across machines and never restarts, so two machines with an address over
            // three days get line indices 0 to 5.
            int i = 0;
            foreach (Machine machine in machines)
            {
                // Machines whose MdeIpAdress is null get no log lines.
                if (machine.MdeIpAdress != null)
                {
                    foreach (DateTime day in lstDaysOfWork)
                    {
                        fLstLogLines.AddLine(machine, day ,i);
                        i++;
                    }
                }
            }
        }

        /// <summary>
        /// Orders machines by Name and places null entries after all non-null ones.
        /// </summary>
        int CompareMachinesByName(Machine ma1, Machine ma2)
        {
            if (ma1 == null && ma2 == null)
            {
                return 0;
            }
            if (ma1 == null && ma2 != null)
            {
                return 1;
            }
            if (ma1 != null && ma2 == null)
            {
                return -1;
            }
            return ma1.Name.CompareTo(ma2.Name);
        }

        private void Update(DataSet dataSet)
        {
            DataRow lastRow = null;
            PeriodLog lastPeriodLog = null;
            PointLog lastPointLog = null;
            DateTime mLastValidLogin;

            DateTime now = DateTime.Now;
            lastRow = null;
            fListPeriodLogs.Clear();
            fListPointLogs.Clear();

            DataRow row;

            if (dataSet.Tables[0].Rows.Count > 0)
            {
                fFirstDate = serveur.SrvParams.GetDayDate((DateTime)dataSet.Tables[0].Rows[0]["thedate"]);
                row = dataSet.Tables[0].Rows[dataSet.Tables[0].Rows.Count - 1];
                fLastDate = serveur.SrvParams.GetDayDate((DateTime)row["thedate"]);

                // Copies the last row and appends it with thedate set to the earlier of now and
                // fDateStop, which gives the loop a final row that closes the last period; a stop
                // date in the future is capped at the current time.
                object[] items = row.ItemArray;
                if (fDateStop > now)
                {
                    mLastValidLogin = now;
                }
                else
                {
                    mLastValidLogin = fDateStop;
                }
                row = dataSet.Tables[0].Rows.Add(items);
                row["thedate"] = mLastValidLogin;
            }
            else
            {
                fFirstDate = DateTime.MinValue;
                mLastValidLogin = DateTime.MinValue;
                fLastDate = DateTime.MinValue;
            }

            for (int i = 0; i < dataSet.Tables[0].Rows.Count; i++)
            {
                row = dataSet.Tables[0].Rows[i];
                // Each row is handled together with the row before it, so the first row only
                // reaches the code-2 point check below.
                if (lastRow != null)
                {
                    // On a machine change, or at the appended final row, the previous row's period
                    // is closed at mLastValidLogin instead of at the next row's time.
                    if ((string)lastRow["machine_name"] != (string)row["machine_name"] ||
                        i == dataSet.Tables[0].Rows.Count - 1)
                    {
                        fListPeriodLogs.Add(new PeriodLog(lastRow,serveur, new Log(mLastValidLogin), lastPeriodLog));
                    }
                    else if (Convert.ToInt32(lastRow["operation_code"]) != 21 && (Convert.ToInt32(lastRow["operation_code"]) != 22) &&
                             (Convert.ToInt32(lastRow["operation_code"]) != 2))
                    {
                        // Otherwise the previous row opens a period that ends at the current row,
                        // unless its operation code is 21, 22 or 2; the new period is chained to
                        // the earlier one through lastPeriodLog.
                        lastPeriodLog = new PeriodLog(lastRow, serveur,new PeriodLog(row,serveur, null, null), lastPeriodLog);
                        fListPeriodLogs.Add(lastPeriodLog);
                    }
                }
                // Every row with operation code 2 becomes a point, whatever the previous row was.
                if (Convert.ToInt32(row["operation_code"]) == 2)
                {
                    lastPointLog = new PointLog(row, serveur, null, lastPointLog);
                    fListPointLogs.Add(lastPointLog);
                }
                // A row with good pieces whose code is not 1 also becomes a point when it directly
                // follows a row with code 1 or 51.
                if (lastRow != null && Convert.ToInt32(row["operation_code"]) != 1 && Convert.ToInt32(row["number_of_good_pieces"]) > 0)
                {
                    if (Convert.ToInt32(lastRow["operation_code"]) == 1 || Convert.ToInt32(lastRow["operation_code"]) == 51)
                    {
                        lastPointLog = new PointLog(row, serveur, null, lastPointLog);
                        fListPointLogs.Add(lastPointLog);
                    }
                }
                // Kept so that the next row can be paired with this one.
                lastRow = row;

            }

        }

    }
}
