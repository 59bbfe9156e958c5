Namespace DncnetEdit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRenumber
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            Me.RenumberParam = Nothing
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageParam As System.Windows.Forms.TabPage
    Friend WithEvents TabPageResult As System.Windows.Forms.TabPage

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRenumber))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageParam = New System.Windows.Forms.TabPage()
        Me.TextBoxBeginsOfNotRenumberedLines = New System.Windows.Forms.TextBox()
        Me.lblBeginsOfNotRenumberedLines = New System.Windows.Forms.Label()
        Me.cmdTemplateFolder = New System.Windows.Forms.Button()
        Me.lblRenumberTemplates = New System.Windows.Forms.Label()
        Me.ListBoxTemplates = New System.Windows.Forms.ListBox()
        Me.lblDDoCommentEmptyLines = New System.Windows.Forms.Label()
        Me.CheckBoxDoCommentEmptyLines = New System.Windows.Forms.CheckBox()
        Me.lblDoNumberEmptyLines = New System.Windows.Forms.Label()
        Me.CheckBoxDoNumberEmptyLines = New System.Windows.Forms.CheckBox()
        Me.TextBoxRestartNumber = New System.Windows.Forms.TextBox()
        Me.TextBoxMaxNumber = New System.Windows.Forms.TextBox()
        Me.TextBoxNumberIncrement = New System.Windows.Forms.TextBox()
        Me.TextBoxBeginNumber = New System.Windows.Forms.TextBox()
        Me.TextBoxCommentString = New System.Windows.Forms.TextBox()
        Me.TextBoxOldBeginNumberString = New System.Windows.Forms.TextBox()
        Me.TextBoxBeginNumberString = New System.Windows.Forms.TextBox()
        Me.TextBoxMinNumberOfCharForNumber = New System.Windows.Forms.TextBox()
        Me.TextBoxFirstProgramLineNr = New System.Windows.Forms.TextBox()
        Me.TextBoxFirstProgramLineContainsString = New System.Windows.Forms.TextBox()
        Me.lblRestartNumber = New System.Windows.Forms.Label()
        Me.lblMaxNumber = New System.Windows.Forms.Label()
        Me.lblNumberIncrement = New System.Windows.Forms.Label()
        Me.lblBeginNumber = New System.Windows.Forms.Label()
        Me.lblOldBeginNumberString = New System.Windows.Forms.Label()
        Me.lblBeginNumberString = New System.Windows.Forms.Label()
        Me.lblMinNumberOfCharForNumber = New System.Windows.Forms.Label()
        Me.lblFirstProgramLineNr = New System.Windows.Forms.Label()
        Me.lblFirstProgramLineContainsString = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.TabPageResult = New System.Windows.Forms.TabPage()
        Me.cmdCancelKeepIt = New System.Windows.Forms.Button()
        Me.cmdOkKeepIt = New System.Windows.Forms.Button()
        Me.textControl = New DncnetEdit.RichTextBoxDnc.RichTextBoxDnc()
        Me.TabControl1.SuspendLayout()
        Me.TabPageParam.SuspendLayout()
        Me.TabPageResult.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPageParam)
        Me.TabControl1.Controls.Add(Me.TabPageResult)
        Me.TabControl1.Location = New System.Drawing.Point(-4, -22)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(714, 392)
        Me.TabControl1.TabIndex = 0
        '
        'TabPageParam
        '
        Me.TabPageParam.Controls.Add(Me.TextBoxBeginsOfNotRenumberedLines)
        Me.TabPageParam.Controls.Add(Me.lblBeginsOfNotRenumberedLines)
        Me.TabPageParam.Controls.Add(Me.cmdTemplateFolder)
        Me.TabPageParam.Controls.Add(Me.lblRenumberTemplates)
        Me.TabPageParam.Controls.Add(Me.ListBoxTemplates)
        Me.TabPageParam.Controls.Add(Me.lblDDoCommentEmptyLines)
        Me.TabPageParam.Controls.Add(Me.CheckBoxDoCommentEmptyLines)
        Me.TabPageParam.Controls.Add(Me.lblDoNumberEmptyLines)
        Me.TabPageParam.Controls.Add(Me.CheckBoxDoNumberEmptyLines)
        Me.TabPageParam.Controls.Add(Me.TextBoxRestartNumber)
        Me.TabPageParam.Controls.Add(Me.TextBoxMaxNumber)
        Me.TabPageParam.Controls.Add(Me.TextBoxNumberIncrement)
        Me.TabPageParam.Controls.Add(Me.TextBoxBeginNumber)
        Me.TabPageParam.Controls.Add(Me.TextBoxCommentString)
        Me.TabPageParam.Controls.Add(Me.TextBoxOldBeginNumberString)
        Me.TabPageParam.Controls.Add(Me.TextBoxBeginNumberString)
        Me.TabPageParam.Controls.Add(Me.TextBoxMinNumberOfCharForNumber)
        Me.TabPageParam.Controls.Add(Me.TextBoxFirstProgramLineNr)
        Me.TabPageParam.Controls.Add(Me.TextBoxFirstProgramLineContainsString)
        Me.TabPageParam.Controls.Add(Me.lblRestartNumber)
        Me.TabPageParam.Controls.Add(Me.lblMaxNumber)
        Me.TabPageParam.Controls.Add(Me.lblNumberIncrement)
        Me.TabPageParam.Controls.Add(Me.lblBeginNumber)
        Me.TabPageParam.Controls.Add(Me.lblOldBeginNumberString)
        Me.TabPageParam.Controls.Add(Me.lblBeginNumberString)
        Me.TabPageParam.Controls.Add(Me.lblMinNumberOfCharForNumber)
        Me.TabPageParam.Controls.Add(Me.lblFirstProgramLineNr)
        Me.TabPageParam.Controls.Add(Me.lblFirstProgramLineContainsString)
        Me.TabPageParam.Controls.Add(Me.cmdCancel)
        Me.TabPageParam.Controls.Add(Me.cmdOK)
        Me.TabPageParam.Location = New System.Drawing.Point(4, 22)
        Me.TabPageParam.Name = "TabPageParam"
        Me.TabPageParam.Size = New System.Drawing.Size(706, 366)
        Me.TabPageParam.TabIndex = 0
        Me.TabPageParam.Text = "TabPageParam"
        '
        'TextBoxBeginsOfNotRenumberedLines
        '
        Me.TextBoxBeginsOfNotRenumberedLines.Location = New System.Drawing.Point(449, 120)
        Me.TextBoxBeginsOfNotRenumberedLines.Name = "TextBoxBeginsOfNotRenumberedLines"
        Me.TextBoxBeginsOfNotRenumberedLines.Size = New System.Drawing.Size(135, 20)
        Me.TextBoxBeginsOfNotRenumberedLines.TabIndex = 7
        '
        'lblBeginsOfNotRenumberedLines
        '
        Me.lblBeginsOfNotRenumberedLines.Location = New System.Drawing.Point(184, 121)
        Me.lblBeginsOfNotRenumberedLines.Name = "lblBeginsOfNotRenumberedLines"
        Me.lblBeginsOfNotRenumberedLines.Size = New System.Drawing.Size(263, 16)
        Me.lblBeginsOfNotRenumberedLines.TabIndex = 66
        Me.lblBeginsOfNotRenumberedLines.Tag = "labelBeginsOfNotRenumberedLines"
        Me.lblBeginsOfNotRenumberedLines.Text = "lblBeginsOfNotRenumberedLines"
        Me.lblBeginsOfNotRenumberedLines.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmdTemplateFolder
        '
        Me.cmdTemplateFolder.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTemplateFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTemplateFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTemplateFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTemplateFolder.Location = New System.Drawing.Point(0, 286)
        Me.cmdTemplateFolder.Name = "cmdTemplateFolder"
        Me.cmdTemplateFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTemplateFolder.Size = New System.Drawing.Size(584, 23)
        Me.cmdTemplateFolder.TabIndex = 17
        Me.cmdTemplateFolder.Tag = "btnRenumTemplateFolder"
        Me.cmdTemplateFolder.Text = "btnRenumTemplateFolder"
        Me.cmdTemplateFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdTemplateFolder.UseVisualStyleBackColor = False
        '
        'lblRenumberTemplates
        '
        Me.lblRenumberTemplates.Location = New System.Drawing.Point(0, 1)
        Me.lblRenumberTemplates.Name = "lblRenumberTemplates"
        Me.lblRenumberTemplates.Size = New System.Drawing.Size(184, 16)
        Me.lblRenumberTemplates.TabIndex = 64
        Me.lblRenumberTemplates.Tag = "lblRenumberTemplates"
        Me.lblRenumberTemplates.Text = "lblRenumberTemplates"
        Me.lblRenumberTemplates.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ListBoxTemplates
        '
        Me.ListBoxTemplates.IntegralHeight = False
        Me.ListBoxTemplates.Location = New System.Drawing.Point(0, 24)
        Me.ListBoxTemplates.Name = "ListBoxTemplates"
        Me.ListBoxTemplates.Size = New System.Drawing.Size(184, 262)
        Me.ListBoxTemplates.TabIndex = 1
        '
        'lblDDoCommentEmptyLines
        '
        Me.lblDDoCommentEmptyLines.Location = New System.Drawing.Point(184, 265)
        Me.lblDDoCommentEmptyLines.Name = "lblDDoCommentEmptyLines"
        Me.lblDDoCommentEmptyLines.Size = New System.Drawing.Size(263, 16)
        Me.lblDDoCommentEmptyLines.TabIndex = 60
        Me.lblDDoCommentEmptyLines.Tag = "labelDoCommentEmptyLines"
        Me.lblDDoCommentEmptyLines.Text = "lblDoCommentEmptyLines"
        Me.lblDDoCommentEmptyLines.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CheckBoxDoCommentEmptyLines
        '
        Me.CheckBoxDoCommentEmptyLines.Location = New System.Drawing.Point(449, 266)
        Me.CheckBoxDoCommentEmptyLines.Name = "CheckBoxDoCommentEmptyLines"
        Me.CheckBoxDoCommentEmptyLines.Size = New System.Drawing.Size(16, 16)
        Me.CheckBoxDoCommentEmptyLines.TabIndex = 13
        '
        'lblDoNumberEmptyLines
        '
        Me.lblDoNumberEmptyLines.Location = New System.Drawing.Point(184, 241)
        Me.lblDoNumberEmptyLines.Name = "lblDoNumberEmptyLines"
        Me.lblDoNumberEmptyLines.Size = New System.Drawing.Size(263, 16)
        Me.lblDoNumberEmptyLines.TabIndex = 58
        Me.lblDoNumberEmptyLines.Tag = "labelDoNumberEmptyLines"
        Me.lblDoNumberEmptyLines.Text = "lblDoNumberEmptyLines"
        Me.lblDoNumberEmptyLines.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CheckBoxDoNumberEmptyLines
        '
        Me.CheckBoxDoNumberEmptyLines.Location = New System.Drawing.Point(449, 242)
        Me.CheckBoxDoNumberEmptyLines.Name = "CheckBoxDoNumberEmptyLines"
        Me.CheckBoxDoNumberEmptyLines.Size = New System.Drawing.Size(16, 16)
        Me.CheckBoxDoNumberEmptyLines.TabIndex = 12
        '
        'TextBoxRestartNumber
        '
        Me.TextBoxRestartNumber.Location = New System.Drawing.Point(449, 216)
        Me.TextBoxRestartNumber.Name = "TextBoxRestartNumber"
        Me.TextBoxRestartNumber.Size = New System.Drawing.Size(135, 20)
        Me.TextBoxRestartNumber.TabIndex = 11
        '
        'TextBoxMaxNumber
        '
        Me.TextBoxMaxNumber.Location = New System.Drawing.Point(449, 192)
        Me.TextBoxMaxNumber.Name = "TextBoxMaxNumber"
        Me.TextBoxMaxNumber.Size = New System.Drawing.Size(135, 20)
        Me.TextBoxMaxNumber.TabIndex = 10
        '
        'TextBoxNumberIncrement
        '
        Me.TextBoxNumberIncrement.Location = New System.Drawing.Point(449, 168)
        Me.TextBoxNumberIncrement.Name = "TextBoxNumberIncrement"
        Me.TextBoxNumberIncrement.Size = New System.Drawing.Size(135, 20)
        Me.TextBoxNumberIncrement.TabIndex = 9
        '
        'TextBoxBeginNumber
        '
        Me.TextBoxBeginNumber.Location = New System.Drawing.Point(449, 144)
        Me.TextBoxBeginNumber.Name = "TextBoxBeginNumber"
        Me.TextBoxBeginNumber.Size = New System.Drawing.Size(135, 20)
        Me.TextBoxBeginNumber.TabIndex = 8
        '
        'TextBoxCommentString
        '
        Me.TextBoxCommentString.Location = New System.Drawing.Point(465, 264)
        Me.TextBoxCommentString.Name = "TextBoxCommentString"
        Me.TextBoxCommentString.Size = New System.Drawing.Size(35, 20)
        Me.TextBoxCommentString.TabIndex = 14
        '
        'TextBoxOldBeginNumberString
        '
        Me.TextBoxOldBeginNumberString.Location = New System.Drawing.Point(449, 96)
        Me.TextBoxOldBeginNumberString.Name = "TextBoxOldBeginNumberString"
        Me.TextBoxOldBeginNumberString.Size = New System.Drawing.Size(135, 20)
        Me.TextBoxOldBeginNumberString.TabIndex = 6
        '
        'TextBoxBeginNumberString
        '
        Me.TextBoxBeginNumberString.Location = New System.Drawing.Point(449, 72)
        Me.TextBoxBeginNumberString.Name = "TextBoxBeginNumberString"
        Me.TextBoxBeginNumberString.Size = New System.Drawing.Size(135, 20)
        Me.TextBoxBeginNumberString.TabIndex = 5
        '
        'TextBoxMinNumberOfCharForNumber
        '
        Me.TextBoxMinNumberOfCharForNumber.Location = New System.Drawing.Point(449, 48)
        Me.TextBoxMinNumberOfCharForNumber.Name = "TextBoxMinNumberOfCharForNumber"
        Me.TextBoxMinNumberOfCharForNumber.Size = New System.Drawing.Size(135, 20)
        Me.TextBoxMinNumberOfCharForNumber.TabIndex = 4
        '
        'TextBoxFirstProgramLineNr
        '
        Me.TextBoxFirstProgramLineNr.Location = New System.Drawing.Point(449, 24)
        Me.TextBoxFirstProgramLineNr.Name = "TextBoxFirstProgramLineNr"
        Me.TextBoxFirstProgramLineNr.Size = New System.Drawing.Size(135, 20)
        Me.TextBoxFirstProgramLineNr.TabIndex = 3
        '
        'TextBoxFirstProgramLineContainsString
        '
        Me.TextBoxFirstProgramLineContainsString.Location = New System.Drawing.Point(449, 0)
        Me.TextBoxFirstProgramLineContainsString.Name = "TextBoxFirstProgramLineContainsString"
        Me.TextBoxFirstProgramLineContainsString.Size = New System.Drawing.Size(135, 20)
        Me.TextBoxFirstProgramLineContainsString.TabIndex = 2
        '
        'lblRestartNumber
        '
        Me.lblRestartNumber.Location = New System.Drawing.Point(184, 217)
        Me.lblRestartNumber.Name = "lblRestartNumber"
        Me.lblRestartNumber.Size = New System.Drawing.Size(263, 16)
        Me.lblRestartNumber.TabIndex = 55
        Me.lblRestartNumber.Tag = "labelRestartNumber"
        Me.lblRestartNumber.Text = "lblRestartNumber"
        Me.lblRestartNumber.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblMaxNumber
        '
        Me.lblMaxNumber.Location = New System.Drawing.Point(184, 193)
        Me.lblMaxNumber.Name = "lblMaxNumber"
        Me.lblMaxNumber.Size = New System.Drawing.Size(263, 16)
        Me.lblMaxNumber.TabIndex = 53
        Me.lblMaxNumber.Tag = "labelMaxNumber"
        Me.lblMaxNumber.Text = "lblMaxNumber"
        Me.lblMaxNumber.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblNumberIncrement
        '
        Me.lblNumberIncrement.Location = New System.Drawing.Point(184, 169)
        Me.lblNumberIncrement.Name = "lblNumberIncrement"
        Me.lblNumberIncrement.Size = New System.Drawing.Size(263, 16)
        Me.lblNumberIncrement.TabIndex = 51
        Me.lblNumberIncrement.Tag = "labelNumberIncrement"
        Me.lblNumberIncrement.Text = "lblNumberIncrement"
        Me.lblNumberIncrement.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblBeginNumber
        '
        Me.lblBeginNumber.Location = New System.Drawing.Point(184, 145)
        Me.lblBeginNumber.Name = "lblBeginNumber"
        Me.lblBeginNumber.Size = New System.Drawing.Size(263, 16)
        Me.lblBeginNumber.TabIndex = 49
        Me.lblBeginNumber.Tag = "labelBeginNumber"
        Me.lblBeginNumber.Text = "lblBeginNumber"
        Me.lblBeginNumber.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblOldBeginNumberString
        '
        Me.lblOldBeginNumberString.Location = New System.Drawing.Point(184, 97)
        Me.lblOldBeginNumberString.Name = "lblOldBeginNumberString"
        Me.lblOldBeginNumberString.Size = New System.Drawing.Size(263, 16)
        Me.lblOldBeginNumberString.TabIndex = 45
        Me.lblOldBeginNumberString.Tag = "labelOldBeginNumberString"
        Me.lblOldBeginNumberString.Text = "lblOldBeginNumberString"
        Me.lblOldBeginNumberString.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblBeginNumberString
        '
        Me.lblBeginNumberString.Location = New System.Drawing.Point(184, 73)
        Me.lblBeginNumberString.Name = "lblBeginNumberString"
        Me.lblBeginNumberString.Size = New System.Drawing.Size(263, 16)
        Me.lblBeginNumberString.TabIndex = 43
        Me.lblBeginNumberString.Tag = "labelBeginNumberString"
        Me.lblBeginNumberString.Text = "lblBeginNumberString"
        Me.lblBeginNumberString.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblMinNumberOfCharForNumber
        '
        Me.lblMinNumberOfCharForNumber.Location = New System.Drawing.Point(184, 49)
        Me.lblMinNumberOfCharForNumber.Name = "lblMinNumberOfCharForNumber"
        Me.lblMinNumberOfCharForNumber.Size = New System.Drawing.Size(263, 16)
        Me.lblMinNumberOfCharForNumber.TabIndex = 41
        Me.lblMinNumberOfCharForNumber.Tag = "labelMinNumberOfCharForNumber"
        Me.lblMinNumberOfCharForNumber.Text = "lblMinNumberOfCharForNumber"
        Me.lblMinNumberOfCharForNumber.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblFirstProgramLineNr
        '
        Me.lblFirstProgramLineNr.Location = New System.Drawing.Point(184, 25)
        Me.lblFirstProgramLineNr.Name = "lblFirstProgramLineNr"
        Me.lblFirstProgramLineNr.Size = New System.Drawing.Size(263, 16)
        Me.lblFirstProgramLineNr.TabIndex = 39
        Me.lblFirstProgramLineNr.Tag = "labelFirstProgramLineNr"
        Me.lblFirstProgramLineNr.Text = "lblFirstProgramLineNr"
        Me.lblFirstProgramLineNr.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblFirstProgramLineContainsString
        '
        Me.lblFirstProgramLineContainsString.Location = New System.Drawing.Point(184, 1)
        Me.lblFirstProgramLineContainsString.Name = "lblFirstProgramLineContainsString"
        Me.lblFirstProgramLineContainsString.Size = New System.Drawing.Size(263, 16)
        Me.lblFirstProgramLineContainsString.TabIndex = 37
        Me.lblFirstProgramLineContainsString.Tag = "labelFirstProgramLineContainsString"
        Me.lblFirstProgramLineContainsString.Text = "lblFirstProgramLineContainsString"
        Me.lblFirstProgramLineContainsString.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(504, 240)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 23)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Tag = "btnCancel"
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(504, 263)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 23)
        Me.cmdOK.TabIndex = 16
        Me.cmdOK.Tag = "btnOk"
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'TabPageResult
        '
        Me.TabPageResult.Controls.Add(Me.cmdCancelKeepIt)
        Me.TabPageResult.Controls.Add(Me.cmdOkKeepIt)
        Me.TabPageResult.Controls.Add(Me.textControl)
        Me.TabPageResult.Location = New System.Drawing.Point(4, 22)
        Me.TabPageResult.Name = "TabPageResult"
        Me.TabPageResult.Size = New System.Drawing.Size(588, 317)
        Me.TabPageResult.TabIndex = 1
        Me.TabPageResult.Text = "TabPageResult"
        '
        'cmdCancelKeepIt
        '
        Me.cmdCancelKeepIt.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdCancelKeepIt.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelKeepIt.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancelKeepIt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelKeepIt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelKeepIt.Location = New System.Drawing.Point(95, 293)
        Me.cmdCancelKeepIt.Name = "cmdCancelKeepIt"
        Me.cmdCancelKeepIt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancelKeepIt.Size = New System.Drawing.Size(200, 22)
        Me.cmdCancelKeepIt.TabIndex = 50
        Me.cmdCancelKeepIt.Tag = "btnCancel"
        Me.cmdCancelKeepIt.Text = "Cancel"
        Me.cmdCancelKeepIt.UseVisualStyleBackColor = False
        '
        'cmdOkKeepIt
        '
        Me.cmdOkKeepIt.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdOkKeepIt.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOkKeepIt.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOkKeepIt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOkKeepIt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOkKeepIt.Location = New System.Drawing.Point(295, 293)
        Me.cmdOkKeepIt.Name = "cmdOkKeepIt"
        Me.cmdOkKeepIt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOkKeepIt.Size = New System.Drawing.Size(200, 22)
        Me.cmdOkKeepIt.TabIndex = 52
        Me.cmdOkKeepIt.Tag = "btnOk"
        Me.cmdOkKeepIt.Text = "OK"
        Me.cmdOkKeepIt.UseVisualStyleBackColor = False
        '
        'textControl
        '
        Me.textControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textControl.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.textControl.Location = New System.Drawing.Point(-1, -2)
        Me.textControl.Name = "textControl"
        Me.textControl.Size = New System.Drawing.Size(589, 295)
        Me.textControl.TabIndex = 55
        '
        'frmRenumber
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(706, 366)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRenumber"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "frmTitleRenumberParam"
        Me.Text = "frmTitleRenumberParam"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageParam.ResumeLayout(False)
        Me.TabPageParam.PerformLayout()
        Me.TabPageResult.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDDoCommentEmptyLines As System.Windows.Forms.Label
    Friend WithEvents CheckBoxDoCommentEmptyLines As System.Windows.Forms.CheckBox
    Friend WithEvents lblDoNumberEmptyLines As System.Windows.Forms.Label
    Friend WithEvents CheckBoxDoNumberEmptyLines As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxRestartNumber As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxMaxNumber As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNumberIncrement As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxBeginNumber As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxCommentString As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxOldBeginNumberString As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxBeginNumberString As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxMinNumberOfCharForNumber As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFirstProgramLineNr As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFirstProgramLineContainsString As System.Windows.Forms.TextBox
    Friend WithEvents lblRestartNumber As System.Windows.Forms.Label
    Friend WithEvents lblMaxNumber As System.Windows.Forms.Label
    Friend WithEvents lblNumberIncrement As System.Windows.Forms.Label
    Friend WithEvents lblBeginNumber As System.Windows.Forms.Label
    Friend WithEvents lblOldBeginNumberString As System.Windows.Forms.Label
    Friend WithEvents lblBeginNumberString As System.Windows.Forms.Label
    Friend WithEvents lblMinNumberOfCharForNumber As System.Windows.Forms.Label
    Friend WithEvents lblFirstProgramLineNr As System.Windows.Forms.Label
    Friend WithEvents lblFirstProgramLineContainsString As System.Windows.Forms.Label
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents textControl As RichTextBoxDnc.RichTextBoxDnc
    Public WithEvents cmdCancelKeepIt As System.Windows.Forms.Button
    Public WithEvents cmdOkKeepIt As System.Windows.Forms.Button
    Friend WithEvents ListBoxTemplates As System.Windows.Forms.ListBox
    Friend WithEvents lblRenumberTemplates As System.Windows.Forms.Label
    Public WithEvents cmdTemplateFolder As System.Windows.Forms.Button
    Friend WithEvents TextBoxBeginsOfNotRenumberedLines As System.Windows.Forms.TextBox
    Friend WithEvents lblBeginsOfNotRenumberedLines As System.Windows.Forms.Label
End Class
End Namespace
