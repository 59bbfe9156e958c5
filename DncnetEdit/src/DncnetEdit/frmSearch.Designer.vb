Namespace DncnetEdit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearch
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearch))
		Me.lblReplaceBy = New System.Windows.Forms.Label()
		Me.lblSearchWhat = New System.Windows.Forms.Label()
		Me.lblSelectedText = New System.Windows.Forms.Label()
		Me.lblForward = New System.Windows.Forms.Label()
		Me.lblWholeWordOnly = New System.Windows.Forms.Label()
		Me.lblMatchCase = New System.Windows.Forms.Label()
		Me.CheckBoxSelectedText = New System.Windows.Forms.CheckBox()
		Me.CheckBoxForward = New System.Windows.Forms.CheckBox()
		Me.CheckBoxWholeWordOnly = New System.Windows.Forms.CheckBox()
		Me.CheckBoxMatchCase = New System.Windows.Forms.CheckBox()
		Me.cmdFind = New System.Windows.Forms.Button()
		Me.TextBoxSearchWhat = New System.Windows.Forms.TextBox()
		Me.TextBoxReplaceBy = New System.Windows.Forms.TextBox()
		Me.cmdReplace = New System.Windows.Forms.Button()
		Me.cmdClose = New System.Windows.Forms.Button()
		Me.cmdReplaceAll = New System.Windows.Forms.Button()
		Me.cmdCount = New System.Windows.Forms.Button()
		Me.CheckBoxTransparent = New System.Windows.Forms.CheckBox()
		Me.labelTransparent = New System.Windows.Forms.Label()
		Me.labelLoop = New System.Windows.Forms.Label()
		Me.CheckBoxLoop = New System.Windows.Forms.CheckBox()
		Me.SuspendLayout()
		'
		'lblReplaceBy
		'
		Me.lblReplaceBy.BackColor = System.Drawing.SystemColors.Control
		Me.lblReplaceBy.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblReplaceBy.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblReplaceBy.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblReplaceBy.Location = New System.Drawing.Point(8, 32)
		Me.lblReplaceBy.Name = "lblReplaceBy"
		Me.lblReplaceBy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblReplaceBy.Size = New System.Drawing.Size(80, 20)
		Me.lblReplaceBy.TabIndex = 3
		Me.lblReplaceBy.Tag = "labelReplaceBy"
		Me.lblReplaceBy.Text = "ReplaceBy"
		Me.lblReplaceBy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblSearchWhat
		'
		Me.lblSearchWhat.BackColor = System.Drawing.SystemColors.Control
		Me.lblSearchWhat.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSearchWhat.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSearchWhat.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSearchWhat.Location = New System.Drawing.Point(8, 8)
		Me.lblSearchWhat.Name = "lblSearchWhat"
		Me.lblSearchWhat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSearchWhat.Size = New System.Drawing.Size(80, 20)
		Me.lblSearchWhat.TabIndex = 1
		Me.lblSearchWhat.Tag = "labelSearchWhat"
		Me.lblSearchWhat.Text = "SearchWhat"
		Me.lblSearchWhat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblSelectedText
		'
		Me.lblSelectedText.BackColor = System.Drawing.SystemColors.Control
		Me.lblSelectedText.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSelectedText.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSelectedText.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSelectedText.Location = New System.Drawing.Point(8, 128)
		Me.lblSelectedText.Name = "lblSelectedText"
		Me.lblSelectedText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSelectedText.Size = New System.Drawing.Size(208, 20)
		Me.lblSelectedText.TabIndex = 14
		Me.lblSelectedText.Tag = "labelSelectedText"
		Me.lblSelectedText.Text = "SelectedText"
		Me.lblSelectedText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblForward
		'
		Me.lblForward.BackColor = System.Drawing.SystemColors.Control
		Me.lblForward.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblForward.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblForward.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblForward.Location = New System.Drawing.Point(8, 104)
		Me.lblForward.Name = "lblForward"
		Me.lblForward.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblForward.Size = New System.Drawing.Size(208, 20)
		Me.lblForward.TabIndex = 12
		Me.lblForward.Tag = "labelForward"
		Me.lblForward.Text = "Forward"
		Me.lblForward.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblWholeWordOnly
		'
		Me.lblWholeWordOnly.BackColor = System.Drawing.SystemColors.Control
		Me.lblWholeWordOnly.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWholeWordOnly.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWholeWordOnly.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWholeWordOnly.Location = New System.Drawing.Point(8, 80)
		Me.lblWholeWordOnly.Name = "lblWholeWordOnly"
		Me.lblWholeWordOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWholeWordOnly.Size = New System.Drawing.Size(208, 20)
		Me.lblWholeWordOnly.TabIndex = 10
		Me.lblWholeWordOnly.Tag = "labelWholeWordOnly"
		Me.lblWholeWordOnly.Text = "WholeWordOnly"
		Me.lblWholeWordOnly.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lblMatchCase
		'
		Me.lblMatchCase.BackColor = System.Drawing.SystemColors.Control
		Me.lblMatchCase.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMatchCase.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMatchCase.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMatchCase.Location = New System.Drawing.Point(8, 56)
		Me.lblMatchCase.Name = "lblMatchCase"
		Me.lblMatchCase.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMatchCase.Size = New System.Drawing.Size(208, 20)
		Me.lblMatchCase.TabIndex = 8
		Me.lblMatchCase.Tag = "labelMatchCase"
		Me.lblMatchCase.Text = "MatchCase"
		Me.lblMatchCase.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'CheckBoxSelectedText
		'
		Me.CheckBoxSelectedText.Location = New System.Drawing.Point(224, 128)
		Me.CheckBoxSelectedText.Name = "CheckBoxSelectedText"
		Me.CheckBoxSelectedText.Size = New System.Drawing.Size(16, 16)
		Me.CheckBoxSelectedText.TabIndex = 15
		'
		'CheckBoxForward
		'
		Me.CheckBoxForward.Checked = True
		Me.CheckBoxForward.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckBoxForward.Location = New System.Drawing.Point(224, 104)
		Me.CheckBoxForward.Name = "CheckBoxForward"
		Me.CheckBoxForward.Size = New System.Drawing.Size(16, 16)
		Me.CheckBoxForward.TabIndex = 13
		'
		'CheckBoxWholeWordOnly
		'
		Me.CheckBoxWholeWordOnly.Location = New System.Drawing.Point(224, 80)
		Me.CheckBoxWholeWordOnly.Name = "CheckBoxWholeWordOnly"
		Me.CheckBoxWholeWordOnly.Size = New System.Drawing.Size(16, 16)
		Me.CheckBoxWholeWordOnly.TabIndex = 11
		'
		'CheckBoxMatchCase
		'
		Me.CheckBoxMatchCase.Location = New System.Drawing.Point(224, 56)
		Me.CheckBoxMatchCase.Name = "CheckBoxMatchCase"
		Me.CheckBoxMatchCase.Size = New System.Drawing.Size(16, 16)
		Me.CheckBoxMatchCase.TabIndex = 9
		'
		'cmdFind
		'
		Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFind.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFind.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdFind.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFind.Location = New System.Drawing.Point(248, 8)
		Me.cmdFind.Name = "cmdFind"
		Me.cmdFind.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFind.Size = New System.Drawing.Size(96, 20)
		Me.cmdFind.TabIndex = 5
		Me.cmdFind.Tag = "btnFind"
		Me.cmdFind.Text = "Find"
		Me.cmdFind.UseVisualStyleBackColor = False
		'
		'TextBoxSearchWhat
		'
		Me.TextBoxSearchWhat.Location = New System.Drawing.Point(96, 8)
		Me.TextBoxSearchWhat.Name = "TextBoxSearchWhat"
		Me.TextBoxSearchWhat.Size = New System.Drawing.Size(144, 20)
		Me.TextBoxSearchWhat.TabIndex = 2
		Me.TextBoxSearchWhat.Tag = "TextBoxSearchWhat"
		'
		'TextBoxReplaceBy
		'
		Me.TextBoxReplaceBy.Location = New System.Drawing.Point(96, 32)
		Me.TextBoxReplaceBy.Name = "TextBoxReplaceBy"
		Me.TextBoxReplaceBy.Size = New System.Drawing.Size(144, 20)
		Me.TextBoxReplaceBy.TabIndex = 4
		Me.TextBoxReplaceBy.Tag = "TextBoxReplaceBy"
		'
		'cmdReplace
		'
		Me.cmdReplace.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReplace.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdReplace.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdReplace.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReplace.Location = New System.Drawing.Point(248, 32)
		Me.cmdReplace.Name = "cmdReplace"
		Me.cmdReplace.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdReplace.Size = New System.Drawing.Size(96, 20)
		Me.cmdReplace.TabIndex = 6
		Me.cmdReplace.Tag = "btnReplace"
		Me.cmdReplace.Text = "Replace"
		Me.cmdReplace.UseVisualStyleBackColor = False
		'
		'cmdClose
		'
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdClose.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(248, 152)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(96, 20)
		Me.cmdClose.TabIndex = 16
		Me.cmdClose.Tag = "btnClose"
		Me.cmdClose.Text = "Close"
		Me.cmdClose.UseVisualStyleBackColor = False
		'
		'cmdReplaceAll
		'
		Me.cmdReplaceAll.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReplaceAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdReplaceAll.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdReplaceAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReplaceAll.Location = New System.Drawing.Point(248, 56)
		Me.cmdReplaceAll.Name = "cmdReplaceAll"
		Me.cmdReplaceAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdReplaceAll.Size = New System.Drawing.Size(96, 20)
		Me.cmdReplaceAll.TabIndex = 7
		Me.cmdReplaceAll.Tag = "btnReplaceAll"
		Me.cmdReplaceAll.Text = "ReplaceAll"
		Me.cmdReplaceAll.UseVisualStyleBackColor = False
		'
		'cmdCount
		'
		Me.cmdCount.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCount.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCount.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCount.Location = New System.Drawing.Point(248, 80)
		Me.cmdCount.Name = "cmdCount"
		Me.cmdCount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCount.Size = New System.Drawing.Size(96, 20)
		Me.cmdCount.TabIndex = 17
		Me.cmdCount.Tag = "btnCount"
		Me.cmdCount.Text = "Count"
		Me.cmdCount.UseVisualStyleBackColor = False
		'
		'CheckBoxTransparent
		'
		Me.CheckBoxTransparent.Location = New System.Drawing.Point(248, 104)
		Me.CheckBoxTransparent.Name = "CheckBoxTransparent"
		Me.CheckBoxTransparent.Size = New System.Drawing.Size(16, 16)
		Me.CheckBoxTransparent.TabIndex = 18
		'
		'labelTransparent
		'
		Me.labelTransparent.BackColor = System.Drawing.SystemColors.Control
		Me.labelTransparent.Cursor = System.Windows.Forms.Cursors.Default
		Me.labelTransparent.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.labelTransparent.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labelTransparent.Location = New System.Drawing.Point(262, 104)
		Me.labelTransparent.Name = "labelTransparent"
		Me.labelTransparent.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.labelTransparent.Size = New System.Drawing.Size(82, 20)
		Me.labelTransparent.TabIndex = 19
		Me.labelTransparent.Tag = "labelTransparent"
		Me.labelTransparent.Text = "Transparent"
		Me.labelTransparent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'labelLoop
		'
		Me.labelLoop.BackColor = System.Drawing.SystemColors.Control
		Me.labelLoop.Cursor = System.Windows.Forms.Cursors.Default
		Me.labelLoop.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.labelLoop.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labelLoop.Location = New System.Drawing.Point(8, 152)
		Me.labelLoop.Name = "labelLoop"
		Me.labelLoop.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.labelLoop.Size = New System.Drawing.Size(208, 20)
		Me.labelLoop.TabIndex = 20
		Me.labelLoop.Tag = "labelLoop"
		Me.labelLoop.Text = "Loop"
		Me.labelLoop.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'CheckBoxLoop
		'
		Me.CheckBoxLoop.Checked = True
		Me.CheckBoxLoop.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckBoxLoop.Location = New System.Drawing.Point(224, 152)
		Me.CheckBoxLoop.Name = "CheckBoxLoop"
		Me.CheckBoxLoop.Size = New System.Drawing.Size(16, 16)
		Me.CheckBoxLoop.TabIndex = 21
		'
		'frmSearch
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.cmdClose
		Me.ClientSize = New System.Drawing.Size(346, 174)
		Me.ControlBox = False
		Me.Controls.Add(Me.labelLoop)
		Me.Controls.Add(Me.CheckBoxLoop)
		Me.Controls.Add(Me.labelTransparent)
		Me.Controls.Add(Me.CheckBoxTransparent)
		Me.Controls.Add(Me.cmdCount)
		Me.Controls.Add(Me.lblSearchWhat)
		Me.Controls.Add(Me.TextBoxSearchWhat)
		Me.Controls.Add(Me.lblReplaceBy)
		Me.Controls.Add(Me.TextBoxReplaceBy)
		Me.Controls.Add(Me.cmdFind)
		Me.Controls.Add(Me.cmdReplace)
		Me.Controls.Add(Me.cmdReplaceAll)
		Me.Controls.Add(Me.lblMatchCase)
		Me.Controls.Add(Me.CheckBoxMatchCase)
		Me.Controls.Add(Me.lblWholeWordOnly)
		Me.Controls.Add(Me.CheckBoxWholeWordOnly)
		Me.Controls.Add(Me.lblForward)
		Me.Controls.Add(Me.CheckBoxForward)
		Me.Controls.Add(Me.lblSelectedText)
		Me.Controls.Add(Me.CheckBoxSelectedText)
		Me.Controls.Add(Me.cmdClose)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSearch"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Tag = "frmTitleSearch"
		Me.Text = "frmTitleSearch"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
			If Not theSearchableTextComponent Is Nothing Then
				theSearchableTextComponent = Nothing
			End If
			If Not stringSearcher Is Nothing Then
				stringSearcher = Nothing
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents TextBoxSearchWhat As System.Windows.Forms.TextBox
	Friend WithEvents TextBoxReplaceBy As System.Windows.Forms.TextBox
	Public WithEvents lblReplaceBy As System.Windows.Forms.Label
	Public WithEvents lblSearchWhat As System.Windows.Forms.Label
	Public WithEvents lblMatchCase As System.Windows.Forms.Label
	Friend WithEvents CheckBoxMatchCase As System.Windows.Forms.CheckBox
	Public WithEvents lblWholeWordOnly As System.Windows.Forms.Label
	Public WithEvents lblSelectedText As System.Windows.Forms.Label
	Public WithEvents lblForward As System.Windows.Forms.Label
	Public WithEvents cmdFind As System.Windows.Forms.Button
	Public WithEvents cmdReplace As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Friend WithEvents CheckBoxSelectedText As System.Windows.Forms.CheckBox
	Friend WithEvents CheckBoxForward As System.Windows.Forms.CheckBox
	Friend WithEvents CheckBoxWholeWordOnly As System.Windows.Forms.CheckBox
	Public WithEvents cmdCount As System.Windows.Forms.Button
	Friend WithEvents CheckBoxTransparent As System.Windows.Forms.CheckBox
	Public WithEvents labelTransparent As System.Windows.Forms.Label
	Public WithEvents labelLoop As System.Windows.Forms.Label
	Friend WithEvents CheckBoxLoop As System.Windows.Forms.CheckBox
	Public WithEvents cmdReplaceAll As System.Windows.Forms.Button
#End Region 
End Class
End Namespace
