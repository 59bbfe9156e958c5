' Input box form: Enter in the text box acts as OK, and Cancel empties the text before closing, so
' a caller reading TextBox1 gets an empty string.
Namespace DncnetEdit
Public Class frmStringBox
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code" 

#End Region

    Public Sub loadResStrings()
        LoadResStringsLabels(Controls)
        LoadResStringsButtons(Controls)
        ' The form's Tag holds the resource key for its title.
        Me.Text = loadLanguageResString(CStr(Tag))
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            cmdOK_Click(Me, Nothing)
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        TextBox1.Text = ""
        Me.Close()
    End Sub

End Class
End Namespace
