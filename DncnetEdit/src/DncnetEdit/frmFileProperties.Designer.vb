Namespace DncnetEdit
Partial Class frmFileProperties
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
            If Not theFrmDocument Is Nothing Then
                theFrmDocument = Nothing
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents Line1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Friend WithEvents CheckBoxArchive As System.Windows.Forms.CheckBox
	Friend WithEvents CheckBoxSystem As System.Windows.Forms.CheckBox
	Friend WithEvents CheckBoxHidden As System.Windows.Forms.CheckBox
	Friend WithEvents CheckBoxReadOnly As System.Windows.Forms.CheckBox
	Public WithEvents lblReadOnly As System.Windows.Forms.Label
	Public WithEvents lblHidden As System.Windows.Forms.Label
	Public WithEvents lblSystem As System.Windows.Forms.Label
	Public WithEvents lblArchive As System.Windows.Forms.Label
	Public WithEvents lblName As System.Windows.Forms.Label
	Public WithEvents LabelName As System.Windows.Forms.Label
	Public WithEvents LabelLocation As System.Windows.Forms.Label
	Public WithEvents lblLocation As System.Windows.Forms.Label
	Public WithEvents LabelCreation As System.Windows.Forms.Label
	Public WithEvents lblCreation As System.Windows.Forms.Label
	Public WithEvents LabelLastModified As System.Windows.Forms.Label
	Public WithEvents lblLastModified As System.Windows.Forms.Label
	Public WithEvents LabelLastAccess As System.Windows.Forms.Label
	Public WithEvents lblLastAccess As System.Windows.Forms.Label
	Public WithEvents LabelSize As System.Windows.Forms.Label
	Public WithEvents lblSize As System.Windows.Forms.Label
	Public WithEvents LabelRemark As System.Windows.Forms.Label
	Public WithEvents cmdstatistics As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFileProperties))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdOK = New System.Windows.Forms.Button
        Me.Line1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.CheckBoxReadOnly = New System.Windows.Forms.CheckBox
        Me.CheckBoxHidden = New System.Windows.Forms.CheckBox
        Me.CheckBoxSystem = New System.Windows.Forms.CheckBox
        Me.CheckBoxArchive = New System.Windows.Forms.CheckBox
        Me.lblReadOnly = New System.Windows.Forms.Label
        Me.lblHidden = New System.Windows.Forms.Label
        Me.lblSystem = New System.Windows.Forms.Label
        Me.lblArchive = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.LabelName = New System.Windows.Forms.Label
        Me.LabelLocation = New System.Windows.Forms.Label
        Me.lblLocation = New System.Windows.Forms.Label
        Me.LabelCreation = New System.Windows.Forms.Label
        Me.lblCreation = New System.Windows.Forms.Label
        Me.LabelLastModified = New System.Windows.Forms.Label
        Me.lblLastModified = New System.Windows.Forms.Label
        Me.LabelLastAccess = New System.Windows.Forms.Label
        Me.lblLastAccess = New System.Windows.Forms.Label
        Me.LabelSize = New System.Windows.Forms.Label
        Me.lblSize = New System.Windows.Forms.Label
        Me.LabelRemark = New System.Windows.Forms.Label
        Me.cmdstatistics = New System.Windows.Forms.Button
        CType(Me.Line1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(160, 200)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 23)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Tag = "btnOk"
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'CheckBoxReadOnly
        '
        Me.CheckBoxReadOnly.Enabled = False
        Me.CheckBoxReadOnly.Location = New System.Drawing.Point(96, 152)
        Me.CheckBoxReadOnly.Name = "CheckBoxReadOnly"
        Me.CheckBoxReadOnly.Size = New System.Drawing.Size(16, 16)
        Me.CheckBoxReadOnly.TabIndex = 1
        '
        'CheckBoxHidden
        '
        Me.CheckBoxHidden.Enabled = False
        Me.CheckBoxHidden.Location = New System.Drawing.Point(96, 176)
        Me.CheckBoxHidden.Name = "CheckBoxHidden"
        Me.CheckBoxHidden.Size = New System.Drawing.Size(16, 16)
        Me.CheckBoxHidden.TabIndex = 2
        '
        'CheckBoxSystem
        '
        Me.CheckBoxSystem.Enabled = False
        Me.CheckBoxSystem.Location = New System.Drawing.Point(224, 152)
        Me.CheckBoxSystem.Name = "CheckBoxSystem"
        Me.CheckBoxSystem.Size = New System.Drawing.Size(16, 16)
        Me.CheckBoxSystem.TabIndex = 3
        '
        'CheckBoxArchive
        '
        Me.CheckBoxArchive.Enabled = False
        Me.CheckBoxArchive.Location = New System.Drawing.Point(224, 176)
        Me.CheckBoxArchive.Name = "CheckBoxArchive"
        Me.CheckBoxArchive.Size = New System.Drawing.Size(16, 16)
        Me.CheckBoxArchive.TabIndex = 4
        '
        'lblReadOnly
        '
        Me.lblReadOnly.BackColor = System.Drawing.SystemColors.Control
        Me.lblReadOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReadOnly.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReadOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReadOnly.Location = New System.Drawing.Point(8, 152)
        Me.lblReadOnly.Name = "lblReadOnly"
        Me.lblReadOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReadOnly.Size = New System.Drawing.Size(80, 15)
        Me.lblReadOnly.TabIndex = 5
        Me.lblReadOnly.Tag = "labelReadOnly"
        Me.lblReadOnly.Text = "ReadOnly"
        '
        'lblHidden
        '
        Me.lblHidden.BackColor = System.Drawing.SystemColors.Control
        Me.lblHidden.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHidden.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHidden.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHidden.Location = New System.Drawing.Point(8, 176)
        Me.lblHidden.Name = "lblHidden"
        Me.lblHidden.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHidden.Size = New System.Drawing.Size(80, 15)
        Me.lblHidden.TabIndex = 6
        Me.lblHidden.Tag = "labelHidden"
        Me.lblHidden.Text = "Hidden"
        '
        'lblSystem
        '
        Me.lblSystem.BackColor = System.Drawing.SystemColors.Control
        Me.lblSystem.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSystem.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSystem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSystem.Location = New System.Drawing.Point(136, 152)
        Me.lblSystem.Name = "lblSystem"
        Me.lblSystem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSystem.Size = New System.Drawing.Size(80, 15)
        Me.lblSystem.TabIndex = 7
        Me.lblSystem.Tag = "labelSystem"
        Me.lblSystem.Text = "System"
        '
        'lblArchive
        '
        Me.lblArchive.BackColor = System.Drawing.SystemColors.Control
        Me.lblArchive.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblArchive.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArchive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArchive.Location = New System.Drawing.Point(136, 176)
        Me.lblArchive.Name = "lblArchive"
        Me.lblArchive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblArchive.Size = New System.Drawing.Size(80, 15)
        Me.lblArchive.TabIndex = 8
        Me.lblArchive.Tag = "labelArchive"
        Me.lblArchive.Text = "Archive"
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.SystemColors.Control
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblName.Location = New System.Drawing.Point(8, 8)
        Me.lblName.Name = "lblName"
        Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName.Size = New System.Drawing.Size(80, 15)
        Me.lblName.TabIndex = 9
        Me.lblName.Tag = "labelName"
        Me.lblName.Text = "Name"
        '
        'LabelName
        '
        Me.LabelName.AutoSize = True
        Me.LabelName.BackColor = System.Drawing.SystemColors.Control
        Me.LabelName.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelName.Location = New System.Drawing.Point(96, 8)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelName.Size = New System.Drawing.Size(0, 14)
        Me.LabelName.TabIndex = 10
        Me.LabelName.Tag = LngCzechResources.lblFootParam56
        '
        'LabelLocation
        '
        Me.LabelLocation.AutoSize = True
        Me.LabelLocation.BackColor = System.Drawing.SystemColors.Control
        Me.LabelLocation.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelLocation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLocation.Location = New System.Drawing.Point(96, 32)
        Me.LabelLocation.Name = "LabelLocation"
        Me.LabelLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelLocation.Size = New System.Drawing.Size(0, 14)
        Me.LabelLocation.TabIndex = 12
        Me.LabelLocation.Tag = LngCzechResources.lblFootParam56
        '
        'lblLocation
        '
        Me.lblLocation.BackColor = System.Drawing.SystemColors.Control
        Me.lblLocation.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLocation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLocation.Location = New System.Drawing.Point(8, 32)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLocation.Size = New System.Drawing.Size(80, 15)
        Me.lblLocation.TabIndex = 11
        Me.lblLocation.Tag = "labelLocation"
        Me.lblLocation.Text = "Location"
        '
        'LabelCreation
        '
        Me.LabelCreation.BackColor = System.Drawing.SystemColors.Control
        Me.LabelCreation.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelCreation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCreation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelCreation.Location = New System.Drawing.Point(96, 56)
        Me.LabelCreation.Name = "LabelCreation"
        Me.LabelCreation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelCreation.Size = New System.Drawing.Size(144, 16)
        Me.LabelCreation.TabIndex = 14
        Me.LabelCreation.Tag = LngCzechResources.lblFootParam56
        '
        'lblCreation
        '
        Me.lblCreation.BackColor = System.Drawing.SystemColors.Control
        Me.lblCreation.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCreation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCreation.Location = New System.Drawing.Point(8, 56)
        Me.lblCreation.Name = "lblCreation"
        Me.lblCreation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCreation.Size = New System.Drawing.Size(80, 15)
        Me.lblCreation.TabIndex = 13
        Me.lblCreation.Tag = "labelCreation"
        Me.lblCreation.Text = "Creation"
        '
        'LabelLastModified
        '
        Me.LabelLastModified.BackColor = System.Drawing.SystemColors.Control
        Me.LabelLastModified.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelLastModified.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelLastModified.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLastModified.Location = New System.Drawing.Point(96, 80)
        Me.LabelLastModified.Name = "LabelLastModified"
        Me.LabelLastModified.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelLastModified.Size = New System.Drawing.Size(144, 16)
        Me.LabelLastModified.TabIndex = 16
        Me.LabelLastModified.Tag = LngCzechResources.lblFootParam56
        '
        'lblLastModified
        '
        Me.lblLastModified.BackColor = System.Drawing.SystemColors.Control
        Me.lblLastModified.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastModified.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastModified.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLastModified.Location = New System.Drawing.Point(8, 80)
        Me.lblLastModified.Name = "lblLastModified"
        Me.lblLastModified.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastModified.Size = New System.Drawing.Size(80, 15)
        Me.lblLastModified.TabIndex = 15
        Me.lblLastModified.Tag = "labelLastModified"
        Me.lblLastModified.Text = "LastModified"
        '
        'LabelLastAccess
        '
        Me.LabelLastAccess.BackColor = System.Drawing.SystemColors.Control
        Me.LabelLastAccess.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelLastAccess.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelLastAccess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLastAccess.Location = New System.Drawing.Point(96, 104)
        Me.LabelLastAccess.Name = "LabelLastAccess"
        Me.LabelLastAccess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelLastAccess.Size = New System.Drawing.Size(144, 16)
        Me.LabelLastAccess.TabIndex = 18
        Me.LabelLastAccess.Tag = LngCzechResources.lblFootParam56
        '
        'lblLastAccess
        '
        Me.lblLastAccess.BackColor = System.Drawing.SystemColors.Control
        Me.lblLastAccess.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastAccess.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastAccess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLastAccess.Location = New System.Drawing.Point(8, 104)
        Me.lblLastAccess.Name = "lblLastAccess"
        Me.lblLastAccess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastAccess.Size = New System.Drawing.Size(80, 15)
        Me.lblLastAccess.TabIndex = 17
        Me.lblLastAccess.Tag = "labelLastAccess"
        Me.lblLastAccess.Text = "LastAccess"
        '
        'LabelSize
        '
        Me.LabelSize.BackColor = System.Drawing.SystemColors.Control
        Me.LabelSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelSize.Location = New System.Drawing.Point(96, 128)
        Me.LabelSize.Name = "LabelSize"
        Me.LabelSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelSize.Size = New System.Drawing.Size(144, 16)
        Me.LabelSize.TabIndex = 20
        Me.LabelSize.Tag = LngCzechResources.lblFootParam56
        '
        'lblSize
        '
        Me.lblSize.BackColor = System.Drawing.SystemColors.Control
        Me.lblSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSize.Location = New System.Drawing.Point(7, 128)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSize.Size = New System.Drawing.Size(81, 15)
        Me.lblSize.TabIndex = 19
        Me.lblSize.Tag = "labelSize"
        Me.lblSize.Text = "Size"
        '
        'LabelRemark
        '
        Me.LabelRemark.BackColor = System.Drawing.SystemColors.Control
        Me.LabelRemark.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelRemark.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelRemark.ForeColor = System.Drawing.Color.Red
        Me.LabelRemark.Location = New System.Drawing.Point(8, 200)
        Me.LabelRemark.Name = "LabelRemark"
        Me.LabelRemark.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelRemark.Size = New System.Drawing.Size(152, 16)
        Me.LabelRemark.TabIndex = 21
        Me.LabelRemark.Tag = LngCzechResources.lblFootParam56
        '
        'cmdstatistics
        '
        Me.cmdstatistics.BackColor = System.Drawing.SystemColors.Control
        Me.cmdstatistics.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdstatistics.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdstatistics.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdstatistics.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdstatistics.Location = New System.Drawing.Point(8, 200)
        Me.cmdstatistics.Name = "cmdstatistics"
        Me.cmdstatistics.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdstatistics.Size = New System.Drawing.Size(80, 23)
        Me.cmdstatistics.TabIndex = 22
        Me.cmdstatistics.Tag = LngCzechResources.lblFootParam56
        Me.cmdstatistics.Text = "Statistics"
        Me.cmdstatistics.UseVisualStyleBackColor = False
        '
        'frmFileProperties
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(242, 223)
        Me.Controls.Add(Me.cmdstatistics)
        Me.Controls.Add(Me.LabelRemark)
        Me.Controls.Add(Me.LabelSize)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.LabelLastAccess)
        Me.Controls.Add(Me.lblLastAccess)
        Me.Controls.Add(Me.LabelLastModified)
        Me.Controls.Add(Me.lblLastModified)
        Me.Controls.Add(Me.LabelCreation)
        Me.Controls.Add(Me.lblCreation)
        Me.Controls.Add(Me.LabelLocation)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.LabelName)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblArchive)
        Me.Controls.Add(Me.lblSystem)
        Me.Controls.Add(Me.lblHidden)
        Me.Controls.Add(Me.lblReadOnly)
        Me.Controls.Add(Me.CheckBoxArchive)
        Me.Controls.Add(Me.CheckBoxSystem)
        Me.Controls.Add(Me.CheckBoxHidden)
        Me.Controls.Add(Me.CheckBoxReadOnly)
        Me.Controls.Add(Me.cmdOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFileProperties"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "frmTitleFileProperties"
        Me.Text = "frmTitleFileProperties"
        CType(Me.Line1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
End Namespace
