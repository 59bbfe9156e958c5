Namespace DncnetEdit
''' <summary>
''' About box: product name, version and description; also opens the web update page of the
''' product (FrmMain.4.vb, when no local update server is found).
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Backing field for DefInstance, which holds one shared about box at a time.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmAbout
    Friend WithEvents labelAppTitle As System.Windows.Forms.Label
    Friend WithEvents labelAppVersion As System.Windows.Forms.Label
    Friend WithEvents labelAppDescription As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button

    Public Shared Property DefInstance() As frmAbout
        Get
            ' A closed form is disposed, so a fresh one is built here and DefInstance can be shown
            ' again after the user closes it. Setting Nothing also makes the next read build a new
            ' form.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New frmAbout()
            End If
            Return m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmAbout)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' Controls with a Tag get their text from language resources in Load. lblTitle and
        ' lblVersion have no Tag and are filled from the application instead.
        Me.labelAppTitle = New Label With {.Tag = "labelAppTitle", .Location = New Point(12, 12), .Size = New Size(110, 20)}
        Me.lblTitle = New Label With {.Location = New Point(130, 12), .Size = New Size(230, 20)}
        Me.labelAppVersion = New Label With {.Tag = "labelAppVersion", .Location = New Point(12, 36), .Size = New Size(110, 20)}
        Me.lblVersion = New Label With {.Location = New Point(130, 36), .Size = New Size(230, 20)}
        Me.labelAppDescription = New Label With {.Tag = "labelAppDescription", .Location = New Point(12, 62), .Size = New Size(348, 40)}
        Me.btnOk = New Button With {.Tag = "btnOk", .Text = "OK", .Location = New Point(285, 110), .Size = New Size(75, 23)}
        Me.Controls.AddRange(New Control() {labelAppTitle, lblTitle, labelAppVersion, lblVersion, labelAppDescription, btnOk})
        ' Enter clicks btnOk, which closes the box.
        Me.AcceptButton = btnOk
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(372, 145)
        ' The form's Tag is the resource key of its window title, read in Load.
        Me.Tag = "frmTitleAbout"
    End Sub

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Runs at Load rather than in the constructor so the texts follow the language that is
        ' current when the box is shown.
        LoadResStringsLabels(Controls)
        LoadResStringsButtons(Controls)
        Me.Text = loadLanguageResString(CStr(Tag))
        ' ProductName and ProductVersion come from the assembly attributes of the running
        ' application.
        lblTitle.Text = Application.ProductName
        lblVersion.Text = Application.ProductVersion
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the update page of the product in the default browser. Returns 1 when it was
    ''' opened (the caller then asks to quit before installing), 0 otherwise.
    ''' </summary>
    Public Shared Function updateIEproduct(ByVal product As String, ByVal version As String, ByVal language As String) As Long
        Try
            ' The product name is lowercased, and version and language are escaped before they go
            ' into the query string. Process.Start hands the address to the default handler.
            Process.Start("http://updates.example/update/" & LCase(product) & "/update.html?version=" & Uri.EscapeDataString(version) & "&language=" & Uri.EscapeDataString(language))
            Return 1
        Catch ex As Exception
            MsgBox(loadLanguageResString("msgUpdateProductNotFound") & vbCrLf & ex.Message)
            Return 0
        End Try
    End Function
End Class
End Namespace
