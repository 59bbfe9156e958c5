' Starts the main MDI window, applies command-line arguments, restores saved settings and window
' bounds, and routes toolbar clicks and dropped files to document loading and the menu handlers.
' On load, the top menus are set to merge by adding, the interface texts are loaded, and then
' HandleCommand opens the files named in the arguments and hands each following -name value pair
' to the document opened before it. Settings read with GetSetting at load are written back under
' the same "Settings" keys in the Closed handler, so key names must match on both sides. Dropped
' files arrive either as WM_DROPFILES in the message filter or through WinForms drag and drop, and
' both paths end in HandleDroppedFile.
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.IO
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Namespace DncnetEdit
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

    ''' <summary>
    ''' Walks the arguments once, left to right. A token starting with "-" becomes the pending
    ''' parameter name without its dash, and the next token is its value. A token that names an
    ''' existing file is loaded and remembered as the target for later pairs. Example: "a.txt -x 5"
    ''' loads a.txt and then passes ("x","5") to a.txt's document. A path that does not exist clears
    ''' the target and shows a message.
    ''' </summary>
    Public Sub HandleCommand(ByVal strArgs() As String)

        Dim cmdParam, cmdVal, strFileToLoadFromCmdLineParam As String
        Dim tmpFrmDoc As frmDocument

        cmdParam = ""
        cmdVal = ""
        strFileToLoadFromCmdLineParam = ""

        ' Splitting is enabled either by a parameter whose lowercased name equals SPLITINI or,
        ' after the loop, by a non-empty stored SplitIniFile setting.
        SplitBtnEnable = False

        For Each strArg As String In strArgs
            If strArg.StartsWith("-") Then
                'new command parametr starts here with minus
                cmdParam = strArg.Substring(1)
            ElseIf cmdParam <> "" Then
                'possible new value of the last command parameter
                If cmdParam.ToLower = SPLITINI Then SplitBtnEnable = True
                cmdVal = strArg
                ' The pair is passed on only when a loaded document is found for the remembered
                ' path, so a pair with no file before it has no document to receive it.
                tmpFrmDoc = getLoadedFrmDocumentByPath(strFileToLoadFromCmdLineParam)
                If Not tmpFrmDoc Is Nothing Then
                    tmpFrmDoc.addCmdLineParam(cmdParam, cmdVal)
                    tmpFrmDoc = Nothing
                End If
                ' Clearing the pending name means the next bare token is treated as a file path
                ' again, not as a second value. Example: "-x 5 b.txt" loads b.txt.
                cmdParam = ""
                cmdVal = ""
            ElseIf New FileInfo(strArg).Exists Then
                loadDocumentFromPath(strArg, False)
                strFileToLoadFromCmdLineParam = strArg
            Else
                strFileToLoadFromCmdLineParam = ""
                MsgBox(loadLanguageResString("msgFileToLoadFromCmdLineNotExists") & vbNewLine & strArg)
            End If
        Next strArg

        ' The stored setting is only consulted when no command-line parameter has already turned
        ' splitting on.
        If SplitBtnEnable = False Then
            If GetSetting(Application.ProductName, "Settings", "SplitIniFile", "") <> "" Then SplitBtnEnable = True
        End If

        ' These run after the loop, once every file has been loaded and every parameter has been
        ' handed to its document.
        toFront()
        setConfirmMenusFromCmdLineParams()
        setAppSelectedLanguageFromCmdLineParams()

    End Sub

    Public Sub toFront()
        BringToFront()
        Activate()
        Focus()
    End Sub

    ''' <summary>
    ''' Order matters: the Checked states of the confirm menus are set before loadResStrings,
    ''' because LoadResStringsMenuItems copies them into confirmBackFileDeletionOnQuit and
    ''' confirmFileSavingIfChanged.
    ''' </summary>
    Private Sub frmMain_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load

        ' Stored values are strings passed through CBool, and the default False applies when
        ' nothing has been saved yet.
        mnuViewColoringOn.Checked = CBool(GetSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "ColoringOn", False))
        coloringOn = mnuViewColoringOn.Checked

        mnuFileConfirmBackDeletion.Checked = CBool(GetSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "confirmBackFileDeletionOnQuit", False))
        mnuFileConfirmFileSavingIfChanged.Checked = CBool(GetSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "confirmFileSavingIfChanged", True))

        ' Mono merges this menu into the one of a maximized child even when the child has no menu,
        ' which drops the MenuMerge.Remove items (Windows merges nothing then) and copies the texts
        ' as they are when the first document opens.
        For Each aMenuItem As MenuItem In MainMenu1.MenuItems
            aMenuItem.MergeType = MenuMerge.Add
        Next
        loadResStrings()
        ' Documents from the command line are opened here, before the window bounds are restored
        ' further down.
        HandleCommand(Args)

        ' Running the tick handler once directly fills its display at once instead of after the
        ' first timer interval.
        DateTimeTimer_Tick(DateTimeTimer, Nothing)
        DateTimeTimer.Start()

        doShowTextCursorPosInformations = True

        Text = Application.ProductName

        ' RectAroundLine is read only here, so the second loadResStrings is what copies its
        ' Checked state into rectAroundLine; the first pass ran before this value was set.
        mnuViewColoringOn.Checked = CBool(GetSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "ColoringOn", False))
        mnuViewRectAroundLine.Checked = CBool(GetSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "RectAroundLine", False))
        loadResStrings()

        ' Values are stored as strings and pass through CSng and then CInt, so a fractional value
        ' is rounded. Defaults are 66, 66, 433 and 433 pixels when nothing is stored.
        Left = CInt(CSng(GetSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "MainLeftPix", 66)))
        Top = CInt(CSng(GetSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "MainTopPix", 66)))
        Width = CInt(CSng(GetSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "MainWidthPix", 433)))
        Height = CInt(CSng(GetSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "MainHeightPix", 433)))

        enableDisableCommandsForActiveDocument()

        ' With False, no dialog appears; the organiser only supplies its selected items, and the
        ' shared context menu is then attached to the main form.
        organiseContextMenu(False)
        ContextMenu = getMainContextMenu()

        ' The definitions file is kept in the user data path with the product version segment
        ' removed from it. If it is not there, a copy found beside the executable is copied into
        ' that location first and then loaded. If neither file exists, no synchro definitions are
        ' loaded.
        If IO.File.Exists(Replace(Application.UserAppDataPath, Application.ProductVersion, "") & "SynchroParamDef.ini") Then
            MnuSynchroDefsInit(Replace(Application.UserAppDataPath, Application.ProductVersion, "") & "SynchroParamDef.ini")
        ElseIf IO.File.Exists(Application.StartupPath & "\SynchroParamDef.ini") Then
            IO.File.Copy(Application.StartupPath & "\SynchroParamDef.ini", Replace(Application.UserAppDataPath, Application.ProductVersion, "") & "SynchroParamDef.ini")
            MnuSynchroDefsInit(Replace(Application.UserAppDataPath, Application.ProductVersion, "") & "SynchroParamDef.ini")
        End If
    End Sub

    ''' <summary>
    ''' Fills a frmContextMenuOrganiser from the main menu. With doShow False it only reads the
    ''' organiser's selection; with doShow True it shows the dialog modally and takes the selection
    ''' only when OK was pressed.
    ''' </summary>
    Private Sub organiseContextMenu(ByVal doShow As Boolean)

        Dim myOrganizer As New frmContextMenuOrganiser

        myOrganizer.setMenu(Menu, Me)
        If doShow Then
            myOrganizer.Text = mnuToolsContextMenuOrganize.Text
            myOrganizer.ShowDialog()
        End If

        ' A cancelled dialog leaves mainContextMenuItems unchanged, but the silent call at load
        ' always replaces it.
        If (Not doShow) Or (myOrganizer.isOkPressed) Then
            mainContextMenuItems = myOrganizer.getSelectedMenuItems
        End If
        myOrganizer.setMenu(Nothing, Me)
        myOrganizer.Dispose()
        myOrganizer = Nothing

    End Sub

    ''' <summary>
    ''' Created lazily and kept as one shared instance: the main form and every new document from
    ''' LoadNewDoc get the same ContextMenuFrmMain.
    ''' </summary>
    Friend Function getMainContextMenu() As System.Windows.Forms.ContextMenu
        If mainContextMenu Is Nothing Then
            mainContextMenu = New ContextMenuFrmMain()
            mainContextMenu.mainForm = Me
        End If
        Return mainContextMenu
    End Function

    Friend Function getMainContextMenuItems() As System.Windows.Forms.MenuItem()
        Return mainContextMenuItems
    End Function

    ''' <summary>
    ''' Refreshes every interface text after a language change: menus, toolbar tooltips, labels,
    ''' buttons, the find/replace form if it exists, and each MDI child.
    ''' </summary>
    Public Sub loadResStrings()
        LoadResStringsMenuItems()
        LoadResStringsToolBar(tbToolBar)
        LoadResStringsLabels(Me.Controls)
        LoadResStringsButtons(Me.Controls)
        If Not findReplaceForm Is Nothing Then
            findReplaceForm.loadResStrings()
        End If
        Dim tmpForm As Form
        For Each tmpForm In Me.MdiChildren
            Try
                ' A child that is not a frmDocument makes the cast throw, and the empty Catch
                ' skips it so the remaining children are still updated.
                CType(tmpForm, frmDocument).loadResStrings()
            Catch ex As Exception

            End Try
        Next tmpForm
    End Sub

    ''' <summary>
    ''' Besides setting the texts, this copies three Checked states into the flags read elsewhere
    ''' (lines for confirmBackFileDeletionOnQuit, confirmFileSavingIfChanged and rectAroundLine), so
    ''' it must run after those menu states are set.
    ''' </summary>
    Private Sub LoadResStringsMenuItems()

        mnuFile.Text = loadLanguageResString("mnuFile")
        mnuFileNew.Text = loadLanguageResString("mnuFileNew")
        mnuFileOpen.Text = loadLanguageResString("mnuFileOpen")
        mnuFileClose.Text = loadLanguageResString("mnuFileClose")
        mnuFileCloseAll.Text = loadLanguageResString("mnuFileCloseAll")
        mnuFileManageBak.Text = loadLanguageResString("mnuFileManageBak")
        mnuFileConfirmBackDeletion.Text = loadLanguageResString("mnuFileConfirmBackDeletion")
        confirmBackFileDeletionOnQuit = mnuFileConfirmBackDeletion.Checked
        mnuFileSave.Text = loadLanguageResString("mnuFileSave")
        mnuFileSaveAs.Text = loadLanguageResString("mnuFileSaveAs")
        mnuFileSaveAll.Text = loadLanguageResString("mnuFileSaveAll")
        mnuFileConfirmFileSavingIfChanged.Text = loadLanguageResString("mnuFileConfirmFileSavingIfChanged")
        confirmFileSavingIfChanged = mnuFileConfirmFileSavingIfChanged.Checked
        mnuFileProperties.Text = loadLanguageResString("mnuFileProperties")
        mnuFilePageSetup.Text = loadLanguageResString("mnuFilePageSetup")
        mnuFilePrintPreview.Text = loadLanguageResString("mnuFilePrintPreview")
        mnuFilePrint.Text = loadLanguageResString("mnuFilePrint")
        mnuFileExit.Text = loadLanguageResString("mnuFileExit")

        mnuEdit.Text = loadLanguageResString("mnuEdit")
        mnuEditUndo.Text = loadLanguageResString("mnuEditUndo")
        mnuEditRedo.Text = loadLanguageResString("mnuEditRedo")
        mnuEditCut.Text = loadLanguageResString("mnuEditCut")
        mnuEditCopy.Text = loadLanguageResString("mnuEditCopy")
        mnuEditPaste.Text = loadLanguageResString("mnuEditPaste")
        mnuEditSelectAll.Text = loadLanguageResString("mnuEditSelectAll")
        mnuFindReplace.Text = loadLanguageResString("mnuFindReplace")

        mnuView.Text = loadLanguageResString("mnuView")
        mnuViewFont.Text = loadLanguageResString("mnuViewFont")
        mnuViewToolbar.Text = loadLanguageResString("mnuViewToolbar")
        mnuViewStatusBar.Text = loadLanguageResString("mnuViewStatusBar")
        mnuViewColoringOn.Text = loadLanguageResString("mnuViewColoringOn")
        mnuViewRectAroundLine.Text = loadLanguageResString("mnuViewRectAroundLine")
        rectAroundLine = mnuViewRectAroundLine.Checked
        mnuViewFileEnDefaultApp.Text = loadLanguageResString("mnuViewFileEnDefaultApp")

        mnuTools.Text = loadLanguageResString("mnuTools")
        mnuToolsGotoLine.Text = loadLanguageResString("mnuToolsGotoLine")
        mnuToolsOptions.Text = loadLanguageResString("mnuToolsOptions")
        mnuToolsRenumber.Text = loadLanguageResString("mnuToolsRenumber")
        mnuToolsSpaces.Text = loadLanguageResString("mnuToolsSpaces")
        mnuToolsSpacesFilter.Text = loadLanguageResString("mnuToolsSpacesFilter")
        mnuToolsSpacesInsert.Text = loadLanguageResString("mnuToolsSpacesInsert")
        mnuToolsSynchro.Text = loadLanguageResString("mnuToolsSynchro")
        mnuToolsSynchroMode.Text = loadLanguageResString("mnuToolsSynchroMode")
        mnuToolsSynchroNo.Text = loadLanguageResString("mnuToolsSynchroNo")
        mnuToolsSynchro2.Text = loadLanguageResString("mnuToolsSynchro2")
        mnuToolsSynchro3.Text = loadLanguageResString("mnuToolsSynchro3")
        mnuToolsSynchroParamFile.Text = loadLanguageResString("mnuToolsSynchroParamFile")
        mnuToolsContextMenuOrganize.Text = loadLanguageResString("mnuToolsContextMenuOrganize")

        mnuWindow.Text = loadLanguageResString("mnuWindow")
        mnuWindowNewWindow.Text = loadLanguageResString("mnuWindowNewWindow")
        mnuWindowCascade.Text = loadLanguageResString("mnuWindowCascade")
        mnuWindowTileHorizontal.Text = loadLanguageResString("mnuWindowTileHorizontal")
        mnuWindowTileVertical.Text = loadLanguageResString("mnuWindowTileVertical")
        mnuWindowArrangeIcons.Text = loadLanguageResString("mnuWindowArrangeIcons")

        mnuHelp.Text = loadLanguageResString("mnuHelp")
        mnuHelpNotes.Text = loadLanguageResString("mnuHelpNotes")
        mnuHelpContents.Text = loadLanguageResString("mnuHelpContents")
        mnuHelpAbout.Text = loadLanguageResString("mnuHelpAbout")
    End Sub

    ''' <summary>
    ''' Each toolbar item other than a separator gets its tooltip from the resource string keyed by
    ''' the item's Name. On Error Resume Next keeps one failing lookup from stopping the rest of the
    ''' loop.
    ''' </summary>
    Private Sub LoadResStringsToolBar(ByRef toolBar As ToolStrip)

        On Error Resume Next

        Dim nIndex As Integer
        Dim nCount As Integer

        nCount = toolBar.Items.Count

        For nIndex = 0 To nCount - 1

            If Not TypeOf toolBar.Items(nIndex) Is ToolStripSeparator Then
                toolBar.Items(nIndex).ToolTipText = loadLanguageResString(toolBar.Items(nIndex).Name)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Intercepts WM_DROPFILES before it is dispatched. DragQueryFile with index -1 returns the
    ''' number of files, and each name is then read into a 256-character buffer. DragFinish releases
    ''' the drop handle, and returning True marks the message as handled. Empty names are ignored by
    ''' HandleDroppedFile.
    ''' </summary>
    Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage

        If m.Msg = WM_DROPFILES Then
            Dim fileCount As Int32 = DragQueryFile(m.WParam, -1, Nothing, 0)
            Dim i As Integer
            For i = 0 To fileCount
                Dim fileName As New System.Text.StringBuilder(256)
                DragQueryFile(m.WParam, i, fileName, 256)
                HandleDroppedFile(fileName.ToString)
            Next i
            DragFinish(m.WParam)
            Return True
        End If
        Return False
    End Function

    ' Under X11 no WM_DROPFILES arrives: files dropped through WinForms' drag and drop on the MDI
    ' area (joined in New) are opened the same way.
    Private Sub MdiClient_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        ' Only file drops get the Copy effect; any other data leaves the effect unset, so the drop
        ' is refused.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub MdiClient_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        For Each file As String In CType(e.Data.GetData(DataFormats.FileDrop), String())
            HandleDroppedFile(file)
        Next
    End Sub

    ''' <summary>
    ''' Len returns 0 for both an empty string and Nothing, so neither one reaches
    ''' loadDocumentFromPath.
    ''' </summary>
    Public Sub HandleDroppedFile(ByVal file As String)
        'don't want to open empty files.
        If Len(file) > 0 Then
            loadDocumentFromPath(file, False)
        End If
    End Sub

    ''' <summary>
    ''' lDocumentCount only ever increases, so untitled names such as the msgNewDocName text
    ''' followed by 3 do not repeat within a session, even after documents are closed.
    ''' </summary>
    Private Sub LoadNewDoc()

        lDocumentCount = lDocumentCount + 1

        'Loads a new document
        Dim frmD As New frmDocument(Me)
        frmD.ContextMenu = getMainContextMenu()
        frmD.setPath(loadLanguageResString("msgNewDocName") & " " & lDocumentCount)

        ' With a single loaded document, the new window opens maximized. Otherwise any maximized
        ' document is set back to Normal so the MDI children stay side by side.
        If getLoadedFrmDocumentCount() = 1 Then
            frmD.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Else
            Dim docNdx As Integer
            For docNdx = 0 To getLoadedFrmDocumentCount() - 1
                With getLoadedFrmDocumentByIndex(docNdx)
                    If .DocWindowState = System.Windows.Forms.FormWindowState.Maximized Then .DocWindowState = System.Windows.Forms.FormWindowState.Normal
                End With
            Next
        End If

        ColorButtonValue()

        frmD.Show()

        frmD.toFront()

    End Sub

    ''' <summary>
    ''' Any exception, such as a missing folder or a locked file, is turned into a False result.
    ''' </summary>
    Public Function deleteFile(ByVal thePath As String) As Boolean
        Try
            IO.File.Delete(thePath)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Works as copy then delete. File.Copy without overwrite throws if newPath already exists,
    ''' which gives False. If the delete fails, both files remain and the result is False.
    ''' </summary>
    Public Function renameFile(ByVal oldPath As String, ByVal newPath As String) As Boolean
        Try
            IO.File.Copy(oldPath, newPath)
            If deleteFile(oldPath) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes back the settings that frmMain_Load reads. The splitter distance comes only from the
    ''' active document, and only when that document is split.
    ''' </summary>
    Private Sub frmMain_Closed(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Closed

        SaveSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "ColoringOn", CStr(isColoringOn()))
        SaveSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "RectAroundLine", CStr(isRectAroundLine()))
        SaveSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "confirmBackFileDeletionOnQuit", CStr(isConfirmBackFileDeletionOnQuit()))
        SaveSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "confirmFileSavingIfChanged", CStr(isConfirmFileSavingIfChanged()))

        If Not getActiveDocument() Is Nothing Then
            With getActiveDocument()
                If .IsSplittedDocument Then SaveSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "SplitterDistance", CStr(.SplitCtnr.SplitterDistance))
            End With
        End If

        ' Bounds are skipped while minimized, so the next start does not restore the window at its
        ' minimized position and size.
        If WindowState <> System.Windows.Forms.FormWindowState.Minimized Then
            SaveSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "MainLeftPix", CStr(Left))
            SaveSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "MainTopPix", CStr(Top))
            SaveSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "MainWidthPix", CStr(Width))
            SaveSetting([Assembly].GetExecutingAssembly.GetName().Name, "Settings", "MainHeightPix", CStr(Height))
        End If

    End Sub

    ''' <summary>
    ''' Dispatches on the clicked item's Name. Most buttons reuse the menu click handlers, and their
    ''' exceptions are swallowed; only New shows the full exception and Split shows its message.
    ''' After the Select, the active document is brought forward again so it takes focus back from
    ''' the toolbar.
    ''' </summary>
    Private Sub tbToolBar_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tbToolBar.ItemClicked

        Select Case e.ClickedItem.Name
            Case "tbBtnNew"
                Try
                    LoadNewDoc()
                Catch ex As Exception
                    MsgBox(ex.ToString())
                End Try
            Case "tbBtnOpen"
                Try
                    mnuFileOpen_Click(mnuFileOpen, New System.EventArgs())
                Catch ex As Exception

                End Try
            Case "tbBtnSave"
                Try
                    If Not getActiveDocument() Is Nothing Then getActiveDocument().saveFile()
                Catch ex As Exception

                End Try
            Case "tbBtnPrint"
                Try
                    mnuFilePrint_Click(mnuFilePrint, New System.EventArgs())
                Catch ex As Exception

                End Try
            Case "tbBtnCut"
                Try
                    mnuEditCut_Click(mnuEditCut, New System.EventArgs())
                Catch ex As Exception

                End Try
            Case "tbBtnCopy"
                Try
                    mnuEditCopy_Click(mnuEditCopy, New System.EventArgs())
                Catch ex As Exception

                End Try
            Case "tbBtnPaste"
                Try
                    mnuEditPaste_Click(mnuEditPaste, New System.EventArgs())
                Catch ex As Exception

                End Try
            Case "tbBtnUndo"
                Try
                    mnuEditUndo_Click(mnuEditPaste, New System.EventArgs())
                Catch ex As Exception

                End Try
            Case "tbBtnRedo"
                Try
                    mnuEditRedo_Click(mnuEditPaste, New System.EventArgs())
                Catch ex As Exception

                End Try
            Case "tbBtnFindReplace"
                Try
                    mnuFindReplace_Click(mnuFindReplace, New System.EventArgs())
                Catch ex As Exception

                End Try
            Case "tbBtnNumber"
                Try
                    Dim myDoc As frmDocument
                    myDoc = getActiveDocument()
                    If Not myDoc Is Nothing Then
                        Dim insertUnexistingLines As Boolean
                        insertUnexistingLines = True
                        ' True asks renumber to insert lines that do not exist yet, following the
                        ' variable's name as used by renumber.
                        myDoc.renumber(insertUnexistingLines)
                    End If
                    myDoc = Nothing
                Catch ex As Exception
                End Try
            Case "tbBtnColor"
                toggleColoringOn()
            Case "tbBtnSynchroNo"
                ' The three synchro buttons set the channel count to 1, 2 or 3, and 1 belongs to
                ' the "no synchro" button.
                SynchroViewCanalNumber = 1
            Case "tbBtnSynchro2"
                SynchroViewCanalNumber = 2
            Case "tbBtnSynchro3"
                SynchroViewCanalNumber = 3
            Case "tbBtnSplit"
                Dim myFrmDoc As frmDocument = getActiveDocument()
                ' With no active document this leaves before the final refocus, which would have
                ' nothing to act on.
                If myFrmDoc Is Nothing Then Exit Sub
                Try
                    ' The wait cursor is reset on both the success path and the error path, so a
                    ' failed toggle does not leave it showing.
                    Me.Cursor = Windows.Forms.Cursors.WaitCursor
                    myFrmDoc.IsSplittedDocument = Not myFrmDoc.IsSplittedDocument
                    showSplittedIconCorrect()
                    Me.Cursor = Windows.Forms.Cursors.Default
                Catch ex As Exception
                    Me.Cursor = Windows.Forms.Cursors.Default
                    MsgBox(ex.Message)
                End Try
            Case Else
        End Select

        If Not getActiveDocument() Is Nothing Then getActiveDocument().toFront()

    End Sub
    ''' <summary>
    ''' These Popup handlers forward to Click, so either event on these items runs the same action.
    ''' </summary>
    Public Sub mnuHelpAbout_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuHelpAbout.Popup
        mnuHelpAbout_Click(eventSender, eventArgs)
    End Sub
    Public Sub mnuHelpAbout_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuHelpAbout.Click
        VB6.ShowForm(frmAbout.DefInstance, 1, Me)
    End Sub
    Public Sub mnuHelpNotes_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuHelpNotes.Popup
        mnuHelpNotes_Click(eventSender, eventArgs)
    End Sub
    Private Sub mnuHelpNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpNotes.Click

        ' Path built as language directory + selected language + \help\ + product name +
        ' "UserNotes.txt"; startFileInDefaultAppication returning -1 is treated as failure and
        ' reported.
        Dim mainUserNotesTxt As String = getLanguageDependentDirectory() & getAppSelectedLanguage() & "\help\" & Application.ProductName & "UserNotes.txt"

        If IO.File.Exists(mainUserNotesTxt) Then
            If startFileInDefaultAppication(mainUserNotesTxt) = -1L Then MsgBox(mainUserNotesTxt & vbCrLf & loadLanguageResString("msgCouldNotOpenInDefaultApp"))
        Else
            MsgBox(mainUserNotesTxt & " NOT FOUND!")
        End If

    End Sub

    Public Sub mnuHelpContents_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuHelpContents.Popup
        mnuHelpContents_Click(eventSender, eventArgs)
    End Sub

End Class
End Namespace
