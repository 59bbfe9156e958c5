/*
 * Shows a note made of "label: value" lines in a dialog and lets the user edit it. On load it
 * hides the controls the chosen NoteMode does not use, sets translated captions, parses the
 * template file into a list of rows, and fills one label and text box per row. Values come from
 * NoteText, or from the template itself when NoteText is empty, with the current time as the
 * default date. Save and Cancel rebuild the lines from the controls and compare them with the
 * loaded lines, so a note is handed back through NoteText only when its text differs.
 * Single-character boxes are checked against choice lists parsed from their labels.
 */
using syreTix;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace AlraLio
{
    public partial class FormNotes : Form
    {
        /// <summary>
        /// 1 selects the layout of six value rows, a bold data header and eight single-character
        /// rows; the else branches treat any other value as the nine-value-row layout.
        /// </summary>
        public int NoteMode { get; set; }
        /// <summary>
        /// Goes into the window title and is the default value of an identification row that has no
        /// value of its own.
        /// </summary>
        public string IsoFileName { get; set; }
        /// <summary>
        /// Lines of an existing note on input; null or empty means a new note started from the
        /// template. On Save it is replaced by the rebuilt lines when they differ.
        /// </summary>
        public string[] NoteText { get; set; }
        /// <summary>
        /// Read twice on load: once by ReadFormatFile for the row format, and once by ReadFile as
        /// the starting text of a new note.
        /// </summary>
        public string TemplateFilePath { get; set; }
        public string TlsFilePath { get; set; }

        /// <summary>
        /// Lines as loaded, either a copy of NoteText or the template lines; Save and Cancel use it
        /// as the baseline to tell whether anything changed.
        /// </summary>
        private string[] notesLines;
        /// <summary>
        /// Set to 1 by the legacy reader when a blank line precedes the data header, so
        /// ExtractUserDatas writes that blank line back and the layout survives a round trip.
        /// </summary>
        private int decalage1;
        /// <summary>
        /// Same as decalage1, for a blank line before the notice header.
        /// </summary>
        private int decalage2;

        /// <summary>
        /// One choice array per data row, in the order the rows were read; entry 0 belongs to
        /// TxtCharacter8, entry 7 to TxtCharacter15.
        /// </summary>
        private List<string[]> allowedCharactersArray = new List<string[]>();
        /// <summary>
        /// Holds the FormatLine objects built by ReadFormatFile; because the list is typed as
        /// Object, the foreach in FillAffichageMode casts each item.
        /// </summary>
        private List<Object> formatLineList = new List<Object>();

        public FormNotes()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Hides the controls that the current layout does not use before any row is filled.
        /// </summary>
        private void SetAffichageMode()
        {
            if (NoteMode == 1)
            {
                // The seventh label acts as the data header in this layout, so it is made bold.
                LblLabel7.Font = new System.Drawing.Font(LblLabel7.Font.FontFamily.Name, LblLabel7.Font.Size, System.Drawing.FontStyle.Bold);

                BtnTls.Visible = false;

                // In this layout rows 8 and 9 use the character boxes, which sit on the same spots
                // as TxtValue8 and TxtValue9, so those value boxes must be hidden.
                TxtValue7.Visible = false;
                TxtValue8.Visible = false;
                TxtValue9.Visible = false;
            }
            else     // NoteMode == 0
            {
                // The nine-row layout uses no character boxes and no second or third label column.
                LblLabel10.Visible = false;
                LblLabel11.Visible = false;
                LblLabel12.Visible = false;
                LblLabel13.Visible = false;
                LblLabel14.Visible = false;
                LblLabel15.Visible = false;

                TxtCharacter8.Visible = false;
                TxtCharacter9.Visible = false;
                TxtCharacter10.Visible = false;
                TxtCharacter11.Visible = false;
                TxtCharacter12.Visible = false;
                TxtCharacter13.Visible = false;
                TxtCharacter14.Visible = false;
                TxtCharacter15.Visible = false;
            }
        }

        /// <summary>
        /// Walks the format rows and gives each '?' row the next numbered label and value box,
        /// taking the value from notesLines. Returns false instead of throwing, so ReadFile can
        /// offer to fall back to the template.
        /// </summary>
        private bool FillAffichageMode(string creationDateStr)
        {
            bool ret = true;

            try
            {
                int LineNum = 0;
                foreach (FormatLine formatLine in formatLineList)
                {
                    // '&' entries use no row number, so LineNum counts value rows only: the third
                    // '?' row reads notesLines[2], whatever the raw template line number was.
                    if (formatLine.formatType == '?')
                    {
                        // Controls are found by name. A row number with no matching control (a
                        // tenth row finds LblLabel10 but no TxtValue10) gives index -1, the
                        // indexer throws, and the catch returns false.
                        Label LblLabel = this.Controls[this.Controls.IndexOfKey("LblLabel" + (LineNum + 1).ToString())] as Label;
                        LblLabel.Visible = true;
                        LblLabel.Text = formatLine.title;

                        TextBox TxtValue = this.Controls[this.Controls.IndexOfKey("TxtValue" + (LineNum + 1).ToString())] as TextBox;
                        TxtValue.Visible = true;

                        // Ligne déjà présente dans le fichier de notes
                        if (LineNum < notesLines.Length)
                        {
                            // Splits only at the first colon, so "Time: 10:30" gives ["Time", "
                            // 10:30"] and the value keeps its own colons.
                            string[] Lines = notesLines[LineNum].Split(":".ToCharArray(), 2, StringSplitOptions.RemoveEmptyEntries);

                            if (Lines.Length > 1)
                            {
                                TxtValue.Text = Lines[1].TrimStart();
                            }
                            else if (!string.IsNullOrEmpty(creationDateStr) &&
                                (Lines[0].ToLower().Equals("date") || Lines[0].ToLower().Equals("datum")))
                            {
                                // One part means the line had no colon or nothing after it: "Date"
                                // and "Date:" both give ["Date"], and the match ignores case. A
                                // blank line splits to nothing, so Lines[0] throws here whenever
                                // creationDateStr is non-empty.
                                TxtValue.Text = creationDateStr;
                            }
                            else if (!string.IsNullOrEmpty(IsoFileName) &&
                                (Lines[0].ToLower().Equals("identification") || Lines[0].ToLower().Equals("identifikation")))
                            {
                                TxtValue.Text = IsoFileName;
                            }
                            else
                            {
                                TxtValue.Text = string.Empty;
                            }
                        }
                        // Rows past the end of notesLines keep whatever the box held. For a new
                        // note, notesLines holds the template lines, so the defaults above apply.
                        LineNum++;
                    }
                }
            }
            catch
            {
                // Boxes filled before the failing row keep their new text.
                ret = false;
            }

            return ret;
        }

        /// <summary>
        /// Fills the controls from a fixed line layout instead of the format list. Any line missing
        /// from notesLines makes an index throw, and the method returns false.
        /// </summary>
        private bool FillAffichageMode_Legacy(string creationDateStr)
        {
            bool ret = true;

            try
            {
                if (NoteMode == 1)
                {
                    // 6 premières lignes
                    for (int i = 0; i < 6; i++)
                    {
                        string[] Lines = notesLines[i].Split(":".ToCharArray(), 2, StringSplitOptions.RemoveEmptyEntries);

                        Label LblLabel = this.Controls[this.Controls.IndexOfKey("LblLabel" + (i + 1).ToString())] as Label;
                        TextBox TxtValue = this.Controls[this.Controls.IndexOfKey("TxtValue" + (i + 1).ToString())] as TextBox;

                        // The label shows the part before the colon, with the colon added back.
                        LblLabel.Text = Lines[0] + ":";
                        if (Lines.Length > 1)
                        {
                            TxtValue.Text = Lines[1].TrimStart(); ;
                        }
                        else
                        {
                            if (!string.IsNullOrEmpty(creationDateStr))
                            {
                                if (Lines[0].ToLower().Equals("date") || Lines[0].ToLower().Equals("datum"))
                                {
                                    TxtValue.Text = creationDateStr;
                                    // continue skips the clearing at the end of the branch.
                                    continue;
                                }
                            }

                            if (!string.IsNullOrEmpty(IsoFileName))
                            {
                                if (Lines[0].ToLower().Equals("identification") || Lines[0].ToLower().Equals("identifikation"))
                                {
                                    TxtValue.Text = IsoFileName;
                                    continue;
                                }
                            }

                            TxtValue.Text = string.Empty;
                        }
                    }

                    // Donnnées
                    int LineNum = 6;
                    // An optional blank line may precede the data header.
                    if (string.IsNullOrEmpty(notesLines[LineNum]))
                    {
                        LineNum++;
                        decalage1 = 1;
                    }
                    string[] DataHeader = notesLines[LineNum].Split(":".ToCharArray(), 2, StringSplitOptions.RemoveEmptyEntries);
                    LblLabel7.Text = DataHeader[0] + ":";
                    // Without a blank line, i runs 7 to 14 and fills labels 8 to 15. With one, i
                    // runs 8 to 15 and the -decalage1 shift again gives labels 8 to 15.
                    for (int i = LineNum + 1; i < LineNum + 1 + 8; i++)
                    {
                        string[] Lines = notesLines[i].Split(":".ToCharArray(), 2, StringSplitOptions.RemoveEmptyEntries);

                        Label LblLabel = this.Controls[this.Controls.IndexOfKey("LblLabel" + (i + 1 - decalage1).ToString())] as Label;
                        LblLabel.Text = Lines[0] + ":";

                        // Called for every row, even one without a value, so the choice list stays
                        // aligned with box numbers. It runs before the box text is set, so
                        // TextChanged already sees the list.
                        FillAllowedCharactersArray(Lines[0]);

                        if (Lines.Length > 1)
                        {
                            TextBox TxtCharacter = this.Controls[this.Controls.IndexOfKey("TxtCharacter" + (i + 1 - decalage1).ToString())] as TextBox;
                            TxtCharacter.Text = Lines[1].TrimStart();
                        }
                    }

                    // Notice
                    LineNum += 9;
                    if (string.IsNullOrEmpty(notesLines[LineNum]))
                    {
                        LineNum++;
                        decalage2 = 1;
                    }

                    string[] NoticeHeader = notesLines[LineNum].Split(":".ToCharArray(), 2, StringSplitOptions.RemoveEmptyEntries);
                    LblNotice.Text = NoticeHeader[0] + ":";
                    // Joins the rest with newlines, with none after the last line; += appends to
                    // whatever the box already holds.
                    for (int i = LineNum + 1; i < notesLines.Length; i++)
                    {
                        TxtNotice.Text += notesLines[i] + ((i < notesLines.Length - 1) ? Environment.NewLine : string.Empty);
                    }
                }
                else
                {
                    // 9 premières lignes
                    for (int i = 0; i < 9; i++)
                    {
                        string[] Lines = notesLines[i].Split(":".ToCharArray(), 2, StringSplitOptions.RemoveEmptyEntries);

                        Label LblLabel = this.Controls[this.Controls.IndexOfKey("LblLabel" + (i + 1).ToString())] as Label;
                        TextBox TxtValue = this.Controls[this.Controls.IndexOfKey("TxtValue" + (i + 1).ToString())] as TextBox;

                        LblLabel.Text = Lines[0] + ":";
                        if (Lines.Length > 1)
                        {
                            TxtValue.Text = Lines[1].TrimStart(); ;
                        }
                        else
                        {
                            if (!string.IsNullOrEmpty(creationDateStr))
                            {
                                if (Lines[0].ToLower().Equals("date") || Lines[0].ToLower().Equals("datum"))
                                {
                                    TxtValue.Text = creationDateStr;
                                    continue;
                                }
                            }

                            if (!string.IsNullOrEmpty(IsoFileName))
                            {
                                if (Lines[0].ToLower().Equals("identification") || Lines[0].ToLower().Equals("identifikation"))
                                {
                                    TxtValue.Text = IsoFileName;
                                    continue;
                                }
                            }

                            TxtValue.Text = string.Empty;
                        }
                    }

                    // Notice
                    string[] NoticeHeader = notesLines[9].Split(":".ToCharArray(), 2, StringSplitOptions.RemoveEmptyEntries);
                    LblNotice.Text = NoticeHeader[0] + ":";
                    for (int i = 10; i < notesLines.Length; i++)
                    {
                        TxtNotice.Text += notesLines[i] + ((i < notesLines.Length - 1) ? Environment.NewLine : string.Empty);
                    }
                }

            }
            catch
            {
                ret = false;
            }

            return ret;
        }

        /// <summary>
        /// Appends exactly one entry per call: the choices in brackets at the end of the label, or
        /// an empty array. "Colour (R/G/B)" adds ["R","G","B"].
        /// </summary>
        private void FillAllowedCharactersArray(string label)
        {
            // Matches one or more single characters from letters, digits, '_', '+' and '-',
            // separated by '/' and closed by ')' at the very end of the label.
            Match mc = Regex.Match(label, @"(\(([A-Za-z0-9_+\-]/)*[A-Za-z0-9_+\-]\)$)", RegexOptions.IgnoreCase);
            if (mc.Success)
            {
                string[] possibleChoices = mc.Value.Replace("(", "").Replace(")", "").Split("/".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);

                allowedCharactersArray.Add(possibleChoices);
            }
            else
            {
                allowedCharactersArray.Add(new string[] { });
            }
        }

        /// <summary>
        /// Sets the window title, with the ISO file name, and the button captions from the language
        /// table.
        /// </summary>
        private void Translate()
        {
            this.Text = Globals.Lang.GetMsg("FormNotes", IsoFileName);
            BtnCancel.Text = Globals.Lang.GetMsg("btnCancel");
            BtnSave.Text = Globals.Lang.GetMsg("btnSave");
            BtnPrint.Text = Globals.Lang.GetMsg("btnPrint");
            BtnPrintPreview.Text = Globals.Lang.GetMsg("btnPrintPreview");
            BtnTls.Text = Globals.Lang.GetMsg("btnTls");
        }

        /// <summary>
        /// Loads notesLines from NoteText or the template and fills the rows. If that fails, it
        /// falls back to the template or closes the dialog with Cancel.
        /// </summary>
        private void ReadFile()
        {
            string createDateTime = string.Empty;

            bool templateUsed = false;

            // Fichier de notes existant ?
            // Oui
            if (NoteText != null && NoteText.Length > 0)
            {
                // Copies into a separate array so the baseline is not tied to the caller's array.
                notesLines = new string[NoteText.Length];
                Array.Copy(NoteText, notesLines, NoteText.Length);
            }
            else // Non : Template
            {
                templateUsed = true;

                // A new note starts from the template text itself, with a creation time so that
                // date rows get a default.
                notesLines = Utils.WriteSafeFileReadAllLines(TemplateFilePath, System.Text.Encoding.Default);

                DateTime dateTime = DateTime.Now;
                // Produces the day.month.year and hours:minutes:seconds pattern. An existing note
                // gets no default date because this string stays empty for it.
                createDateTime = string.Format("{0} {1}", $"{dateTime:dd.MM.yyyy}", $"{dateTime:HH:mm:ss}");
            }

            // With an empty format list nothing is filled and every box keeps its designer text.
            if (formatLineList.Count > 0)
            {
                if (!FillAffichageMode(createDateTime))
                {
                    if (templateUsed)
                    {
                        // The answer is not read; the dialog cancels either way because the
                        // template itself could not be shown.
                        MessageBox.Show(Globals.Lang.GetMsg("msg_41", TemplateFilePath), Globals.Lang.GetMsg("FormNotes"), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation);
                        this.DialogResult = DialogResult.Cancel;
                        this.Close();
                        return;
                    }
                    else
                    {
                        // The stored note does not fit the format; Yes throws it away and starts
                        // again from the template.
                        if (MessageBox.Show(Globals.Lang.GetMsg("msg_42"), Globals.Lang.GetMsg("FormNotes"), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.Yes)
                        {
                            string templateToUse;
                            if (!string.IsNullOrEmpty(TemplateFilePath) && File.Exists(TemplateFilePath))
                                templateToUse = TemplateFilePath;
                            else
                                templateToUse = string.Empty;

                            DateTime dateTime = DateTime.Now;
                            createDateTime = string.Format("{0} {1}", $"{dateTime:dd.MM.yyyy}", $"{dateTime:HH:mm:ss}");

                            // Without an existing template file there is nothing to fall back on.
                            if (string.IsNullOrEmpty(templateToUse))
                            {
                                this.DialogResult = DialogResult.Cancel;
                                this.Close();
                                return;
                            }
                            // From here notesLines holds the template, so Save and Cancel compare
                            // the edits against the template rather than the old note.
                            notesLines = Utils.WriteSafeFileReadAllLines(templateToUse, System.Text.Encoding.Default);

                            if (!FillAffichageMode(createDateTime))
                            {
                                this.DialogResult = DialogResult.Cancel;
                                this.Close();
                                return;
                            }
                        }
                        else
                        {
                            // No means the note cannot be shown, so the dialog cancels.
                            this.DialogResult = DialogResult.Cancel;
                            this.Close();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Rebuilds the note lines from the controls in the same layout the readers expect, so the
        /// result can be compared line by line with notesLines.
        /// </summary>
        private List<string> ExtractUserDatas()
        {
            List<string> result = new List<string>();
            if (NoteMode == 1)
            {
                for (int i = 0; i < 6; i++)
                {
                    Label LblLabel = this.Controls[this.Controls.IndexOfKey("LblLabel" + (i + 1).ToString())] as Label;
                    TextBox TxtValue = this.Controls[this.Controls.IndexOfKey("TxtValue" + (i + 1).ToString())] as TextBox;
                    // Labels shorter than 30 characters are padded to 30, so "Size:" with "12"
                    // gives "Size:" plus 25 spaces plus "12"; PadRight never shortens a longer
                    // label.
                    result.Add(string.Format("{0}{1}", LblLabel.Text.PadRight(30, ' '), TxtValue.Text));
                }

                // Puts back the blank line the legacy reader skipped.
                if (decalage1 > 0)
                {
                    result.Add(string.Empty);
                }

                result.Add(LblLabel7.Text);
                for (int i = 0; i < 8; i++)
                {
                    // i + 8 gives controls 8 to 15, matching the numbers the legacy reader filled.
                    Label LblLabel = this.Controls[this.Controls.IndexOfKey("LblLabel" + (i + 8).ToString())] as Label;
                    TextBox TxtCharacter = this.Controls[this.Controls.IndexOfKey("TxtCharacter" + (i + 8).ToString())] as TextBox;
                    result.Add(string.Format("{0}{1}", LblLabel.Text.PadRight(30, ' '), TxtCharacter.Text));
                }

                if (decalage2 > 0)
                {
                    result.Add(string.Empty);
                }

                result.Add(LblNotice.Text);

                if (TxtNotice.Text.Length > 0)
                {
                    // StringSplitOptions.None keeps blank lines inside the notice; an empty box
                    // adds nothing after the header line.
                    List<string> NoticeLines = TxtNotice.Text.Split(new string[] { Environment.NewLine }, StringSplitOptions.None).ToList<string>();
                    result.AddRange(NoticeLines);
                }
            }
            else
            {
                for (int i = 0; i < 9; i++)
                {
                    Label LblLabel = this.Controls[this.Controls.IndexOfKey("LblLabel" + (i + 1).ToString())] as Label;
                    TextBox TxtValue = this.Controls[this.Controls.IndexOfKey("TxtValue" + (i + 1).ToString())] as TextBox;
                    // This layout pads labels to 20 characters instead of 30.
                    result.Add(string.Format("{0}{1}", LblLabel.Text.PadRight(20, ' '), TxtValue.Text));
                }

                result.Add(LblNotice.Text);

                if (TxtNotice.Text.Length > 0)
                {
                    List<string> NoticeLines = TxtNotice.Text.Split(new string[] { Environment.NewLine }, StringSplitOptions.None).ToList<string>();
                    result.AddRange(NoticeLines);
                }
            }

            return result;
        }

        /// <summary>
        /// Element-by-element comparison with the default comparer. It is exact, so any change in
        /// spacing or padding against the stored lines counts as a change.
        /// </summary>
        private bool ArraysEqual<T>(T[] a1, T[] a2)
        {
            if (a1 == a2)
                return true;

            if (a1 == null || a2 == null)
                return false;

            if (a1.Length != a2.Length)
                return false;

            EqualityComparer<T> comparer = EqualityComparer<T>.Default;

            for (int i = 0; i < a1.Length; i++)
            {
                if (!comparer.Equals(a1[i], a2[i]))
                    return false;
            }

            return true;
        }
        /// <summary>
        /// Order matters: ReadFormatFile must build formatLineList before ReadFile, which fills
        /// rows only when that list has entries.
        /// </summary>
        private void FormNotes_Load(object sender, EventArgs e)
        {
            SetAffichageMode();
            Translate();

            ReadFormatFile();
            ReadFile();
        }

        /// <summary>
        /// Rebuilds formatLineList from the template, one entry per title or value line.
        /// </summary>
        private void ReadFormatFile()
        {
            // This local hides the notesLines field, which keeps its value.
            string[] notesLines = Utils.WriteSafeFileReadAllLines(TemplateFilePath, System.Text.Encoding.Default);
            if (notesLines != null)
            {
                // Clearing prevents entries from piling up if the list is built more than once.
                formatLineList.Clear();

                foreach (string line in notesLines)
                {
                    // Empty lines produce no entry and no row.
                    if (line.Length >= 1)
                    {
                        char formatType = ' ';
                        string title = string.Empty;

                        // Titre
                        if (line[0] == '&')
                        {
                            // '&' lines are kept as entries with an empty title; FillAffichageMode
                            // skips them.
                            title = string.Empty;
                            formatType = '&';
                        }
                        // Commentaire ou caractères spéciaux
                        else if (line[0] == '#' || line[0] == '!')
                        {
                            // '#' and '!' lines are left out entirely.
                            continue;
                        }
                        // Autre
                        else
                        {
                            // The whole line, including any colon, becomes the row's label text.
                            title = line;
                            formatType = '?';
                        }

                        if (formatType != ' ')
                        {
                            formatLineList.Add(new FormatLine(formatType, title));
                        }
                    }
                }
            }
        }

        private void BtnTls_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Leaves with Cancel, first asking for confirmation when the rebuilt lines differ from
        /// notesLines. On No the DialogResult is left unset, which keeps a modally shown dialog
        /// open.
        /// </summary>
        private void BtnCancel_Click(object sender, EventArgs e)
        {
            List<string> Lines = ExtractUserDatas();

            if (!ArraysEqual(Lines.ToArray(), notesLines))
            {
                if (MessageBox.Show(Globals.Lang.GetMsg("msg_40", IsoFileName), Globals.Lang.GetMsg("TitleQuit"),
                    MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
                {
                    this.DialogResult = DialogResult.Cancel;
                }
            }
            else
            {
                this.DialogResult = DialogResult.Cancel;
            }
        }

        /// <summary>
        /// Returns the rebuilt lines through NoteText with OK only when they differ from
        /// notesLines; an unchanged note gives Cancel.
        /// </summary>
        private void BtnSave_Click(object sender, EventArgs e)
        {
            List<string> Lines = ExtractUserDatas();

            if (!ArraysEqual(Lines.ToArray(), notesLines))
            {
                NoteText = new string[Lines.Count];
                Array.Copy(Lines.ToArray(), NoteText, NoteText.Length);

                this.DialogResult = DialogResult.OK;
            }
            else
            {
                this.DialogResult = DialogResult.Cancel;
            }
        }

        private void BtnPrintPreview_Click(object sender, EventArgs e)
        {
        }

        private void BtnPrint_Click(object sender, EventArgs e)
        {
        }

        private void FormNotes_FormClosing(object sender, FormClosingEventArgs e)
        {
        }

        /// <summary>
        /// Lets a character box hold only one of its row's choices and rewrites it in the choice's
        /// own case. "g" against ["R","G","B"] becomes "G"; "x" is cleared.
        /// </summary>
        private void TxtCharacter_TextChanged(object sender, EventArgs e)
        {
            bool allowed = false;
            string modif = string.Empty;

            int num;
            // The number comes from the control name: "TxtCharacter12" gives 12, which is entry 4.
            if (Int32.TryParse(((TextBox)sender).Name.Replace("TxtCharacter", ""), out num))
            {
                // Boxes 8 to 15 map to entries 0 to 7, in the order FillAllowedCharactersArray
                // appended them. A box with no entry is treated as having no choice list.
                string[] possibleChoices = (num - 8 < allowedCharactersArray.Count) ? allowedCharactersArray[num - 8] : new string[] { };

                for (int i = 0; i < possibleChoices.Length; i++)
                {
                    // The comparison ignores case; the exact spelling is handled below.
                    if (((TextBox)sender).Text.ToUpper().Equals(possibleChoices[i].ToUpper()))
                    {   
                        allowed = true;
                        if (!((TextBox)sender).Text.Equals(possibleChoices[i]))
                        {   
                            modif = possibleChoices[i];
                        }
                        break;
                    }
                }
            }

            // A row with no choice list has nothing to match, so any text in its box is cleared.
            if (!allowed)
            {
                ((TextBox)sender).Text = string.Empty;
            }
            else
            {
                // Setting Text raises TextChanged again; on that pass the text matches exactly,
                // modif stays empty, and the handler stops.
                if (!string.IsNullOrEmpty(modif))
                {
                    ((TextBox)sender).Text = modif;
                }
            }
        }

        /// <summary>
        /// Enter moves focus to the next tab stop instead of staying in the single-line box.
        /// </summary>
        private void TextBow_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode.Equals(Keys.Return))
            {
                e.Handled = false;
                e.SuppressKeyPress = false;
                // Moves forward through tab stops, including nested controls, and wraps to the
                // first control after the last.
                SelectNextControl(this.ActiveControl, true, true, true, true);
            }
        }
    }

}
