' Colors the keywords of CNC program text inside a RichTextBoxDnc by assigning style numbers to
' character ranges. setColoredKeywordCollection has to run first: it stores the keywords and gives
' each distinct color a style index, which colorText and colorTypedText then rely on. colorText
' resets the whole text to style 0 and, for each keyword in turn, scans every line with
' colorOneLine. colorTypedText does the same for the caret's line only. colorOneLine finds matches
' case-insensitively and passes each range to colorSomePositionAtOneLine, which turns a
' line-relative offset into an absolute styling position.
Namespace DncnetEdit
Friend Class TextColorerCNC
    Implements TextColorer
    Private mainForm As frmMain
    Private keywords As ColoredKeywordCollection
    ''' <summary>
    ''' Maps each distinct keyword color to a style number; style 0 stays reserved for uncolored
    ''' text.
    ''' </summary>
    Private typesByColor As Dictionary(Of System.Drawing.Color, Integer)

    Public Sub New()
    End Sub
    Public Sub setMainForm(ByRef mainForm As frmMain) Implements TextColorer.setMainForm
        Me.mainForm = mainForm
    End Sub
    Public Sub setColoredKeywordCollection(collection As ColoredKeywordCollection)
        Me.keywords = collection
        Me.typesByColor = New Dictionary(Of System.Drawing.Color, Integer)
        If Not keywords Is Nothing Then
            For i As Integer = 0 To keywords.countItems - 1
                ' Only the first keyword with a given color sets its style. For example, if
                ' keywords 0 and 2 are red and keyword 1 is blue, red gets style 1 and blue gets
                ' style 2, so style numbers can skip values.
                If Not typesByColor.ContainsKey(keywords.getItem(i).theColor) Then
                    typesByColor.Add(keywords.getItem(i).theColor, i + 1)
                End If
            Next
        End If
    End Sub
    Public Sub colorText(ByRef textBox As RichTextBoxDnc.RichTextBoxDnc) Implements TextColorer.colorText
        If textBox Is Nothing Then Exit Sub
        Dim showProgress As Boolean = (mainForm IsNot Nothing)
        ' Cursor position display is switched off for the whole scan and switched back on at the
        ' end.
        If showProgress Then mainForm.doShowTextCursorPosInformations = False

        textBox.StartStyling(0)
        ' Clears all earlier coloring to style 0 before any keyword is applied, so keywords that
        ' were removed leave no color behind.
        textBox.SetStyling(textBox.TextLength, 0)
        ' Style fore colors are assigned only here; colorTypedText does not set them and uses
        ' whatever an earlier call left.
        For Each aEntry As KeyValuePair(Of System.Drawing.Color, Integer) In Me.typesByColor
            textBox.Styles(aEntry.Value).ForeColor = aEntry.Key
        Next
        Dim pos As Integer
        If Not keywords Is Nothing Then
            Dim wordNr As Integer = 0
            Dim wordLength As Integer
            Dim numberOfKeywords As Integer = keywords.countItems - 1
            Dim lineNr As Integer
            Dim foundCount As Integer = 0
            Dim foundCountStr As String = ""

            Dim sText() As String
            Dim msgStr As String = loadLanguageResString("msgColoringKeyword")

            If showProgress Then mainForm.showStatus(msgStr & "...")
            ' The index of each element in sText is later used as the line number for
            ' textBox.Lines when styling.
            sText = Split(textBox.Text, vbNewLine)
            ' Lets the form repaint the status message before the long loop starts.
            System.Windows.Forms.Application.DoEvents()

            ' Keywords are applied one after another over all lines, so a later keyword that
            ' styles the same characters overwrites an earlier one.
            For wordNr = wordNr To numberOfKeywords
                wordLength = Len(keywords.getItem(wordNr).theWord)
                Dim theColor As System.Drawing.Color = keywords.getItem(wordNr).theColor
                Dim theWord As String = keywords.getItem(wordNr).theWord
                Dim theWordIsFollowedByNumber As Boolean = keywords.getItem(wordNr).theWordIsFollowedByNumber
                Dim theWordIsCommentBegin As Boolean = keywords.getItem(wordNr).theWordIsCommentBegin
                foundCount = 0
                If showProgress Then foundCountStr = msgStr & " " & CStr(wordNr + 1) & " / " & CStr(numberOfKeywords + 1) & " (""" & theWord & """), " & loadLanguageResString("msgFound") & ": "
                For lineNr = 0 To UBound(sText)
                    colorOneLine(pos, sText(lineNr), lineNr, theWord, wordLength, theWordIsFollowedByNumber, theWordIsCommentBegin, theColor, showProgress, foundCount, foundCountStr, textBox)
                Next
            Next
            sText = Nothing
        End If
        If showProgress Then mainForm.doShowTextCursorPosInformations = True
    End Sub
    Private Sub colorOneLine(ByRef pos As Integer, aLine As String, ByRef lineNr As Integer, ByRef aWord As String, ByRef aWordLength As Integer, ByRef aWordIsFollowedByNumber As Boolean, ByRef aWordIsCommentBegin As Boolean, ByRef aColor As System.Drawing.Color, ByRef showProgress As Boolean, ByRef foundCount As Integer, ByRef foundMsg As String, ByRef textBox As RichTextBoxDnc.RichTextBoxDnc)
        ' Errors are skipped statement by statement instead of ending the scan of the line.
        On Error Resume Next
        Dim m9DigitCount As Integer = 0
        ' The keyword M9*** stands for M9 followed by three digits; its length of 5 is exactly the
        ' number of characters colored.
        If Not aWord = "M9***" Then
            m9DigitCount = 0
        Else
            m9DigitCount = 3
        End If
        pos = 0
        If m9DigitCount > 0 Then
            ' The Text comparison makes every search here case-insensitive.
            pos = InStr(pos + 1, aLine, "M9", CompareMethod.Text)
            If pos > 0 Then
                Dim m9Digits(2) As String
                Dim m9DigitsCombined As String
                m9DigitsCombined = Mid(aLine, pos + 2, 3)
                m9Digits(0) = Mid(m9DigitsCombined, 1, 1)
                m9Digits(1) = Mid(m9DigitsCombined, 2, 1)
                m9Digits(2) = Mid(m9DigitsCombined, 3, 1)
                If Not Char.IsDigit(CChar(m9Digits(0))) Or Not Char.IsDigit(CChar(m9Digits(1))) Or Not Char.IsDigit(CChar(m9Digits(2))) Then
                    pos = 0
                End If
            End If
        Else
            pos = InStr(pos + 1, aLine, aWord, CompareMethod.Text)
        End If
        If aWordIsCommentBegin Then
            ' InStr gives a 1-based pos, while the styling offset is 0-based. For example, ';' at
            ' pos 4 in 'G1 ;abc' colors from offset 3 with length 7-4+1 = 4, which is the rest of
            ' the line. Only the first occurrence in a line is used.
            If pos > 0 Then colorSomePositionAtOneLine(textBox, lineNr, pos - 1, Len(aLine) - pos + 1, aColor)
            Return
        End If

        Do While pos > 0
            Dim correctColor As Boolean = True
            Dim calcPos As Integer
            If aWordIsFollowedByNumber Then
                calcPos = pos + aWordLength
                Dim foundNumber As Boolean = True
                Dim numberStrTested As String = ""
                ' Moves calcPos forward while the text after the word still reads as a number. For
                ' example, in 'X12Y3' with word X it tests '1', then '12', then '12Y' fails, which
                ' leaves calcPos at 4 and colors 'X12' (4-1 = 3 characters).
                Do While (calcPos <= Len(aLine)) And foundNumber
                    numberStrTested = numberStrTested & Mid(aLine, calcPos, 1)
                    If isDoubleForCNCalgorithm(numberStrTested) Then
                        calcPos = calcPos + 1
                    Else
                        foundNumber = False
                    End If
                Loop
            Else
                calcPos = pos + aWordLength
                If calcPos <= Len(aLine) Then
                    Dim aLetter As String = Mid(aLine, calcPos, 1)
                    ' A word followed directly by a numeric character is part of a longer token
                    ' and stays uncolored, e.g. G1 inside G10.
                    correctColor = Not isDoubleForNormalWordAlgorithm(aLetter)
                End If
            End If
            If showProgress Then
                ' Every match is counted, whether it is colored or not; the status line refreshes
                ' only on every 50th.
                foundCount = foundCount + 1
                If foundCount Mod 50 = 0 Then
                    mainForm.showStatus(foundMsg & CStr(foundCount))
                End If
            End If
            If aWordIsFollowedByNumber Then
                If correctColor Then colorSomePositionAtOneLine(textBox, lineNr, pos - 1, calcPos - pos, aColor)
                ' Resuming at calcPos skips the number that was already consumed.
                pos = calcPos
            Else
                If correctColor Then colorSomePositionAtOneLine(textBox, lineNr, pos - 1, aWordLength, aColor)
                pos = pos + 1
            End If

            If m9DigitCount > 0 Then
                ' Later M9 matches without three following digits are skipped until a valid one is
                ' found or none remains.
                pos = InStr(pos, aLine, "M9", CompareMethod.Text)
                Do While pos > 0 AndAlso Not hasThreeDigitsAfterM9(aLine, pos)
                    pos = InStr(pos + 1, aLine, "M9", CompareMethod.Text)
                Loop
            Else
                pos = InStr(pos, aLine, aWord, CompareMethod.Text)
            End If
        Loop
    End Sub
    Private Function hasThreeDigitsAfterM9(aLine As String, pos As Integer) As Boolean
        Dim digits As String = Mid(aLine, pos + 2, 3)
        ' The length check handles lines that end fewer than three characters after M9.
        Return Len(digits) = 3 AndAlso Char.IsDigit(digits(0)) AndAlso Char.IsDigit(digits(1)) AndAlso Char.IsDigit(digits(2))
    End Function
    Public Function isDoubleForNormalWordAlgorithm(ByRef aString As String) As Boolean
        On Error GoTo Err_IsDouble
        Dim aValue As Double = CDbl(aString)
        Return True
Err_IsDouble:
        Return False
    End Function
    Public Function isDoubleForCNCalgorithm(ByRef aString As String) As Boolean
        On Error GoTo Err_IsDouble
        Select Case aString
            ' A space, sign or decimal point on its own is accepted, so scanning continues past
            ' prefixes such as '-.' that CDbl would reject before the digits arrive.
            Case " ", ".", " .", "-", " -", "-.", " -.", "+", " +", "+.", " +."
                Return True
            Case Else
                Dim aValue As Double = CDbl(aString)
                Return True
        End Select
Err_IsDouble:
        Return False
    End Function
    Private Sub colorSomePositionAtOneLine(ByRef textBox As RichTextBoxDnc.RichTextBoxDnc, lineNr As Integer, pos As Integer, length As Integer, theColor As System.Drawing.Color)
        Try
            ' The line start plus the 0-based offset gives the absolute position. A bad line
            ' index, or a color missing from typesByColor, throws an exception that is ignored.
            textBox.StartStyling(textBox.Lines(lineNr).Position + pos)
            textBox.SetStyling(length, typesByColor(theColor))
        Catch ex As Exception
            Dim msg As Date = Now
        End Try
    End Sub
    Public Sub colorTypedText(ByRef textBox As RichTextBoxDnc.RichTextBoxDnc) Implements TextColorer.colorTypedText
        On Error Resume Next
        If keywords Is Nothing Then Exit Sub
        If textBox Is Nothing Then Exit Sub
        If mainForm IsNot Nothing Then mainForm.doShowTextCursorPosInformations = False
        Dim wordNr As Integer = 0
        Dim wordLength As Integer
        Dim numberOfKeywords As Integer = keywords.countItems - 1
        Dim lineNr As Integer
        Dim foundCount As Integer = 0
        Dim foundCountStr As String = ""
        Dim aPos As Integer
        Dim lineIsCommented As Boolean
        ' The first and last line are both the caret line, so only that line is recolored.
        Dim firstLineNr As Integer = textBox.CurrentLine
        Dim lastLineNr As Integer = firstLineNr
        For lineNr = firstLineNr To lastLineNr
            Dim aLine As String = textBox.Lines(lineNr).Text
            ' The line break is removed so that a comment range ends at the visible text.
            If Right(aLine, 2) = vbNewLine Then aLine = Left(aLine, Len(aLine) - 2)
            If Not lineIsCommented Then
                textBox.StartStyling(textBox.Lines(lineNr).Position)
                ' Clears that line to style 0 before the keywords are applied again.
                textBox.SetStyling(textBox.Lines(lineNr).EndPosition - textBox.Lines(lineNr).Position, 0)
                For wordNr = wordNr To numberOfKeywords
                    wordLength = Len(keywords.getItem(wordNr).theWord)
                    ' showProgress is False here, so no status messages appear while coloring
                    ' typed text.
                    colorOneLine(aPos, aLine, lineNr, keywords.getItem(wordNr).theWord, wordLength, keywords.getItem(wordNr).theWordIsFollowedByNumber, keywords.getItem(wordNr).theWordIsCommentBegin, keywords.getItem(wordNr).theColor, False, foundCount, foundCountStr, textBox)
                Next
            End If
        Next
        If mainForm IsNot Nothing Then mainForm.doShowTextCursorPosInformations = True
    End Sub
End Class
End Namespace
