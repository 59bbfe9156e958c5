Namespace DncnetEdit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatistics
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblLines As System.Windows.Forms.Label
    Friend WithEvents lblCharsWithout As System.Windows.Forms.Label
    Friend WithEvents lblCharsWith As System.Windows.Forms.Label
    Friend WithEvents lblWords As System.Windows.Forms.Label
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label1 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStatistics))
        Me.lblLines = New System.Windows.Forms.Label
        Me.lblCharsWithout = New System.Windows.Forms.Label
        Me.lblCharsWith = New System.Windows.Forms.Label
        Me.lblWords = New System.Windows.Forms.Label
        Me.label7 = New System.Windows.Forms.Label
        Me.label5 = New System.Windows.Forms.Label
        Me.label4 = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblLines
        '
        Me.lblLines.Location = New System.Drawing.Point(176, 104)
        Me.lblLines.Name = "lblLines"
        Me.lblLines.Size = New System.Drawing.Size(32, 16)
        Me.lblLines.TabIndex = 25
        '
        'lblCharsWithout
        '
        Me.lblCharsWithout.Location = New System.Drawing.Point(176, 56)
        Me.lblCharsWithout.Name = "lblCharsWithout"
        Me.lblCharsWithout.Size = New System.Drawing.Size(32, 16)
        Me.lblCharsWithout.TabIndex = 23
        '
        'lblCharsWith
        '
        Me.lblCharsWith.Location = New System.Drawing.Point(176, 80)
        Me.lblCharsWith.Name = "lblCharsWith"
        Me.lblCharsWith.Size = New System.Drawing.Size(32, 16)
        Me.lblCharsWith.TabIndex = 22
        '
        'lblWords
        '
        Me.lblWords.Location = New System.Drawing.Point(176, 32)
        Me.lblWords.Name = "lblWords"
        Me.lblWords.Size = New System.Drawing.Size(32, 16)
        Me.lblWords.TabIndex = 21
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(16, 104)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(100, 16)
        Me.label7.TabIndex = 19
        Me.label7.Text = "Lines:"
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(16, 80)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(136, 16)
        Me.label5.TabIndex = 17
        Me.label5.Text = "Characters (with spaces):"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(16, 56)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(152, 16)
        Me.label4.TabIndex = 16
        Me.label4.Text = "Characters (without spaces):"
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(16, 32)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(48, 16)
        Me.label3.TabIndex = 15
        Me.label3.Text = "Words:"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(8, 8)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(48, 16)
        Me.label1.TabIndex = 13
        Me.label1.Text = "Statistics:"
        '
        'frmStatistics
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(216, 134)
        Me.Controls.Add(Me.lblLines)
        Me.Controls.Add(Me.lblCharsWithout)
        Me.Controls.Add(Me.lblCharsWith)
        Me.Controls.Add(Me.lblWords)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStatistics"
        Me.Text = "Statistics"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
