/*
 * Models a team calendar as consecutive intervals, each giving a team number to a span from
 * DateBegin up to DateEnd, and moves such interval lists to and from the database through
 * Globals.DbManager. Reading takes the stored change points in a window plus the last change
 * before it, builds one contiguous interval list, then slices it into one list per day counted
 * from the window start. Writing checks that a list covers the requested range exactly, moves its
 * start up to the earliest changeable moment for non-template groups, and reduces it to change
 * points. It then replaces the stored rows of that range by a delete followed by inserts. The
 * static acceptModifToday flag shifts that earliest moment, and the other helpers compare, shift
 * or clone lists element by element.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace GarbeNex
{
    /// <summary>
    /// One calendar interval: TeamNr applies from DateBegin up to DateEnd, and lists of these are
    /// expected in ascending, gap-free order as isValidRecDefList checks.
    /// </summary>
    class CalendarTeamRecDef
    {
        internal const string CALENDAR_TEMPLATE_FIRSTNAME = "Calendar";
        /// <summary>
        /// Group names ending with this suffix skip the earliest-change-date clamp in
        /// setCalendarTeamRecDefListsSomeDaysToDB.
        /// </summary>
        internal const string CALENDAR_TEMPLATE_SUFFIX = "Template";
        /// <summary>
        /// For the group with this name, compared case-insensitively, a negative team number is
        /// stored as 0 when saving.
        /// </summary>
        internal const string CALENDAR_ALL_NAME = "ALL";

        /// <summary>
        /// Marks an interval with no team to edit; isValidRecDefList does not count it, and it is
        /// written as the end point when no stored change follows a saved range.
        /// </summary>
        internal const int NOT_EDITABLE_TEAM_NR = -1;

        /// <summary>
        /// Backing field for CALENDAR_TEMPLATE_DATETIME_MINVALUE, which only exposes a getter.
        /// </summary>
        static DateTime fCALENDAR_TEMPLATE_DATETIME_MINVALUE = new DateTime(1900, 1, 1);
        internal static DateTime CALENDAR_TEMPLATE_DATETIME_MINVALUE
        {
            get
            {
                return fCALENDAR_TEMPLATE_DATETIME_MINVALUE;
            }
        }


        internal int TeamNr;
        internal DateTime DateBegin;
        internal DateTime DateEnd;

        /// <summary>
        /// Plain difference of the two fields, for example 06:00 to 06:00 the next day gives one
        /// day, and it goes negative if DateEnd is before DateBegin.
        /// </summary>
        internal TimeSpan Duration
        {
            get
            {
                return DateEnd - DateBegin;
            }
        }


        /// <summary>
        /// Valid only when DateBegin is before DateEnd, the list is not null, and the intervals
        /// tile that range exactly in list order. Example: a range from 06:00 to 06:00 next day,
        /// with team 2 from 06:00 to 14:00 and -1 from 14:00 to 06:00, is valid with a count of 1.
        /// An empty list fails, because the running end stays at DateBegin. The count is only
        /// meaningful when true is returned, since a failing walk stops partway.
        /// </summary>
        internal static Boolean isValidRecDefList(List<CalendarTeamRecDef> list, DateTime DateBegin, DateTime DateEnd, out int nbEditableTeamNrDefFoundInValidList)
        {
            nbEditableTeamNrDefFoundInValidList = 0;
            Boolean isValid = DateBegin.CompareTo(DateEnd) < 0 && list != null;
            if (isValid)
            {
                // Running end of the previous interval; the first interval must start exactly at
                // the range start.
                DateTime endPreviousEditable = DateBegin; 
                foreach (CalendarTeamRecDef rec in list)
                {
                    // Any gap or overlap with the previous interval breaks the tiling.
                    if (endPreviousEditable.CompareTo(rec.DateBegin) != 0)
                    {
                        isValid = false;
                        break;
                    }
                    // Zero-length or inverted intervals are rejected.
                    if (rec.DateEnd.CompareTo(rec.DateBegin) <= 0)
                    {
                        isValid = false;
                        break;
                    }
                    // No interval may reach past the range end.
                    if (DateEnd.CompareTo(rec.DateEnd) < 0)
                    {
                        isValid = false;
                        break;
                    }
                    if (rec.TeamNr != NOT_EDITABLE_TEAM_NR)
                    {
                        nbEditableTeamNrDefFoundInValidList += 1;
                    }
                    endPreviousEditable = rec.DateEnd;
                }
                // The last interval must end exactly at the range end, which also rejects an empty
                // list and one that stops short.
                if (endPreviousEditable.CompareTo(DateEnd) != 0)
                {
                    isValid = false;
                }
            }
            return isValid;
        }

        /// <summary>
        /// Uses object's reference-based hash.
        /// </summary>
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }

        /// <summary>
        /// A failed cast is caught and leaves the local null, so null or any other type compares as
        /// false. Otherwise equal when both dates and TeamNr match.
        /// </summary>
        public override bool Equals(object obj)
        {
            CalendarTeamRecDef calendarTeamRec = null;
            try
            {
                calendarTeamRec = (CalendarTeamRecDef)obj;
            }
            catch { }

            Boolean isEqual = calendarTeamRec != null;
            if (isEqual)
            {
                isEqual = (DateBegin.Equals(calendarTeamRec.DateBegin) && DateEnd.Equals(calendarTeamRec.DateEnd) && TeamNr.Equals(calendarTeamRec.TeamNr));
            }
            return isEqual;
        }

        /// <summary>
        /// Two null lists are equal, and a single null list is not. Otherwise the counts must match
        /// and elements are compared pairwise in order with Equals, so two empty lists are equal.
        /// </summary>
        internal static Boolean areRecDefListEquals(List<CalendarTeamRecDef> list1, List<CalendarTeamRecDef> list2)
        {
            Boolean isEqual = true;
            if (list1 != null && list2 != null)
            {
                if (list1.Count == list2.Count)
                {
                    for (int i = 0; i < list1.Count; i++)
                    {
                        if (!list1[i].Equals(list2[i]))
                        {
                            isEqual = false;
                            break;
                        }
                    }
                }
                else
                {
                    isEqual = false;
                }
            }
            else
            {
                isEqual = ((list1 == null) && (list2 == null));
            }

            return isEqual;
        }

        /// <summary>
        /// Shifts the intervals in place, so every holder of these same instances sees the change;
        /// a null list is ignored. For example, a shift of one day moves 06:00–14:00 to the same
        /// hours on the next day.
        /// </summary>
        internal static void doShiftTimeInRecDefList(List<CalendarTeamRecDef> list, TimeSpan shiftTimeSpan)
        {
            if (list != null)
            {
                foreach (CalendarTeamRecDef rec in list)
                {
                    rec.DateBegin = rec.DateBegin.Add(shiftTimeSpan);
                    rec.DateEnd = rec.DateEnd.Add(shiftTimeSpan);
                }
            }
        }

        /// <summary>
        /// Unlike doShiftTimeInRecDefList, builds new instances and leaves the input untouched; a
        /// null input gives null and an empty one an empty list.
        /// </summary>
        internal static List<CalendarTeamRecDef> cloneAndShiftRecDefList(List<CalendarTeamRecDef> list, TimeSpan shiftTimeSpan)
        {
            List<CalendarTeamRecDef> newList = null;
            if (list != null)
            {
                newList = new List<CalendarTeamRecDef>();
                foreach (CalendarTeamRecDef rec in list)
                {
                    CalendarTeamRecDef recClone = new CalendarTeamRecDef();
                    recClone.DateBegin = rec.DateBegin.Add(shiftTimeSpan);
                    recClone.DateEnd = rec.DateEnd.Add(shiftTimeSpan);
                    recClone.TeamNr = rec.TeamNr;
                    newList.Add(recClone);
                }
            }
            return newList;
        }


        /// <summary>
        /// Each stored row is a change point: from THEDATE on, team EQUIPE_NR applies. The window
        /// runs from DateBegin for numberDays days, and zero or negative numberDays returns an
        /// empty outer list. The result holds one inner list per day, each covering one day from
        /// that day's DateBegin time.
        /// </summary>
        internal static List<List<CalendarTeamRecDef>> getCalendarTeamRecDefListsSomeDaysFromDB(String groupName, DateTime DateBegin, int numberDays)
        {
            List<List<CalendarTeamRecDef>> listOfLists = new List<List<CalendarTeamRecDef>>();

            if (numberDays > 0)
            {
                DateTime DateEnd = DateBegin.AddDays(numberDays);

                System.Data.DataSet dsBeforeBegin = null;
                System.Data.DataSet dsGreaterThanOrEqualBeginLessThanEnd = null;

                DateTime dateTimeBeforeBegin = DateTime.MinValue;

                DateTime dateTimeFirstGreaterThanOrEqualBeginLessThanEnd = DateTime.MinValue;
                DateTime dateTimeLastGreaterThanOrEqualBeginLessThanEnd = DateTime.MinValue;

                bool found_dateTimeBeforeBegin = false;
                bool found_dateTimeLastGreaterThanOrEqualBeginLessThanEnd = false;
                bool found_dateTimeFirstGreaterThanOrEqualBeginLessThanEnd = false;

                try
                {
                    // The loop below relies on these rows being ascending, so the first and last
                    // rows are the earliest and latest change in the window.
                    dsGreaterThanOrEqualBeginLessThanEnd = Globals.DbManager.GetDataCalendarFromToDate(groupName, DateBegin, DateEnd); // got ordered by DateTime asc
                    // The last change before DateBegin gives the team already in effect when the
                    // window opens.
                    dsBeforeBegin = Globals.DbManager.GetDataCalendarLastBeforeDate(groupName, DateBegin);
                }
                catch
                {
                }
                if (dsBeforeBegin.Tables[0].Rows.Count > 0)
                {
                    dateTimeBeforeBegin = (DateTime)dsBeforeBegin.Tables[0].Rows[0]["THEDATE"];
                    found_dateTimeBeforeBegin = true;
                }
                if (dsGreaterThanOrEqualBeginLessThanEnd.Tables[0].Rows.Count > 0)
                {
                    dateTimeFirstGreaterThanOrEqualBeginLessThanEnd = (DateTime)dsGreaterThanOrEqualBeginLessThanEnd.Tables[0].Rows[0]["THEDATE"];
                    found_dateTimeFirstGreaterThanOrEqualBeginLessThanEnd = true;

                    dateTimeLastGreaterThanOrEqualBeginLessThanEnd = (DateTime)dsGreaterThanOrEqualBeginLessThanEnd.Tables[0].Rows[dsGreaterThanOrEqualBeginLessThanEnd.Tables[0].Rows.Count - 1]["THEDATE"];
                    found_dateTimeLastGreaterThanOrEqualBeginLessThanEnd = true;
                }


                // Both flags are set together, so this branch runs when the window holds at least
                // one change row.
                if (found_dateTimeFirstGreaterThanOrEqualBeginLessThanEnd && found_dateTimeLastGreaterThanOrEqualBeginLessThanEnd)
                {
                    List<CalendarTeamRecDef> calendarTeamRecDefList = new List<CalendarTeamRecDef>();
                    // If the first change comes after DateBegin, the gap before it gets the team
                    // from before the window, or -1 when no earlier change exists. If it is
                    // exactly DateBegin, no lead interval is needed.
                    if (dateTimeFirstGreaterThanOrEqualBeginLessThanEnd.CompareTo(DateBegin) > 0)
                    {
                        CalendarTeamRecDef firstCalendarTeamRecDef = null;
                        // we need to do a first rec with TeamNr: what it was at DATEBEGIN before 
                        firstCalendarTeamRecDef = new CalendarTeamRecDef();
                        firstCalendarTeamRecDef.DateBegin = DateBegin;
                        firstCalendarTeamRecDef.DateEnd = dateTimeFirstGreaterThanOrEqualBeginLessThanEnd;
                        firstCalendarTeamRecDef.TeamNr = NOT_EDITABLE_TEAM_NR;
                        if (dsBeforeBegin.Tables[0].Rows.Count > 0)
                        {
                            firstCalendarTeamRecDef.TeamNr = int.Parse(dsBeforeBegin.Tables[0].Rows[0]["EQUIPE_NR"].ToString());
                        }
                        calendarTeamRecDefList.Add(firstCalendarTeamRecDef);
                    }

                    // dtMin and teamNrMin hold the previous row's time and team, and each new row
                    // closes the previous interval at its own time.
                    DateTime dtMax = DateTime.MinValue, dtMin = DateTime.MinValue;
                    int teamNrMin = NOT_EDITABLE_TEAM_NR;
                    CalendarTeamRecDef theCalendarTeamRecDef = null;


                    // Example: DateBegin 06:00, one day, changes at 08:00 to team 1 and at 16:00
                    // to team 2. This gives 06:00–08:00 with the prior team, 08:00–16:00 with team
                    // 1, and 16:00–06:00 with team 2.
                    foreach (System.Data.DataRow dr in dsGreaterThanOrEqualBeginLessThanEnd.Tables[0].Rows)
                    {
                        dtMax = (DateTime)dr["THEDATE"];
                        if (theCalendarTeamRecDef != null)
                        {
                            theCalendarTeamRecDef.DateBegin = dtMin;
                            theCalendarTeamRecDef.DateEnd = dtMax;
                            theCalendarTeamRecDef.TeamNr = teamNrMin;

                            calendarTeamRecDefList.Add(theCalendarTeamRecDef);
                        }

                        teamNrMin = int.Parse(dr["EQUIPE_NR"].ToString());
                        dtMin = dtMax;
                        theCalendarTeamRecDef = new CalendarTeamRecDef();
                    }
                    // The last change runs until the window end.
                    if (theCalendarTeamRecDef != null)
                    {
                        theCalendarTeamRecDef.DateBegin = dtMin;
                        theCalendarTeamRecDef.DateEnd = DateEnd;
                        theCalendarTeamRecDef.TeamNr = teamNrMin;
                        calendarTeamRecDefList.Add(theCalendarTeamRecDef);
                    }

                    // begin and end track the current day slice, from begin up to one day later.
                    DateTime begin = DateBegin;
                    DateTime end = begin.AddDays(1);

                    List<CalendarTeamRecDef>  theRecDefList = new List<CalendarTeamRecDef>();

                    foreach (CalendarTeamRecDef rec in calendarTeamRecDefList)
                    {
                        // An interval lying wholly inside the current day is kept as is; if it
                        // ends exactly at the day end, that day's list is closed and the slice
                        // moves one day on.
                        if ((rec.DateBegin.CompareTo(begin) >= 0) && (rec.DateEnd.CompareTo(end) <= 0))
                        {
                            theRecDefList.Add(rec);
                            if (rec.DateEnd.CompareTo(end) == 0)
                            {
                                listOfLists.Add(theRecDefList);
                                begin = begin.AddDays(1);
                                end = begin.AddDays(1);
                                theRecDefList = new List<CalendarTeamRecDef>();
                            }
                            continue;
                        }

                        //while rec.DateEnd.CompareTo(end) > 0: after this loop we are surely with a recDef from
                        // the beginning of this while loop, aka originally rec.DateEnd.CompareTo(end) > 0
                        while (rec.DateEnd.CompareTo(end) >= 0)
                        {
                            // Each pass of this loop cuts the interval at the current day end,
                            // closes that day's list and advances one day. It repeats while the
                            // interval still reaches the new day end, so an interval ending
                            // exactly on a later day end closes that day here.
                            CalendarTeamRecDef rec2 = new CalendarTeamRecDef();
                            rec2.TeamNr = rec.TeamNr;
                            // The piece starts at the interval's own begin when that falls within
                            // the current day, and otherwise at the day start.
                            if ((rec.DateBegin.CompareTo(begin) >= 0) && (rec.DateBegin.CompareTo(end) <= 0))
                            {
                                rec2.DateBegin = rec.DateBegin;
                            }
                            else
                            {
                                rec2.DateBegin = begin;
                            }
                            rec2.DateEnd = end;
                            theRecDefList.Add(rec2);
                            listOfLists.Add(theRecDefList);
                            begin = begin.AddDays(1);
                            end = begin.AddDays(1);
                            theRecDefList = new List<CalendarTeamRecDef>();
                        }

                        // The part left after the loop opens the next day's list. Example: with
                        // 06:00 days, 16:00 day 1 to 10:00 day 3 becomes 16:00–06:00, then
                        // 06:00–06:00, then 06:00–10:00 on day 3.
                        if (rec.DateEnd.CompareTo(begin) > 0)
                        {
                            // we are with a CalendarTeamRecDef from "DateEnd" less than " the new begin"
                            // with this part we can get out the while and get a CalendarTeamRecDef list not empty
                            CalendarTeamRecDef rec2 = new CalendarTeamRecDef();
                            rec2.TeamNr = rec.TeamNr;
                            rec2.DateBegin = begin;
                            rec2. DateEnd = rec.DateEnd;

                            theRecDefList.Add(rec2);
                        }
                    }
                }
                else
                {
                    // With no change in the window, every day gets a single interval with the team
                    // from before the window, or -1.
                    DateTime begin = DateBegin;
                    DateTime end = begin.AddDays(1);

                    int teamNrVal = NOT_EDITABLE_TEAM_NR;
                    if (found_dateTimeBeforeBegin && dsBeforeBegin.Tables[0].Rows.Count > 0)
                    {
                        teamNrVal = int.Parse(dsBeforeBegin.Tables[0].Rows[0]["EQUIPE_NR"].ToString());
                    }
                    while (begin.CompareTo(DateEnd) < 0)
                    {
                        CalendarTeamRecDef rec2 = new CalendarTeamRecDef();
                        rec2.DateBegin = begin;
                        // The slice is clipped so it does not pass DateEnd.
                        if (end.CompareTo(DateEnd) <= 0)
                        {
                            rec2.DateEnd = end;
                        }
                        else
                        {
                            rec2.DateEnd = DateEnd;
                        }
                        rec2.TeamNr = teamNrVal;
                        List<CalendarTeamRecDef> theRecDefList = new List<CalendarTeamRecDef>();
                        theRecDefList.Add(rec2);
                        listOfLists.Add(theRecDefList);
                        begin = begin.AddDays(1);
                        end = begin.AddDays(1);
                    }
                }
            }
            return listOfLists;
        }

        /// <summary>
        /// Shared by all callers; when true, getSmallestDateChangePossible moves one day earlier,
        /// allowing changes from the current day's start.
        /// </summary>
        static internal Boolean acceptModifToday = false;
        /// <summary>
        /// Returns the next day start that comes strictly after the local time now. With
        /// dayBeginTime 06:00, at 10:00 this gives tomorrow 06:00 and at 04:00 it gives today
        /// 06:00. Exactly at 06:00, it gives tomorrow.
        /// </summary>
        static internal DateTime getSmallestDateToday(TimeSpan dayBeginTime)
        {
            DateTime dt = DateTime.Now;
            if (dt.TimeOfDay.CompareTo(dayBeginTime) >= 0)
            {
                dt = dt.AddDays(1);
            }
            dt = dt.Date.Add(dayBeginTime);
            return dt;
        }
        /// <summary>
        /// With acceptModifToday set, the 10:00 example above gives today 06:00 instead of tomorrow
        /// 06:00.
        /// </summary>
        static internal DateTime getSmallestDateChangePossible(TimeSpan dayBeginTime)
        {
            DateTime dt = getSmallestDateToday(dayBeginTime);
            if (acceptModifToday)
            {
                dt = dt.AddDays(-1);
            }
            return dt;
        }
        
        /// <summary>
        /// Returns false and sets errMsg when the list is invalid for the range, when the range
        /// lies wholly before the earliest changeable moment, or when a database step fails.
        /// Otherwise the stored change points from the possibly clamped start to aDateEnd are
        /// replaced by those derived from recDefList.
        /// </summary>
        internal static Boolean setCalendarTeamRecDefListsSomeDaysToDB(string groupName, List<CalendarTeamRecDef> recDefList, DateTime aDateBegin, DateTime aDateEnd, TimeSpan dayBeginTime, out String errMsg)
        {
            Boolean ret = false;
            int nbEditableTeamNrDefFoundInValidList;
            errMsg = "";

            if (isValidRecDefList(recDefList, aDateBegin, aDateEnd, out nbEditableTeamNrDefFoundInValidList))
            {
                // DateBeginSet may be moved forward below, and everything before it is then
                // ignored.
                DateTime DateBeginSet = aDateBegin;
                DateTime DateEndSet = aDateEnd;
                ret = true;

                if (!groupName.EndsWith(CALENDAR_TEMPLATE_SUFFIX))
                {
                    DateTime smallestDateChangePossible = getSmallestDateChangePossible(dayBeginTime); // 'tomorrow' or 'today at next change moment' if we can modify today adays
                    if (DateBeginSet.CompareTo(smallestDateChangePossible) < 0)
                    {
                        // A range overlapping the changeable moment is clamped. Example: now 10:00
                        // with day start 06:00 and acceptModifToday false, a range from today
                        // 06:00 becomes one starting tomorrow 06:00.
                        if (DateEndSet.CompareTo(smallestDateChangePossible) > 0)
                        {
                            DateBeginSet = smallestDateChangePossible;
                            ret = true;
                        }
                        else
                        {
                            // if the passed configuration is completely before today so it has to return false;
                            ret = false;
                            errMsg = "Dates for saving are beefore tomorrow.";
                        }
                    }
                    else
                    {
                        ret = true; // idem
                    }
                }

                if (ret)
                {
                    // Only DateBegin and TeamNr of these entries are used; each is a change point
                    // to insert.
                    List<CalendarTeamRecDef> newRecDefList = new List<CalendarTeamRecDef>(); 
                    // Team in effect just before the current point: read from the database at the
                    // first kept interval, then the last inserted team.
                    int team_old = -1;        
                    DateTime dt_time = DateTime.MinValue;
                    Boolean firstTime = true;

                    Boolean mustInsertLast = false;
                    int team_current = -1;
                    for (int i = 0; i < recDefList.Count; i++)
                    {
                        CalendarTeamRecDef calendarTeamRec = recDefList[i];
                        // An interval straddling DateBeginSet is replaced by a copy starting at
                        // DateBeginSet, so the caller's list is not modified.
                        if (calendarTeamRec.DateBegin.CompareTo(DateBeginSet) < 0 && calendarTeamRec.DateEnd.CompareTo(DateBeginSet) > 0)
                        {
                            calendarTeamRec = new CalendarTeamRecDef();
                            calendarTeamRec.TeamNr = recDefList[i].TeamNr;
                            calendarTeamRec.DateBegin = DateBeginSet;
                            calendarTeamRec.DateEnd = recDefList[i].DateEnd;
                        }
                        // Intervals ending at or before DateBeginSet fail this test and are
                        // dropped.
                        if (calendarTeamRec.DateBegin.CompareTo(DateBeginSet) >= 0)
                        {
                            // Only the input list's last element sets this.
                            mustInsertLast = (i == (recDefList.Count - 1));
                            team_current = calendarTeamRec.TeamNr;
                            if (team_current < 0)  // == CalendarTeamRecDef.NOT_EDITABLE_TEAM_NR)
                            {
                                if (groupName.Equals(CALENDAR_ALL_NAME, StringComparison.CurrentCultureIgnoreCase))
                                {
                                    team_current = 0;
                                }
                            }
                            // The first kept interval reads the stored team before it, so a change
                            // point repeating that team can be left out.
                            if (firstTime)
                            {
                                System.Data.DataSet dataSet = Globals.DbManager.GetDataCalendarLastBeforeDate(groupName, calendarTeamRec.DateBegin);
                                if (dataSet != null && dataSet.Tables[0].Rows.Count > 0)
                                {
                                    team_old = int.Parse(dataSet.Tables[0].Rows[0]["EQUIPE_NR"].ToString());
                                }
                                else
                                {
                                    team_old = -1;
                                }
                                firstTime = false;
                            }
                            // A non-final point repeating the previous team is dropped unless it
                            // falls exactly on dayBeginTime; day-start points are kept even when
                            // the team is unchanged.
                            if (team_current == team_old && !mustInsertLast)
                            {
                                TimeSpan tsMidnight = calendarTeamRec.DateBegin.TimeOfDay;
                                if (!tsMidnight.Equals(dayBeginTime))
                                {
                                    continue;
                                }
                            }
                            Boolean skipThisOne = false;
                            if (mustInsertLast)
                            {
                                // the last one is kept only if it different from the previous,
                                // except if the previous one was a dayBeginTime (because of the EQUIPE_BEGIN_WORKDAY enables the use of the previous DB team on the day of the passed one)
                                if (newRecDefList.Count > 0 && newRecDefList[newRecDefList.Count - 1].TeamNr == calendarTeamRec.TeamNr )
                                {
                                    // Example: last added point 06:00 team 3 and a final interval
                                    // at 14:00 team 3 differ by 8 hours, at most one day, so the
                                    // final one is skipped.
                                    TimeSpan tsLastInsertedBeginTime = calendarTeamRec.DateBegin.TimeOfDay;
                                    if (!tsLastInsertedBeginTime.Equals(dayBeginTime))
                                    {
                                        TimeSpan tsDiffPreviousL = calendarTeamRec.DateBegin - newRecDefList[newRecDefList.Count - 1].DateBegin;
                                        if (tsDiffPreviousL <= new TimeSpan (1, 0, 0, 0) )
                                        {
                                            skipThisOne = true;
                                        }
                                    }
                                }
                            }
                            if (!skipThisOne)
                            {
                                CalendarTeamRecDef recDefSet = new CalendarTeamRecDef();
                                recDefSet.DateBegin = calendarTeamRec.DateBegin;
                                recDefSet.TeamNr = team_current;
                                // team_old follows the last inserted team so the next repeat check
                                // compares against it.
                                team_old = recDefSet.TeamNr;
                                newRecDefList.Add(recDefSet);
                                dt_time = recDefSet.DateBegin;
                            }
                        }
                    }

                    bool foundDateChange = false;
                    DateTime aDateTime = DateTime.MinValue;
                    System.Data.DataSet dataSetCalendarBefore = null;
                    // Looks for the first stored change at or after the range end, read before the
                    // range is deleted.
                    dataSetCalendarBefore = Globals.DbManager.GetDataCalendarFirstAtOrAfterDate(groupName, DateEndSet);
                    // Requires exactly one row.
                    if (dataSetCalendarBefore != null && dataSetCalendarBefore.Tables.Count > 0 && dataSetCalendarBefore.Tables[0].Rows.Count == 1)
                    {
                        aDateTime = (DateTime)dataSetCalendarBefore.Tables[0].Rows[0]["THEDATE"];
                        int.Parse(dataSetCalendarBefore.Tables[0].Rows[0]["EQUIPE_NR"].ToString());
                        foundDateChange = true;
                    }
                    if (foundDateChange)
                    {
                        // When the next stored change is not exactly at DateEndSet, a point at
                        // DateEndSet restores the team stored just before it, so time after the
                        // range keeps its team. value_at_end stays -1 if that lookup does not
                        // return exactly one row. A change exactly at DateEndSet already marks the
                        // end.
                        if (aDateTime.CompareTo(DateEndSet) != 0)
                        {
                            int value_at_end = -1;
                            dataSetCalendarBefore = null;
                            dataSetCalendarBefore = Globals.DbManager.GetDataCalendarLastBeforeDate(groupName, DateEndSet);
                            if (dataSetCalendarBefore != null && dataSetCalendarBefore.Tables.Count > 0 && dataSetCalendarBefore.Tables[0].Rows.Count == 1)
                            {
                                value_at_end = int.Parse(dataSetCalendarBefore.Tables[0].Rows[0]["EQUIPE_NR"].ToString());
                            }
                            CalendarTeamRecDef recDefEnd = new CalendarTeamRecDef();
                            recDefEnd.DateBegin = DateEndSet;
                            recDefEnd.TeamNr = value_at_end;
                            newRecDefList.Add(recDefEnd);
                            dt_time = recDefEnd.DateBegin;
                        }
                    }
                    else
                    {
                        // Nothing is stored after the range, so the end point carries the
                        // non-editable marker.
                        CalendarTeamRecDef recDefEnd = new CalendarTeamRecDef();
                        recDefEnd.DateBegin = DateEndSet;
                        recDefEnd.TeamNr = NOT_EDITABLE_TEAM_NR; 
                        newRecDefList.Add(recDefEnd);
                        dt_time = recDefEnd.DateBegin;
                    }

                    try
                    {
                        // The current server's StrId is parsed as the id of the person modifying;
                        // a parse failure lands in the catch.
                        int idEmployeWhoModifies = int.Parse(Globals.CurrentServer.StrId);
                        // The range is deleted first, then each point is inserted in list order;
                        // the loop stops at the first failed insert and the method returns false.
                        if (Globals.DbManager.DeleteDataCalendarFromToDate(groupName, DateBeginSet, DateEndSet, idEmployeWhoModifies))
                        {
                            foreach (CalendarTeamRecDef rec in newRecDefList)
                            {
                                if (!Globals.DbManager.insertDataCalendarOneTeamBegin(groupName, rec.DateBegin, rec.TeamNr, idEmployeWhoModifies))
                                {
                                    errMsg += "CalendarTeamRecDef.setCalendarTeamRecDefListsSomeDaysToDB problem by Globals.DbManager.insertDataCalendarOneTeamBegin";
                                    ret = false;
                                    break;
                                }
                            }
                        }
                        else
                        {
                            errMsg += "CalendarTeamRecDef.setCalendarTeamRecDefListsSomeDaysToDB problem by Globals.DbManager.DeleteDataCalendarFromToDate";
                            ret = false;
                        }
                    }
                    catch (Exception ex)
                    {
                        ret = false;
                        errMsg += "CalendarTeamRecDef.setCalendarTeamRecDefListsSomeDaysToDB problem by catch: " + ex.Message;
                    }
                }
                
            }
            else
            {
                // ret is still false here.
                errMsg = "CalendarTeamRecDef.setCalendarTeamRecDefListsSomeDaysToDB error: the passed recDefList is not valid.";
            }

            return ret;
        }
    }
}
