' Holds the settings of one bracketed section of an ini-style text given as an array of lines. The
' constructor finds the header line for the TTypeSection value and reads key=value lines until the
' next line starting with "[". GetBlocData returns the raw lines of any named section.
' LineIsStartSection uses the parsed BeginStartWith or BeginContains values to decide whether a
' document line opens such a section. The unique flag and the already-exists flag are combined in
' one property, so that flag reads true only for sections marked unique.
Namespace DncnetEdit
Public Class TSectionParams
    Public Sub New(ByVal aTypeSection As TTypeSection, ByVal Lines() As String)
        Dim FoundSection As Boolean = False
        Dim s As String
        Dim i As Integer = 0
        fSectionAllreadyExists = False
        fTypeSection = aTypeSection
        ' Stops one line past the header, so i then points at the first key line of the section.
        Do While (i < Lines.Length And Not FoundSection)
            ' Only the line is upper-cased, not the enum name, so a header matches only when the
            ' TTypeSection name is itself all upper case and the line has no surrounding spaces.
            FoundSection = (Lines(i).ToUpper() = "[" & fTypeSection.ToString & "]")
            i = i + 1
        Loop
        If FoundSection Then
            ' Keys are matched by prefix on the upper-cased line, so "NAMEX=1" also sets Name, and
            ' a later duplicate key overwrites an earlier one. A line without "=" takes its whole
            ' text as value, since IndexOf gives -1 and Substring(0) keeps everything. Absent keys
            ' keep their defaults: Nothing for strings, False for flags and 0 for LineForName.
            While ((i < Lines.Length) AndAlso (Not Lines(i).StartsWith("[")))
                If Lines(i).ToUpper().StartsWith("BEGINSTARTWITH") Then
                    ' The pieces are not trimmed: for a line without leading spaces,
                    ' "BeginStartWith=N, G" gives "N" and " G".
                    fBeginStartWith = Lines(i).Trim.Substring(Lines(i).IndexOf("=") + 1).Split(",")
                End If
                If Lines(i).ToUpper().StartsWith("BEGINCONTAINS") Then
                    fBeginContains = Lines(i).Substring(Lines(i).IndexOf("=") + 1).Trim
                End If
                If Lines(i).ToUpper().StartsWith("SHOWSTARTLINE") Then
                    s = Lines(i).Substring(Lines(i).IndexOf("=") + 1).Trim
                    fShowStartLine = (s.ToUpper = "TRUE")
                End If
                If Lines(i).ToUpper().StartsWith("LINEFORNAME") Then
                    s = Lines(i).Substring(Lines(i).IndexOf("=") + 1).Trim
                    ' A value that is not an integer gives -1, while an absent key leaves 0.
                    If Not Integer.TryParse(s, fLineForName) Then
                        fLineForName = -1
                    End If
                End If
                If Lines(i).ToUpper().StartsWith("NAME") Then
                    fName = Lines(i).Substring(Lines(i).IndexOf("=") + 1).Trim
                End If
                If Lines(i).ToUpper().StartsWith("ENDSTARTWITH") Then
                    fEndStartWith = Lines(i).Substring(Lines(i).IndexOf("=") + 1).Trim
                End If
                If Lines(i).ToUpper().StartsWith("SHOWENDLINE") Then
                    s = Lines(i).Substring(Lines(i).IndexOf("=") + 1).Trim
                    fShowEndLine = (s.ToUpper = "TRUE")
                End If
                If Lines(i).ToUpper().StartsWith("UNIQUE") Then
                    s = Lines(i).Substring(Lines(i).IndexOf("=") + 1).Trim
                    fUnique = (s.ToUpper = "TRUE")
                End If
                i = i + 1
            End While
            ' Exists is set once the header is found, even when the section holds no keys.
            fExists = True
        Else
            fExists = False
        End If
    End Sub
    ''' <summary>
    ''' Collects the lines after the header "[SectionName]", with both sides compared upper-cased.
    ''' Lines starting with "[" are skipped rather than ending the block, so the lines of later
    ''' sections are included. For example {"[A]","x","[B]","y"} with "a" gives {"x","y"}. Empty
    ''' lines before the first non-empty one are dropped because ReturnString is still empty then. A
    ''' missing section or an empty block returns an empty array.
    ''' </summary>
    Public Shared Function GetBlocData(ByVal SectionName As String, ByVal Lines() As String) As String()
        Dim RetVals() As String
        Dim FoundSection As Boolean = False
        Dim i As Integer = 0
        Dim ReturnString As String = ""
        Do While (i < Lines.Length And Not FoundSection)
            FoundSection = (Lines(i).ToUpper() = "[" & SectionName.ToUpper & "]")
            i = i + 1
        Loop
        If FoundSection Then
            While (i < Lines.Length)
                If Not Lines(i).StartsWith("[") Then
                    If String.IsNullOrEmpty(ReturnString) Then
                        ReturnString = Lines(i)
                    Else
                        ReturnString = ReturnString & System.Environment.NewLine + Lines(i)
                    End If
                End If
                i = i + 1
            End While
        End If
        If ReturnString.Length > 0 Then
            RetVals = ReturnString.Split(New String() {System.Environment.NewLine}, StringSplitOptions.None)
        Else
            RetVals = New String() {}
        End If
        Return RetVals
    End Function

    ''' <summary>
    ''' BeginStartWith takes precedence when it exists and its first entry is non-empty. In that
    ''' case the line matches if it starts with any entry, compared case-sensitively, and
    ''' BeginContains is ignored. For example {"O","%"} matches "O1000" on the first entry, and an
    ''' empty later entry matches every line. BeginContains is checked only otherwise, and with
    ''' neither set the result is False.
    ''' </summary>
    Public Shared Function LineIsStartSection(ByVal aLine As String, ByVal aSectionParam As TSectionParams) As Boolean
        Dim retVal As Boolean = False
        Dim aStringArrayFilled As Boolean
        If aSectionParam.BeginStartWith IsNot Nothing Then
            If Not String.IsNullOrEmpty(aSectionParam.BeginStartWith(0)) Then
                aStringArrayFilled = True
                retVal = False
                Dim i As Integer = 0
                Do While (retVal = False And Not i >= aSectionParam.BeginStartWith.Length)
                    retVal = aLine.StartsWith(aSectionParam.BeginStartWith(i))
                    i = i + 1
                Loop
            Else
                aStringArrayFilled = False
            End If
        Else
            aStringArrayFilled = False
        End If
        If Not aStringArrayFilled AndAlso Not String.IsNullOrEmpty(aSectionParam.BeginContains) Then
            retVal = aLine.Contains(aSectionParam.BeginContains)
        End If
        Return retVal
    End Function

    Private fTypeSection As TTypeSection
    Public Property TypeSection() As TTypeSection
        Get
            Return fTypeSection
        End Get
        Set(ByVal value As TTypeSection)
            fTypeSection = value
        End Set
    End Property

    Private fExists As Boolean
    Public Property Exists() As Boolean
        Get
            Return fExists
        End Get
        Set(ByVal value As Boolean)
            fExists = value
        End Set
    End Property

    Private fBeginStartWith() As String
    Public Property BeginStartWith() As String()
        Get
            Return fBeginStartWith
        End Get
        Set(ByVal value() As String)
            fBeginStartWith = value
        End Set
    End Property

    Private fBeginContains As String
    Public Property BeginContains() As String
        Get
            Return fBeginContains
        End Get
        Set(ByVal value As String)
            fBeginContains = value
        End Set
    End Property

    Private fShowStartLine As Boolean
    Public Property ShowStartLine() As Boolean
        Get
            Return fShowStartLine
        End Get
        Set(ByVal value As Boolean)
            fShowStartLine = value
        End Set
    End Property

    Private fLineForName As Integer
    Public Property LineForName() As Integer
        Get
            Return fLineForName
        End Get
        Set(ByVal value As Integer)
            fLineForName = value
        End Set
    End Property

    Private fName As String
    Public Property Name() As String
        Get
            Return fName
        End Get
        Set(ByVal value As String)
            fName = value
        End Set
    End Property

    Private fEndStartWith As String
    Public Property EndStartWith() As String
        Get
            Return fEndStartWith
        End Get
        Set(ByVal value As String)
            fEndStartWith = value
        End Set
    End Property

    Private fShowEndLine As Boolean
    Public Property ShowEndLine() As Boolean
        Get
            Return fShowEndLine
        End Get
        Set(ByVal value As Boolean)
            fShowEndLine = value
        End Set
    End Property

    Private fUnique As Boolean
    Private fSectionAllreadyExists As Boolean
    ''' <summary>
    ''' Reads true only when the section was marked UNIQUE=TRUE and the flag has been set
    ''' afterwards; the constructor clears the flag.
    ''' </summary>
    Public Property SectionAllreadyExists() As Boolean
        Get
            Return fUnique And fSectionAllreadyExists
        End Get
        Set(ByVal value As Boolean)
            fSectionAllreadyExists = value
        End Set
    End Property


End Class
End Namespace
