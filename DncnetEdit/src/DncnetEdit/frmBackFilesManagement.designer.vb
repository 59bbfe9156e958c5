Imports VB = Microsoft.VisualBasic
Namespace DncnetEdit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmBackFilesManagement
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

	Friend WithEvents ListView1 As System.Windows.Forms.ListView
	Friend WithEvents btnDeleteSelectedBakFile As System.Windows.Forms.Button
	Friend WithEvents btnDeleteAllBakFiles As System.Windows.Forms.Button
	Friend WithEvents btnRestoreSelectedBakFile As System.Windows.Forms.Button
	Friend WithEvents textControl As DncnetEdit.RichTextBoxDnc.RichTextBoxDnc
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.btnDeleteSelectedBakFile = New System.Windows.Forms.Button
        Me.btnDeleteAllBakFiles = New System.Windows.Forms.Button
        Me.btnRestoreSelectedBakFile = New System.Windows.Forms.Button
        Me.textControl = New DncnetEdit.RichTextBoxDnc.RichTextBoxDnc
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(456, 136)
        Me.ListView1.TabIndex = 2
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'btnDeleteSelectedBakFile
        '
        Me.btnDeleteSelectedBakFile.Enabled = False
        Me.btnDeleteSelectedBakFile.Location = New System.Drawing.Point(0, 136)
        Me.btnDeleteSelectedBakFile.Name = "btnDeleteSelectedBakFile"
        Me.btnDeleteSelectedBakFile.Size = New System.Drawing.Size(152, 24)
        Me.btnDeleteSelectedBakFile.TabIndex = 3
        Me.btnDeleteSelectedBakFile.Tag = "btnDeleteSelectedBakFile"
        Me.btnDeleteSelectedBakFile.Text = "btnDeleteSelectedBakFile"
        '
        'btnDeleteAllBakFiles
        '
        Me.btnDeleteAllBakFiles.Enabled = False
        Me.btnDeleteAllBakFiles.Location = New System.Drawing.Point(152, 136)
        Me.btnDeleteAllBakFiles.Name = "btnDeleteAllBakFiles"
        Me.btnDeleteAllBakFiles.Size = New System.Drawing.Size(152, 24)
        Me.btnDeleteAllBakFiles.TabIndex = 4
        Me.btnDeleteAllBakFiles.Tag = "btnDeleteAllBakFiles"
        Me.btnDeleteAllBakFiles.Text = "btnDeleteAllBakFiles"
        '
        'btnRestoreSelectedBakFile
        '
        Me.btnRestoreSelectedBakFile.Enabled = False
        Me.btnRestoreSelectedBakFile.Location = New System.Drawing.Point(304, 136)
        Me.btnRestoreSelectedBakFile.Name = "btnRestoreSelectedBakFile"
        Me.btnRestoreSelectedBakFile.Size = New System.Drawing.Size(152, 24)
        Me.btnRestoreSelectedBakFile.TabIndex = 5
        Me.btnRestoreSelectedBakFile.Tag = "btnRestoreSelectedBakFile"
        Me.btnRestoreSelectedBakFile.Text = "btnRestoreSelectedBakFile"
        '
        'textControl
        '
        Me.textControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.textControl.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.textControl.Location = New System.Drawing.Point(0, 160)
        Me.textControl.Name = "textControl"
        Me.textControl.Size = New System.Drawing.Size(456, 168)
        Me.textControl.TabIndex = 6
        '
        'frmBackFilesManagement
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(456, 328)
        Me.Controls.Add(Me.textControl)
        Me.Controls.Add(Me.btnRestoreSelectedBakFile)
        Me.Controls.Add(Me.btnDeleteAllBakFiles)
        Me.Controls.Add(Me.btnDeleteSelectedBakFile)
        Me.Controls.Add(Me.ListView1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmBackFilesManagement"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmBackFilesManagement"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
