Namespace DncnetEdit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGotoLine
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmGotoLine))
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.TextBoxLineNr = New System.Windows.Forms.TextBox
        Me.lblPossibleLines = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(0, 40)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(96, 23)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Tag = "btnOk"
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(96, 40)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(96, 23)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Tag = "btnCancel"
        Me.cmdCancel.Text = "Cancel"
        '
        'TextBoxLineNr
        '
        Me.TextBoxLineNr.Location = New System.Drawing.Point(0, 16)
        Me.TextBoxLineNr.Name = "TextBoxLineNr"
        Me.TextBoxLineNr.Size = New System.Drawing.Size(192, 20)
        Me.TextBoxLineNr.TabIndex = 1
        Me.TextBoxLineNr.Text = ""
        '
        'lblPossibleLines
        '
        Me.lblPossibleLines.Location = New System.Drawing.Point(0, 0)
        Me.lblPossibleLines.Name = "lblPossibleLines"
        Me.lblPossibleLines.Size = New System.Drawing.Size(192, 16)
        Me.lblPossibleLines.TabIndex = 15
        Me.lblPossibleLines.Tag = ""
        '
        'frmGotoLine
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(194, 63)
        Me.Controls.Add(Me.lblPossibleLines)
        Me.Controls.Add(Me.TextBoxLineNr)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGotoLine"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "frmTitleGotoLine"
        Me.Text = "frmTitleGotoLine"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextBoxLineNr As System.Windows.Forms.TextBox
    Friend WithEvents lblPossibleLines As System.Windows.Forms.Label
End Class
End Namespace
