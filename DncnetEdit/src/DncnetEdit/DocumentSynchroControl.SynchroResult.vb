' Builds the synchronized three-channel view by reading each channel's text lines into synchroLine
' records and finding synchronization markers in them. It then links markers with the same label
' and channel set across the three collections and flags links whose order crosses as diagonal.
' Next it rebuilds the collections row by row, padding with blank lines so that linked markers
' land on the same row. Finally it writes the aligned text and per-line colors to the three text
' controls. checkDiagonals and makeSynchroResult read the otherLines links that
' setCorrespondingSynchroLines creates, and the numberNotSynchro count raised while filling is
' lowered again during alignment.
Namespace DncnetEdit
Partial Friend Class DocumentSynchroControl
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Moves the content of the last non-blank line into the collection's final slot and blanks the
    ''' old slot. Nothing moves when that line is already last or is linked to other lines. Example:
    ''' with 5 items where items 3 and 4 have empty text, i stops at 2, item 4 takes item 2's fields
    ''' and item 2 becomes a blank row.
    ''' </summary>
    Private Sub moveLastLine(c As SynchroLineCollection)
        If c Is Nothing Then Exit Sub
        Dim i As Integer
        i = c.Count - 1
        ' Scans backwards past lines whose text is Nothing or empty to find the last line with
        ' content.
        While c.Item(i).text Is Nothing Or c.Item(i).text = ""
            i -= 1
        End While
        If c.Count - 1 = i Then Exit Sub
        ' A linked line keeps its position, because its partners and the row alignment depend on
        ' it.
        If c.Item(i).otherLines IsNot Nothing Then Exit Sub
        c.Item(c.Count - 1).text = c.Item(i).text
        c.Item(c.Count - 1).canal = c.Item(i).canal
        c.Item(c.Count - 1).canalsOfSynchro = c.Item(i).canalsOfSynchro
        c.Item(c.Count - 1).isDiagonal = c.Item(i).isDiagonal
        c.Item(c.Count - 1).SynchroCanalStr = c.Item(i).SynchroCanalStr
        c.Item(c.Count - 1).synchroLabel = c.Item(i).synchroLabel

        c.Item(i).text = Nothing
        ' The cleared slot keeps this collection as its owner, so code that asks a line for its
        ' canal still finds the right collection.
        c.Item(i).canal = c
        c.Item(i).canalsOfSynchro = New Collection
        c.Item(i).isDiagonal = False
        c.Item(i).SynchroCanalStr = Nothing
        c.Item(i).synchroLabel = Nothing


    End Sub

    ''' <summary>
    ''' Appends one synchroLine per string in canal to SyncLineColl, so output order matches input
    ''' order. Each line whose marker string is not empty adds one to numberNotSynchro, and
    ''' makeSynchroResult takes that back off when the line is matched or flagged diagonal.
    ''' </summary>
    Private Sub fillSynchroLines(SyncLineColl As SynchroLineCollection, canal() As String, ByRef numberNotSynchro As Integer)
        If canal Is Nothing Or SyncLineColl Is Nothing Then Exit Sub
        Dim i As Integer
        Dim satz As synchroLine
        Dim kb As Integer
        For i = 0 To UBound(canal)
            satz = New synchroLine()
            satz.canal = SyncLineColl
            satz.isDiagonal = False
            satz.otherLines = Nothing
            satz.text = canal(i)
            Dim s As String
            Dim s_antj As String
            s_antj = satz.text
            ' An empty result means a plain text line. Every branch below sets s to "", so the
            ' While body runs at most once per line.
            s = getSynchronisationBeginString(s_antj)
            If s <> "" Then
                ' A "/" separator, or failing that a "P", selects the label-and-channel-digits
                ' form. Otherwise the "!" and WAITM( forms are tried.
                kb = s.IndexOf("/")
                If kb = -1 Then
                    kb = s.IndexOf("P")
                End If
            End If
            While s <> ""
                If kb >= 0 Then
                    ' The label is the text before the separator. Example: for s = "L0001/23" in
                    ' channel 1, the label is "L0001" and s1 is "23".
                    satz.synchroLabel = s.Substring(0, kb) 'L0000
                    numberNotSynchro += 1
                    Dim s1 As String
                    s1 = s.Substring(kb + 1)
                    Dim s_antj2 As String
                    ' s_antj2 keeps the full digit list, including this channel's own digit,
                    ' before that digit is removed. It becomes SynchroCanalStr so that all
                    ' partners compare the same string.
                    s_antj2 = s1
                    ' Removes the first occurrence of this collection's canalNr, so only the other
                    ' channels are stored in canalsOfSynchro.
                    kb = s1.IndexOf(SyncLineColl.canalNr)
                    If kb >= 0 Then s1 = s1.Substring(0, kb) + s1.Substring(kb + 1)
                    While s1.Length > 0
                        Dim n As Integer
                        n = Nothing
                        Try
                            ' Converts the first character to Integer. A character that is not a
                            ' digit throws, and the Catch turns it into 0.
                            n = s1.Substring(0, 1)
                        Catch ex As Exception
                            n = 0
                        End Try
                        ' Each nonzero digit adds a partner channel. For the "L0001/23" example in
                        ' channel 1, canalsOfSynchro becomes {"2","3"} and SynchroCanalStr becomes
                        ' "23".
                        If n Then
                            s_antj = ""
                            If satz.canalsOfSynchro Is Nothing Then satz.canalsOfSynchro = New Collection
                            satz.canalsOfSynchro.Add(CStr(n))
                            satz.SynchroCanalStr = s_antj2
                        Else
                            s = ""
                        End If
                        s1 = s1.Substring(1)
                    End While
                    s = ""
                Else
                    If s.ToUpper.StartsWith("!") Then
                        ' The "!" form starts SynchroCanalStr with the marker string plus this
                        ' channel's number. The partner digits are then taken from the original
                        ' line split on "!".
                        satz.SynchroCanalStr = s & SyncLineColl.canalNr
                        numberNotSynchro += 1
                        Dim sy() As String
                        sy = Split(s_antj, "!")
                        For kb = LBound(sy) To UBound(sy)
                            Dim number As Integer
                            number = -1
                            Try
                                ' Only the first character of each piece counts. Empty or
                                ' non-digit pieces throw, leave number at -1, and are ignored by
                                ' the 1 to 3 check below.
                                number = sy(kb).Substring(0, 1)
                            Catch ex As Exception

                            End Try

                            If number >= 1 And number <= 3 Then
                                satz.SynchroCanalStr += CStr(number)
                                If satz.canalsOfSynchro Is Nothing Then satz.canalsOfSynchro = New Collection
                                satz.canalsOfSynchro.Add(CStr(number))
                            End If

                        Next
                        ' The label is taken from the last "!" piece, starting at its first "L".
                        ' Without an "L" the label stays unset, and setCorrespondingSynchroLines
                        ' then never links the line.
                        kb = sy(UBound(sy)).IndexOf("L")
                        If kb >= 0 Then
                            satz.synchroLabel = sy(UBound(sy)).Substring(kb)
                        End If

                        ' Rebuilds SynchroCanalStr as "!" followed by the digits in ascending
                        ' order, so marker lines listing the same channels in any order compare
                        ' equal. Example: line "!1!3 L05" in channel 2 gives pieces "", "1" and "3
                        ' L05", channels 1 and 3, label "L05" and SynchroCanalStr "!123".
                        Dim signal As String
                        signal = ""
                        If satz.SynchroCanalStr.IndexOf("!") >= 0 Then signal += "!"
                        If satz.SynchroCanalStr.IndexOf("1") >= 0 Then signal += "1"
                        If satz.SynchroCanalStr.IndexOf("2") >= 0 Then signal += "2"
                        If satz.SynchroCanalStr.IndexOf("3") >= 0 Then signal += "3"
                        satz.SynchroCanalStr = signal

                    ElseIf s.ToUpper.StartsWith("WAITM(") Then 'WAITM(p,1),L01,R=K305
                        Dim s_ery As String
                        s_ery = Nothing
                        Try
                            Dim s_aufber As String
                            ' Spaces are removed from the whole line before searching, so "WAITM (
                            ' p , 1 )" parses like "WAITM(p,1)". A missing ")" throws and leaves
                            ' s_ery Nothing.
                            s_aufber = s_antj.Replace(" ", "")
                            s_ery = s_aufber.Substring(s_aufber.ToUpper.IndexOf("WAITM(") + 6)
                            s_ery = s_ery.Substring(0, s_ery.ToUpper.IndexOf(")"))
                        Catch ex As Exception

                        End Try
                        If s_ery IsNot Nothing Then
                            Dim sy() As String
                            sy = Split(s_ery, ",")
                            ' The first comma-separated argument is the label, and each later
                            ' argument is a channel number.
                            For kb = LBound(sy) To UBound(sy)
                                If kb = LBound(sy) Then
                                    satz.synchroLabel = sy(kb)
                                Else
                                    Dim number As Integer
                                    number = -1
                                    Try
                                        number = sy(kb)
                                    Catch ex As Exception

                                    End Try
                                    ' Channel 4 is treated as channel 3, so a 4 can still match
                                    ' the three shown channels.
                                    If number = 4 Then number = 3

                                    If number >= 1 And number <= 3 Then
                                        satz.SynchroCanalStr += CStr(number)
                                        ' The line's own channel goes into SynchroCanalStr but not
                                        ' into canalsOfSynchro. Example: "WAITM(p,1,2)" in channel
                                        ' 1 gives label "p", SynchroCanalStr "12" and
                                        ' canalsOfSynchro {"2"}.
                                        If number <> satz.canal.canalNr Then
                                            If satz.canalsOfSynchro Is Nothing Then satz.canalsOfSynchro = New Collection
                                            satz.canalsOfSynchro.Add(CStr(number))
                                        Else
                                            number = number
                                        End If
                                    End If
                                End If
                            Next

                            Dim signal As String
                            signal = ""
                            ' Normalizes to the ascending digits with no "!". Partners therefore
                            ' only match when each lists the same channel set, such as
                            ' "WAITM(p,1,2)" in both channels 1 and 2.
                            If satz.SynchroCanalStr IsNot Nothing Then
                                If satz.SynchroCanalStr.IndexOf("1") >= 0 Then signal += "1"
                                If satz.SynchroCanalStr.IndexOf("2") >= 0 Then signal += "2"
                                If satz.SynchroCanalStr.IndexOf("3") >= 0 Then signal += "3"
                                satz.SynchroCanalStr = signal
                            End If
                        End If
                        ' The count rises even when the WAITM arguments could not be parsed, in
                        ' which case the line has no label or channel string.
                        numberNotSynchro += 1

                    End If
                    s = ""
                End If
            End While

            SyncLineColl.Add(satz)
        Next
    End Sub

    ''' <summary>
    ''' Links each marker line of c1 to at most one line in each partner channel it names. A match
    ''' needs equal SynchroCanalStr and synchroLabel and must not already be matched back to c1's
    ''' channel. The links are stored in both lines' otherLines, so either side can find the other.
    ''' </summary>
    Private Sub setCorrespondingSynchroLines(ByRef c1 As SynchroLineCollection, ByRef c2 As SynchroLineCollection, ByRef c3 As SynchroLineCollection)
        Dim ssatz As synchroLine
        Dim satz As synchroLine
        For Each ssatz In c1
            ' Lines with no complete marker, lines flagged isSynchroButNotForThisCanal, and lines
            ' whose correspondences are already complete are skipped.
            If (ssatz.SynchroCanalStr IsNot Nothing And ssatz.synchroLabel IsNot Nothing) _
                AndAlso (ssatz.SynchroCanalStr <> "" And ssatz.synchroLabel <> "") _
                AndAlso Not ssatz.isSynchroButNotForThisCanal AndAlso Not ssatz.CorrespondingSynchroLinesComplete Then

                If ssatz.canalsOfSynchro IsNot Nothing AndAlso ssatz.canalsOfSynchro.Count > 0 Then
                    For Each stimmKanal As String In ssatz.canalsOfSynchro
                        Dim cn As SynchroLineCollection
                        cn = Nothing
                        ' stimmKanal is a String compared with the Integer canalNr, so VB converts
                        ' between them. Digits naming neither c2 nor c3 leave cn Nothing and are
                        ' skipped.
                        If stimmKanal = c2.canalNr Then
                            cn = c2
                        ElseIf stimmKanal = c3.canalNr Then
                            cn = c3
                        End If
                        If cn IsNot Nothing Then
                            If Not ssatz.CorrespondingSynchroForCanalOk(cn.canalNr) Then
                                For Each satz In cn
                                    If (satz.SynchroCanalStr IsNot Nothing And satz.synchroLabel IsNot Nothing) _
                                        AndAlso (satz.SynchroCanalStr <> "" And satz.synchroLabel <> "") _
                                        AndAlso (satz.SynchroCanalStr.Equals(ssatz.SynchroCanalStr) _
                                        And satz.synchroLabel.Equals(ssatz.synchroLabel)) _
                                        AndAlso Not satz.CorrespondingSynchroForCanalOk(ssatz.canal.canalNr) Then
                                        If ssatz.otherLines Is Nothing Then
                                            ssatz.otherLines = New SynchroLineCollection
                                        End If
                                        ssatz.otherLines.Add(satz)
                                        If satz.otherLines Is Nothing Then
                                            satz.otherLines = New SynchroLineCollection
                                        End If
                                        satz.otherLines.Add(ssatz)
                                        ' Stops scanning cn after the first match, so each partner
                                        ' channel gets one link per c1 line.
                                        GoTo loopEnd
                                    End If
                                Next
                            End If
                        End If
