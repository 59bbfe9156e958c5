/*
 * Edits a text note made of "label: value" lines by loading it, or a template when no note exists,
 * into fixed label and text-box rows, then writing the rows back in the same line layout. NoteMode
 * 1 uses six value rows, a bold heading row, eight one-character rows and a free-text notice; any
 * other mode uses nine value rows and the notice. Load runs SetAffichageMode, Translate, creates
 * an empty ".ndt" file beside the note (deleted on closing) and then ReadFile. ExtractUserDatas
 * rebuilds the lines; Save and Cancel compare them with notesLines to detect edits, and printing
 * passes text through shared Globals print state.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using System.Text.RegularExpressions;

using System.Drawing.Printing;

using DncnetPlugin.Properties;
using syreTix;

namespace DncnetPlugin
{
  public partial class FormNotes : Form
  {

    #region Private Members

    /// <summary>
    /// Lines last loaded from the note or template; Save and Cancel compare the rebuilt lines with
    /// this array to decide whether anything changed.
    /// </summary>
    private string[] notesLines;
    private PrintDocument printDocument;
    /// <summary>
    /// One entry per character row, in row order, so entry k belongs to TxtCharacter(8+k); an empty
    /// array means the row has no choice list and accepts nothing.
    /// </summary>
    private List<string[]> allowedCharatersArray = new List<string[]>();
    /// <summary>
    /// Set to 1 when a blank line precedes the heading row in NoteMode 1; it keeps the line-to-row
    /// mapping aligned and makes ExtractUserDatas write the blank line back.
    /// </summary>
    private int decalage1;
    /// <summary>
    /// Same as decalage1, for a blank line before the notice label.
    /// </summary>
    private int decalage2;

    #endregion

    #region Constructors

    public FormNotes() {
      InitializeComponent();

      // Print document stuff
      printDocument = new PrintDocument();
      // Only the preview uses this document; BtnPrint_Click builds its own.
      printDocument.PrintPage += new PrintPageEventHandler(Globals.PrintTextFileHandler);
    }

    #endregion

    #region Properties

    /// <summary>
    /// 1 selects the layout with character rows; any other value selects the nine-value layout.
    /// </summary>
    public int NoteMode { get; set; }

    public string IsoFileName { get; set; }

    public string NoteFilePath { get; set; }

    public string TemplateFilePath { get; set; }

    public string TlsFilePath { get; set; }

    /// <summary>
    /// Used for every write and delete; FormNotes_Load dereferences it, so it must be assigned
    /// before the form is shown.
    /// </summary>
    internal FileHelper FileHlpr { private get; set; }

    #endregion

    #region Private Methods

    /// <summary>
    /// In mode 1, TxtCharacter8 and TxtCharacter9 sit exactly where TxtValue8 and TxtValue9 are, so
    /// those value boxes are hidden; row 7 becomes a bold heading with no box.
    /// </summary>
    private void SetAffichageMode() {
      if (NoteMode == 1) {
        LblLabel7.Font = new Font(LblLabel7.Font.FontFamily.Name, LblLabel7.Font.Size, FontStyle.Bold);
        BtnTls.Visible = false;
        TxtValue7.Visible = false;
        TxtValue8.Visible = false;
        TxtValue9.Visible = false;
      } else {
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
    /// Returns false if any step throws, for instance an empty line (Split with RemoveEmptyEntries
    /// returns no parts, so parts[0] fails) or a file with too few lines; ReadFile uses this to
    /// fall back.
    /// </summary>
    private bool FillAffichageMode(string creationDateStr) {
      string[] dateDatePatterns = new[] { "date", "date", "datum", "data" };
      string[] dateIdentificationPatterns = new[] { "identification", "identification", "identifikation", "identificazione" };

      bool res = true;

      try {
        if (NoteMode == 1) {
          for (int i = 0; i < 6; i++) {
            // Splitting into at most two parts keeps later colons in the value: "Time: 10:30"
            // gives "Time" and " 10:30", trimmed to "10:30". "Date:" gives only "Date", which
            // triggers the auto-fill branches.
            string[] parts = notesLines[i].Split(":".ToCharArray(), 2, StringSplitOptions.RemoveEmptyEntries);
            // IndexOfKey finds controls by their designer Name; a missing name returns -1 and the
            // indexer throws, which the catch turns into false.
            Label lblLabelCur = (Label)Controls[Controls.IndexOfKey("LblLabel" + (i + 1))];
            TextBox txtValueCur = (TextBox)Controls[Controls.IndexOfKey("TxtValue" + (i + 1))];
            lblLabelCur.Text = parts[0] + ":";
            if (parts.Length > 1) {
              txtValueCur.Text = parts[1].TrimStart();
            } else if (!string.IsNullOrEmpty(creationDateStr) && IsPatternForLabel(parts[0], dateDatePatterns)) {
              txtValueCur.Text = creationDateStr;
            } else if (!string.IsNullOrEmpty(IsoFileName) && IsPatternForLabel(parts[0], dateIdentificationPatterns)) {
              txtValueCur.Text = IsoFileName;
            } else {
              txtValueCur.Text = String.Empty;
            }
          }

          int j = 6;
          if (String.IsNullOrEmpty(notesLines[j])) {
            j++;
            decalage1 = 1;
          }
          string[] parts2 = notesLines[j].Split(":".ToCharArray(), 2, StringSplitOptions.RemoveEmptyEntries);
          LblLabel7.Text = parts2[0] + ":";

          // Eight lines follow the heading. Without a blank line, j is 6, i runs 7 to 14, and i+1
          // gives rows 8 to 15; with one, j is 7, i runs 8 to 15, and i+1-1 again gives rows 8 to
          // 15.
          for (int i = j + 1; i < j + 1 + 8; i++) {
            string[] parts3 = notesLines[i].Split(":".ToCharArray(), 2, StringSplitOptions.RemoveEmptyEntries);
            ((Label)Controls[Controls.IndexOfKey("LblLabel" + (i + 1 - decalage1))]).Text = parts3[0] + ":";

            // Must precede the text assignment below, because setting a character box's Text
            // raises TxtCharacter_TextChanged, which reads this row's list entry.
            FillAllowedCharactersArray(parts3[0]);

            if (parts3.Length > 1) {
              ((TextBox)Controls[Controls.IndexOfKey("TxtCharacter" + (i + 1 - decalage1))]).Text =
                parts3[1].TrimStart();
            }
          }

          // Skips the heading and its eight rows: j 6 becomes 15, or 7 becomes 16 after a blank
          // line.
          j += 9;
          if (String.IsNullOrEmpty(notesLines[j])) {
            j++;
            decalage2 = 1;
          }
          string[] parts4 = notesLines[j].Split(":".ToCharArray(), 2, StringSplitOptions.RemoveEmptyEntries);
          LblNotice.Text = parts4[0] + ":";
          // The rest of the file is the notice body, joined with NewLine and with no newline after
          // the last line.
          for (int i = j + 1; i < notesLines.Length; i++)
            TxtNotice.Text += notesLines[i] + ((i < (notesLines.Length - 1)) ? Environment.NewLine : String.Empty);
        } else {
          for (int i = 0; i < 9; i++) {
            string[] parts = notesLines[i].Split(":".ToCharArray(), 2, StringSplitOptions.RemoveEmptyEntries);
            Label lblLabelCur = (Label)Controls[Controls.IndexOfKey("LblLabel" + (i + 1))];
            TextBox txtValueCur = (TextBox)Controls[Controls.IndexOfKey("TxtValue" + (i + 1))];
            lblLabelCur.Text = parts[0] + ":";
            if (parts.Length > 1)
              txtValueCur.Text = parts[1].TrimStart();
            else if (!string.IsNullOrEmpty(creationDateStr) && IsPatternForLabel(parts[0], dateDatePatterns)) {
              txtValueCur.Text = creationDateStr;
            } else if (!string.IsNullOrEmpty(IsoFileName) && IsPatternForLabel(parts[0], dateIdentificationPatterns)) {
              txtValueCur.Text = IsoFileName;
            } else {
              txtValueCur.Text = String.Empty;
            }
          }

          string[] parts2 = notesLines[9].Split(":".ToCharArray(), 2, StringSplitOptions.RemoveEmptyEntries);
          LblNotice.Text = parts2[0] + ":";
          for (int i = 10; i < notesLines.Length; i++)
            TxtNotice.Text += notesLines[i] + ((i < (notesLines.Length - 1)) ? Environment.NewLine : String.Empty);
        }
      } catch { res = false; }

      return res;
    }

    /// <summary>
    /// Whole-string, case-insensitive match: "Date" matches "date", but "Date of test" or "Date "
    /// (text before the colon is not trimmed) does not. A null argument yields false.
    /// </summary>
    private bool IsPatternForLabel(string value, string[] patterns) {
      bool result = false;
      if (value != null && patterns != null) {
        for (var i = 0; i < patterns.Length; i++) {
          if (value.Equals(patterns[i], StringComparison.InvariantCultureIgnoreCase)) {
            result = true;
            break;
          }
        }
      }
      return result;
    }

    private void FillAllowedCharactersArray(string label) {

      // Matches a slash-separated list of single characters in parentheses at the very end of the
      // label text before its colon. "Result (P/N/-)" yields "P", "N" and "-"; "(AB/C)" or no list
      // adds an empty array.
      Match m = Regex.Match(label, @"(\(([A-Za-z0-9_+\-]/)*[A-Za-z0-9_+\-]\)$)", RegexOptions.IgnoreCase);

      if (m.Success) {
        var chars = m.Value.Replace("(", "").Replace(")", "").Split("/".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
        allowedCharatersArray.Add(chars);
      } else {
        allowedCharatersArray.Add(new string[0]);
      }
    }

    private void Translate() {
      // The window title message receives IsoFileName as its argument.
      Text = Globals.Lang.GetMsg("FormNotes", IsoFileName);

      BtnCancel.Text = Globals.Lang.GetMsg("btnCancel");
      BtnSave.Text = Globals.Lang.GetMsg("btnSave");
      BtnPrint.Text = Globals.Lang.GetMsg("btnPrint");
      BtnPrintPreview.Text = Globals.Lang.GetMsg("btnPrintPreview");
      BtnTls.Text = Globals.Lang.GetMsg("btnTls");
    }

    /// <summary>
    /// An existing note is preferred; otherwise the template is used and the creation date is now,
    /// formatted as day.month.year hour:minute:second.
    /// </summary>
    private void ReadFile() {

      bool isTemplate = false;
      string creationDateStr = String.Empty;

      string filePath = !string.IsNullOrEmpty(NoteFilePath) && File.Exists(NoteFilePath) ? NoteFilePath : String.Empty;

      if (string.IsNullOrEmpty(filePath)) {
        filePath = !string.IsNullOrEmpty(TemplateFilePath) && File.Exists(TemplateFilePath) ? TemplateFilePath : String.Empty;
        var creationDate = DateTime.Now;
        creationDateStr = String.Format("{0} {1}", String.Format("{0:dd.MM.yyyy}", creationDate), String.Format("{0:HH:mm:ss}", creationDate));
        isTemplate = true;
      }

      if (!string.IsNullOrEmpty(filePath)) {

        notesLines = Utils.WriteSafeFileReadAllLines(filePath, System.Text.Encoding.Default);

        // On a parse failure, a template closes the dialog with Cancel after a warning; a broken
        // note offers to start over from the template.
        if (!FillAffichageMode(creationDateStr)) {
          if (isTemplate) {
            MessageBox.Show(Globals.Lang.GetMsg("msg_41", TemplateFilePath),
                            Globals.Lang.GetMsg("FormNotes"),
                            MessageBoxButtons.YesNo,
                            MessageBoxIcon.Warning);
            DialogResult = DialogResult.Cancel;
            Close();
          } else {
            if (MessageBox.Show(Globals.Lang.GetMsg("msg_42"),
                                              Globals.Lang.GetMsg("FormNotes"),
                                            MessageBoxButtons.YesNo,
                                            MessageBoxIcon.Warning) == DialogResult.Yes) {
              // The retry uses a fresh timestamp; a missing or unreadable template closes the
              // dialog with Cancel.
              filePath = !string.IsNullOrEmpty(TemplateFilePath) && File.Exists(TemplateFilePath) ? TemplateFilePath : String.Empty;
              var creationDate = DateTime.Now;
              creationDateStr = String.Format("{0} {1}", String.Format("{0:dd.MM.yyyy}", creationDate), String.Format("{0:HH:mm:ss}", creationDate));

              if (string.IsNullOrEmpty(filePath)) {
                DialogResult = DialogResult.Cancel;
                Close();
              } else {
                notesLines = Utils.WriteSafeFileReadAllLines(filePath, System.Text.Encoding.Default);
                if (!FillAffichageMode(creationDateStr)) {
                  DialogResult = DialogResult.Cancel;
                  Close();
                }
              }

            } else {
              DialogResult = DialogResult.Cancel;
              Close();
            }
          }
        }
      }
    }

    /// <summary>
    /// Produces lines in the same order FillAffichageMode reads them. Labels are padded to 30
    /// characters in mode 1 and 20 otherwise; PadRight never truncates, so a longer label is
    /// followed directly by its value.
    /// </summary>
    private List<string> ExtractUserDatas() {

      List<string> userDatas = new List<string>();

      if (NoteMode == 1) {
        for (int i = 0; i < 6; i++) {
          Label label = (Label)Controls[Controls.IndexOfKey("LblLabel" + (i + 1))];
          TextBox textBox = (TextBox)Controls[Controls.IndexOfKey("TxtValue" + (i + 1))];
          userDatas.Add(String.Format("{0}{1}", label.Text.PadRight(30, ' '), textBox.Text));
        }

        if (decalage1 > 0)
          userDatas.Add(String.Empty);

        // The heading is written as its label alone, matching the row that has no text box.
        userDatas.Add(LblLabel7.Text);

        for (int i = 0; i < 8; i++) {
          // i+8 addresses rows 8 to 15 for both label and character box.
          Label label = (Label)Controls[Controls.IndexOfKey("LblLabel" + (i + 8))];
          TextBox textBox = (TextBox)Controls[Controls.IndexOfKey("TxtCharacter" + (i + 8))];
          userDatas.Add(String.Format("{0}{1}", label.Text.PadRight(30, ' '), textBox.Text));
        }

        if (decalage2 > 0)
          userDatas.Add(String.Empty);

        userDatas.Add(LblNotice.Text);
        // An empty notice adds no lines; splitting with StringSplitOptions.None keeps blank lines
        // inside the notice.
        if (TxtNotice.Text.Length > 0) {
          List<string> splitedLines = TxtNotice.Text.Split(new[] { Environment.NewLine }, StringSplitOptions.None).ToList();
          userDatas.AddRange(splitedLines);
        }

      } else {
        for (int i = 0; i < 9; i++) {
          Label label = (Label)Controls[Controls.IndexOfKey("LblLabel" + (i + 1))];
          TextBox textBox = (TextBox)Controls[Controls.IndexOfKey("TxtValue" + (i + 1))];
          userDatas.Add(String.Format("{0}{1}", label.Text.PadRight(20, ' '), textBox.Text));
        }

        userDatas.Add(LblNotice.Text);
        if (TxtNotice.Text.Length > 0) {
          List<string> splitedLines = TxtNotice.Text.Split(new[] { Environment.NewLine }, StringSplitOptions.None).ToList();
          userDatas.AddRange(splitedLines);
        }
      }

      return userDatas;
    }

    /// <summary>
    /// Element-wise comparison using default equality; two nulls are equal, and one null against an
    /// array is not.
    /// </summary>
    private bool ArraysEqual<T>(T[] a1, T[] a2) {
      if (ReferenceEquals(a1, a2))
        return true;

      if (a1 == null || a2 == null)
        return false;

      if (a1.Length != a2.Length)
        return false;

      var comparer = EqualityComparer<T>.Default;

      for (int i = 0; i < a1.Length; i++) {
        if (!comparer.Equals(a1[i], a2[i])) 
          return false;
      }
      return true;
    }

    #endregion

    #region Events

    /// <summary>
    /// ReadFile runs last so that a failed read can close a form whose controls and texts are
    /// already set. The TLS button is hidden without a path, otherwise green if the file exists and
    /// red if not.
    /// </summary>
    private void FormNotes_Load(object sender, EventArgs e) {
      SetAffichageMode();
      Translate();
      FileHlpr.WriteAllText(NoteFilePath + ".ndt", String.Empty, System.Text.Encoding.Default);

      if (String.IsNullOrEmpty(TlsFilePath))
        BtnTls.Visible = false;
      else
        BtnTls.BackColor = File.Exists(TlsFilePath) ? Color.Green : Color.Red;

      ReadFile();
    }

    #region Button Events

    /// <summary>
    /// After the external notepad run returns, a non-empty file turns the button green; a missing
    /// or empty file is deleted and the button turns red.
    /// </summary>
    private void BtnTls_Click(object sender, EventArgs e) {
      Utils.ShellAndWait("notepad.exe", TlsFilePath);
      if (File.Exists(TlsFilePath) && Utils.WriteSafeFileReadAllText(TlsFilePath, System.Text.Encoding.Default).Length > 0)
        BtnTls.BackColor = Color.Green;
      else {
        FileHlpr.Delete(TlsFilePath);
        BtnTls.BackColor = Color.Red;
      }
    }

    /// <summary>
    /// If the rows differ from the loaded lines, only answering Yes sets Cancel; on No the modal
    /// dialog stays open, since only assigning DialogResult closes it.
    /// </summary>
    private void BtnCancel_Click(object sender, EventArgs e) {

      List<string> userDatas = ExtractUserDatas();

      if (!ArraysEqual(userDatas.ToArray(), notesLines)) {
        if (MessageBox.Show(Globals.Lang.GetMsg("msg_40", IsoFileName),
                            Globals.Lang.GetMsg("TitleQuit"),
                            MessageBoxButtons.YesNo,
                            MessageBoxIcon.Warning) == DialogResult.Yes) {
          DialogResult = DialogResult.Cancel;
        }
      } else {
        DialogResult = DialogResult.Cancel;
      }
    }

    /// <summary>
    /// Writes only when something changed and returns OK; unchanged content returns Cancel, so OK
    /// means the file was rewritten.
    /// </summary>
    private void BtnSave_Click(object sender, EventArgs e) {

      List<string> userDatas = ExtractUserDatas();

      if (!ArraysEqual(userDatas.ToArray(), notesLines)) {
        FileHlpr.WriteAllLines(NoteFilePath, userDatas.ToArray(), System.Text.Encoding.Default);
        DialogResult = DialogResult.OK;
      } else {
        DialogResult = DialogResult.Cancel;
      }
    }

    /// <summary>
    /// Previews the current, unsaved control contents; ShowDialog blocks, so the stream stays open
    /// until the preview closes. Exceptions are only written to the console.
    /// </summary>
    private void BtnPrintPreview_Click(object sender, EventArgs e) {

      try {
        List<string> userDatas = ExtractUserDatas();
        using (Stream s = Globals.GenerateStreamFromString(String.Join(Environment.NewLine, userDatas.ToArray()))) {

          Globals.PageCount = 1;

          Globals.PrintHeaderTokens = new List<string>();
          Globals.PrintFooterTokens = new List<string>();
          Globals.PrintReader = new StreamReader(s, System.Text.Encoding.Default);
          Globals.PrintFont = new Font(TxtValue1.Font.FontFamily.Name, 10);

          PrintPreviewDialog previewDialog = new PrintPreviewDialog {
            ClientSize = new Size(600, 500),
            Location = Location,
            Name = "PrintPreviewDialog1",
            Document = printDocument,
            FormBorderStyle = FormBorderStyle.Fixed3D
          };

          previewDialog.PrintPreviewControl.AutoZoom = false;
          previewDialog.PrintPreviewControl.Zoom = 1;
          previewDialog.ShowDialog();
        }
      } catch (Exception ex) {
        Console.WriteLine(ex.Message.ToString());
      }
    }

    /// <summary>
    /// Prints the saved file on disk, not unsaved edits, and does nothing if the note was never
    /// saved. The reader is closed after Print returns.
    /// </summary>
    private void BtnPrint_Click(object sender, EventArgs e) {

      if (!File.Exists(NoteFilePath))
        return;

      Globals.PageCount = 1;

      Globals.PrintHeaderTokens = new List<string>();
      Globals.PrintFooterTokens = new List<string>();
      Globals.PrintReader = new StreamReader(NoteFilePath, System.Text.Encoding.Default);
      Globals.PrintFont = new Font(TxtValue1.Font.FontFamily.Name, 10);

      PrintDocument pd = new PrintDocument();
      pd.PrintPage += new PrintPageEventHandler(Globals.PrintTextFileHandler);
      pd.Print();

      if (Globals.PrintReader != null)
        Globals.PrintReader.Close();
    }

    #endregion

    /// <summary>
    /// Removes the ".ndt" file created in FormNotes_Load.
    /// </summary>
    private void FormNotes_FormClosing(object sender, FormClosingEventArgs e) {
      if (File.Exists(NoteFilePath + ".ndt")) {
        FileHlpr.Delete(NoteFilePath + ".ndt");
      }
    }

    private void TxtCharacter_TextChanged(object sender, EventArgs e) {
      bool isAllowed = false;
      string foundedChar = String.Empty;

      int idx;
      // The row number comes from the control name: "TxtCharacter10" gives 10, which is list entry
      // 2.
      if (Int32.TryParse(((TextBox)sender).Name.Replace("TxtCharacter", ""), out idx)) {
        var allowedChars = allowedCharatersArray.ToArray()[idx - 8];
        if (allowedChars != null) {
          for (var i = 0; i < allowedChars.Length; i++) {
            // A case-insensitive match is accepted; if the case differs, the list's own character
            // replaces the text. For list "P/N", typing "p" sets "P", which raises this handler
            // again, matches exactly and stops.
            if (((TextBox)sender).Text.ToUpper().Equals(allowedChars[i].ToUpper())) {
              isAllowed = true;
              if (((TextBox)sender).Text.Equals(allowedChars[i])) {
                break;
              } else {
                foundedChar = allowedChars[i];
                break;
              }
            }
          }
        }
      }
      // Anything not in the list, including every character on a row with an empty list, is
      // cleared.
      if (!isAllowed) {
        ((TextBox)sender).Text = String.Empty;
      } else {
        if (!String.IsNullOrEmpty(foundedChar)) {
          ((TextBox)sender).Text = foundedChar;
        }
      }
    }

    /// <summary>
    /// Enter moves focus to the next tab stop, wrapping at the end; the key press itself is not
    /// suppressed.
    /// </summary>
    private void TextBow_KeyDown(object sender, KeyEventArgs e) {
      if (e.KeyCode.Equals(Keys.Return)) {
        e.Handled = false;
        e.SuppressKeyPress = false;
        SelectNextControl(ActiveControl, true, true, true, true);
      }
    }

    #endregion

  }

}
