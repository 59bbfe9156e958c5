Namespace DncnetEdit
''' <summary>
''' The &lt;SWITCHING&gt; block of a synchro parameter file, one NAME=value line each:
''' CODE (the switching code, second line of both canals), CANAL1BEGIN, CANAL1END, CANAL2BEGIN,
''' CANAL2END (lines that open and close each canal in the program) and CANAL1ON, CANAL1OFF,
''' CANAL2ON, CANAL2OFF (beginnings of the lines that switch a canal section on and off).
''' Lines are compared trimmed and without case.
''' </summary>
Public Class SynchroSwitchingParams
    Private values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public ReadOnly Property SwitchingCode As String
        Get
            Return getValue("CODE")
        End Get
    End Property

    Private Function getValue(ByVal name As String) As String
        Dim v As String = Nothing
        If values.TryGetValue(name, v) Then Return v
        Return ""
    End Function

    ''' <summary>
    ''' Keeps a NAME=value line; the tag lines and lines without '=' are ignored.
    ''' </summary>
    Public Sub intitFromFileLine(ByVal line As String)
        If line Is Nothing Then Exit Sub
        Dim i As Integer = line.IndexOf("="c)
        If i <= 0 Then Exit Sub
        values(line.Substring(0, i).Trim) = line.Substring(i + 1).Trim
    End Sub

    Private Function lineStartsWith(ByVal line As String, ByVal name As String) As Boolean
        Dim v As String = getValue(name)
        If line Is Nothing Or v = "" Then Return False
        Return line.Trim.StartsWith(v, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Function isCanal1SwitchON(ByVal line As String) As Boolean
        Return lineStartsWith(line, "CANAL1ON")
    End Function
    Public Function isCanal1SwitchOFF(ByVal line As String) As Boolean
        Return lineStartsWith(line, "CANAL1OFF")
    End Function
    Public Function isCanal2SwitchON(ByVal line As String) As Boolean
        Return lineStartsWith(line, "CANAL2ON")
    End Function
    Public Function isCanal2SwitchOFF(ByVal line As String) As Boolean
        Return lineStartsWith(line, "CANAL2OFF")
    End Function

    ''' <summary>
    ''' Splits the program: lines before the first canal, the first canal (from its BEGIN line to its
    ''' END line), the lines between, the second canal, the lines after. canal2IsBeforeCanal1 tells
    ''' which canal came first. Parts are joined with CRLF.
    ''' </summary>
    Public Sub separateTextToCanals(ByVal lines() As String, ByRef canal2IsBeforeCanal1 As Boolean, ByRef linesBefore As String, ByRef linesBetween As String, ByRef linesAfter As String, ByRef canal1Text As String, ByRef canal2Text As String)
        Dim parts(4) As List(Of String)
        For p As Integer = 0 To 4
            parts(p) = New List(Of String)
        Next
        ' part: 0 before, 1 first canal, 2 between, 3 second canal, 4 after
        Dim part As Integer = 0
        Dim firstCanal As Integer = 0
        Dim canalsDone As Integer = 0
        For Each line As String In lines
            If (part = 0 Or part = 2) And canalsDone < 2 Then
                Dim canal As Integer = 0
                If lineStartsWith(line, "CANAL1BEGIN") And firstCanal <> 1 Then canal = 1
                If canal = 0 And lineStartsWith(line, "CANAL2BEGIN") And firstCanal <> 2 Then canal = 2
                If canal <> 0 Then
                    If firstCanal = 0 Then firstCanal = canal
                    part = part + 1
                End If
            End If
            parts(part).Add(line)
            If part = 1 Or part = 3 Then
                Dim actCanal As Integer = If(part = 1, firstCanal, 3 - firstCanal)
                If lineStartsWith(line, "CANAL" & actCanal & "END") Then
                    canalsDone = canalsDone + 1
                    part = part + 1
                End If
            End If
        Next
        canal2IsBeforeCanal1 = (firstCanal = 2)
        linesBefore = String.Join(vbCrLf, parts(0))
        linesBetween = String.Join(vbCrLf, parts(2))
        linesAfter = String.Join(vbCrLf, parts(4))
        If canal2IsBeforeCanal1 Then
            canal2Text = String.Join(vbCrLf, parts(1))
            canal1Text = String.Join(vbCrLf, parts(3))
        Else
            canal1Text = String.Join(vbCrLf, parts(1))
            canal2Text = String.Join(vbCrLf, parts(3))
        End If
    End Sub
End Class
End Namespace
