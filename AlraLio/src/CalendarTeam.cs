/*
 * Holds a team number, a group name and a date range, and converts them to and from a CalendarTeam
 * XML element whose dates use the sortable "s" pattern (whole seconds, no fraction). XmlWrite
 * emits the four child elements. XmlRead expects the reader to be just past the CalendarTeam start
 * tag and reads until the matching end tag, so a caller can hand over its reader mid-document and
 * carry on after it. Equals and GetHashCode use the same four fields.
 */
using System;
using System.Collections.Generic;
using System.Xml;

namespace AlraLio
{
    public class CalendarTeam
    {
        private int teamNr;
        private string groupName;

        /// <summary>
        /// Stands for every team: number -1, group "ALL" and the widest date range. MaxValue is cut
        /// to whole seconds so that it survives being written with "s" and parsed back, and a
        /// round-tripped default still compares equal.
        /// </summary>
        public CalendarTeam()
        {
            teamNr = -1;
            groupName = "ALL";
            FromDate = GetDateTimeWithoutMilliSecond(DateTime.MinValue);
            ToDate = GetDateTimeWithoutMilliSecond(DateTime.MaxValue);
        }

        /// <summary>
        /// Only number and group are set here, so FromDate and ToDate keep the default DateTime
        /// value, which is DateTime.MinValue.
        /// </summary>
        public CalendarTeam(int teamNr, string groupName)
        {
            this.teamNr = teamNr;
            this.groupName = groupName;
        }

        public int TeamNr
        {
            get { return teamNr; }
        }

        public string GroupName
        {
            get { return groupName; }
        }

        public DateTime FromDate { get; set; }
        public DateTime ToDate { get; set; }

        public void XmlWrite(XmlWriter xmlWriter)
        {
            xmlWriter.WriteStartElement("CalendarTeam");

            xmlWriter.WriteElementString("TeamNr", teamNr.ToString(System.Globalization.CultureInfo.InvariantCulture));
            xmlWriter.WriteElementString("GroupName", groupName);

            xmlWriter.WriteElementString("FromDate", FromDate.ToString("s", System.Globalization.CultureInfo.InvariantCulture));
            xmlWriter.WriteElementString("ToDate", ToDate.ToString("s", System.Globalization.CultureInfo.InvariantCulture));
            xmlWriter.WriteEndElement();
        }

