' Fills the captions of labels, buttons and tab pages with language texts looked up by each
' control's Tag, opens a file with the system's default program, and replaces every occurrence of
' a substring in a string. The three caption routines each pass the Tag to loadLanguageResString.
' The language texts therefore have to be loaded before these routines run, or the captions show
' that function's not-loaded message.
Namespace DncnetEdit
Module ModuleGeneral

    Public Sub LoadResStringsLabels(ByRef controls As Control.ControlCollection)
        Dim c As Control
        Dim aLabel As Label
        For Each c In controls
            Try
                ' A control that is not a Label makes this cast throw, and the empty Catch skips
                ' it. Only direct children of the collection are visited, not controls nested
                ' inside containers.
                aLabel = CType(c, Label)
                If aLabel.Tag <> "" Then
                    aLabel.Text = loadLanguageResString(aLabel.Tag)
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub

    Public Sub LoadResStringsButtons(ByRef controls As Control.ControlCollection)
        On Error Resume Next
        Dim c As Control
        Dim aButton As Button
        For Each c In controls
            ' Only the exact type name is matched, so a class derived from Button is not
            ' relabelled.
            If c.GetType.Name = "Button" Then
                aButton = CType(c, Button)
                If aButton.Tag <> "" Then
                    aButton.Text = loadLanguageResString(aButton.Tag)
                End If
            End If
        Next
    End Sub

    Public Sub LoadResStringsTabs(ByRef tabControl As TabControl)
        On Error Resume Next
        Dim aTabPage As TabPage
        For Each aTabPage In tabControl.TabPages
            ' Unlike the label and button routines, the Tag is not checked for emptiness here, and
            ' any error on a page is passed over by On Error Resume Next.
            aTabPage.Text = loadLanguageResString(aTabPage.Tag)
        Next
    End Sub

    ''' <summary>
    ''' Returns the process Id. Returns -1 if Start raises, and 0 when Start returns Nothing because
    ''' no new process was started. Mono's shell opens no document on Unix: there the desktop's
    ''' opener (xdg-open) gets the path, with "/".
    ''' </summary>
    Public Function startFileInDefaultAppication(ByVal fileName As String) As Long
        On Error GoTo L1
        Dim aProcess As Process = If(Environment.OSVersion.Platform = PlatformID.Unix, Process.Start("xdg-open", """" & fileName.Replace("\", "/") & """"), Process.Start(fileName))
        If aProcess IsNot Nothing Then
            Return aProcess.Id
        End If
L0:
        Exit Function
L1:
        startFileInDefaultAppication = -1
        Resume L0
    End Function

    ''' <summary>
    ''' Scans left to right and replaces matches that do not overlap, and inserted text is never
    ''' rescanned. For "a.b.c" with "." and "-", the match at 2 gives "a-" and leaves "b.c". The
    ''' next match gives "a-b-" and leaves "c", and the final miss appends "c" to give "a-b-c". An
    ''' empty search string returns the input unchanged.
    ''' </summary>
    Public Function ReplaceStringsInString(ByVal aString As String, ByVal toReplace As String, ByVal replacement As String) As String
        Dim pos As Integer
        Dim firstPart As String
        Dim lastPart As String
        firstPart = aString
        lastPart = ""
        If toReplace <> "" Then
            Do While Len(firstPart) > 0
                pos = 1
                Dim found As Boolean = False
                ' Keeps the Mid window inside firstPart, so pos runs at most to Len(firstPart) -
                ' Len(toReplace) + 1.
                Do While Len(firstPart) >= Len(toReplace) + pos - 1 And found = False
                    If Mid(firstPart, pos, Len(toReplace)) = toReplace Then
                        found = True
                    Else
                        pos = pos + 1
                    End If
                Loop
                If found Then
                    lastPart = lastPart + Left(firstPart, pos - 1) + replacement
                    ' Drops the pos - 1 characters before the match plus the match itself and
                    ' keeps the rest for the next scan.
                    firstPart = Right(firstPart, Len(firstPart) - pos - (Len(toReplace) - 1))
                Else
                    lastPart = lastPart & firstPart
                    firstPart = ""
                End If
            Loop
        Else
            lastPart = firstPart
        End If
        ReplaceStringsInString = lastPart
    End Function
End Module
End Namespace
