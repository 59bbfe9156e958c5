/*
 * Groups chart logs into rows and keeps the list of rows. Each LogLine holds the logs drawn on one
 * row, usually one machine on one date, and tracks their total seconds, the right edge of the last
 * log and that log's vertical centre. ListLogLines adds and finds rows, either by machine name and
 * date or by index, and hit-tests logs and machines against a rectangle. The List predicates read
 * the fields lineToFind and rectToFindLogs, which the calling method sets just before the search,
 * so two searches must not overlap. SetIndexes numbers the rows in reverse and then sorts by that
 * number.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

namespace GarbeNex
{
    internal class LogLine
    {
        /// <summary>Contains the related machine.</summary>
        private Machine fMachine;
        /// <summary>Contains the date of the logs.</summary>
        private DateTime fDate;
        /// <summary>
        /// Stays -1 until it is given or SetIndexes assigns it.
        /// </summary>
        private int fIndex;
        /// <summary>
        /// Right edge (Left + Width) of the last log added, or -1 before any log is added.
        /// </summary>
        private float fLastPosX;
        private List<Log> fListLogs;
        private float fTotalSeconds;
        private string fArticle;
        /// <summary>
        /// Vertical centre of the most recently added log, and 0 while the row has none.
        /// </summary>
        private float fY;

        internal Machine Machine => fMachine;
        internal DateTime Date => fDate;
        internal int Index
        {
            get { return fIndex; }
            set { fIndex = value; }
        }
        internal float LastPosX
        {
            get { return fLastPosX; }
            set { fLastPosX = value; }
        }
        internal List<Log> ListLogs
        {
            get { return fListLogs; }
            set { fListLogs = value; }
        }
        internal float TotalSeconds
        {
            get { return fTotalSeconds; }
            set { fTotalSeconds = value; }
        }
        internal string Article
        {
            get { return fArticle; }
            set { fArticle = value; }
        }
        internal float Y => fY;

        internal LogLine(Machine machine, DateTime date)
        {
            fListLogs = new List<Log>();
            fMachine = machine;
            fDate = date;
            fIndex = -1;
            fLastPosX = -1;
            fTotalSeconds = 0;
            fArticle = "";
        }

        internal LogLine(int index)
        {
            fListLogs = new List<Log>();
            fMachine = null;
            fDate = DateTime.MinValue;
            fIndex = index;
            fLastPosX = -1;
            fTotalSeconds = 0;
            fArticle = "";
        }

        internal LogLine(Machine machine, DateTime date, int index)
        {
            fListLogs = new List<Log>();
            fMachine = machine;
            fDate = date;
            fIndex = index;
            fLastPosX = -1;
            fTotalSeconds = 0;
            fArticle = "";
        }

        /// <summary>
        /// Returns the new right edge so the caller can place the next log after it. For example,
        /// Left 100 and Width 40 give 140, and Top 20 with Height 10 gives Y 25.
        /// </summary>
        internal float AddLog(Log aLog)
        {
            fListLogs.Add(aLog);
            fTotalSeconds += aLog.Secondes;
            fLastPosX = aLog.Left + aLog.Width;
            fY = aLog.Top + (aLog.Height / 2f);
            return fLastPosX;
        }

        public override string ToString()
        {
            return fMachine?.ToString() + " " + fDate.ToString();
        }
    }

    internal class ListLogLines : List<LogLine>
    {
        private LogLine lineToFind;
        private RectangleF rectToFindLogs;

        /// <summary>
        /// Skips the add when a row with the same machine name and date already exists, so rows
        /// added here keep index -1.
        /// </summary>
        internal void AddLine(Machine aMachine, DateTime aDate)
        {
            lineToFind = new LogLine(aMachine, aDate);
            if (!Exists(FindLineMachineDate)) Add(lineToFind);
        }

        /// <summary>
        /// Adds without the duplicate check done by the other overload.
        /// </summary>
        internal void AddLine(Machine aMachine, DateTime aDate, int index)
        {
            Add(new LogLine(aMachine, aDate, index));
        }

        internal LogLine GetLine(Machine aMachine, DateTime aDate)
        {
            lineToFind = new LogLine(aMachine, aDate);
            return Find(FindLineMachineDate);
        }

        internal LogLine GetLine(int aIndex)
        {
            lineToFind = new LogLine(aIndex);
            return Find(FindLineIndex);
        }

        /// <summary>
        /// Collects every log, from every row, whose rectangle intersects the given one.
        /// </summary>
        internal List<Log> GetLogsFromRectangle(RectangleF rectangle)
        {
            List<Log> logList = new List<Log>();
            rectToFindLogs = rectangle;
            foreach (LogLine item in this)
            {
                logList.AddRange(item.ListLogs.FindAll(FindLogsFromRect));
            }
            return logList;
        }

        /// <summary>
        /// Tests a point one unit inside the rectangle's left edge at the row's Y, so only the
        /// vertical span decides. Each machine name is listed once.
        /// </summary>
        internal List<string> GetMachinesFromRectangle(RectangleF rectangle)
        {
            List<string> strList = new List<string>();
            foreach (LogLine item in this)
            {
                if (!strList.Contains(item.Machine.Name) && rectangle.Contains(new PointF(rectangle.Left + 1, item.Y)))
                    strList.Add(item.Machine.Name);
            }
            return strList;
        }

        /// <summary>
        /// For rows A, B and C, this gives 2, 1 and 0, and the ascending sort then orders them C,
        /// B, A.
        /// </summary>
        internal void SetIndexes()
        {
            for (int aIndex = 0; aIndex < Count; aIndex++) this[aIndex].Index = Count - 1 - aIndex;
            Sort(Comparer);
        }

        /// <summary>
        /// Empties each row but keeps the rows and their indexes, and sets LastPosX to the given
        /// start value.
        /// </summary>
        internal void ResetLogLines(float value)
        {
            foreach (LogLine logLine in this)
            {
                logLine.ListLogs = new List<Log>();
                logLine.LastPosX = value;
                logLine.TotalSeconds = 0;
                logLine.Article = "";
            }
        }

        private bool FindLogsFromRect(Log log)
        {
            return log.RectangleF.IntersectsWith(rectToFindLogs);
        }

        /// <summary>
        /// Machines are matched by Name, not by reference, so both rows need a non-null Machine.
        /// </summary>
        private bool FindLineMachineDate(LogLine yp)
        {
            return ((lineToFind.Machine.Name == yp.Machine.Name) && (lineToFind.Date == yp.Date));
        }

        private bool FindLineIndex(LogLine logLine)
        {
            return lineToFind.Index == logLine.Index;
        }

        private int Comparer(LogLine yPos1, LogLine yPos2)
        {
            // A null row counts as equal to any other row.
            if (yPos1 == null || yPos2 == null) return 0;
            if (yPos1.Index == yPos2.Index) return 0;
            else if (yPos1.Index > yPos2.Index) return 1;
            else return -1;
        }
    }
}
