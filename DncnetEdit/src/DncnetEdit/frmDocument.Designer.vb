Namespace DncnetEdit
Partial Class frmDocument
#Region "Windows Form Designer generated code "
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
            If Not mainForm Is Nothing Then
                setFrmMain(Nothing)
            End If
            If Not FilePath Is Nothing Then
                FilePath = Nothing
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents SplitCtnr As System.Windows.Forms.SplitContainer
    Friend WithEvents tvTitles As System.Windows.Forms.TreeView
    Friend WithEvents cmsTitles As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuSaveSplittedFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSaveAllSplittedFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelSplittedFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents sBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Private WithEvents myTextControl As DncnetEdit.RichTextBoxDnc.RichTextBoxDnc
#End Region
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDocument))
        Me.SplitCtnr = New System.Windows.Forms.SplitContainer()
        Me.tvTitles = New System.Windows.Forms.TreeView()
        Me.cmsTitles = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSaveSplittedFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSaveAllSplittedFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelSplittedFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.sFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.sBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.myTextControl = New DncnetEdit.RichTextBoxDnc.RichTextBoxDnc()
        CType(Me.SplitCtnr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitCtnr.Panel1.SuspendLayout()
        Me.SplitCtnr.Panel2.SuspendLayout()
        Me.SplitCtnr.SuspendLayout()
        Me.cmsTitles.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitCtnr
        '
        Me.SplitCtnr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitCtnr.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitCtnr.Location = New System.Drawing.Point(0, 0)
        Me.SplitCtnr.Name = "SplitCtnr"
        '
        'SplitCtnr.Panel1
        '
        Me.SplitCtnr.Panel1.Controls.Add(Me.tvTitles)
        '
        'SplitCtnr.Panel2
        '
        Me.SplitCtnr.Panel2.AccessibleRole = System.Windows.Forms.AccessibleRole.PageTabList
        Me.SplitCtnr.Panel2.Controls.Add(Me.myTextControl)
        Me.SplitCtnr.Size = New System.Drawing.Size(312, 191)
        Me.SplitCtnr.SplitterDistance = 145
        Me.SplitCtnr.TabIndex = 1
        '
        'tvTitles
        '
        Me.tvTitles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvTitles.Location = New System.Drawing.Point(0, 0)
        Me.tvTitles.Name = "tvTitles"
        Me.tvTitles.Size = New System.Drawing.Size(145, 191)
        Me.tvTitles.TabIndex = 0
        Me.tvTitles.Visible = False
        '
        'cmsTitles
        '
        Me.cmsTitles.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsTitles.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSaveSplittedFile, Me.MnuSaveAllSplittedFilesToolStripMenuItem, Me.mnuDelSplittedFile})
        Me.cmsTitles.Name = "cmsTitles"
        Me.cmsTitles.Size = New System.Drawing.Size(201, 70)
        '
        'mnuSaveSplittedFile
        '
        Me.mnuSaveSplittedFile.Name = "mnuSaveSplittedFile"
        Me.mnuSaveSplittedFile.Size = New System.Drawing.Size(200, 22)
        Me.mnuSaveSplittedFile.Text = "mnuSaveSplittedFile"
        '
        'MnuSaveAllSplittedFilesToolStripMenuItem
        '
        Me.MnuSaveAllSplittedFilesToolStripMenuItem.Name = "MnuSaveAllSplittedFilesToolStripMenuItem"
        Me.MnuSaveAllSplittedFilesToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.MnuSaveAllSplittedFilesToolStripMenuItem.Text = "mnuSaveAllSplittedFiles"
        '
        'mnuDelSplittedFile
        '
        Me.mnuDelSplittedFile.Name = "mnuDelSplittedFile"
        Me.mnuDelSplittedFile.Size = New System.Drawing.Size(200, 22)
        Me.mnuDelSplittedFile.Text = "mnuDelSplittedFile"
        '
        'myTextControl
        '
        Me.myTextControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.myTextControl.Location = New System.Drawing.Point(0, 0)
        Me.myTextControl.Name = "myTextControl"
        Me.myTextControl.Size = New System.Drawing.Size(163, 191)
        Me.myTextControl.TabIndex = 0
        '
        'frmDocument
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(312, 191)
        Me.Controls.Add(Me.SplitCtnr)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmDocument"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "frmDocument"
        Me.SplitCtnr.Panel1.ResumeLayout(False)
        Me.SplitCtnr.Panel2.ResumeLayout(False)
        CType(Me.SplitCtnr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitCtnr.ResumeLayout(False)
        Me.cmsTitles.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
