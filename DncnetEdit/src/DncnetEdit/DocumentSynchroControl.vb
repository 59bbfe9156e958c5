' Lays out and fills a user control that shows a text split into a head area, two or three
' side-by-side canal editors and a foot area, all Scintilla editors, and aligns the canals at
' synchro lines. setLinesAndSynchroFileParams distributes incoming lines into the editors, either
' through the switch parameters or by scanning for canal begin lines, then calls tryToSynchronize.
' tryToSynchronize dispatches either to a two-canal padding merge or to a three-canal procedure
' built on SynchroLineCollection objects. The settingLinesAndSynchroParams flag makes
' setHasChanged ignore calls while the program itself rewrites editor text. The synchronizers save
' dimHasChanged and restore it afterwards, so realignment alone ends with the same change state.
Imports ScintillaNET

Namespace DncnetEdit
Partial Class DocumentSynchroControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Placing of all elements of form for Canal 3 visible   
    ''' </summary>
    Private Sub resizeFor3synchroCanal()
        ' The whole layout runs inside a Try with an empty Catch, so any exception stops the
        ' remaining placement without a message and leaves the controls placed so far where they
        ' are.
        Try
            ' In the three-canal layout the between-canals checkbox is hidden and the canal 3
            ' editor and its label are shown.
            Me.CheckBoxLinesBetweenCanalsSwitch.Visible = False
            Me.textControlCanal3.Visible = True
            Me.LabelCanal3.Visible = True

            ' These are fixed pixel heights: each canal label row is 16 and the top button row and
            ' foot label row are 20.
            Dim heightLable As Integer = 16
            Dim heightFoot As Integer = 20

            ' The available height is the client height minus the foot height twice and two label
            ' heights; for example, 600 gives 600 - 20 = 580, then 580 - 32 - 20 = 528.
            Dim heightTextControl As Integer = Me.ClientSize.Height
            heightTextControl = heightTextControl - heightFoot
            heightTextControl = heightTextControl - 2 * heightLable - heightFoot

            ' The foot editor gets a sixth of that height with a floor of 20; from 528 this gives
            ' 88.
            Dim heightTextControlFoot As Integer = (heightTextControl) \ 6
            If heightTextControlFoot < 20 Then heightTextControlFoot = 20

            ' The head editor is six times the font size in points, and the result is converted to
            ' Integer; a 10 pt font gives 60.
            Dim textControlHeadHeight As Integer = Me.textControlHead.Font.Size * 6
            ' The canal height grows by 100 when FootParamCollection is set, and also when reading
            ' it throws, for example because theSynchroFileParams is Nothing.
            Try
                If theSynchroFileParams.FootParamCollection IsNot Nothing Then
                    heightTextControl = heightTextControl + 100
                End If
            Catch ex As Exception
                heightTextControl = heightTextControl + 100
            End Try
            ' Continuing the example, with FootParamCollection set: 528 + 100 - 60 - 88 = 480
            ' pixels for every canal editor.
            Dim heightTextControlCanal1 As Integer = heightTextControl - textControlHeadHeight - heightTextControlFoot

            ' The top row holds the synchro checkbox at its own width, and the Word button fills
            ' the rest of the width.
            Me.CheckBoxSynchro.SetBounds(0, 0, Me.CheckBoxSynchro.Width, heightFoot)
            Me.btnSynchroToWord.SetBounds(Me.CheckBoxSynchro.Width, 0, Me.Width - Me.CheckBoxSynchro.Width, heightFoot)

            Me.LabelHeader.SetBounds(0, Me.btnSynchroToWord.Top + Me.btnSynchroToWord.Height, Me.Width, heightLable)
            Me.textControlHead.SetBounds(0, Me.LabelHeader.Top + Me.LabelHeader.Height, Me.Width, textControlHeadHeight)

            ' Column widths are thirds of the control width, with the remainder going to the last
            ' column; a width of 1000 gives CInt(333.33) = 333, 333, then 1000 - 333 - 333 = 334.
            Dim shareBetweenCanals As Integer = CInt(Me.Width / 3)
            Dim widthLine2 As Integer = shareBetweenCanals
            Dim widthLine3 As Integer = Me.Width - shareBetweenCanals - widthLine2

            ' Column order values are held as Object, so the later comparisons against 2 and 3 are
            ' late-bound.
            Dim secondColumnCanal As Object = 2
            Dim thirdColumnCanal As Object = 3

            If IsNothing(theSynchroFileParams) = False Then
                ' When LineNr6 equals "132", canal 3 is drawn in the middle column and canal 2 on
                ' the right, and the Word button is disabled.
                If theSynchroFileParams.LineNr6 = "132" Then
                    secondColumnCanal = 3
                    thirdColumnCanal = 2
                End If
            End If
            Me.btnSynchroToWord.Enabled = True
            If secondColumnCanal = 3 And thirdColumnCanal = 2 Then
                ' In the swapped order the middle column (canal 3) gets the even third, and the
                ' rightmost column (canal 2) takes the remainder.
                widthLine3 = shareBetweenCanals
                widthLine2 = Me.Width - shareBetweenCanals - widthLine3
                btnSynchroToWord.Enabled = False
            End If
            ' All canal labels share one top directly below the head editor. Later placements that
            ' read LabelCanal2 or LabelCanal3 therefore get the same y value.
            Me.LabelCanal1.SetBounds(0, Me.textControlHead.Top + Me.textControlHead.Height, shareBetweenCanals, heightLable)
            If secondColumnCanal = 3 And thirdColumnCanal = 2 Then
                Me.LabelCanal3.SetBounds(LabelCanal1.Width, Me.textControlHead.Top + Me.textControlHead.Height, widthLine3, heightLable)
                Me.LabelCanal2.SetBounds(LabelCanal1.Width + LabelCanal3.Width, Me.textControlHead.Top + Me.textControlHead.Height, widthLine2, heightLable)
            Else

                Me.LabelCanal2.SetBounds(LabelCanal1.Width, Me.textControlHead.Top + Me.textControlHead.Height, widthLine2, heightLable)
                Me.LabelCanal3.SetBounds(LabelCanal1.Width + LabelCanal2.Width, Me.textControlHead.Top + Me.textControlHead.Height, widthLine3, heightLable)
            End If
            ' All three canal editors get the same height, so their rows line up visually after
            ' synchronization.
            Me.textControlCanal1.SetBounds(0, Me.LabelCanal1.Top + Me.LabelCanal1.Height, shareBetweenCanals, heightTextControlCanal1)
            If secondColumnCanal = 3 And thirdColumnCanal = 2 Then
                Me.textControlCanal3.SetBounds(Me.textControlCanal1.Width, Me.LabelCanal2.Top + Me.LabelCanal2.Height, widthLine3, heightTextControlCanal1)
                Me.textControlCanal2.SetBounds(Me.textControlCanal1.Width + Me.textControlCanal3.Width, Me.LabelCanal3.Top + Me.LabelCanal3.Height, widthLine2, heightTextControlCanal1)
            Else
                Me.textControlCanal2.SetBounds(Me.textControlCanal1.Width, Me.LabelCanal2.Top + Me.LabelCanal2.Height, widthLine2, heightTextControlCanal1)
                Me.textControlCanal3.SetBounds(Me.textControlCanal1.Width + Me.textControlCanal2.Width, Me.LabelCanal3.Top + Me.LabelCanal3.Height, widthLine3, heightTextControlCanal1)
            End If
            ' The OK and not-OK labels are placed on exactly the same rectangle on the label row.
            ' tryToSynchronize keeps only one of them visible in two-canal mode.
            Me.LabelSynchroNotOk.SetBounds(Me.LabelCanal3.Width \ 4, Me.LabelCanal3.Top, Me.LabelCanal3.Width \ 2, heightLable)
            Me.LabelSynchroOk.SetBounds(Me.LabelCanal3.Width \ 4, Me.LabelCanal3.Top, Me.LabelCanal3.Width \ 2, heightLable)

            ' Each counter label takes the right half of its canal label; a label of width 300 at
            ' x = 0 gives a counter from x = 150, 150 wide.
            Me.LabelSynchroNumber.SetBounds(Me.LabelCanal1.Left + Me.LabelCanal1.Width - Me.LabelCanal1.Width \ 2, Me.LabelCanal1.Top, Me.LabelCanal1.Width \ 2, heightLable)
            Me.LabelDiagonalSynchroNumber.SetBounds(Me.LabelCanal2.Left + Me.LabelCanal2.Width - Me.LabelCanal2.Width \ 2, Me.LabelCanal2.Top, Me.LabelCanal2.Width \ 2, heightLable)
            Me.LabelNotSynchroNumber.SetBounds(Me.LabelCanal3.Left + Me.LabelCanal3.Width - Me.LabelCanal3.Width \ 2, Me.LabelCanal3.Top, Me.LabelCanal3.Width \ 2, heightLable)
            ' The foot label sits directly under the canal editors, measured from canal 3, which
            ' has the same top and height as the others.
            Me.LabelFoot.SetBounds(0, Me.textControlCanal3.Top + Me.textControlCanal3.Height, Me.Width, heightFoot)
            Me.textControlFoot.SetBounds(0, Me.LabelFoot.Top + Me.LabelFoot.Height, Me.Width, heightTextControlFoot)
            ' Visible editors are invalidated so they repaint at their new bounds.
            If Me.textControlHead.Visible Then Me.textControlHead.Invalidate()
            If Me.textControlCanal1.Visible Then Me.textControlCanal1.Invalidate()
            If Me.textControlCanal2.Visible Then Me.textControlCanal2.Invalidate()
            If Me.textControlCanal3.Visible Then Me.textControlCanal3.Invalidate()
            If Me.textControlFoot.Visible Then Me.textControlFoot.Invalidate()
            ' When theFoot exists, it is given exactly the foot editor's size and position.
            If theFoot IsNot Nothing Then
                theFoot.Size = Me.textControlFoot.Size
                theFoot.Location = Me.textControlFoot.Location
            End If
            Me.btnFootParam.Height = Me.LabelFoot.Height
            ' The foot parameter button and the unit combo box are centred as one pair on the foot
            ' label row. With a label width of 900, a button of 80 and a combo of 60, the button
            ' goes at x = 450 - 70 = 380 and the combo at 460.
            Me.btnFootParam.Location = New Point(Me.LabelFoot.Left + Me.LabelFoot.Width \ 2 - (Me.btnFootParam.Width + Me.ComboBoxFootUnit.Width) \ 2, Me.LabelFoot.Top)
            Me.ComboBoxFootUnit.Location = New Point(Me.LabelFoot.Left + Me.LabelFoot.Width \ 2 - (Me.btnFootParam.Width + Me.ComboBoxFootUnit.Width) \ 2 + Me.btnFootParam.Width, Me.LabelFoot.Top)
            Me.ComboBoxFootUnit.Height = Me.LabelFoot.Height
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Calls are ignored while text is being set by the program, and also when the main form has
    ''' cursor position information switched off. If that lookup throws, for example with no
    ''' document form, the call goes on. Only real transitions are stored, and only a transition to
    ''' True is forwarded to the document form, so this method never clears the form's flag.
    ''' </summary>
    Public Sub setHasChanged(ByRef value As Boolean)
        If settingLinesAndSynchroParams Then Exit Sub
        Try
            If Me.theFrmDocument.mainForm.doShowTextCursorPosInformations = False Then Exit Sub
        Catch ex As Exception
        End Try

        If dimHasChanged <> value Then
            dimHasChanged = value
            If theFrmDocument IsNot Nothing And dimHasChanged = True Then theFrmDocument.setHasChanged(True)

        End If
    End Sub

    ''' <summary>
    ''' Returns the locally tracked change flag without consulting the document form.
    ''' </summary>
    Public Function hasChanged() As Boolean
        hasChanged = dimHasChanged
    End Function


    ''' <summary>
    ''' Storing the form comes first, because setAppDocFont applies the font only when a document
    ''' form is present.
    ''' </summary>
    Public Sub setfrmDocument(ByRef afrmDocument As frmDocument)
        theFrmDocument = afrmDocument
        Me.setAppDocFont()
    End Sub
    Public Sub setAppDocFont()
        Dim a_appDocFont As System.Drawing.Font
        ' The change state is saved before the fonts are assigned and restored after them. The
        ' font update therefore ends with the same flag value, whatever the assignments trigger.
        Dim oldHasChanged As Boolean = hasChanged()
        ' The same font is given to all five editors, and only when both the document form and a
        ' font are available.
        a_appDocFont = getAppDocFont()
        If theFrmDocument IsNot Nothing AndAlso a_appDocFont IsNot Nothing Then

            textControlHead.Font = a_appDocFont
            textControlCanal1.Font = a_appDocFont
            textControlCanal2.Font = a_appDocFont
            textControlCanal3.Font = a_appDocFont
            textControlFoot.Font = a_appDocFont

        End If
        setHasChanged(oldHasChanged)
    End Sub

    ''' <summary>
    ''' ersetzt die Textzeilen nach neuem File Open mit Synchro information
    ''' </summary>
    Public Sub setLinesAndSynchroFileParams(ByVal lines() As String, ByVal aSynchroFileParams As SynchroFileParams)
        ' The flag is raised before any editor text is touched so that setHasChanged ignores the
        ' resulting calls. It is lowered again before the exception for missing input and at the
        ' end of the method.
        settingLinesAndSynchroParams = True
        theSynchroFileParams = aSynchroFileParams
        ' Clearing these lets a newly loaded file report a synchronization mismatch again.
        synchroWrongMessageShowDone = False
        synchroIsWrong = False
        ' Both operands of Or are evaluated, and the method throws if either the lines or the
        ' parameters are Nothing, after storing the parameters.
        If lines Is Nothing Or theSynchroFileParams Is Nothing Then
            settingLinesAndSynchroParams = False
            Throw New Exception("DocumentSynchroControl.setLinesAndSynchroFileParams: lines or Or SynchroFileParams Is Nothing!")
        End If
        mySynchroSwitchParams = aSynchroFileParams.SwitchParams
        textControlHead.Text = ""
        textControlCanal1.Text = ""
        textControlCanal2.Text = ""
        textControlCanal3.Text = ""
        textControlFoot.Text = ""
        Dim tfs As Scintilla = textControlHead
        Dim textForAddingTextControl = ""
        ' With switch parameters, separateTextToCanals fills the ByRef outputs. The between-canals
        ' text goes into the canal 3 editor, and the before and after text go into head and foot.
        If mySynchroSwitchParams IsNot Nothing Then
            switchLinesBeforeCanals = ""
            switchLinesBetweenCanals = ""
            switchLinesAfterCanals = ""
            switchCanal2IsBeforeCanal1 = False

            Dim canal1Text = ""
            Dim canal2Text = ""

            mySynchroSwitchParams.separateTextToCanals(lines, switchCanal2IsBeforeCanal1, switchLinesBeforeCanals, switchLinesBetweenCanals, switchLinesAfterCanals, canal1Text, canal2Text)
            textControlCanal1.Text = canal1Text
            textControlCanal2.Text = canal2Text
            textControlHead.Text = switchLinesBeforeCanals
            textControlCanal3.Text = switchLinesBetweenCanals
            textControlFoot.Text = switchLinesAfterCanals
        Else
            Dim synchro1 As Boolean = False
            Dim synchro2 As Boolean = False
            Dim synchro3 As Boolean = False

            ' Without switch parameters, tfs is the current target editor and lines accumulate in
            ' a buffer joined by vbNewLine. At each trimmed begin line, the buffer is flushed to
            ' the old target and the begin line itself starts the new section. For example, "h",
            ' "C1", "a", "C2", "b" with begin lines C1 and C2 gives head "h", canal 1 "C1", "a"
            ' and canal 2 "C2", "b".
            For Each line As String In lines
                ' Each canal begin line switches the target only on its first match. The foot
                ' begin line switches on every match, so a repeated foot marker flushes the foot
                ' text collected so far into the foot editor again.
                If Trim(line) = theSynchroFileParams.FirstCanalBeginLine And synchro1 = False Then
                    'Canal1 beginnt jetzt
                    synchro1 = True
                    tfs.Text = textForAddingTextControl
                    textForAddingTextControl = ""
                    tfs = textControlCanal1
                End If

                If Trim(line) = theSynchroFileParams.SecondCanalBeginLine And synchro2 = False Then
                    'Canal2 beginnt jetzt
                    synchro2 = True
                    tfs.Text = textForAddingTextControl
                    textForAddingTextControl = ""
                    tfs = textControlCanal2
                End If

                If Trim(line) = theSynchroFileParams.ThirdCanalBeginLine And synchro3 = False Then
                    'Canal3 beginnt jetzt
                    synchro3 = True
                    tfs.Text = textForAddingTextControl
                    textForAddingTextControl = ""
                    tfs = textControlCanal3
                End If

                If Trim(line) = theSynchroFileParams.FootBeginLine Then
                    'Foot beginnt jetzt
                    tfs.Text = textForAddingTextControl
                    textForAddingTextControl = ""
                    tfs = textControlFoot
                End If

                If textForAddingTextControl <> "" Then textForAddingTextControl = textForAddingTextControl + vbNewLine
                textForAddingTextControl = textForAddingTextControl + line
            Next
            ' The lines after the last marker go to whichever editor was selected last, which is
            ' the head editor if no marker matched.
            tfs.Text = textForAddingTextControl
            textForAddingTextControl = ""
        End If

        ' Loading sets the flag directly rather than through setHasChanged, so the document form
        ' is not notified.
        dimHasChanged = False
        If theFoot IsNot Nothing Then theFoot.setText(textControlFoot.Text)

        If mySynchroSwitchParams IsNot Nothing Then
            ' The flag is raised only while the program sets the checkbox. The check can also
            ' insert a missing switching code into the other canal.
            settingValueOfCheckBoxSwitchByProgram = True
            CheckBoxSwitch.Checked = hasSwitchingCodeInCanals()
            settingValueOfCheckBoxSwitchByProgram = False
        End If
        ' Alignment runs while the loading flag is still raised, and the flag is lowered only
        ' afterwards.
        tryToSynchronize()
        settingLinesAndSynchroParams = False
    End Sub


    ''' <summary>
    ''' Switching code is recognised only as the second line (index 1) of a canal, compared
    ''' case-insensitively. A canal with a single line raises an index error, which is caught and
    ''' counts as absent. If exactly one canal has the code, it is inserted after the first line of
    ''' the other canal, re-checked, and reported as a change.
    ''' </summary>
    Private Function hasSwitchingCodeInCanals() As Boolean
        Dim hasCode As Boolean = False
        If mySynchroSwitchParams IsNot Nothing Then
            Dim hasCodeInCanal1 As Boolean = False
            Dim hasCodeInCanal2 As Boolean = False
            ' Removing LF and then splitting on CR turns CRLF text into lines; "a\r\nX\r\nb"
            ' becomes "a", "X", "b", and index 1 is "X".
            Dim canal1Lines() = textControlCanal1.Text.Replace(vbLf, "").Split(vbCr)
            Dim canal2Lines() = textControlCanal2.Text.Replace(vbLf, "").Split(vbCr)

            Try
                hasCodeInCanal1 = canal1Lines(1).ToLower = mySynchroSwitchParams.SwitchingCode.ToLower
            Catch ex As Exception
            End Try
            Try
                hasCodeInCanal2 = canal2Lines(1).ToLower = mySynchroSwitchParams.SwitchingCode.ToLower
            Catch ex As Exception
            End Try


            If hasCodeInCanal1 = True And hasCodeInCanal2 = False Then
                ' Appending vbNewLine plus the code to element 0 before joining puts the code on
                ' its own second line; "a", "b" with code X becomes "a", "X", "b".
                canal2Lines(0) = canal2Lines(0) & vbNewLine & mySynchroSwitchParams.SwitchingCode
                textControlCanal2.Text = String.Join(vbNewLine, canal2Lines)
                canal2Lines = textControlCanal2.Text.Replace(vbLf, "").Split(vbCr)
                Try
                    hasCodeInCanal2 = canal2Lines(1).ToLower = mySynchroSwitchParams.SwitchingCode.ToLower
                Catch ex As Exception
                End Try
                ' The change is reported only if the re-split confirms that the code now sits in
                ' the second line.
                If hasCodeInCanal2 = True Then setHasChanged(True)
            End If


            If hasCodeInCanal2 = True And hasCodeInCanal1 = False Then
                canal1Lines(0) = canal1Lines(0) & vbNewLine & mySynchroSwitchParams.SwitchingCode
                textControlCanal1.Text = String.Join(vbNewLine, canal1Lines)
                canal1Lines = textControlCanal1.Text.Replace(vbLf, "").Split(vbCr)
                Try
                    hasCodeInCanal1 = canal1Lines(1).ToLower = mySynchroSwitchParams.SwitchingCode.ToLower
                Catch ex As Exception
                End Try
                If hasCodeInCanal1 = True Then setHasChanged(True)
            End If

            hasCode = hasCodeInCanal2 And hasCodeInCanal2
        End If
        hasSwitchingCodeInCanals = hasCode

    End Function

    ''' <summary>
    ''' Inserts the switching code as the second line of both canals, unless switch parameters are
    ''' missing or the check already finds it. Each canal has its own Try, so a failure in canal 1
    ''' still lets canal 2 be updated.
    ''' </summary>
    Private Sub addSwitchingCodeInCanals()
        If mySynchroSwitchParams Is Nothing Then Exit Sub
        If hasSwitchingCodeInCanals() = True Then Exit Sub
        Try
            Dim canal1Lines() = textControlCanal1.Text.Replace(vbLf, "").Split(vbCr)
            canal1Lines(0) = canal1Lines(0) & vbNewLine & mySynchroSwitchParams.SwitchingCode
            textControlCanal1.Text = String.Join(vbNewLine, canal1Lines)
            setHasChanged(True)
        Catch ex As Exception
        End Try
        Try
            Dim canal2Lines() = textControlCanal2.Text.Replace(vbLf, "").Split(vbCr)
            canal2Lines(0) = canal2Lines(0) & vbNewLine & mySynchroSwitchParams.SwitchingCode
            textControlCanal2.Text = String.Join(vbNewLine, canal2Lines)
            setHasChanged(True)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' The cut position is the end of the expected second line: first-line length + code length + 2
    ''' for CRLF. Only that prefix is searched for CRLF plus the code, so matching lines further
    ''' down stay. For example, "a\r\nX\r\nb" with code X gives start 3, prefix "a\r\nX" becomes
    ''' "a", and the result is "a\r\nb".
    ''' </summary>
    Private Sub removeSwitchingCodeInCanals()
        If mySynchroSwitchParams Is Nothing Then Exit Sub
        If hasSwitchingCodeInCanals() = False Then Exit Sub
        Try
            Dim start = textControlCanal1.Text.Replace(vbLf, "").Split(vbCr)(0).Length + mySynchroSwitchParams.SwitchingCode.Length + vbCrLf.Length
            Dim theLines1 As String = textControlCanal1.Text.Substring(0, start)
            Dim theLines1ZuHinten As String = textControlCanal1.Text.Substring(start)
            theLines1 = theLines1.Replace(vbCrLf & mySynchroSwitchParams.SwitchingCode, "")
            textControlCanal1.Text = theLines1 & theLines1ZuHinten
            setHasChanged(True)
        Catch ex As Exception
        End Try
        Try
            Dim start = textControlCanal2.Text.Replace(vbLf, "").Split(vbCr)(0).Length + mySynchroSwitchParams.SwitchingCode.Length + vbCrLf.Length
            Dim theLines2 As String = textControlCanal2.Text.Substring(0, start)
            Dim theLines2ZuHinten As String = textControlCanal2.Text.Substring(start)
            theLines2 = theLines2.Replace(vbCrLf & mySynchroSwitchParams.SwitchingCode, "")
            textControlCanal2.Text = theLines2 & theLines2ZuHinten
            setHasChanged(True)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Nothing happens unless the synchro checkbox is checked and no coloring is in progress. In
    ''' two-canal mode the OK and not-OK labels mirror the result. A success re-arms the mismatch
    ''' message, and synchroIsWrong records a failure.
    ''' </summary>
    Public Sub tryToSynchronize()
        If CheckBoxSynchro.Checked = False Then Exit Sub
        If coloring = True Then Exit Sub

        If SynchroOn3canals Then
            SynchronizeCleverOn3Canals()
        Else
            LabelSynchroOk.Visible = SynchronizeOn2Canals()
            LabelSynchroNotOk.Visible = Not LabelSynchroOk.Visible
            If LabelSynchroOk.Visible Then synchroWrongMessageShowDone = False
            synchroIsWrong = LabelSynchroNotOk.Visible
        End If
        Me.colorEntireTextIfNecessary()
    End Sub


    ''' <summary>
    ''' Returning Nothing from a Boolean function yields False, so missing parameters show as not
    ''' synchronized.
    ''' </summary>
    Private Function SynchronizeOn2Canals() As Boolean
        If theSynchroFileParams Is Nothing Then Return Nothing
        clearColoredLines()
        Dim oldHasChanged As Boolean = hasChanged()
        Dim canal1() As String
        ' Each point array starts with one unused element 0. UBound therefore equals the number of
        ' points found, and real points begin at index 1.
        Dim canal1SynchroPoints(0) As Integer
        Dim canal1SwitchsynchroPoints(0) As Integer
        Dim canal2() As String
        Dim canal2SynchroPoints(0) As Integer
        Dim canal2SwitchsynchroPoints(0) As Integer
        canal1 = Split(textControlCanal1.Text, vbNewLine)
        canal2 = Split(textControlCanal2.Text, vbNewLine)

        fillSynchroPoints(canal1, canal1SynchroPoints, canal1SwitchsynchroPoints, 1)
        fillSynchroPoints(canal2, canal2SynchroPoints, canal2SwitchsynchroPoints, 2)
        ' When the canals have different numbers of synchro points, nothing is merged and every
        ' synchro line is only colored, using its 1-based line number (index + 1). Because both
        ' arrays are ascending, one cursor walks the switch points in step and picks the switch
        ' coloring where they coincide.
        If UBound(canal1SynchroPoints) <> UBound(canal2SynchroPoints) Then
            Dim switchsynchroPointsFromPos = 0
            Dim found As Boolean = False
            switchsynchroPointsFromPos = 1
            found = False
            For i1 = 1 To UBound(canal1SynchroPoints)
                found = False
                If switchsynchroPointsFromPos <= UBound(canal1SwitchsynchroPoints) And i1 <= UBound(canal1SynchroPoints) Then
                    found = (canal1SwitchsynchroPoints(switchsynchroPointsFromPos) = canal1SynchroPoints(i1))
                End If
                If found = False Then
                    addColoredLineC1(canal1SynchroPoints(i1) + 1)
                Else
                    addSwitchcoloredLineC1(canal1SwitchsynchroPoints(switchsynchroPointsFromPos) + 1)
                    switchsynchroPointsFromPos = switchsynchroPointsFromPos + 1
                End If
            Next
            switchsynchroPointsFromPos = 1
            found = False
            For i1 = 1 To UBound(canal2SynchroPoints)
                found = False
                If switchsynchroPointsFromPos <= UBound(canal2SwitchsynchroPoints) And i1 <= UBound(canal2SynchroPoints) Then
                    found = (canal2SwitchsynchroPoints(switchsynchroPointsFromPos) = canal2SynchroPoints(i1))
                End If
                If found = False Then
                    addColoredLineC2(canal2SynchroPoints(i1) + 1)
                Else
                    addSwitchcoloredLineC2(canal2SwitchsynchroPoints(switchsynchroPointsFromPos) + 1)
                    switchsynchroPointsFromPos = switchsynchroPointsFromPos + 1
                End If
            Next
            If synchroWrongMessageShowDone = False Then
                ' The label text gets the two point counts, for example "(3/2)", only once until a
                ' later success clears synchroWrongMessageShowDone.
                LabelSynchroNotOk.Text = loadLanguageResString(LabelSynchroNotOk.Tag) & " (" & UBound(canal1SynchroPoints) & "/" & UBound(canal2SynchroPoints) & ")"
                synchroWrongMessageShowDone = True
            End If
            Return False
        Else
            'ok die beiden sind synchon
            'bilde beide Texte wieder zusammen mit selben "Synchro"
            If UBound(canal1SynchroPoints) = 0 Then
                Return True
            End If

            'first all lines are same for both cabal-text
            Dim canal1Text As String = ""
            Dim canal2Text As String = ""
            Dim nowitemInText1 As Integer = 0
            Dim nowitemInText2 As Integer = 0
            Dim nextSynchro As Integer = 1
            Dim nextSwitchSynchro As Integer = 1
            Dim totalLinesText1 As Integer = 0
            Dim totalLinesText2 As Integer = 0
            ' Each pass copies both canals up to their next synchro point, pads the shorter output
            ' with empty lines, then writes both synchro lines on the same output row. For
            ' example, with points at 2 and 4, canal 1 copies two lines and canal 2 copies four.
            ' Canal 1 then gets two blanks, and both synchro lines land on row 5.
            Dim notHasChanged As Boolean = nowitemInText1 > UBound(canal1) And nowitemInText2 > UBound(canal2)
            While Not notHasChanged
                While nowitemInText1 < canal1SynchroPoints(nextSynchro)
                    addLineToText(canal1Text, canal1(nowitemInText1), nowitemInText1, totalLinesText1)
                End While
                While nowitemInText2 < canal2SynchroPoints(nextSynchro)
                    addLineToText(canal2Text, canal2(nowitemInText2), nowitemInText2, totalLinesText2)
                End While

                While totalLinesText1 < totalLinesText2
                    ' The literal 0 passed ByRef means the increment only touches a temporary, so
                    ' padding never advances the source index.
                    addLineToText(canal1Text, "", 0, totalLinesText1)
                End While
                While totalLinesText2 < totalLinesText1
                    addLineToText(canal2Text, "", 0, totalLinesText2)
                End While
                If totalLinesText1 = totalLinesText2 Then
                    Dim isSwitchSynchro As Boolean = False
                    ' A synchro is treated as a switch synchro only when the next switch point of
                    ' both canals coincides with this synchro point.
                    If nextSynchro <= UBound(canal1SynchroPoints) And nextSynchro <= UBound(canal2SynchroPoints) And nextSwitchSynchro <= UBound(canal1SwitchsynchroPoints) And nextSwitchSynchro <= UBound(canal2SwitchsynchroPoints) Then
                        isSwitchSynchro = (canal1SwitchsynchroPoints(nextSwitchSynchro) = canal1SynchroPoints(nextSynchro)) And (canal2SwitchsynchroPoints(nextSwitchSynchro) = canal2SynchroPoints(nextSynchro))
                    End If
                    addLineToText(canal1Text, canal1(nowitemInText1), nowitemInText1, totalLinesText1)
                    addLineToText(canal2Text, canal2(nowitemInText2), nowitemInText2, totalLinesText2)
                    If isSwitchSynchro = False Then
                        'wenn die Synchros 2 Leerzeilen in canal1 und canal2 sind
                        addColoredLineC1(totalLinesText1)
                        addColoredLineC2(totalLinesText1)
                    Else

                        addSwitchcoloredLineC1(totalLinesText1)
                        addSwitchcoloredLineC2(totalLinesText1)
                        nextSwitchSynchro = nextSwitchSynchro + 1
                    End If
                Else
                    MsgBox("SynchronizeOn2Canals problem")
                End If
                nextSynchro = nextSynchro + 1

                ' After the last synchro point, the tails of both canals are copied and padded, so
                ' both texts end with the same line count. This also makes the loop condition
                ' true.
                If nextSynchro > UBound(canal1SynchroPoints) Then
                    While nowitemInText1 <= UBound(canal1)
                        addLineToText(canal1Text, canal1(nowitemInText1), nowitemInText1, totalLinesText1)
                    End While

                    While nowitemInText2 <= UBound(canal2)
                        addLineToText(canal2Text, canal2(nowitemInText2), nowitemInText2, totalLinesText2)
                    End While
                    While totalLinesText1 < totalLinesText2
                        addLineToText(canal1Text, "", 0, totalLinesText1)
                    End While
                    While totalLinesText2 < totalLinesText1
                        addLineToText(canal2Text, "", 0, totalLinesText2)
                    End While
                End If

                notHasChanged = nowitemInText1 > UBound(canal1) And nowitemInText2 > UBound(canal2)
            End While
            ' The loading flag is raised while the merged text is written back so that the writes
            ' are not counted as edits. Afterwards the caller's previous value is restored rather
            ' than simply cleared.
            Dim oldSettingLinesAndSynchroParams = settingLinesAndSynchroParams
            Me.settingLinesAndSynchroParams = True

            textControlCanal1.Text = canal1Text
            textControlCanal2.Text = canal2Text
            settingLinesAndSynchroParams = oldSettingLinesAndSynchroParams

            setHasChanged(oldHasChanged)
            Return True
        End If
    End Function

    ''' <summary>
    ''' Records the index of every line that isSynchroniziedLine accepts. With switch parameters
    ''' present and CheckBoxSwitch checked, switch markers also count: a canal-specific ON line
    ''' while off, or an OFF line while on. Each such marker goes into both arrays and toggles the
    ''' state. Lines "x", ON, "y", OFF give points 1 and 3 in both arrays.
    ''' </summary>
    Private Sub fillSynchroPoints(ByRef canal() As String, ByRef synchroPoints() As Integer, ByRef switchsynchroPoints() As Integer, ByVal canalNr As Integer)
        Dim isSwitchOn As Boolean = False
        Dim switchingON As Boolean = False
        If mySynchroSwitchParams IsNot Nothing Then
            switchingON = CheckBoxSwitch.Checked
        End If
        For i1 = 0 To UBound(canal)
            If isSynchroniziedLine(canal(i1)) = True Then
                ReDim Preserve synchroPoints(UBound(synchroPoints) + 1)
                synchroPoints(UBound(synchroPoints)) = i1
            Else
                If switchingON = True Then
                    Dim isSwitchStartLine As Boolean = False
                    If isSwitchOn Then
                        Dim isSwitchEndLine As Boolean = False
                        If canalNr = 1 Then
                            isSwitchEndLine = mySynchroSwitchParams.isCanal1SwitchOFF(canal(i1))
                        ElseIf canalNr = 2 Then
                            isSwitchEndLine = mySynchroSwitchParams.isCanal2SwitchOFF(canal(i1))
                        End If
                        ' An open switch block is closed at the last line of the canal so that its
                        ' start is paired with an end point.
                        If i1 = UBound(canal) AndAlso isSwitchEndLine = False Then
                            isSwitchEndLine = True
                        End If

                        isSwitchStartLine = isSwitchEndLine
                    Else
                        If canalNr = 1 Then
                            isSwitchStartLine = mySynchroSwitchParams.isCanal1SwitchON(canal(i1))
                        ElseIf canalNr = 2 Then
                            isSwitchStartLine = mySynchroSwitchParams.isCanal2SwitchON(canal(i1))
                        End If
                    End If
                    If isSwitchStartLine Then
                        ReDim Preserve synchroPoints(UBound(synchroPoints) + 1)
                        synchroPoints(UBound(synchroPoints)) = i1
                        ReDim Preserve switchsynchroPoints(UBound(switchsynchroPoints) + 1)
                        switchsynchroPoints(UBound(switchsynchroPoints)) = i1
                        isSwitchOn = Not isSwitchOn
                    End If
                End If

            End If
        Next
    End Sub
    ''' <summary>
    ''' A separator is added only when the text is not empty. The source line index and the output
    ''' line count each advance by one per call.
    ''' </summary>
    Private Sub addLineToText(ByRef theText As String, ByVal theLine As String, ByRef theLineNr As Integer, ByRef numberTotalLines As Integer)
        If theText <> "" Then
            theText = theText & vbNewLine
        End If
        theText = theText & theLine
        theLineNr = theLineNr + 1
        numberTotalLines = numberTotalLines + 1
    End Sub
    ''' <summary>
    ''' Each canal becomes a SynchroLineCollection, and one fill-line counter is shared across all
    ''' three fills. Correspondence and then diagonal checks are run with each canal in turn as the
    ''' first argument. The results are counted, and finally written back by showSynchroResult.
    ''' </summary>
    Private Sub SynchronizeCleverOn3Canals()
        If theSynchroFileParams Is Nothing Then Exit Sub

        Dim oldHasChanged As Boolean = hasChanged()

        clearColoredLines()

        'The synchro is done in followed steps:
        'step 1: take the content of the textcontrol1-3 convert into Array of SynchroLines
        'step 2: copy the content of the textcontrol1-3 into Arrays (Lines which doesent correspond with currenc Synchroline)
        '(Difference)
        'step 3: Set CorrespondingSynchroLines

        'step 1
        Dim canal1Lines() As String = Split(textControlCanal1.Text, vbNewLine)


        Dim canal2Lines() As String = Split(textControlCanal2.Text, vbNewLine)
        Dim canal3Lines() As String = Split(textControlCanal3.Text, vbNewLine)

        Dim canalSynchroLines1 As New SynchroLineCollection
        canalSynchroLines1.canalNr = 1

        Dim canalSynchroLines2 As New SynchroLineCollection
        canalSynchroLines2.canalNr = 2
        Dim canalSynchroLines3 As New SynchroLineCollection
        canalSynchroLines3.canalNr = 3
        Dim numberSynchronizedLines As Integer = 0
        Dim totalNumberOfFillSynchroLines As Integer = 0
        Dim numberDiagonalSynchronizedLines As Integer = 0

        fillSynchroLines(canalSynchroLines1, canal1Lines, totalNumberOfFillSynchroLines)
        ' Each line array is released as soon as its collection has been filled.
        canal1Lines = Nothing

        fillSynchroLines(canalSynchroLines2, canal2Lines, totalNumberOfFillSynchroLines)
        canal2Lines = Nothing

        fillSynchroLines(canalSynchroLines3, canal3Lines, totalNumberOfFillSynchroLines)
        canal3Lines = Nothing

        setCorrespondingSynchroLines(canalSynchroLines1, canalSynchroLines2, canalSynchroLines3)
        setCorrespondingSynchroLines(canalSynchroLines2, canalSynchroLines1, canalSynchroLines3)
        setCorrespondingSynchroLines(canalSynchroLines3, canalSynchroLines1, canalSynchroLines2)

        checkDiagonals(canalSynchroLines1, canalSynchroLines2, canalSynchroLines3)
        checkDiagonals(canalSynchroLines2, canalSynchroLines1, canalSynchroLines3)
        checkDiagonals(canalSynchroLines3, canalSynchroLines1, canalSynchroLines2)

        makeSynchroResult(canalSynchroLines1, canalSynchroLines2, canalSynchroLines3, numberSynchronizedLines, totalNumberOfFillSynchroLines, numberDiagonalSynchronizedLines)

        ' Each moveLastLine call has its own Try, so a failure for one canal still lets the others
        ' and the result display run.
        Try
            moveLastLine(canalSynchroLines1)
        Catch ex As Exception
        End Try

        Try
            moveLastLine(canalSynchroLines2)
        Catch ex As Exception
        End Try
        Try
            moveLastLine(canalSynchroLines3)
        Catch ex As Exception
        End Try

        showSynchroResult(canalSynchroLines1, canalSynchroLines2, canalSynchroLines3)
        ' The change state from before synchronization is restored after the result has been
        ' written into the editors.
        setHasChanged(oldHasChanged)
        setSynchronizedReportNumber(numberSynchronizedLines, totalNumberOfFillSynchroLines, numberDiagonalSynchronizedLines)

        ' The three-canal result is considered wrong exactly when the shared fill-line total is
        ' not zero.
        synchroIsWrong = totalNumberOfFillSynchroLines <> 0


    End Sub

End Class
End Namespace
