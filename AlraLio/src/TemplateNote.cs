/*
 * Pairs the label lines of a template file with the content lines of a stored note, one content
 * line per label. The template is split on CRLF and forced to exactly MAX_LABELS + 1 labels. The
 * stored content is split on LF and fitted to the same count, with any overflow folded into the
 * last slot. Build loads the template for a type key code. For a new note, any label named like a
 * date is prefilled with the current date and time.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;

namespace AlraLio
{
    /// <summary>
    /// Représente un mémo ou une lettre avec leurs intitulés
    /// </summary>
    public class TemplateNote
    {
        internal static readonly string NEW_LINE = "\r\n";
        internal static readonly string RETURN = "\n";
        internal static readonly int MAX_LABELS = 9;
        /// <summary>
        /// Index of the last of the MAX_LABELS + 1 slots, which is the slot that receives
        /// overflowing content lines.
        /// </summary>
        internal static readonly int IDX_NOTICE = MAX_LABELS;

        private readonly string[] labelLines;
        private readonly string[] contentLines;
        private readonly bool newNote;

        /// <summary>
        /// Matched against the whole label, ignoring case, so a label such as "Date:" does not
        /// match.
        /// </summary>
        private readonly static string[] PATTERN_LABEL_FOR_DATE = {"date","datum","date","data"};

        /// <summary>
        /// Create the template note with the content of file and the content from database.
        /// </summary>
        /// <param name="templateContent"></param>
        /// <param name="content">note content from Database</param>
        /// <param name="newNote">Initialize date field with this actual date and time</param>
        public TemplateNote(string templateContent, string content, bool newNote)
        {            
            this.newNote = newNote;
            string[] newLineSeparator = { NEW_LINE };
            string[] returnSeparator  = { RETURN };

            List<string> templateList      = ReadString(templateContent, newLineSeparator);
            List<string> labelLinesTemp    = Normalize(templateList);

            // Normalize pads to at least ten labels and this loop drops any past index 9, so
            // labelLines always has exactly ten entries.
            for (int i = labelLinesTemp.Count - 1; i >= MAX_LABELS+1; i--)
            {
                labelLinesTemp.RemoveAt(i);
            }

            labelLines = labelLinesTemp.ToArray();

            List<string> contentList     = ReadString(content, returnSeparator);
            List<string> contentLinesTemp = NormalizeContent(contentList, labelLines.Length);
            contentLines = contentLinesTemp.ToArray();

            if (newNote)
            {
                DateTime today         = DateTime.Now;
                // Day.month.year followed by hours, minutes and seconds on a 24-hour clock.
                string   dateFormatted = string.Format("{0} {1}", string.Format("{0:dd.MM.yyyy}", today), string.Format("{0:HH:mm:ss}", today));

                for (int i = 0; i < labelLines.Length; i++)
                {
                    if (IsPatternForLabel(labelLines[i], PATTERN_LABEL_FOR_DATE))
                    {
                        contentLines[i] = dateFormatted;
                    }
                }
            }            
        }


        /// <summary>
        /// Check value if match pattern 
        /// </summary>
        /// <param name="value">value to search</param>
        /// <param name="patterns">patterns to compare</param>
        /// <returns>true value matches otherwise false.</returns>
        private bool IsPatternForLabel(string value, string[] patterns)
        {
            bool result = false;
            if (value != null && patterns != null)
            {
                for (int i = 0; i < patterns.Length; i++)
                {
                    if (value.Equals(patterns[i], StringComparison.InvariantCultureIgnoreCase))
                    {
                        result = true;
                        break;
                    }
                }
            }
            return result;
        }

        private List<string> ReadString(string value, string[] separators)
        {
            // Null yields an empty list, which Normalize then pads to ten empty strings.
            if (value == null) {
                return new List<string>();
            }

            return new List<string>(value.Split(separators, StringSplitOptions.None));
        }

        private List<string> Normalize(List<string> list)
        {
            List<string> newList = new List<string>(list);
            // Negative when the list already has more than MAX_LABELS + 1 items, and then nothing
            // is added; a 3-item list gains 7 empty strings.
            int minSize = (MAX_LABELS + 1) - newList.Count;
            
            for (int i = 1; i <= minSize; i++)
            {
                newList.Add(string.Empty);
            }

            return newList;
        }

        private List<string> NormalizeContent(List<string> contentList, int countLabel)
        {
            List<string> newContentList = Normalize(contentList);

            int size                    = newContentList.Count;
            List<string> resultList     = new List<string>(countLabel);
            
            // With exactly countLabel lines the content is used as is.
            if (size <= countLabel)
            {
                resultList.AddRange(newContentList);

                for (int i = (countLabel - size); i > 0; i--)
                {
                    resultList.Add(string.Empty);
                }
            }
            else
            {
                if (countLabel >= 1)
                {
                    string[] firstPart = new string[countLabel - 1];
                    Array.Copy(newContentList.ToArray(), firstPart, countLabel - 1);
                    resultList.AddRange(firstPart);

                    // concat rest of newContentList, this lost trailing line feed.
                    StringBuilder lastSize = new StringBuilder();

                    for (int i = countLabel - 1; i < size; i++)
                    {
                        lastSize.AppendLine(newContentList[i]);
                    }

                    resultList.Add(lastSize.ToString());
                }
                else
                {
                    StringBuilder lastSize = new StringBuilder();

                    for (int i = 0; i < size; i++)
                    {
                        lastSize.AppendLine(newContentList[i]);
                    }

                    resultList.Add(lastSize.ToString());
                }
            }

            return resultList;
        }
         
        /// <summary>
        /// Returns the labels.
        /// </summary>
        /// <returns></returns>
        public List<string> GetLabelLines()
        {
            // Returns a copy, so callers cannot change the stored labels.
            return new List<string>(labelLines);
        }

        /// <summary>
        /// Returns the contents.
        /// </summary>
        /// <returns></returns>
        public List<string> GetContentLines()
        {
            return new List<string>(this.contentLines);
        }

        public static TemplateNote Build(string content, string typeKeyCode, Etat etat)
        {
            string pathTemplate = CtlNoteTypeList.GetTemplateFilePath(Globals.DocumentsPath, typeKeyCode);

            string contentTemplate = null;
            try
            {
                // Récupération du fichier de définition du document
                contentTemplate = File.ReadAllText(pathTemplate, Encoding.Default);
            }
            catch (Exception e)
            {
                // A missing or unreadable template is logged and leaves contentTemplate null, so
                // Build returns null.
                Globals.LogSystem.WriteLog("Cannot access to file :: " + pathTemplate + " Error :: " + e.Message, true);
            }

            if (contentTemplate == null) { return null; }
            // Only Etat.nouv counts as a new note and triggers the date prefill.
            return new TemplateNote(contentTemplate, content, (etat == Etat.nouv));
        }
    }
}
