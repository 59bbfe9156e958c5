' Handles the events of the document synchronization control's panes (a head, a foot and up to
' three canal editors) and of its checkboxes, and draws the line markers laid over the canals.
' Line lists are 1-based integer arrays whose slot 0 stays unused; getSwitchColoredLinesToDraw
' turns switch lines into start, inside and end lists that the paint handlers draw after each
' refresh. An edit flagged for synchronization in a canal triggers tryToSynchronize from that
' canal's UpdateUI with its selection kept, and most canal UpdateUI paths then align the other
' canals' scrolling. Flags carry shared state: hasJustReactedOnCtrlPlusKey passes a Ctrl shortcut
' from KeyDown to the next UpdateUI, and guard flags stop Refresh and scrolling from re-entering
' their own handlers.
Imports System
Imports System.Drawing
Imports ScintillaNET

Imports Microsoft.VisualBasic

Imports DncnetEdit.RichTextBoxDnc
Imports System.Windows.Forms.RichTextBox
Imports System.Windows.Forms


Namespace DncnetEdit
Partial Friend Class DocumentSynchroControl
	Inherits UserControl
    ''' <summary>
    ''' Appends a line number and its color to the parallel ColoredLines2 and ColoredLinesColors2
    ''' arrays, growing each by one slot. Slot 0 is never written, so the first entry lands at index
    ''' 1, where drawColoredLines3Canals starts reading. The two arrays keep matching indexes only
    ''' while they are changed together through this method and clearColoredLines2.
    ''' </summary>
    Private Sub addColoredLine2(aLineNr As Integer, aColor As System.Drawing.Color)
        ReDim Preserve ColoredLines2(UBound(ColoredLines2) + 1)
        ColoredLines2(UBound(ColoredLines2)) = aLineNr
        ReDim Preserve ColoredLinesColors2(UBound(ColoredLinesColors2) + 1)
        ColoredLinesColors2(UBound(ColoredLinesColors2)) = aColor
    End Sub
    ''' <summary>
    ''' Resets both arrays to a single unused slot 0, which the 1-based readers treat as an empty
    ''' list.
    ''' </summary>
    Private Sub clearColoredLines2()
        ReDim ColoredLines2(0)
        ReDim ColoredLinesColors2(0)
    End Sub
    ''' <summary>
    ''' Same as addColoredLine2 but for the third canal's arrays; entries start at index 1 and hold
    ''' 1-based line numbers, which are turned 0-based only when drawn.
    ''' </summary>
    Private Sub addColoredLine3(aLineNr As Integer, aColor As System.Drawing.Color)
        ReDim Preserve ColoredLines3(UBound(ColoredLines3) + 1)
        ColoredLines3(UBound(ColoredLines3)) = aLineNr
        ReDim Preserve ColoredLinesColors3(UBound(ColoredLinesColors3) + 1)
        ColoredLinesColors3(UBound(ColoredLinesColors3)) = aColor
    End Sub
    ''' <summary>
    ''' Empties the third canal's lists back to the lone placeholder slot 0.
    ''' </summary>
    Private Sub clearColoredLines3()
        ReDim ColoredLines3(0)
        ReDim ColoredLinesColors3(0)
    End Sub
    ''' <summary>
    ''' Splits one canal's switch lines into three 1-based line lists: lines where a switch turns
    ''' on, the lines it covers, and lines where it turns off. switchcoloredLinesCanal is read from
    ''' index 1 and is expected in ascending order, since each on-switch covers lines up to the next
    ''' listed line. Returns True only when mySynchroSwitchParams is set and no exception occurs;
    ''' after an exception it returns False and the output arrays may be partly filled.
    ''' </summary>
    Private Function getSwitchColoredLinesToDraw(CanalText As String _
                                                 , switchcoloredLinesCanal() As Integer _
                                                 , CanalNr As Integer _
                                                 , ByRef linesSwitchBegin() As Integer _
                                                 , ByRef linesSwitchDoing() As Integer _
                                                 , ByRef linesSwitchEnded() As Integer _
                                                 ) As Boolean
        Dim wrk1 As Boolean = False
        ' The outputs are cut back to the single placeholder slot 0 whatever the caller passed in,
        ' so entries from earlier calls never remain.
        ReDim Preserve linesSwitchBegin(0)
        ReDim Preserve linesSwitchDoing(0)
        ReDim Preserve linesSwitchEnded(0)
        Try
            If mySynchroSwitchParams IsNot Nothing Then
                ' Split on vbNewLine, so line number n of the canal text is element n - 1; a
                ' listed line number past the text raises an exception that ends the whole scan.
                Dim CanalTextLines() As String = Split(CanalText, vbNewLine)
                Dim idx As Integer

                For idx = 1 To UBound(switchcoloredLinesCanal)
                    Dim estON As Boolean = False
                    ' A CanalNr other than 1 or 2 leaves estON False, so every listed line is then
                    ' reported as a switch end.
                    If CanalNr = 1 Then
                        estON = mySynchroSwitchParams.isCanal1SwitchON(CanalTextLines(switchcoloredLinesCanal(idx) - 1))
                    ElseIf CanalNr = 2 Then
                        estON = mySynchroSwitchParams.isCanal2SwitchON(CanalTextLines(switchcoloredLinesCanal(idx) - 1))
                    End If
                    If estON Then
                        ' switch qui commence
                        Dim idx2 As Integer
                        ReDim Preserve linesSwitchBegin(UBound(linesSwitchBegin) + 1)
                        linesSwitchBegin(UBound(linesSwitchBegin)) = switchcoloredLinesCanal(idx)
                        idx2 = switchcoloredLinesCanal(idx) + 1
                        Dim estTraite As Boolean = True
                        While estTraite
                            ' The end-of-text test comes first; the next-listed-line test applies
                            ' only when a next entry exists, so the last on-switch runs to the end
                            ' of the text.
                            estTraite = (idx2 - 1) <= UBound(CanalTextLines)
                            If estTraite Then
                                If idx < UBound(switchcoloredLinesCanal) Then
                                    If idx2 >= switchcoloredLinesCanal(idx + 1) Then
                                        ' presence d'un autre Switchxxxx
                                        estTraite = False
                                    End If
                                End If
                            End If
                            If estTraite Then
                                ReDim Preserve linesSwitchDoing(UBound(linesSwitchDoing) + 1)
                                linesSwitchDoing(UBound(linesSwitchDoing)) = idx2
                            End If
                            idx2 = idx2 + 1

                        End While

                    Else
                        ' switch qui termine

                        ReDim Preserve linesSwitchEnded(UBound(linesSwitchEnded) + 1)
                        ' An off-switch line is recorded on its own; no following lines are marked
                        ' for it.
                        linesSwitchEnded(UBound(linesSwitchEnded)) = switchcoloredLinesCanal(idx)
                    End If
                Next
                wrk1 = True
            End If

        Catch ex As Exception

        End Try
        Return wrk1
    End Function
    ''' <summary>
    ''' True when some synchronisation pattern matches the line; an exception from the lookup counts
    ''' as no match.
    ''' </summary>
    Private Function isSynchroniziedLine(aLine As String) As Boolean
        Try
            isSynchroniziedLine = getSynchronisationBeginString(aLine) <> ""
        Catch ex As Exception
            isSynchroniziedLine = False
        End Try
    End Function
    ''' <summary>
    ''' Returns the first pattern in SynchronisationBeginStringArray that the line matches, or ""
    ''' when none does, when a digit rule below rejects the line early, or on any exception,
    ''' including a Nothing array. Spaces in the line are ignored when comparing. A pattern is cut
    ''' at its first "/", or at its first "P" if it has no "/"; when that cut lies above position 0,
    ''' only the part before it must begin the line and no other test is tried for that pattern.
    ''' </summary>
    Private Function getSynchronisationBeginString(aLine As String) As String
        Try
            For Each strSynchro As String In theSynchroFileParams.SynchronisationBeginStringArray
                Dim idx As Integer = strSynchro.IndexOf("/")
                If idx = -1 Then
                    idx = strSynchro.IndexOf("P")
                End If
                ' Example: pattern "AB/CD" gives idx 2, so the line "  A B X", stripped to "ABX",
                ' matches on prefix "AB". A "/" or "P" at position 0 gives idx 0 and sends the
                ' pattern to the whole-pattern branch instead.
                If idx > 0 Then
                    If (Replace(aLine, " ", "").StartsWith(strSynchro.Substring(0, idx))) Then
                        getSynchronisationBeginString = strSynchro
                        Exit Function
                    End If
                    Continue For
                Else
                    ' Whole-pattern branch: the stripped line must start with the full pattern and
                    ' then either end or be followed by a letter, separator, ";" or ",". For a
                    ' pattern "XY", the lines "XY", "XY;" and "XYZ" all match.
                    If (Replace(aLine, " ", "").StartsWith(strSynchro)) Then
                        If Len(Replace(aLine, " ", "")) = Len(strSynchro) Then
                            getSynchronisationBeginString = strSynchro
                            Exit Function
                        End If
                        ' The stripped line is longer than the pattern here, and the line without
                        ' its leading spaces is at least as long, so this index always exists. The
                        ' character is read from that line, so a space after the pattern counts.
                        Dim aCarac As Char = aLine.TrimStart(" "c).Chars(Len(strSynchro))
                        If Char.IsLetter(aCarac) Then
                            getSynchronisationBeginString = strSynchro
                            Exit Function
                        ElseIf Char.IsSeparator(aCarac) Then
                            getSynchronisationBeginString = strSynchro
                            Exit Function
                        ElseIf aCarac = ";" Then
                            getSynchronisationBeginString = strSynchro
                            Exit Function
                        ElseIf aCarac = "," Then
                            getSynchronisationBeginString = strSynchro
                            Exit Function
                        ElseIf Char.IsNumber(aCarac) Then
                            If strSynchro <> "!" Then
                                getSynchronisationBeginString = ""
                                Exit Function
                            End If
                        End If
                    End If
                End If
                ' Fallback for whole patterns: a match anywhere in the stripped line counts unless
                ' the raw line starts with ";" or "(". That check uses the raw line, so a space
                ' before ";" does not block the match. Example: "XY-" fails the character tests
                ' above, since '-' is punctuation, but matches here.
                If Replace(aLine, " ", "").Contains(strSynchro) Then
                    If (Not aLine.StartsWith(";")) And (Not aLine.StartsWith("(")) Then
                        getSynchronisationBeginString = strSynchro
                        Exit Function
                    End If
                End If
            Next
            getSynchronisationBeginString = ""
        Catch ex As Exception
            getSynchronisationBeginString = ""
        End Try
    End Function
    Private Sub CheckBoxSynchro_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSynchro.CheckedChanged
		' Clears synchroWrongMessageShowDone so each checkbox change starts a new synchronization
		' attempt with that flag false.
		synchroWrongMessageShowDone = False
        tryToSynchronize()
    End Sub
	Private Sub CheckBoxSwitch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSwitch.CheckedChanged
        ' settingValueOfCheckBoxSwitchByProgram lets code set the checkbox without inserting or
        ' removing switching code; only a user change edits the canals and then re-synchronizes
        ' them.
        If Not settingValueOfCheckBoxSwitchByProgram Then
            If CheckBoxSwitch.Checked Then
                Call addSwitchingCodeInCanals()
            Else
                Call removeSwitchingCodeInCanals()
            End If
            tryToSynchronize()
        End If
    End Sub
    Private Sub CheckBoxLinesBetweenCanalsSwitch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLinesBetweenCanalsSwitch.CheckedChanged
        ' When checked, canal 3 gets canal 1's size and top, shifted right by half canal 1's
        ' width. Example: canal 1 at X 10 with width 400 puts canal 3 at X 210. Width / 2 is a
        ' Double and CInt rounds halves to even, so width 401 gives 200.5 and an offset of 200.
        ' Unchecking only hides canal 3 and leaves its bounds.
        If CheckBoxLinesBetweenCanalsSwitch.Checked Then
            textControlCanal3.SetBounds(CInt(textControlCanal1.Location.X + (textControlCanal1.Width / 2)), textControlCanal1.Location.Y, textControlCanal1.Width, textControlCanal1.Height)
        End If
        textControlCanal3.Visible = CheckBoxLinesBetweenCanalsSwitch.Checked
    End Sub
    Private Sub textControlCanal1_MouseDownEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles textControlCanal1.MouseDown
        ' Each right-click replaces the pane's context menu with a fresh one built by the main
        ' form; if theFrmDocument or its mainForm is Nothing, the previous menu stays.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If theFrmDocument IsNot Nothing Then
                If theFrmDocument.mainForm IsNot Nothing Then textControlCanal1.ContextMenuStrip = theFrmDocument.mainForm.buildContextMenuStrip
            End If
        End If
    End Sub
    ''' <summary>
    ''' F3 and Ctrl+R, Ctrl+F or Ctrl+H go to the main form. For the Ctrl keys,
    ''' hasJustReactedOnCtrlPlusKey is set so the next UpdateUI handler undoes the last edit in its
    ''' pane. The flag is shared by all five panes, so whichever pane raises UpdateUI first consumes
    ''' it.
    ''' </summary>
    Private Sub textControlCanal1_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles textControlCanal1.KeyDown

        'KeyDown
        If eventArgs.KeyCode = Keys.F3 Then
            mMain.MainForm.F3()
        ElseIf eventArgs.Control Then
            Select Case eventArgs.KeyCode
                Case Keys.R, Keys.F, Keys.H
                    mMain.MainForm.mnuFindReplace_Click(mMain.MainForm, Nothing)
                    hasJustReactedOnCtrlPlusKey = True

            End Select
        End If
    End Sub
    ''' <summary>
    ''' After each key release the document may recolor the typed text in this pane.
    ''' </summary>
    Private Sub textControlCanal1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles textControlCanal1.KeyUp
        If theFrmDocument IsNot Nothing Then
            theFrmDocument.colorTypedTextIfNecessary(textControlCanal1)
        End If

    End Sub
    ''' <summary>
    ''' A pending Ctrl flag undoes the last edit and returns without aligning scrolling. While
    ''' settingLinesAndSynchroParams is set, the Exit Sub inside Try leaves the whole handler, so
    ''' scrolling is not aligned either.
    ''' </summary>
    Private Sub textControlCanal1_UpdateUI(ByVal sender As Object, ByVal e As ScintillaNET.UpdateUIEventArgs) Handles textControlCanal1.UpdateUI

        If hasJustReactedOnCtrlPlusKey Then
            textControlCanal1.Undo()
            hasJustReactedOnCtrlPlusKey = False
            Exit Sub
        Else

            ' A NullReferenceException, for example from a missing theFrmDocument or mainForm, is
            ' swallowed, and the handler still goes on to align scrolling.
            Try
                If settingLinesAndSynchroParams Then Exit Sub
                If Not textControlCanal1.isRefreshingThisTextControl Then
                    Dim linenr As Integer = textControlCanal1.CurrentLine
                    If isTextChangeNeedSynchroAfterSelChangeCanal1 Then
                        ' The flag is cleared before tryToSynchronize, so UpdateUI events raised
                        ' while synchronizing do not start a second synchronization.
                        isTextChangeNeedSynchroAfterSelChangeCanal1 = False
                        ' Synchronizing can rewrite the canal text, so the selection is saved and
                        ' written back; it is written again after ensureVisibleLine so the final
                        ' selection is the saved one, while the line made visible is the caret
                        ' line after the first restore.
                        Dim idxStart As Integer = textControlCanal1.Selections(1).Start
                        Dim idxEnd As Integer = textControlCanal1.Selections(1).End
                        Call tryToSynchronize()
                        textControlCanal1.Selections(1).Start = idxStart
                        textControlCanal1.Selections(1).End = idxEnd
                        textControlCanal1.ensureVisibleLine(textControlCanal1.CurrentLine)
                        textControlCanal1.Selections(1).Start = idxStart
                        textControlCanal1.Selections(1).End = idxEnd
                    End If
                    theFrmDocument.mainForm.ShowTextCursorPosInformations()
                End If
            Catch exc As System.NullReferenceException
            End Try
        End If

        ' Every path that did not exit earlier ends here, so caret moves and scrolling in canal 1
        ' bring the other canals to the same first visible line.
        Call scrollTextControlCanalToSameLines(textControlCanal1)

    End Sub
    ''' <summary>
    ''' Refresh can raise Painted again; isRefreshingByPainttextControlCanal1 turns that nested
    ''' event into a no-op, so overlays are drawn once over the fresh text. Three-canal mode uses
    ''' ColoredLines1 with per-line colors, two-canal mode uses coloredLinesC1 plus switch lines.
    ''' The current-line rectangle comes last, only when the main form's option is on and this pane
    ''' has focus.
    ''' </summary>
    Private Sub textControlCanal1_Painted(ByVal sender As Object, ByVal e As System.EventArgs) Handles textControlCanal1.Painted
        If Not isRefreshingByPainttextControlCanal1 Then
            isRefreshingByPainttextControlCanal1 = True
            textControlCanal1.Refresh()
            isRefreshingByPainttextControlCanal1 = False

            If SynchroOn3canals Then
                Call drawColoredLines3Canals(textControlCanal1, ColoredLines1, ColoredLinesColors1)
            Else
                Call drawColoredLines2Canals(textControlCanal1, coloredLinesC1, ColoredLinesColors1, switchcoloredLinesC1)
            End If
            If theFrmDocument.mainForm.isRectAroundLine() And textControlCanal1.Focused Then
                textControlCanal1.drawRectAroundLine(textControlCanal1.CurrentLine, textControlCanal1.ForeColor)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets the background to ColorSynchroWrong or white, then draws rectangles in this order:
    ''' lines inside switches, switch starts, switch ends, and synchronised lines last, so later
    ''' kinds are drawn over earlier ones on the same line. Stored numbers are 1-based and
    ''' drawRectAroundLine receives them minus 1.
    ''' </summary>
    Private Sub drawColoredLines2Canals(txControl As RichTextBoxDnc.RichTextBoxDnc, ColoredLines() As Integer, ColoredLinesColors() As Color, switchcoloredLines() As Integer)
        If synchroIsWrong Then
            txControl.BackColor = ColorSynchroWrong
        Else
            txControl.BackColor = Color.White
        End If
        Dim linesSwitchBegin(0) As Integer
        Dim linesSwitchDoing(0) As Integer
        Dim linesSwitchEnded(0) As Integer
        Dim idx As Integer

        ' Only canal 2 is checked with the canal-2 switch rule; any other control passed in is
        ' treated as canal 1. When the switch lookup returns False, no switch rectangles are drawn
        ' but synchronised lines still are.
        If getSwitchColoredLinesToDraw(txControl.Text, switchcoloredLines, If(txControl Is textControlCanal2, 2, 1), linesSwitchBegin, linesSwitchDoing, linesSwitchEnded) Then
            For idx = 1 To UBound(linesSwitchDoing)
                ' Inside lines use the extra False, True arguments of drawRectAroundLine, unlike
                ' start and end lines.
                txControl.drawRectAroundLine(linesSwitchDoing(idx) - 1, ColorSwitchDoing, False, True)
            Next
            For idx = 1 To UBound(linesSwitchBegin)
                txControl.drawRectAroundLine(linesSwitchBegin(idx) - 1, ColorSwitchBegin)
            Next
            For idx = 1 To UBound(linesSwitchEnded)
                txControl.drawRectAroundLine(linesSwitchEnded(idx) - 1, ColorSwitchEnded)
            Next
        End If

        For idx = 1 To UBound(ColoredLines)
            txControl.drawRectAroundLine(ColoredLines(idx) - 1, ColorSynchroLine)
        Next

    End Sub

    ''' <summary>
    ''' Three-canal mode: each line takes the color stored at the same index of the parallel array,
    ''' from index 1 on.
    ''' </summary>
    Private Sub drawColoredLines3Canals(txControl As RichTextBoxDnc.RichTextBoxDnc, ColoredLines() As Integer, ColoredLinesColors() As Color)
        If synchroIsWrong Then
            txControl.BackColor = ColorSynchroWrong
        Else
            txControl.BackColor = Color.White
        End If
        For idx As Integer = 1 To UBound(ColoredLines)
            txControl.drawRectAroundLine(ColoredLines(idx) - 1, ColoredLinesColors(idx))
        Next

    End Sub
    ''' <summary>
    ''' Aligns the other canals' first visible line with referenceCanal. In three-canal mode all
    ''' other canals follow; in two-canal mode only canals 1 and 2 follow each other, so canal 3 as
    ''' reference moves nothing. isUpdatingscrollTextControlCanalToSameLines blocks nested calls,
    ''' such as from a follower's UpdateUI during scrollToLine, so one follower's scroll does not
    ''' start another round.
    ''' </summary>
    Private Sub scrollTextControlCanalToSameLines(referenceCanal As RichTextBoxDnc.RichTextBoxDnc)
        If Not isUpdatingscrollTextControlCanalToSameLines Then
            If referenceCanal IsNot Nothing Then
                Dim canalsOfSynchronisation As New Collection
                If SynchroOn3canals Then
                    If referenceCanal Is textControlCanal1 Then
                        canalsOfSynchronisation.Add(textControlCanal2)
                        canalsOfSynchronisation.Add(textControlCanal3)
                    ElseIf referenceCanal Is textControlCanal2 Then
                        canalsOfSynchronisation.Add(textControlCanal1)
                        canalsOfSynchronisation.Add(textControlCanal3)
                    ElseIf referenceCanal Is textControlCanal3 Then
                        canalsOfSynchronisation.Add(textControlCanal2)
                        canalsOfSynchronisation.Add(textControlCanal1)
                    End If
                Else
                    If referenceCanal Is textControlCanal1 Then
                        canalsOfSynchronisation.Add(textControlCanal2)
                    ElseIf referenceCanal Is textControlCanal2 Then
                        canalsOfSynchronisation.Add(textControlCanal1)
                    End If
                End If
                isUpdatingscrollTextControlCanalToSameLines = True
                For Each textControl As RichTextBoxDnc.RichTextBoxDnc In canalsOfSynchronisation
                    ' Panes already on the reference's first visible line are left alone.
                    If textControl.FirstVisibleLine <> referenceCanal.FirstVisibleLine Then
                        textControl.scrollToLine(referenceCanal.FirstVisibleLine)
                    End If
                Next
                isUpdatingscrollTextControlCanalToSameLines = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same right-click menu rebuild as for canal 1.
    ''' </summary>
    Private Sub textControlCanal2_MouseDownEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles textControlCanal2.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If theFrmDocument IsNot Nothing Then
                If theFrmDocument.mainForm IsNot Nothing Then textControlCanal2.ContextMenuStrip = theFrmDocument.mainForm.buildContextMenuStrip
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same key handling as canal 1; the Ctrl flag set here may be consumed by any pane's UpdateUI.
    ''' </summary>
    Private Sub textControlCanal2_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles textControlCanal2.KeyDown

        'KeyDown
        If eventArgs.KeyCode = Keys.F3 Then
            mMain.MainForm.F3()
        ElseIf eventArgs.Control Then
            Select Case eventArgs.KeyCode
                Case Keys.R, Keys.F, Keys.H
                    mMain.MainForm.mnuFindReplace_Click(mMain.MainForm, Nothing)
                    hasJustReactedOnCtrlPlusKey = True

            End Select
        End If
    End Sub
    Private Sub textControlCanal2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles textControlCanal2.KeyUp
        If theFrmDocument IsNot Nothing Then
            theFrmDocument.colorTypedTextIfNecessary(textControlCanal2)
        End If

    End Sub
    ''' <summary>
    ''' Mirrors canal 1's UpdateUI with canal 2's pending-synchronization flag: canal 2's selection
    ''' is kept around tryToSynchronize, and the other canals are aligned to canal 2 at the end.
    ''' </summary>
    Private Sub textControlCanal2_UpdateUI(ByVal sender As Object, ByVal e As ScintillaNET.UpdateUIEventArgs) Handles textControlCanal2.UpdateUI

        If hasJustReactedOnCtrlPlusKey Then
            textControlCanal2.Undo()
            hasJustReactedOnCtrlPlusKey = False
            Exit Sub
        Else

            Try
                If settingLinesAndSynchroParams Then Exit Sub
                If Not textControlCanal2.isRefreshingThisTextControl Then
                    Dim linenr As Integer = textControlCanal2.CurrentLine
                    If isTextChangeNeedSynchroAfterSelChangeCanal2 Then
                        isTextChangeNeedSynchroAfterSelChangeCanal2 = False
                        Dim idxStart As Integer = textControlCanal2.Selections(1).Start
                        Dim idxEnd As Integer = textControlCanal2.Selections(1).End
                        Call tryToSynchronize()
                        textControlCanal2.Selections(1).Start = idxStart
                        textControlCanal2.Selections(1).End = idxEnd
                        textControlCanal2.ensureVisibleLine(textControlCanal2.CurrentLine)
                        textControlCanal2.Selections(1).Start = idxStart
                        textControlCanal2.Selections(1).End = idxEnd
                    End If
                    theFrmDocument.mainForm.ShowTextCursorPosInformations()
                End If
            Catch exc As System.NullReferenceException
            End Try
        End If

        Call scrollTextControlCanalToSameLines(textControlCanal2)

    End Sub
    Private Sub textControlCanal2_Painted(ByVal sender As Object, ByVal e As System.EventArgs) Handles textControlCanal2.Painted
        ' Same re-entry guard and overlay order as canal 1, using ColoredLines2 in three-canal
        ' mode, or coloredLinesC2 with canal 2's switch lines otherwise.
        If Not isRefreshingByPainttextControlCanal2 Then
            isRefreshingByPainttextControlCanal2 = True
            textControlCanal2.Refresh()
            isRefreshingByPainttextControlCanal2 = False
            If SynchroOn3canals Then
                Call drawColoredLines3Canals(textControlCanal2, ColoredLines2, ColoredLinesColors2)
            Else
                Call drawColoredLines2Canals(textControlCanal2, coloredLinesC2, ColoredLinesColors2, switchcoloredLinesC2)
            End If
            If theFrmDocument.mainForm.isRectAroundLine() And textControlCanal2.Focused Then
                textControlCanal2.drawRectAroundLine(textControlCanal2.CurrentLine, textControlCanal2.ForeColor)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The head pane gets the same context menu rebuild as the canals.
    ''' </summary>
    Private Sub textControlHead_MouseDownEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles textControlHead.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If theFrmDocument IsNot Nothing Then
                If theFrmDocument.mainForm IsNot Nothing Then textControlHead.ContextMenuStrip = theFrmDocument.mainForm.buildContextMenuStrip
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same key forwarding and shared Ctrl flag as the canals.
    ''' </summary>
    Private Sub textControlHead_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles textControlHead.KeyDown

        'KeyDown
        If eventArgs.KeyCode = Keys.F3 Then
            mMain.MainForm.F3()
        ElseIf eventArgs.Control Then
            Select Case eventArgs.KeyCode
                Case Keys.R, Keys.F, Keys.H
                    mMain.MainForm.mnuFindReplace_Click(mMain.MainForm, Nothing)
                    hasJustReactedOnCtrlPlusKey = True

            End Select
        End If
    End Sub
    Private Sub textControlHead_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles textControlHead.KeyUp
        If theFrmDocument IsNot Nothing Then
            theFrmDocument.colorTypedTextIfNecessary(textControlHead)
        End If

    End Sub
    ''' <summary>
    ''' The head pane takes no part in synchronization or scroll alignment; it only undoes after a
    ''' Ctrl shortcut or updates the cursor position display.
    ''' </summary>
    Private Sub textControlHead_UpdateUI(ByVal sender As Object, ByVal e As ScintillaNET.UpdateUIEventArgs) Handles textControlHead.UpdateUI

        If hasJustReactedOnCtrlPlusKey Then
            textControlHead.Undo()
            hasJustReactedOnCtrlPlusKey = False
        Else

            Try
                If settingLinesAndSynchroParams Then Exit Sub
                If Not textControlHead.isRefreshingThisTextControl Then
                    theFrmDocument.mainForm.ShowTextCursorPosInformations()
                End If
            Catch exc As System.NullReferenceException
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Head painting draws only the optional current-line rectangle; no synchronisation overlays or
    ''' background color apply.
    ''' </summary>
    Private Sub textControlHead_Painted(ByVal sender As Object, ByVal e As System.EventArgs) Handles textControlHead.Painted
        If Not isRefreshingByPainttextControlHead Then
            isRefreshingByPainttextControlHead = True
            textControlHead.Refresh()
            isRefreshingByPainttextControlHead = False
            If theFrmDocument.mainForm.isRectAroundLine() And textControlHead.Focused Then
                textControlHead.drawRectAroundLine(textControlHead.CurrentLine, textControlHead.ForeColor)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same right-click menu rebuild as the other panes.
    ''' </summary>
    Private Sub textControlCanal3_MouseDownEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles textControlCanal3.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If theFrmDocument IsNot Nothing Then
                If theFrmDocument.mainForm IsNot Nothing Then textControlCanal3.ContextMenuStrip = theFrmDocument.mainForm.buildContextMenuStrip
            End If
        End If
    End Sub
    Private Sub textControlCanal3_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles textControlCanal3.KeyDown

        'KeyDown
        If eventArgs.KeyCode = Keys.F3 Then
            mMain.MainForm.F3()
        ElseIf eventArgs.Control Then
            Select Case eventArgs.KeyCode
                Case Keys.R, Keys.F, Keys.H
                    mMain.MainForm.mnuFindReplace_Click(mMain.MainForm, Nothing)
                    hasJustReactedOnCtrlPlusKey = True

            End Select
        End If
    End Sub
    Private Sub textControlCanal3_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles textControlCanal3.KeyUp
        If theFrmDocument IsNot Nothing Then
            theFrmDocument.colorTypedTextIfNecessary(textControlCanal3)
        End If

    End Sub
    ''' <summary>
    ''' Canal 3 re-synchronizes only in three-canal mode; otherwise its pending flag is neither read
    ''' nor cleared, and the scroll alignment at the end moves no other canal.
    ''' </summary>
    Private Sub textControlCanal3_UpdateUI(ByVal sender As Object, ByVal e As ScintillaNET.UpdateUIEventArgs) Handles textControlCanal3.UpdateUI

        If hasJustReactedOnCtrlPlusKey Then
            textControlCanal3.Undo()
            hasJustReactedOnCtrlPlusKey = False
            Exit Sub
        Else

            Try
                If settingLinesAndSynchroParams Then Exit Sub
                If Not textControlCanal3.isRefreshingThisTextControl Then
                    If SynchroOn3canals Then
                        Dim lineNr As Integer = textControlCanal3.CurrentLine
                        If isTextChangeNeedSynchroAfterSelChangeCanal3 Then
                            isTextChangeNeedSynchroAfterSelChangeCanal3 = False
                            Dim idxStart As Integer = textControlCanal3.Selections(1).Start
                            Dim idxEnd As Integer = textControlCanal3.Selections(1).End
                            Call tryToSynchronize()
                            textControlCanal3.Selections(1).Start = idxStart
                            textControlCanal3.Selections(1).End = idxEnd
                            textControlCanal3.ensureVisibleLine(textControlCanal3.CurrentLine)
                            textControlCanal3.Selections(1).Start = idxStart
                            textControlCanal3.Selections(1).End = idxEnd
                        End If
                    End If
                    theFrmDocument.mainForm.ShowTextCursorPosInformations()
                End If
            Catch exc As System.NullReferenceException
            End Try
        End If

        Call scrollTextControlCanalToSameLines(textControlCanal3)

    End Sub
    Private Sub textControlCanal3_Painted(ByVal sender As Object, ByVal e As System.EventArgs) Handles textControlCanal3.Painted
        ' Canal 3's overlays and background are set only in three-canal mode; in two-canal mode it
        ' shows just the refreshed text and the optional current-line rectangle.
        If Not isRefreshingByPainttextControlCanal3 Then
            isRefreshingByPainttextControlCanal3 = True
            textControlCanal3.Refresh()
            isRefreshingByPainttextControlCanal3 = False
            If SynchroOn3canals Then
                Call drawColoredLines3Canals(textControlCanal3, ColoredLines3, ColoredLinesColors3)
            End If
            If theFrmDocument.mainForm.isRectAroundLine() And textControlCanal3.Focused Then
                textControlCanal3.drawRectAroundLine(textControlCanal3.CurrentLine, textControlCanal3.ForeColor)
            End If
        End If

    End Sub
    ''' <summary>
    ''' The foot pane gets the same context menu rebuild as the other panes.
    ''' </summary>
    Private Sub textControlFoot_MouseDownEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles textControlFoot.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If theFrmDocument IsNot Nothing Then
                If theFrmDocument.mainForm IsNot Nothing Then textControlFoot.ContextMenuStrip = theFrmDocument.mainForm.buildContextMenuStrip
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same key forwarding and shared Ctrl flag as the other panes.
    ''' </summary>
    Private Sub textControlFoot_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles textControlFoot.KeyDown

        'KeyDown
        If eventArgs.KeyCode = Keys.F3 Then
            mMain.MainForm.F3()
        ElseIf eventArgs.Control Then
            Select Case eventArgs.KeyCode
                Case Keys.R, Keys.F, Keys.H
                    mMain.MainForm.mnuFindReplace_Click(mMain.MainForm, Nothing)
                    hasJustReactedOnCtrlPlusKey = True

            End Select
        End If
    End Sub
    Private Sub textControlFoot_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles textControlFoot.KeyUp
        If theFrmDocument IsNot Nothing Then
            theFrmDocument.colorTypedTextIfNecessary(textControlFoot)
        End If

    End Sub
    ''' <summary>
    ''' Like the head pane, the foot pane only undoes after a Ctrl shortcut or updates the cursor
    ''' display, with no synchronization or scroll alignment.
    ''' </summary>
    Private Sub textControlFoot_UpdateUI(ByVal sender As Object, ByVal e As ScintillaNET.UpdateUIEventArgs) Handles textControlFoot.UpdateUI

        If hasJustReactedOnCtrlPlusKey Then
            textControlFoot.Undo()
            hasJustReactedOnCtrlPlusKey = False
        Else

            Try
                If settingLinesAndSynchroParams Then Exit Sub
                If Not textControlFoot.isRefreshingThisTextControl Then
                    theFrmDocument.mainForm.ShowTextCursorPosInformations()
                End If
            Catch exc As System.NullReferenceException
            End Try
        End If
    End Sub
End Class
End Namespace
