' Loads synchronisation settings from a text file. The first six lines fill fixed properties,
' lines inside a <SWITCHING> block go to a SynchroSwitchingParams object, and lines after the
' FootParams: marker become SynchroFootParam entries keyed by name. When a switching block is
' present, the choices M9000 to M9999 are appended to the synchronisation begin strings.
' SwitchingTechnology turns the switching parameters off and on by moving the parsed object to a
' spare field and back, so the object survives the toggle. Read failures are rethrown with the
' file name, line number and line text.
Imports Microsoft.VisualBasic
Imports System.IO

Namespace DncnetEdit
Public Class SynchroFileParams
    Private mySynchroSwitchingParams As SynchroSwitchingParams
    Private mySynchroSwitchingParamsForToggleSwitching As SynchroSwitchingParams


    Private aFirstCanalBeginLine As String
    Private aSecondCanalBeginLine As String
    Private aThirdCanalBeginLine As String
    Private aFootBeginLine As String
    Private aSynchronisationBeginStringArray() As String
    Private aLineNr6 As String

    Private myFootParamCollection As Collection

    Public ReadOnly Property SwitchParams As SynchroSwitchingParams
        Get
            Return mySynchroSwitchingParams
        End Get
    End Property
    ''' <summary>
    ''' Setting False parks the active parameters in the spare field. Setting True restores them,
    ''' and the property stays False if no switching block was parsed.
    ''' </summary>
    Public Property SwitchingTechnology As Boolean
        Get
            Return Not mySynchroSwitchingParams Is Nothing
        End Get
        Set(value As Boolean)
            If value Then
                If mySynchroSwitchingParams Is Nothing Then
                    mySynchroSwitchingParams = mySynchroSwitchingParamsForToggleSwitching
                    mySynchroSwitchingParamsForToggleSwitching = Nothing
                End If
            Else
                If Not mySynchroSwitchingParams Is Nothing Then
                    mySynchroSwitchingParamsForToggleSwitching = mySynchroSwitchingParams
                    mySynchroSwitchingParams = Nothing
                End If
            End If
        End Set
    End Property

    Public Sub New(ByVal synchroFileParamsIniFileName As String)
        If Not File.Exists(synchroFileParamsIniFileName) Then Throw New Exception("SynchroFileParams constructor: the file " + synchroFileParamsIniFileName + " does not exist!" + vbCrLf)
        Dim Li As Integer
        Dim line As String
        Dim cpt As Integer
        Dim resOK As Boolean
        Dim switchTechnolChoicesAdded As Boolean
        Dim lineSwitching As Boolean
        Dim streamR As StreamReader = Nothing
        Try
            Li = 0
            line = ""
            streamR = New StreamReader(File.Open(synchroFileParamsIniFileName, FileMode.Open, FileAccess.Read), System.Text.Encoding.Default)
            switchTechnolChoicesAdded = False
            Do
                line = ""
                Li = Li + 1
                line = streamR.ReadLine
                ' resOK turns True at the FootParams: marker. Until then each line is matched by
                ' its position; afterwards each non-null line goes to addFootParam.
                If Not resOK Then
                    Select Case Li
                        Case 1
                            Me.FirstCanalBeginLine = line
                            Continue Do
                        Case 2
                            Me.SecondCanalBeginLine = line
                            Continue Do
                        Case 3
                            Me.ThirdCanalBeginLine = line
                            Continue Do
                        Case 4
                            Me.FootBeginLine = line
                            Continue Do
                        ' If the file ends before its fifth line, Nothing reaches this setter,
                        ' which throws, and the catch below reports the error.
                        Case 5
                            Me.SynchronisationBeginStringSet = line
                            Continue Do
                        Case 6
                            ' Only "132" is kept as given; any other sixth line, including a
                            ' missing one, is stored as "123".
                            If line = "132" Then
                                Me.LineNr6 = line
                            Else
                                Me.LineNr6 = "123"
                            End If
                            Continue Do
                        Case Else
                            If line Is Nothing Then Continue Do
                            ' The opening tag line itself is passed to intitFromFileLine, because
                            ' lineSwitching is set before the check; the closing tag line is not
                            ' passed.
                            If line.Trim.ToUpper = "<SWITCHING>" Then
                                lineSwitching = True
                                switchTechnolChoicesAdded = True
                            ElseIf line.Trim.ToUpper = "</SWITCHING>" Then
                                lineSwitching = False
                            End If
                            If lineSwitching Then
                                If Me.mySynchroSwitchingParams Is Nothing Then Me.mySynchroSwitchingParams = New SynchroSwitchingParams
                                Me.mySynchroSwitchingParams.intitFromFileLine(line)
                            ElseIf line.StartsWith("FootParams:") Then
                                resOK = True
                                line = streamR.ReadLine
                            End If
                            Continue Do
                    End Select
                End If
                If line Is Nothing Then Exit Do
                addFootParam(line, cpt)
                ' cpt numbers foot lines from 0 in file order, and also counts lines that
                ' addFootParam does not store.
                cpt = cpt + 1
            Loop While Not line Is Nothing

            ' Builds "M9000,M9001,…,M9999", 1000 entries, and appends it unless the current set
            ' already contains that exact string. The getter's '|' separators are turned into
            ' commas so that the setter splits the result back into entries.
            If switchTechnolChoicesAdded Then
                Dim mSwitchChoices As String = "M9000"
                Dim mi As Integer = 9001
                Do While mi <= 9999
                    mSwitchChoices = mSwitchChoices & ",M" & mi
                    mi += 1
                Loop
                Dim ssbss As String = Me.SynchronisationBeginStringSet.Replace("|", ",")
                If ssbss = "" Then
                    ssbss = mSwitchChoices
                ElseIf ssbss.IndexOf(mSwitchChoices) < 0 Then
                    ssbss = ssbss & "," & mSwitchChoices
                End If
                If SynchronisationBeginStringSet <> ssbss Then
                    SynchronisationBeginStringSet = ssbss
                End If
            End If

            streamR.Close()
            streamR = Nothing
        Catch ex As Exception
            ' Closes the reader before wrapping the error, so the file is not left open.
            If Not streamR Is Nothing Then streamR.Close()
            Throw New Exception("SynchroFileParams reading the file " & synchroFileParamsIniFileName & vbCrLf &
                                 "problem reading right parameters at line " & Li & vbCrLf &
                                 "line is " & line & vbCrLf, ex)
        End Try
        If Me.FirstCanalBeginLine Is Nothing Then Throw New Exception("SynchroFileParams constructor: FirstCanalBeginLine not set" + vbCrLf)
        If Me.SecondCanalBeginLine Is Nothing Then Throw New Exception("SynchroFileParams constructor: SecondCanalBeginLine not set" + vbCrLf)
        Dim s As String = Me.ThirdCanalBeginLine
        s = Me.FootBeginLine
        If Me.SynchronisationBeginStringSet Is Nothing Then Throw New Exception("SynchroFileParams constructor: SynchronisationBeginStringSet not set" + vbCrLf)
    End Sub

    ''' <summary>
    ''' On Error Resume Next leaves each field that fails at its default, for example on a line with
    ''' fewer than seven ';'-separated fields or a value that does not convert to Integer or
    ''' Boolean. A param already in the collection makes Add fail, so the first line with that key
    ''' is the one kept.
    ''' </summary>
    Private Sub addFootParam(ByVal footParamFileLine As String, ByVal Nr As Integer)
        On Error Resume Next
        Dim aSynchroFootParam As New SynchroFootParam
        Dim strArray() As String
        strArray = Split(footParamFileLine, ";")
        With aSynchroFootParam
            .param = strArray(0)
            .UnitMicronMultiplicator = strArray(1)
            .ChangeUnit = strArray(2)
            .LabelFr = strArray(3)
            .LabelDe = strArray(4)
            .LabelEn = strArray(5)
            .LabelIt = strArray(6)
            .NR = Nr
        End With 'aSynchroFootParam
        Me.FootParamCollection.Add(aSynchroFootParam, aSynchroFootParam.param)
    End Sub

    Public Property FirstCanalBeginLine As String
        Get
            Return aFirstCanalBeginLine
        End Get
        Set(ByVal value As String)
            If aFirstCanalBeginLine = value Then Exit Property
            aFirstCanalBeginLine = value
        End Set
    End Property

    Public Property SecondCanalBeginLine As String
        Get
            Return aSecondCanalBeginLine
        End Get
        Set(ByVal value As String)
            If aSecondCanalBeginLine = value Then Exit Property
            aSecondCanalBeginLine = value
        End Set
    End Property

    Public Property ThirdCanalBeginLine As String
        Get
            Return aThirdCanalBeginLine
        End Get
        Set(ByVal value As String)
            If aThirdCanalBeginLine = value Then Exit Property
            aThirdCanalBeginLine = value
        End Set
    End Property

    Public Property FootBeginLine As String
        Get
            Return aFootBeginLine
        End Get
        Set(ByVal value As String)
            If aFootBeginLine = value Then Exit Property
            aFootBeginLine = value
        End Set
    End Property

    Public Property SynchronisationBeginStringSet As String
        Get
            ' Returns an empty string, not Nothing, when no set was ever assigned.
            If aSynchronisationBeginStringArray Is Nothing Then Return ""
            Dim totalString As String = ""
            Try
                Dim s As String
                For Each s In aSynchronisationBeginStringArray
                    If totalString <> "" Then totalString = totalString + "|"
                    totalString = totalString + s
                Next
            Catch ex As Exception
                totalString = ""
            End Try
            Return totalString
        End Get
        Set(ByVal value As String)
            ' The broken-bar character is used as separator when present; otherwise the value is
            ' split on commas. The getter joins with '|', so text read from it must have its
            ' separators converted before being written back, as the constructor does.
            If value.Contains("¦") Then
                aSynchronisationBeginStringArray = Split(value, "¦")
            Else
                aSynchronisationBeginStringArray = Split(value, ",")
            End If
        End Set
    End Property

    Public Property LineNr6 As String
        Get
            Return aLineNr6
        End Get
        Set(ByVal value As String)
            If aLineNr6 = value Then Exit Property
            aLineNr6 = value
        End Set
    End Property


    Public ReadOnly Property SynchronisationBeginStringArray() As String()
        Get
            Return aSynchronisationBeginStringArray
        End Get
    End Property

    Public ReadOnly Property FootParamCollection As Collection
        Get
            ' Created on first access, so addFootParam never adds to Nothing.
            If myFootParamCollection Is Nothing Then myFootParamCollection = New Collection
            Return myFootParamCollection
        End Get
    End Property

End Class

''' <summary>
''' One foot parameter row: the name used as the collection key, a unit multiplicator, a unit-change
''' flag, labels in four languages, and NR, its 0-based position among the foot lines.
''' </summary>
Public Class SynchroFootParam
    Public param As String
    Public UnitMicronMultiplicator As Integer
    Public ChangeUnit As Boolean
    Public LabelFr As String
    Public LabelDe As String
    Public LabelEn As String
    Public LabelIt As String
    Public NR As Integer
End Class
End Namespace
