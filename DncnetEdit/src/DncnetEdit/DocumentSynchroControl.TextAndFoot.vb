' Manages the text boxes of a synchro view: the head, three canals and foot. Edits in any box mark
' the document as changed, and edits in a canal also flag that canal for resynchronisation. Focus
' handlers track which box is active and point the find/replace form at it. getCompleteText joins
' the boxes back into one text. The foot can be swapped for a DocumentSynchroFoot overlay, whose
' edits must be copied back through setTextFromTheFootIfNecessary before the foot box's text is
' read. hasJustReactedOnCtrlPlusKey and settingLinesAndSynchroParams are shared flags that stop
' changes made by the code itself from counting as user edits or resync triggers.
Namespace DncnetEdit
Partial Friend Class DocumentSynchroControl
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' The guard flag keeps the Refresh call from running this block again if the repaint leads
    ''' back into this handler. The line rectangle is drawn only when the main form option is on and
    ''' the foot box has focus.
    ''' </summary>
    Private Sub textControlFoot_Painted(ByVal sender As Object, ByVal e As System.EventArgs) Handles textControlFoot.Painted
        If Not isRefreshingByPainttextControlFoot Then
            isRefreshingByPainttextControlFoot = True
            textControlFoot.Refresh() 'strange trick because of a painting bug
            isRefreshingByPainttextControlFoot = False
            If theFrmDocument.mainForm.isRectAroundLine And textControlFoot.Focused Then
                textControlFoot.drawRectAroundLine(textControlFoot.CurrentLine, textControlFoot.ForeColor)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Text changed by a Ctrl key reaction is not counted as an edit. hasChanged is tested first,
    ''' so setHasChanged runs only on the first real edit.
    ''' </summary>
    Private Sub textControlHead_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textControlHead.TextChanged
        If Not hasJustReactedOnCtrlPlusKey Then
            If Not hasChanged() Then
                setHasChanged(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A canal edit also flags that canal to be resynchronised after its next selection change. The
    ''' flag is skipped while settingLinesAndSynchroParams shows that lines are being filled in by
    ''' code.
    ''' </summary>
    Private Sub textControlCanal1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textControlCanal1.TextChanged
        If Not hasJustReactedOnCtrlPlusKey Then
            If Not hasChanged() Then
                setHasChanged(True)
            End If
            If Not settingLinesAndSynchroParams Then
                isTextChangeNeedSynchroAfterSelChangeCanal1 = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule as canal 1, using the canal 2 flag.
    ''' </summary>
    Private Sub textControlCanal2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textControlCanal2.TextChanged
        If Not hasJustReactedOnCtrlPlusKey Then
            If Not hasChanged() Then
                setHasChanged(True)
            End If
            If Not settingLinesAndSynchroParams Then
                isTextChangeNeedSynchroAfterSelChangeCanal2 = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule as canal 1, using the canal 3 flag.
    ''' </summary>
    Private Sub textControlCanal3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textControlCanal3.TextChanged
        If Not hasJustReactedOnCtrlPlusKey Then
            If Not hasChanged() Then
                setHasChanged(True)
            End If
            If Not settingLinesAndSynchroParams Then
                isTextChangeNeedSynchroAfterSelChangeCanal3 = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The foot has no resync flag; it only marks the document as changed.
    ''' </summary>
    Private Sub textControlFoot_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textControlFoot.TextChanged
        If Not hasJustReactedOnCtrlPlusKey Then
            If Not hasChanged() Then
                setHasChanged(True)
            End If
        End If
    End Sub

    Public Function getCompleteText() As String
        Dim theResult As String
        ' In switch mode the order is head, first canal, canal 3 as the lines between, second
        ' canal, foot. switchCanal2IsBeforeCanal1 picks which canal comes first. Each non-empty
        ' part is joined with CRLF only if something comes before it that does not end with one.
        If mySynchroSwitchParams IsNot Nothing Then
            ' Runs first so that a still-open foot overlay has pushed its edits into
            ' textControlFoot before the foot text is read.
            setTextFromTheFootIfNecessary()
            ' These fields are refreshed from the boxes on every call, so edits made in the boxes
            ' are what gets joined. Canal 3 drops its empty lines like the canals (alignment pads it).
            switchLinesBeforeCanals = textControlHead.Text
            switchLinesBetweenCanals = getStringWithoutEmptyLines(textControlCanal3.Text)
            switchLinesAfterCanals = textControlFoot.Text
            theResult = switchLinesBeforeCanals
            If switchCanal2IsBeforeCanal1 Then
                If textControlCanal2.Text <> "" Then
                    ' Example: a head of "A" with no trailing CRLF and a canal "B", CRLF, CRLF,
                    ' "C" give "A", CRLF, "B", CRLF, "C", CRLF. The empty line is dropped and each
                    ' part is separated by exactly one CRLF.
                    If theResult <> "" And Not theResult.EndsWith(vbCrLf) Then
                        theResult += vbCrLf
                    End If
                    theResult += getStringWithoutEmptyLines(textControlCanal2.Text)
                End If
            Else
                If textControlCanal1.Text <> "" Then
                    If theResult <> "" And Not theResult.EndsWith(vbCrLf) Then
                        theResult += vbCrLf
                    End If
                    theResult += getStringWithoutEmptyLines(textControlCanal1.Text)
                End If
            End If
            If switchLinesBetweenCanals <> "" Then
                If theResult <> "" And Not theResult.EndsWith(vbCrLf) Then
                    theResult += vbCrLf
                End If
                theResult += switchLinesBetweenCanals
            End If
            If switchCanal2IsBeforeCanal1 Then
                If textControlCanal1.Text <> "" Then
                    If theResult <> "" And Not theResult.EndsWith(vbCrLf) Then
                        theResult += vbCrLf
                    End If
                    theResult += getStringWithoutEmptyLines(textControlCanal1.Text)
                End If
            Else
                If textControlCanal2.Text <> "" Then
                    If theResult <> "" And Not theResult.EndsWith(vbCrLf) Then
                        theResult += vbCrLf
                    End If
                    theResult += getStringWithoutEmptyLines(textControlCanal2.Text)
                End If
            End If
            If switchLinesAfterCanals <> "" Then
                If theResult <> "" And Not theResult.EndsWith(vbCrLf) Then
                    theResult += vbCrLf
                End If
                theResult += switchLinesAfterCanals
            End If
        Else
            ' In normal mode the canals are always taken in the order 1, 2, 3, and
            ' switchCanal2IsBeforeCanal1 is ignored. The head gets a CRLF if it is not empty,
            ' every non-empty canal line gets a CRLF, and the foot is appended unchanged. Example:
            ' head "H", canal 1 "a", CRLF, CRLF, "b", canal 3 "c" and foot "F" give H, a, b, c, F
            ' joined by CRLF.
            setTextFromTheFootIfNecessary()
            If textControlHead.Text = "" Then
                theResult = ""
            Else
                theResult = textControlHead.Text + vbCrLf
            End If
            Dim aLine As String
            For Each aLine In Split(textControlCanal1.Text, vbCrLf)
                If aLine IsNot Nothing And aLine <> "" Then
                    theResult += aLine + vbCrLf
                End If
            Next
            For Each aLine In Split(textControlCanal2.Text, vbCrLf)
                If aLine IsNot Nothing And aLine <> "" Then
                    theResult += aLine + vbCrLf
                End If
            Next
            For Each aLine In Split(textControlCanal3.Text, vbCrLf)
                If aLine IsNot Nothing And aLine <> "" Then
                    theResult += aLine + vbCrLf
                End If
            Next
            theResult += textControlFoot.Text
        End If
        Return theResult
    End Function

    ''' <summary>
    ''' Splits only on CRLF pairs. It keeps each non-empty piece followed by CRLF, so a non-empty
    ''' result always ends with CRLF. Example: "x", CRLF, CRLF, "y" becomes "x", CRLF, "y", CRLF. An
    ''' empty input gives "", and Nothing is returned as Nothing.
    ''' </summary>
    Private Function getStringWithoutEmptyLines(ByVal stringIn As String) As String
        Dim theResult As String = ""
        If stringIn Is Nothing Then
            theResult = stringIn
        Else
            Dim aSubString As String
            For Each aSubString In Split(stringIn, vbCrLf)
                If aSubString IsNot Nothing And aSubString <> "" Then
                    theResult += aSubString + vbCrLf
                End If
            Next
        End If
        Return theResult
    End Function

    ''' <summary>
    ''' Holds the box that last got focus. It stays Nothing until one of the five boxes is focused.
    ''' </summary>
    Private actTextControl As RichTextBoxDnc.RichTextBoxDnc
    Public Function getFocusedTextControl() As RichTextBoxDnc.RichTextBoxDnc
        Return actTextControl
    End Function

    ''' <summary>
    ''' actTextControl is set before the find/replace form is retargeted. That form is updated only
    ''' when it is open, and it gets the control that the document form reports as focused.
    ''' </summary>
    Private Sub textControlHead_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textControlHead.GotFocus
        actTextControl = textControlHead
        If theFrmDocument.mainForm.findReplaceForm IsNot Nothing Then
            theFrmDocument.mainForm.findReplaceForm.searchableTextComponent = theFrmDocument.getFocusedTextControl()
        End If
    End Sub

    ''' <summary>
    ''' Same as the head handler, for canal 1.
    ''' </summary>
    Private Sub textControlCanal1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textControlCanal1.GotFocus
        actTextControl = textControlCanal1
        If theFrmDocument.mainForm.findReplaceForm IsNot Nothing Then
            theFrmDocument.mainForm.findReplaceForm.searchableTextComponent = theFrmDocument.getFocusedTextControl()
        End If
    End Sub

    ''' <summary>
    ''' Same as the head handler, for canal 2.
    ''' </summary>
    Private Sub textControlCanal2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textControlCanal2.GotFocus
        actTextControl = textControlCanal2
        If theFrmDocument.mainForm.findReplaceForm IsNot Nothing Then
            theFrmDocument.mainForm.findReplaceForm.searchableTextComponent = theFrmDocument.getFocusedTextControl()
        End If
    End Sub

    ''' <summary>
    ''' Same as the head handler, for canal 3.
    ''' </summary>
    Private Sub textControlCanal3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textControlCanal3.GotFocus
        actTextControl = textControlCanal3
        If theFrmDocument.mainForm.findReplaceForm IsNot Nothing Then
            theFrmDocument.mainForm.findReplaceForm.searchableTextComponent = theFrmDocument.getFocusedTextControl()
        End If
    End Sub

    ''' <summary>
    ''' Same as the head handler, for the foot box.
    ''' </summary>
    Private Sub textControlFoot_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles textControlFoot.GotFocus
        actTextControl = textControlFoot
        If theFrmDocument.mainForm.findReplaceForm IsNot Nothing Then
            theFrmDocument.mainForm.findReplaceForm.searchableTextComponent = theFrmDocument.getFocusedTextControl()
        End If
    End Sub

    ''' <summary>
    ''' Buttons and labels are loaded by the shared helpers. The checkbox text is looked up by its
    ''' Tag key. The foot overlay is relabelled only when it is open.
    ''' </summary>
    Public Sub loadResStrings()
        LoadResStringsButtons(Controls)
        LoadResStringsLabels(Controls)
        CheckBoxSynchro.Text = loadLanguageResString(CheckBoxSynchro.Tag)
        If theFoot IsNot Nothing Then
            theFoot.setLabels()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when no document form is attached.
    ''' </summary>
    Private Sub btnNormalView_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If theFrmDocument IsNot Nothing Then
            theFrmDocument.removeSynchro()
        End If
    End Sub

    ''' <summary>
    ''' True only while the five boxes are being colored below.
    ''' </summary>
    Dim coloring As Boolean
    Public Sub colorEntireTextIfNecessary()
        If theFrmDocument IsNot Nothing Then
            coloring = True
            theFrmDocument.colorEntireTextIfNecessary(Me.textControlHead, False)
            theFrmDocument.colorEntireTextIfNecessary(Me.textControlCanal1, False)
            theFrmDocument.colorEntireTextIfNecessary(Me.textControlCanal2, False)
            theFrmDocument.colorEntireTextIfNecessary(Me.textControlCanal3, False)
            theFrmDocument.colorEntireTextIfNecessary(Me.textControlFoot, False)
            coloring = False
        End If
    End Sub

    ''' <summary>
    ''' Each box is restyled from position 0 over its whole length with style 0. Canal 3 is cleared
    ''' only when it is visible.
    ''' </summary>
    Public Sub removeColoredWords()
        With Me.textControlHead
            .StartStyling(0)
            .SetStyling(.TextLength, 0)
        End With
        With Me.textControlCanal1
            .StartStyling(0)
            .SetStyling(.TextLength, 0)
        End With
        With Me.textControlCanal2
            .StartStyling(0)
            .SetStyling(.TextLength, 0)
        End With
        If Me.textControlCanal3.Visible Then
            With Me.textControlCanal3
                .StartStyling(0)
                .SetStyling(.TextLength, 0)
            End With
        End If
        With Me.textControlFoot
            .StartStyling(0)
            .SetStyling(.TextLength, 0)
        End With
    End Sub

    ''' <summary>
    ''' Nothing whenever the foot overlay is closed; btnFootParam_Click toggles it.
    ''' </summary>
    Private theFoot As DocumentSynchroFoot
    ''' <summary>
    ''' Toggles the foot overlay. Opening it creates the overlay over the foot box. Closing it
    ''' removes the overlay and copies back its edits.
    ''' </summary>
    Private Sub btnFootParam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFootParam.Click
        Me.SuspendLayout()
        If theFoot Is Nothing Then
            theFoot = New DocumentSynchroFoot()
            theFoot.theDocumentSynchroControl = Me
            Me.Controls.Add(theFoot)
            theFoot.Size = New System.Drawing.Size(textControlFoot.Width, textControlFoot.Height)
            ' The overlay gets exactly the size and position of the foot box. Child index 0 brings
            ' it to the front so it covers the box.
            theFoot.Location = New System.Drawing.Point(textControlFoot.Left, textControlFoot.Top)
            Me.Controls.SetChildIndex(theFoot, 0)
            Me.ResumeLayout(False)
            ' The overlay is loaded with the current unit and foot text, then its changed flag is
            ' cleared so that loading is not taken as an edit.
            theFoot.setUnitIndex(unitIndex)
            theFoot.setText(textControlFoot.Text)
            theFoot.setHasChanged(False)
        Else
            ' The copy-back must run before theFoot is set to Nothing, because
            ' setTextFromTheFootIfNecessary does nothing once theFoot is Nothing.
            Me.Controls.Remove(theFoot)
            setTextFromTheFootIfNecessary()
            theFoot = Nothing
            Me.ResumeLayout(False)
        End If
    End Sub

    ''' <summary>
    ''' Copies the overlay text only when the overlay reports an edit, then marks the document as
    ''' changed. The overlay's flag is cleared so the same text is not copied again on the next
    ''' call.
    ''' </summary>
    Private Sub setTextFromTheFootIfNecessary()
        If theFoot IsNot Nothing Then
            If theFoot.hasChanged() Then
                textControlFoot.Text = theFoot.getText()
                setHasChanged(True)
                theFoot.setHasChanged(False)
            End If
        End If
    End Sub

    Private Sub ComboBoxFootUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxFootUnit.SelectedIndexChanged
        setUnitIndex(ComboBoxFootUnit.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Remembered here so that an overlay opened later starts with the currently selected unit.
    ''' </summary>
    Private unitIndex As Integer

    Private Sub setUnitIndex(ByVal anIndex As Integer)
        unitIndex = anIndex
        If theFoot IsNot Nothing Then
            theFoot.setUnitIndex(unitIndex)
        End If
    End Sub

    ''' <summary>
    ''' Any exception from the export is caught and reduced to a fixed message box, so the exception
    ''' details are not shown.
    ''' </summary>
    Private Sub btnSynchroToWord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSynchroToWord.Click
        Try
            printSynchroToWord()
        Catch ex As Exception
            MsgBox("Problems by exporting the synchro view to microsoft word!")
        End Try
    End Sub
End Class
End Namespace
