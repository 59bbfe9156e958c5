' Handles the main MDI window's menu commands: editing, file, window layout, view toggles, tool
' dialogs and printing. Most commands fetch the current child through getActiveDocument() and do
' nothing when it returns Nothing, and most Popup handlers simply run the matching Click handler.
' The toggle methods flip a menu check mark, copy it into a shared setting field, then walk every
' loaded document to restyle or repaint it. Printing runs in a fixed order: the Print or Preview
' command configures PrintDocument1, BeginPrint splits the active text into printBufferArr and
' sets the starting page in printPageCount, and PrintPage calls PrintOnePage once per page until
' the text or the chosen range runs out. The find/replace window is created once on first use and
' reused afterwards, including by F3.
Option Strict Off
Option Explicit On
Namespace DncnetEdit
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	Implements System.Windows.Forms.IMessageFilter
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses on mnuViewToolbar_Popup and mnuViewToolbar_Click
    ''' can bind to it; its Checked state is what decides whether tbToolBar is shown.
    ''' </summary>
    Public WithEvents mnuViewToolbar As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Declared WithEvents for the status bar Popup and Click handlers; its Checked state decides
    ''' whether sbStatusBar is shown.
    ''' </summary>
    Public WithEvents mnuViewStatusBar As System.Windows.Forms.MenuItem
	Public Sub mnuHelpContents_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuHelpContents.Click
		
        Const appHelpDir As String = "\help"
        Const prefixeAppHelpFile As String = "\help_"
		
        ' The help path is plain concatenation with no separator between the language directory
        ' and the language, e.g. directory "C:\lang\", language "fr" and product "Ed" give
        ' "C:\lang\fr\help\help_Ed.html".
        Dim strCommandLine As String = getLanguageDependentDirectory() & getAppSelectedLanguage() & appHelpDir & prefixeAppHelpFile & Application.ProductName & ".html"
		
        ' A return of -1 from startFileInDefaultAppication is treated as failure; the message
        ' shows the path that was tried, followed by the localized error text.
        If startFileInDefaultAppication(strCommandLine) = -1L Then
            MsgBox(strCommandLine & vbCrLf & loadLanguageResString("msgCouldNotOpenInDefaultApp") _
             )
        End If
		
    End Sub
    ''' <summary>
    ''' Popup handlers in this class forward to the Click handler with the same arguments, so both
    ''' events run exactly the same command.
    ''' </summary>
    Public Sub mnuWindowArrangeIcons_Popup( _
     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuWindowArrangeIcons.Popup
		
        mnuWindowArrangeIcons_Click(eventSender, eventArgs)
    End Sub
    Public Sub mnuWindowArrangeIcons_Click( _
     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuWindowArrangeIcons.Click
		
        ' LayoutMdi acts only on this form's MDI children; ArrangeIcons lines up the minimized
        ' ones.
        LayoutMdi(System.Windows.Forms.MdiLayout.ArrangeIcons)
		
    End Sub
    Public Sub mnuWindowTileVertical_Popup( _
     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuWindowTileVertical.Popup
		
        mnuWindowTileVertical_Click(eventSender, eventArgs)
    End Sub
    Public Sub mnuWindowTileVertical_Click( _
     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuWindowTileVertical.Click
		
        LayoutMdi(System.Windows.Forms.MdiLayout.TileVertical)
		
    End Sub
    Public Sub mnuWindowTileHorizontal_Popup( _
     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuWindowTileHorizontal.Popup
		
        mnuWindowTileHorizontal_Click(eventSender, eventArgs)
    End Sub
    Public Sub mnuWindowTileHorizontal_Click( _
     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuWindowTileHorizontal.Click
		
        LayoutMdi(System.Windows.Forms.MdiLayout.TileHorizontal)
		
    End Sub
    Public Sub mnuWindowCascade_Popup( _
     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuWindowCascade.Popup
		
        mnuWindowCascade_Click(eventSender, eventArgs)
    End Sub
    Public Sub mnuWindowCascade_Click( _
     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuWindowCascade.Click
		
        LayoutMdi(System.Windows.Forms.MdiLayout.Cascade)
		
    End Sub
    Public Sub mnuWindowNewWindow_Popup( _
     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuWindowNewWindow.Popup
		
        mnuWindowNewWindow_Click(eventSender, eventArgs)
    End Sub
    Public Sub mnuWindowNewWindow_Click( _
     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuWindowNewWindow.Click
		
        ' Opens a fresh empty document window through the shared LoadNewDoc routine.
        LoadNewDoc()
		
    End Sub
    Public Sub mnuViewFileEnDefaultApp_Popup( _
     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuViewFileEnDefaultApp.Popup
		
        mnuViewFileEnDefaultApp_Click(eventSender, eventArgs)
    End Sub
    Public Sub mnuViewFileEnDefaultApp_Click( _
     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuViewFileEnDefaultApp.Click
		
		
        Dim actvDoc As frmDocument
		
        ' With no active document the command does nothing; otherwise the document's full path is
        ' handed to the system's default application.
        actvDoc = getActiveDocument()
        If actvDoc IsNot Nothing Then
            ' getPath() is called again for the error message, so the text shown matches the path
            ' that failed to open.
            If startFileInDefaultAppication(actvDoc.getPath()) = -1L Then
                MsgBox(actvDoc.getPath() & vbCrLf & loadLanguageResString("msgCouldNotOpenInDefaultApp"))
            End If
            actvDoc = Nothing
        End If
		
    End Sub
    Public Sub mnuToolsGotoLine_Popup( _
     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuToolsGotoLine.Popup
		
        mnuToolsGotoLine_Click(eventSender, eventArgs)
    End Sub
    Public Sub mnuToolsGotoLine_Click( _
     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuToolsGotoLine.Click
		
        gotoLineUserWanted()
		
    End Sub
    Public Sub mnuToolsOptions_Popup( _
     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuToolsOptions.Popup
		
        mnuToolsOptions_Click(eventSender, eventArgs)
    End Sub
    Public Sub mnuToolsOptions_Click( _
     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuToolsOptions.Click
		
        ' A new options dialog is built each time and stored in the form field options while it is
        ' shown.
        options = New frmOptions()
        Try
            ' When no document is active, getActiveDocument() returns Nothing and the call throws;
            ' the empty Catch lets the dialog open anyway without a preset extension.
            options.setActiveExtension(getActiveDocument().getExtension())
        Catch ex As Exception
			
        End Try
        ' ShowDialog is modal with this form as owner, so the field is cleared only after the user
        ' closes the dialog.
        options.ShowDialog(Me)
        options = Nothing
		
        End Sub
        Public Sub mnuToolsRenumber_Popup( _
                                           ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuToolsRenumber.Popup
		
            mnuToolsRenumber_Click(eventSender, eventArgs)
        End Sub
        Public Sub mnuToolsRenumber_Click( _
                                           ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuToolsRenumber.Click
            Dim docActive As frmDocument
            Dim forcerenumerotation As Boolean
		
            docActive = getActiveDocument()
            If docActive IsNot Nothing Then
                ' This menu command always passes False as the flag to renumber.
                forcerenumerotation = False
                docActive.renumber(forcerenumerotation)
            End If
            docActive = Nothing
		
        End Sub
        Public Sub mnuToolsSpacesFilter_Popup( _
                                               ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuToolsSpacesFilter.Popup
		
            mnuToolsSpacesFilter_Click(eventSender, eventArgs)
        End Sub
        Private Sub mnuToolsSpacesFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsSpacesFilter.Click
		
            If getActiveDocument() IsNot Nothing Then
                ' A new transformer object is passed on each run; the active document applies it
                ' to its text through fileTransformation.
                getActiveDocument().fileTransformation(New LineTransformerSpacesFilter)
            End If
		
        End Sub
        Public Sub mnuToolsSpacesInsert_Popup( _
                                               ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuToolsSpacesInsert.Popup
		
            mnuToolsSpacesInsert_Click(eventSender, eventArgs)
        End Sub
        Private Sub mnuToolsSpacesInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsSpacesInsert.Click
		
            If getActiveDocument() IsNot Nothing Then
                ' Same flow as the spaces filter, with the transformer that adds spaces instead.
                getActiveDocument().fileTransformation(New LineTransformerSpacesAdd)
            End If
		
        End Sub
        Public Sub mnuToolsSynchroNo_Popup( _
                                            ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuToolsSynchroNo.Popup
		
            mnuToolsSynchroNo_Click(eventSender, eventArgs)
        End Sub
        Private Sub mnuToolsSynchroNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsSynchroNo.Click
		
            ' The "no synchro" choice maps to 1 in SynchroViewCanalNumber; the two and three
            ' choices below set 2 and 3.
            SynchroViewCanalNumber = 1
		
        End Sub
        Public Sub mnuToolsSynchro2_Popup( _
                                           ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuToolsSynchro2.Popup
		
            mnuToolsSynchro2_Click(eventSender, eventArgs)
        End Sub
        Private Sub mnuToolsSynchro2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsSynchro2.Click
		
            SynchroViewCanalNumber = 2
		
        End Sub
        Public Sub mnuToolsSynchro3_Popup( _
                                           ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuToolsSynchro3.Popup
		
            mnuToolsSynchro3_Click(eventSender, eventArgs)
        End Sub
        Private Sub mnuToolsSynchro3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsSynchro3.Click
		
            SynchroViewCanalNumber = 3
		
        End Sub
        Public Sub mnuToolsSynchroParamFile_Popup( _
                                                   ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuToolsSynchroParamFile.Popup
		
            mnuToolsSynchroParamFile_Click(eventSender, eventArgs)
        End Sub
        Private Sub mnuToolsSynchroParamFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsSynchroParamFile.Click
		
            Dim synchroFileParam As String = Nothing
            Dim newSynchroFileParam As String = Nothing
            Try
                ' With no active document this throws, and the Catch leaves synchroFileParam as
                ' Nothing, which the comparison further down relies on.
                synchroFileParam = getActiveDocument().getCmdLineParam("synchro")
            Catch saveEx As Exception
                synchroFileParam = Nothing
            End Try
            With dlgFileDialog
                .Title = loadLanguageResString("msgSynchroParamFileChoose")
                If synchroFileParam IsNot Nothing Then .FileName = synchroFileParam
                .Filter = "txt files (*.txt)|*.txt"
                .Multiselect = False
                ' FileName is set to "" here, after the optional preset, so the dialog always
                ' opens with an empty name box.
                .FileName = ""
                .ShowDialog()
                ' On cancel FileName keeps the "" set above, so a length of 0 means nothing was
                ' chosen and nothing is stored.
                If .FileName.Length <> 0 Then
                    newSynchroFileParam = .FileName
                    ' Clearing FileName again keeps the chosen name from showing up the next time
                    ' the shared dlgFileDialog is opened.
                    .FileName = ""
                    ' VB compares Nothing as "", so any chosen non-empty name counts as different
                    ' when no synchro parameter existed.
                    If newSynchroFileParam <> synchroFileParam Then
                        Try
                            ' The new file is recorded under the "synchro" key; a failure, such as
                            ' no active document, is swallowed and nothing is saved.
                            getActiveDocument().addCmdLineParam("synchro", newSynchroFileParam)
                        Catch saveEx As Exception
                            synchroFileParam = Nothing
                        End Try
                    End If
                End If
            End With
        End Sub
        Public Sub mnuToolsContextMenuOrganize_Popup( _
                                                      ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuToolsContextMenuOrganize.Popup
		
            mnuToolsContextMenuOrganize_Click(eventSender, eventArgs)
        End Sub
        Private Sub mnuToolsContextMenuOrganize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsContextMenuOrganize.Click
		
            ' Passes True to organiseContextMenu from this menu entry.
            organiseContextMenu(True)
		
        End Sub
		
        Public Sub mnuViewStatusBar_Popup( _
                                       ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuViewStatusBar.Popup
		
            mnuViewStatusBar_Click(eventSender, eventArgs)
        End Sub
        Public Sub mnuViewStatusBar_Click( _
                                       ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuViewStatusBar.Click
		
            ' The check mark is flipped first and the status bar then follows it, so the two can't
            ' drift apart.
            mnuViewStatusBar.Checked = Not mnuViewStatusBar.Checked
            sbStatusBar.Visible = mnuViewStatusBar.Checked
		
        End Sub
        Private Sub mnuViewColoringOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewColoringOn.Click
		
            toggleColoringOn()
		
        End Sub
        Private Sub mnuViewRectAroundLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewRectAroundLine.Click
		
            toggleRectAroundLine()
		
        End Sub
		
        Private Sub mnuFileConfirmBackDeletion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileConfirmBackDeletion.Click
		
            toggleConfirmBackFileDeletionOnQuit()
		
        End Sub
		
		
        Private Sub mnuFileconfirmFileSavingIfChanged_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileConfirmFileSavingIfChanged.Click
		
            toggleConfirmFileSavingIfChanged()
		
        End Sub
        ''' <summary>
        ''' Turns syntax colouring on or off for every open document and keeps the menu check, the
        ''' coloringOn field and the toolbar button in step.
        ''' </summary>
        Public Sub toggleColoringOn()
            Dim indice As Integer
            Dim frm As frmDocument
            Dim hasChanged As Boolean
		
            ' doColorBigFiles is reset to 0 on every toggle, before the new state is applied.
            doColorBigFiles = 0
            mnuViewColoringOn.Checked = Not mnuViewColoringOn.Checked
            coloringOn = mnuViewColoringOn.Checked
            ColorButtonValue()
		
            ' Covers every loaded document, not just the active one, so all windows end up in the
            ' same colouring state.
            For indice = 0 To getLoadedFrmDocumentCount() - 1
                frm = getLoadedFrmDocumentByIndex(indice)
                If isColoringOn() Then
                    ' Turning colouring on recolours the main text control and, when present, the
                    ' synchro view's controls.
                    frm.colorEntireTextIfNecessary(frm.textControl, False)
                    If frm.getDocSynchro() IsNot Nothing Then frm.getDocSynchro().colorEntireTextIfNecessary()
                Else
                    ' The modified flag is captured before the styles are cleared and restored
                    ' afterwards, so removing colour alone leaves the document's saved or unsaved
                    ' state as it was.
                    hasChanged = frm.hasChanged()
                    With frm.textControl
                        Try
                            ' Applies style 0 from position 0 over the whole text length, which
                            ' strips all colouring; any error is swallowed so the loop goes on to
                            ' the next document.
                            .StartStyling(0)
                            .SetStyling(.TextLength, 0)
                        Catch saveex As Exception
                        End Try
                    End With
                    frm.setHasChanged(hasChanged)
                    If frm.getDocSynchro() IsNot Nothing Then
                        frm.getDocSynchro().removeColoredWords()
                    End If
                End If
            Next indice
        End Sub
        Public Sub toggleRectAroundLine()
            Dim indice As Int32
            Dim frm As frmDocument
		
            ' The check mark is flipped and copied into rectAroundLine before repainting, so the
            ' paint code reads the new value.
            mnuViewRectAroundLine.Checked = Not mnuViewRectAroundLine.Checked
            rectAroundLine = mnuViewRectAroundLine.Checked
            For indice = 0 To getLoadedFrmDocumentCount() - 1
                frm = getLoadedFrmDocumentByIndex(indice)
                ' Refresh forces a repaint so the line rectangle appears or disappears at once;
                ' when a synchro view exists, all four of its text controls are repainted as well.
                frm.textControl.Refresh()
                If frm.getDocSynchro IsNot Nothing Then
                    frm.getDocSynchro.textControlHead.Refresh()
                    frm.getDocSynchro.textControlCanal1.Refresh()
                    frm.getDocSynchro.textControlCanal2.Refresh()
                    frm.getDocSynchro.textControlCanal3.Refresh()
                End If
            Next
        End Sub
		
        Private Sub toggleConfirmBackFileDeletionOnQuit()
		
            ' Toggle and setter both write the field first and then mirror it into the menu check,
            ' so the field and the check mark always agree.
            confirmBackFileDeletionOnQuit = Not confirmBackFileDeletionOnQuit
            mnuFileConfirmBackDeletion.Checked = confirmBackFileDeletionOnQuit
		
        End Sub
		
        Private Sub setConfirmBackFileDeletionOnQuit(ByVal mustConfirmBackFileDeletionOnQuit As Boolean)
		
            ' Sets the value directly instead of flipping it, for callers that restore a saved
            ' preference.
            confirmBackFileDeletionOnQuit = mustConfirmBackFileDeletionOnQuit
            mnuFileConfirmBackDeletion.Checked = confirmBackFileDeletionOnQuit
		
        End Sub
		
		
        Private Sub toggleConfirmFileSavingIfChanged()
		
            confirmFileSavingIfChanged = Not confirmFileSavingIfChanged
            mnuFileConfirmFileSavingIfChanged.Checked = confirmFileSavingIfChanged
		
        End Sub
		
        Private Sub setConfirmFileSavingIfChanged(ByVal mustConfirmFileSavingIfChanged As Boolean)
		
            ' Setter counterpart of toggleConfirmFileSavingIfChanged; it keeps the same
            ' field-then-check order.
            confirmFileSavingIfChanged = mustConfirmFileSavingIfChanged
            mnuFileConfirmFileSavingIfChanged.Checked = confirmFileSavingIfChanged
		
        End Sub
		
        Public Sub mnuViewFont_Popup( _
                                   ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuViewFont.Popup
		
            mnuViewFont_Click(eventSender, eventArgs)
        End Sub
		
		
        Private Sub mnuViewFont_Click( _
         ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewFont.Click
		
            FontDialog1.FontMustExist = True
            ' The dialog is preset with the current document font so that cancelling leaves the
            ' same font object in place.
            If mMain.getAppDocFont() IsNot Nothing Then FontDialog1.Font = mMain.getAppDocFont()
            FontDialog1.ShowDialog(Me)
            ' The dialog result is not checked: the font is stored only when it differs. When no
            ' font was stored yet, Equals(Nothing) is False, so whatever font the dialog holds is
            ' stored even after Cancel.
            If Not FontDialog1.Font.Equals(mMain.getAppDocFont()) Then mMain.setAppDocFont(FontDialog1.Font)
			
        End Sub
		
		
        Public Sub mnuViewToolbar_Popup( _
                                        ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuViewToolbar.Popup
		
            mnuViewToolbar_Click(eventSender, eventArgs)
        End Sub
        Public Sub mnuViewToolbar_Click( _
                                        ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuViewToolbar.Click
		
            ' Same pattern as the status bar: flip the check, then make the toolbar follow it.
            mnuViewToolbar.Checked = Not mnuViewToolbar.Checked
            tbToolBar.Visible = mnuViewToolbar.Checked
		
        End Sub
        Public Sub mnuEditPaste_Popup( _
                                       ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuEditPaste.Popup
		
            mnuEditPaste_Click(eventSender, eventArgs)
        End Sub
		
        Public Sub mnuEditPaste_Click( _
                                       ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuEditPaste.Click
            Dim cursorStartPasting As Int32
            ' Any error during paste or colouring is skipped so the command never interrupts
            ' editing.
            On Error Resume Next
            If getActiveDocument() IsNot Nothing Then
                If isColoringOn() Then
                    ' Only the main text control's first selection start is read, and only when
                    ' colouring is on.
                    cursorStartPasting = getActiveDocument().textControl.Selections.Item(1).Start
                End If
                ' Pastes into whichever control of the document has focus, which need not be
                ' textControl.
                getActiveDocument.getFocusedTextControl.Paste()
                If isColoringOn() Then
                    ' The focused control is recoloured after the paste so the pasted text gets
                    ' highlighted like typed text.
                    getActiveDocument().colorTypedTextIfNecessary(getActiveDocument.getFocusedTextControl())
                End If
            End If
        End Sub
		
        Public Sub mnuEditSelectAll_Popup( _
                                           ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuEditSelectAll.Popup
		
            mnuEditSelectAll_Click(eventSender, eventArgs)
        End Sub
        Public Sub mnuEditSelectAll_Click( _
                                           ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuEditSelectAll.Click
            On Error Resume Next
            If getActiveDocument() IsNot Nothing Then
                ' Select All works on the focused control of the active document; errors are
                ' ignored.
                getActiveDocument.getFocusedTextControl.SelectAll()
            End If
        End Sub
        Public Sub mnuFindReplace_Popup( _
                                         ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFindReplace.Popup
		
            mnuFindReplace_Click(eventSender, eventArgs)
        End Sub
		
        ''' <summary>
        ''' Creates the search window on first use and keeps it in findReplaceForm, so every later
        ''' call gets the same instance, tied to this form and kept on top.
        ''' </summary>
        Private Function getFindReplaceForm() As frmSearch
            If findReplaceForm Is Nothing Then
                findReplaceForm = New frmSearch
                findReplaceForm.mainForm = Me
                findReplaceForm.TopMost = True
            End If
            getFindReplaceForm = findReplaceForm
        End Function
        ''' <summary>
        ''' With no search window yet, F3 opens it through the menu handler; once the window exists,
        ''' F3 repeats the last search and reports when nothing is found.
        ''' </summary>
        Friend Sub F3()
            If findReplaceForm Is Nothing Then
                mnuFindReplace_Click(Me, Nothing)
            Else
                findReplaceForm.findNextWithMsgIfNotFound()
            End If
        End Sub
		
		
        Public Sub mnuFindReplace_Click( _
                                       ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFindReplace.Click
            Dim docToOperateOn As frmDocument
            docToOperateOn = getActiveDocument()
            If docToOperateOn IsNot Nothing Then
                ' Each time the command runs, the search target is rebound to the currently
                ' focused control, so searches follow the window and pane that were active.
                getFindReplaceForm.searchableTextComponent = docToOperateOn.getFocusedTextControl()
                ' The search box is prefilled with the word under the cursor; selecting it below
                ' lets the user type over it at once.
                getFindReplaceForm.TextBoxSearchWhat.Text = docToOperateOn.getFocusedTextControl.getWordUnderCursor
                ' Show is non-modal, so the user can keep editing while the search window stays
                ' open.
                getFindReplaceForm.Show()
                getFindReplaceForm.TextBoxSearchWhat.SelectAll()
                getFindReplaceForm.TextBoxSearchWhat.Focus()
            End If
        End Sub
        Public Sub mnuEditCopy_Popup( _
                                      ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuEditCopy.Popup
		
            mnuEditCopy_Click(eventSender, eventArgs)
        End Sub
        Public Sub mnuEditCopy_Click( _
                                      ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuEditCopy.Click
            On Error Resume Next
            If getActiveDocument() IsNot Nothing Then
                ' Copy and Cut act on the focused control; errors are ignored as in Paste.
                getActiveDocument.getFocusedTextControl.Copy()
            End If
        End Sub
        Public Sub mnuEditCut_Popup( _
                                     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuEditCut.Popup
		
            mnuEditCut_Click(eventSender, eventArgs)
        End Sub
        Public Sub mnuEditCut_Click( _
                                     ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuEditCut.Click
            On Error Resume Next
            If getActiveDocument() IsNot Nothing Then
                getActiveDocument.getFocusedTextControl.Cut()
            End If
        End Sub
        Public Sub mnuEditUndo_Popup( _
                                      ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuEditUndo.Popup
		
            mnuEditUndo_Click(eventSender, eventArgs)
        End Sub
        Public Sub mnuEditUndo_Click( _
                                      ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuEditUndo.Click
            If getActiveDocument() IsNot Nothing Then
                ' Undo and Redo go to the focused control of the active document, with no error
                ' trap.
                getActiveDocument.getFocusedTextControl.Undo()
            End If
        End Sub
        Private Sub mnuEditRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditRedo.Click
		
            If getActiveDocument() IsNot Nothing Then getActiveDocument.getFocusedTextControl().Redo()
		
        End Sub
        Public Sub mnuEditRedo_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuEditRedo.Popup
		
            mnuEditRedo_Click(eventSender, eventArgs)
        End Sub
        Public Sub mnuFileExit_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileExit.Popup
		
            mnuFileExit_Click(eventSender, eventArgs)
        End Sub
        Public Sub mnuFileExit_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileExit.Click
		
            ' Closing the main form starts the normal form-closing sequence.
            Me.Close()
		
        End Sub
        Public Sub mnuFilePrint_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFilePrint.Popup
		
            mnuFilePrint_Click(eventSender, eventArgs)
        End Sub
		
        ''' <summary>
        ''' The page setup dialog starts from PrintDocument1's defaults and writes them back only on
        ''' OK; it requires an active document even though it doesn't use it.
        ''' </summary>
        Public Sub mnuFilePageSetup_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFilePageSetup.Click
		
            On Error Resume Next
            If getActiveDocument() IsNot Nothing Then
                PageSetupDialog1.PageSettings = PrintDocument1.DefaultPageSettings
                If PageSetupDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    PrintDocument1.DefaultPageSettings = PageSetupDialog1.PageSettings
                End If
            End If
        End Sub
		
        Public Sub mnuFilePrintPreview_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFilePrintPreview.Popup
		
            mnuFilePrintPreview_Click(eventSender, eventArgs)
        End Sub
        Public Sub mnuFilePageSetup_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFilePageSetup.Popup
		
            mnuFilePageSetup_Click(eventSender, eventArgs)
        End Sub
		
        Public Sub mnuFilePrint_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFilePrint.Click
            Dim filenfo As System.IO.FileInfo
            Dim result As DialogResult
            ' Errors anywhere in setup or printing are skipped, so a printer failure ends the
            ' command silently.
            On Error Resume Next
            If getActiveDocument() IsNot Nothing Then
                ' printFont is reset to Arial 10 each time, but the pages are drawn with the text
                ' control's font in PrintDocument1_PrintPage.
                printFont = New Font("Arial", 10.0!)
                PrintDialog1.Document = PrintDocument1
                PrintDialog1.PrinterSettings = PrintDocument1.PrinterSettings
                ' Allowing page ranges lets the user choose From/To pages, which BeginPrint and
                ' PrintPage read from the printer settings.
                PrintDialog1.AllowSomePages = True
                PrintDialog1.AllowCurrentPage = False
                ' Margins are in hundredths of an inch, so 39 is about 0.39 in and 59 about 0.59
                ' in; they are reset on every print, replacing whatever page setup chose.
                With PrintDocument1.DefaultPageSettings.Margins
                    .Left = 39
                    .Right = 39
                    .Top = 59
                    .Bottom = 59
                End With
                ' Only the file name part of the path becomes the print job name shown in the
                ' printer queue.
                filenfo = New System.IO.FileInfo(getActiveDocument.getPath)
                PrintDialog1.Document.DocumentName = filenfo.Name
                result = PrintDialog1.ShowDialog()
                If result = DialogResult.OK Then
                    ' The settings from the dialog, including PrintRange, FromPage and ToPage, are
                    ' copied back before Print(), which raises BeginPrint and then PrintPage once
                    ' per page.
                    PrintDocument1.PrinterSettings = PrintDialog1.PrinterSettings
                    PrintDocument1.Print()
                End If
            End If
        End Sub
		
        ''' <summary>
        ''' Preview uses the same margins and the same PrintDocument1 events as printing, so the
        ''' preview pages match the printed ones; PrintDialog1 is configured here but not shown.
        ''' </summary>
        Public Sub mnuFilePrintPreview_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFilePrintPreview.Click
            On Error Resume Next
            If getActiveDocument() IsNot Nothing Then
                printFont = New Font("Arial", 10.0!)
                PrintPreviewDialog1.Document = PrintDocument1
                PrintDialog1.PrinterSettings = PrintDocument1.PrinterSettings
                PrintDialog1.AllowSomePages = True
                PrintDialog1.AllowCurrentPage = False
                With PrintDocument1.DefaultPageSettings.Margins
                    .Left = 39
                    .Right = 39
                    .Top = 59
                    .Bottom = 59
                End With
                PrintPreviewDialog1.ShowDialog()
            End If
        End Sub
        Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
            ' Lines are split only on CR+LF, so text separated by a bare LF stays in one array
            ' element and prints as one line.
            printBufferArr = Split(getActiveDocument().textControl.Text, vbCrLf)
            ' printPageCount is the page number to print next: with a range of pages 3–5 it starts
            ' at 3, otherwise at 1.
            If (PrintDocument1.PrinterSettings.PrintRange = Printing.PrintRange.SomePages) Then
                printPageCount = PrintDocument1.PrinterSettings.FromPage
            Else
                printPageCount = 1
            End If
        End Sub
		
        Private Sub PrintDocument1_QueryPageSettings(ByVal sender As Object, ByVal e As System.Drawing.Printing.QueryPageSettingsEventArgs) Handles PrintDocument1.QueryPageSettings
        End Sub
		
        ''' <summary>
        ''' Lays out one page and decides whether another page follows.
        ''' </summary>
        Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
            Dim gr As System.Drawing.Graphics = e.Graphics
            Dim printrectf As RectangleF = e.MarginBounds
            Dim fnt As Font = getActiveDocument().textControl.Font
            Dim maxWidth As SizeF = gr.MeasureString("W", fnt)
            ' Two line heights are taken off for the header. With a margin height of 982 and a
            ' line height of 16, Int(61.375) is 61, minus 2 gives 59 text lines per page.
            Dim linesPerPage As Integer = Int(printrectf.Height / maxWidth.Height) - 2
            e.HasMorePages = PrintOnePage(gr, fnt, printrectf, printBufferArr, linesPerPage, printPageCount)
            ' After each page the counter advances; with a range of 2–3, the count reaches 3 after
            ' page 2 and printing continues, then reaches 4 after page 3, which is past ToPage, so
            ' printing stops.
            If (e.HasMorePages) Then
                With e.PageSettings.PrinterSettings
                    printPageCount += 1
                    If (e.PageSettings.PrinterSettings.PrintRange = Printing.PrintRange.SomePages) Then
                        If (printPageCount > e.PageSettings.PrinterSettings.ToPage) Then
                            e.HasMorePages = False
                        End If
                    End If
                End With
            End If
        End Sub
        ''' <summary>
        ''' Draws a header (file name without ".edt", then " -&gt; " and the page number), a rule
        ''' under it, then the page's slice of lines, and returns True while lines remain.
        ''' </summary>
        Private Function PrintOnePage(ByVal gr As System.Drawing.Graphics, _
                                      ByVal fnt As Font, _
                                      ByVal printrectf As RectangleF, _
                                      ByVal txtLines() As String, _
                                      ByVal linesPerPage As Integer, _
                                      ByVal pagenr As Integer) As Boolean

            ' NoWrap keeps every source line on one printed line; text wider than the margins is
            ' clipped to the line rectangle.
            Dim sf As New StringFormat(StringFormatFlags.NoWrap)
            Dim line As String
            Dim lineNr As Integer
            Dim margLeft, margTop, ypos As Single
            Dim lineheight As Single
            Dim boldFnt As Font
            Dim txtRect As RectangleF

            margLeft = printrectf.X
            margTop = printrectf.Y

            lineheight = gr.MeasureString("W", fnt).Height


            boldFnt = New Font(fnt, FontStyle.Bold)
            PrintDocument1.DocumentName = getActiveDocument.getFileName(getActiveDocument.getPath)
            ' Replace removes every ".edt" in the name, so "prog.edt" on page 2 prints as "prog ->
            ' 2".
            gr.DrawString(Replace(PrintDocument1.DocumentName, ".edt", "") + " -> " + pagenr.ToString, boldFnt, Brushes.Black, margLeft, margTop)
            ' The rule sits 1.5 line heights below the header, and the text starts 2 line heights
            ' down, which matches the 2 lines subtracted in PrintDocument1_PrintPage.
            gr.DrawLine(Pens.Black, margLeft, margTop + lineheight * 1.5F, printrectf.Right, margTop + lineheight * 1.5F)
            margTop += lineheight * 2.0F
            boldFnt.Dispose()

            ' Page n prints indices linesPerPage*(n-1) through linesPerPage*n-1; with 59 lines per
            ' page, page 2 covers indices 59 to 117.
            For lineNr = linesPerPage * (pagenr - 1) To (linesPerPage * pagenr - 1)
                txtRect = New RectangleF(margLeft, margTop, printrectf.Width, lineheight)
                ' Leaving the loop once the index passes the last line means the final page can be
                ' partly empty.
                If (lineNr > txtLines.GetUpperBound(0)) Then Exit For
                line = txtLines(lineNr)

                gr.DrawString(line, fnt, Brushes.Black, txtRect, sf)
                margTop += lineheight
            Next
            If (lineNr > txtLines.GetUpperBound(0)) Then
                PrintOnePage = False
            Else
                PrintOnePage = True
            End If
        End Function
        Public Sub mnuFileStatistics_Popup( _
                                            ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileProperties.Popup
		
            mnuFileStatistics_Click(eventSender, eventArgs)
        End Sub
        Private Sub mnuFileStatistics_Click( _
                                            ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileStatistics.Click
            Dim statForm As frmStatistics
		
            If getActiveDocument() Is Nothing Then Exit Sub
            statForm = New frmStatistics
            ' The statistics dialog gets the main text control of the active document and is shown
            ' modally.
            statForm.Init(getActiveDocument().textControl)
            statForm.ShowDialog()
		
        End Sub
        Public Sub mnuFileProperties_Popup( _
                                            ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileProperties.Popup
		
            mnuFileProperties_Click(eventSender, eventArgs)
        End Sub
        Public Sub mnuFileProperties_Click( _
                                            ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileProperties.Click
            Dim doc As frmDocument
		
            doc = getActiveDocument()
            If doc IsNot Nothing Then
                Dim fichProprietesDlg = New frmFileProperties()
                fichProprietesDlg.theDocument = doc
                ' The properties dialog is told which document it describes and is shown modally
                ' with that document window as owner.
                fichProprietesDlg.ShowDialog(getActiveDocument)
            End If
		
        End Sub
        Public Sub mnuFileSaveAll_Popup( _
                                         ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileSaveAll.Popup
		
            mnuFileSaveAll_Click(eventSender, eventArgs)
        End Sub
        Public Sub mnuFileSaveAll_Click( _
                                         ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileSaveAll.Click
            Dim actDoc As frmDocument
            Dim counter As Integer
		
            ' Only documents marked as changed are saved; unchanged ones are skipped.
            For counter = 0 To getLoadedFrmDocumentCount() - 1
                actDoc = getLoadedFrmDocumentByIndex(counter)
                If actDoc IsNot Nothing Then
                    If actDoc.hasChanged Then
                        actDoc.saveFile()
                    End If
                    actDoc = Nothing
                End If
            Next
        End Sub
        Public Sub mnuFileSaveAs_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileSaveAs.Popup
            ' Unlike most Popup handlers, this one calls saveFileAs directly; the effect matches
            ' the Click handler.
            If Not getActiveDocument() Is Nothing Then getActiveDocument.saveFileAs()
        End Sub
        Public Sub mnuFileSaveAs_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileSaveAs.Click
            If Not getActiveDocument() Is Nothing Then getActiveDocument.saveFileAs()
        End Sub
        Public Sub mnuFileSave_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileSave.Popup
            If Not getActiveDocument() Is Nothing Then getActiveDocument.saveFile()
        End Sub
        Public Sub mnuFileSave_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileSave.Click
            If Not getActiveDocument() Is Nothing Then getActiveDocument.saveFile()
        End Sub
        Public Sub mnuFileClose_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileClose.Popup
		
            mnuFileClose_Click(eventSender, eventArgs)
        End Sub
        Public Sub mnuFileClose_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileClose.Click
            Dim docToActOn As frmDocument
		
            docToActOn = getActiveDocument()
            If docToActOn IsNot Nothing Then
                ' Closing goes through the document window's own close handling.
                docToActOn.Close()
                docToActOn = Nothing
            End If
        End Sub
        Public Sub mnuFileCloseAll_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileCloseAll.Popup
		
            mnuFileCloseAll_Click(eventSender, eventArgs)
        End Sub
        Public Sub mnuFileCloseAll_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileCloseAll.Click
            Dim docToActOn As frmDocument
		
            ' The loop always takes index 0 and ends only when the count reaches zero, so each
            ' Close must remove its document from the loaded list.
            Do While getLoadedFrmDocumentCount() > 0
                docToActOn = getLoadedFrmDocumentByIndex(0)
                If docToActOn IsNot Nothing Then
                    ' Each document is activated before closing so it is the active one while its
                    ' own close handling runs.
                    docToActOn.Activate()
                    docToActOn.Close()
                    docToActOn = Nothing
                End If
            Loop
        End Sub
        Public Sub mnuFileManageBak_Popup( _
                                           ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileManageBak.Popup
		
            mnuFileManageBak_Click(eventSender, eventArgs)
        End Sub
        Private Sub mnuFileManageBak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileManageBak.Click
		
            If getActiveDocument() IsNot Nothing Then
                ' Back-file management runs on the active document only.
                getActiveDocument.manageBackFiles()
            End If
		
        End Sub
        Public Sub mnuFileOpen_Popup(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles mnuFileOpen.Popup
		
            ' Same forwarding pattern for the Open command.
            mnuFileOpen_Click(eventSender, eventArgs)
        End Sub
    End Class
End Namespace
