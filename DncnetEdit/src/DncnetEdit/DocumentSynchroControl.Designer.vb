Namespace DncnetEdit
Partial Friend Class DocumentSynchroControl
    Inherits System.Windows.Forms.UserControl

    'Requise par le Concepteur Windows Form
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.CheckBoxSynchro = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSwitch = New System.Windows.Forms.CheckBox()
        Me.CheckBoxLinesBetweenCanalsSwitch = New System.Windows.Forms.CheckBox()
        Me.btnSynchroToWord = New System.Windows.Forms.Button()
        Me.LabelHeader = New System.Windows.Forms.Label()
        Me.textControlHead = New DncnetEdit.RichTextBoxDnc.RichTextBoxDnc()
        Me.LabelCanal1 = New System.Windows.Forms.Label()
        Me.textControlCanal1 = New DncnetEdit.RichTextBoxDnc.RichTextBoxDnc()
        Me.LabelCanal2 = New System.Windows.Forms.Label()
        Me.textControlCanal2 = New DncnetEdit.RichTextBoxDnc.RichTextBoxDnc()
        Me.LabelCanal3 = New System.Windows.Forms.Label()
        Me.textControlCanal3 = New DncnetEdit.RichTextBoxDnc.RichTextBoxDnc()
        Me.LabelSynchroOk = New System.Windows.Forms.Label()
        Me.LabelSynchroNotOk = New System.Windows.Forms.Label()
        Me.LabelSynchroNumber = New DncnetEdit.LabelWithNumber()
        Me.LabelDiagonalSynchroNumber = New DncnetEdit.LabelWithNumber()
        Me.LabelNotSynchroNumber = New DncnetEdit.LabelWithNumber()
        Me.LabelFoot = New System.Windows.Forms.Label()
        Me.btnFootParam = New System.Windows.Forms.Button()
        Me.ComboBoxFootUnit = New System.Windows.Forms.ComboBox()
        Me.textControlFoot = New DncnetEdit.RichTextBoxDnc.RichTextBoxDnc()
        Me.SuspendLayout()
        '
        'CheckBoxSynchro
        '
        Me.CheckBoxSynchro.Checked = True
        Me.CheckBoxSynchro.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSynchro.Name = "CheckBoxSynchro"
        Me.CheckBoxSynchro.Size = New System.Drawing.Size(110, 20)
        Me.CheckBoxSynchro.Tag = "mnuToolsSynchro"
        Me.CheckBoxSynchro.Text = "Synchro"
        '
        'CheckBoxSwitch
        '
        Me.CheckBoxSwitch.Name = "CheckBoxSwitch"
        Me.CheckBoxSwitch.Size = New System.Drawing.Size(110, 20)
        Me.CheckBoxSwitch.Text = "Switching"
        Me.CheckBoxSwitch.Visible = False
        '
        'CheckBoxLinesBetweenCanalsSwitch
        '
        Me.CheckBoxLinesBetweenCanalsSwitch.Name = "CheckBoxLinesBetweenCanalsSwitch"
        Me.CheckBoxLinesBetweenCanalsSwitch.Size = New System.Drawing.Size(160, 20)
        Me.CheckBoxLinesBetweenCanalsSwitch.Text = "Lines between canals"
        Me.CheckBoxLinesBetweenCanalsSwitch.Visible = False
        '
        'btnSynchroToWord
        '
        Me.btnSynchroToWord.Name = "btnSynchroToWord"
        Me.btnSynchroToWord.Tag = "btnSynchroToWord"
        Me.btnSynchroToWord.Text = "Word"
        '
        'LabelHeader
        '
        Me.LabelHeader.Name = "LabelHeader"
        Me.LabelHeader.Tag = "lblSynchroHeader"
        Me.LabelHeader.Text = "Header"
        Me.LabelHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textControlHead
        '
        Me.textControlHead.Name = "textControlHead"
        '
        'LabelCanal1
        '
        Me.LabelCanal1.Name = "LabelCanal1"
        Me.LabelCanal1.Tag = "lblSynchroCanal1"
        Me.LabelCanal1.Text = "Canal 1"
        '
        'textControlCanal1
        '
        Me.textControlCanal1.Name = "textControlCanal1"
        '
        'LabelCanal2
        '
        Me.LabelCanal2.Name = "LabelCanal2"
        Me.LabelCanal2.Tag = "lblSynchroCanal2"
        Me.LabelCanal2.Text = "Canal 2"
        '
        'textControlCanal2
        '
        Me.textControlCanal2.Name = "textControlCanal2"
        '
        'LabelCanal3
        '
        Me.LabelCanal3.Name = "LabelCanal3"
        Me.LabelCanal3.Tag = "lblSynchroCanal3"
        Me.LabelCanal3.Text = "Canal 3"
        '
        'textControlCanal3
        '
        Me.textControlCanal3.Name = "textControlCanal3"
        '
        'LabelSynchroOk
        '
        Me.LabelSynchroOk.ForeColor = System.Drawing.Color.Green
        Me.LabelSynchroOk.Name = "LabelSynchroOk"
        Me.LabelSynchroOk.Tag = "lblSynchroOk"
        Me.LabelSynchroOk.Text = "Synchro OK"
        Me.LabelSynchroOk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSynchroNotOk
        '
        Me.LabelSynchroNotOk.ForeColor = System.Drawing.Color.Red
        Me.LabelSynchroNotOk.Name = "LabelSynchroNotOk"
        Me.LabelSynchroNotOk.Tag = "lblSynchroNotOk"
        Me.LabelSynchroNotOk.Text = "Synchro not OK"
        Me.LabelSynchroNotOk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSynchroNumber
        '
        Me.LabelSynchroNumber.ForeColor = System.Drawing.Color.Green
        Me.LabelSynchroNumber.Name = "LabelSynchroNumber"
        Me.LabelSynchroNumber.Tag = "lblSynchroNumber"
        Me.LabelSynchroNumber.Text = "synchro"
        '
        'LabelDiagonalSynchroNumber
        '
        Me.LabelDiagonalSynchroNumber.ForeColor = System.Drawing.Color.Orange
        Me.LabelDiagonalSynchroNumber.Name = "LabelDiagonalSynchroNumber"
        Me.LabelDiagonalSynchroNumber.Tag = "lblDiagonalSynchroNumber"
        Me.LabelDiagonalSynchroNumber.Text = "diagonal"
        '
        'LabelNotSynchroNumber
        '
        Me.LabelNotSynchroNumber.ForeColor = System.Drawing.Color.Red
        Me.LabelNotSynchroNumber.Name = "LabelNotSynchroNumber"
        Me.LabelNotSynchroNumber.Tag = "lblNotSynchroNumber"
        Me.LabelNotSynchroNumber.Text = "not synchro"
        '
        'LabelFoot
        '
        Me.LabelFoot.Name = "LabelFoot"
        Me.LabelFoot.Tag = "lblSynchroFoot"
        Me.LabelFoot.Text = "Foot"
        Me.LabelFoot.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnFootParam
        '
        Me.btnFootParam.Name = "btnFootParam"
        Me.btnFootParam.Size = New System.Drawing.Size(100, 20)
        Me.btnFootParam.Tag = "btnFootParam"
        Me.btnFootParam.Text = "Parameters"
        '
        'ComboBoxFootUnit
        '
        Me.ComboBoxFootUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFootUnit.Items.AddRange(New Object() {"m", "dm", "cm", "mm", "1/10 mm", "1/100 mm", "µm"})
        Me.ComboBoxFootUnit.Name = "ComboBoxFootUnit"
        Me.ComboBoxFootUnit.Size = New System.Drawing.Size(90, 20)
        '
        'textControlFoot
        '
        Me.textControlFoot.Name = "textControlFoot"
        '
        'DocumentSynchroControl
        '
        Me.Controls.Add(Me.CheckBoxSynchro)
        Me.Controls.Add(Me.CheckBoxSwitch)
        Me.Controls.Add(Me.CheckBoxLinesBetweenCanalsSwitch)
        Me.Controls.Add(Me.btnSynchroToWord)
        Me.Controls.Add(Me.LabelSynchroOk)
        Me.Controls.Add(Me.LabelSynchroNotOk)
        Me.Controls.Add(Me.LabelSynchroNumber)
        Me.Controls.Add(Me.LabelDiagonalSynchroNumber)
        Me.Controls.Add(Me.LabelNotSynchroNumber)
        Me.Controls.Add(Me.LabelHeader)
        Me.Controls.Add(Me.textControlHead)
        Me.Controls.Add(Me.LabelCanal1)
        Me.Controls.Add(Me.textControlCanal1)
        Me.Controls.Add(Me.LabelCanal2)
        Me.Controls.Add(Me.textControlCanal2)
        Me.Controls.Add(Me.LabelCanal3)
        Me.Controls.Add(Me.textControlCanal3)
        Me.Controls.Add(Me.btnFootParam)
        Me.Controls.Add(Me.ComboBoxFootUnit)
        Me.Controls.Add(Me.LabelFoot)
        Me.Controls.Add(Me.textControlFoot)
        Me.Name = "DocumentSynchroControl"
        Me.Size = New System.Drawing.Size(600, 400)
        Me.ResumeLayout(False)
    End Sub

End Class
End Namespace
