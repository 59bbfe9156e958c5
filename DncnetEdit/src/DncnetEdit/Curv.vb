' Splits a program file's lines into named sections and joins edited sections back into one text;
' it also reads key/value texts from an XML resource file and keeps renumbering settings in a
' small XML-like file. TMultiProg's constructor reads the ini lines and builds one TSectionParams
' for each of header, main program, program and footer, in that order. It also reads the BETWEEN
' block. GetSections then walks the file lines once. It opens and closes TSection objects, and
' EndTreatement finishes each one by stripping a trailing BETWEEN block and setting its name.
' JoinSections or GetStringSection turn sections back into text, while each TSectionParams carries
' a flag set during the walk that stops it from matching a start line again.
Imports System.Xml

Namespace DncnetEdit
''' <summary>
''' One section of the file: the start line kept apart or shown, the editable lines, the end line
''' kept apart or shown, and a BETWEEN block cut off the tail.
''' </summary>
Public Class TSection
    Public Property SectionParams As TSectionParams
    Public Property Name As String = ""
    ''' <summary>
    ''' Holds the start line when the parameters say not to show it; it stays empty when the start
    ''' line went into LinesToShow, which SetName relies on to count line positions.
    ''' </summary>
    Public Property LineBefore As String = ""
    Public Property LinesToShow As New List(Of String)
    Public Property LineAfter As String = ""
    ''' <summary>
    ''' The default is a one-element array whose element is Nothing, so JoinSections still sees
    ''' Length &gt; 0 for a section with no BETWEEN block and joins it to an empty string.
    ''' </summary>
    Public Property SecBetween As String() = New String(0) {}

    ''' <summary>
    ''' Uses the VB Split, so an empty text gives one empty line rather than none, and "a" &amp;
    ''' NewLine &amp; "b" gives the two lines "a" and "b"; GetTextToShow is the inverse.
    ''' </summary>
    Public Sub SetLinesToShow(ByVal aText As String)
        Me.LinesToShow.Clear()
        Me.LinesToShow.AddRange(Split(aText, Environment.NewLine))
    End Sub
    Public Function GetTextToShow() As String
        Return String.Join(Environment.NewLine, Me.LinesToShow.ToArray)
    End Function
    ''' <summary>
    ''' An explicit Name in the parameters wins; otherwise LineForName counts lines with LineBefore
    ''' as position 0 when it is set. With LineBefore set, LineForName 0 picks LineBefore and 1
    ''' picks LinesToShow(0); without it, 0 picks LinesToShow(0). An index past the end leaves Name
    ''' unchanged, which by default is "".
    ''' </summary>
    Public Sub SetName()
        If Not Me.SectionParams.Name = "" Then
            Me.Name = Me.SectionParams.Name.Replace(vbTab, " ")
            Exit Sub
        End If
        If Me.SectionParams.LineForName > -1 Then
            Dim index As Integer = Me.SectionParams.LineForName
            If Not Me.LineBefore = "" Then
                index -= 1
            End If
            If index = -1 Then
                Me.Name = Me.LineBefore.TrimEnd({ControlChars.Cr, ControlChars.Lf}).Replace(vbTab, " ")
            Else
                If Me.LinesToShow.Count > index Then
                    Me.Name = Me.LinesToShow(index).TrimEnd({ControlChars.Cr, ControlChars.Lf}).Replace(vbTab, " ")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes the BETWEEN block when the last lines of the section equal it exactly, line by line,
    ''' and stores a copy of it. For example, lines A, B, "", ";" with the block "", ";" give index
    ''' 2; both compare equal, so A, B remain. An empty block or a section shorter than the block is
    ''' left as it is.
    ''' </summary>
    Public Sub CheckForSecBetween(ByVal aSecBetween As String())
        If aSecBetween.Length > 0 Then
            Dim index As Integer = Me.LinesToShow.Count - aSecBetween.Length
            Dim si0, si As Integer
            si0 = index
            If index >= 0 Then
                Dim equal As Boolean = True
                si = 0
                ' The loop stops at the first unequal line, so equal is only still True when every
                ' line of the block matched.
                While si < aSecBetween.Length And equal
                    equal = aSecBetween(si) = Me.LinesToShow(index)
                    si += 1
                    index += 1
                End While
                If equal Then
                    Me.LinesToShow.RemoveRange(si0, aSecBetween.Length)
                    Me.SecBetween = New String(aSecBetween.Length) {}
                    aSecBetween.CopyTo(Me.SecBetween, 0)
                End If
            End If
        End If
    End Sub
