' Keeps an ordered array of ColoredKeyword items, plus a dirty flag that each successful add or
' remove raises. Each added item is given a back-reference to this collection, and removal clears
' it. Loading builds items line by line from a text file, and saving writes items that are not
' comment-begin first and comment-begin items after them. A load or save that completes clears the
' flag, and clone copies both the items and the flag.
Namespace DncnetEdit
Public Class ColoredKeywordCollection
    Private coloredKeyWords() As ColoredKeyword
    Private changed As Boolean

    Public Sub setChanged()
        changed = True
    End Sub

    Public Function hasChanged() As Boolean
        Return changed
    End Function

    Public Sub addItem(ByVal value As ColoredKeyword)
        If Not value Is Nothing Then
            addItemPrivate(value)
            setChanged()
        End If

    End Sub

    Private Sub addItemPrivate(ByVal value As ColoredKeyword)
        If coloredKeyWords Is Nothing Then
            ReDim coloredKeyWords(0)
            coloredKeyWords(0) = value
        Else
            ' ReDim Preserve keeps the existing items while growing the array by one slot, and the
            ' value goes into that new last slot.
            ReDim Preserve coloredKeyWords(UBound(coloredKeyWords) + 1)
            coloredKeyWords(UBound(coloredKeyWords)) = value
        End If
        value.collection = Me
    End Sub

    Public Sub removeItem(ByVal value As ColoredKeyword)
        Dim index As Integer = -1
        Dim ix As Integer
        For ix = 0 To countItems() - 1
            ' Items match by equal word and equal color rather than by reference, and only the
            ' first match is removed.
            If coloredKeyWords(ix).theWord = value.theWord And coloredKeyWords(ix).theColor.Equals(value.theColor) Then
                index = ix
                Exit For
            End If
        Next
        If index <> -1 Then
            ' The new array is one slot shorter. With three items (UBound 2), removing index 1
            ' copies item 0 to slot 0 and item 2 to slot 1. Removing the only item creates a
            ' zero-length array, for which countItems returns 0.
            Dim newKeyWords(UBound(coloredKeyWords) - 1) As ColoredKeyword
            For ix = 0 To index - 1
                newKeyWords(ix) = coloredKeyWords(ix)
            Next
            For ix = index + 1 To UBound(coloredKeyWords)
                newKeyWords(ix - 1) = coloredKeyWords(ix)
            Next
            coloredKeyWords(index).collection = Nothing
            coloredKeyWords = newKeyWords
            setChanged()
        End If
    End Sub

    Public Function countItems() As Integer
        If coloredKeyWords Is Nothing Then
            Return 0
        Else
            Return UBound(coloredKeyWords) + 1
        End If
    End Function

    ''' <summary>
    ''' An out-of-range index, or an empty collection, returns Nothing instead of throwing.
    ''' </summary>
    Public Function getItem(ByVal index As Integer) As ColoredKeyword
        Try
            Return coloredKeyWords(index)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function xmlString() As String
        Dim s As String
        s = "<ColoredKeywordCollection>"
        Dim ix As Integer
        For ix = 0 To countItems() - 1
            s += vbCrLf + "  " + getItem(ix).xmlString()
        Next
        s += vbCrLf + "</ColoredKeywordCollection>"
        ' When the flag is set, a literal "changed" line follows the closing tag, so the result is
        ' not pure XML.
        If hasChanged() Then
            s += vbCrLf + "changed"
        End If
        Return s
    End Function

    Public Sub loadFromFile(ByVal path As String)
        coloredKeyWords = Nothing
        ' If the file cannot be opened or read, the error is ignored. Whatever was loaded so far
        ' stays, and the flag is not reset.
        Try
            Dim reader As System.IO.StreamReader
            Dim colKeyw As ColoredKeyword
            reader = New System.IO.StreamReader(path)
            Dim line As String
            Do
                line = reader.ReadLine()
                ' A line whose parse or add throws is skipped. This attempt also runs once with
                ' the Nothing that ends the loop.
                Try
                    colKeyw = New ColoredKeyword
                    colKeyw.xmlStringLoad(line)
                    addItem(colKeyw)
                Catch ex As Exception
                End Try
            Loop Until line Is Nothing
            reader.Close()
            reader = Nothing
            ' Each addItem during loading raised the flag, so it is reset once the file is fully
            ' read.
            changed = False
        Catch ex As Exception

        End Try
    End Sub

    Public Sub saveToFile(ByVal path As String)
        Try
            Dim writer As System.IO.StreamWriter
            writer = New System.IO.StreamWriter(path)
            writer.WriteLine("<ColoredKeywordCollection>")
            Dim ix As Integer
            ' Two passes ensure that comment-begin keywords are always written after all other
            ' keywords.
            For ix = 0 To countItems() - 1
                If Not getItem(ix).theWordIsCommentBegin Then
                    writer.WriteLine("  " + getItem(ix).xmlString)
                End If
            Next
            For ix = 0 To countItems() - 1
                If getItem(ix).theWordIsCommentBegin Then
                    writer.WriteLine("  " + getItem(ix).xmlString)
                End If
            Next
            writer.WriteLine("</ColoredKeywordCollection>")
            writer.Close()
            writer = Nothing
            changed = False
        Catch ex As Exception
            MsgBox("ColoredKeywordCollection.saveToFile Error: " + ex.Message)
        End Try
    End Sub

    Public Function clone() As ColoredKeywordCollection
        Dim result As New ColoredKeywordCollection
        ' An empty source leaves the result's array as Nothing, and the loop below does not run.
        If Not coloredKeyWords Is Nothing Then ReDim result.coloredKeyWords(UBound(coloredKeyWords))
        Dim ix As Integer
        For ix = 0 To countItems() - 1
            ' Each item is cloned through ColoredKeyword.clone, which is handed the new
            ' collection.
            result.coloredKeyWords(ix) = coloredKeyWords(ix).clone(result)
        Next
        result.changed = changed
        Return result
    End Function

End Class
End Namespace