        /// <summary>
        /// Pairs each end tag with the name pushed at its start tag. The stack is seeded with
        /// "CalendarTeam" because the reader already sits past that start tag; its end tag pops the
        /// seed and stops the loop. Example: &lt;TeamNr&gt;12&lt;/TeamNr&gt; pushes TeamNr and
        /// clears content, the text node stores "12", and the end tag pops TeamNr and parses 12.
        /// </summary>
        public void XmlRead(XmlReader xmlReader)
        {
            Stack<string> stack = new Stack<string>();
            stack.Push("CalendarTeam");

            List<string> content = new List<string>();

            bool endLoop = false;

            while (!endLoop && xmlReader.Read())
            {
                string xmlString = string.Empty;

                switch (xmlReader.NodeType)
                {
                    case XmlNodeType.Element:
                        xmlString = xmlReader.Name;
                        // Self-closing elements produce no EndElement node, so they are not
                        // pushed, and a field written that way keeps its current value.
                        if (!xmlReader.IsEmptyElement)
                        {
                            stack.Push(xmlString);
                        }
                        // Text gathered for an earlier element must not leak into this one.
                        content.Clear();
                        break;

                    case XmlNodeType.EndElement:
                        xmlString = stack.Pop();

                        if (xmlString.Equals("CalendarTeam"))
                        {
                            endLoop = true;
                        }
                        else if (xmlString.Equals("TeamNr"))
                        {
                            // No text resets the number to -1, the parameterless default; text
                            // that fails to parse is logged and also gives -1.
                            if (content.Count == 0)
                            {
                                teamNr = -1;
                            }
                            else
                            {
                                try
                                {
                                    teamNr = Convert.ToInt32(content[0], System.Globalization.CultureInfo.InvariantCulture);
                                }
                                catch (Exception ex)
                                {
                                    string error = (ex.InnerException == null) ? ex.Message : ex.InnerException.Message;
                                    Globals.LogSystem.WriteLog(string.Format("[CalendarTeam.XmlRead] Cannot parse the team Nr : {0}. Message error is {1}.", content[0], error), true);
                                    teamNr = -1;
                                }
                            }
                        }
                        else if (xmlString.Equals("GroupName"))
                        {
                            if (content.Count == 0)
                            {
                                groupName = "ALL";
                            }
                            else
                            {
                                groupName = content[0];
                            }
                        }
                        else if (xmlString.Equals("FromDate"))
                        {
                            // No text gives MinValue; text that does not match the "s" pattern
                            // exactly, such as one with fractional seconds, is logged and also
                            // gives MinValue.
                            if (content.Count == 0)
                            {
                                FromDate = DateTime.MinValue;
                            }
                            else
                            {
                                try
                                {
                                    FromDate = DateTime.ParseExact(content[0], "s", System.Globalization.CultureInfo.InvariantCulture);
                                }
                                catch (Exception ex)
                                {
                                    string error = (ex.InnerException == null) ? ex.Message : ex.InnerException.Message;
                                    Globals.LogSystem.WriteLog(string.Format("[CalendarTeam.XmlRead] Cannot parse the from date : {0}. Message error is {1}.", content[0], error), true);
                                    FromDate = DateTime.MinValue;
                                }
                            }
                        }
                        else if (xmlString.Equals("ToDate"))
                        {
                            // An empty ToDate becomes DateTime.MaxValue itself, with its
                            // sub-second ticks, not the whole-second value the constructor sets.
                            if (content.Count == 0)
                            {
                                ToDate = DateTime.MaxValue;
                            }
                            else
                            {
                                try
                                {
                                    ToDate = DateTime.ParseExact(content[0], "s", System.Globalization.CultureInfo.InvariantCulture);
                                }
                                catch (Exception ex)
                                {
                                    string error = (ex.InnerException == null) ? ex.Message : ex.InnerException.Message;
                                    Globals.LogSystem.WriteLog(string.Format("[CalendarTeam.XmlRead] Cannot parse the to date : {0}. Message error is {1}.", content[0], error), true);
                                    ToDate = DateTime.MaxValue;
                                }
                            }
                        }
                        break;

                    case XmlNodeType.Text:
                        // Consecutive text nodes inside one element are joined, so content[0]
                        // holds all of its text.
                        if (content.Count == 0)
                        {
                            content.Add(xmlReader.Value);
                        }
                        else
                        {
                            content[content.Count - 1] += xmlReader.Value;
                        }
                        break;
                }
            }
        }

        public override bool Equals(object other)
        {
            if (other == null)
            {
                return false;
            }
            CalendarTeam otherTeam = other as CalendarTeam;
            if (otherTeam == null)
            {
                return false;
            }
            return TeamNr == otherTeam.TeamNr &&
                IsEquals(GroupName, otherTeam.GroupName) &&
                IsEquals(FromDate, otherTeam.FromDate) &&
                IsEquals(ToDate, otherTeam.ToDate);
        }

        /// <summary>
        /// Two nulls match; otherwise Equals is called on whichever argument is non-null, so one
        /// null side yields false instead of throwing.
        /// </summary>
        private bool IsEquals(object obj1, object obj2)
        {
            if (obj1 == null && obj2 == null) { return true; }
            if (obj2 != null) { return obj2.Equals(obj1); }
            return obj1.Equals(obj2);
        }

        public override int GetHashCode()
        {
            // Folds in the same four fields Equals compares, multiplying by 31 before each
            // addition, so equal instances get equal hashes.
            int hash = teamNr;
            hash = hash * 31 + (GroupName == null ? 0 : GroupName.GetHashCode());
            hash = hash * 31 + FromDate.GetHashCode();
            hash = hash * 31 + ToDate.GetHashCode();
            return hash;
        }

        private static DateTime GetDateTimeWithoutMilliSecond(DateTime dt)
        {
            // Rebuilds the value down to seconds, dropping milliseconds and finer ticks; the Kind
            // is not carried over.
            return new DateTime(dt.Year, dt.Month, dt.Day, dt.Hour, dt.Minute, dt.Second);
        }
    }
}
