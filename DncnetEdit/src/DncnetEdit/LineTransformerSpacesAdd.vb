' Respaces one program line so that every uppercase letter A to Z begins a new space-separated
' word, leaving lines that need no change untouched. Only the text around the first bracketed
' group is respaced; the group itself is kept as written.
Namespace DncnetEdit
Public Class LineTransformerSpacesAdd
    Implements lineTransformer
    Public Function getTransformedLine(ByVal aLine As String, ByVal aLineNr As Integer) As String Implements lineTransformer.getTransformedLine
        On Error Resume Next
        Dim whatToDo As String
        Dim retstring As String
        If aLineNr <= 2 Then Return aLine
        'wenn es eine comment line ist, dann nichts ändern
        whatToDo = ""
        ' Switch yields Nothing when no condition holds, which CStr turns into an empty string;
        ' "1" means leave the line as is, "2" means it contains a bracket.
        whatToDo = CStr(Switch(InStr(1, aLine, "GOTO") <> 0, "1", InStr(1, aLine, "IF") <> 0, "1"))
        If whatToDo = "" Then
            'check first char for ; < or /, and the line for brackets
            whatToDo = CStr(Switch(InStr(1, aLine, ";") = 1, "1", InStr(1, aLine, "<") = 1, "1", InStr(1, aLine, "/") = 1, "1", InStr(1, aLine, "(") <> 0, "2", InStr(1, aLine, "[") <> 0, "2"))
        End If

        If whatToDo = "" Then
            ' Example: "G01X10 Y20" loses its spaces, gains a space before G, X and Y, and trims
            ' to "G01 X10 Y20".
            retstring = Replace(aLine, " ", "")
            Dim i As Integer

            For i = 65 To 90
                retstring = Replace(retstring, Chr(i), " " & Chr(i))
            Next
            getTransformedLine = Trim(retstring)
        ElseIf whatToDo = "1" Then
            getTransformedLine = aLine
        ElseIf whatToDo = "2" Then
            Dim i As Integer
            Dim aLeft As String, aMid As String, aRight As String
            Dim b As Integer, c As Integer
            ' Parentheses win over square brackets; a missing or misplaced closing bracket returns
            ' the line unchanged.
            b = InStr(aLine, "(")
            c = InStr(aLine, ")")
            If b = 0 Then
                b = InStr(aLine, "[")
                c = InStr(aLine, "]")
            End If
            If b = 0 Or c = 0 Then Return aLine
            If c <= b Then Return aLine
            aLeft = Left(aLine, b - 1)
            ' aMid runs from the opening to the closing bracket inclusive.
            aMid = Mid(aLine, b, c + 1 - b)
            aRight = Right(aLine, Len(aLine) - c)
            aLeft = Replace(aLeft, " ", "")

            For i = 65 To 90
                aLeft = Replace(aLeft, Chr(i), " " & Chr(i))
            Next
            aRight = Replace(aRight, " ", "")

            For i = 65 To 90
                aRight = Replace(aRight, Chr(i), " " & Chr(i))
            Next
            getTransformedLine = Trim(aLeft & " " & aMid & " " & aRight)
        Else
            getTransformedLine = aLine
        End If
        Return getTransformedLine
    End Function
End Class
End Namespace
