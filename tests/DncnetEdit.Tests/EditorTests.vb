Imports System.Drawing
Imports System.Collections.Generic

' Jobs of the NC editor through its own classes; the data files are the ones shipped beside
' DncnetEdit.exe (copied beside this test assembly).
Public Class EditorTests
    ''' <summary>
    ''' Every data path in these tests is built from the folder holding the test assembly, so
    ''' sample.nc, EdtSplit.ini and the extensions, synchro and renumberTemplates folders must sit
    ''' beside it.
    ''' </summary>
    Private Shared ReadOnly dataDir As String = Path.GetDirectoryName(GetType(EditorTests).Assembly.Location)

    ''' <summary>
    ''' Each call makes a new folder whose name ends in a GUID in "N" form (32 hex digits, no
    ''' hyphens), so tests never share files; nothing here deletes the folders afterwards.
    ''' </summary>
    Private Shared Function tempDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "dncnetedit-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>
    ''' File.Copy is called without overwrite, so a second call for the same folder throws because
    ''' sample.nc already exists there.
    ''' </summary>
    Private Shared Function sampleCopy(dir As String) As String
        Dim f As String = Path.Combine(dir, "sample.nc")
        File.Copy(Path.Combine(dataDir, "sample.nc"), f)
        Return f
    End Function

    ' The editor as the program starts it: command line, main window, documents.
    Private Shared Function openEditor(ParamArray args() As String) As frmMain
        ' These settings are stored before the window is built, so each editor starts from the
        ' same two confirmation choices whatever an earlier run left behind.
        SaveSetting("DncnetEdit", "Settings", "confirmFileSavingIfChanged", "True")
        SaveSetting("DncnetEdit", "Settings", "confirmBackFileDeletionOnQuit", "False")
        ' Main loads the extension list before it opens the main window.
        GetType(frmMain).Assembly.GetType("DncnetEdit.mMain").GetMethod("loadExtensions", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
        ' mMain.MainForm is assigned before Show, so it already refers to this form when the
        ' window's load and show events run.
        Dim f As New frmMain(args)
        mMain.MainForm = f
        f.Show()
        ' Show returns before the queued window messages are handled; one DoEvents lets the form
        ' process them before the test drives it.
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Each asserted position is traced by hand: 2 is the "1" of G01, 9 is the last "5" of X-15.5
    ''' (so the number takes its address's colour), and 13 is the "0" of M30. Position 25 falls
    ''' inside G2 whether the line break counts as one character or two.
    ''' </summary>
    <Fact>
    Public Sub ColoringGivesKeywordsNumbersAndCommentsTheirColour()
        Dim keywords As New ColoredKeywordCollection
        keywords.loadFromFile(Path.Combine(dataDir, "extensions", "ColoredKeyWords_nc.xml"))
        Dim box As New RichTextBoxDnc.RichTextBoxDnc
        box.Text = "G01 X-15.5 M30" & vbCrLf & "N10 ; X1 G2"
        Dim colorer As New TextColorerCNC
        colorer.setColoredKeywordCollection(keywords)
        colorer.colorText(box)
        ' SelectionColor of a one-character selection reads the colour the colorer left there;
        ' each call moves the selection.
        Dim colorAt = Function(pos As Integer) As Color
                          box.Select(pos, 1)
                          Return box.SelectionColor
                      End Function
        Assert.Equal(Color.Blue.ToArgb, colorAt(2).ToArgb)       ' G01
        Assert.Equal(Color.DarkGreen.ToArgb, colorAt(9).ToArgb)  ' X-15.5 with its number
        Assert.Equal(Color.Red.ToArgb, colorAt(13).ToArgb)       ' M30
        Assert.Equal(Color.Green.ToArgb, colorAt(25).ToArgb)     ' "G2" inside the comment
    End Sub

    ''' <summary>
    ''' ";" is added before "&lt;G&gt;", yet after reading back "&lt;G&gt;" is item 0 and the
    ''' comment begin is item 1. The angle brackets in "&lt;G&gt;" also check that XML escaping
    ''' round-trips.
    ''' </summary>
    <Fact>
    Public Sub KeywordFileKeepsCommentBeginsLastAndReadsBack()
        Dim dir As String = tempDir()
        Dim keywords As New ColoredKeywordCollection
        keywords.addItem(New ColoredKeyword With {.theWord = ";", .theColor = Color.Green, .theWordIsCommentBegin = True})
        keywords.addItem(New ColoredKeyword With {.theWord = "<G>", .theColor = Color.FromArgb(1, 2, 3), .theWordIsFollowedByNumber = True})
        keywords.saveToFile(Path.Combine(dir, "k.xml"))
        Dim back As New ColoredKeywordCollection
        back.loadFromFile(Path.Combine(dir, "k.xml"))
        Assert.Equal(2, back.countItems)
        Assert.Equal("<G>", back.getItem(0).theWord)
        Assert.True(back.getItem(0).theWordIsFollowedByNumber)
        Assert.Equal(Color.FromArgb(1, 2, 3).ToArgb, back.getItem(0).theColor.ToArgb)
        Assert.True(back.getItem(1).theWordIsCommentBegin)
        Assert.False(back.hasChanged)
        ' Setting the colour on getItem's result marks the collection changed, so the item handed
        ' out is the stored one.
        back.getItem(1).theColor = Color.Red
        Assert.True(back.hasChanged)
    End Sub

    <Fact>
    Public Sub SynchroOfTwoCanalsAlignsMarksOrReportsTheirCounts()
        Dim params As New SynchroFileParams(Path.Combine(dataDir, "synchro", "Synchro2Canals.txt"))
        Dim view As New DocumentSynchroControl
        ' The two-canal layout is chosen before the lines are given, since
        ' setLinesAndSynchroFileParams lays them out at once.
        view.SynchroOn3canals = False
        Dim prog As String = "%|$1|G90|G54|M200|X1|M201|$2|G90|M200|M201|M30"
        view.setLinesAndSynchroFileParams(Split(prog, "|"), params)
        Dim c1() As String = Split(view.textControlCanal1.Text, vbCrLf)
        Dim c2() As String = Split(view.textControlCanal2.Text, vbCrLf)
        Assert.Equal("%", view.textControlHead.Text)
        ' M200 is the fourth line of canal 1 but only the third of canal 2, so equal indexes show
        ' padding was inserted. getCompleteText still returns only the original lines, each
        ' followed by CRLF.
        Assert.Equal(Array.IndexOf(c1, "M200"), Array.IndexOf(c2, "M200"))
        Assert.Equal(Array.IndexOf(c1, "M201"), Array.IndexOf(c2, "M201"))
        Assert.Equal("%" & vbCrLf & "$1" & vbCrLf & "G90" & vbCrLf & "G54" & vbCrLf & "M200" & vbCrLf & "X1" & vbCrLf & "M201" & vbCrLf & "$2" & vbCrLf & "G90" & vbCrLf & "M200" & vbCrLf & "M201" & vbCrLf & "M30" & vbCrLf, view.getCompleteText())

        ' This program has two marks in canal 1 and one in canal 2, and the label reports the
        ' counts as (2/1) instead of aligning.
        view.setLinesAndSynchroFileParams(Split("$1|M200|M201|$2|M200", "|"), params)
        Assert.EndsWith("(2/1)", view.LabelSynchroNotOk.Text)
    End Sub

    <Fact>
    Public Sub SwitchingBlockSplitsTheProgramIntoCanals()
        Dim sw As New SynchroSwitchingParams
        For Each l As String In {"<SWITCHING>", "CODE=M9000", "CANAL1BEGIN=$1", "CANAL1END=M30", "CANAL2BEGIN=$2", "CANAL2END=M30", "CANAL1ON=M91"}
            sw.intitFromFileLine(l)
        Next
        Dim before, between, after, c1, c2 As String
        Dim c2First As Boolean
        ' The $2 block comes first, so c2First is True. "B" between the blocks and the "%" lines
        ' outside them land in between, before and after, and each canal text keeps its begin and
        ' end lines, joined by CRLF with no trailing break.
        sw.separateTextToCanals(Split("%|$2|A|M30|B|$1|C|M30|%", "|"), c2First, before, between, after, c1, c2)
        Assert.True(c2First)
        Assert.Equal({"%", "B", "%"}, {before, between, after})
        Assert.Equal("$1" & vbCrLf & "C" & vbCrLf & "M30", c1)
        Assert.Equal("$2" & vbCrLf & "A" & vbCrLf & "M30", c2)
        Assert.Equal("M9000", sw.SwitchingCode)
        ' The ON code matches regardless of case and with text around it. Canal 2 has no CANAL2ON
        ' line, so its check is False even for an exact "M91".
        Assert.True(sw.isCanal1SwitchON(" m91 x"))
        Assert.False(sw.isCanal2SwitchON("M91"))
    End Sub

    <Fact>
    Public Sub SplitByEdtSplitIniNamesSectionsAndJoinsBack()
        Dim lines() As String = Split("%|O1000 (MAIN)|M98 P9001|M30|O9001|G1 X2|M99|O9002|M99|%", "|")
        Dim multi As New TMultiProg(Path.Combine(dataDir, "EdtSplit.ini"), lines)
        Dim sections = multi.GetSections()
        ' Sections are named after their O-line text, with the lines before the first and after
        ' the last called Header and Footer. TrimEnd removes only the trailing line break that
        ' JoinSections adds.
        Assert.Equal({"Header", "O1000 (MAIN)", "O9001", "O9002", "Footer"}, sections.ConvertAll(Function(s) s.Name).ToArray)
        Assert.Equal(String.Join(Environment.NewLine, lines), multi.JoinSections(sections).TrimEnd())
    End Sub

    <Fact>
    Public Sub SpacesFilterRewritesTheFileAndKeepsABackup()
        Dim dir As String = tempDir()
        Dim f As String = Path.Combine(dir, "p.nc")
        File.WriteAllText(f, "%" & vbCrLf & "O1 (A B)" & vbCrLf & "G1 X1 (A B) Y 2" & vbCrLf & "; keep  this" & vbCrLf & "N1 G0 X 5" & vbCrLf)
        Dim main As frmMain = openEditor(f, "-DncNetCall", "true")
        main.getActiveDocument().fileTransformation(New LineTransformerSpacesFilter)
        ' Spaces go from program lines but stay inside parentheses, on the O1 line and on the ";"
        ' comment line, double space included. The file is rewritten, "~1~" holds the previous
        ' content, and the open document shows the new text.
        Assert.Equal({"%", "O1 (A B)", "G1X1(A B)Y2", "; keep  this", "N1G0X5"}, File.ReadAllLines(f))
        Assert.True(File.Exists(f & "~1~"))
        Assert.Equal("G1X1(A B)Y2", Split(main.getActiveDocument().textControl.Text, vbCrLf)(2))
        main.Dispose()
    End Sub

    <Fact>
    Public Sub SpacesLeaveALineBeginningWithASlash()
        Dim f As String = Path.Combine(tempDir(), "p.nc")
        File.WriteAllText(f, "%" & vbCrLf & "O1" & vbCrLf & "/G1 X1 (A B)" & vbCrLf & "G1X2Y3" & vbCrLf)
        Dim main As frmMain = openEditor(f, "-DncNetCall", "true")
        main.getActiveDocument().fileTransformation(New LineTransformerSpacesAdd)
        ' Skip(2) passes over "%" and "O1". A line starting with "/" is left exactly as written by
        ' both transformers, while "G1X2Y3" gains spaces and then loses them again.
        Assert.Equal({"/G1 X1 (A B)", "G1 X2 Y3"}, File.ReadAllLines(f).Skip(2).ToArray)
        main.getActiveDocument().fileTransformation(New LineTransformerSpacesFilter)
        Assert.Equal({"/G1 X1 (A B)", "G1X2Y3"}, File.ReadAllLines(f).Skip(2).ToArray)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub SpacesFilterKeepsTheEncodingOfAFileWithAByteOrderMark()
        Dim f As String = Path.Combine(tempDir(), "u.nc")
        File.WriteAllText(f, "%" & vbCrLf & "O1 (Ä€)" & vbCrLf & "G1 X 1" & vbCrLf, System.Text.Encoding.Unicode)
        Dim main As frmMain = openEditor(f, "-DncNetCall", "true")
        main.getActiveDocument().fileTransformation(New LineTransformerSpacesFilter)
        ' The expected bytes are the UTF-16 byte order mark followed by the filtered text in
        ' UTF-16, so the filter writes back in the encoding the file was read with.
        Assert.Equal(System.Text.Encoding.Unicode.GetPreamble().Concat(System.Text.Encoding.Unicode.GetBytes("%" & vbCrLf & "O1 (Ä€)" & vbCrLf & "G1X1" & vbCrLf)).ToArray, File.ReadAllBytes(f))
        main.Dispose()
    End Sub

    <Fact>
    Public Sub QuickRenumberUsesTheTemplateNamedOnTheCommandLine()
        Dim dir As String = tempDir()
        Dim templates As String = Path.Combine(dir, "templates")
        Directory.CreateDirectory(templates)
        File.Copy(Path.Combine(dataDir, "renumberTemplates", "Standard.renum"), Path.Combine(templates, "Standard.renum"))
        ' The template folder is stored ending in a separator, and the last-used template name is
        ' blanked, so the template can come only from -renumtemplate.
        SaveSetting(Application.ProductName, "Startup", "renumberTemplates", templates & Path.DirectorySeparatorChar)
        SaveSetting(Application.ProductName, "Startup", "lastUsedRenumberTemplateName", "")
        Dim f As String = sampleCopy(dir)
        ' The arguments the DNC plugin passes (PotFile.cs).
        Dim main As frmMain = openEditor(f, "-renumtemplate", "Standard", "-DncNetCall", "true", "-dncInputDir", dir & "/in", "-dncInputExt")
        ' getCmdLineParam takes the switch name without its leading dash.
        Assert.Equal("Standard", main.getActiveDocument().getCmdLineParam("renumtemplate"))
        Assert.False(main.isConfirmFileSavingIfChanged())
        main.getActiveDocument().renumber(True)
        Dim result() As String = File.ReadAllLines(f)
        ' renumber(True) writes to disk. Skip(15) leaves exactly two lines, so the result has 17
        ' lines. Numbering starts at N10 on the fourth line and ends at N120 before the closing
        ' "%".
        Assert.Equal({"%", "O1000 (SAMPLE)", "$1", "N10 G90 G54", "N20 G00 X100. Z50.", "N30 M200"}, result.Take(6).ToArray)
        Assert.Equal({"N120 M30", "%"}, result.Skip(15).ToArray)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub RenumberFromALineNumberStartsOnThatLine()
        Dim dir As String = tempDir()
        Dim templates As String = Path.Combine(dir, "templates")
        Directory.CreateDirectory(templates)
        File.WriteAllText(Path.Combine(templates, "FromLine6.renum"), File.ReadAllText(Path.Combine(dataDir, "renumberTemplates", "Standard.renum")).Replace("<firstProgramLineNr>1<", "<firstProgramLineNr>6<"))
        SaveSetting(Application.ProductName, "Startup", "renumberTemplates", templates & Path.DirectorySeparatorChar)
        Dim f As String = sampleCopy(dir)
        Dim main As frmMain = openEditor(f, "-renumtemplate", "FromLine6", "-DncNetCall", "true")
        main.getActiveDocument().renumber(True)
        Assert.Equal({"$1", "G90 G54", "N10 G00 X100. Z50.", "N10 M200"}, File.ReadAllLines(f).Skip(2).Take(4).ToArray)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub ClosingMovesTheFileToTheDncInputDirWithTheGivenExtension()
        Dim dir As String = tempDir()
        Dim input As String = Path.Combine(dir, "in")
        Directory.CreateDirectory(input)
        Dim f As String = Path.Combine(dir, "O100.edt")
        File.WriteAllText(f, "G1 X1" & vbCrLf)
        ' Windows paths, as the DNC plugin sends them (MONO_IOMAP maps them).
        Dim main As frmMain = openEditor(f.Replace("/", "\"), "-DncNetCall", "true", "-dncInputDir", input.Replace("/", "\"), "-dncInputExt", ".dnc")
        ' DoEvents after Close lets the closing finish. The file then leaves its folder and
        ' reappears in the input folder with its base name, O100, its extension replaced by .dnc,
        ' and its content unchanged.
        main.getActiveDocument().Close()
        Application.DoEvents()
        Assert.False(File.Exists(f))
        Assert.Equal("G1 X1" & vbCrLf, File.ReadAllText(Path.Combine(input, "O100.dnc")))
        main.Dispose()
    End Sub

    ' Runs act while a timer hands each modal dialog the editor opens (ShowDialog, MsgBox) to answer.
    Private Shared Sub withDialogs(answer As Action(Of Form), act As Action)
        ' A WinForms timer ticks on the UI thread, and a modal dialog pumps messages, so the
        ' handler runs while ShowDialog or MsgBox blocks act. ToArray copies OpenForms so answer
        ' may close forms during the loop. A dialog still open at the next tick, 200 ms later, is
        ' passed to answer again.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                                   If f.Modal Then answer(f)
                               Next
                           End Sub
        t.Start()
        Try
            act()
        Finally
            ' Finally stops the timer even when act throws, so later tests get no stray answers.
            t.Dispose()
        End Try
    End Sub

    ' The titles of the modal dialogs that act opens; each is closed.
    Private Shared Function dialogsDuring(act As Action) As List(Of String)
        ' Assert.Empty and Assert.Single on this list count how many dialogs were shown.
        Dim seen As New List(Of String)
        withDialogs(Sub(d)
                        seen.Add(d.Text)
                        d.Close()
                    End Sub, act)
        Return seen
    End Function

    ' Raises a control's event as WinForms does for the user's action (Mono's ToolStripItem.PerformClick
    ' raises no ItemClicked, and no drop comes from outside under Xvfb).
    Private Shared Sub raise(c As Control, onEvent As String, e As EventArgs)
        ' GetMethod with NonPublic and Instance finds protected methods inherited from ToolStrip
        ' or Control. It throws if the name is overloaded and returns Nothing if it is absent.
        c.GetType().GetMethod(onEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ' A program of two canals with n lines each, synchronised by M200 every 10 lines; ends with a newline.
    Private Shared Function synchroProgram(dir As String, n As Integer) As String
        ' For n = 80 each canal gets 80 lines with M200 at i = 10, 20 and so on up to 80: 8 marks
        ' a canal. That makes 2 + 2 × 82 + 4 = 170 lines in all, canal 1 moving to X1001 and up,
        ' canal 2 to X2001 and up.
        Dim lines As New List(Of String) From {"%", "O1 (S)"}
        For c As Integer = 1 To 2
            lines.Add("$" & c)
            For i As Integer = 1 To n
                lines.Add(If(i Mod 10 = 0, "M200", "G1 X" & (c * 1000 + i)))
            Next
            lines.Add("M30")
        Next
        lines.AddRange({"(FOOT)", "L1=0001000000", "R=0000000003", "%"})
        Dim f As String = Path.Combine(dir, "s.nc")
        File.WriteAllText(f, String.Join(vbCrLf, lines) & vbCrLf)
        Return f
    End Function

    Private Shared Function synchroParams(dir As String, ParamArray extra() As String) As String
        Dim f As String = Path.Combine(dir, "synchro.txt")
        ' The extra lines go between the fixed head lines and the FootParams: block; WriteAllLines
        ' ends every line, the last included, with a newline.
        File.WriteAllLines(f, {"$1", "$2", "$3", "(FOOT)", "M200", "123"}.Concat(extra).Concat({"FootParams:", "-", "L1=;1;True;L1;L1;L1;L1", "R=;1;False;R;R;R;R"}))
        Return f
    End Function

    ' The editor on a synchro program of n lines a canal (f), with the synchro parameters plus extra.
    Private Shared Function openSynchro(n As Integer, ByRef f As String, ParamArray extra() As String) As frmMain
        ' f is ByRef so callers can read the program path back; a literal Nothing is accepted by
        ' VB, which passes a temporary.
        Dim dir As String = tempDir()
        f = synchroProgram(dir, n)
        Return openEditor(f, "-synchro", synchroParams(dir, extra), "-DncNetCall", "true")
    End Function

    <Fact>
    Public Sub UndoTakesBackTheInsertAndRedoPutsItBack()
        Dim f As String = sampleCopy(tempDir())
        Dim main As frmMain = openEditor(f, "-DncNetCall", "true")
        Dim box = main.getActiveDocument().textControl
        Dim text As String = box.Text
        ' An empty selection at 0 puts the caret at the start, so SelectedText inserts "XYZ "
        ' before everything.
        box.Select(0, 0)
        box.SelectedText = "XYZ "
        main.mnuEditUndo.PerformClick()
        Assert.Equal(text, box.Text)
        main.mnuEditRedo.PerformClick()
        Assert.Equal("XYZ " & text, box.Text)
        main.mnuFileSave.PerformClick()
        ' Comparing the saved file with the box text plus the insert shows that saving writes the
        ' text exactly as the box holds it.
        Assert.Equal("XYZ " & text, File.ReadAllText(f))
        main.Dispose()
    End Sub

    <Fact>
    Public Sub SavingAFileWithAByteOrderMarkKeepsItsEncoding()
        ' Both Encoding.Unicode and Encoding.UTF8 make File.WriteAllText write a byte order mark,
        ' so each save must reproduce the original bytes, mark included.
        For Each enc As System.Text.Encoding In {System.Text.Encoding.Unicode, System.Text.Encoding.UTF8}
            Dim f As String = Path.Combine(tempDir(), "u.nc")
            File.WriteAllText(f, "O1 (ΩΔ 中)" & vbCrLf & "G1 X1" & vbCrLf, enc)
            Dim bytes() As Byte = File.ReadAllBytes(f)
            Dim main As frmMain = openEditor(f, "-DncNetCall", "true")
            main.mnuFileSave.PerformClick()
            Assert.Equal(bytes, File.ReadAllBytes(f))
            main.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub GotoLineLandsOnTheLineAsked()
        Dim main As frmMain = openEditor(sampleCopy(tempDir()), "-DncNetCall", "true")
        withDialogs(Sub(d)
                        ' The dialog's fields are found by control name, so renaming TextBoxLineNr
                        ' or cmdOK breaks this test.
                        d.Controls("TextBoxLineNr").Text = "3"
                        CType(d.Controls("cmdOK"), Button).PerformClick()
                    End Sub, Sub() main.mnuToolsGotoLine.PerformClick())
        Assert.Equal(2, main.getActiveDocument().textControl.CurrentLine)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub ClosingAFileOpenedWithSlashesDeletesItsBackups()
        Dim f As String = sampleCopy(tempDir())
        File.WriteAllText(f & "~1~", "old")
        ' No -DncNetCall here, and the stored setting turns off the backup-deletion confirmation,
        ' so closing deletes the "~1~" copy without asking.
        Dim main As frmMain = openEditor(f)
        main.mnuFileClose.PerformClick()
        Application.DoEvents()
        Assert.False(File.Exists(f & "~1~"))
        main.Dispose()
    End Sub

    <Fact>
    Public Sub SplitViewOfAFileEndingWithANewlineShowsItsSections()
        Dim f As String = sampleCopy(tempDir())
        Dim main As frmMain = openEditor(f, "-splitini", Path.Combine(dataDir, "EdtSplit.ini"), "-DncNetCall", "true")
        ' Raising OnItemClicked for the tbBtnSplit item stands in for a click; no dialog may
        ' appear for sample.nc.
        Assert.Empty(dialogsDuring(Sub() raise(main.tbToolBar, "OnItemClicked", New ToolStripItemClickedEventArgs(main.tbToolBar.Items("tbBtnSplit")))))
        Assert.True(main.getActiveDocument().IsSplittedDocument)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub SplitWithoutItsDefinitionFileTellsAndStaysWhole()
        ' The ini path points into a fresh, empty folder, so the file is missing: exactly one
        ' dialog shows and the document stays whole.
        Dim main As frmMain = openEditor(sampleCopy(tempDir()), "-splitini", Path.Combine(tempDir(), "EdtSplit.ini"), "-DncNetCall", "true")
        Assert.Single(dialogsDuring(Sub() raise(main.tbToolBar, "OnItemClicked", New ToolStripItemClickedEventArgs(main.tbToolBar.Items("tbBtnSplit")))))
        Assert.False(main.getActiveDocument().IsSplittedDocument)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub SynchroPanesScrollTogether()
        ' 80 lines a canal are enough for line index 60 to lie below the first screen, so moving
        ' the caret there must scroll canal 1 and canal 2 must follow to the same first visible
        ' line.
        Dim main As frmMain = openSynchro(80, Nothing)
        main.mnuToolsSynchro2.PerformClick()
        Application.DoEvents()
        Dim view = main.getActiveDocument().getDocSynchro()
        view.textControlCanal1.Focus()
        view.textControlCanal1.Select(view.textControlCanal1.Lines(60).Position, 0)
        Application.DoEvents()
        Assert.NotEqual(0, view.textControlCanal1.FirstVisibleLine)
        Assert.Equal(view.textControlCanal1.FirstVisibleLine, view.textControlCanal2.FirstVisibleLine)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub FootParametersKeepTheOtherFootLines()
        Dim f As String = Nothing
        Dim main As frmMain = openSynchro(5, f)
        main.mnuToolsSynchro2.PerformClick()
        Dim view = main.getActiveDocument().getDocSynchro()
        ' The first click brings up a DocumentSynchroFoot child; after its fields change, the
        ' second click writes them back into the foot text.
        view.btnFootParam.PerformClick()
        Dim foot = view.Controls.OfType(Of DocumentSynchroFoot).Single
        ' Fields are reached by child index, so their order matters. 2 and 5 become L1=0002000000
        ' and R=0000000005, keeping the ten-digit width, while the "(FOOT)" and "%" lines stay.
        foot.Controls(1).Text = "2"
        foot.Controls(3).Text = "5"
        view.btnFootParam.PerformClick()
        ' The trailing empty element shows the foot text ends with CRLF.
        Assert.Equal({"(FOOT)", "L1=0002000000", "R=0000000005", "%", ""}, Split(view.textControlFoot.Text, vbCrLf))
        main.mnuFileSave.PerformClick()
        Assert.EndsWith("M30" & vbCrLf & "(FOOT)" & vbCrLf & "L1=0002000000" & vbCrLf & "R=0000000005" & vbCrLf & "%" & vbCrLf, File.ReadAllText(f))
        main.Dispose()
    End Sub

    <Fact>
    Public Sub SwitchingProgramComesBackWholeFromTheThreeCanalView()
        Dim f As String = Nothing
        Dim main As frmMain = openSynchro(30, f, "<SWITCHING>", "CODE=M9000", "CANAL1BEGIN=$1", "CANAL1END=M30", "CANAL2BEGIN=$2", "CANAL2END=M30", "</SWITCHING>")
        Dim text As String = File.ReadAllText(f)
        main.mnuToolsSynchro3.PerformClick()
        main.mnuToolsSynchroNo.PerformClick()
        ' Splitting into three canals and returning to the unsynchronised view must give back the
        ' file's exact text.
        Assert.Equal(text, main.getActiveDocument().textControl.Text)
        main.Dispose()
    End Sub

    <Fact>
    Public Sub PluginCommandLineWithoutSynchroFileAsksNothing()
        Dim main As frmMain = Nothing
        ' PotFile.cs passes -synchro "" when the pot has no SynchroParam.txt.
        Assert.Empty(dialogsDuring(Sub() main = openEditor(sampleCopy(tempDir()), "-synchro", "", "-splitini", "", "-DncNetCall", "true")))
        Assert.False(main.getActiveDocument().isSynchroFileParamsSet())
        main.Dispose()
    End Sub

    <Fact>
    Public Sub DroppedFilesOpen()
        Dim f As String = sampleCopy(tempDir())
        Dim main As frmMain = openEditor()
        ' The constructor hooks DragDrop on the MDI client area, and OnDragDrop raises that event
        ' with a FileDrop list of one path.
        Dim area As MdiClient = main.Controls.OfType(Of MdiClient).Single
        Dim data As New DataObject(DataFormats.FileDrop, New String() {f})
        raise(area, "OnDragDrop", New DragEventArgs(data, 0, 10, 10, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.Equal(f, main.getActiveDocument().getPath())
        main.Dispose()
    End Sub

    <Fact>
    Public Sub DefaultApplicationAndHelpGoToXdgOpenWithSlashes()
        Dim dir As String = tempDir()
        Dim record As String = Path.Combine(dir, "xdg-open.log")
        ' A fake xdg-open appends its arguments to the log, and putting its folder first on PATH
        ' makes it the one started.
        File.WriteAllText(Path.Combine(dir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$@"" >> '" & record & "'" & vbLf)
        Shell("chmod +x " & Path.Combine(dir, "xdg-open"), AppWinStyle.Hide, True)
        Environment.SetEnvironmentVariable("PATH", dir & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim f As String = sampleCopy(dir)
        Dim main As frmMain = openEditor(f.Replace("/", "\"), "-language", "English", "-DncNetCall", "true")
        Dim recorded = Function(n As Integer) As String()
                           ' Polls up to 50 × 100 ms = 5 s for n recorded lines, then returns
                           ' whatever the log holds.
                           For i As Integer = 1 To 50
                               If File.Exists(record) AndAlso File.ReadAllLines(record).Length = n Then Exit For
                               Threading.Thread.Sleep(100)
                           Next
                           Return File.ReadAllLines(record)
                       End Function
        Assert.Empty(dialogsDuring(Sub()
                                       main.mnuViewFileEnDefaultApp.PerformClick()
                                       ' Waiting for the first record before the help click fixes
                                       ' the order of the two lines in the log.
                                       recorded(1)
                                       main.mnuHelpContents.PerformClick()
                                   End Sub))
        ' Help files are looked for beside the program (here the test runner).
        Assert.Equal({f, Path.Combine(Application.StartupPath, "languages", "English", "help", "help_" & Application.ProductName & ".html")}, recorded(2))
        main.Dispose()
    End Sub
End Class
