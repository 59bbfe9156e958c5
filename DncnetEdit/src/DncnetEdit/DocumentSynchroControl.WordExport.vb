' Exports the synchro view to a new Word document. printSynchroToWord sets up a landscape page
' holding one bordered table and fills it with the path, the head and foot texts, the canal texts
' side by side and the status labels. It then shows Word. Canal texts reach Word through the
' clipboard via copyPasteCanlInWordRange, and drawRectAroundWordParagraphRange is then called on
' those cells with the coloured line lists. Next, getCollectionOfParagraphWordRange captures each
' canal cell's paragraph ranges, and fixWordSynchroForTooLongLines pads the shorter columns with
' blank paragraphs wherever a line wraps, so matching paragraphs stay on the same row.
' SynchroOn3canals chooses between a three-canal layout and a two-canal layout.
#If DEBUG Then
#Else
Option Explicit On
Option Infer Off
#End If
Namespace DncnetEdit
Partial Class DocumentSynchroControl
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Builds and shows the Word export. Word stays hidden with alerts off while the table is
    ''' filled. If anything inside the Try fails, the half-built document is closed unsaved and the
    ''' error is rethrown. Finally always restores visibility, alerts and screen updating, while
    ''' Activate runs only after a successful build.
    ''' </summary>
    Public Sub printSynchroToWord()

        Dim theWordApplication As Word.Application = MsWord.getWdApp

        Dim theWordDocument As Word.Document
        ' Dir returns an empty string when no file matches, so a missing "<ProductName>.dot" in
        ' the startup folder falls back to a blank document; otherwise the new document is based
        ' on that template. This step sits before the Try, so a failure here skips the cleanup
        ' below.
        If Dir(Application.StartupPath & "\" & Application.ProductName & ".dot") = "" Then
            theWordDocument = theWordApplication.Documents.Add()
        Else
            theWordDocument = theWordApplication.Documents.Add(Application.StartupPath & "\" & Application.ProductName & ".dot")
        End If

        Try
        'protection if Word opens with an error
        theWordDocument.Application.ScreenUpdating = False
        theWordDocument.Application.DisplayAlerts = Word.WdAlertLevel.wdAlertsNone
        theWordDocument.Application.Visible = False

        'set the word file to the text font
        With theWordDocument.Range()
            ' The whole document range takes the canal editor's font name and size, so text
            ' written into the table defaults to the on-screen typeface.
            With .Font()
                .Name = theFrmDocument.textControl.Font.Name
                .Size = theFrmDocument.textControl.Font.Size
            End With
        End With

        With theWordDocument.PageSetup
            ' Margins are in points, Word's page unit: 30 top and bottom, 60 left, 20 right.
            .Orientation = Word.WdOrientation.wdOrientLandscape 'landscape mode is compulsary
            .TopMargin = 30
            .BottomMargin = 30
            .LeftMargin = 60
            .RightMargin = 20
        End With

        'footer with page numbers only
        theWordDocument.Sections(1).Footers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).PageNumbers.Add()

        ' histoCanals holds one collection of paragraph ranges per canal column, in column order;
        ' fixWordSynchroForTooLongLines uses that position to tell canal 1, 2 and 3 apart.
        Dim histoCanals As Collection
        ' These three arrays are used only in the two-canal branch, where they are handed to
        ' getSwitchColoredLinesToDraw and then drawn.
        Dim lastButOneColoredLines() As Integer
        Dim lastColoredLines() As Integer
        Dim switchColoredLines() As Integer

        ' Three-canal layout with 9 rows: 1 path, 2 header label, 3 head text, 4 canal labels, 5
        ' canal texts, 6 the three count labels, 7 foot label, 8 foot text, 9 date and version.
        ' Rows 4 and 5 keep their three cells and every other row is merged into one.
        If SynchroOn3canals = True Then
            'mode 3 canal , 9 lines, 3 columns

            theWordDocument.Tables.Add(theWordDocument.Range, 9, 3)
            ' Merging first makes Cells.Item(1) span the whole row, which is the only cell the
            ' code later writes to in these rows.
            theWordDocument.Tables.Item(1).Rows.Item(1).Cells.Merge() 'line path
            theWordDocument.Tables.Item(1).Rows.Item(2).Cells.Merge()
            theWordDocument.Tables.Item(1).Rows.Item(3).Cells.Merge() 'canal 's head
            theWordDocument.Tables.Item(1).Rows.Item(6).Cells.Merge() 'canal 's foot
            theWordDocument.Tables.Item(1).Rows.Item(7).Cells.Merge()
            theWordDocument.Tables.Item(1).Rows.Item(8).Cells.Merge() 'datte and prog name
            theWordDocument.Tables.Item(1).Rows.Item(9).Cells.Merge()


            ' The six border settings give a 0.5 pt single line around the table and between all
            ' of its rows and columns.
            With theWordDocument.Tables.Item(1).Borders(Word.WdBorderType.wdBorderTop)
                .LineStyle = Word.WdLineStyle.wdLineStyleSingle
                .LineWidth = Word.WdLineWidth.wdLineWidth050pt
            End With
            With theWordDocument.Tables.Item(1).Borders(Word.WdBorderType.wdBorderLeft)
                .LineStyle = Word.WdLineStyle.wdLineStyleSingle
                .LineWidth = Word.WdLineWidth.wdLineWidth050pt
            End With
            With theWordDocument.Tables.Item(1).Borders(Word.WdBorderType.wdBorderRight)
                .LineStyle = Word.WdLineStyle.wdLineStyleSingle
                .LineWidth = Word.WdLineWidth.wdLineWidth050pt
            End With
            With theWordDocument.Tables.Item(1).Borders(Word.WdBorderType.wdBorderBottom)
                .LineStyle = Word.WdLineStyle.wdLineStyleSingle
                .LineWidth = Word.WdLineWidth.wdLineWidth050pt
            End With
            With theWordDocument.Tables.Item(1).Borders(Word.WdBorderType.wdBorderHorizontal)
                .LineStyle = Word.WdLineStyle.wdLineStyleSingle
                .LineWidth = Word.WdLineWidth.wdLineWidth050pt
            End With
            With theWordDocument.Tables.Item(1).Borders(Word.WdBorderType.wdBorderVertical)
                .LineStyle = Word.WdLineStyle.wdLineStyleSingle
                .LineWidth = Word.WdLineWidth.wdLineWidth050pt
            End With

            'Global path line
            theWordDocument.Tables.Item(1).Rows.Item(1).Cells.Item(1).Range.Text = theFrmDocument.getPath()

            'Global header line

            theWordDocument.Tables.Item(1).Rows.Item(2).Cells.Item(1).Range.Text = LabelHeader.Text
            copyPasteCanlInWordRange(textControlHead, theWordDocument.Tables.Item(1).Rows.Item(3).Cells.Item(1).Range)

            'Canals lines

            theWordDocument.Tables.Item(1).Rows.Item(4).Cells.Item(1).Range.Text = LabelCanal1.Text
            theWordDocument.Tables.Item(1).Rows.Item(4).Cells.Item(2).Range.Text = LabelCanal2.Text
            theWordDocument.Tables.Item(1).Rows.Item(4).Cells.Item(3).Range.Text = LabelCanal3.Text

            ' Each canal goes into its own column of row 5; an empty canal leaves its cell blank,
            ' because copyPasteCanlInWordRange does nothing for empty text.
            copyPasteCanlInWordRange(textControlCanal1, theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(1).Range)
            copyPasteCanlInWordRange(textControlCanal2, theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(2).Range)
            copyPasteCanlInWordRange(textControlCanal3, theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(3).Range)


            ' Lines are drawn right after pasting and before the ranges are collected and padded;
            ' per-line colours come from ColoredLinesColorsN, with Nothing passed as the single
            ' colour.
            drawRectAroundWordParagraphRange(theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(1).Range, ColoredLines1, ColoredLinesColors1, Nothing)
            drawRectAroundWordParagraphRange(theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(2).Range, ColoredLines2, ColoredLinesColors2, Nothing)
            drawRectAroundWordParagraphRange(theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(3).Range, ColoredLines3, ColoredLinesColors3, Nothing)


            histoCanals = New Collection
            ' The ranges are captured after pasting, so each collection lists the cell's
            ' paragraphs as pasted, including the empty one appended by copyPasteCanlInWordRange.
            histoCanals.Add(getCollectionOfParagraphWordRange(theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(1).Range.Paragraphs))
            histoCanals.Add(getCollectionOfParagraphWordRange(theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(2).Range.Paragraphs))
            histoCanals.Add(getCollectionOfParagraphWordRange(theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(3).Range.Paragraphs))

            fixWordSynchroForTooLongLines(histoCanals)

            'below canal 's lines


            theWordDocument.Tables.Item(1).Rows.Item(6).Cells.Item(1).Range.Text = LabelSynchroNumber.Text & vbCrLf & _
                                                                                   LabelDiagonalSynchroNumber.Text & vbCrLf & _
                                                                                   LabelNotSynchroNumber.Text

            ' Joining three label texts with vbCrLf leaves three paragraphs in the cell, and each
            ' is coloured from its own label. RGB puts red in the low byte, so a pure red label
            ' (255, 0, 0) gives 255 and pure blue (0, 0, 255) gives 16711680, the layout Word's
            ' Font.Color reads.
            With theWordDocument.Tables.Item(1).Rows.Item(6).Cells.Item(1).Range
                With .Paragraphs.Item(1).Range.Font
                    .Color = RGB(LabelSynchroNumber.ForeColor.R, LabelSynchroNumber.ForeColor.G, LabelSynchroNumber.ForeColor.B)
                End With
                With .Paragraphs.Item(2).Range.Font
                    .Color = RGB(LabelDiagonalSynchroNumber.ForeColor.R, LabelDiagonalSynchroNumber.ForeColor.G, LabelDiagonalSynchroNumber.ForeColor.B)
                End With
                With .Paragraphs.Item(3).Range.Font
                    .Color = RGB(LabelNotSynchroNumber.ForeColor.R, LabelNotSynchroNumber.ForeColor.G, LabelNotSynchroNumber.ForeColor.B)
                End With
            End With

            theWordDocument.Tables.Item(1).Rows.Item(7).Cells.Item(1).Range.Text = LabelFoot.Text

            ' Row 8 receives the foot text, and the date and version line goes in row 9.
            copyPasteCanlInWordRange(textControlFoot, theWordDocument.Tables.Item(1).Rows.Item(8).Cells.Item(1).Range)

            'prog version and date
            theWordDocument.Tables.Item(1).Rows.Item(9).Cells.Item(1).Range.Text = Now() & ", " & Application.ProductName & " V " & Application.ProductVersion


        Else
            'mode 2 canal, 11 lines, 2 columns

            theWordDocument.Tables.Add(theWordDocument.Range, 11, 2)
            ' Two-canal layout with 11 rows: 1 path, 2 header label, 3 head text, 4 canal labels,
            ' 5 the two canal texts, 6 synchro verdict, 7 and 8 canal 3 label and text, 9 and 10
            ' foot label and text, 11 date and version. Only rows 4 and 5 keep two cells.
            theWordDocument.Tables.Item(1).Rows.Item(1).Cells.Merge() 'line path
            theWordDocument.Tables.Item(1).Rows.Item(2).Cells.Merge()
            theWordDocument.Tables.Item(1).Rows.Item(3).Cells.Merge() 'canal 's head
            theWordDocument.Tables.Item(1).Rows.Item(6).Cells.Merge() 'canal 's foot
            theWordDocument.Tables.Item(1).Rows.Item(7).Cells.Merge()
            theWordDocument.Tables.Item(1).Rows.Item(8).Cells.Merge() 'datte and prog name
            theWordDocument.Tables.Item(1).Rows.Item(9).Cells.Merge()
            theWordDocument.Tables.Item(1).Rows.Item(10).Cells.Merge()
            theWordDocument.Tables.Item(1).Rows.Item(11).Cells.Merge()

            With theWordDocument.Tables.Item(1).Borders(Word.WdBorderType.wdBorderTop)
                .LineStyle = Word.WdLineStyle.wdLineStyleSingle
                .LineWidth = Word.WdLineWidth.wdLineWidth050pt
            End With
            With theWordDocument.Tables.Item(1).Borders(Word.WdBorderType.wdBorderLeft)
                .LineStyle = Word.WdLineStyle.wdLineStyleSingle
                .LineWidth = Word.WdLineWidth.wdLineWidth050pt
            End With
            With theWordDocument.Tables.Item(1).Borders(Word.WdBorderType.wdBorderRight)
                .LineStyle = Word.WdLineStyle.wdLineStyleSingle
                .LineWidth = Word.WdLineWidth.wdLineWidth050pt
            End With
            With theWordDocument.Tables.Item(1).Borders(Word.WdBorderType.wdBorderBottom)
                .LineStyle = Word.WdLineStyle.wdLineStyleSingle
                .LineWidth = Word.WdLineWidth.wdLineWidth050pt
            End With
            With theWordDocument.Tables.Item(1).Borders(Word.WdBorderType.wdBorderHorizontal)
                .LineStyle = Word.WdLineStyle.wdLineStyleSingle
                .LineWidth = Word.WdLineWidth.wdLineWidth050pt
            End With
            With theWordDocument.Tables.Item(1).Borders(Word.WdBorderType.wdBorderVertical)
                .LineStyle = Word.WdLineStyle.wdLineStyleSingle
                .LineWidth = Word.WdLineWidth.wdLineWidth050pt
            End With

            'global path line

            theWordDocument.Tables.Item(1).Rows.Item(1).Cells.Item(1).Range.Text = theFrmDocument.getPath()

            'global header line

            theWordDocument.Tables.Item(1).Rows.Item(2).Cells.Item(1).Range.Text = LabelHeader.Text
            copyPasteCanlInWordRange(textControlHead, theWordDocument.Tables.Item(1).Rows.Item(3).Cells.Item(1).Range)

            'canals lines

            theWordDocument.Tables.Item(1).Rows.Item(4).Cells.Item(1).Range.Text = LabelCanal1.Text
            theWordDocument.Tables.Item(1).Rows.Item(4).Cells.Item(2).Range.Text = LabelCanal2.Text

            copyPasteCanlInWordRange(textControlCanal1, theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(1).Range)
            copyPasteCanlInWordRange(textControlCanal2, theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(2).Range)

            ' ReDim Preserve to upper bound 0 gives each array one element, so all three exist
            ' before being passed; the same three arrays are reused for canal 2.
            ReDim Preserve lastButOneColoredLines(0)
            ReDim Preserve lastColoredLines(0)
            ReDim Preserve switchColoredLines(0)

            ' When getSwitchColoredLinesToDraw returns True for a canal, its three lists are drawn
            ' over that canal's cell in the order ColorSwitchDoing, ColorSwitchBegin,
            ' ColorSwitchEnded. The canal number and that canal's own switch list pick the data
            ' used.
            If getSwitchColoredLinesToDraw(textControlCanal1.Text, switchcoloredLinesC1, 1, lastButOneColoredLines, lastColoredLines, switchColoredLines) Then
                'trace the switches from their beginning to their end
                'last
                drawRectAroundWordParagraphRange(theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(1).Range, lastColoredLines, Nothing, ColorSwitchDoing, False, True)
                'last but one
                drawRectAroundWordParagraphRange(theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(1).Range, lastButOneColoredLines, Nothing, ColorSwitchBegin)
                'current
                drawRectAroundWordParagraphRange(theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(1).Range, switchColoredLines, Nothing, ColorSwitchEnded)
            End If


            If getSwitchColoredLinesToDraw(textControlCanal2.Text, switchcoloredLinesC2, 2, lastButOneColoredLines, lastColoredLines, switchColoredLines) Then
                'trace the switches from their beginning to their end
                'last
                drawRectAroundWordParagraphRange(theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(2).Range, lastColoredLines, Nothing, ColorSwitchDoing, False, True)
                'last but one
                drawRectAroundWordParagraphRange(theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(2).Range, lastButOneColoredLines, Nothing, ColorSwitchBegin)
                'current
                drawRectAroundWordParagraphRange(theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(2).Range, switchColoredLines, Nothing, ColorSwitchEnded)
            End If

            ' Synchro lines are drawn in ColorSynchroLine after the switch lines of both canals.
            drawRectAroundWordParagraphRange(theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(1).Range, coloredLinesC1, Nothing, ColorSynchroLine)
            drawRectAroundWordParagraphRange(theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(2).Range, coloredLinesC2, Nothing, ColorSynchroLine)

            histoCanals = New Collection
            histoCanals.Add(getCollectionOfParagraphWordRange(theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(1).Range.Paragraphs))
            histoCanals.Add(getCollectionOfParagraphWordRange(theWordDocument.Tables.Item(1).Rows.Item(5).Cells.Item(2).Range.Paragraphs))

            fixWordSynchroForTooLongLines(histoCanals)

            'below canal 's lines
            Dim currentLabel As Label = LabelSynchroNotOk
            ' Row 6 shows LabelSynchroOk when that label is visible and LabelSynchroNotOk
            ' otherwise, in the chosen label's colour.
            If LabelSynchroOk.Visible = True Then
                currentLabel = LabelSynchroOk
            End If
            theWordDocument.Tables.Item(1).Rows.Item(6).Cells.Item(1).Range.Text = currentLabel.Text
            With theWordDocument.Tables.Item(1).Rows.Item(6).Cells.Item(1).Range.Font
                .Color = RGB(currentLabel.ForeColor.R, currentLabel.ForeColor.G, currentLabel.ForeColor.B)
            End With

            ' Canal 3 and the foot are optional here: when their text is empty, rows 7 and 8 or
            ' rows 9 and 10 stay blank but remain in the table. Canal 3 sits below the pair and is
            ' not in histoCanals, so it is not aligned.
            If textControlCanal3.Text <> "" Then
                theWordDocument.Tables.Item(1).Rows.Item(7).Cells.Item(1).Range.Text = LabelCanal3.Text
                copyPasteCanlInWordRange(textControlCanal3, theWordDocument.Tables.Item(1).Rows.Item(8).Cells.Item(1).Range)
            End If
            If textControlFoot.Text <> "" Then
                theWordDocument.Tables.Item(1).Rows.Item(9).Cells.Item(1).Range.Text = LabelFoot.Text

                copyPasteCanlInWordRange(textControlFoot, theWordDocument.Tables.Item(1).Rows.Item(10).Cells.Item(1).Range)
            End If

            'prog version and date
            theWordDocument.Tables.Item(1).Rows.Item(11).Cells.Item(1).Range.Text = Now() & ", " & Application.ProductName & " V " & Application.ProductVersion

        End If


        Catch
            ' Closing with wdDoNotSaveChanges discards the partly built document; Throw then
            ' rethrows the original exception so the caller still receives it.
            theWordDocument.Close(Word.WdSaveOptions.wdDoNotSaveChanges)
            Throw
        Finally
            'protection if Word opens with an error
            theWordApplication.ScreenUpdating = True
            theWordApplication.DisplayAlerts = Word.WdAlertLevel.wdAlertsAll
            theWordApplication.Visible = True
        End Try
        ' Activate brings Word to the front; it is reached only when no exception left the Try.
        theWordDocument.Application.Activate()
    End Sub

    ''' <summary>
    ''' Returns the Range of each paragraph in document order as a 1-based VB Collection; Nothing
    ''' gives an empty collection. These are live Word ranges, and fixWordSynchroForTooLongLines
    ''' adds its padding through them.
    ''' </summary>
    Public Function getCollectionOfParagraphWordRange(ByVal wordParagraphs As Word.Paragraphs) As Collection
        Dim canalHistoOfParagraphWordRange As New Collection

        If Not wordParagraphs Is Nothing Then
            For Each wordParagraph As Word.Paragraph In wordParagraphs
                canalHistoOfParagraphWordRange.Add(wordParagraph.Range)
            Next
        End If

        getCollectionOfParagraphWordRange = canalHistoOfParagraphWordRange
    End Function

    ''' <summary>
    ''' Lines up paragraph i across all canal columns. A first pass records, for each paragraph
    ''' index where any canal wraps, the line count of that paragraph in every canal. A second pass
    ''' adds blank paragraphs after each shorter one until all reach the largest count. Example:
    ''' paragraph 3 takes 3 lines in canal 1 and 1 line in canal 2, so canal 2 gets two added
    ''' paragraphs and paragraph 4 starts on the same row in both columns. Nothing passed in means
    ''' no action.
    ''' </summary>
    Public Sub fixWordSynchroForTooLongLines(ByVal canalsCollectionOfParagraphWordRange As Collection)

        Dim i, j, k, maxNumberOfText, nbPara As Integer
        Dim histoCanal As Collection
        Dim temp As fixWordSynchroForTooLongLinesStruct
        Dim paraHisto As Collection
        Dim nbProgressiveParaMax As Integer

        If Not canalsCollectionOfParagraphWordRange Is Nothing Then

            'fetch the biggest number of text
            maxNumberOfText = 0
            ' maxNumberOfText is the paragraph count of the longest canal; shorter canals are
            ' skipped for indexes beyond their own count.
            For Each histoCanal In canalsCollectionOfParagraphWordRange
                If histoCanal.Count > maxNumberOfText Then
                    maxNumberOfText = histoCanal.Count
                End If
            Next


            ' paraHisto stores one fixWordSynchroForTooLongLinesStruct per wrapping paragraph
            ' index, keyed by that index as a string and added in ascending index order.
            paraHisto = New Collection

            For i = 1 To maxNumberOfText
                For j = 1 To canalsCollectionOfParagraphWordRange.Count
                    histoCanal = canalsCollectionOfParagraphWordRange.Item(j)
                    If i <= histoCanal.Count Then 'there exists a paragraph for paragraphNumber i
                        ' Text no longer than MAX_TEXTLENGTH_SURE_ONE_LINE_ONLY_IN_WORD counts as
                        ' one line without asking Word. Longer text uses ComputeStatistics with
                        ' wdStatisticLines, which counts the lines Word lays the paragraph on.
                        If histoCanal.Item(i).Text.Length > MAX_TEXTLENGTH_SURE_ONE_LINE_ONLY_IN_WORD Then
                            nbPara = CInt(histoCanal.Item(i).ComputeStatistics(Word.WdStatistic.wdStatisticLines))
                        Else
                            nbPara = 1 'no wrapping possible --> 1 line
                        End If
                        'number only if more than one row (i.e. wrapping behaviour)
                        If nbPara > 1 Then
                            'compute paraHisto for canal j if wrapping is present
                            Try
                                ' A key lookup in a VB Collection throws when the key is absent,
                                ' so the Catch branch is where the entry for index i is built. If
                                ' an earlier canal already wrapped at i, the lookup succeeds and
                                ' the stored entry, which already holds every canal's count, is
                                ' kept.
                                temp = DirectCast(paraHisto.Item(CStr(i)), fixWordSynchroForTooLongLinesStruct)
                            Catch ex As Exception
                                temp.paragraphID = i

                                If j = 1 Then 'first canal
                                    temp.numberLinesC1 = nbPara
                                ElseIf j = 2 Then 'second canal
                                    temp.numberLinesC2 = nbPara
                                ElseIf j = 3 Then 'third canal
                                    temp.numberLinesC3 = nbPara
                                End If

                                'compute only for other canals
                                For k = 1 To canalsCollectionOfParagraphWordRange.Count
                                    If k <> j Then
                                        ' A canal with no paragraph i gets a count of 0; it has no
                                        ' range there, so it receives no padding later.
                                        If i <= canalsCollectionOfParagraphWordRange.Item(k).Count Then 'there exists a paragraph for paragraphNumber i
                                            If canalsCollectionOfParagraphWordRange.Item(k).Item(i).Text.Length > MAX_TEXTLENGTH_SURE_ONE_LINE_ONLY_IN_WORD Then
                                                nbPara = CInt(canalsCollectionOfParagraphWordRange.Item(k).Item(i).ComputeStatistics(Word.WdStatistic.wdStatisticLines))
                                            Else
                                                nbPara = 1 'no wrapping possible --> 1 line
                                            End If
                                        Else
                                            nbPara = 0
                                        End If

                                        If k = 1 Then 'first canal
                                            temp.numberLinesC1 = nbPara
                                        ElseIf k = 2 Then 'second canal
                                            temp.numberLinesC2 = nbPara
                                        ElseIf k = 3 Then 'third canal
                                            temp.numberLinesC3 = nbPara
                                        End If
                                    End If
                                Next


                                'store only new structures
                                paraHisto.Add(temp, CStr(i))

                            End Try
                        End If
                    End If
                Next
            Next

            If paraHisto.Count > 0 Then
                ' Entries are visited from the highest paragraph index down, so each insertion
                ' lands below the paragraphs still to be padded. Item(i) with an Integer reads by
                ' position, not by key.
                For i = paraHisto.Count To 1 Step -1
                    temp = DirectCast(paraHisto.Item(i), fixWordSynchroForTooLongLinesStruct)
                    ' nbProgressiveParaMax is the largest line count among the canals actually
                    ' passed; the counts for canal 2 or 3 are read only when that many canals
                    ' exist.
                    nbProgressiveParaMax = temp.numberLinesC1
                    If canalsCollectionOfParagraphWordRange.Count > 1 Then
                        If temp.numberLinesC2 > nbProgressiveParaMax Then
                            nbProgressiveParaMax = temp.numberLinesC2
                        End If
                    End If
                    If canalsCollectionOfParagraphWordRange.Count > 2 Then
                        If temp.numberLinesC3 > nbProgressiveParaMax Then
                            nbProgressiveParaMax = temp.numberLinesC3
                        End If
                    End If
                    'General case
                    For j = 1 To canalsCollectionOfParagraphWordRange.Count
                        Dim labelParagraph As Word.Range
                        ' A canal with fewer paragraphs than paragraphID has no range to pad and
                        ' is skipped.
                        If temp.paragraphID <= canalsCollectionOfParagraphWordRange.Item(j).Count Then
                            labelParagraph = canalsCollectionOfParagraphWordRange.Item(j).Item(temp.paragraphID)
                        Else
                            labelParagraph = Nothing
                        End If
                        If Not labelParagraph Is Nothing Then
                            'If canal1 is concerned
                            If j = 1 Then
                                If temp.numberLinesC1 < nbProgressiveParaMax Then
                                    ' The loop runs the maximum minus this canal's count times,
                                    ' for example addedLine 1 to 2 for counts 1 and 3, and adds
                                    ' one empty paragraph through the stored range on each pass.
                                    For addedLine As Integer = temp.numberLinesC1 To nbProgressiveParaMax - 1
                                        labelParagraph.Paragraphs.Add()
                                    Next
                                End If
                                'Else If canal2 is concerned
                            ElseIf j = 2 Then
                                If temp.numberLinesC2 < nbProgressiveParaMax Then
                                    For addedLine As Integer = temp.numberLinesC2 To nbProgressiveParaMax - 1
                                        labelParagraph.Paragraphs.Add()
                                    Next
                                End If
                                'Else If canal3 is concerned
                            ElseIf j = 3 Then
                                If temp.numberLinesC3 < nbProgressiveParaMax Then
                                    For addedLine As Integer = temp.numberLinesC3 To nbProgressiveParaMax - 1
                                        labelParagraph.Paragraphs.Add()
                                    Next
                                End If
                            End If
                        End If
                    Next
                Next
            End If

        End If


    End Sub

    ''' <summary>
    ''' Moves a canal's formatted text into Word through the clipboard. It selects all of the
    ''' editor, sets focus, copies, pastes into the target range and appends an empty paragraph,
    ''' then restores the editor's first selection. Afterwards the clipboard still holds the canal
    ''' text. For an empty canal, neither the range nor the clipboard is touched.
    ''' </summary>
    Private Sub copyPasteCanlInWordRange(ByRef canal As RichTextBoxDnc.RichTextBoxDnc, ByRef range As Word.Range)
        ' The selection bounds are saved before SelectAll replaces them, so the user's selection
        ' comes back after the copy.
        Dim rtfStart As Integer = canal.Selections(1).Start
        Dim rtfEnd As Integer = canal.Selections(1).End

        If canal.Text <> "" Then
            canal.SelectAll()
            canal.Focus()
            canal.Copy()
            range.Paste()
            range.Paragraphs.Add()
            canal.Selections(1).Start = rtfStart
            canal.Selections(1).End = rtfEnd
        End If
    End Sub

    ''' <summary>
    ''' The four-argument form forwards to the six-argument overload with True for both final flags;
    ''' the switch "last" lists call that overload directly with False, True.
    ''' </summary>
    Private Sub drawRectAroundWordParagraphRange(ByRef globalRange As Word.Range, ByRef ColoredLines() As Integer, ByRef ColoredLinesColors() As Color, ByRef onlyOneColor As Color)
        drawRectAroundWordParagraphRange(globalRange, ColoredLines, ColoredLinesColors, onlyOneColor, True, True)
    End Sub

End Class
End Namespace
