' A dialog that asks the user for a line number to jump to. The caller must call
' setLineNrAndMaxLine with the zero-based current line and the line count before showing the form.
' On load, the one-based line is shown preselected, along with the range 1 to count. After the
' form closes, the caller reads hasClickedOk and getLineNr; getLineNr converts back to zero-based
' and returns -1 when the text cannot be parsed. While typing, TextChanged strips out everything
' except digits.
Namespace DncnetEdit
Public Class frmGotoLine
    Private maxline As Integer
    Private selectedLine As Integer
    ''' <summary>
    ''' Set only by the OK button or by Enter; it stays False on Cancel or when the window is
    ''' closed.
    ''' </summary>
    Private ok As Boolean




    Private Sub frmGotoLine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        loadAll()
    End Sub


    Private Sub loadAll()
        loadResStrings()


        TextBoxLineNr.Text = CStr(selectedLine)
        TextBoxLineNr.SelectionStart = 0
        ' Selects the whole number so that typing replaces it.
        TextBoxLineNr.SelectionLength = Len(TextBoxLineNr.Text)
        ' The range is only displayed; getLineNr does not clamp to it.
        lblPossibleLines.Text = "(1 - " & CStr(maxline) & ")"
    End Sub

   
    Public Sub loadResStrings()
        LoadResStringsLabels(Me.Controls)
        LoadResStringsButtons(Me.Controls)
        Me.Text = loadLanguageResString(CStr(Me.Tag))
    End Sub

   
    
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ok = True
        Me.Close()
    End Sub

   
   
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Empty text makes CInt throw, so getLineNr returns -1 after Cancel.
        TextBoxLineNr.Text = ""
        Me.Close()
    End Sub




    Public Sub setLineNrAndMaxLine(ByVal lineNr As Integer, ByVal lineCount As Integer)
        maxline = lineCount
        ' Shown to the user one-based, so lineNr 4 appears as 5.
        selectedLine = lineNr + 1
    End Sub

    Public Function getLineNr() As Integer
        Try
            ' For example, "12" gives 11, while empty or overflowing text like "99999999999" goes
            ' to the catch.
            getLineNr = CInt(TextBoxLineNr.Text) - 1
        Catch ex As Exception
            getLineNr = -1
        End Try
    End Function


    Public Function hasClickedOk() As Boolean
        hasClickedOk = ok
    End Function

   
    Private Sub TextBoxLineNr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxLineNr.KeyDown
        If e.KeyCode = Keys.Enter Then
            cmdOK_Click(Me, Nothing)
        End If
    End Sub

    Private Sub TextBoxLineNr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxLineNr.TextChanged
        Dim i As Integer
        Dim selStart As Integer
        Dim selLength As Integer

        selStart = TextBoxLineNr.SelectionStart
        selLength = TextBoxLineNr.SelectionLength

        Dim stringToCheck As String
        Dim result As String

        stringToCheck = TextBoxLineNr.Text
        result = ""
        ' Keeps only digit characters, so pasting "1a2.3" leaves "123".
        For i = 0 To Len(stringToCheck) - 1
            If Char.IsDigit(stringToCheck(i)) Then
                result = result & stringToCheck(i)
            End If
        Next
        ' Assigning Text raises TextChanged again, but that nested pass sees only digits and
        ' changes nothing.
        TextBoxLineNr.Text = result

        'removes these characters if pasted
        TextBoxLineNr.Text = ReplaceStringsInString(ReplaceStringsInString(TextBoxLineNr.Text, " ", ""), ".", "")

        ' Clamps the saved caret: typing "x" at the end of "12" saves position 3, which becomes 2.
        If (selStart > Len(TextBoxLineNr.Text)) Then
            selStart = Len(TextBoxLineNr.Text)
        End If
        If (selStart + selLength > Len(TextBoxLineNr.Text)) Then
            selLength = Len(TextBoxLineNr.Text) - selStart
        End If

        If (selStart <> -1) And (selLength <> -1) Then
            TextBoxLineNr.SelectionStart = selStart
            TextBoxLineNr.SelectionLength = selLength
        End If


    End Sub
End Class
End Namespace
