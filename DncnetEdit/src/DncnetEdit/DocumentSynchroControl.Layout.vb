Namespace DncnetEdit
Partial Friend Class DocumentSynchroControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' True shows and synchronizes three canals; False two canals (canal 3 then holds the lines
    ''' between the canals of a switching program). Setting it lays the control out again.
    ''' </summary>
    Public Property SynchroOn3canals As Boolean
        Get
            Return the_synchroOn3canals
        End Get
        Set(ByVal value As Boolean)
            ' The field is set before layoutCanals runs, because the layout reads this property to
            ' choose between the two- and three-canal arrangements.
            the_synchroOn3canals = value
            layoutCanals()
        End Set
    End Property

    Private Sub DocumentSynchroControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ComboBoxFootUnit.SelectedIndex = unitIndex
        layoutCanals()
    End Sub

    Private Sub DocumentSynchroControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        layoutCanals()
    End Sub

    Private Sub layoutCanals()
        ' Visibility is set before the resize routines run, since resizeFor2synchroCanal reads
        ' CheckBoxSwitch.Visible to decide whether to give it room on the top row.
        Me.LabelSynchroNumber.Visible = SynchroOn3canals
        Me.LabelDiagonalSynchroNumber.Visible = SynchroOn3canals
        Me.LabelNotSynchroNumber.Visible = SynchroOn3canals
        ' The switch checkbox appears only in two-canal mode, and only once switching parameters
        ' exist.
        Me.CheckBoxSwitch.Visible = Not SynchroOn3canals And mySynchroSwitchParams IsNot Nothing
        If SynchroOn3canals Then
            resizeFor3synchroCanal()
        Else
            resizeFor2synchroCanal()
        End If
    End Sub

    ''' <summary>
    ''' Placing of all elements of form for 2 canals: canal 1 and canal 2 share the width; canal 3
    ''' (lines between the canals when switching) is shown over them only on demand.
    ''' </summary>
    Private Sub resizeFor2synchroCanal()
        Try
            Me.LabelCanal3.Visible = False
            Me.CheckBoxLinesBetweenCanalsSwitch.Visible = mySynchroSwitchParams IsNot Nothing
            Me.textControlCanal3.Visible = Me.CheckBoxLinesBetweenCanalsSwitch.Visible And Me.CheckBoxLinesBetweenCanalsSwitch.Checked

            Dim heightLable As Integer = 16
            Dim heightFoot As Integer = 20
            ' The editors share what is left after the top row, the foot label and the two label
            ' rows. Example: a client height of 500 leaves 500 - 20 - 32 - 20 = 428.
            Dim heightTextControl As Integer = Me.ClientSize.Height - heightFoot - 2 * heightLable - heightFoot
            ' The foot editor gets a sixth of that, at least 20, so 428 gives 71.
            Dim heightTextControlFoot As Integer = heightTextControl \ 6
            If heightTextControlFoot < 20 Then heightTextControlFoot = 20
            ' The head editor is six times its font size high, so a size of 10 gives 60.
            Dim textControlHeadHeight As Integer = CInt(Me.textControlHead.Font.Size * 6)
            ' The canals take the rest, here 428 - 60 - 71 = 297, with a floor of 20.
            Dim heightTextControlCanal As Integer = heightTextControl - textControlHeadHeight - heightTextControlFoot
            If heightTextControlCanal < 20 Then heightTextControlCanal = 20

            ' Top-row controls are placed left to right, with x growing by each visible control's
            ' width. The synchronize button takes what remains, and Math.Max keeps its width from
            ' going negative when the checkboxes are wider than the control.
            Dim x As Integer = 0
            Me.CheckBoxSynchro.SetBounds(x, 0, Me.CheckBoxSynchro.Width, heightFoot)
            x = x + Me.CheckBoxSynchro.Width
            If Me.CheckBoxSwitch.Visible Then
                Me.CheckBoxSwitch.SetBounds(x, 0, Me.CheckBoxSwitch.Width, heightFoot)
                x = x + Me.CheckBoxSwitch.Width
            End If
            If Me.CheckBoxLinesBetweenCanalsSwitch.Visible Then
                Me.CheckBoxLinesBetweenCanalsSwitch.SetBounds(x, 0, Me.CheckBoxLinesBetweenCanalsSwitch.Width, heightFoot)
                x = x + Me.CheckBoxLinesBetweenCanalsSwitch.Width
            End If
            Me.btnSynchroToWord.Enabled = True
            Me.btnSynchroToWord.SetBounds(x, 0, Math.Max(Me.Width - x, 0), heightFoot)

            Me.LabelHeader.SetBounds(0, heightFoot, Me.Width, heightLable)
            Me.textControlHead.SetBounds(0, Me.LabelHeader.Bottom, Me.Width, textControlHeadHeight)

            Dim widthCanal1 As Integer = Me.Width \ 2
            ' Canal 2 takes the remainder, so an odd width loses no pixel: 401 splits into 200 and
            ' 201.
            Dim widthCanal2 As Integer = Me.Width - widthCanal1
            Me.LabelCanal1.SetBounds(0, Me.textControlHead.Bottom, widthCanal1, heightLable)
            Me.LabelCanal2.SetBounds(widthCanal1, Me.textControlHead.Bottom, widthCanal2, heightLable)
            Me.textControlCanal1.SetBounds(0, Me.LabelCanal1.Bottom, widthCanal1, heightTextControlCanal)
            Me.textControlCanal2.SetBounds(widthCanal1, Me.LabelCanal2.Bottom, widthCanal2, heightTextControlCanal)
            If Me.textControlCanal3.Visible Then
                ' These are the same bounds the checkbox handler sets, so a resize keeps the
                ' overlay matched to canal 1's new size.
                Me.textControlCanal3.SetBounds(CInt(textControlCanal1.Location.X + (textControlCanal1.Width / 2)), textControlCanal1.Location.Y, textControlCanal1.Width, textControlCanal1.Height)
            End If
            ' The status labels sit in the middle of the canal labels.
            Me.LabelSynchroNotOk.SetBounds(Me.Width \ 4, Me.LabelCanal1.Top, Me.Width \ 2, heightLable)
            ' Both labels share one rectangle centred across the width. A width of 400 gives x 100
            ' and width 200.
            Me.LabelSynchroOk.SetBounds(Me.Width \ 4, Me.LabelCanal1.Top, Me.Width \ 2, heightLable)

            Me.LabelFoot.SetBounds(0, Me.textControlCanal1.Bottom, Me.Width, heightFoot)
            Me.textControlFoot.SetBounds(0, Me.LabelFoot.Bottom, Me.Width, heightTextControlFoot)
            ' theFoot, when set, is given exactly the foot editor's size and place.
            If theFoot IsNot Nothing Then
                theFoot.Size = Me.textControlFoot.Size
                theFoot.Location = Me.textControlFoot.Location
            End If
            Me.btnFootParam.Height = Me.LabelFoot.Height
            ' The button and combo are centred together on the foot label. With the label at 0 and
            ' 400 wide, an 80 button and a 100 combo put the button at 200 - 90 = 110 and the
            ' combo at 190.
            Me.btnFootParam.Location = New Point(Me.LabelFoot.Left + Me.LabelFoot.Width \ 2 - (Me.btnFootParam.Width + Me.ComboBoxFootUnit.Width) \ 2, Me.LabelFoot.Top)
            Me.ComboBoxFootUnit.Location = New Point(Me.btnFootParam.Right, Me.LabelFoot.Top)
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