loopEnd:
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks c1 in order and flags links that cross. index1 and index2 hold the highest c2 and c3
    ''' positions linked so far. A link to an earlier position than that means the rows cannot be
    ''' aligned without crossing. Example: c1 row 0 links c2 index 5 and c1 row 3 links c2 index 2,
    ''' so 2 &lt; 5 and row 3 plus its partners become diagonal.
    ''' </summary>
    Private Sub checkDiagonals(ByRef c1 As SynchroLineCollection, ByRef c2 As SynchroLineCollection, ByRef c3 As SynchroLineCollection)
        Dim index1 As Integer
        Dim index2 As Integer
        Dim index3 As Integer
        index1 = -1
        index2 = -1
        index3 = -1
        Dim satz1 As synchroLine
        Dim satz As synchroLine
        Dim i As Integer
        i = 0
        While False = (i >= c1.Count)
            satz1 = c1(i)
            If satz1.SynchroCanalStr IsNot Nothing _
                AndAlso satz1.otherLines IsNot Nothing AndAlso Not satz1.isDiagonal Then
                For Each satz In satz1.otherLines
                    ' The position is looked up in the partner's own owning collection, which is
                    ' c2 or c3.
                    index3 = satz.canal.IndexOf(satz)
                    If satz.canal Is c2 Then
                        ' A crossing link does not move index1 forward, so later links are still
                        ' compared with the highest position reached by a non-crossing link.
                        If index3 < index1 Then
                            setIsDiagonal(satz1)
                        Else
                            index1 = index3
                        End If
                    ElseIf satz.canal Is c3 Then
                        If index3 < index2 Then
                            setIsDiagonal(satz1)
                        Else
                            index2 = index3
                        End If
                    End If
                Next
            End If
            i += 1
        End While
    End Sub

    ''' <summary>
    ''' Marks the line and its direct partners diagonal. makeSynchroResult then emits them in place
    ''' rather than aligning them, and showSynchroResult gives them the diagonal color.
    ''' </summary>
    Private Sub setIsDiagonal(ByRef sl As synchroLine)
        If sl IsNot Nothing Then
            sl.isDiagonal = True
            If sl.otherLines IsNot Nothing Then
                For Each satz As synchroLine In sl.otherLines
                    satz.isDiagonal = True
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the next source line for one channel only when the previous one has been emitted. That
    ''' line's canal is repointed to dest. Once src is used up, a new blank line stands in, so the
    ''' other channels can keep advancing.
    ''' </summary>
    Private Sub nextSrcLineSynchroResultIfAciIsNothing(ByRef src As SynchroLineCollection, ByRef actSynchroLine As synchroLine, ByRef i As Integer, ByRef dest As SynchroLineCollection)
        If actSynchroLine Is Nothing Then
            If i < src.Count Then
                actSynchroLine = src.Item(i)
                i += 1
                actSynchroLine.canal = dest
            Else
                actSynchroLine = New synchroLine()
                actSynchroLine.canal = dest
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds new aligned collections one output row per loop pass. In each pass, every channel
    ''' either emits its current line or gets a blank padding line, so sc1, sc2 and sc3 grow by
    ''' exactly one line each. A marker line whose partners are not yet current is held back across
    ''' passes until they arrive.
    ''' </summary>
    Private Sub makeSynchroResult(ByRef c1 As SynchroLineCollection,
                                  ByRef c2 As SynchroLineCollection,
                                  ByRef c3 As SynchroLineCollection,
                                  ByRef numberSynchro As Integer,
                                  ByRef numberNotSynchro As Integer,
                                  ByRef numberDiagonals As Integer)
        Dim actC1SynchroLine As synchroLine
        Dim actC2SynchroLine As synchroLine
        Dim actC3SynchroLine As synchroLine
        actC1SynchroLine = Nothing
        actC2SynchroLine = Nothing
        actC3SynchroLine = Nothing
        Dim sc1, sc2, sc3 As SynchroLineCollection
        sc1 = New SynchroLineCollection()
        sc2 = New SynchroLineCollection()
        sc3 = New SynchroLineCollection()
        sc1.canalNr = 1
        sc2.canalNr = 2
        sc3.canalNr = 3
        Dim satz As synchroLine
        Dim itC1 As Boolean
        Dim itC2 As Boolean
        Dim itC3 As Boolean
        Dim endL As Boolean
        Dim i1, i2, i3 As Integer
        i1 = 0
        i2 = 0
        i3 = 0
        ' The loop continues while any source still has unread lines.
        endL = (i1 >= c1.Count) And (i2 >= c2.Count) And (i3 >= c3.Count)

        While False = endL
            itC1 = False
            itC2 = False
            itC3 = False
            nextSrcLineSynchroResultIfAciIsNothing(c1, actC1SynchroLine, i1, sc1)
            nextSrcLineSynchroResultIfAciIsNothing(c2, actC2SynchroLine, i2, sc2)
            nextSrcLineSynchroResultIfAciIsNothing(c3, actC3SynchroLine, i3, sc3)
            ' Plain lines, diagonal lines and lines flagged isSynchroButNotForThisCanal are
            ' emitted at once. A diagonal line moves from the not-synchronized count to the
            ' diagonal count.
            If actC1SynchroLine.SynchroCanalStr Is Nothing Or actC1SynchroLine.isDiagonal Or actC1SynchroLine.isSynchroButNotForThisCanal Then
                sc1.Add(actC1SynchroLine)
                If actC1SynchroLine.isDiagonal Then
                    numberDiagonals += 1
                    numberNotSynchro -= 1
                End If
                actC1SynchroLine = Nothing
                itC1 = True
            End If
            If actC2SynchroLine.SynchroCanalStr Is Nothing Or actC2SynchroLine.isDiagonal Or actC2SynchroLine.isSynchroButNotForThisCanal Then
                sc2.Add(actC2SynchroLine)
                If actC2SynchroLine.isDiagonal Then
                    numberDiagonals += 1
                    numberNotSynchro -= 1
                End If
                actC2SynchroLine = Nothing
                itC2 = True
            End If
            If actC3SynchroLine.SynchroCanalStr Is Nothing Or actC3SynchroLine.isDiagonal Or actC3SynchroLine.isSynchroButNotForThisCanal Then
                sc3.Add(actC3SynchroLine)
                If actC3SynchroLine.isDiagonal Then
                    numberDiagonals += 1
                    numberNotSynchro -= 1
                End If
                actC3SynchroLine = Nothing
                itC3 = True
            End If

            If actC1SynchroLine IsNot Nothing Then
                ' The local isDiagonal only means that some partner is not the current line of its
                ' channel yet. In that case the line is held, and this channel gets a blank row
                ' below.
                If actC1SynchroLine.CorrespondingSynchroLinesComplete Then
                    Dim isDiagonal As Boolean
                    isDiagonal = False
                    For Each satz In actC1SynchroLine.otherLines
                        If Not ((satz Is actC2SynchroLine) Or (satz Is actC3SynchroLine)) Then
                            isDiagonal = True
                        End If
                    Next
                    ' When every partner is current, they are all emitted on this row. Each
                    ' emitted line moves one from numberNotSynchro to numberSynchro. Example: A in
                    ' c1 links B in c2 while c2's current line is plain; the plain line goes out
                    ' with a blank in sc1, and on the next pass B is current and A and B share a
                    ' row.
                    If Not isDiagonal Then
                        sc1.Add(actC1SynchroLine)
                        For Each satz In actC1SynchroLine.otherLines
                            If satz Is actC2SynchroLine Then
                                sc2.Add(actC2SynchroLine)
                                actC2SynchroLine = Nothing
                                itC2 = True
                                numberSynchro += 1
                                numberNotSynchro -= 1
                            ElseIf satz Is actC3SynchroLine Then
                                sc3.Add(actC3SynchroLine)
                                actC3SynchroLine = Nothing
                                itC3 = True
                                numberSynchro += 1
                                numberNotSynchro -= 1
                            End If
                        Next
                        actC1SynchroLine = Nothing
                        itC1 = True
                        numberSynchro += 1
                        numberNotSynchro -= 1
                    End If
                Else
                    ' A marker whose correspondences are incomplete loses its links.
                    ' showSynchroResult then shows it in the wrong-sync color.
                    actC1SynchroLine.otherLines = Nothing
                    sc1.Add(actC1SynchroLine)
                    actC1SynchroLine = Nothing
                    itC1 = True
                End If
            End If
            If actC2SynchroLine IsNot Nothing Then
                If actC2SynchroLine.CorrespondingSynchroLinesComplete Then
                    Dim isDiagonal As Boolean
                    isDiagonal = False
                    For Each satz In actC2SynchroLine.otherLines
                        If Not ((satz Is actC1SynchroLine) Or (satz Is actC3SynchroLine)) Then
                            isDiagonal = True
                        End If
                    Next
                    If Not isDiagonal Then
                        sc2.Add(actC2SynchroLine)
                        For Each satz In actC2SynchroLine.otherLines
                            If satz Is actC1SynchroLine Then
                                sc1.Add(actC1SynchroLine)
                                actC1SynchroLine = Nothing
                                itC1 = True
                                numberSynchro += 1
                                numberNotSynchro -= 1
                            ElseIf satz Is actC3SynchroLine Then
                                sc3.Add(actC3SynchroLine)
                                actC3SynchroLine = Nothing
                                itC3 = True
                                numberSynchro += 1
                                numberNotSynchro -= 1
                            End If
                        Next
                        actC2SynchroLine = Nothing
                        itC2 = True
                        numberSynchro += 1
                        numberNotSynchro -= 1
                    End If
                Else
                    actC2SynchroLine.otherLines = Nothing
                    sc2.Add(actC2SynchroLine)
                    actC2SynchroLine = Nothing
                    itC2 = True
                End If
            End If
            If actC3SynchroLine IsNot Nothing Then
                If actC3SynchroLine.CorrespondingSynchroLinesComplete Then
                    Dim isDiagonal As Boolean
                    isDiagonal = False
                    For Each satz In actC3SynchroLine.otherLines
                        If Not ((satz Is actC1SynchroLine) Or (satz Is actC2SynchroLine)) Then
                            isDiagonal = True
                        End If
                    Next
                    If Not isDiagonal Then
                        sc3.Add(actC3SynchroLine)
                        For Each satz In actC3SynchroLine.otherLines
                            If satz Is actC1SynchroLine Then
                                sc1.Add(actC1SynchroLine)
                                actC1SynchroLine = Nothing
                                itC1 = True
                                numberSynchro += 1
                                numberNotSynchro -= 1
                            ElseIf satz Is actC2SynchroLine Then
                                sc2.Add(actC2SynchroLine)
                                actC2SynchroLine = Nothing
                                itC2 = True
                                numberSynchro += 1
                                numberNotSynchro -= 1
                            End If
                        Next
                        actC3SynchroLine = Nothing
                        itC3 = True
                        numberSynchro += 1
                        numberNotSynchro -= 1
                    End If
                Else
                    actC3SynchroLine.otherLines = Nothing
                    sc3.Add(actC3SynchroLine)
                    actC3SynchroLine = Nothing
                    itC3 = True
                End If
            End If

            ' Channels that emitted nothing this pass get a blank line, which keeps all three
            ' result collections the same length.
            If False = itC1 Then
                satz = New synchroLine()
                satz.canal = sc1
                sc1.Add(satz)
                itC1 = True
            End If
            If False = itC2 Then
                satz = New synchroLine()
                satz.canal = sc2
                sc2.Add(satz)
                itC2 = True
            End If
            If False = itC3 Then
                satz = New synchroLine()
                satz.canal = sc3
                sc3.Add(satz)
                itC3 = True
            End If


            endL = (i1 >= c1.Count) And (i2 >= c2.Count) And (i3 >= c3.Count)
        End While
        ' The caller's collections are replaced through ByRef by the aligned ones, which are
        ' numbered 1, 2 and 3.
        c1 = sc1
        c2 = sc2
        c3 = sc3
    End Sub

    ''' <summary>
    ''' Shows the three counters built up by fillSynchroLines and makeSynchroResult.
    ''' </summary>
    Private Sub setSynchronizedReportNumber(numberSynchro As Integer, numberNotSynchro As Integer, numberDiagonals As Integer)
        LabelSynchroNumber.Number = numberSynchro
        LabelNotSynchroNumber.Number = numberNotSynchro
        LabelDiagonalSynchroNumber.Number = numberDiagonals
    End Sub

    ''' <summary>
    ''' Joins each collection's lines with newlines into one text per channel. It records 1-based
    ''' row numbers to color: linked markers in the normal or diagonal color, unlinked markers in
    ''' the wrong color, and the first and last rows in the begin/end color.
    ''' </summary>
    Private Sub showSynchroResult(c1 As SynchroLineCollection, c2 As SynchroLineCollection, c3 As SynchroLineCollection)
        addColoredLine1(1, SYNCHRO_BEGIN_END_COLOR)
        addColoredLine2(1, SYNCHRO_BEGIN_END_COLOR)
        addColoredLine3(1, SYNCHRO_BEGIN_END_COLOR)
        Dim text1, text2, text3 As String
        text1 = ""
        text2 = ""
        text3 = ""
        Dim laenge As Integer
        Dim act As Integer
        Dim sl As synchroLine
        act = 0
        For Each sl In c1
            act += 1
            If act = 1 Then
                addLineToText(text1, sl.text)
            Else
                addLineToText(text1, vbNewLine + sl.text)
            End If

            ' Only marker lines are colored. The color depends on whether links survived
            ' makeSynchroResult and on the isDiagonal flag.
            If sl.SynchroCanalStr IsNot Nothing And sl.SynchroCanalStr <> "" Then
                If sl.otherLines IsNot Nothing Then
                    If sl.isDiagonal Then
                        addColoredLine1(act, SYNCHRO_DIAGONAL_COLOR)
                    Else
                        addColoredLine1(act, SYNCHRO_COLOR)
                    End If
                Else
                    addColoredLine1(act, SYNCHRO_WRONG_COLOR)
                End If
            End If
        Next

        Dim i2 As Integer
        i2 = 0
        For Each sl In c2
            i2 += 1
            If i2 = 1 Then
                addLineToText(text2, sl.text)
            Else
                addLineToText(text2, vbNewLine + sl.text)
            End If
            If sl.SynchroCanalStr IsNot Nothing And sl.SynchroCanalStr <> "" Then
                If sl.otherLines IsNot Nothing Then
                    If sl.isDiagonal Then
                        addColoredLine2(i2, SYNCHRO_DIAGONAL_COLOR)
                    Else
                        addColoredLine2(i2, SYNCHRO_COLOR)
                    End If
                Else
                    addColoredLine2(i2, SYNCHRO_WRONG_COLOR)
                End If
            End If

        Next

        Dim i3 As Integer
        i3 = 0
        For Each sl In c3
            i3 += 1
            If i3 = 1 Then
                addLineToText(text3, sl.text)
            Else
                addLineToText(text3, vbNewLine + sl.text)
            End If
            If sl.SynchroCanalStr IsNot Nothing And sl.SynchroCanalStr <> "" Then
                If sl.otherLines IsNot Nothing Then
                    If sl.isDiagonal Then
                        addColoredLine3(i3, SYNCHRO_DIAGONAL_COLOR)
                    Else
                        addColoredLine3(i3, SYNCHRO_COLOR)
                    End If
                Else
                    addColoredLine3(i3, SYNCHRO_WRONG_COLOR)
                End If
            End If

        Next
        ' laenge is the largest line count of the three channels, and the shorter texts are padded
        ' with newlines up to it. Example: with 3, 5 and 4 lines, text1 gets 2 newlines and text3
        ' gets 1.
        laenge = act
        If i2 > laenge Then laenge = i2
        If i3 > laenge Then laenge = i3
        While act < laenge
            addLineToText(text1, vbNewLine)
            act += 1
        End While
        While i2 < laenge
            addLineToText(text2, vbNewLine)
            i2 += 1
        End While
        While i3 < laenge
            addLineToText(text3, vbNewLine)
            i3 += 1
        End While

        addColoredLine1(laenge, SYNCHRO_BEGIN_END_COLOR)
        addColoredLine2(laenge, SYNCHRO_BEGIN_END_COLOR)
        addColoredLine3(laenge, SYNCHRO_BEGIN_END_COLOR)
        Dim set_antj As Boolean
        ' The flag is raised while the Text properties are assigned and then restored to its
        ' earlier value. Code that reads settingLinesAndSynchroParams can therefore tell that
        ' these changes come from here, and a nested call does not clear the flag too early.
        set_antj = settingLinesAndSynchroParams
        settingLinesAndSynchroParams = True
        textControlCanal1.Text = text1
        textControlCanal2.Text = text2
        textControlCanal3.Text = text3
        settingLinesAndSynchroParams = set_antj
    End Sub

    ''' <summary>
    ''' Appends through ByRef, so the caller's string variable is the one that grows.
    ''' </summary>
    Private Sub addLineToText(ByRef theText As String, theLine As String)
        theText += theLine
    End Sub



    ''' <summary>
    ''' Resets each list to a single element. The add methods append after UBound, so real entries
    ''' start at index 1 and element 0 remains a placeholder.
    ''' </summary>
    Private Sub clearColoredLines()
        ReDim coloredLinesC1(0)
        ReDim coloredLinesC2(0)
        ReDim switchcoloredLinesC1(0)
        ReDim switchcoloredLinesC2(0)
        clearColoredLines1()
        clearColoredLines2()
        clearColoredLines3()
    End Sub

    ''' <summary>
    ''' Grows the array by one and stores the line number in the new last slot. Every call copies
    ''' the array.
    ''' </summary>
    Private Sub addColoredLineC1(aLineNr As Integer)
        ReDim Preserve coloredLinesC1(UBound(coloredLinesC1) + 1)
        coloredLinesC1(UBound(coloredLinesC1)) = aLineNr
    End Sub

    Private Sub addColoredLineC2(aLineNr As Integer)
        ReDim Preserve coloredLinesC2(UBound(coloredLinesC2) + 1)
        coloredLinesC2(UBound(coloredLinesC2)) = aLineNr
    End Sub

    Private Sub addSwitchcoloredLineC1(aLineNr As Integer)
        ReDim Preserve switchcoloredLinesC1(UBound(switchcoloredLinesC1) + 1)
        switchcoloredLinesC1(UBound(switchcoloredLinesC1)) = aLineNr
    End Sub

    Private Sub addSwitchcoloredLineC2(aLineNr As Integer)
        ReDim Preserve switchcoloredLinesC2(UBound(switchcoloredLinesC2) + 1)
        switchcoloredLinesC2(UBound(switchcoloredLinesC2)) = aLineNr
    End Sub


    ''' <summary>
    ''' Keeps ColoredLines1 and ColoredLinesColors1 at the same length, so a line number and its
    ''' color share an index.
    ''' </summary>
    Private Sub addColoredLine1(aLineNr As Integer, aColor As Drawing.Color)
        ReDim Preserve ColoredLines1(UBound(ColoredLines1) + 1)
        ColoredLines1(UBound(ColoredLines1)) = aLineNr
        ReDim Preserve ColoredLinesColors1(UBound(ColoredLinesColors1) + 1)
        ColoredLinesColors1(UBound(ColoredLinesColors1)) = aColor
    End Sub

    ''' <summary>
    ''' Both arrays are reset together, which keeps their indexes paired for the next round of
    ''' addColoredLine1 calls.
    ''' </summary>
    Private Sub clearColoredLines1()
        ReDim ColoredLines1(0)
        ReDim ColoredLinesColors1(0)
    End Sub

End Class
End Namespace
