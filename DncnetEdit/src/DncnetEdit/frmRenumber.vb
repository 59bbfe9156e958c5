' Renumbers the lines of an open document's file into a second file beside it, shows the result as
' a preview, and lets the user keep it or throw it away. The numbering rules live in named
' template files. Choosing an entry in the template list first writes the text-box values back
' into the current RenumberParam and saves them to its file. It then points RenumberParamFile at
' the new template, whose setter reloads the parameters and refills the boxes. cmdOK_Click saves
' the values and runs renumberFromFile, which streams each line through renumberLine and
' getRenumberNumberString while a shared counter carries the next number; keepIt then replaces the
' original file and keepItNot deletes the copy.
Namespace DncnetEdit
Public Class frmRenumber

    #Region "members"

    #Region "variables"

    ''' <summary>
    ''' Current parameter set. When it is Nothing, the renumber methods fall back to plain 1, 2, 3
    ''' numbering that strips any leading digits and spaces.
    ''' </summary>
    Private theRenumberParam As RenumberParam
    ''' <summary>
    ''' Full path of the template file the parameters are loaded from and saved to. Nothing means
    ''' defaults are loaded and nothing is saved.
    ''' </summary>
    Private theRenumberParamFile As String
    Private documentPath As String
    ''' <summary>
    ''' Output path for the renumbered copy, made by appending a dot and the renumber extension to
    ''' documentPath. keepIt renames it over documentPath and keepItNot deletes it.
    ''' </summary>
    Private documentRenumberedPath As String
    ''' <summary>
    ''' Caption of the first list entry, which stands for creating a template rather than for a
    ''' template file. Selecting it prompts for a name.
    ''' </summary>
    Private newTemplateName As String
    Private theTemplateNameToSelect As String
    ''' <summary>
    ''' Must be set by the caller before renumbering. renumberFromFile does nothing while either is
    ''' Nothing, and keepIt and keepItNot use them without checks.
    ''' </summary>
    Friend mainForm As frmMain
    Friend document As frmDocument
    ''' <summary>
    ''' When True, loading the form runs OK at once and keeps the result unless renumbering failed,
    ''' so the preview is never offered.
    ''' </summary>
    Friend quick As Boolean
    ''' <summary>
    ''' Set only by the error path of renumberFromFile and cleared by cmdOK_Click before each run.
    ''' It stops quick mode from replacing the document after a failure.
    ''' </summary>
    Private renumberFailed As Boolean
    #End Region

    #End Region

    #Region "properties"
    ' holds the parameters for renumbering
    Private Property RenumberParam() As RenumberParam
        Get
            Return theRenumberParam
        End Get
        Set(ByVal value As RenumberParam)
            theRenumberParam = value
            If theRenumberParam Is Nothing Then
                ' reset all parameters to nothing
                Me.TextBoxFirstProgramLineContainsString.Text = ""
                Me.TextBoxFirstProgramLineNr.Text = ""
                Me.TextBoxMinNumberOfCharForNumber.Text = ""
                Me.TextBoxBeginNumberString.Text = ""
                Me.TextBoxOldBeginNumberString.Text = ""
                Me.TextBoxBeginsOfNotRenumberedLines.Text = ""
                Me.TextBoxBeginNumber.Text = ""
                Me.TextBoxNumberIncrement.Text = ""
                Me.TextBoxMaxNumber.Text = ""
                Me.TextBoxRestartNumber.Text = ""
                Me.CheckBoxDoNumberEmptyLines.Checked = False
                Me.CheckBoxDoCommentEmptyLines.Checked = False
                Me.TextBoxCommentString.Text = ""
            Else
                With theRenumberParam
                    ' A non-Nothing value is always reloaded here, from RenumberParamFile when one
                    ' is set and from defaults otherwise. Any values already in the object are
                    ' replaced before the boxes are filled.
                    If Me.RenumberParamFile Is Nothing Then
                        .loadDefault()
                    Else
                        .loadFromFile(Me.RenumberParamFile)
                    End If
                    Me.TextBoxFirstProgramLineContainsString.Text = .firstProgramLineContainsString
                    Me.TextBoxFirstProgramLineNr.Text = .firstProgramLineNr
                    Me.TextBoxMinNumberOfCharForNumber.Text = .minNumberOfCharForNumber
                    Me.TextBoxBeginNumberString.Text = .beginNumberString
                    Me.TextBoxOldBeginNumberString.Text = .oldBeginNumberString
                    Me.TextBoxBeginsOfNotRenumberedLines.Text = .beginsOfNotRenumberedLines
                    Me.TextBoxBeginNumber.Text = .beginNumber
                    Me.TextBoxNumberIncrement.Text = .numberIncrement
                    Me.TextBoxMaxNumber.Text = .maxNumber
                    Me.TextBoxRestartNumber.Text = .restartNumber
                    Me.CheckBoxDoNumberEmptyLines.Checked = .doNumberEmptyLines
                    Me.CheckBoxDoCommentEmptyLines.Checked = .doCommentEmptyLines
                    Me.TextBoxCommentString.Text = .commentString
                End With
            End If
            ' Called directly because setting Checked to the value it already has raises no
            ' CheckedChanged event. Without this call the comment box's enabled state could
            ' disagree with the loaded value.
            CheckBoxDoCommentEmptyLines_CheckedChanged(Nothing, Nothing)
        End Set
    End Property
    Private Property RenumberParamFile() As String
        Get
            Return theRenumberParamFile
        End Get
        Set(ByVal value As String)

            ' After the path is stored, the property is assigned to itself so its setter runs
            ' again. This loads the new file into the same object and refreshes every box; a
            ' Nothing path makes that reload use defaults.
            theRenumberParamFile = value
            ' reset values from file
            Me.RenumberParam = Me.RenumberParam
        End Set
    End Property
    ' template to select when the templates are loaded, empty means the last used one
    Public Property templateNameToSelect() As String
        Get
            Return theTemplateNameToSelect
        End Get
        Set(ByVal value As String)
            ' An empty or missing name falls back to the name stored under
            ' lastUsedRenumberTemplateName. If reading the registry throws, the previous value
            ' stays.
            If value Is Nothing Or value = "" Then
                Try
                    theTemplateNameToSelect = getSomethingFromRegistry("lastUsedRenumberTemplateName")
                Catch ex As Exception
                End Try
            Else
                theTemplateNameToSelect = value
            End If
        End Set
    End Property

    #End Region

    #Region "methods"

    #Region "private methods"
    ' read values from Textboxes to renumberparam
    Private Sub setValuesToRenumberParamAndSave()
        ' Each field is copied only when it differs from its box, and any difference sets
        ' hasChanged, so an untouched template is not rewritten.
        If theRenumberParam IsNot Nothing Then
            With theRenumberParam
                If .firstProgramLineContainsString <> Me.TextBoxFirstProgramLineContainsString.Text Then
                    .firstProgramLineContainsString = Me.TextBoxFirstProgramLineContainsString.Text
                    .hasChanged = True
                End If
                ' Empty numeric boxes are filled with a default before conversion, so CInt never
                ' sees an empty string and the user sees the value that was used. The defaults are
                ' 0 for the first line number and the width, 1 for the begin number and the
                ' increment, and 2147483647 for the maximum.
                If Me.TextBoxFirstProgramLineNr.Text = "" Then Me.TextBoxFirstProgramLineNr.Text = 0
                If .firstProgramLineNr <> CInt(Me.TextBoxFirstProgramLineNr.Text) Then
                    .firstProgramLineNr = Me.TextBoxFirstProgramLineNr.Text
                    .hasChanged = True
                End If
                If Me.TextBoxMinNumberOfCharForNumber.Text = "" Then Me.TextBoxMinNumberOfCharForNumber.Text = 0
                If .minNumberOfCharForNumber <> CInt(Me.TextBoxMinNumberOfCharForNumber.Text) Then
                    .minNumberOfCharForNumber = Me.TextBoxMinNumberOfCharForNumber.Text
                    .hasChanged = True
                End If
                If .beginNumberString <> Me.TextBoxBeginNumberString.Text Then
                    .beginNumberString = Me.TextBoxBeginNumberString.Text
                    .hasChanged = True
                End If
                If .oldBeginNumberString <> Me.TextBoxOldBeginNumberString.Text Then
                    .oldBeginNumberString = Me.TextBoxOldBeginNumberString.Text
                    .hasChanged = True
                End If
                If .beginsOfNotRenumberedLines <> Me.TextBoxBeginsOfNotRenumberedLines.Text Then
                    .beginsOfNotRenumberedLines = Me.TextBoxBeginsOfNotRenumberedLines.Text
                    .hasChanged = True
                End If
                If Me.TextBoxBeginNumber.Text = "" Then Me.TextBoxBeginNumber.Text = 1
                If .beginNumber <> CInt(Me.TextBoxBeginNumber.Text) Then
                    .beginNumber = Me.TextBoxBeginNumber.Text
                    .hasChanged = True
                End If
                If Me.TextBoxNumberIncrement.Text = "" Then Me.TextBoxNumberIncrement.Text = 1
                If .numberIncrement <> CInt(Me.TextBoxNumberIncrement.Text) Then
                    .numberIncrement = Me.TextBoxNumberIncrement.Text
                    .hasChanged = True
                End If
                If Me.TextBoxMaxNumber.Text = "" Then Me.TextBoxMaxNumber.Text = Integer.MaxValue
                If .maxNumber <> CInt(Me.TextBoxMaxNumber.Text) Then
                    .maxNumber = Me.TextBoxMaxNumber.Text
                    .hasChanged = True
                End If
                ' An empty restart number copies the begin number box, which by now holds at least
                ' 1. With begin number 10 the restart becomes 10 too.
                If Me.TextBoxRestartNumber.Text = "" Then Me.TextBoxRestartNumber.Text = Me.TextBoxBeginNumber.Text
                If .restartNumber <> CInt(Me.TextBoxRestartNumber.Text) Then
                    .restartNumber = Me.TextBoxRestartNumber.Text
                    .hasChanged = True
                End If
                If .doNumberEmptyLines <> Me.CheckBoxDoNumberEmptyLines.Checked Then
                    .doNumberEmptyLines = Me.CheckBoxDoNumberEmptyLines.Checked
                    .hasChanged = True
                End If
                If .doCommentEmptyLines <> Me.CheckBoxDoCommentEmptyLines.Checked Then
                    .doCommentEmptyLines = Me.CheckBoxDoCommentEmptyLines.Checked
                    .hasChanged = True
                End If
                If .commentString <> Me.TextBoxCommentString.Text Then
                    .commentString = Me.TextBoxCommentString.Text
                    .hasChanged = True
                End If

                ' Saving needs both a change and a file. With no template file, edited values live
                ' only in this object for the current run.
                If .hasChanged Then
                    If Me.RenumberParamFile IsNot Nothing Then
                        .saveToFile(Me.RenumberParamFile)
                    End If
                End If
            End With

        End If
    End Sub
    Private Sub frmRenumber_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' While no template file is set, this setter fills the boxes with defaults, before the
        ' template list has a chance to choose a file.
        Me.RenumberParam = New RenumberParam
        loadAll()
    End Sub
    Private Sub loadAll()
        ' The create entry's caption is read before loadTemplates, so the list and the selection
        ' handler compare against the same text.
        newTemplateName = loadLanguageResString("tbBtnNew")
        loadResStrings()
        ' Loading the templates may select an entry, which raises SelectedIndexChanged and loads
        ' that template. In quick mode, OK therefore runs with the chosen template's values.
        loadTemplates()
        If quick Then cmdOK_Click(Me, Nothing)
    End Sub
    ''' <summary>
    ''' Labels and buttons are translated on the form and on each tab page, because controls inside
    ''' a page are not in the form's own Controls collection. The title comes from the resource key
    ''' stored in Tag.
    ''' </summary>
    Public Sub loadResStrings()
        ModuleGeneral.LoadResStringsLabels(Me.Controls)
        ModuleGeneral.LoadResStringsButtons(Me.Controls)
        For Each tbPage As TabPage In Me.TabControl1.TabPages
            ModuleGeneral.LoadResStringsLabels(tbPage.Controls)
            ModuleGeneral.LoadResStringsButtons(tbPage.Controls)
        Next
        Me.Text = loadLanguageResString(Me.Tag)
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' get changes to renumberparam
        setValuesToRenumberParamAndSave()
        ' renumber document from renumberparamfile
        renumberFailed = False
        ' renumberFromFile reads theRenumberParam rather than the text boxes, so the save step
        ' above must come first. Failure is reported through renumberFailed, not as an exception.
        renumberFromFile()
        ' write last used template to registry
        Try
            ' Registry errors are ignored, so a failed write never blocks the result.
            ' templateNameToSelect reads this name back when it is given an empty value.
            writeSomethingInRegistry("lastUsedRenumberTemplateName", getSelectedTemplateName)
        Catch ex As Exception

        End Try
        ' In quick mode the result is kept only after a successful run; otherwise the form stays
        ' open.
        If Me.quick And Not renumberFailed Then Me.keepIt()
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' These two buttons act on the preview: one discards the copy and returns to the settings tab,
    ''' the other replaces the document and closes the form.
    ''' </summary>
    Private Sub cmdCancelKeepIt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelKeepIt.Click
        keepItNot()
    End Sub
    Private Sub cmdOkKeepIt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOkKeepIt.Click
        keepIt()
    End Sub
    Private Sub TextBoxFirstProgramLineContainsString_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFirstProgramLineContainsString.TextChanged
        ' A search string takes precedence over the fixed start line, so the line number box is
        ' editable only while the string is empty.
        Me.TextBoxFirstProgramLineNr.Enabled = (Me.TextBoxFirstProgramLineContainsString.Text = "")
    End Sub
    Private Sub TextBoxFirstProgramLineNr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFirstProgramLineNr.TextChanged
        onlyIntegerInTextBox(Me.TextBoxFirstProgramLineNr)
    End Sub
    Private Sub TextBoxMinNumberOfCharForNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxMinNumberOfCharForNumber.TextChanged
        onlyIntegerInTextBox(Me.TextBoxMinNumberOfCharForNumber)
    End Sub
    Private Sub TextBoxBeginNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxBeginNumber.TextChanged
        onlyIntegerInTextBox(Me.TextBoxBeginNumber)
    End Sub
    Private Sub TextBoxNumberIncrement_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNumberIncrement.TextChanged
        onlyIntegerInTextBox(Me.TextBoxNumberIncrement)
    End Sub
    Private Sub TextBoxMaxNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxMaxNumber.TextChanged
        onlyIntegerInTextBox(Me.TextBoxMaxNumber)
    End Sub
    Private Sub TextBoxRestartNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxRestartNumber.TextChanged
        onlyIntegerInTextBox(Me.TextBoxRestartNumber)
    End Sub
    ''' <summary>
    ''' Removes every character that is not a digit, then restores the caret and selection clamped
    ''' to the shorter text. For example, "1a2" with the caret at 3 becomes "12" with the caret at
    ''' 2. Minus signs are removed too, so these boxes hold only non-negative numbers.
    ''' </summary>
    Private Sub onlyIntegerInTextBox(ByRef theTextBox As TextBox)
        If theTextBox IsNot Nothing Then
            Dim selStart As Integer = theTextBox.SelectionStart
            Dim selLength As Integer = theTextBox.SelectionLength
            Dim i As Integer
            Dim theString As String = theTextBox.Text
            Dim ergString As String = ""
            For i = 0 To Len(theString) - 1
                If Char.IsDigit(theString.Chars(i)) Then
                    ergString &= theString.Chars(i)
                End If
            Next
            theTextBox.Text = ergString
            theTextBox.Text = ReplaceStringsInString(ReplaceStringsInString(theTextBox.Text, " ", ""), ".", "")
            ' Removed characters shorten the text, so the saved start and length are cut back to
            ' fit before they are restored.
            If (selStart > Len(theTextBox.Text)) Then selStart = Len(theTextBox.Text)
            If (selStart + selLength > Len(theTextBox.Text)) Then selLength = Len(theTextBox.Text) - selStart
            If (selStart <> -1 And selLength <> -1) Then
                theTextBox.SelectionStart = selStart
                theTextBox.SelectionLength = selLength
            End If
        End If
    End Sub
    Private Sub CheckBoxDoCommentEmptyLines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxDoCommentEmptyLines.CheckedChanged
        ' Also called from the RenumberParam setter with Nothing arguments, so it must not use
        ' sender or e.
        Me.TextBoxCommentString.Enabled = Me.CheckBoxDoCommentEmptyLines.Checked
    End Sub
    ''' <summary>
    ''' Rebuilds the list from scratch. The create entry always comes first, followed by one entry
    ''' for each file in the template directory that has the renumber extension.
    ''' </summary>
    Private Sub loadTemplates()
        Me.cmdTemplateFolder.Text = loadLanguageResString("btnRenumTemplateFolder")
        Me.ListBoxTemplates.Items.Clear()
        If newTemplateName Is Nothing Then
            newTemplateName = loadLanguageResString("tbBtnNew")
            If newTemplateName Is Nothing Then newTemplateName = "New"
        End If
        Me.ListBoxTemplates.Items.Add(newTemplateName)
        Dim templateDirName As String = getRenumberTemplateDirectory()
        If templateDirName IsNot Nothing Then
            Me.cmdTemplateFolder.Text &= " " & templateDirName
            Dim theTemplateDirInfo As New System.IO.DirectoryInfo(templateDirName)
            If theTemplateDirInfo.Exists Then
                Dim theTemplateFiles As System.IO.FileInfo() = theTemplateDirInfo.GetFiles("*." & getRenumExt)
                Dim aTemplateFile As System.IO.FileInfo
                For i As Integer = 0 To theTemplateFiles.Length - 1
                    aTemplateFile = theTemplateFiles(i)
                    ' The shown name drops the extension and its dot: with a three-letter
                    ' extension such as "abc", "mill.abc" (8 characters) keeps Substring(0, 8 - 3
                    ' - 1), which is "mill".
                    Me.ListBoxTemplates.Items.Add(aTemplateFile.Name.Substring(0, aTemplateFile.Name.Length - getRenumExt.Length - 1))
                Next
                ' if this is a new Template
                If Not selectTemplateNameIfPossible(Me.templateNameToSelect) Then
                    ' A requested name that has no file yet becomes a new template with default
                    ' values; an empty name leaves nothing selected. makeNewTemplate calls
                    ' loadTemplates again, and the saved file then makes the name selectable.
                    If Me.templateNameToSelect IsNot Nothing And Me.templateNameToSelect <> "" Then
                        makeNewTemplate(Me.templateNameToSelect)
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub cmdTemplateFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTemplateFolder.Click
        ' Asks before changing the directory. The current selection is remembered first because
        ' loadTemplates clears the list, and it is reselected only if a template with that name
        ' exists in the new folder.
        If MsgBox(loadLanguageResString("msgRenumberChooseTemplateDir") & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            getUserRenumberTemplateDirectory()
            Dim selTemplateName As String = Me.getSelectedTemplateName
            loadTemplates()
            Me.selectTemplateNameIfPossible(selTemplateName)
        End If
    End Sub
    ''' <summary>
    ''' With no selection the result is Nothing, and any failed conversion of the item to String
    ''' also yields Nothing.
    ''' </summary>
    Private Function getSelectedTemplateName() As String
        Try
            Return Me.ListBoxTemplates.SelectedItem
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ' box can only contain objects, so a strings value is compared to ==.ToString
    Private Function selectTemplateNameIfPossible(ByVal templateName As String) As Boolean
        ' The match ignores case and selects the first hit. Selecting raises SelectedIndexChanged,
        ' which loads that template. A Nothing name throws inside the Try for every item, so the
        ' result is False.
        Dim i As Integer
        Dim index As Integer = -1
        With Me.ListBoxTemplates.Items
            For i = 0 To .Count - 1
                Try
                    If CType(.Item(i), String).ToLower = templateName.ToLower Then
                        index = i
                        Exit For
                    End If
                Catch ex As Exception
                End Try
            Next
        End With
        If index <> -1 Then
            Me.ListBoxTemplates.SelectedIndex = index
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Writes a default template under the given name into the template directory, then rebuilds
    ''' the list and selects it. The path is joined by plain concatenation, so the directory string
    ''' is used as a prefix exactly as returned.
    ''' </summary>
    Private Sub makeNewTemplate(ByVal name As String)
        If Me.RenumberParam Is Nothing Then Me.RenumberParam = New RenumberParam
        Me.RenumberParam.loadDefault()
        RenumberParamFile = getRenumberTemplateDirectory() & name & "." & getRenumExt
        Me.RenumberParam.saveToFile(Me.RenumberParamFile)
        loadTemplates()
        ' Selecting raises SelectedIndexChanged, which points RenumberParamFile at this same file.
        ' The message appears only when the name is found in the rebuilt list.
        If Me.selectTemplateNameIfPossible(name) Then
            MsgBox(name & " " & loadLanguageResString("msgRenumTemplateCreated"))
        End If
    End Sub
    ' user selected template
    Private Sub ListBoxTemplates_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxTemplates.SelectedIndexChanged
        Dim selectedTemplateName As String = getSelectedTemplateName()
        If Not (selectedTemplateName Is Nothing Or selectedTemplateName = "") Then

            If selectedTemplateName <> newTemplateName Then
                ' before anything is set to the new selected renumberparamfile, the values have to be set to renumberParam and saved
                Me.setValuesToRenumberParamAndSave()
                ' Switching the path before saving would reload the boxes from the newly chosen
                ' file and lose the edits made to the previous template.
                RenumberParamFile = getRenumberTemplateDirectory() & selectedTemplateName & "." & getRenumExt

            Else
                ' Picking the create entry asks for a name. Empty input and the create entry's own
                ' caption are refused, and an existing name selects that template instead of
                ' overwriting it.
                Dim templateName As String = stringBox(loadLanguageResString("msgRenumTemplateGiveNewName"))
                If Not templateName Is Nothing And templateName <> "" And templateName <> newTemplateName Then
                    If Not Me.selectTemplateNameIfPossible(templateName) Then
                        makeNewTemplate(templateName)
                    Else
                        MsgBox(templateName & " " & loadLanguageResString("msgRenumTemplateAllreadyExists"))
                    End If
                Else
                    If templateName = newTemplateName Then
                        MsgBox(loadLanguageResString("msgRenumTemplateNameForbidden") & ": " & templateName)
                    End If
                End If
            End If
        End If
    End Sub
    ' renumbers the document's file into a second file and shows it
    Private Sub renumberFromFile()
        ' Without both the main form and the document nothing happens, and renumberFailed stays
        ' False.
        If Me.mainForm IsNot Nothing And Me.document IsNot Nothing Then

            Me.documentPath = Me.document.getPath
            ' renumbers that file and sets the renumberedPath
            Me.documentRenumberedPath = Me.documentPath & "." & getRenumExt

            ' renumber
            Dim showPos As Boolean = Me.mainForm.doShowTextCursorPosInformations
            ' Cursor position updates in the main form are switched off while the file is
            ' processed. showPos restores them on both the success path and the error path.
            Me.mainForm.doShowTextCursorPosInformations = False
            Me.mainForm.showStatus(loadLanguageResString("msgRenumbering"))
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            ' From here on, any runtime error jumps to hell. That block marks the run as failed,
            ' closes both file numbers and reports the error text.
            On Error GoTo hell
            '--- Process a Textfile line by line ---
            Dim b As Short
            Dim b2 As Short
            Dim Textline As String
            Dim newTextLine As String
            Dim renumberStarted As Boolean = False
            Dim fileLineNr As Integer = 1
            Dim renumberLineNr As Integer = 0
            b = FreeFile()   ' errechnet die nächste freie Dateinummer
            Me.mainForm.Show()
            FileOpen(b, Me.documentPath, OpenMode.Input)
            b2 = FreeFile()
            FileOpen(b2, Me.documentRenumberedPath, OpenMode.Output)
            ' One output line is written for each input line read, so line counts stay equal.
            Do While Not EOF(b)      ' Schleife bis zum Ende von Datei 
                Textline = LineInput(b)    ' Zeile einlesen
                ' Once a start line is found, every following line is renumbered. renumberLineNr
                ' is passed by reference and advanced inside getRenumberNumberString only when a
                ' number is written.
                If Not renumberStarted Then
                    renumberStarted = Me.isThisLineRenumberStart(Textline, fileLineNr, theRenumberParam)
                End If
                If renumberStarted Then
                    newTextLine = renumberLine(Textline, renumberLineNr, theRenumberParam)
                Else
                    newTextLine = Textline
                End If
                PrintLine(b2, newTextLine) ' schreibt die veränderte Zeile in eine neue Datei
                ' With a search string, each matching line resets the counters after it is
                ' written, so the next line starts again at the begin number. Example with begin
                ' 10, increment 10 and no skipped lines: "%", "A", "B", "%", "C" get 10, 10, 20,
                ' 30, 10. With a fixed start line this test stays true for every later line, so
                ' fileLineNr stops counting and nothing is reset.
                If renumberStarted And Me.isThisLineRenumberStart(Textline, fileLineNr, theRenumberParam) Then
                    If theRenumberParam.firstProgramLineContainsString <> "" Then
                        fileLineNr = 1
                        renumberLineNr = 0
                    End If
                Else
                    fileLineNr = fileLineNr + 1 ' lineNr in Datei
                End If
            Loop

            ' Dateien schließen

            FileClose(b)
            FileClose(b2)
            ' On success the preview tab shows the renumbered file in the document's font, and the
            ' title asks whether to keep it.
            Me.TabControl1.SelectedIndex = 1
            Me.Text = loadLanguageResString("msgRenumberDoneKeepIt")
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            Me.textControl.Font = Me.document.textControl.Font
            Me.textControl.loadFile(Me.documentRenumberedPath)
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            ' Jumps over the error block and goes straight to restoring the cursor position
            ' setting.
            GoTo illHelfen
hell:
            renumberFailed = True
            FileClose(b)
            FileClose(b2)
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            MsgBox("RenumberHnc " + Err.Description)
illHelfen:
            Me.mainForm.doShowTextCursorPosInformations = showPos
        End If
    End Sub
    ''' <summary>
    ''' Makes a backup of the document before its file is replaced. The document is then reloaded
    ''' from its path whether or not the file operations succeeded.
    ''' </summary>
    Private Sub keepIt()
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        Me.document.toFront()
        Me.document.makeBackFile()
        ' VB's And evaluates both calls, so the rename is tried even when the delete reports
        ' failure. Either failure shows the message.
        If Not (Me.mainForm.deleteFile(Me.documentPath) And Me.mainForm.renameFile(Me.documentRenumberedPath, Me.documentPath)) Then
            MsgBox(loadLanguageResString("msgRenumberRenameFileProblem") & " " & Me.documentRenumberedPath & " --> " & Me.documentPath)
        End If
        ' reload Document
        Me.mainForm.loadDocumentFromPath(Me.documentPath, True)
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns to the settings tab and deletes the renumbered copy. The document is untouched, so
    ''' parameters can be adjusted and OK run again.
    ''' </summary>
    Private Sub keepItNot()
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        Me.TabControl1.SelectedIndex = 0
        Me.Text = loadLanguageResString(Me.Tag)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        If Not Me.mainForm.deleteFile(Me.documentRenumberedPath) Then
            MsgBox(loadLanguageResString("msgRenumberDeleteFileProblem") & " " & Me.documentRenumberedPath)
        End If
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Without parameters every line counts as the start. Otherwise a search string, matched
    ''' anywhere in the line ignoring case, takes precedence. With an empty string the start is the
    ''' first line whose 1-based number reaches firstProgramLineNr, so 0 and 1 both start at the
    ''' first line.
    ''' </summary>
    Private Function isThisLineRenumberStart(ByRef aline As String, ByVal fileLineNr As Integer, ByRef theRenumberParam As RenumberParam) As Boolean
        If theRenumberParam Is Nothing Then
            Return True
        Else
            With theRenumberParam
                If .firstProgramLineContainsString = "" Then
                    Return (fileLineNr >= .firstProgramLineNr)
                Else
                    Return (aline.ToLower.IndexOf(.firstProgramLineContainsString.ToLower) <> -1)
                End If
            End With
        End If
    End Function
    ' renumbers a line, returns the line unchanged on an error
    Private Function renumberLine(ByRef aLine As String, ByRef aNumber As Integer, ByRef theRenumberParam As RenumberParam) As String
        ' Splits the line into an old number part and the text, then rebuilds it with a new
        ' number. aNumber is shared with the caller and advances only when getRenumberNumberString
        ' is called.
        On Error GoTo hell
        Dim numberEnd As Short
        Dim textStart As Short
        If theRenumberParam Is Nothing Then
            ' original renumbering

            If Len(aLine) = 0 Then
                Return getRenumberNumberString(aNumber, theRenumberParam) & aLine
            Else
                ' Without parameters, the leading run of digits and spaces is treated as the old
                ' number. For example, "  120 G1" stops at G in position 7, so with aNumber 1 the
                ' result is "1 G1". A line of only digits ends up as the new number followed by a
                ' space.
                textStart = -1 'vorbelegung
                numberEnd = 1 'Beginn der Zeilenprüfung
                'Prüfen, ob Zeilennummer in der Datei ist und bis wohin (numberEnd)
                Do While textStart = -1
                    If numberEnd > Len(aLine) Then
                        'Ende der Zeile erreicht, weiter prüfen einstellen
                        textStart = numberEnd
                    ElseIf Not (Asc(Mid(aLine, numberEnd, 1)) >= 48 And Asc(Mid(aLine, numberEnd, 1)) <= 57 Or Mid(aLine, numberEnd, 1) = " ") Then
                        'Ende der Nummer erreicht. von jetzt ab Text vorhanden oder ein Fehler
                        textStart = numberEnd
                    End If
                    numberEnd = numberEnd + 1
                Loop
                Return getRenumberNumberString(aNumber, theRenumberParam) & " " & Microsoft.VisualBasic.Right(aLine, Len(aLine) - textStart + 1) 'Restzeile ab Text hinter neuer Nummer neu anfügen
            End If
        Else
            ' renumbering with parameter
            Dim theText As String = ""
            With theRenumberParam
                If Len(aLine) > 0 Then
                    numberEnd = -1 'vorbelegung
                    textStart = 1 'Beginn der Zeilenprüfung
                    'Prüfen, ob Zeilennummer in der Datei ist und bis wohin (numberEnd)
                    Dim oldBeginIsDeleted As Boolean = False
                    Dim tempaLine As Integer
                    ' Each pass consumes one unit from the front: the old prefix, a space or a
                    ' digit. The first character that is none of these marks where the text
                    ' starts. With old prefix N, "N0120 G01" consumes N, four digits and the
                    ' space, leaving "G01".
                    Do While numberEnd = -1
                        If textStart > Len(aLine) Then
                            'Ende der Zeile erreicht, weiter prüfen einstellen
                            numberEnd = textStart
                        Else
                            tempaLine = textStart
                            ' The old prefix may be removed only once, but anywhere within the
                            ' number part, for example after leading spaces or digits.
                            If (Not oldBeginIsDeleted) And Len(aLine) >= Len(.oldBeginNumberString) + textStart - 1 AndAlso Mid(aLine, textStart, Len(.oldBeginNumberString)) = .oldBeginNumberString Then
                                textStart += Len(.oldBeginNumberString)
                                oldBeginIsDeleted = True
                            End If
                            ' Only one rule may advance per pass, which tempaLine enforces, so a
                            ' space or digit is consumed only when the prefix did not match at
                            ' this position.
                            If textStart = tempaLine AndAlso Mid(aLine, textStart, 1) = " " Then
                                textStart += 1
                            End If
                            If textStart = tempaLine AndAlso (Asc(Mid(aLine, textStart, 1)) >= 48 And Asc(Mid(aLine, textStart, 1)) <= 57) Then
                                textStart += 1
                            End If
                            If textStart = tempaLine Then
                                'Ende der Nummer erreicht. von jetzt ab Text vorhanden oder ein Fehler
                                numberEnd = textStart
                            End If
                        End If
                    Loop
                    ' Everything from numberEnd on is the text. A line made only of an old number
                    ' leaves theText empty and is handled as an empty line below.
                    theText = Microsoft.VisualBasic.Right(aLine, Len(aLine) - numberEnd + 1)
                End If
                ' sonderbehandlung, wenn Line kein Text enthaelt
                If Len(theText) = 0 Then

                    ' When the text is empty and both options are off, the line is written empty
                    ' and no number is used. When both are on, the number is followed by a space
                    ' and the comment string.
                    If .doNumberEmptyLines Then
                        theText = getRenumberNumberString(aNumber, theRenumberParam)
                    End If
                    If .doCommentEmptyLines Then
                        If theText = "" Then
                            theText = .commentString
                        Else
                            theText = theText & " " & .commentString
                        End If
                    End If
                Else
                    ' Line contains real text. If it begins with .begins... dont renumber
                    Dim doRenum As Boolean = True
                    Dim i As Integer
                    ' Entries are checked from index 1 through UBound. Text starting with a listed
                    ' non-empty entry, or any text when an entry is "*", is kept without a number.
                    ' Because the old number was already stripped, such lines lose it, and aNumber
                    ' is not advanced.
                    For i = 1 To UBound(.beginsOfNotRenumberedLinesArray)
                        If Len(.beginsOfNotRenumberedLinesArray(i)) > 0 And theText.StartsWith(.beginsOfNotRenumberedLinesArray(i)) Then
                            doRenum = False
                            Exit For
                        ElseIf .beginsOfNotRenumberedLinesArray(i) = "*" Then	' '*' means no renumbering
                            doRenum = False
                            Exit For
                        End If
                    Next
                    If doRenum Then
                        ' The new number and the text are joined by exactly one space, whatever
                        ' spacing the original line had.
                        theText = getRenumberNumberString(aNumber, theRenumberParam) & " " & theText
                    End If

                End If
            End With
            Return theText
        End If
hell:
        Return aLine

    End Function
    ''' <summary>
    ''' Builds the number text for one line and advances the shared counter by reference. Without
    ''' parameters it yields 1, 2, 3 and so on, raising anything below 1 to 1.
    ''' </summary>
    Private Function getRenumberNumberString(ByRef aNumber As Integer, ByRef theRenumberParam As RenumberParam) As String

        Dim ergString As String = ""
        If theRenumberParam Is Nothing Then
            ' original renumber
            If aNumber < 1 Then aNumber = 1
            ergString = aNumber
            aNumber = aNumber + 1
        Else
            ' renumber with parameters
            With theRenumberParam
                ' The counter is raised to the begin number, and wrapped to the restart number
                ' once it passes the maximum; then it is zero-padded and prefixed. With begin 10,
                ' increment 10, maximum 9990, restart 10, width 4 and prefix N, the first call
                ' turns 0 into N0010 and leaves 20, and a counter of 10000 wraps to N0010 again.
                If aNumber < .beginNumber Then aNumber = .beginNumber
                If aNumber > .maxNumber Then aNumber = .restartNumber
                ergString = aNumber
                ' A width of 0 or less adds no zeros, and a number already wider than the width is
                ' left as it is.
                Do Until Len(ergString) >= .minNumberOfCharForNumber
                    'vorne mit Nullen auffüllen
                    ergString = "0" & ergString
                Loop
                ' The increment is added to the wrapped value, so after a wrap counting continues
                ' from the restart number.
                aNumber = aNumber + .numberIncrement
                'vorne das prefix einsetzen
                ergString = .beginNumberString & ergString
            End With
        End If
        Return ergString


    End Function
    #End Region

    #End Region

End Class
End Namespace
