' Holds the state of a user control with a head box, three channel text boxes and a foot box, each
' with a label, plus buttons, checkboxes and number labels. The remaining fields are colors,
' re-entry and pending-work flags, switch text and colored-line arrays used when marking
' synchronized lines. The constructor runs the designer setup, and Dispose releases the component
' container and detaches the owning document form.
Imports System.Math
Imports ScintillaNET

Namespace DncnetEdit
Partial Friend Class DocumentSynchroControl
    Inherits System.Windows.Forms.UserControl

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LabelHeader As System.Windows.Forms.Label
    Public WithEvents textControlHead As RichTextBoxDnc.RichTextBoxDnc
    Friend WithEvents LabelCanal1 As System.Windows.Forms.Label
    Public WithEvents textControlCanal1 As RichTextBoxDnc.RichTextBoxDnc
    Public WithEvents textControlCanal2 As RichTextBoxDnc.RichTextBoxDnc
    Friend WithEvents LabelCanal2 As System.Windows.Forms.Label
    Public WithEvents textControlCanal3 As RichTextBoxDnc.RichTextBoxDnc
    Friend WithEvents LabelFoot As System.Windows.Forms.Label
    Public WithEvents textControlFoot As RichTextBoxDnc.RichTextBoxDnc
    Friend WithEvents LabelCanal3 As System.Windows.Forms.Label
    Friend WithEvents LabelSynchroNotOk As System.Windows.Forms.Label
    Friend WithEvents LabelSynchroOk As System.Windows.Forms.Label
    Friend WithEvents btnFootParam As System.Windows.Forms.Button
    Friend WithEvents ComboBoxFootUnit As System.Windows.Forms.ComboBox
    Friend WithEvents LabelSynchroNumber As LabelWithNumber
    Friend WithEvents LabelDiagonalSynchroNumber As LabelWithNumber
    Friend WithEvents LabelNotSynchroNumber As LabelWithNumber
    Friend WithEvents btnSynchroToWord As System.Windows.Forms.Button
    Friend WithEvents CheckBoxSwitch As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxLinesBetweenCanalsSwitch As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSynchro As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Shared fields, so there is one copy for the class rather than one per control.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As DocumentSynchroControl
    Private Shared m_InitializingDefInstance As Boolean

#Region "Public declarations"
    'DO NOT DELETE HERE
    Private dimHasChanged As Boolean = True 'If True new senselist dimension will be set.

    ''' <summary>
    ''' Dispose checks this field and, when it is set, detaches it through setfrmDocument(Nothing).
    ''' </summary>
    Public theFrmDocument As frmDocument

    Private isUpdatingscrollTextControlCanalToSameLines As Boolean
    Private hasJustReactedOnCtrlPlusKey As Boolean 'if action has been done by ctrl + key then mouse and key do not go on following actionx


    ''' <summary>
    ''' These are instance fields rather than constants, so each control can be given its own
    ''' marking colors.
    ''' </summary>
    Public SYNCHRO_COLOR As Color = Color.Green
    Public SYNCHRO_DIAGONAL_COLOR As Color = Color.Orange
    Public SYNCHRO_WRONG_COLOR As Color = Color.Red
    Public SYNCHRO_BEGIN_END_COLOR As Color = Color.Blue

    Private the_synchroOn3canals As Boolean
    Private ColorSynchroLine As Color = Color.Green
    ''' <summary>
    ''' The three switch colors are steps of one blue: red and green rise by 65 each step (50, 115,
    ''' 180) while blue stays at 255, giving progressively lighter shades.
    ''' </summary>
    Private ColorSwitchBegin As Color = Color.FromArgb(50, 50, 255)
    Private ColorSwitchDoing As Color = Color.FromArgb(115, 115, 255)
    Private ColorSwitchEnded As Color = Color.FromArgb(180, 180, 255)
    Private ColorSynchroWrong As Color = Color.FromArgb(255, 200, 200)
    ''' <summary>
    ''' There is one flag for each of the five text boxes.
    ''' </summary>
    Private isRefreshingByPainttextControlFoot As Boolean
    Private isRefreshingByPainttextControlCanal1 As Boolean
    Private isRefreshingByPainttextControlCanal2 As Boolean
    Private isRefreshingByPainttextControlCanal3 As Boolean
    Private isRefreshingByPainttextControlHead As Boolean
    ''' <summary>
    ''' There is one flag for each of the three channel boxes; head and foot have none.
    ''' </summary>
    Private isTextChangeNeedSynchroAfterSelChangeCanal1 As Boolean
    Private isTextChangeNeedSynchroAfterSelChangeCanal2 As Boolean
    Private isTextChangeNeedSynchroAfterSelChangeCanal3 As Boolean

    Private mySynchroSwitchParams As SynchroSwitchingParams

    Private switchLinesBeforeCanals As String
    Private switchLinesBetweenCanals As String
    Private switchLinesAfterCanals As String
    Private switchCanal2IsBeforeCanal1 As Boolean
    Private synchroWrongMessageShowDone As Boolean = False
    Private synchroIsWrong As Boolean = False
    Private settingValueOfCheckBoxSwitchByProgram As Boolean = False
    Friend theSynchroFileParams As SynchroFileParams
    Private settingLinesAndSynchroParams As Boolean

    'comme cette variable est utilisée à la fois en lecture et et ecriture (set) dans le process et dans les propriété, il faut
    'mettre une Globale pour qu'elle soit diponible Public: 
    Private coloredLinesC1(0) As Integer
    ''' <summary>
    ''' An array declared with (0) has upper bound 0, so each of these starts with one element
    ''' holding 0, not as an empty array.
    ''' </summary>
    Private coloredLinesC2(0) As Integer
    Private switchcoloredLinesC1(0) As Integer
    Private switchcoloredLinesC2(0) As Integer

    ''' <summary>
    ''' These are declared in pairs per channel: an Integer line array beside a Color array, both
    ''' starting with one element.
    ''' </summary>
    Private ColoredLines1(0) As Integer
    Private ColoredLinesColors1(0) As Color

    Private ColoredLines2(0) As Integer
    Private ColoredLinesColors2(0) As Color

    Private ColoredLines3(0) As Integer
    Private ColoredLinesColors3(0) As Color


#End Region 'Public declarations


    Private Const MAX_TEXTLENGTH_SURE_ONE_LINE_ONLY_IN_WORD As Integer = 12

    ''' <summary>
    ''' The designer setup runs first, before any other code in the constructor.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl1 remplace la méthode Dispose pour nettoyer la liste des composants.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call, so the container and document form
        ' are released only then. On the finalizer path, only the base class runs.
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            ' A control that was never attached to a form skips the setfrmDocument call.
            If Not (theFrmDocument Is Nothing) Then
                setfrmDocument(Nothing)
            End If
        End If
        ' The base Dispose runs on both paths, after this class's own cleanup.
        MyBase.Dispose(Disposing)
    End Sub

End Class
End Namespace
