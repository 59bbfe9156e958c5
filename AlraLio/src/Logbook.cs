/*
 * Keeps an ordered list of logbook entries and serialises it to and from an XML string with a
 * Logbook root. Each entry writes its timestamp, its CalendarTeam element, the user and its text,
 * with line breaks stored as empty br elements between text runs. Reading uses nested pull loops
 * on one shared XmlReader. Logbook.XmlRead hands the reader to LogbookEntry.XmlRead at each
 * entry's start tag, and that method passes it on to CalendarTeam.XmlRead. Each one returns only
 * after consuming its own end tag, so the outer loop resumes right after it.
 */
using IWshRuntimeLibrary;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;

namespace AlraLio
{
    /// <summary>
    /// Stores the logbook CN
    /// </summary>
    public class Logbook
    {
        private List<LogbookEntry> logbookEntryList = new List<LogbookEntry>();

        public LogbookEntry[] Entries
        {
            // Returns a new array, so changing its slots does not change the list, though the
            // entry objects are shared.
            get { return logbookEntryList.ToArray(); }
        }

        /// <summary>
        /// Add a logbook entry
        /// </summary>
        /// <param name="entry">the entry to add</param>
        public void AddLogbookEntry(LogbookEntry entry)
        {
            logbookEntryList.Add(entry);
        }

        /// <summary>
        /// Replaces the last entry, or adds the entry when the list is empty, so afterwards the
        /// list ends with the given entry.
        /// </summary>
        public void UpdateLogbookEntry(LogbookEntry entry) 
        {
            int count = logbookEntryList.Count;

            if (count == 0)
            {
                logbookEntryList.Add(entry);
            }
            else
            {

                logbookEntryList[count - 1] = entry;
            }
        }

        /**
         * Write the {@code LogbookEntry}'s list from this instance to {@code System.IO.StringWriter} in xml format.
         * 
         * @return the {@code string} converted by the {@code System.IO.StringWriter}.
         */
        public string XmlWrite()
        {
            StringBuilder stringBuilder = new StringBuilder(4096);

            // The writer is disposed before the builder is read, so that everything it buffered
            // has been flushed into the builder.
            using (XmlWriter xmlWriter = XmlWriter.Create(stringBuilder))
            {
                xmlWriter.WriteStartDocument();
                xmlWriter.WriteStartElement("Logbook");
                foreach (LogbookEntry logbookEntry in logbookEntryList)
                {
                    logbookEntry.XmlWrite(xmlWriter);
                }
                xmlWriter.WriteEndElement();
                xmlWriter.WriteEndDocument();
            }

            return stringBuilder.ToString();
        }

