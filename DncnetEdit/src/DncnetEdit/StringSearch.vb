' Finds one occurrence of a string in a text, forward or backward from an index. It can ignore
' case by lowering both strings and can require a whole-word match, which it gets by recursing one
' character past each rejected hit.
Namespace DncnetEdit
Public Class StringSearch
    Public Function getIndexOfSearchedString(ByVal stringToSearchIn As String, ByVal stringToSearch As String, ByVal fromIndex As Integer, ByVal matchCase As Boolean, ByVal findWholeWordOnly As Boolean, ByVal forward As Boolean) As Integer
        Dim pos As Integer
        pos = -1
        ' Null or empty strings, or a fromIndex outside 0 to the text length, give -1.
        If (stringToSearchIn Is Nothing Or stringToSearch Is Nothing) OrElse (stringToSearchIn = "" Or stringToSearch = "") OrElse fromIndex < 0 OrElse fromIndex > stringToSearchIn.Length Then Return pos
        If forward Then
            If matchCase Then
                pos = stringToSearchIn.IndexOf(stringToSearch, fromIndex)
            Else
                pos = stringToSearchIn.ToLower.IndexOf(stringToSearch.ToLower, fromIndex)
            End If
        Else
            If matchCase Then
                pos = stringToSearchIn.LastIndexOf(stringToSearch, fromIndex)
            Else
                pos = stringToSearchIn.ToLower.LastIndexOf(stringToSearch.ToLower, fromIndex)
            End If
        End If
        If findWholeWordOnly And Not pos = -1 Then
            Dim b As Boolean = True
            Dim indexJ As Integer
            If pos > 0 Then
                If Char.IsLetterOrDigit(stringToSearchIn.Chars(pos - 1)) Then
                    b = False
                End If
            End If
            If b Then
                If pos + stringToSearch.Length < stringToSearchIn.Length Then
                    If Char.IsLetterOrDigit(stringToSearchIn.Chars(pos + stringToSearch.Length)) Then
                        b = False
                    End If
                End If
            End If
            ' A hit touching a letter or digit is rejected and the search restarts one character
            ' on. For "concat cat", searching "cat" forward hits 3, which is rejected after 'n',
            ' and then 7, which is accepted.
            If Not b Then
                If forward Then
                    indexJ = pos + 1
                Else
                    indexJ = pos - 1
                End If
                pos = Me.getIndexOfSearchedString(stringToSearchIn, stringToSearch, indexJ, matchCase, findWholeWordOnly, forward)
            End If
        End If
        Return pos
    End Function

End Class
End Namespace
