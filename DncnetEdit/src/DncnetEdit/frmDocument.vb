' Keeps one edited file in an MDI child form, centred on a RichTextBoxDnc whose events update the
' main form's status bar, its save and cut/copy commands, syntax coloring through a TextColorer
' picked from the file extension, and a dirty flag shown as "* " before the path in the title. Two
' other views can cover that control: a DocumentSynchroControl with one to three canal panes,
' built and torn down through SynchroViewCanalNumber and fed by the "synchro" command-line
' parameter, and a split view where a TMultiProg cuts the text into TSection nodes listed in a
' tree. Edits from either view are written back into the main control or joined into the file when
' saving. Per-document command-line parameters are kept in a Hashtable and steer renumbering,
' read-only mode, the split ini file and moving the file on close. Closing saves when needed,
' moves the file if asked, and may delete the numbered backup copies made before some writes.
Option Strict Off
Option Explicit On

Imports ScintillaNET

Namespace DncnetEdit
''' <summary>
''' Many handlers call mainForm without checking it, so the constructor is expected to get a
''' frmMain.
''' </summary>
Friend Class frmDocument
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' myTextControl is the field behind the Handles clauses, so it is declared WithEvents.
    ''' Assigning a new control here moves every handler below onto that control.
    ''' </summary>
    Public Property textControl() As RichTextBoxDnc.RichTextBoxDnc
        Get
            Return myTextControl
        End Get
        Set(ByVal Value As RichTextBoxDnc.RichTextBoxDnc)
            myTextControl = Value
        End Set
    End Property
    Public Property SynchroDefs() As String
        Get
            Return mySynchroDefs
        End Get
        Set(ByVal Value As String)
            mySynchroDefs = Value
        End Set
    End Property
    ''' <summary>
    ''' Dirty flag of the document. Change it only through setHasChanged, which keeps the title and
    ''' the save commands in step with it.
    ''' </summary>
    Private dimHasChanged As Boolean
    Private FilePath As String
    Public mainForm As frmMain
    ''' <summary>
    ''' Passes straight through to the form's own WindowState.
    ''' </summary>
    Public Property DocWindowState() As System.Windows.Forms.FormWindowState
        Get
            Return Me.WindowState
        End Get
        Set(ByVal Value As System.Windows.Forms.FormWindowState)
            Me.WindowState = Value
        End Set
    End Property
    Private theTextColorer As TextColorer
    ''' <summary>
    ''' The setter only acts when a different instance is given. It then recolors the main text and,
    ''' if the synchro view is open, its panes.
    ''' </summary>
    Public Property TextColorer() As TextColorer
        Get
            Return theTextColorer
        End Get
        Set(ByVal Value As TextColorer)
            If theTextColorer IsNot Value Then
                theTextColorer = Value
                ' saveFileAs sets isSavingAs before setPath, and setPath reaches this setter, so
                ' during Save As the new colorer is stored without recoloring the main text.
                If Not isSavingAs Then
                    colorEntireTextIfNecessary(myTextControl, False)
                End If
                If getDocSynchro() IsNot Nothing Then
                    getDocSynchro().colorEntireTextIfNecessary()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' InitializeComponent must run first, because setFrmMain puts the font on myTextControl and
    ''' the splitter layout needs SplitCtnr. MdiParent is set last, from the mainForm field that
    ''' setFrmMain has just filled.
    ''' </summary>
    Public Sub New(ByVal aMainForm As frmMain)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        setFrmMain(aMainForm)
        ' IsSplittedDocument is still False here, so the splitter collapses to distance 0 and
        ' width 1 and is fixed, and only the text area shows.
        showDocumentGUIAsSplittedOrNot()
        Me.MdiParent = mainForm
    End Sub

    Private cmdLineParams As Hashtable
    ''' <summary>
    ''' A name given again replaces the earlier value. Names are case-sensitive, except that
    ''' "synchro" in any case is stored as "synchro" and starts parsing of the synchro parameters.
    ''' </summary>
    Public Sub addCmdLineParam(ByVal paramName As String, ByVal paramValue As String)
        If cmdLineParams Is Nothing Then
            cmdLineParams = New Hashtable()
        End If
        If LCase(paramName) = "synchro" Then
            paramName = "synchro"
        End If
        ' Hashtable.Add throws on a key that already exists, so the old entry is removed first.
        If cmdLineParams.ContainsKey(paramName) Then
            cmdLineParams.Remove(paramName)
        End If
        cmdLineParams.Add(paramName, paramValue)

        If LCase(paramName) = "synchro" Then
            ' The value is parsed only after it is stored, because setSynchroFileParamsIfNecessary
            ' reads it back through getCmdLineParam.
            setSynchroFileParamsIfNecessary()
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when no parameter has been added or the name is absent. Callers such as
    ''' doMoveToDncIfNecessary, initSplittedData and GetRoMopdeFromCmdLineParams treat Nothing as
    ''' "not given".
    ''' </summary>
    Public Function getCmdLineParam(ByVal paramName As String) As String
        Dim theValue As String = Nothing
        If cmdLineParams IsNot Nothing AndAlso cmdLineParams.ContainsKey(paramName) Then
            Try
                ' Item returns Object, and Option Strict Off lets it convert to String here
                ' without a cast.
                theValue = cmdLineParams.Item(paramName)
            Catch ex As Exception
                theValue = Nothing
            End Try
        End If
        Return theValue
    End Function

    Dim mySynchroDefs As String
    ''' <summary>
    ''' KeyDown sets hasJustReactedOnCtrlPlusKey after Ctrl+F, H or R. The next UI update then calls
    ''' Undo once and clears the flag, reverting whatever that key did to the text, and skips the
    ''' status refresh. TextChanged does not mark the document dirty while the flag is set.
    ''' </summary>
    Private Sub myTextControl_UpdateUI(ByVal sender As Object, ByVal e As UpdateUIEventArgs) Handles myTextControl.UpdateUI
        If hasJustReactedOnCtrlPlusKey Then
            myTextControl.Undo()
            hasJustReactedOnCtrlPlusKey = False
            Return
        End If
        ' No status refresh while the control reports it is refreshing itself.
        If Not myTextControl.isRefreshingThisTextControl Then
            If mainForm IsNot Nothing Then
                mainForm.ShowTextCursorPosInformations()
                ' Cut and copy are enabled only while at least one character is selected.
                mainForm.EnableCutCopyCommands(myTextControl.getSelLength() > 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs after every paint, so the frame drawn around the current line in the text color
    ''' survives repaints. The Resize handler invalidates the control to force such a repaint.
    ''' </summary>
    Private Sub myTextControl_Painted(ByVal sender As Object, ByVal e As System.EventArgs) Handles myTextControl.Painted
        If mainForm.isRectAroundLine() Then
            myTextControl.drawRectAroundLine(myTextControl.CurrentLine, myTextControl.ForeColor)
        End If
    End Sub

    ''' <summary>
    ''' Renumbering starts only from a file that exists on disk with no unsaved edits. Quick mode
    ''' saves without asking. Otherwise the user is asked first, and answering No ends here without
    ''' renumbering.
    ''' </summary>
    Public Sub renumber(ByVal quick As Boolean)
        If Not IO.File.Exists(getPath()) Or hasChanged() Then
            If quick Then
                saveFile()
                renumberFromFile(quick)
            Else
                Dim message As String = loadLanguageResString("msgRenumberSaveFileFirst")
                If MsgBox(message, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    saveFile()
                    renumberFromFile(quick)
                End If
            End If
        Else
            renumberFromFile(quick)
        End If
    End Sub
    Private Sub renumberFromFile(ByVal quick As Boolean)
        ' The dialog is modal. Its mainForm and document references are cleared once ShowDialog
        ' returns. templateNameToSelect is Nothing when no "renumtemplate" parameter was given.
        Dim renumForm As frmRenumber = New frmRenumber()
        renumForm.mainForm = mainForm
        renumForm.document = Me
        renumForm.templateNameToSelect = getCmdLineParam("renumtemplate")
        renumForm.quick = quick
        renumForm.ShowDialog(Me)
        renumForm.mainForm = Nothing
        renumForm.document = Nothing
    End Sub
    Dim hasJustReactedOnCtrlPlusKey As Boolean
    ''' <summary>
    ''' Marks the document dirty on the first change only, since setHasChanged does nothing when the
    ''' value is unchanged. In split mode it first copies the edited text into the selected section.
    ''' It is skipped while split handling replaces the text itself and right after a Ctrl shortcut.
    ''' </summary>
    Private Sub myTextControl_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myTextControl.TextChanged
        If Not hasJustReactedOnCtrlPlusKey Then
            If Not changingTextByIsSplittedDocument Then
                If IsSplittedDocument Then
                    setActSplittedTextByTextControlChanged()
                End If
                If Not hasChanged() Then
                    setHasChanged(True)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' F3 is passed to the main form. Ctrl+F, Ctrl+H and Ctrl+R all open the same find/replace
    ''' dialog, and the flag set here is consumed by the UpdateUI handler.
    ''' </summary>
    Private Sub myTextControl_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles myTextControl.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 Then
            mainForm.F3()
        Else
            If eventArgs.Control Then
                Select Case eventArgs.KeyCode
                    Case Keys.F, Keys.H, Keys.R
                        mainForm.mnuFindReplace_Click(mainForm, Nothing)
                        hasJustReactedOnCtrlPlusKey = True
                End Select
            End If
        End If
    End Sub
    Private mainContextMenu As ContextMenuFrmMain
    Private Sub myTextControl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles myTextControl.KeyUp
        ' Typed text is recolored after each key release, through colorTypedTextIfNecessary, which
        ' keeps the dirty flag as it was.
        colorTypedTextIfNecessary(myTextControl)
    End Sub
    ''' <summary>
    ''' Any mouse press brings this document to the front. A right press rebuilds the context menu
    ''' from the main form each time.
    ''' </summary>
    Private Sub myTextControl_MouseDownEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles myTextControl.MouseDown
        toFront()
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            If Not mainForm Is Nothing Then
                myTextControl.ContextMenuStrip = mainForm.buildContextMenuStrip()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Clears the dirty flag when the form first loads, then sets the localized captions.
    ''' </summary>
    Private Sub frmDocument_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        setHasChanged(False)
        loadResStrings()
    End Sub
    ''' <summary>
    ''' Unsaved edits are saved with a prompt when the main form's confirmation option is on, and
    ''' silently when it is off. The order matters: saving comes before the move so the moved file
    ''' has the latest text, and parameters are cleared only after doMoveToDncIfNecessary has read
    ''' them.
    ''' </summary>
    Private Sub frmDocument_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        If hasChanged() Then
            If mainForm.isConfirmFileSavingIfChanged() Then
                If MsgBox(loadLanguageResString("msgSaveModifiedFile") & " " & getPath() & "?", MsgBoxStyle.YesNo, Application.ProductName) = MsgBoxResult.Yes Then
                    saveFile()
                End If
            Else
                saveFile()
            End If
        End If

        doMoveToDncIfNecessary()

        If Not cmdLineParams Is Nothing Then
            cmdLineParams.Clear()
            cmdLineParams = Nothing
        End If

        deleteBackFilesIfNecessary()
    End Sub
    ''' <summary>
    ''' Moves the file into the folder given by "dncInputDir", with a trailing backslash added if
    ''' missing. If "dncInputExt" is given, the current extension is swapped for it, appended
    ''' exactly as given. For example, "C:\prg\a.nc" with "D:\out" and ".dnc" becomes
    ''' "D:\out\a.dnc". Nothing happens without dncInputDir, and every error is ignored.
    ''' </summary>
    Private Sub doMoveToDncIfNecessary()
        Try
            ' ----- Move the File to 'dnc'
            Dim dircep As String = getCmdLineParam("dncInputDir")
            Dim extcep As String = getCmdLineParam("dncInputExt")
            If dircep IsNot Nothing AndAlso dircep <> "" Then
                If Not dircep.EndsWith("\") Then
                    dircep += "\"
                End If
                ' Stays False when dncInputExt is absent or empty, and the file name is then kept
                ' as it is.
                Dim doChangeExtention As Boolean
                If extcep IsNot Nothing Then
                    doChangeExtention = (extcep <> "")
                End If
                Dim filename As String = getFileName(getPath())
                If doChangeExtention Then
                    If getExtension() <> "" Then
                        ' Cuts the extension and its dot. For "a.nc" that is 2 + 1 = 3 characters,
                        ' leaving "a".
                        filename = filename.Substring(0, filename.Length - (getExtension.Length + 1))
                    End If
                    filename = filename + extcep
                End If
                ' File.Move throws when the target exists, so an existing target is deleted first,
                ' unless it is the document's own file.
                If IO.File.Exists(dircep + filename) Then
                    If getPath() <> dircep + filename Then
                        IO.File.Delete(dircep + filename)
                    End If
                End If
                ' Cursor charge
                Cursor.Current = Cursors.WaitCursor
                ' Move File
                IO.File.Move(getPath(), dircep + filename)

                ' pour test : arret pour comprendre
                System.Threading.Thread.Sleep(1500)
                Cursor.Current = Cursors.Default
            End If
        Catch ex As Exception
            ' echec on s'en moque
        End Try
    End Sub
    ''' <summary>
    ''' Invalidating forces a repaint, and the Painted handler then redraws the current-line frame
    ''' at the new size.
    ''' </summary>
    Private Sub frmDocument_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        If myTextControl.Visible Then
            myTextControl.Invalidate()
        End If
    End Sub
    ''' <summary>
    ''' Nothing happens unless mainForm.doShowTextCursorPosInformations is True and the value
    ''' actually changes. value is ByRef but never written. Many callers read hasChanged() before an
    ''' action that may raise TextChanged and pass the saved value back here to restore the flag.
    ''' </summary>
    Public Sub setHasChanged(ByRef value As Boolean)
        If mainForm.doShowTextCursorPosInformations Then
            If dimHasChanged <> value Then
                dimHasChanged = value
                If dimHasChanged Then
                    Me.Text = "* " & getPath()
                Else
                    Me.Text = getPath()
                End If
                mainForm.EnableSaveCommands(value)
            End If
        End If
    End Sub
    Public Sub printPreview()
        myTextControl.printPreview(getPath())
    End Sub
    Public Sub PageSetup()
        ' NOT IMPLEMENTED 
    End Sub
    Public Sub print()
        myTextControl.print(getPath())
    End Sub
    Public Function hasChanged() As Boolean
        hasChanged = dimHasChanged
    End Function
    Dim synchroFileParams As SynchroFileParams
    ''' <summary>
    ''' An unchanged path does nothing. A new path updates the title, keeping the "* " mark if the
    ''' document is dirty, and picks a colorer from the new extension.
    ''' </summary>
    Public Sub setPath(ByRef aPath As String)
        If FilePath <> aPath Then
            FilePath = aPath
            If hasChanged() Then
                Me.Text = "* " & getPath()
            Else
                Me.Text = getPath()
            End If
            setTextColorerIfNecessary()
        End If
    End Sub

    ''' <summary>
    ''' With no extension, or no keyword collection for it, coloring is switched off. Otherwise a
    ''' new TextColorerCNC is built on every call, so the TextColorer setter always sees a new
    ''' instance and recolors.
    ''' </summary>
    Public Sub setTextColorerIfNecessary()
        Dim theExtension As String = getExtension()
        If theExtension <> "" Then
            Dim keylist As ColoredKeywordCollection = getKeywordCollection(theExtension)
            If keylist Is Nothing Then
                TextColorer = Nothing
            Else
                Dim tc As TextColorerCNC = New TextColorerCNC
                tc.setMainForm(mainForm)
                tc.setColoredKeywordCollection(keylist)
                TextColorer = tc
            End If
        Else
            TextColorer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Files on disk larger than getBigFileSizeForColoring() follow mainForm.doColorBigFiles. A
    ''' value of 1 skips coloring, 0 asks the user, and any other value colors without asking. When
    ''' called from loadFile (LoadFile True), a big file sets the value to 1, so it is not colored
    ''' now or on later calls. Answering No also stores 1, while Yes leaves 0, so the question comes
    ''' back next time. The size is read from disk, so text with no file behind it is always
    ''' colored.
    ''' </summary>
    Public Sub colorEntireTextIfNecessary(ByVal aTextControl As RichTextBoxDnc.RichTextBoxDnc, ByVal LoadFile As Boolean)
        Dim theFileCleaned As Boolean
        If mainForm.isColoringOn() Then
            If TextColorer IsNot Nothing AndAlso aTextControl IsNot Nothing AndAlso aTextControl.TextLength > 0 Then
                ' Holds the dirty flag as it was before coloring, and setHasChanged restores it
                ' afterwards, so a change in formatting never counts as an edit.
                theFileCleaned = hasChanged()
                Dim myFileInfo As System.IO.FileInfo = New System.IO.FileInfo(getPath())
                If myFileInfo.Exists AndAlso myFileInfo.Length > getBigFileSizeForColoring() Then
                    If LoadFile Then
                        mainForm.doColorBigFiles = 1
                    End If
                    Select Case mainForm.doColorBigFiles
                        Case 1
                            Return
                        Case 0
                            If MsgBox(loadLanguageResString("msgColorBigFile"), MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                mainForm.doColorBigFiles = 1
                                Return
                            End If
                    End Select
                End If
                TextColorer.colorText(aTextControl)
                setHasChanged(theFileCleaned)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same saving and restoring of the dirty flag as for whole-text coloring, but with no size
    ''' check, because only the typed text is recolored.
    ''' </summary>
    Public Sub colorTypedTextIfNecessary(ByVal aTextControl As RichTextBoxDnc.RichTextBoxDnc)
        Dim theFileCleaned As Boolean
        If mainForm.isColoringOn() Then
            If TextColorer IsNot Nothing Then
                theFileCleaned = hasChanged()
                TextColorer.colorTypedText(aTextControl)
                setHasChanged(theFileCleaned)
            End If
        End If
    End Sub

    Public Function getPath() As String
        Return FilePath
    End Function
    ''' <summary>
    ''' The trailing backslash (or slash) is kept. For example, "C:\prg\a.nc" gives "C:\prg\", and a
    ''' path with neither gives "".
    ''' </summary>
    Public Function getDirectory(ByVal aPath As String) As String
        Try
            Dim SlashPosition As Integer
            ' InStrRev returns 0 when the character is absent, so Math.Max gives the last
            ' separator of either kind, or 0 when there is none.
            SlashPosition = Math.Max(InStrRev(aPath, "\", -1, CompareMethod.Binary), InStrRev(aPath, "/", -1, CompareMethod.Binary))
            getDirectory = Mid(aPath, 1, SlashPosition)
        Catch ex As Exception
            getDirectory = ""
        End Try
    End Function
    ''' <summary>
    ''' For example, "C:\prg\a.nc" or "/prg/a.nc" gives "a.nc". A path with neither is returned whole.
    ''' </summary>
    Public Function getFileName(ByVal aPath As String) As String
        Try
            Dim SlashPosition As Integer
            SlashPosition = Math.Max(InStrRev(aPath, "\", -1, CompareMethod.Binary), InStrRev(aPath, "/", -1, CompareMethod.Binary))
            ' Takes everything after the last separator. For "C:\prg\a.nc" the separator is at 7
            ' and the length is 11, so 4 characters are taken from position 8, which gives "a.nc".
            getFileName = Mid(aPath, SlashPosition + 1, Len(aPath) - SlashPosition)
        Catch ex As Exception
            getFileName = ""
        End Try
    End Function
    ''' <summary>
    ''' The application font is applied only when the main form and the text control both exist and
    ''' getAppDocFont returns a font.
    ''' </summary>
    Private Sub setFrmMain(ByRef aFrmMain As frmMain)
        mainForm = aFrmMain
        If mainForm IsNot Nothing Then
            If myTextControl IsNot Nothing Then
                If getAppDocFont() IsNot Nothing Then
                    myTextControl.Font = getAppDocFont()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True on success. The dirty flag is cleared before coloring, and coloring runs with
    ''' LoadFile True, so big files stay uncolored. An open synchro view is refilled with the new
    ''' text split on CRLF. On failure the user sees the path and Err.Description, and the result is
    ''' False.
    ''' </summary>
    Public Function loadFile() As Boolean
        On Error GoTo MyErrorHandler
        myTextControl.loadFile(getPath())
        loadFile = True
        GoTo keyLine1
MyErrorHandler:
        loadFile = False
keyLine1:
        ' Err still holds the error raised before the jump to MyErrorHandler, so this tells the
        ' two paths apart.
        If Err.Number = 0 Then
            setHasChanged(False)
            colorEntireTextIfNecessary(myTextControl, True)
            If getDocSynchro() IsNot Nothing Then
                getDocSynchro.setLinesAndSynchroFileParams(Split(myTextControl.Text, vbCrLf), synchroFileParams)
            End If
        Else
            MsgBox("load " & getPath() & System.Environment.NewLine & Err.Description, MsgBoxStyle.Exclamation, Application.ProductName)
        End If
    End Function
    ''' <summary>
    ''' A document counts as new when its path is empty or starts with the localized new-document
    ''' name. saveFile sends such documents to saveFileAs.
    ''' </summary>
    Public Function isNewDocument() As Boolean
        Dim NewDocName As String
        NewDocName = loadLanguageResString("msgNewDocName")
        isNewDocument = (Len(getPath()) = 0 Or getPath().StartsWith(NewDocName))
    End Function
    ''' <summary>
    ''' Setting one canal first closes any synchro view, and removeSynchro merges its edits into the
    ''' main text so they are saved. The filter index is 1-based. It prefers the entry for the
    ''' current extension, then the "*" entry; for example, extensions {"nc", "*"} with current "nc"
    ''' give index 1. An empty file name means the dialog was cancelled, and the path is left
    ''' unchanged.
    ''' </summary>
    Public Sub saveFileAs()
        Dim NewFileName As String
        If mainForm IsNot Nothing Then
            SynchroViewCanalNumber = 1
            toFront()
            With mainForm.SaveFileDlg
                .Title = loadLanguageResString("msgSaveTitle") & " " & getPath() & " " & loadLanguageResString("msgSaveAsTitle")
                .Filter = getExtensionFilter()
                Dim tabExtensions() As String = getExtensions()
                Dim currentExtension As String = getExtension()
                Dim filterIndexForCurrentExt As Integer = -1
                Dim filterIndexForAllFiles As Integer = -1
                For i As Integer = 0 To UBound(tabExtensions) - 1
                    If tabExtensions(i) = "*" Then
                        filterIndexForAllFiles = i + 1
                    End If
                    If tabExtensions(i) = currentExtension Then
                        filterIndexForCurrentExt = i + 1
                    End If
                Next
                tabExtensions = Nothing
                currentExtension = Nothing

                If filterIndexForCurrentExt <> -1 Then
                    .FilterIndex = filterIndexForCurrentExt
                ElseIf filterIndexForAllFiles <> -1 Then
                    .FilterIndex = filterIndexForAllFiles
                End If

                .ShowDialog()
                ' Under Option Strict Off a nonzero length counts as True. FileName is cleared so
                ' the next use of the shared dialog starts empty.
                If Len(.FileName) Then
                    NewFileName = .FileName
                    .FileName = ""
                Else
                    Exit Sub
                End If
            End With
            ' isSavingAs covers both setPath and saveFile, so the TextColorer setter does not
            ' recolor while the new path is set.
            isSavingAs = True
            setPath(NewFileName)
            saveFile()
            mainForm.enableDisableCommandsForActiveDocument()
            isSavingAs = False
        End If
    End Sub
    Dim isSavingAs As Boolean
    ''' <summary>
    ''' Returns the text after the last dot in lower case, but only if that dot comes after the last
    ''' backslash. "C:\prg\A.NC" gives "nc", while "C:\my.dir\file" and paths with no dot give "".
    ''' </summary>
    Public Function getExtension() As String
        Dim thePath As String = getPath()
        If thePath Is Nothing Then
            Return ""
        End If
        Dim pointIndex As Integer = thePath.LastIndexOf(".")
        If pointIndex > thePath.LastIndexOf("\") Then
            Return thePath.Substring(pointIndex + 1).ToLower()
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Takes one of three routes. A new document goes through saveFileAs, which calls this method
    ''' again with the chosen path. A split document gets a backup copy, and then its joined
    ''' sections are written in Encoding.Default while the main control's text is left aside.
    ''' Otherwise the main control is saved, after first taking in the synchro view's text if that
    ''' view has changes. Any error shows a message and leaves the dirty flag as it was.
    ''' </summary>
    Public Sub saveFile()
        Dim theFileCleaned As Boolean
        On Error GoTo MyErrorHandler
        If isNewDocument() Then
            saveFileAs()
            Exit Sub
        End If
        If IsSplittedDocument Then
            makeBackFile()
            IO.File.WriteAllText(getPath(), MultiProg.JoinSections(ListSections), System.Text.Encoding.Default)
            theFileCleaned = False
            setHasChanged(theFileCleaned)
            Exit Sub
        End If
        If docSynchro IsNot Nothing AndAlso docSynchro.hasChanged() Then
            ' The synchro text replaces the control's text before saving, because the control
            ' saves only its own text.
            myTextControl.Text = docSynchro.getCompleteText()
            theFileCleaned = True
            setHasChanged(theFileCleaned)
        End If

        myTextControl.saveFile(getPath())
        theFileCleaned = False
        setHasChanged(theFileCleaned)

        ' The synchro view's own flag is cleared too, so removeSynchro does not copy the saved
        ' text back and mark it dirty again.
        If docSynchro IsNot Nothing Then
            docSynchro.setHasChanged(False)
        End If

        Exit Sub
MyErrorHandler:
        MsgBox(loadLanguageResString("msgCouldNotSave") & " " & getPath() & System.Environment.NewLine & Err.Description, MsgBoxStyle.Exclamation, Application.ProductName)
    End Sub
    ''' <summary>
    ''' A font change may raise the control's events, so the dirty flag is read first and restored
    ''' at the end. An error while setting the font is ignored.
    ''' </summary>
    Public Sub setAppDocFont()
        Dim TmpFileCleaned As Boolean
        TmpFileCleaned = hasChanged()
        Try
            myTextControl.Font = getAppDocFont()
        Catch ex As Exception
        End Try
        If getDocSynchro() IsNot Nothing Then
            getDocSynchro.setAppDocFont()
        End If
        setHasChanged(TmpFileCleaned)
    End Sub
    Public Sub toFront()
        Me.BringToFront()
        Me.Activate()
        Me.Focus()
        myTextControl.Focus()
    End Sub
    Public Sub loadResStrings()
        ' A failing caption is skipped, and the next statement still runs.
        On Error Resume Next
        LoadResStringsButtons(Me.Controls)
        If docSynchro IsNot Nothing Then
            docSynchro.loadResStrings()
        End If
    End Sub
    Dim numberOfCanalsShown As Integer = 1
    ''' <summary>
    ''' Values outside 1 to 3 are replaced by the current value, and an unchanged value does
    ''' nothing. Any value above 1 first leaves split mode. Each change removes the synchro view,
    ''' merging its edits into the main text, then builds a new one for 2 or 3 canals from that
    ''' merged text. So going from 2 to 3 rebuilds the view rather than converting it.
    ''' </summary>
    Public Property SynchroViewCanalNumber() As Integer
        Get
            Return numberOfCanalsShown
        End Get
        Set(ByVal Value As Integer)
            If IsSplittedDocument AndAlso Value > 1 Then
                IsSplittedDocument = False
                If mainForm IsNot Nothing Then
                    mainForm.showSplittedIconCorrect()
                End If
            End If
            If Value < 1 Or Value > 3 Then
                Value = numberOfCanalsShown
            End If
            If Value = numberOfCanalsShown Then Return

            Select Case Value
                Case 1
                    numberOfCanalsShown = Value
                    removeSynchro()
                Case 2
                    numberOfCanalsShown = Value
                    removeSynchro()
                    addSynchro(False)
                    If docSynchro IsNot Nothing Then
                        docSynchro.SynchroOn3canals = False
                    End If
                Case 3
                    numberOfCanalsShown = Value
                    removeSynchro()
                    addSynchro(True)
                    If docSynchro IsNot Nothing Then
                        docSynchro.SynchroOn3canals = True
                    End If
            End Select
        End Set
    End Property

    Public Function isSynchroFileParamsSet() As Boolean
        Return (synchroFileParams IsNot Nothing)
    End Function

    ''' <summary>
    ''' Rebuilds synchroFileParams from the "synchro" parameter. VB treats Nothing as equal to "",
    ''' so an absent value leaves it Nothing. A value the constructor rejects is reported and also
    ''' leaves it Nothing. The main form then updates its synchro-mode commands.
    ''' </summary>
    Private Sub setSynchroFileParamsIfNecessary()
        Dim szSynchroParam As String
        synchroFileParams = Nothing
        szSynchroParam = getCmdLineParam("synchro")
        If szSynchroParam <> "" Then
            Try
                synchroFileParams = New SynchroFileParams(szSynchroParam)
            Catch ex As Exception
                synchroFileParams = Nothing
                MsgBox(loadLanguageResString("msgSynchroParamFileWrong") & vbCrLf & szSynchroParam)
            End Try
        End If

        If mainForm IsNot Nothing Then
            mainForm.ValueOfSynchroModeCommands(Me)
        End If

        ' On s'assure que la machine est de bonne taille si est sortie d'un etat bizarre
        If Not SynchroViewCanalNumber = 1 Then
            Dim svcn As Integer = SynchroViewCanalNumber
            SynchroViewCanalNumber = 1
            SynchroViewCanalNumber = svcn
        End If
    End Sub

    Dim docSynchro As DocumentSynchroControl
    ''' <summary>
    ''' Does nothing if a view already exists. The new view gets the main text split on CRLF and the
    ''' current synchroFileParams, which may be Nothing. If setting it up throws, the reference is
    ''' dropped and the exception text is shown. The main form's commands are enabled whether or not
    ''' it succeeded, and the ROmode parameter makes all five panes read-only.
    ''' </summary>
    Private Sub addSynchro(ByVal SynchroOn3canals As Boolean)
        If docSynchro Is Nothing Then
            docSynchro = New DocumentSynchroControl
            docSynchro.SynchroOn3canals = SynchroOn3canals
            docSynchro.loadResStrings()
            Try
                docSynchro.setfrmDocument(Me)
                docSynchro.setLinesAndSynchroFileParams(Split(myTextControl.Text, vbCrLf), synchroFileParams)
                docSynchro.Dock = DockStyle.Fill
                Me.Controls.Add(docSynchro)
                ' Child index 0 is the front of the z-order and is docked last, so the filled view
                ' takes the whole client area over the main text.
                Me.Controls.SetChildIndex(docSynchro, 0)
                Me.ResumeLayout(True)
            Catch ex As Exception
                docSynchro = Nothing
                MsgBox("Could not open the synchro document for : " & getPath() & vbCrLf & "Exception: " & vbCrLf & ex.ToString())
            End Try
            If mainForm IsNot Nothing Then
                mainForm.showStatus("")
                mainForm.EnableCutCopyCommands(True)
                mainForm.EnableUndoPasteCommands(True)

                If docSynchro IsNot Nothing AndAlso GetRoMopdeFromCmdLineParams() Then
                    docSynchro.textControlHead.ReadOnly = True
                    docSynchro.textControlCanal1.ReadOnly = True
                    docSynchro.textControlCanal2.ReadOnly = True
                    docSynchro.textControlCanal3.ReadOnly = True
                    docSynchro.textControlFoot.ReadOnly = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing without a view. Otherwise the view is taken off the form, and any changes are
    ''' copied into the main text, which is marked dirty and recolored. After disposing the view,
    ''' the UpdateUI handler refreshes the status for the main control, and an open find/replace
    ''' form is pointed back at it, since getFocusedTextControl now returns myTextControl.
    ''' </summary>
    Public Sub removeSynchro()
        If docSynchro IsNot Nothing Then
            Me.Controls.Remove(docSynchro)
            Me.ResumeLayout(True)
            If docSynchro.hasChanged() Then
                myTextControl.Text = docSynchro.getCompleteText()
                setHasChanged(True)
                colorEntireTextIfNecessary(myTextControl, False)
            End If
            ' Disposed, or its panes, out of the form, are still painted after the document closed.
            docSynchro.Dispose()
            docSynchro = Nothing
            myTextControl_UpdateUI(Nothing, Nothing)
            If mainForm.findReplaceForm IsNot Nothing Then
                mainForm.findReplaceForm.searchableTextComponent = getFocusedTextControl()
            End If
        End If
    End Sub

    Public Function getDocSynchro() As DocumentSynchroControl
        Return docSynchro
    End Function

    ''' <summary>
    ''' Find/replace and other callers use this to act on the pane the user is in, whether that is
    ''' the main control or a synchro pane.
    ''' </summary>
    Public Function getFocusedTextControl() As RichTextBoxDnc.RichTextBoxDnc
        If docSynchro Is Nothing Then
            Return myTextControl
        Else
            Return docSynchro.getFocusedTextControl()
        End If
    End Function

    Friend Function GetRoMopdeFromCmdLineParams() As Boolean
        Dim theValue As String
        GetRoMopdeFromCmdLineParams = False
        Try
            ' Reads ROmode from this document's parameters. A
            ' value CBool cannot parse leaves the result False.
            theValue = getCmdLineParam("ROmode")
            If theValue IsNot Nothing Then
                GetRoMopdeFromCmdLineParams = CBool(theValue)
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Works only on a saved file. The user is asked to save if the document is dirty, and again if
    ''' the file is missing, and refusing ends the method. Each line goes through the transformer
    ''' with its 1-based number into "&lt;path&gt;.tmp". Then a backup copy is made, the original is
    ''' deleted, the temporary file is renamed in its place and reloaded.
    ''' </summary>
    Public Sub fileTransformation(ByVal aLineTransformer As lineTransformer)
        If aLineTransformer Is Nothing Then
            Return
        End If
        If hasChanged() Then
            If MsgBox(loadLanguageResString("msgFileTransformationSaveAndDo"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                saveFile()
            Else
                Return
            End If
        End If
        If Not IO.File.Exists(getPath()) Then
            If MsgBox(loadLanguageResString("msgFileTransformationSaveAndDo"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                saveFile()
            Else
                Return
            End If
        End If
        ' J'hésite à utiliser la lecture des fichiers avec IO ou avec la propriété FileSystem de My
        If My.Computer.FileSystem.FileExists(getPath()) Then
            Dim myFileStream As IO.StreamReader
            Dim myFileTmpStream As IO.StreamWriter
            Dim theTmpName As String = getPath() + ".tmp"

            'load Any File
            myFileStream = New IO.StreamReader(getPath(), System.Text.Encoding.Default, True)
            ' Peek makes the reader read its first bytes, so CurrentEncoding already reflects any
            ' byte-order mark when the writer copies it.
            myFileStream.Peek()
            ' The reader detects the encoding from a byte-order mark, else uses the system's default
            ' ANSI code page; the writer writes the file back in the encoding it was read with.
            myFileTmpStream = New IO.StreamWriter(theTmpName, False, myFileStream.CurrentEncoding)
            ' ReadLine accepts CR, LF or CRLF line ends, and every line written back ends with
            ' CRLF.
            myFileTmpStream.NewLine = vbCrLf

            Dim theLine, theTransformedLine As String
            Dim iLine As Integer = 0

            ' ReadLine returns Nothing at the end of the file, which stops the loop. iLine is
            ' raised before that test, so the first line is numbered 1.
            Do
                theLine = myFileStream.ReadLine()
                iLine += 1
                If theLine IsNot Nothing Then
                    theTransformedLine = aLineTransformer.getTransformedLine(theLine, iLine)
                    myFileTmpStream.WriteLine(theTransformedLine)
                End If
            Loop While theLine IsNot Nothing

            myFileStream.Close()
            myFileTmpStream.Close()

            ' The backup is taken from the original before it is deleted below.
            makeBackFile()

            If mainForm.deleteFile(getPath()) Then
                If mainForm.renameFile(theTmpName, getPath()) Then
                    If Not loadFile() Then
                        MsgBox(loadLanguageResString("msgFileTransformationNewFileReloadFailed"))
                    End If
                Else
                    MsgBox(loadLanguageResString("msgFileTransformationOldFileDeleteFailed"))
                End If
            Else
                MsgBox(loadLanguageResString("msgFileTransformationOldFileDeleteFailed"))
            End If

        End If
    End Sub

    ''' <summary>
    ''' Copies the file to the first free name "&lt;path&gt;~N~", counting from 1. If "a.nc~1~" and
    ''' "a.nc~2~" already exist, the copy is "a.nc~3~". Nothing is copied when the file is not on
    ''' disk, and errors are ignored.
    ''' </summary>
    Public Sub makeBackFile()
        Try
            Dim textFileName As String = getPath()
            If IO.File.Exists(textFileName) Then
                Dim fileNumber As Integer = 1
                Dim fileCopyName As String
                fileCopyName = textFileName & "~" & fileNumber & "~"
                While (IO.File.Exists(fileCopyName))
                    fileNumber += 1
                    fileCopyName = textFileName & "~" & fileNumber & "~"
                End While
                ' copy text file
                IO.File.Copy(textFileName, fileCopyName)
            End If
        Catch ex As Exception
            Return
        End Try
    End Sub

    ''' <summary>
    ''' The dialog is modal, and its doc reference is cleared once it closes.
    ''' </summary>
    Public Sub manageBackFiles()
        Dim myBackFilesManagementForm As frmBackFilesManagement = New frmBackFilesManagement()
        myBackFilesManagementForm.doc = Me
        myBackFilesManagementForm.showFiles()
        myBackFilesManagementForm.ShowDialog()
        myBackFilesManagementForm.doc = Nothing
    End Sub
    ''' <summary>
    ''' Finds the backups of this file, matched by "&lt;name&gt;~*" in its folder, the pattern
    ''' makeBackFile creates. An empty result has UBound -1, so the block runs only when at least
    ''' one exists. The prompt asks whether to keep them, so only No deletes them. The menu captions
    ''' are shown with their "&amp;" accelerator marks removed. An error, such as an empty directory
    ''' for an unsaved document, ends the method quietly.
    ''' </summary>
    Private Sub deleteBackFilesIfNecessary()
        Try
            Dim theBakList() As String = IO.Directory.GetFiles(getDirectory(getPath()), getFileName(getPath()) & "~*")
            If UBound(theBakList) >= LBound(theBakList) Then
                Dim doDeleteBakList As Boolean
                If mainForm.isConfirmBackFileDeletionOnQuit() Then
                    doDeleteBakList = (MsgBox(getPath() & vbCrLf & "(" & Replace(mainForm.mnuFile.Text, "&", "") & " --> " & Replace(mainForm.mnuFileManageBak.Text, "&", "") & ")" & vbCrLf & (CStr(UBound(theBakList) - LBound(theBakList) + 1)) & " " & loadLanguageResString("msgBackFilePresentsKeepThem"), MsgBoxStyle.YesNo) = MsgBoxResult.No)
                Else
                    doDeleteBakList = True
                End If
                If doDeleteBakList Then
                    For Each crtFile As String In theBakList
                        IO.File.Delete(crtFile)
                    Next
                End If
            End If
        Catch ex As Exception
            Return
        End Try
    End Sub

    ' ------------------------------
    ' Textes Splittés 
    ' ------------------------------

    Private fIsSplittedDocument As Boolean
    ''' <summary>
    ''' Acts only on a real change. The guard flag stops the text replacements done while switching
    ''' modes from reaching the section update and dirty marking in TextChanged. An open synchro
    ''' view is closed first through the main form's canal setting, since the two views are not used
    ''' together.
    ''' </summary>
    Public Property IsSplittedDocument() As Boolean
        Get
            Return fIsSplittedDocument
        End Get
        Set(ByVal Value As Boolean)
            If Value <> fIsSplittedDocument Then
                changingTextByIsSplittedDocument = True
                If docSynchro IsNot Nothing Then ' Pas la Synchro si splittage
                    If mainForm IsNot Nothing Then
                        mainForm.SynchroViewCanalNumber = 1
                    End If
                End If
                fIsSplittedDocument = Value
                ' The argument is the old state. Turning split mode off passes True, so the text
                ' is restored. Turning it on passes False.
                showDocumentAsSplittedOrNot(Not fIsSplittedDocument)
                changingTextByIsSplittedDocument = False
            End If
        End Set
    End Property
    ''' <summary>
    ''' The text as it was before splitting, used again when no sections remain.
    ''' </summary>
    Private SplitOriginalText As String
    Private changingTextByIsSplittedDocument As Boolean ' Pour ne pas provoquer de SetActSplittedTextByTextControlChanged sur Text Changed
    Private MultiProg As TMultiProg
    ''' <summary>
    ''' Sections in the same order as the tree nodes. The save-all loop depends on the two staying
    ''' aligned by index.
    ''' </summary>
    Private ListSections As List(Of TSection)
    ''' <summary>
    ''' When leaving split mode, the joined text is restored and the splitter distance is stored
    ''' under the assembly name. When entering it, the sections are built, and a failure there
    ''' resets fIsSplittedDocument. The layout update runs last, so it shows whichever state is then
    ''' in force.
    ''' </summary>
    Private Sub showDocumentAsSplittedOrNot(ByVal wasSplitted As Boolean)
        If wasSplitted Then
            restoreSplittedAsSimpleText()
            SaveSetting(Reflection.Assembly.GetExecutingAssembly().GetName().Name, "Settings", "SplitterDistance", SplitCtnr.SplitterDistance)
        End If

        If IsSplittedDocument Then
            initSplittedData()
        End If
        showDocumentGUIAsSplittedOrNot()
    End Sub

    ''' <summary>
    ''' In split mode the stored splitter distance is kept between 80 and half the form width,
    ''' defaulting to the current distance when none is stored. For example, 50 becomes 80, and 400
    ''' on a form 600 wide becomes 300. Outside split mode the splitter collapses to distance 0 and
    ''' width 1, and it ends up fixed.
    ''' </summary>
    Private Sub showDocumentGUIAsSplittedOrNot()

        tvTitles.Visible = IsSplittedDocument
        SplitCtnr.IsSplitterFixed = False
        If IsSplittedDocument Then
            SplitCtnr.Panel1MinSize = 25
            ' Taille panel de gauche : minimun Arbitraire 80 max : la moitié de la fiche
            Dim SplitterDistanceStored As Integer = CInt(GetSetting(Reflection.Assembly.GetExecutingAssembly().GetName().Name, "Settings", "SplitterDistance", SplitCtnr.SplitterDistance))
            If SplitterDistanceStored < 80 Then
                SplitterDistanceStored = 80
            End If
            If SplitterDistanceStored > (Me.Width / 2) Then
                SplitterDistanceStored = CInt(Me.Width / 2)
            End If
            SplitCtnr.SplitterDistance = SplitterDistanceStored
            SplitCtnr.SplitterWidth = 4
        Else
            SplitCtnr.Panel1MinSize = 0
            SplitCtnr.SplitterDistance = 0
            SplitCtnr.SplitterWidth = 1
        End If

        SplitCtnr.IsSplitterFixed = Not IsSplittedDocument

    End Sub

    ''' <summary>
    ''' The split ini file comes from the "splitini" parameter, else from the stored "SplitIniFile"
    ''' setting, or "" if there is none. On failure the message is shown, and the backing field is
    ''' reset directly so the property setter does not run again. The tree is filled only when
    ''' sections exist, and the dirty flag read first is restored.
    ''' </summary>
    Private Sub initSplittedData()
        Dim TmpFileCleaned As Boolean
        TmpFileCleaned = hasChanged()
        Dim SplitIniFileName As String
        Try
            SplitOriginalText = textControl.Text
            LoadSplitLanguageString()

            SplitIniFileName = getCmdLineParam("splitini")
            If SplitIniFileName Is Nothing Then
                SplitIniFileName = getCmdLineParam("splitini")
            End If
            If SplitIniFileName Is Nothing Then
                SplitIniFileName = GetSetting(Application.ProductName, "Settings", "SplitIniFile", "")
            End If

            ' CRLF is first turned into LF, so every line break splits one line from the next
            ' whatever its form. For example, "a" CRLF "b" gives {"a", "b"}.
            MultiProg = New TMultiProg(SplitIniFileName, SplitOriginalText.Replace(vbCrLf, vbLf).Split(vbLf))
            ListSections = MultiProg.GetSections()
        Catch ex As Exception
            MsgBox("initSplittedData exception: " & ex.Message)
            fIsSplittedDocument = False
            ListSections = Nothing
            MultiProg = Nothing
        End Try
        If ListSections IsNot Nothing Then
            ShowSplitFiles()
        End If
        setHasChanged(TmpFileCleaned)
    End Sub

    ''' <summary>
    ''' Each node keeps its TSection in Tag and gets the cmsTitles menu. Selecting the first node
    ''' fires AfterSelect, which puts that section's text into the editor.
    ''' </summary>
    Private Sub ShowSplitFiles()
        Dim ActSectionNode As TreeNode
        For Each Sect As TSection In ListSections
            ActSectionNode = New TreeNode(Sect.Name)
            ActSectionNode.Tag = Sect
            ActSectionNode.ContextMenuStrip = cmsTitles
            tvTitles.Nodes.Add(ActSectionNode)
        Next
        If tvTitles.Nodes.Count > 0 Then
            tvTitles.SelectedNode = tvTitles.Nodes(0)
        End If

    End Sub

    ' Ce sub doit être appelé avant le setNoChanged
    Private Sub restoreSplittedAsSimpleText()
        ' Joins the remaining sections, or goes back to the text from before splitting once every
        ' section has been deleted. Then the tree and the split data are cleared, and the dirty
        ' flag read first is restored.
        Dim TmpFileCleaned As Boolean
        TmpFileCleaned = hasChanged()
        Dim AllText As String = ""
        If ListSections.Count > 0 Then
            AllText = MultiProg.JoinSections(ListSections)
        Else
            AllText = SplitOriginalText
        End If
        textControl.Text = AllText
        tvTitles.Nodes.Clear()
        ListSections = Nothing
        MultiProg = Nothing
        SplitOriginalText = ""
        setHasChanged(TmpFileCleaned)
    End Sub

    ''' <summary>
    ''' Localized captions for the tree's context menu.
    ''' </summary>
    Private Sub LoadSplitLanguageString()
        mnuDelSplittedFile.Text = loadLanguageResString("mnuDelSplittedFile")
        mnuSaveSplittedFile.Text = loadLanguageResString("mnuSaveSplittedFile")
        MnuSaveAllSplittedFilesToolStripMenuItem.Text = loadLanguageResString("mnuSaveAllSplittedFiles")
    End Sub

    Private Sub tvTitles_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles tvTitles.MouseDown
        ' The press selects the node under the pointer, so the context-menu commands act on it. A
        ' press on empty space gives Nothing and clears the selection.
        tvTitles.SelectedNode = tvTitles.GetNodeAt(New Point(e.X, e.Y))
    End Sub

    ''' <summary>
    ''' Edits to the section that was showing were already copied into it by TextChanged, one change
    ''' at a time. The guard flag stops the text loaded here from being copied back or marking the
    ''' document dirty. The editor is then recolored and scrolled to the first line.
    ''' </summary>
    Private Sub tvTitles_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvTitles.AfterSelect
        LoadSplitLanguageString()
        changingTextByIsSplittedDocument = True
        myTextControl.Text = CType(e.Node.Tag, TSection).GetTextToShow()
        colorEntireTextIfNecessary(myTextControl, False)
        changingTextByIsSplittedDocument = False
        myTextControl.ensureVisibleLine(0)
    End Sub
    ''' <summary>
    ''' Writes the editor text into the selected section. Any error, such as no selected node, is
    ''' ignored.
    ''' </summary>
    Private Sub setActSplittedTextByTextControlChanged()
        Try
            CType(tvTitles.SelectedNode.Tag, TSection).SetLinesToShow(myTextControl.Text)
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Writes only the selected section to "&lt;node text&gt;.dnc" in Encoding.Default. The Tag is
    ''' passed as Object, which Option Strict Off allows.
    ''' </summary>
    Private Sub mnuSaveSplittedFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveSplittedFile.Click
        sFileDialog.FileName = tvTitles.SelectedNode.Text & ".dnc"
        If sFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Cursor = Cursors.WaitCursor
            IO.File.WriteAllText(sFileDialog.FileName, MultiProg.GetStringSection(tvTitles.SelectedNode.Tag), System.Text.Encoding.Default)
            Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' The folder chosen last time is remembered under "Startup/RootFolder". Each section is
    ''' written to "&lt;folder&gt;\&lt;section name&gt;.dnc", taken by the same index as the tree
    ''' node. A failing file is reported, and the loop goes on with the next one.
    ''' </summary>
    Private Sub MnuSaveAllSplittedFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSaveAllSplittedFilesToolStripMenuItem.Click
        Dim RootFolder As String = GetSetting(Application.ProductName, "Startup", "RootFolder", "")
        If RootFolder = "" Then
            sBrowserDialog.RootFolder = Environment.SpecialFolder.MyComputer
        Else
            sBrowserDialog.SelectedPath = RootFolder
        End If
        sBrowserDialog.Description = loadLanguageResString("msgOpenDirSaveAll")
        If sBrowserDialog.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso sBrowserDialog.SelectedPath <> "" Then
            Cursor = Cursors.WaitCursor
            SaveSetting(Application.ProductName, "Startup", "RootFolder", sBrowserDialog.SelectedPath)
            For i As Integer = 0 To tvTitles.GetNodeCount(False) - 1
                Try
                    IO.File.WriteAllText(sBrowserDialog.SelectedPath & "\" & ListSections(i).Name & ".dnc", MultiProg.GetStringSection(ListSections(i)), System.Text.Encoding.Default)
                Catch ex As Exception
                    MsgBox("Exception : " & ex.Message & Environment.NewLine & sBrowserDialog.SelectedPath & "\" & ListSections(i).Name & ".dnc")
                End Try
            Next
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' The section is removed from both the list and the tree, keeping their order aligned. The
    ''' document is marked dirty only if the list really lost an entry, and the editor text is left
    ''' as it is.
    ''' </summary>
    Private Sub mnuDelSplittedFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelSplittedFile.Click
        If MessageBox.Show(loadLanguageResString("msgDeleteSelectedProg") & tvTitles.SelectedNode.Text & " ?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
            Dim nbSectionBefore As Integer = ListSections.Count
            ListSections.Remove(tvTitles.SelectedNode.Tag)
            If nbSectionBefore <> ListSections.Count Then
                setHasChanged(True)
            End If
            tvTitles.Nodes.Remove(tvTitles.SelectedNode)
        End If
    End Sub

    Private Sub myTextControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles myTextControl.Click
        If GetRoMopdeFromCmdLineParams() = "true" Then
            myTextControl.ReadOnly = True
        End If
    End Sub

    Private Sub SplitCtnr_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitCtnr.SplitterMoved

    End Sub

    ''' <summary>
    ''' While split mode is on, the splitter distance is stored as it is dragged, and
    ''' showDocumentGUIAsSplittedOrNot reads it back the next time split mode is entered.
    ''' </summary>
    Private Sub SplitCtnr_SplitterMoving(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterCancelEventArgs) Handles SplitCtnr.SplitterMoving
        If IsSplittedDocument Then
            SaveSetting(Reflection.Assembly.GetExecutingAssembly().GetName().Name, "Settings", "SplitterDistance", SplitCtnr.SplitterDistance)
        End If
    End Sub
End Class
End Namespace