        /**
         * Read the {@code LogbookEntry}'s list from the logbook content in xml format stored on database and store all entry into this logbook instance.
         * <br/>
         * The {@code LogbookEntry}'s list of this instance is cleared.
         * 
         * @param xmlText an {@code string} containing the logbook content to read.
         * 
         * @see #XmlWrite()
         * @see LogbookEntry#XmlRead(System.Xml.XmlReader)
         */
        public void XmlRead(string xmlText)
        {
            // Old entries are dropped first, so null or empty text leaves an empty logbook.
            logbookEntryList.Clear();

            if (!String.IsNullOrEmpty(xmlText))
            {
                using (StringReader stringReader = new StringReader(xmlText))
                {
                    using (XmlReader xmlReader = XmlReader.Create(stringReader))
                    {
                        Stack<string> stack   = new Stack<string>();
                        List<string>  content = new List<string>();

                        while (xmlReader.Read())
                        {
                            string xmlString = string.Empty;

                            switch (xmlReader.NodeType)
                            {
                                case XmlNodeType.Element:
                                    xmlString = xmlReader.Name;
                                    // LogbookEntry elements are not pushed, because the entry's
                                    // own loop consumes through their end tag and no matching
                                    // EndElement reaches this loop.
                                    if (xmlString.Equals("LogbookEntry"))
                                    {
                                        LogbookEntry currentLogbookEntry = new LogbookEntry();
                                        currentLogbookEntry.XmlRead(xmlReader);
                                        logbookEntryList.Add(currentLogbookEntry);
                                    }
                                    else if (!xmlReader.IsEmptyElement)
                                    {
                                        stack.Push(xmlString);
                                    }
                                    break;
                                case XmlNodeType.EndElement:
                                    xmlString = stack.Pop();
                                    break;
                                case XmlNodeType.Text:
                                    if (content.Count == 0)
                                    {
                                        content.Add(xmlReader.Value);
                                    } else {
                                        content[content.Count - 1] += xmlReader.Value;
                                    }
                                    break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Classe représentant une ligne du LogBook
        /// </summary>
        public class LogbookEntry
        {
            /// <summary>
            /// Line separator inside Content: GetLines splits on it, and AddLine and XmlRead join
            /// with it.
            /// </summary>
            private readonly char NEW_LINE = '\n';

            /// <summary>
            /// Classe représentant une ligne du Logbook
            /// </summary>
            public LogbookEntry()
            {
                this.Content     = "";
            }

            /// <summary>
            /// Copies field by field; TeamData is a reference, so both entries then share the same
            /// CalendarTeam instance.
            /// </summary>
            public LogbookEntry(LogbookEntry entry)
            {
                this.Content     = entry.Content;
                this.TeamData    = entry.TeamData;
                this.Timestamp   = entry.Timestamp;
                this.User        = entry.User;
            }

            public string Content { get; set; }
            public CalendarTeam TeamData { get; set; }
            public DateTime Timestamp { get; set; }
            public string User { get; set; }

            /// <summary>
            /// Null content gives no lines, while empty content gives one empty line.
            /// </summary>
            public string[] GetLines()
            {
                if (Content == null)
                {
                    return new string[0];
                }

                return Content.Split(new char[] { NEW_LINE });
            }

            /// <summary>
            /// The first line replaces null or empty content instead of getting a separator in
            /// front: AddLine("a") then AddLine("b") gives "a\nb".
            /// </summary>
            public void AddLine(string line)
            {
                if (string.IsNullOrEmpty(this.Content))
                {
                    this.Content = line;
                }
                else
                {
                    this.Content= this.Content + NEW_LINE + line;
                }
            }

            /**
             * Write the {@code LogbookEntry} from this instance to {@code System.Xml.XmlWriter}.
             * 
             * @param xmlWriter the {@code System.Xml.XmlWriter} used to write content.
             * 
             * @see Logbook#XmlWrite()
             */
            public void XmlWrite(XmlWriter xmlWriter)
            {
                xmlWriter.WriteStartElement("LogbookEntry");

                // Written with the "s" pattern, in whole seconds, which is the form XmlRead
                // parses.
                xmlWriter.WriteElementString("Timestamp", Timestamp.ToString("s", System.Globalization.CultureInfo.InvariantCulture));

                // TeamData must be set before writing, because its XmlWrite is called directly.
                TeamData.XmlWrite(xmlWriter);

                xmlWriter.WriteElementString("User", User);

                xmlWriter.WriteStartElement("Content");

                string[] lines = GetLines();
                // Lines become text runs separated by empty br elements, so "a\nb" is written as
                // <Content>a<br />b</Content>; WriteValue escapes markup characters in each line.
                if (lines.Count() >= 1)
                {
                    xmlWriter.WriteValue(lines[0]);
                    for (int i = 1; i < lines.Count(); i++)
                    {
                        xmlWriter.WriteStartElement("br");
                        xmlWriter.WriteEndElement();
                        xmlWriter.WriteValue(lines[i]);
                    }
                }

                xmlWriter.WriteEndElement();

                xmlWriter.WriteEndElement();
            }

            /// <summary>
            /// Reads one entry, starting just after its LogbookEntry start tag and ending on its
            /// end tag, whose name seeds the stack. Text inside Content is gathered as one item per
            /// line, and the Content end tag joins the items with '\n'.
            /// </summary>
            public void XmlRead(XmlReader xmlReader)
            {
                Stack<string> stack   = new Stack<string>();
                List<string>  content = new List<string>();

                stack.Push("LogbookEntry");

                bool endLoop = false;

                while (!endLoop && xmlReader.Read())
                {
                    string xmlString = string.Empty;

                    switch (xmlReader.NodeType)
                    {
                        case XmlNodeType.Element:
                            xmlString = xmlReader.Name;

                            // An empty br starts a new line item, and the break skips the clear
                            // below so earlier lines are kept. Trace for a<br/>b: "a" gives ["a"],
                            // br gives ["a",""], then "b" is appended to the last item, giving
                            // ["a","b"], which is joined as "a\nb".
                            if (xmlString.Equals("br") && xmlReader.IsEmptyElement)
                            {
                                content.Add("");
                                break;
                            }
                            else if (xmlString.Equals("CalendarTeam"))
                            {
                                TeamData = new CalendarTeam();
                                TeamData.XmlRead(xmlReader);
                                break;
                            }
                            else
                            {
                                if (!xmlReader.IsEmptyElement)
                                {
                                    stack.Push(xmlString);
                                }
                            }

                            content.Clear();
                            break;

                        case XmlNodeType.EndElement:
                            xmlString = stack.Pop();

                            if (xmlString.Equals("LogbookEntry"))
                            {
                                endLoop = true;
                            }
                            else if (xmlString.Equals("Timestamp"))
                            {
                                // A timestamp with no text defaults to the current time, while one
                                // that fails to parse is logged and set to DateTime.MinValue.
                                if (content.Count == 0)
                                {
                                    Timestamp = DateTime.Now;
                                }
                                else
                                {
                                    try
                                    {
                                        Timestamp = DateTime.ParseExact(content[0], "s", System.Globalization.CultureInfo.InvariantCulture);
                                    }
                                    catch (Exception ex)
                                    {
                                        string error = (ex.InnerException == null) ? ex.Message : ex.InnerException.Message;
                                        Globals.LogSystem.WriteLog(string.Format("[Logbook.XmlRead] Cannot parse the date : {0}. Message error is {1}.", content[0], error), true);
                                        Timestamp = DateTime.MinValue;
                                    }
                                }
                            }
                            else if (xmlString.Equals("User"))
                            {
                                if (content.Count == 0)
                                {
                                    User = "";
                                }
                                else
                                {
                                    User = content[0];
                                }
                            }
                            else if (xmlString.Equals("Content"))
                            {
                                if (content.Count == 0)
                                {
                                    Content = "";
                                }
                                else
                                {
                                    Content = string.Join(NEW_LINE.ToString(), content.ToArray());
                                }
                            }
                            break;

                        case XmlNodeType.Text:
                            // Text extends the last item, which is the current line after a br, or
                            // the single value of an ordinary element.
                            if (content.Count == 0)
                            {
                                content.Add(xmlReader.Value);
                            } else {
                                content[content.Count - 1] += xmlReader.Value;
                            }
                            break;
                    }
                }
            }
        }
    }
}
