Namespace DncnetEdit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPageExtensions = New System.Windows.Forms.TabPage
        Me.CheckBoxComment = New System.Windows.Forms.CheckBox
        Me.CheckBoxCNC = New System.Windows.Forms.CheckBox
        Me.lblSelectedKeyword = New System.Windows.Forms.Label
        Me.cmdColorExtensionKeyWords = New System.Windows.Forms.Button
        Me.cmdRemoveExtensionKeyWords = New System.Windows.Forms.Button
        Me.cmdAddExtensionKeyWord = New System.Windows.Forms.Button
        Me.ListBoxExtensionKeyWords = New System.Windows.Forms.ListBox
        Me.TextBoxExtensionKeyWordAdd = New System.Windows.Forms.TextBox
        Me.lblExtensionKeyWords = New System.Windows.Forms.Label
        Me.lblSelectedExtension = New System.Windows.Forms.Label
        Me.cmdRemoveExtension = New System.Windows.Forms.Button
        Me.cmdAddExtension = New System.Windows.Forms.Button
        Me.ListBoxFileExtensions = New System.Windows.Forms.ListBox
        Me.TextBoxFileExtensionAdd = New System.Windows.Forms.TextBox
        Me.lblFileExtensions = New System.Windows.Forms.Label
        Me.TabPageLanguages = New System.Windows.Forms.TabPage
        Me.ListBoxLanguages = New System.Windows.Forms.ListBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.TabControl1.SuspendLayout()
        Me.TabPageExtensions.SuspendLayout()
        Me.TabPageLanguages.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPageExtensions)
        Me.TabControl1.Controls.Add(Me.TabPageLanguages)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(502, 333)
        Me.TabControl1.TabIndex = 1
        '
        'TabPageExtensions
        '
        Me.TabPageExtensions.Controls.Add(Me.CheckBoxComment)
        Me.TabPageExtensions.Controls.Add(Me.CheckBoxCNC)
        Me.TabPageExtensions.Controls.Add(Me.lblSelectedKeyword)
        Me.TabPageExtensions.Controls.Add(Me.cmdColorExtensionKeyWords)
        Me.TabPageExtensions.Controls.Add(Me.cmdRemoveExtensionKeyWords)
        Me.TabPageExtensions.Controls.Add(Me.cmdAddExtensionKeyWord)
        Me.TabPageExtensions.Controls.Add(Me.ListBoxExtensionKeyWords)
        Me.TabPageExtensions.Controls.Add(Me.TextBoxExtensionKeyWordAdd)
        Me.TabPageExtensions.Controls.Add(Me.lblExtensionKeyWords)
        Me.TabPageExtensions.Controls.Add(Me.lblSelectedExtension)
        Me.TabPageExtensions.Controls.Add(Me.cmdRemoveExtension)
        Me.TabPageExtensions.Controls.Add(Me.cmdAddExtension)
        Me.TabPageExtensions.Controls.Add(Me.ListBoxFileExtensions)
        Me.TabPageExtensions.Controls.Add(Me.TextBoxFileExtensionAdd)
        Me.TabPageExtensions.Controls.Add(Me.lblFileExtensions)
        Me.TabPageExtensions.Location = New System.Drawing.Point(4, 22)
        Me.TabPageExtensions.Name = "TabPageExtensions"
        Me.TabPageExtensions.Size = New System.Drawing.Size(494, 307)
        Me.TabPageExtensions.TabIndex = 1
        Me.TabPageExtensions.Tag = "tabExtensions"
        Me.TabPageExtensions.Text = "tabExtensions"
        '
        'CheckBoxComment
        '
        Me.CheckBoxComment.Location = New System.Drawing.Point(208, 176)
        Me.CheckBoxComment.Name = "CheckBoxComment"
        Me.CheckBoxComment.Size = New System.Drawing.Size(136, 16)
        Me.CheckBoxComment.TabIndex = 11
        Me.CheckBoxComment.Tag = "chkBoxCommentBegin"
        Me.CheckBoxComment.Text = "Comment"
        '
        'CheckBoxCNC
        '
        Me.CheckBoxCNC.Location = New System.Drawing.Point(344, 176)
        Me.CheckBoxCNC.Name = "CheckBoxCNC"
        Me.CheckBoxCNC.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxCNC.TabIndex = 12
        Me.CheckBoxCNC.Text = "CNC"
        '
        'lblSelectedKeyword
        '
        Me.lblSelectedKeyword.Location = New System.Drawing.Point(280, 152)
        Me.lblSelectedKeyword.Name = "lblSelectedKeyword"
        Me.lblSelectedKeyword.Size = New System.Drawing.Size(112, 24)
        Me.lblSelectedKeyword.TabIndex = 20
        Me.lblSelectedKeyword.Text = "lblSelectedKeyword"
        Me.lblSelectedKeyword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdColorExtensionKeyWords
        '
        Me.cmdColorExtensionKeyWords.BackColor = System.Drawing.SystemColors.Control
        Me.cmdColorExtensionKeyWords.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdColorExtensionKeyWords.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColorExtensionKeyWords.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdColorExtensionKeyWords.Location = New System.Drawing.Point(208, 152)
        Me.cmdColorExtensionKeyWords.Name = "cmdColorExtensionKeyWords"
        Me.cmdColorExtensionKeyWords.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdColorExtensionKeyWords.Size = New System.Drawing.Size(72, 23)
        Me.cmdColorExtensionKeyWords.TabIndex = 10
        Me.cmdColorExtensionKeyWords.Tag = "btnColorExtensionKeyWords"
        Me.cmdColorExtensionKeyWords.Text = "Color extension Keyord"
        Me.cmdColorExtensionKeyWords.UseVisualStyleBackColor = False
        '
        'cmdRemoveExtensionKeyWords
        '
        Me.cmdRemoveExtensionKeyWords.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveExtensionKeyWords.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemoveExtensionKeyWords.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemoveExtensionKeyWords.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemoveExtensionKeyWords.Location = New System.Drawing.Point(208, 200)
        Me.cmdRemoveExtensionKeyWords.Name = "cmdRemoveExtensionKeyWords"
        Me.cmdRemoveExtensionKeyWords.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemoveExtensionKeyWords.Size = New System.Drawing.Size(184, 23)
        Me.cmdRemoveExtensionKeyWords.TabIndex = 13
        Me.cmdRemoveExtensionKeyWords.Tag = "btnRemoveExtensionKeyWords"
        Me.cmdRemoveExtensionKeyWords.Text = "Remove extension Keyord"
        Me.cmdRemoveExtensionKeyWords.UseVisualStyleBackColor = False
        '
        'cmdAddExtensionKeyWord
        '
        Me.cmdAddExtensionKeyWord.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddExtensionKeyWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddExtensionKeyWord.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddExtensionKeyWord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddExtensionKeyWord.Location = New System.Drawing.Point(208, 224)
        Me.cmdAddExtensionKeyWord.Name = "cmdAddExtensionKeyWord"
        Me.cmdAddExtensionKeyWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddExtensionKeyWord.Size = New System.Drawing.Size(128, 24)
        Me.cmdAddExtensionKeyWord.TabIndex = 14
        Me.cmdAddExtensionKeyWord.Tag = "btnAddExtensionKeyWord"
        Me.cmdAddExtensionKeyWord.Text = "Add extension keywords"
        Me.cmdAddExtensionKeyWord.UseVisualStyleBackColor = False
        '
        'ListBoxExtensionKeyWords
        '
        Me.ListBoxExtensionKeyWords.Location = New System.Drawing.Point(204, 24)
        Me.ListBoxExtensionKeyWords.Name = "ListBoxExtensionKeyWords"
        Me.ListBoxExtensionKeyWords.Size = New System.Drawing.Size(184, 69)
        Me.ListBoxExtensionKeyWords.TabIndex = 9
        '
        'TextBoxExtensionKeyWordAdd
        '
        Me.TextBoxExtensionKeyWordAdd.Location = New System.Drawing.Point(344, 224)
        Me.TextBoxExtensionKeyWordAdd.Name = "TextBoxExtensionKeyWordAdd"
        Me.TextBoxExtensionKeyWordAdd.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxExtensionKeyWordAdd.TabIndex = 15
        '
        'lblExtensionKeyWords
        '
        Me.lblExtensionKeyWords.Location = New System.Drawing.Point(240, 8)
        Me.lblExtensionKeyWords.Name = "lblExtensionKeyWords"
        Me.lblExtensionKeyWords.Size = New System.Drawing.Size(144, 16)
        Me.lblExtensionKeyWords.TabIndex = 14
        Me.lblExtensionKeyWords.Tag = "labelExtensionKeyWords"
        Me.lblExtensionKeyWords.Text = "lblExtensionKeyWords"
        '
        'lblSelectedExtension
        '
        Me.lblSelectedExtension.Location = New System.Drawing.Point(208, 8)
        Me.lblSelectedExtension.Name = "lblSelectedExtension"
        Me.lblSelectedExtension.Size = New System.Drawing.Size(32, 16)
        Me.lblSelectedExtension.TabIndex = 9
        Me.lblSelectedExtension.Text = "lblSelectedExtension"
        '
        'cmdRemoveExtension
        '
        Me.cmdRemoveExtension.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveExtension.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemoveExtension.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemoveExtension.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemoveExtension.Location = New System.Drawing.Point(8, 200)
        Me.cmdRemoveExtension.Name = "cmdRemoveExtension"
        Me.cmdRemoveExtension.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemoveExtension.Size = New System.Drawing.Size(184, 23)
        Me.cmdRemoveExtension.TabIndex = 6
        Me.cmdRemoveExtension.Tag = "btnRemoveExtension"
        Me.cmdRemoveExtension.Text = "Remove selected extension"
        Me.cmdRemoveExtension.UseVisualStyleBackColor = False
        '
        'cmdAddExtension
        '
        Me.cmdAddExtension.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddExtension.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddExtension.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddExtension.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddExtension.Location = New System.Drawing.Point(8, 224)
        Me.cmdAddExtension.Name = "cmdAddExtension"
        Me.cmdAddExtension.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddExtension.Size = New System.Drawing.Size(128, 24)
        Me.cmdAddExtension.TabIndex = 7
        Me.cmdAddExtension.Tag = "btnAddExtension"
        Me.cmdAddExtension.Text = "Add extension"
        Me.cmdAddExtension.UseVisualStyleBackColor = False
        '
        'ListBoxFileExtensions
        '
        Me.ListBoxFileExtensions.Location = New System.Drawing.Point(8, 24)
        Me.ListBoxFileExtensions.Name = "ListBoxFileExtensions"
        Me.ListBoxFileExtensions.Size = New System.Drawing.Size(184, 121)
        Me.ListBoxFileExtensions.TabIndex = 5
        '
        'TextBoxFileExtensionAdd
        '
        Me.TextBoxFileExtensionAdd.Location = New System.Drawing.Point(144, 224)
        Me.TextBoxFileExtensionAdd.Name = "TextBoxFileExtensionAdd"
        Me.TextBoxFileExtensionAdd.Size = New System.Drawing.Size(48, 20)
        Me.TextBoxFileExtensionAdd.TabIndex = 8
        '
        'lblFileExtensions
        '
        Me.lblFileExtensions.Location = New System.Drawing.Point(8, 8)
        Me.lblFileExtensions.Name = "lblFileExtensions"
        Me.lblFileExtensions.Size = New System.Drawing.Size(192, 16)
        Me.lblFileExtensions.TabIndex = 4
        Me.lblFileExtensions.Tag = "labelFileExtensions"
        Me.lblFileExtensions.Text = "lblFileExtensions"
        '
        'TabPageLanguages
        '
        Me.TabPageLanguages.Controls.Add(Me.ListBoxLanguages)
        Me.TabPageLanguages.Location = New System.Drawing.Point(4, 22)
        Me.TabPageLanguages.Name = "TabPageLanguages"
        Me.TabPageLanguages.Size = New System.Drawing.Size(410, 257)
        Me.TabPageLanguages.TabIndex = 0
        Me.TabPageLanguages.Tag = "tabLanguages"
        Me.TabPageLanguages.Text = "tabLanguages"
        '
        'ListBoxLanguages
        '
        Me.ListBoxLanguages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBoxLanguages.Location = New System.Drawing.Point(0, 0)
        Me.ListBoxLanguages.Name = "ListBoxLanguages"
        Me.ListBoxLanguages.Size = New System.Drawing.Size(418, 212)
        Me.ListBoxLanguages.TabIndex = 1
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(208, 288)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(96, 23)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Tag = "btnOk"
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(304, 288)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(96, 23)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Tag = "btnCancel"
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'frmOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(502, 372)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "frmTitleOptions"
        Me.Text = "frmTitleOptions"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageExtensions.ResumeLayout(False)
        Me.TabPageExtensions.PerformLayout()
        Me.TabPageLanguages.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents ListBoxLanguages As System.Windows.Forms.ListBox
    Friend WithEvents TabPageLanguages As System.Windows.Forms.TabPage
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents ListBoxFileExtensions As System.Windows.Forms.ListBox
    Friend WithEvents TextBoxFileExtensionAdd As System.Windows.Forms.TextBox
    Friend WithEvents lblFileExtensions As System.Windows.Forms.Label
    Friend WithEvents TabPageExtensions As System.Windows.Forms.TabPage
    Public WithEvents cmdAddExtension As System.Windows.Forms.Button
    Public WithEvents cmdRemoveExtension As System.Windows.Forms.Button
    Friend WithEvents lblSelectedExtension As System.Windows.Forms.Label
    Public WithEvents cmdRemoveExtensionKeyWords As System.Windows.Forms.Button
    Public WithEvents cmdAddExtensionKeyWord As System.Windows.Forms.Button
    Friend WithEvents ListBoxExtensionKeyWords As System.Windows.Forms.ListBox
    Friend WithEvents TextBoxExtensionKeyWordAdd As System.Windows.Forms.TextBox
    Friend WithEvents lblExtensionKeyWords As System.Windows.Forms.Label
    Public WithEvents cmdColorExtensionKeyWords As System.Windows.Forms.Button
    Friend WithEvents lblSelectedKeyword As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents CheckBoxCNC As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxComment As System.Windows.Forms.CheckBox
#End Region
End Class
End Namespace
