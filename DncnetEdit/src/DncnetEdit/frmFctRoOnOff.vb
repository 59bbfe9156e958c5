Namespace DncnetEdit
''' <summary>
''' Function "RO on/off": the lines starting with a code are put in comment (Off) or taken out of
''' comment again (On). The code and the comment string are kept as setup (Settings\RoCode,
''' Settings\RoComment).
''' </summary>
Public Class frmFctRoOnOff
    Inherits System.Windows.Forms.Form

    Friend WithEvents ROLabel1 As System.Windows.Forms.Label
    Friend WithEvents ROLabel2 As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents rbOn As System.Windows.Forms.RadioButton
    Friend WithEvents rbOff As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonSauveSetup As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        ROLabel1 = New Label With {.Tag = "ROLabel1", .Location = New Point(12, 15), .Size = New Size(150, 20)}
        ' The code starts from the last saved setting, empty by default. An empty code makes
        ' switchLines return the text unchanged.
        txtCode = New TextBox With {.Location = New Point(170, 12), .Size = New Size(150, 20), .Text = GetSetting(Application.ProductName, "Settings", "RoCode", "")}
        ROLabel2 = New Label With {.Tag = "ROLabel2", .Location = New Point(12, 41), .Size = New Size(150, 20)}
        ' The comment string defaults to ";".
        txtComment = New TextBox With {.Location = New Point(170, 38), .Size = New Size(150, 20), .Text = GetSetting(Application.ProductName, "Settings", "RoComment", ";")}
        rbOn = New RadioButton With {.Text = "ON", .Location = New Point(170, 66), .Size = New Size(70, 20)}
        ' OFF is preselected, so pressing OK without a choice puts matching lines into comment.
        rbOff = New RadioButton With {.Text = "OFF", .Location = New Point(250, 66), .Size = New Size(70, 20), .Checked = True}
        ButtonSauveSetup = New Button With {.Tag = "ButtonSauveSetup", .Location = New Point(12, 100), .Size = New Size(120, 23)}
        ' DialogResult on OK and Cancel makes ShowDialog close the form and return that result
        ' without click handlers.
        btnOk = New Button With {.Tag = "btnOk", .Text = "OK", .Location = New Point(164, 100), .Size = New Size(75, 23), .DialogResult = DialogResult.OK}
        btnCancel = New Button With {.Tag = "btnCancel", .Text = "Cancel", .Location = New Point(245, 100), .Size = New Size(75, 23), .DialogResult = DialogResult.Cancel}
        Controls.AddRange(New Control() {ROLabel1, txtCode, ROLabel2, txtComment, rbOn, rbOff, ButtonSauveSetup, btnOk, btnCancel})
        AcceptButton = btnOk
        CancelButton = btnCancel
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(332, 135)
        ' Resource key of the window title, used in Load.
        Tag = "FonctionROTittle"
    End Sub

    Private Sub frmFctRoOnOff_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        LoadResStringsLabels(Controls)
        LoadResStringsButtons(Controls)
        Me.Text = loadLanguageResString(CStr(Tag))
    End Sub

    ''' <summary>
    ''' Values are stored only by this button. Pressing OK uses the typed values for this run but
    ''' does not save them.
    ''' </summary>
    Private Sub ButtonSauveSetup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSauveSetup.Click
        SaveSetting(Application.ProductName, "Settings", "RoCode", txtCode.Text)
        SaveSetting(Application.ProductName, "Settings", "RoComment", txtComment.Text)
    End Sub

    ''' <summary>
    ''' Asks for the code and On/Off, then returns the text with the lines changed; Cancel or an
    ''' empty code returns the text as it is.
    ''' </summary>
    Public Function TrStr(ByVal text As String) As String
        ' Any result other than OK, including closing from the title bar, leaves the text
        ' unchanged.
        If Me.ShowDialog() <> DialogResult.OK Then Return text
        Return switchLines(text, txtCode.Text, txtComment.Text, rbOn.Checked)
    End Function

    ''' <summary>
    ''' Shared and free of UI, so it can run without showing the form.
    ''' </summary>
    Public Shared Function switchLines(ByVal text As String, ByVal code As String, ByVal comment As String, ByVal switchOn As Boolean) As String
        If code = "" Then Return text
        ' Lines are split on CRLF only. Text that uses bare LF separators is treated as a single
        ' line.
        Dim lines() As String = Split(text, vbCrLf)
        For i As Integer = 0 To UBound(lines)
            ' Leading whitespace is ignored when testing. A line that gets changed is rebuilt from
            ' this trimmed copy and loses its indentation, while untouched lines keep theirs.
            Dim l As String = lines(i).TrimStart()
            If switchOn Then
                ' ON needs the comment directly followed by the code, ignoring case. For example,
                ' with comment ";" and code "M8", ";M8 S1" becomes "M8 S1". With an empty comment,
                ' ON changes nothing.
                If comment <> "" AndAlso l.StartsWith(comment & code, StringComparison.OrdinalIgnoreCase) Then lines(i) = l.Substring(comment.Length)
            ElseIf l.StartsWith(code, StringComparison.OrdinalIgnoreCase) Then
                lines(i) = comment & l
            End If
        Next
        ' The lines are rejoined with CRLF, so the line count stays the same.
        Return Join(lines, vbCrLf)
    End Function
End Class
End Namespace
