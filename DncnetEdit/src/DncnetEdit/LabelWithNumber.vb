' Label that shows a number in front of its text; changing the number repaints it.
Namespace DncnetEdit
Public Class LabelWithNumber
    Inherits System.Windows.Forms.Label

    Private aNumber As Integer
    Public Overrides Property Text() As String
        Get
            ' Number 3 with stored text "Foo" reads back as "3 Foo"; the setter stores only the
            ' plain text.
            Return CStr(Number) & " " & MyBase.Text
        End Get
        Set(ByVal Value As String)
            MyBase.Text = Value
        End Set
    End Property
    Public Property Number() As Integer
        Get
            Return aNumber
        End Get
        Set(ByVal Value As Integer)
            aNumber = Value
            Invalidate()
        End Set
    End Property

End Class
End Namespace
