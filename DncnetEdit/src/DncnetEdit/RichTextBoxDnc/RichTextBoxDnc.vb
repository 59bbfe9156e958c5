' Wraps a ScintillaNET editor as a text control that the search code drives through
' SearchableTextComponent. It adds file load and save that keep the detected encoding, copy and
' cut that put two formats on the clipboard, word lookup around the caret, and line navigation and
' highlighting. The selection, text and search getters catch exceptions and return an empty
' string, 0 or -1 instead. The public search clamps its start and calls the private single-match
' search. It repeats that search until a whole-word match is found, then checks the allowed range.
' selectText links selection to scrolling through ensureVisibleLine and scrollToLine.
Imports System
Imports System.Runtime.CompilerServices
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging

Namespace DncnetEdit.RichTextBoxDnc
Public Class RichTextBoxDnc
    Inherits ScintillaNET.Scintilla
    Implements SearchableTextComponent

    Public isRefreshingThisTextControl As Boolean
    ''' <summary>
    ''' Hides the base Font so that setting it also copies name, size, bold, italic and underline to
    ''' each Scintilla style. CInt rounds the size to a whole number, so 9.75 becomes 10 and 10.5
    ''' becomes 10 by banker's rounding.
    ''' </summary>
    Public Overloads Property Font As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As Font)
            Dim i As Integer
            MyBase.Font = value
            For i = 0 To MyBase.Styles.Count - 1
                MyBase.Styles(i).Font = value.Name
                MyBase.Styles(i).Size = CInt(value.Size)
                MyBase.Styles(i).Bold = value.Bold
                MyBase.Styles(i).Italic = value.Italic
                MyBase.Styles(i).Underline = value.Underline
            Next
        End Set
    End Property
    ''' <summary>
    ''' Stays Encoding.Default until loadFile runs, so saving in a control that never loaded a file
    ''' writes in the system ANSI code page.
    ''' </summary>
    Private fileEncoding As System.Text.Encoding = System.Text.Encoding.Default
    ''' <summary>
    ''' A file is read in the encoding its byte order mark names, else in Encoding.Default (the
    ''' system ANSI code page), and is written back in the encoding it was read with.
    ''' </summary>
    Public Sub loadFile(ByVal fileName As String)
        Using reader As New StreamReader(fileName, System.Text.Encoding.Default, True)
            Me.Text = reader.ReadToEnd()
            ' Read after ReadToEnd because StreamReader only settles on a byte-order-mark encoding
            ' once it has read data.
            fileEncoding = reader.CurrentEncoding
        End Using
    End Sub
    Public Sub saveFile(ByVal fileName As String)
        File.WriteAllText(fileName, Me.Text, fileEncoding)
    End Sub
    Public Sub print(ByVal docName As String)
    End Sub
    Public Sub printPreview(ByVal docName As String)
    End Sub
    ''' <summary>
    ''' The base copy puts RTF on the clipboard. That RTF is read back and stored with the
    ''' selection's plain text in one DataObject, which then replaces the clipboard contents so
    ''' either format can be pasted.
    ''' </summary>
    Public Overloads Sub Copy()
        MyBase.Copy(ScintillaNET.CopyFormat.Rtf)
        Dim clipData As New DataObject()
        clipData.SetData(DataFormats.Text, MyBase.SelectedText)
        clipData.SetData(DataFormats.Rtf, Clipboard.GetData(DataFormats.Rtf))
        Clipboard.Clear()
        Clipboard.SetDataObject(clipData)
    End Sub
    Public Overloads Sub Cut()
        ' Both formats are captured before the base Cut, because the cut removes the selection and
        ' overwrites the clipboard. The combined DataObject is put back afterwards.
        MyBase.Copy(ScintillaNET.CopyFormat.Rtf)
        Dim clipData As New DataObject()
        clipData.SetData(DataFormats.Text, MyBase.SelectedText)
        clipData.SetData(DataFormats.Rtf, Clipboard.GetData(DataFormats.Rtf))
        MyBase.Cut()
        Clipboard.Clear()
        Clipboard.SetDataObject(clipData)
    End Sub
    Public Overloads Sub Paste()
        MyBase.Paste()
    End Sub

    Public Function getSelectedText() As String Implements SearchableTextComponent.getSelectedText
        Dim s As String
        Try
            s = MyBase.SelectedText()
        Catch ex As Exception
            s = ""
        End Try
        Return s
    End Function

    ''' <summary>
    ''' Reads the entry at index 1 of Selections, as getSelEnd, getSelLength, selectText and
    ''' replaceSelectionBy do; 0 if that lookup throws.
    ''' </summary>
    Public Function getSelStart() As Integer Implements SearchableTextComponent.getSelStart
        Dim i As Integer
        Try
            i = MyBase.Selections(1).Start
        Catch ex As Exception
            i = 0
        End Try
        Return i
    End Function

    Public Function getSelLength() As Integer Implements SearchableTextComponent.getSelLength
        Dim i As Integer
        Try
            i = MyBase.Selections(1).End - MyBase.Selections(1).Start
        Catch ex As Exception
            i = 0
        End Try
        Return i
    End Function

    Public Function getSelEnd() As Integer Implements SearchableTextComponent.getSelEnd
        Dim i As Integer
        Try
            i = MyBase.Selections(1).End
        Catch ex As Exception
            i = 0
        End Try
        Return i
    End Function

    Public Function getText() As String Implements SearchableTextComponent.getText
        Dim s As String
        Try
            s = MyBase.Text
        Catch ex As Exception
            s = ""
        End Try
        Return s
    End Function

    Public Sub selectText(ByVal fromIndex As Integer, ByVal toIndex As Integer) Implements SearchableTextComponent.selectText
        Try
            ' Focuses the control, applies the selection and scrolls the caret's line into view,
            ' then applies the same bounds again. Any exception is ignored, leaving the selection
            ' as far as it got.
            MyBase.Focus()
            MyBase.Selections(1).Start = fromIndex
            MyBase.Selections(1).End = toIndex
            Me.ensureVisibleLine(MyBase.CurrentLine)
            MyBase.Selections(1).Start = fromIndex
            MyBase.Selections(1).End = toIndex
        Catch ex As Exception
        End Try
    End Sub

    Public Function getSubText(ByVal fromIndex As Integer, ByVal toIndex As Integer) As String Implements SearchableTextComponent.getSubText
        Dim s As String
        Try
            s = MyBase.Text.Substring(fromIndex, toIndex - fromIndex)
        Catch ex As Exception
            s = ""
        End Try
        Return s
    End Function

    ''' <summary>
    ''' Returns the selection if there is one; otherwise grows left and right from the caret over
    ''' letters and digits. For "foo bar" with the caret at 5, i walks 5 and 4, stops on the space
    ''' at 3 and steps back to 4, and j walks to 7, so "bar" is returned.
    ''' </summary>
    Public Function getWordUnderCursor() As String
        Try
            If MyBase.Selections(0).Start <> MyBase.Selections(0).End Then Return MyBase.SelectedText
            Dim i As Integer
            Dim j As Integer
            Dim wordUnderCursor As String
            wordUnderCursor = ""
            i = MyBase.Selections(0).Start
            j = MyBase.Selections(0).Start

            While i >= 0 AndAlso Char.IsLetterOrDigit(CharAt(i))
                i = i - 1
            End While
            If i = -1 Then i = 0
            If i >= 0 AndAlso Not Char.IsLetterOrDigit(CharAt(i)) Then
                i = i + 1
            End If

            While j < Me.Text.Length AndAlso Char.IsLetterOrDigit(CharAt(j))
                j = j + 1
            End While

            For i2 As Integer = i To j - 1
                wordUnderCursor = wordUnderCursor + CharAt(i2).ToString
            Next
            Return wordUnderCursor

        Catch ex As Exception
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' An index outside the text leaves c at its default, the null character, which
    ''' Char.IsLetterOrDigit rejects; the word scans rely on this to stop at both ends of the text.
    ''' </summary>
    Public Function CharAt(ByVal index As Integer) As Char
        Dim c As Char
        Try
            c = Me.Text.Substring(index, 1).ToCharArray()(0)
        Catch ex As Exception
        End Try

        Return c
    End Function

    Public Sub replaceSelectionBy(ByVal newText As String) Implements SearchableTextComponent.replaceSelectionBy
        Try
            Dim i As Integer
            i = Me.getSelStart()
            ' Rebuilds the whole Text around the selection, then selects the inserted text. In
            ' "hello world" with 6 to 11 selected, newText "there" gives "hello there" with 6 to
            ' 11 selected.
            Me.Text = Me.Text.Substring(0, MyBase.Selections(1).Start) + newText + Me.Text.Substring(MyBase.Selections(1).End)
            Me.selectText(i, (i + newText.Length))
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Clamps fromIndex on the side the search starts from. With findWholeWordOnly it searches
    ''' again one character further each time a match touches a letter or digit. Example: "cat
    ''' concat cat", "cat" forward from 1 first hits 7, which is rejected because 'n' precedes it.
    ''' The search restarts at 8 and hits 11, with a space before it and the text end after it, so
    ''' 11 is returned if it fits the range.
    ''' </summary>
    Public Function getIndexOfSearchedString(ByVal stringToSearch As String, ByVal fromIndex As Integer, ByVal minAllowedIndex As Integer, ByVal maxAllowedIndex As Integer, ByVal matchCase As Boolean, ByVal findWholeWordOnly As Boolean, ByVal forward As Boolean) As Integer Implements SearchableTextComponent.getIndexOfSearchedString
        If forward Then
            If (fromIndex < minAllowedIndex) Then
                fromIndex = minAllowedIndex
            End If
        Else
            If (fromIndex > maxAllowedIndex) Then
                fromIndex = maxAllowedIndex
            End If
        End If
        Dim i As Integer
        i = Me.getPrivateIndexOfSearchedString(stringToSearch, fromIndex, matchCase, forward)

        Try
            Dim b As Boolean = False
            While findWholeWordOnly And Not b And (i <> -1)
                b = True
                If i > 0 AndAlso Char.IsLetterOrDigit(Me.CharAt(i - 1)) Then b = False
                If b AndAlso i + stringToSearch.Length < Me.getCharacterCount AndAlso Char.IsLetterOrDigit(Me.CharAt(i + stringToSearch.Length)) Then b = False
                If Not b Then
                    Dim j As Integer
                    If forward Then
                        j = i + stringToSearch.Substring(0, 1).Length
                    Else
                        j = i - stringToSearch.Substring(0, 1).Length
                    End If
                    i = Me.getPrivateIndexOfSearchedString(stringToSearch, j, matchCase, forward)
                End If
            End While
        Catch ex As Exception
        End Try
        If i <> -1 Then
            ' A match is kept only if it starts at or after minAllowedIndex and ends at or before
            ' maxAllowedIndex.
            If (i + stringToSearch.Length) > maxAllowedIndex Or i < minAllowedIndex Then
                i = -1
            End If
        End If
        Return i
    End Function

    Public Function getCharacterCount() As Integer Implements SearchableTextComponent.getCharacterCount
        Dim ncar As Integer
        Try
            ncar = MyBase.TextLength()
        Catch ex As Exception
            ncar = 0
        End Try

        Return ncar
    End Function

    Public Overloads Sub SelectAll()
        MyBase.SelectAll()
    End Sub

    ''' <summary>
    ''' Returns the absolute index of one match, or -1. Null or empty search text, a negative
    ''' fromIndex, or a fromIndex past the text end all give -1. Forward searches the text from
    ''' fromIndex on and adds fromIndex back. Backward searches only the text before fromIndex, so a
    ''' match must end at or before it, and its index is already absolute.
    ''' </summary>
    Private Function getPrivateIndexOfSearchedString(ByVal stringToSearch As String, ByVal fromIndex As Integer, ByVal matchCase As Boolean, ByVal forward As Boolean) As Integer
        Dim index As Integer
        Dim s As String
        index = -1
        Try
            If stringToSearch Is Nothing OrElse stringToSearch = "" OrElse fromIndex < 0 Then Return index
            If forward Then
                s = Me.Text.Substring(fromIndex)
                If matchCase Then
                    index = s.IndexOf(stringToSearch, StringComparison.CurrentCulture)
                Else
                    index = s.IndexOf(stringToSearch, StringComparison.CurrentCultureIgnoreCase)
                End If
                If (index > -1) Then
                    index = s.Substring(0, index).Length
                    index = index + fromIndex
                End If
            Else
                s = Me.Text.Substring(0, fromIndex)
                If matchCase Then
                    index = s.LastIndexOf(stringToSearch, StringComparison.CurrentCulture)
                Else
                    index = s.LastIndexOf(stringToSearch, StringComparison.CurrentCultureIgnoreCase)
                End If
                If (index > -1) Then
                    index = s.Substring(0, index).Length
                End If
            End If
        Catch ex As Exception
        End Try

        Return index
    End Function

    Public Function getTextPart(ByVal fromIndex As Integer, ByVal length As Integer) As String
        Dim s As String
        s = ""
        ' A zero or negative length gives an empty string without reading the text, as does any
        ' range the text cannot supply.
        If (length <= 0) Then Return s
        Try
            s = Me.Text.Substring(fromIndex, length)
        Catch ex As Exception
            s = ""
        End Try

        Return s
    End Function

    ''' <summary>
    ''' Finds the first word start at or after index: a letter or digit whose previous character is
    ''' not one. An index inside a word therefore skips to the next word. For "ab cd" and index 1,
    ''' positions 1 and 2 are passed over and 3 is found, giving "cd" with wordBeginIndex 3 and
    ''' wordLength 2. With no word left, wordBeginIndex becomes the text length and the result is
    ''' empty.
    ''' </summary>
    Public Function getNextWord(ByVal index As Integer, ByRef wordBeginIndex As Integer, ByRef wordLength As Integer) As String
        Dim i As Integer
        Dim myCar As Char
        Dim s As String
        Dim b As Boolean
        i = index
        wordBeginIndex = -1
        wordLength = 0
        s = ""
        While wordBeginIndex = -1
            Try
                If Not Char.IsLetterOrDigit(Me.CharAt(i - 1)) AndAlso Char.IsLetterOrDigit(Me.CharAt(i)) Then
                    wordBeginIndex = i
                End If
            Catch ex As Exception
                Try
                    If Char.IsLetterOrDigit(Me.CharAt(i)) Then
                        wordBeginIndex = i
                    End If
                Catch ex2 As Exception
                    wordBeginIndex = i
                End Try

            End Try
            If wordBeginIndex = -1 AndAlso i >= Me.Text.Length Then wordBeginIndex = i
            If wordBeginIndex = -1 Then i = i + 1
        End While
        b = False
        While Not b
            Try
                myCar = Me.CharAt(i)
                If Char.IsLetterOrDigit(myCar) Then
                    s = s & myCar
                    wordLength = wordLength + 1
                Else
                    b = True
                End If
            Catch ex As Exception
                b = True
            End Try
            i = i + 1
        End While

        Return s
    End Function

    Public Overloads Sub drawRectAroundLine(ByVal lineNr As Integer, ByVal color As Color)
        Me.DrawRectAroundLine(lineNr, color, True, True)
    End Sub

    ''' <summary>
    ''' The rectangle starts after the summed width of all margins and spans the remaining width.
    ''' Its top is the line's offset from FirstVisibleLine times the height returned by
    ''' DirectMessage. The fill is a bitmap of the colour drawn through a ColorMatrix that scales
    ''' alpha to 0.15, which tints the line at 15 percent opacity.
    ''' </summary>
    Public Overloads Sub drawRectAroundLine(ByVal lineNr As Integer, ByVal color As Color, ByVal drawRect As Boolean, ByVal fillRect As Boolean)
        Try
            Dim rectBackground As Rectangle
            Dim marginTotakiWidth As Integer
            marginTotakiWidth = 0
            For i As Integer = 0 To MyBase.Margins.Count - 1
                marginTotakiWidth = marginTotakiWidth + MyBase.Margins(i).Width
            Next
            Dim g As Graphics = Me.CreateGraphics

            Dim lineHeight As Integer
            lineHeight = DirectCast(Me.DirectMessage(2279, New IntPtr(0), IntPtr.Zero), System.IntPtr).ToInt32
            rectBackground = New Rectangle(Me.ClientRectangle.Left + marginTotakiWidth, Me.ClientRectangle.Top + (lineNr - Me.FirstVisibleLine) * lineHeight, Me.ClientRectangle.Width - marginTotakiWidth - 1, lineHeight)
            If fillRect Then
                Dim originalImage As Image = New Bitmap(rectBackground.Width, rectBackground.Height)
                Dim g2 As Graphics = Graphics.FromImage(originalImage)
                g2.FillRectangle(New SolidBrush(color), 0, 0, rectBackground.Width, rectBackground.Height)
                g2.Dispose()
                Dim attributes As New ImageAttributes
                Dim matrix As ColorMatrix = Nothing
                matrix = New ColorMatrix(New Single()() {New Single() {1, 0, 0, 0, 0}, New Single() {0, 1, 0, 0, 0}, New Single() {0, 0, 1, 0, 0}, New Single() {0, 0, 0, 0.15, 0}, New Single() {0, 0, 0, 0, 1}})
                attributes.SetColorMatrix(matrix)
                ' Drawing goes straight onto the control surface through CreateGraphics, so the
                ' control's next repaint removes it.
                Me.CreateGraphics.DrawImage(originalImage, rectBackground, 0, 0, rectBackground.Width, rectBackground.Height, GraphicsUnit.Pixel, attributes)
                If Not drawRect Then
                    Dim redi As Integer
                    Dim greeni As Integer
                    Dim bluei As Integer
                    ' Without the full-colour outline, the border uses the same 15 percent blend
                    ' computed by hand: a white background with red gives R 255, and G and B
                    ' 216.75, which round to 217.
                    redi = CInt(Me.BackColor.R * 0.85 + color.R * 0.15)
                    greeni = CInt(Me.BackColor.G * 0.85 + color.G * 0.15)
                    bluei = CInt(Me.BackColor.B * 0.85 + color.B * 0.15)
                    Me.CreateGraphics.DrawRectangle(New Pen(System.Drawing.Color.FromArgb(redi, greeni, bluei)), rectBackground)
                End If
            End If
            If drawRect Then
                Me.CreateGraphics.DrawRectangle(New Pen(color), rectBackground)
            End If
            Exit Sub
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Puts the caret at the start of zero-based line lineNr. Returns False for a line that does not
    ''' exist.
    ''' </summary>
    Public Function gotoLine(ByVal lineNr As Integer) As Boolean
        Dim carIndex As Integer
        Try
            carIndex = MyBase.Lines(lineNr).Position
            Me.selectText(carIndex, carIndex)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Scrolls back to the top by the current first visible line, then down by lineNr, making
    ''' lineNr the first visible line. Lines out of range are ignored.
    ''' </summary>
    Public Sub scrollToLine(ByVal lineNr As Integer)
        If lineNr >= 0 And lineNr < MyBase.Lines.Count Then
            MyBase.LineScroll(-MyBase.FirstVisibleLine, 0)
            MyBase.LineScroll(lineNr, 0)
        End If
    End Sub

    Public Sub ensureVisibleLine(ByVal lineNr As Integer)
        Dim firstIndexNr As Integer
        If lineNr < MyBase.FirstVisibleLine Or lineNr > (MyBase.FirstVisibleLine + MyBase.LinesOnScreen) Then
            firstIndexNr = CInt(lineNr - (MyBase.LinesOnScreen / 2))
            If firstIndexNr < 0 Then firstIndexNr = 0
            If firstIndexNr > (MyBase.Lines.Count - 1) Then firstIndexNr = MyBase.Lines.Count
            Me.scrollToLine(firstIndexNr)
        End If
    End Sub

End Class
End Namespace
