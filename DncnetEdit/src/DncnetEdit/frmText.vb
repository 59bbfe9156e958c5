' Form that wraps a single text box, with setText and getText to fill and read its contents.
Namespace DncnetEdit
Public Class frmText
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code" 

#End Region

    Public Sub setText(ByVal theText As String)
        TextBox1.Text = theText
    End Sub
    Public Function getText() As String
        getText = TextBox1.Text
    End Function
End Class
End Namespace