End Class
''' <summary>
''' Cuts a file into sections from ini-defined start and end rules and rebuilds the text from them;
''' the constructor must run before GetSections.
''' </summary>
Public Class TMultiProg

    Dim SecHeader As TSectionParams
    Dim SecMainProg As TSectionParams
    Dim SecProg As TSectionParams
    Dim SecFooter As TSectionParams
    ''' <summary>
    ''' The order of this list is the match priority: GetSectionParamsFromLine returns the first
    ''' entry that fits a line.
    ''' </summary>
    Dim ListSectionParams As New List(Of TSectionParams)
    ''' <summary>
    ''' Lines of the BETWEEN block from the ini, stripped from the tail of sections that have no end
    ''' marker.
    ''' </summary>
    Dim SecBetween As String()
    Dim ParamLines As String()
    Dim FileLines As String()
    Dim ListSections As New List(Of TSection)
    ''' <summary>
    ''' fLines are kept as given; the four section kinds are built from the same ini lines, and the
    ''' order of the Add calls fixes their match priority.
    ''' </summary>
    Public Sub New(iniFilePath As String, fLines As String())
        FileLines = fLines
        ParamLines = System.IO.File.ReadAllLines(iniFilePath, System.Text.Encoding.Default)
        SecHeader = New TSectionParams(TTypeSection.HEADER, ParamLines)
        ListSectionParams.Add(SecHeader)
        SecMainProg = New TSectionParams(TTypeSection.MAINPROG, ParamLines)
        ListSectionParams.Add(SecMainProg)
        SecProg = New TSectionParams(TTypeSection.PROG, ParamLines)
        ListSectionParams.Add(SecProg)
        SecFooter = New TSectionParams(TTypeSection.FOOTER, ParamLines)
        ListSectionParams.Add(SecFooter)
        SecBetween = TSectionParams.GetBlocData("BETWEEN", ParamLines)
    End Sub
    ''' <summary>
    ''' Walks the lines as a small state machine. While SecParams is Nothing, each line is tested as
    ''' a section start. Once a section is open, lines are added until its end marker or, for
    ''' sections without one, until the line before the next start. Lines seen while no section is
    ''' open and that start none belong to no section, so JoinSections does not return them.
    ''' </summary>
    Public Function GetSections() As List(Of TSection)
        Dim index As Integer = 0
        Dim CurSection As TSection = Nothing
        Dim SecParams As TSectionParams = Nothing
        index = 0
        While index < FileLines.Length
            Dim Line As String = FileLines(index)
            ' A new start is only searched for when no section is open; inside an open section a
            ' start-looking line only matters through the next-line checks below.
            If SecParams Is Nothing Then SecParams = GetSectionParamsFromLine(Line)
            If Not SecParams Is Nothing Then
                ' Marking the parameters as existing keeps GetSectionParamsFromLine from matching
                ' this kind of section again.
                SecParams.SectionAllreadyExists = True
                If CurSection Is Nothing Then
                    CurSection = New TSection
                    CurSection.SectionParams = SecParams
                    ' ShowStartLine decides whether the start line is editable text or kept apart
                    ' in LineBefore.
                    If CurSection.SectionParams.ShowStartLine Then
                        CurSection.LinesToShow.Add(Line)
                    Else
                        CurSection.LineBefore = Line
                    End If
                    Dim GetSecParamsFromNextLine As Boolean = False
                    ' If the very next line starts another section, this section ends on its start
                    ' line. This check ignores EndStartWith, unlike the one for later lines.
                    If index + 1 < FileLines.Length Then
                        GetSecParamsFromNextLine = Not GetSectionParamsFromLine(FileLines(index + 1)) Is Nothing
                    End If
                    If GetSecParamsFromNextLine Then
                        EndTreatement(CurSection)
                        ListSections.Add(CurSection)
                        SecParams = Nothing
                        CurSection = Nothing
                    End If
                Else
                    Dim GetSecParamsFromNextLine As Boolean = False
                    ' Only sections without an end marker look ahead; a section with a marker
                    ' ignores following starts and runs until a line beginning with the marker or
                    ' the end of the file.
                    If index + 1 < FileLines.Length And String.IsNullOrEmpty(SecParams.EndStartWith) Then
                        GetSecParamsFromNextLine = Not GetSectionParamsFromLine(FileLines(index + 1)) Is Nothing
                    End If
                    ' VB gives AndAlso a higher precedence than Or, so this reads as (end marker set
                    ' AndAlso line starts with it) Or the next line starts another section. A section
                    ' without an end marker therefore ends on the line just before the next
                    ' section start, and that line becomes its end line.
                    If Not String.IsNullOrEmpty(CurSection.SectionParams.EndStartWith) AndAlso Line.StartsWith(CurSection.SectionParams.EndStartWith) Or GetSecParamsFromNextLine Then
                        If CurSection.SectionParams.ShowEndLine Then
                            CurSection.LinesToShow.Add(Line)
                        Else
                            CurSection.LineAfter = Line
                        End If
                        EndTreatement(CurSection)
                        ListSections.Add(CurSection)
                        SecParams = Nothing
                        CurSection = Nothing
                    Else
                        CurSection.LinesToShow.Add(Line)
                    End If
                End If
            End If
            index += 1
        End While
        ' When the file ends with a section still open, it is closed without an end line.
        If CurSection IsNot Nothing Then
            EndTreatement(CurSection)
            ListSections.Add(CurSection)
        End If
        Return ListSections
    End Function
    ''' <summary>
    ''' The BETWEEN block is only searched for in sections without an end marker, since such
    ''' sections run up to the next start and carry any block at their tail. The name is set after
    ''' trimming, so LineForName counts the remaining lines.
    ''' </summary>
    Private Sub EndTreatement(aSection As TSection)
        If Not aSection Is Nothing Then
            If String.IsNullOrEmpty(aSection.SectionParams.EndStartWith) Then
                aSection.CheckForSecBetween(SecBetween)
            End If
            aSection.SetName()
        End If
    End Sub
    ''' <summary>
    ''' Linear search over the four parameter sets. A match needs Exists, a true LineIsStartSection
    ''' and no earlier use. Because And does not short-circuit, LineIsStartSection is called even
    ''' for entries that fail the other tests. index is already one past the match when the loop
    ''' ends, hence index - 1.
    ''' </summary>
    Private Function GetSectionParamsFromLine(aLine As String) As TSectionParams
        Dim Trouve As Boolean = False
        Dim index As Integer = 0
        While index < ListSectionParams.Count And Not Trouve
            Trouve = ListSectionParams.Item(index).Exists And TSectionParams.LineIsStartSection(aLine, ListSectionParams.Item(index)) And Not ListSectionParams.Item(index).SectionAllreadyExists
            index += 1
        End While
        If Trouve Then
            Return ListSectionParams.Item(index - 1)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Adds a line break before each section unless the text already ends with one. LineBefore and
    ''' LineAfter each get their own line. LinesToShow is joined without a trailing break, so the
    ''' next section's check supplies it.
    ''' </summary>
    Public Function JoinSections(aListSections As List(Of TSection)) As String
        Dim ResString As String = ""
        For Each aSecMP As TSection In aListSections
            If Not String.IsNullOrEmpty(ResString) And Not ResString.EndsWith(Environment.NewLine) Then ResString &= Environment.NewLine
            If Not String.IsNullOrEmpty(aSecMP.LineBefore) Then ResString &= aSecMP.LineBefore & Environment.NewLine
            If aSecMP.LinesToShow.Count > 0 Then ResString &= String.Join(Environment.NewLine, aSecMP.LinesToShow.ToArray)
            If Not String.IsNullOrEmpty(aSecMP.LineAfter) Then ResString &= aSecMP.LineAfter & Environment.NewLine
            ' The BETWEEN block is put on a fresh line after the section it was cut from.
            If aSecMP.SecBetween.Length > 0 Then
                If Not String.IsNullOrEmpty(ResString) Then
                    If Not ResString.EndsWith(Environment.NewLine) Then ResString &= Environment.NewLine
                End If
                ResString &= String.Join(Environment.NewLine, aSecMP.SecBetween)
            End If
        Next
        ' On a system whose NewLine is CR LF, a kept line that still ends in CR gives CR CR LF
        ' when joined; this turns that back into one CR LF.
        ResString = ResString.Replace(vbCr & Environment.NewLine, Environment.NewLine)
        Return ResString
    End Function
    ''' <summary>
    ''' Same layout as one step of JoinSections but without the BETWEEN block. A LineAfter ends with
    ''' a line break while shown lines do not.
    ''' </summary>
    Public Function GetStringSection(aSection As TSection) As String
        Dim ResString As String = ""
        If Not String.IsNullOrEmpty(ResString) And Not ResString.EndsWith(Environment.NewLine) Then ResString &= Environment.NewLine
        If Not String.IsNullOrEmpty(aSection.LineBefore) Then ResString &= aSection.LineBefore & Environment.NewLine
        If aSection.LinesToShow.Count > 0 Then ResString &= String.Join(Environment.NewLine, aSection.LinesToShow.ToArray)
        If Not String.IsNullOrEmpty(aSection.LineAfter) Then ResString &= aSection.LineAfter & Environment.NewLine
        Return ResString
    End Function

