' Manages the MDI document windows of the main editor form: opening files from the dialog,
' optionally merging several into one, finding open documents, and keeping toolbar buttons, menu
' items and status bar panels in step with the active document. Opening goes through
' loadDocumentFromPath, which either reuses an open window or creates a new one and then loads
' into whichever document is active. Each change of active child triggers
' enableDisableCommandsForActiveDocument, which reads that document's command-line parameters
' (ROmode, DncNetCall, language) to decide what is enabled. Synchro definitions are read from a
' tab-separated SynchroParamDef.ini in the per-user application folder, filling a submenu whose
' entries attach a "synchro" parameter to the active document.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Windows.Forms

Namespace DncnetEdit
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
    Implements IMessageFilter

    Public Sub mnuFileOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileOpen.Click

        ' The dialog is shared by the form, so FileName is cleared before showing it; if the user
        ' cancels, it stays empty and the check below skips all loading.
        With dlgFileDialog
            .Title = mMain.loadLanguageResString("msgOpenTitle")
            .Filter = mMain.getExtensionFilter()
            .Multiselect = True
            .FileName = ""
            .ShowDialog()
        End With

		If dlgFileDialog.FileName.Length <> 0 Then

            Dim usermerge As Boolean = False

            ' The merge question is asked only when more than one file is selected, so a single
            ' selection always opens normally.
            If dlgFileDialog.FileNames.Length > 1 Then
                If MsgBox("Merge selected files?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    usermerge = True
                End If
            End If

            If usermerge = False Then

                For Each fn As String In Me.dlgFileDialog.FileNames

                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                    ' reloadIfNoChange is False, so choosing a file that is already open and
                    ' unchanged only brings its window to the front.
                    loadDocumentFromPath(fn, False)
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                Next fn

            Else

                ' Merge mode concatenates the files in selection order, each prefixed by a
                ' newline, writes the result to a temporary file next to the first selected file
                ' with ".edt" appended, opens that, then deletes it from disk.
                Dim merge As String = ""

                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Try

                For Each fn As String In Me.dlgFileDialog.FileNames
                    Using st As StreamReader = New StreamReader(fn)
                        merge += vbNewLine + st.ReadToEnd()
                        st.Close()
                    End Using
                Next fn

                Using st As StreamWriter = New StreamWriter(dlgFileDialog.FileName + ".edt")
                    st.Write(merge + vbNewLine)
                    st.Close()
                End Using

                ' The merged document keeps the ".edt" path, since loadDocumentFromPath stores
                ' whatever path it is given.
                loadDocumentFromPath(dlgFileDialog.FileName + ".edt", False)

                Kill((dlgFileDialog.FileName + ".edt"))

                Finally
                ' The Finally restores the cursor even if reading, writing or loading throws.
                Me.Cursor = System.Windows.Forms.Cursors.Default
                End Try

            End If
		End If
	End Sub

    ''' <summary>
    ''' Loads sFile into a document window, reusing an open window for the same path when there is
    ''' one. Files rejected by the extension check only produce a message.
    ''' </summary>
    Public Sub loadDocumentFromPath(ByVal sFile As String, ByVal reloadIfNoChange As Boolean)

        If mMain.isFileNameAllowedForExtensions(sFile) = False Then
            MsgBox(sFile + vbNewLine + mMain.loadLanguageResString("msgExtensionNotAllowed"))
            Return
        End If

        Dim bLoad As Boolean = False
        Dim frmDoc As frmDocument

        ' Lookup is by exact path string, so the same file reached through a differently written
        ' path opens a second window.
        frmDoc = getLoadedFrmDocumentByPath(sFile)

        If frmDoc Is Nothing Then
            ' A new window is created and the load below goes to getActiveDocument, so this relies
            ' on the new document being the active MDI child by then.
            LoadNewDoc()
            bLoad = True
        Else
            frmDoc.toFront()
            ' An open window with unsaved edits is reloaded only if the user answers Yes; an
            ' unchanged one is reloaded only when the caller asks for it through reloadIfNoChange.
            If frmDoc.hasChanged() Then
                Dim response As MsgBoxResult = MsgBox(frmDoc.getPath() + vbNewLine + mMain.loadLanguageResString("msgOpenAgainTitle"), MsgBoxStyle.YesNo, Application.ProductName)
                If (response = MsgBoxResult.Yes) Then
                    bLoad = True
                End If
            Else
                bLoad = reloadIfNoChange
            End If
        End If

        If bLoad Then
            getActiveDocument().setPath(sFile)
            getActiveDocument().loadFile()
            ' Commands are re-evaluated after loading because the loaded file can change the
            ' document's parameters and changed state.
            enableDisableCommandsForActiveDocument()
        End If

    End Sub

    Public Sub mnuFileNew_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileNew.Popup
        ' Opening the New submenu acts the same as clicking it, so a new document is created
        ' either way.
        mnuFileNew_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuFileNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileNew.Click
        LoadNewDoc()
    End Sub

    ''' <summary>
    ''' Linear search over the MDI children; non-document children are skipped by comparing the type
    ''' name. Returns Nothing when no document has exactly this path.
    ''' </summary>
    Public Function getLoadedFrmDocumentByPath(ByRef Filepath As String) As frmDocument

        Dim frm As System.Windows.Forms.Form

        For Each frm In Me.MdiChildren

            If TypeName(frm) = "frmDocument" Then
                If CType(frm, frmDocument).getPath() = Filepath Then
                    Return CType(frm, frmDocument)
                End If
            End If

        Next frm

        Return Nothing

    End Function

    ''' <summary>
    ''' The index counts every MDI child, including ones that are not documents, so wantedIndex is a
    ''' position in MdiChildren; e.g. with children [other, doc], index 1 returns the doc and index
    ''' 0 returns Nothing.
    ''' </summary>
    Public Function getLoadedFrmDocumentByIndex(ByVal wantedIndex As Integer) As frmDocument

        Dim frm As System.Windows.Forms.Form

        Dim i As Integer = 0

        For Each frm In Me.MdiChildren

            If TypeOf frm Is frmDocument Then
                If i = wantedIndex Then
                    Return CType(frm, frmDocument)
                End If
            End If
            i += 1

        Next frm

        Return Nothing

    End Function


    ''' <summary>
    ''' Counts only children of type frmDocument, so other MDI children do not affect the result.
    ''' </summary>
    Public Function getLoadedFrmDocumentCount() As Integer

        Dim frm As System.Windows.Forms.Form
        Dim count As Integer = 0

        For Each frm In Me.MdiChildren
            If TypeOf frm Is frmDocument Then
                count += 1
            End If
        Next frm

        Return count

    End Function


    ''' <summary>
    ''' Get active MDI document
    ''' </summary>
    Public Function getActiveDocument() As frmDocument

        Try
            ' Returns Nothing when there is no active child; if the active child is some other
            ' form type the cast throws and Nothing is returned as well.
            Return CType(Me.ActiveMdiChild, frmDocument)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Public Sub documentHasClosed()

        MsgBox(getLoadedFrmDocumentCount())

    End Sub


    ''' <summary>
    ''' Runs whenever the active child changes, including when the last one closes, so commands and
    ''' status bar are refreshed from the new active document or cleared.
    ''' </summary>
    Private Sub frmMain_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MdiChildActivate

        enableDisableCommandsForActiveDocument()
        If getActiveDocument() Is Nothing Then
            ShowTextCursorPosInformations()
        Else
            ' Parameters of the newly active document are applied first so that the status shown
            ' afterwards reflects them.
            setConfirmMenusFromCmdLineParams()
            setAppSelectedLanguageFromCmdLineParams()
            ShowTextCursorPosInformations()
        End If

        ' An open find/replace window is retargeted to the focused text control of the new active
        ' document so searches follow the window switch.
        If Me.findReplaceForm IsNot Nothing And getActiveDocument() IsNot Nothing Then
            Me.findReplaceForm.searchableTextComponent = getActiveDocument.getFocusedTextControl()
        End If

    End Sub

    Private Sub setConfirmMenusFromCmdLineParams()

        ' When the document carries DncNetCall with a true value, save and backup-deletion
        ' confirmations are switched off. A value that CBool cannot convert, or no active
        ' document, is swallowed by the empty Catch and changes nothing.
        Try
            Dim zendazoCall As String = getActiveDocument.getCmdLineParam("DncNetCall")
            If (zendazoCall IsNot Nothing) Then
                If CBool(zendazoCall) = True Then
                    setConfirmFileSavingIfChanged(False)
                    setConfirmBackFileDeletionOnQuit(False)
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Applies the document's "language" parameter to the application, comparing case-insensitively
    ''' so that e.g. "fr" and "FR" count as already selected and no switch happens.
    ''' </summary>
    Friend Sub setAppSelectedLanguageFromCmdLineParams()

        Dim appSelectedLanguage As String
        appSelectedLanguage = mMain.getAppSelectedLanguage()

        Try
            Dim currentFileSelectedLanguage As String = getActiveDocument.getCmdLineParam("language")
            If (currentFileSelectedLanguage IsNot Nothing) Then

                If (appSelectedLanguage IsNot Nothing AndAlso UCase(appSelectedLanguage) = UCase(currentFileSelectedLanguage)) Then
                    ' can't change language because is already selected
                Else
                    mMain.setAppSelectedLanguage(currentFileSelectedLanguage)
                End If

            End If
        Catch ex As Exception
        End Try

    End Sub


    Public Sub enableDisableCommandsForActiveDocument()

        ' On Error Resume Next lets the whole routine run with no active document: the parameter
        ' read below fails, ROmode_ stays Nothing and the rest proceeds with enablesValue False.
        On Error Resume Next

        Dim frmDoc As frmDocument = getActiveDocument()

        Dim enablesValue As Boolean = (frmDoc IsNot Nothing)

        ' ROmode case
        Dim ROmode_ As Object = getActiveDocument.getCmdLineParam("ROmode")
        ' Only the value "true" in any letter case counts as read-only; every other value, or no
        ' parameter, re-enables New/Open.
        If LCase(ROmode_) = "true" Then
            enablesValue = False
            ' New and Open are disabled here, and the Else branch enables them again when a later
            ' document is not read-only.
            EnableNewCommands(enablesValue)
        Else
            EnableNewCommands(True)
        End If

        ' These calls switch all document commands together: on when a document is active and not
        ' read-only, off otherwise.
        EnableSaveCommands(enablesValue)
        EnableCutCopyCommands(enablesValue)
        EnableSelectAllCommands(enablesValue)
        EnableFindReplaceCommands(enablesValue)
        EnablePrintCommands(enablesValue)
        EnableCloseSaveAsSaveAllCommands(enablesValue)
        EnablePropertiesCommands(enablesValue)
        EnableUndoPasteCommands(enablesValue)
        EnableFileEnDefaultAppCommands(enablesValue)
        EnableFilterInsertSpaces(enablesValue)
        EnableWindowArrangementCommands(enablesValue)
        EnableGotoLineNr(enablesValue)
        EnableRenumberCommands(enablesValue)

        tbToolBar.Items.Item("tbBtnColor").Enabled = enablesValue
        tbToolBar.Items.Item("tbBtnSplit").Enabled = SplitBtnEnable

        ValueOfSynchroModeCommands(frmDoc)
        mnuFileManageBak.Enabled = enablesValue

        ' The finer checks below run only when ROmode is present and equals "false"; a document
        ' without the parameter keeps Save and Cut/Copy enabled as set above.
        If (frmDoc IsNot Nothing) And (LCase(ROmode_) = "false") Then
            ' Save follows the changed flag and Cut/Copy follow whether text is selected, e.g. a
            ' selection length of 0 disables Cut and Copy.
            EnableSaveCommands(frmDoc.hasChanged)
            EnableCutCopyCommands(frmDoc.textControl.getSelLength() > 0)
            If TypeOf frmDoc Is frmDocument Then
                EnableRenumberCommands(True)
            Else
                EnableRenumberCommands(False)
            End If
            showSplittedIconCorrect()
        End If


    End Sub

    ''' <summary>
    ''' The split button shows the Join image while the document is split and the Split image
    ''' otherwise, so its image names the action a click would perform.
    ''' </summary>
    Public Sub showSplittedIconCorrect()

        If getActiveDocument().IsSplittedDocument Then
            Me.tbBtnSplit.Checked = True
            Me.tbBtnSplit.Image = My.Resources.Join
        Else
            Me.tbBtnSplit.Checked = False
            Me.tbBtnSplit.Image = My.Resources.Split
        End If

    End Sub

    ''' <summary>
    ''' New, Open and New Window are grouped here so read-only mode can block creating or opening
    ''' documents in one call.
    ''' </summary>
    Public Sub EnableNewCommands(ByVal enablesValue As Boolean)
        On Error Resume Next
        Me.tbToolBar.Items.Item("tbBtnNew").Enabled = enablesValue
        Me.mnuFileNew.Enabled = enablesValue
        Me.tbToolBar.Items.Item("tbBtnOpen").Enabled = enablesValue
        Me.mnuFileOpen.Enabled = enablesValue
        Me.mnuWindowNewWindow.Enabled = enablesValue
    End Sub

    Public Sub EnableSaveCommands(ByVal enablesValue As Boolean)
        On Error Resume Next
        Me.tbToolBar.Items.Item("tbBtnSave").Enabled = enablesValue
        Me.mnuFileSave.Enabled = enablesValue
    End Sub

    Public Sub EnableCutCopyCommands(ByVal enablesValue As Boolean)
        On Error Resume Next
        Me.tbToolBar.Items.Item("tbBtnCut").Enabled = enablesValue
        Me.tbToolBar.Items.Item("tbBtnCopy").Enabled = enablesValue
        Me.mnuEditCut.Enabled = enablesValue
        Me.mnuEditCopy.Enabled = enablesValue
    End Sub

    Public Sub EnableSelectAllCommands(ByVal enablesValue As Boolean)
        On Error Resume Next
        Me.mnuEditSelectAll.Enabled = enablesValue
    End Sub

    Public Sub EnableFindReplaceCommands(ByVal enablesValue As Boolean)
        On Error Resume Next
        Me.tbToolBar.Items.Item("tbBtnFindReplace").Enabled = enablesValue
        Me.mnuFindReplace.Enabled = enablesValue
    End Sub

    Public Sub EnablePrintCommands(ByVal enablesValue As Boolean)
        On Error Resume Next
        Me.tbToolBar.Items.Item("tbBtnPrint").Enabled = enablesValue
        Me.mnuFilePageSetup.Enabled = enablesValue
        Me.mnuFilePrintPreview.Enabled = enablesValue
        Me.mnuFilePrint.Enabled = enablesValue
    End Sub

    'A function used to set the enabled property of
    'commands that are only enabled when a document
    'is loaded

    Public Sub EnableCloseSaveAsSaveAllCommands(ByVal enablesValue As Boolean)
        ' Also covers the synchro definitions menu, which likewise needs an active document.
        On Error Resume Next
        Me.mnuFileClose.Enabled = enablesValue
        Me.mnuFileCloseAll.Enabled = enablesValue
        Me.mnuFileSaveAs.Enabled = enablesValue
        Me.mnuFileSaveAll.Enabled = enablesValue
        Me.mnuSynchroDefs.Enabled = enablesValue
    End Sub

    Public Sub EnablePropertiesCommands(ByVal enablesValue As Boolean)
        On Error Resume Next
        Me.mnuFileProperties.Enabled = enablesValue
        Me.mnuFileStatistics.Enabled = enablesValue
    End Sub

    Public Sub EnableUndoPasteCommands(ByVal enablesValue As Boolean)
        On Error Resume Next
        Me.mnuEditUndo.Enabled = enablesValue
        Me.mnuEditPaste.Enabled = enablesValue
        Me.tbToolBar.Items.Item("tbBtnPaste").Enabled = enablesValue
        Me.tbToolBar.Items.Item("tbBtnUndo").Enabled = enablesValue
        Me.tbToolBar.Items.Item("tbBtnRedo").Enabled = enablesValue
    End Sub

    Public Sub EnableFileEnDefaultAppCommands(ByVal enablesValue As Boolean)
        On Error Resume Next
        Me.mnuViewFileEnDefaultApp.Enabled = enablesValue
    End Sub

    Public Sub EnableFilterInsertSpaces(ByVal enablesValue As Boolean)
        On Error Resume Next
        Me.mnuToolsSpaces.Enabled = enablesValue
    End Sub

    Public Sub EnableWindowArrangementCommands(ByVal enablesValue As Boolean)
        On Error Resume Next
        Me.mnuWindowCascade.Enabled = enablesValue
        Me.mnuWindowTileHorizontal.Enabled = enablesValue
        Me.mnuWindowTileVertical.Enabled = enablesValue
        Me.mnuWindowArrangeIcons.Enabled = enablesValue
    End Sub
    'A function used to set the enabled property of the
    'command used to split the window handled

    Public Sub EnableSplitDocCommands(ByVal enablesValue As Boolean)
        On Error Resume Next
        ' Controls visibility, not Enabled, of both the split and join buttons.
        Me.tbToolBar.Items.Item("tbBtnSplit").Visible = enablesValue
        Me.tbToolBar.Items.Item("tbBtnJoin").Visible = enablesValue
    End Sub

    Public Sub EnableGotoLineNr(ByVal enablesValue As Boolean)
        On Error Resume Next
        mnuToolsGotoLine.Enabled = enablesValue
    End Sub

    Public Sub ColorButtonValue()
        ' If the button is missing or is not a ToolStripButton, the cast throws and the Catch
        ' tries to uncheck it instead.
        Try
            CType(tbToolBar.Items.Item("tbBtnColor"), System.Windows.Forms.ToolStripButton).Checked = isColoringOn()
        Catch ex As Exception
            CType(tbToolBar.Items.Item("tbBtnColor"), System.Windows.Forms.ToolStripButton).Checked = False
        End Try
    End Sub

    Public Sub EnableRenumberCommands(ByVal enablesValue As Boolean)
        On Error Resume Next
        Me.mnuToolsRenumber.Enabled = enablesValue
        Me.tbToolBar.Items.Item("tbBtnNumber").Enabled = enablesValue
    End Sub

    ''' <summary>
    ''' Reads and writes the synchro channel of the active document; the getter returns -1 when
    ''' there is none, which leaves all three synchro buttons unchecked.
    ''' </summary>
    Public Property SynchroViewCanalNumber() As Integer
        Get
            Try
                Return getActiveDocument.SynchroViewCanalNumber()
            Catch ex As Exception
                Return -1
            End Try
        End Get
        Set(ByVal Value As Integer)
            Try
                ' With no active document the assignment fails silently, but the menu refresh
                ' below still runs.
                getActiveDocument.SynchroViewCanalNumber = Value
            Catch ex As Exception
            End Try
            'Refresh menu
            ValueOfSynchroModeCommands(getActiveDocument)
        End Set
    End Property

    ''' <summary>
    ''' Checks exactly one of the three synchro buttons and menu items for channel 1, 2 or 3, and
    ''' shows the synchro controls only when doc has synchro file parameters set. The channel is
    ''' read from the active document, not from doc.
    ''' </summary>
    Public Sub ValueOfSynchroModeCommands(ByRef doc As frmDocument)

        Dim synchroRo As Boolean = False
        Dim synchroNumber As Integer = SynchroViewCanalNumber()

        If (doc IsNot Nothing) Then

            synchroRo = doc.isSynchroFileParamsSet()

        End If

        ' Each update sits in its own Try so a missing or differently typed toolbar item does not
        ' stop the others.
        Try
            CType(Me.tbToolBar.Items.Item("tbBtnSynchroNo"), System.Windows.Forms.ToolStripButton).Checked = (synchroNumber = 1)
        Catch ex As Exception
        End Try

        Try
            Me.mnuToolsSynchroNo.Checked = (synchroNumber = 1)
        Catch ex As Exception
        End Try

        Try
            CType(Me.tbToolBar.Items.Item("tbBtnSynchro2"), System.Windows.Forms.ToolStripButton).Checked = (synchroNumber = 2)
        Catch ex As Exception
        End Try

        Try
            Me.mnuToolsSynchro2.Checked = (synchroNumber = 2)
        Catch ex As Exception
        End Try

        Try
            CType(Me.tbToolBar.Items.Item("tbBtnSynchro3"), System.Windows.Forms.ToolStripButton).Checked = (synchroNumber = 3)
        Catch ex As Exception
        End Try

        Try
            Me.mnuToolsSynchro3.Checked = (synchroNumber = 3)
        Catch ex As Exception
        End Try


        'Enable commands if synchro defined

        Try
            Me.tbToolBar.Items.Item("tbBtnSynchroNo").Visible = synchroRo
        Catch ex As Exception
        End Try

        Try
            Me.tbToolBar.Items.Item("tbBtnSynchro2").Visible = synchroRo
        Catch ex As Exception
        End Try

        Try
            Me.tbToolBar.Items.Item("tbBtnSynchro3").Visible = synchroRo
        Catch ex As Exception
        End Try

        Try
            Me.mnuToolsSynchroMode.Enabled = synchroRo
        Catch ex As Exception
        End Try

        ' Unlike the other synchro controls this one depends only on a document being present, not
        ' on its synchro parameters.
        mnuToolsSynchroParamFile.Enabled = (doc IsNot Nothing)

        Me.tbToolBar.Refresh()

    End Sub


    Public Sub showStatus(ByVal msg As String)
        On Error Resume Next
        ' Panel 0 of the status bar holds free status text; errors, such as a missing panel, are
        ' ignored.
        Me.sbStatusBar.Items.Item(0).Text = msg
    End Sub

    Public Sub gotoLineUserWanted()

        If Not (getActiveDocument() Is Nothing) Then

            Dim gotoLineForm As frmGotoLine = New frmGotoLine
            ' The dialog gets the current line and the line count so it can start at the cursor
            ' and limit input.
            gotoLineForm.setLineNrAndMaxLine(getActiveDocument.getFocusedTextControl.CurrentLine, getActiveDocument.getFocusedTextControl.Lines.Count)
            gotoLineForm.ShowDialog()

            ' -1 is the "no jump" marker, kept when the user cancels.
            Dim lineNr As Integer = -1

            If gotoLineForm.hasClickedOk() Then
                lineNr = gotoLineForm.getLineNr
            End If

            If lineNr <> -1 Then
                If Not (getActiveDocument.getFocusedTextControl.gotoLine(lineNr)) Then
                    MsgBox(mMain.loadLanguageResString("msgLineNotReachable") + " " & lineNr + 1)
                End If
            End If

            gotoLineForm = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Fills status panel 0 with line and column and panel 1 with the synchro definition name; with
    ''' no active document both are cleared.
    ''' </summary>
    Public Sub ShowTextCursorPosInformations()

        If doShowTextCursorPosInformations Then

            Dim text As RichTextBoxDnc.RichTextBoxDnc

            If (getActiveDocument() Is Nothing) Then
                text = Nothing
                showStatus("")
                sbStatusBar.Items.Item(1).Text = ""
            Else
                sbStatusBar.Items.Item(1).Text = getActiveDocument().SynchroDefs
                text = getActiveDocument.getFocusedTextControl()
                If Not (text Is Nothing) Then
                    ' show the number of line and column of current cursor position
                    Dim col As Integer = text.CurrentPosition - text.Lines.Item(text.CurrentLine).Position + 1
                    ' Column is the offset from the start of the current line plus one; e.g. a
                    ' line starting at position 100 with the cursor at 104 gives col 5, and line
                    ' index 9 shows as "Ln 10".
                    showStatus("Ln " & text.CurrentLine + 1 & " / " & text.Lines.Count & " col " & col)
                    If isRectAroundLine() Then
                        ' The flag is set around Refresh so the text control can tell this repaint
                        ' was requested here to redraw the current-line rectangle.
                        text.isRefreshingThisTextControl = True
                        text.Refresh()
                        text.isRefreshingThisTextControl = False
                    End If
                Else
                    showStatus("")
                End If
            End If

            text = Nothing

        End If

    End Sub

    Public Function isColoringOn() As Boolean
        Return coloringOn
    End Function

    Public Function isRectAroundLine() As Boolean
        Return rectAroundLine
    End Function

    Public Function isConfirmBackFileDeletionOnQuit() As Boolean
        Return confirmBackFileDeletionOnQuit
    End Function

    Public Function isConfirmFileSavingIfChanged() As Boolean
        Return confirmFileSavingIfChanged
    End Function


    Private Sub mnuToolsSynchroDefManager_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsSynchroDefManager.Click

        Dim SynchroDefManager As New frmSynchroDefManager()
        SynchroDefManager.ShowDialog()

        ' The settings path drops ProductVersion from UserAppDataPath, so the ini lives in the
        ' product folder and is shared by all versions. If it is not there yet, the copy shipped
        ' next to the executable is copied in first; with neither present the menu is left
        ' unchanged.
        If (System.IO.File.Exists(Replace(Application.UserAppDataPath, Application.ProductVersion, "") + "SynchroParamDef.ini")) Then

            MnuSynchroDefsInit(Replace(Application.UserAppDataPath, Application.ProductVersion, "") + "SynchroParamDef.ini")

        Else

            If (System.IO.File.Exists(Application.StartupPath + "\" + "SynchroParamDef.ini")) Then

                System.IO.File.Copy(Application.StartupPath + "\" + "SynchroParamDef.ini", Replace(Application.UserAppDataPath, Application.ProductVersion, "") + "SynchroParamDef.ini")
                MnuSynchroDefsInit(Replace(Application.UserAppDataPath, Application.ProductVersion, "") + "SynchroParamDef.ini")

            End If

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the synchro definitions submenu from the ini file, one item per line named by the
    ''' first tab-separated field. The menu is hidden and emptied first and shown again only after
    ''' the whole file has been read.
    ''' </summary>
    Private Sub MnuSynchroDefsInit(ByVal synchroFileParamsIniFileName As String)

        mnuSynchroDefs.Visible = False
        mnuSynchroDefs.MenuItems.Clear()

        If (File.Exists(synchroFileParamsIniFileName)) Then

            Dim cptLine As Integer = 0
            Dim ligne As String = Nothing

            Try
                Dim iMyFile As New StreamReader(System.IO.File.Open(synchroFileParamsIniFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read), System.Text.Encoding.Default)

                Do
                    ligne = ""
                    cptLine += 1
                    ' ReadLine returns Nothing at end of file, which ends the loop; a Nothing line
                    ' is not added because it compares equal to "".
                    ligne = iMyFile.ReadLine()
                    ' Display to user
                    If ligne <> "" Then
                        Dim datas = Split(ligne, vbTab)
                        ' Lines with fewer than two tab-separated fields are skipped, so a line
                        ' "Name<TAB>value" adds a menu item "Name" and a line without a tab adds
                        ' nothing.
                        If UBound(datas) >= 1 Then
                            mnuSynchroDefs.MenuItems.Add(datas(0), AddressOf mnuDefEntryClick)
                        End If
                    End If

                Loop Until ligne Is Nothing

                iMyFile.Close()
                iMyFile = Nothing
                mnuSynchroDefs.Visible = True
            Catch ex As Exception
                ' Read errors are rethrown with the line counter and line text; the submenu then
                ' stays hidden.
                Throw New Exception("The file " & synchroFileParamsIniFileName _
                                        & vbCrLf & "problem reading right parameters at line " & cptLine _
                                        & vbCrLf & "line is " & ligne & vbCrLf, ex)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Shared handler for every definition item: scans the ini again for the first line whose first
    ''' field equals the clicked item's text and takes its second field as the synchro content.
    ''' </summary>
    Private Sub mnuDefEntryClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim synchroIniFileContent As String = ""

        If (System.IO.File.Exists(Replace(Application.UserAppDataPath, Application.ProductVersion, "") + "SynchroParamDef.ini")) Then

            Dim iMyFile As StreamReader
            Dim ligne As String
            Dim datas As String()

            ligne = Nothing
            iMyFile = New StreamReader(System.IO.File.Open(Replace(Application.UserAppDataPath, Application.ProductVersion, "") + "SynchroParamDef.ini", System.IO.FileMode.Open, System.IO.FileAccess.Read), System.Text.Encoding.Default)
            Try

            Do
                ligne = ""
                ligne = iMyFile.ReadLine()
                If ligne <> "" Then
                    datas = Split(ligne, vbTab)
                    If (datas(0) = sender.text) Then
                        synchroIniFileContent = datas(1)
                        Exit Do
                    End If
                End If

            Loop Until ligne Is Nothing

            Finally
            ' The reader is closed in Finally so the file is released even if a line cannot be
            ' split or compared.
            iMyFile.Close()
            End Try
            iMyFile = Nothing

        End If

        ' An empty result covers a missing file, an unmatched name and a matched line with an
        ' empty second field; all of them show the warning and clear status panel 1.
        If (synchroIniFileContent = "") Then
            MsgBox("Synchro DEf not found!", MsgBoxStyle.Exclamation)
            sbStatusBar.Items.Item(1).Text = ""
        Else
            Dim curDoc As frmDocument = getActiveDocument()
            ' The definition is attached as the document's "synchro" parameter, and its name is
            ' stored on the document so ShowTextCursorPosInformations can show it again after
            ' switching windows.
            curDoc.addCmdLineParam("synchro", synchroIniFileContent)
            curDoc.SynchroDefs = sender.text
            sbStatusBar.Items.Item(1).Text = sender.text

        End If

    End Sub

    Private Sub DateTimeTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimeTimer.Tick

        ' Date as day.month.year and time as 24-hour hours:minutes, refreshed on each timer tick.
        tsslDate.Text = Date.Now.ToString("dd.MM.yyyy")
        tsslHeure.Text = Date.Now.ToString("HH:mm")

    End Sub

    Private Sub MenuItemRoMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemRoMode.Click

        Dim activeDoc As frmDocument = getActiveDocument()

        If (activeDoc IsNot Nothing) Then

            Dim userString As String = activeDoc.textControl.Text
            ' The whole document text is replaced by the output of TrStr and marked changed, so
            ' saving is offered afterwards.
            activeDoc.textControl.Text = frmFctRoOnOff.TrStr(userString)
            activeDoc.setHasChanged(True)
            frmFctRoOnOff = Nothing

        End If

    End Sub


End Class
End Namespace
