' Strips spaces from the lines of a text, except the first two lines and lines holding GOTO or IF
' or starting with ";", "<" or "/", which pass through unchanged.
Namespace DncnetEdit
Public Class LineTransformerSpacesFilter
    Implements lineTransformer
    Public Function getTransformedLine(ByVal aLine As String, ByVal aLineNr As Integer) As String Implements lineTransformer.getTransformedLine
        On Error Resume Next
        If aLineNr <= 2 Then Return aLine
        Dim result As String
        Dim tt As String
        ' Switch yields Nothing when no test holds, and Nothing matches the "" checks below, so
        ' such lines lose all their spaces.
        tt = Switch(InStr(1, aLine, "GOTO") <> 0, "1", _
                    InStr(1, aLine, "IF") <> 0, "1")
        If tt = "" Then
            tt = Switch(InStr(1, aLine, ";") = 1, "1", _
                    InStr(1, aLine, "<") = 1, "1", _
                    InStr(1, aLine, "/") = 1, "1", _
                    InStr(1, aLine, "(") <> 0, "2", _
                    InStr(1, aLine, "[") <> 0, "2")
        End If

        Select Case tt
            Case ""
                Dim temp As String
                temp = Replace(aLine, " ", "")
                result = Trim(temp)
            Case "1"
                result = aLine
            Case "2"
                Dim po1 As Integer
                Dim po2 As Integer
                ' A "(" takes precedence; "[" is used only when the line has no "(".
                po1 = InStr(aLine, "(")
                po2 = InStr(aLine, ")")
                If po1 = 0 Then
                    po1 = InStr(aLine, "[")
                    po2 = InStr(aLine, "]")
                End If

                ' An unmatched or reversed pair leaves the line untouched.
                If po1 = 0 Or po2 = 0 Then Return aLine
                If po2 <= po1 Then Return aLine
                Dim sx1 As String
                Dim sx2 As String
                Dim sx3 As String
                sx1 = Left(aLine, po1 - 1)
                sx2 = Mid(aLine, po1, (po2 + 1) - po1)
                sx3 = Right(aLine, Len(aLine) - po2)
                ' Only the first bracketed span keeps its spaces, e.g. "A = B ( x y ) + 1" becomes
                ' "A=B( x y )+1".
                result = Trim(Replace(sx1, " ", "") + sx2 + Replace(sx3, " ", ""))
            Case Else
                result = aLine
        End Select
        Return result
    End Function
End Class
End Namespace