End Class
''' <summary>
''' Reads the data/value pairs of a resx-style XML file into a Hashtable keyed by the data element's
''' first attribute.
''' </summary>
Public Class ReadXmlResxToHashtable

    Public Sub New()
        ' nothing special in the constructor
    End Sub


    ''' <summary>
    ''' Reads the texts of an XmlResx file (language-xx-xx.xml) into a Hashtable.
    ''' Only data nodes with a value are read. Reading errors are caught and
    ''' ignored; in case of an error Nothing is returned.
    ''' </summary>
    ''' <param name="resxFile">Language-xx-xx.xml file</param>
    ''' <returns>a Hashtable of all valid data nodes found in the file.</returns>
    Public Function getResxHashTableFromXmlResxFile(resxFile As String) As Hashtable

        ' The table is created on the first stored pair, so a file without any usable data element
        ' also returns Nothing instead of an empty table.
        Dim newHashtable As Hashtable = Nothing
        Dim reader As XmlTextReader = Nothing

        Try
            reader = New XmlTextReader(resxFile)
            ' With no resolver, the reader does not fetch external resources such as DTDs
            ' referenced by the file.
            reader.XmlResolver = Nothing
            FormatXmlToHashtable(reader, resxFile, newHashtable)

        Catch ex As Exception
            newHashtable = Nothing
        Finally
            If reader IsNot Nothing Then
                reader.Close()
                reader = Nothing
            End If
        End Try
        Return newHashtable

    End Function


    ''' <summary>
    ''' Reads the opened Xml file stream and hands every data element
    ''' to getFormatDataAndValue. Other Xml nodes are simply ignored.
    ''' </summary>
    ''' <param name="reader">Opened reader of the file</param>
    ''' <param name="filename">Full path and name of the file</param>
    ''' <param name="theHashtable">Valid items are stored here</param>
    Private Shared Sub FormatXmlToHashtable(ByVal reader As XmlTextReader, ByVal filename As String, ByRef theHashtable As Hashtable)
        ' getFormatDataAndValue moves the reader forward itself, so this loop carries on from
        ' wherever that call stopped.
        While reader.Read()
            If (reader.NodeType = XmlNodeType.Element) Then
                If (reader.Name() = "data") Then
                    'A filled reader is expected starting from "data" element
                    getFormatDataAndValue(reader, theHashtable)
                End If
            End If
        End While
    End Sub

    ''' <summary>
    ''' Reads the name attribute of a data element as key and the text of its
    ''' following value element as value, and adds the pair to the Hashtable.
    ''' </summary>
    ''' <param name="reader">Expected to start reading with element "data"</param>
    ''' <param name="theHashtable">Final store for the key/value pairs</param>
    ''' <remarks>Errors are caught and ignored.</remarks>
    Private Shared Sub getFormatDataAndValue(ByRef reader As XmlTextReader, ByRef theHashtable As Hashtable)

        Dim key As String = ""
        Dim val As String = ""

        Try
            If ((reader.NodeType() = XmlNodeType.Element) And _
                (reader.Name = "data")) Then
                If (reader.HasAttributes()) Then
                    Dim index As Integer = 0
                    ' The key is the value of the first attribute whatever its name, so the name
                    ' attribute has to come first in the data element.
                    key = reader.Item(index)
                    Dim ValueIsNextNode As Boolean = False
                    ' The search does not stop at the end of this data element; it goes on until a
                    ' value element followed by text is found or the document ends.
                    While Not ValueIsNextNode And reader.Read()
                        'expected: <value xml:space="preserve">text</value>
                        If ((reader.NodeType() = XmlNodeType.Element) And _
                            (reader.Name() = "value")) Then
                            If reader.Read() Then
                                ' An empty value element, or one holding only whitespace kept by
                                ' xml:space, is not a Text node, so no pair is stored for it and
                                ' the search goes on.
                                If (reader.NodeType() = XmlNodeType.Text) Then
                                    val = reader.Value
                                    ValueIsNextNode = True
                                    If theHashtable Is Nothing Then
                                        theHashtable = New Hashtable
                                    End If
                                    ' Hashtable.Add throws on a duplicate key; the Catch below
                                    ' swallows it, so the first value for a key is kept and
                                    ' reading continues with the next data element.
                                    theHashtable.Add(key, val)
                                End If
                            End If
                        End If
                    End While
                End If
            End If
        Catch ex As Exception
        Finally
            If key IsNot Nothing Then
                key = Nothing
            End If
            If val IsNot Nothing Then
                val = Nothing
            End If
        End Try
    End Sub

End Class

''' <summary>
''' Settings for renumbering program lines, loaded from and saved to a small XML-like file that is
''' parsed by plain text search.
''' </summary>
Public Class RenumberParam
    Public hasChanged As Boolean
    Public firstProgramLineContainsString As String
    Public firstProgramLineNr As Integer
    Public minNumberOfCharForNumber As Integer
    Public beginNumberString As String
    Public oldBeginNumberString As String
    Private theBeginsOfNotRenumberedLines As String
    Private theBeginsOfNotRenumberedLinesArray() As String
    Public beginNumber As Integer
    Public numberIncrement As Integer
    Public maxNumber As Integer
    Public restartNumber As Integer
    Public doNumberEmptyLines As Boolean
    Public doCommentEmptyLines As Boolean
    Public commentString As String

    ''' <summary>
    ''' The setter rebuilds the parsed array each time, so the array always matches the string set
    ''' through this property.
    ''' </summary>
    Public Property beginsOfNotRenumberedLines As String
        Get
            Return theBeginsOfNotRenumberedLines
        End Get
        Set(value As String)
            theBeginsOfNotRenumberedLines = value
            setTheBeginsOfNotRenumberedLinesArray()
        End Set
    End Property


    ''' <summary>
    ''' Text inside braces becomes one entry, and each character outside braces becomes an entry by
    ''' itself. "{REM}{;}x" gives "", "REM", ";", "x". A "{" inside braces is kept literally, so
    ''' "{a{b}" gives "a{b". "{}" adds nothing, and an unclosed "{abc" is never added.
    ''' </summary>
    Private Sub setTheBeginsOfNotRenumberedLinesArray()
        ' Element 0 is always the empty string, and parsed entries start at index 1.
        Dim theArray(0) As String
        theArray(0) = "" 'by this we really generate an array of 1 element of type string
        theBeginsOfNotRenumberedLinesArray = theArray
        If theBeginsOfNotRenumberedLines IsNot Nothing Then
            'the begins of lines that will not be renumbered
            'are given inside braces
            Dim insideBraces As Boolean = False
            Dim actualString As String = ""
            Dim actualChar As String
            For i As Integer = 0 To theBeginsOfNotRenumberedLines.Length - 1
                actualChar = theBeginsOfNotRenumberedLines.Substring(i, 1)
                Select Case actualChar
                    Case "{"
                        If insideBraces Then
                            actualString = actualString & actualChar
                        Else
                            insideBraces = True
                            actualString = ""
                        End If
                    Case "}"
                        'a "}" outside braces will be taken as normal string char.
                        If Not insideBraces Then
                            actualString = actualString & actualChar
                        End If
                        insideBraces = False
                    Case Else
                        'any normal char is transfered to the string
                        actualString = actualString & actualChar
                End Select
                If Not insideBraces And Not actualString = "" Then
                    'take the new string as new string in the array
                    ReDim Preserve theBeginsOfNotRenumberedLinesArray(UBound(theBeginsOfNotRenumberedLinesArray) + 1)
                    theBeginsOfNotRenumberedLinesArray(UBound(theBeginsOfNotRenumberedLinesArray)) = actualString
                    actualString = ""
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fields start as Nothing, so reading this before the string was ever set builds an array
    ''' holding just "".
    ''' </summary>
    Public ReadOnly Property beginsOfNotRenumberedLinesArray() As String()
        Get
            If theBeginsOfNotRenumberedLinesArray Is Nothing Then
                setTheBeginsOfNotRenumberedLinesArray()
            End If
            Return theBeginsOfNotRenumberedLinesArray
        End Get
    End Property

    ''' <summary>
    ''' Setting beginsOfNotRenumberedLines through the property also resets the parsed array to the
    ''' single "" element.
    ''' </summary>
    Public Sub loadDefault()
        firstProgramLineContainsString = ""
        firstProgramLineNr = 1
        minNumberOfCharForNumber = 1
        beginNumberString = ""
        oldBeginNumberString = ""
        beginsOfNotRenumberedLines = ""
        doNumberEmptyLines = False
        doCommentEmptyLines = False
        commentString = ""
        beginNumber = 0
        numberIncrement = 1
        maxNumber = Integer.MaxValue
        restartNumber = 1
    End Sub

    ''' <summary>
    ''' Values are written unescaped; Booleans become "True" or "False", which CBool in loadFromFile
    ''' reads back.
    ''' </summary>
    Public Function xmlString() As String
        Dim aString As String
        aString = ("<RenumberParam>" & vbNewLine & _
                          "    <firstProgramLineContainsString>" & firstProgramLineContainsString & "</firstProgramLineContainsString>" & vbNewLine & _
                          "    <firstProgramLineNr>" & firstProgramLineNr & "</firstProgramLineNr>" & vbNewLine & _
                          "    <minNumberOfCharForNumber>" & minNumberOfCharForNumber & "</minNumberOfCharForNumber>" & vbNewLine & _
                          "    <beginNumberString>" & beginNumberString & "</beginNumberString>" & vbNewLine & _
                          "    <oldBeginNumberString>" & oldBeginNumberString & "</oldBeginNumberString>" & vbNewLine & _
                          "    <beginsOfNotRenumberedLines>" & beginsOfNotRenumberedLines & "</beginsOfNotRenumberedLines>" & vbNewLine & _
                          "    <beginNumber>" & beginNumber & "</beginNumber>" & vbNewLine & _
                          "    <numberIncrement>" & numberIncrement & "</numberIncrement>" & vbNewLine & _
                          "    <maxNumber>" & maxNumber & "</maxNumber>" & vbNewLine & _
                          "    <restartNumber>" & restartNumber & "</restartNumber>" & vbNewLine & _
                          "    <doNumberEmptyLines>" & doNumberEmptyLines & "</doNumberEmptyLines>" & vbNewLine & _
                          "    <doCommentEmptyLines>" & doCommentEmptyLines & "</doCommentEmptyLines>" & vbNewLine & _
                          "    <commentString>" & commentString & "</commentString>" & vbNewLine & _
                          "</RenumberParam>")
        Return aString
    End Function

    ''' <summary>
    ''' For tag beginNumber and text "&lt;beginNumber&gt;10&lt;/beginNumber&gt;", iBegin moves 13
    ''' characters past the opening tag to the "1", and the text up to "&lt;/beginNumber&gt;" gives
    ''' "10". The closing "&gt;" in the search keeps "&lt;beginNumberString&gt;" from matching. A
    ''' missing tag or empty content gives "".
    ''' </summary>
    Private Function getFirstXmlTagValue(xmlString As String, searchedTag As String) As String
        Dim ret As String = ""
        Try
            Dim iBegin As Integer
            Dim iEnd As Integer
            iBegin = xmlString.IndexOf("<" & searchedTag & ">")
            If iBegin <> -1 Then
                iBegin = iBegin + searchedTag.Length + 2
                iEnd = xmlString.IndexOf("</" & searchedTag & ">")
                If iEnd > iBegin Then
                    ret = xmlString.Substring(iBegin, iEnd - iBegin)
                End If
            End If
        Catch ex As Exception
            'only use a problem free result, for all other cases return an empty string
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Defaults are loaded first, so every value that is missing or does not convert keeps its
    ''' default. The whole file is read into one string, one line at a time.
    ''' </summary>
    Public Sub loadFromFile(ByVal path As String)
        loadDefault()
        Dim xmlString As String
        xmlString = ""
        Try
            Dim sr As New System.IO.StreamReader(path)
            Dim str As String
            Do
                str = sr.ReadLine()
                xmlString = xmlString & str & vbNewLine
            Loop Until str Is Nothing
            sr.Close()
            sr = Nothing
        Catch ex As Exception
            'it is expected that the parameters have been set to the default values by loadDefault()
        End Try
        'now transmitting the values for the variables
        firstProgramLineContainsString = getFirstXmlTagValue(xmlString, "firstProgramLineContainsString")
        ' Each numeric or Boolean value has its own Try, so one bad or empty value, which CInt
        ' rejects, does not stop the others from loading.
        Try
            firstProgramLineNr = CInt(getFirstXmlTagValue(xmlString, "firstProgramLineNr"))
        Catch ex As Exception
            'take default
        End Try
        Try
            minNumberOfCharForNumber = CInt(getFirstXmlTagValue(xmlString, "minNumberOfCharForNumber"))
        Catch ex As Exception
            'take default
        End Try
        beginNumberString = getFirstXmlTagValue(xmlString, "beginNumberString")
        oldBeginNumberString = getFirstXmlTagValue(xmlString, "oldBeginNumberString")
        ' Goes through the property so the parsed array is rebuilt from the loaded text.
        beginsOfNotRenumberedLines = getFirstXmlTagValue(xmlString, "beginsOfNotRenumberedLines")
        Try
            beginNumber = CInt(getFirstXmlTagValue(xmlString, "beginNumber"))
        Catch ex As Exception
            'take default
        End Try
        Try
            numberIncrement = CInt(getFirstXmlTagValue(xmlString, "numberIncrement"))
        Catch ex As Exception
            'take default
        End Try
        Try
            maxNumber = CInt(getFirstXmlTagValue(xmlString, "maxNumber"))
        Catch ex As Exception
            'take default
        End Try
        Try
            restartNumber = CInt(getFirstXmlTagValue(xmlString, "restartNumber"))
        Catch ex As Exception
            'take default
        End Try
        Try
            doNumberEmptyLines = CBool(getFirstXmlTagValue(xmlString, "doNumberEmptyLines"))
        Catch ex As Exception
            'take default
        End Try
        Try
            doCommentEmptyLines = CBool(getFirstXmlTagValue(xmlString, "doCommentEmptyLines"))
        Catch ex As Exception
            'take default
        End Try
        commentString = getFirstXmlTagValue(xmlString, "commentString")
        ' The freshly loaded settings count as unchanged.
        hasChanged = False
    End Sub

    ''' <summary>
    ''' hasChanged is cleared only after a successful write. On failure a message box shows the text
    ''' loadLanguageResString gives for "msgRenumTemplateSaveFailed", followed by the path.
    ''' </summary>
    Public Sub saveToFile(ByVal path As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            sw = New System.IO.StreamWriter(path)
            sw.WriteLine(xmlString())
            sw.Close()
            sw = Nothing
            hasChanged = False
        Catch ex As Exception
            MsgBox(loadLanguageResString("msgRenumTemplateSaveFailed") & vbNewLine & path)
            If Not sw Is Nothing Then
                sw.Close()
            End If
            sw = Nothing
        End Try
    End Sub
End Class
End Namespace
