' Shows the properties of the file behind an open document: its name, folder, timestamps, size,
' attribute flags, and whether edits are unsaved. Assigning theDocument runs CheckAttribute, which
' reads the file through FileInfo and fills the labels and checkboxes. If the path does not exist
' on disk yet, only the path and a not-saved remark are shown. Localized captions load when the
' form loads, and the statistics button opens a modal dialog on the document's text control.
Option Strict Off
Option Explicit On

Imports System.IO


Namespace DncnetEdit
Friend Class frmFileProperties
	Inherits System.Windows.Forms.Form
	Private Shared m_vb6FormDefInstance As frmFileProperties
	Private Shared m_InitializingDefInstance As Boolean
	Private theFrmDocument As frmDocument

    ''' <summary>
    ''' Creates the shared form lazily and builds a new one once the previous instance is disposed,
    ''' for example after it was closed. m_InitializingDefInstance is True only while that
    ''' constructor runs.
    ''' </summary>
    Public Shared Property DefInstance() As frmFileProperties
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmFileProperties()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal value As frmFileProperties)
            m_vb6FormDefInstance = value
        End Set
    End Property

    Public Property theDocument() As frmDocument
        Get
            Return Me.theFrmDocument
        End Get
        Set(ByVal value As frmDocument)
            Me.theFrmDocument = value
            ' The displayed values are recomputed every time a document is assigned.
            CheckAttribute()
        End Set
    End Property

    Private Sub CheckAttribute()
        ' Any failing statement, such as a timestamp read on an inaccessible file, is skipped and
        ' its label keeps its previous text.
        On Error Resume Next

        If Me.theDocument Is Nothing Then
            Exit Sub
        End If

        If System.IO.File.Exists(Me.theDocument.getPath()) = False Then

            LabelName.Text = Me.theDocument.getPath
            LabelRemark.Text = mMain.loadLanguageResString("labelFileNotSaved")
            Exit Sub
        End If
        Dim fileInfo As FileInfo = New FileInfo(Me.theDocument.getPath)

        'retrive file name
        LabelName.Text = fileInfo.Name

        'retrive file directory
        LabelLocation.Text = fileInfo.Directory.FullName

        'retrive creation time
        LabelCreation.Text = fileInfo.CreationTime

        'retrive lastmodified
        LabelLastModified.Text = fileInfo.LastWriteTime

        'retrive lastaccess
        LabelLastAccess.Text = fileInfo.LastAccessTime

        ' this function check the file size
        Dim sizeUnit As String = "B" ' get the unit from bytes,kb,mb
        Dim sizeUnitValue As Double = fileInfo.Length ' get the unit value
        Dim sizeLeft As Integer

        ' The tests are strictly greater, so exactly 1024 bytes stays "1024 B". For 1536000 bytes:
        ' 1500 KB, then 1.46484375 MB.
        If sizeUnitValue > 1024 Then
            ' convert to KB
            sizeUnitValue = sizeUnitValue / 1024
            sizeUnit = "KB"
        End If

        If sizeUnitValue > 1024 Then
            ' convert to MB
            sizeUnitValue = sizeUnitValue / 1024
            sizeUnit = "MB"
        End If

        ' set the size into standard format
        Dim computedSize As String
        sizeLeft = Int(sizeUnitValue)
        If sizeLeft > sizeUnitValue Then
            sizeLeft = sizeLeft - 1
        End If
        computedSize = CStr(sizeLeft)

        ' The hundredths are truncated, not rounded: 0.46484375 * 100 gives 46, so the size reads
        ' "1.46 MB".
        sizeUnitValue = sizeUnitValue - sizeLeft
        sizeUnitValue = sizeUnitValue * 100
        sizeLeft = Int(sizeUnitValue)
        ' A zero fraction omits the decimals, so 2048 bytes shows "2 KB".
        If sizeLeft Then
            computedSize = computedSize & "." & CStr(sizeLeft).PadLeft(2, "0"c)
        End If

        LabelSize.Text = computedSize & " " & sizeUnit

        sizeUnit = Nothing
        sizeUnitValue = 0
        computedSize = Nothing
        sizeLeft = 0


        'retrive the attribute

        If (fileInfo.Attributes And FileAttributes.ReadOnly) Then
            CheckBoxReadOnly.Checked = True
        Else
            CheckBoxReadOnly.Checked = False
        End If

        If (fileInfo.Attributes And FileAttributes.Hidden) Then
            CheckBoxHidden.Checked = True
        Else
            CheckBoxHidden.Checked = False
        End If
        If (fileInfo.Attributes And FileAttributes.System) Then
            CheckBoxSystem.Checked = True
        Else
            CheckBoxSystem.Checked = False
        End If

        If (fileInfo.Attributes And FileAttributes.Archive) Then
            CheckBoxArchive.Checked = True
        Else
            CheckBoxArchive.Checked = False
        End If

        ' A file that exists on disk can still differ from the editor's unsaved text.
        If Me.theDocument.hasChanged() Then
            Me.LabelRemark.Text = mMain.loadLanguageResString("labelFileNotSaved")
        Else
            Me.LabelRemark.Text = ""
        End If

        fileInfo = Nothing

    End Sub

    Private Sub frmFileProperties_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        loadResStrings()
    End Sub

    Public Sub loadResStrings()
        LoadResStringsLabels(Me.Controls)

        LoadResStringsButtons(Me.Controls)

        'Load the titles
        Me.Text = loadLanguageResString(Me.Tag)
    End Sub


    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        Close()
    End Sub

    Private Sub cmdstatistics_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdstatistics.Click
        Dim statForm As New frmStatistics
        ' Uses the document assigned through theDocument.
        statForm.Init(Me.theDocument.textControl)
        statForm.ShowDialog()
    End Sub
End Class
End Namespace
