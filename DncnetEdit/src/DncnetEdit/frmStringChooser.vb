' Lists strings for the user to pick from; any change of selection closes the form at once, and
' the list is resized to fill the client area.
Namespace DncnetEdit
Public Class frmStringChooser
    'this form shows a list of items to choose from
#Region "Windows Form Designer generated code" 

#End Region
    Public Sub clear()
        ListBox1.Items.Clear()
    End Sub
    Public Sub addStrings(ByVal astring As String)
        ListBox1.Items.Add(astring)
    End Sub
    Public Function getSelectedString() As String
        ' Needs a selected item, as it indexes by SelectedIndex.
        getSelectedString = CStr(ListBox1.Items.Item(ListBox1.SelectedIndex))
    End Function
    Public Sub setSelectedString(ByVal aString As String)
        Dim i As Integer
        For i = 0 To ListBox1.Items.Count - 1
            ' Setting SelectedIndex raises SelectedIndexChanged, whose handler closes the form;
            ' with duplicate strings the last match is the one selected.
            If ListBox1.Items.Item(i) = aString Then
                ListBox1.SelectedIndex = i
            End If
        Next
    End Sub
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Me.Close()
    End Sub
    Private Sub resizeListBox()
        On Error Resume Next
        ' The list is fitted to the client area whenever the form resizes or the list becomes
        ' visible.
        ListBox1.SetBounds(ClientRectangle.X, ClientRectangle.Y, ClientRectangle.Width, ClientRectangle.Height)
    End Sub
    Private Sub textControl_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListBox1.VisibleChanged
        resizeListBox()
    End Sub
    Private Sub frmStringChooser_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        resizeListBox()
    End Sub

End Class
End Namespace
