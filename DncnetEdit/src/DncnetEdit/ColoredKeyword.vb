Imports System.Xml

Namespace DncnetEdit
''' <summary>
''' One keyword to colour: the word, its colour, whether a number following it is coloured with it
''' and whether it starts a comment (coloured to the end of the line). Written as one XML line per
''' keyword in ColoredKeyWords_&lt;ext&gt;.xml; changing a value marks the owning collection changed.
''' </summary>
Public Class ColoredKeyword
    Public collection As ColoredKeywordCollection
    Private myWord As String = ""
    Private myColor As Color = Color.Black
    Private myFollowedByNumber As Boolean
    Private myCommentBegin As Boolean

    Public Property theWord As String
        Get
            Return myWord
        End Get
        Set(ByVal value As String)
            myWord = value
            If collection IsNot Nothing Then collection.setChanged()
        End Set
    End Property

    Public Property theColor As Color
        Get
            Return myColor
        End Get
        Set(ByVal value As Color)
            myColor = value
            If collection IsNot Nothing Then collection.setChanged()
        End Set
    End Property

    Public Property theWordIsFollowedByNumber As Boolean
        Get
            Return myFollowedByNumber
        End Get
        Set(ByVal value As Boolean)
            myFollowedByNumber = value
            If collection IsNot Nothing Then collection.setChanged()
        End Set
    End Property

    Public Property theWordIsCommentBegin As Boolean
        Get
            Return myCommentBegin
        End Get
        Set(ByVal value As Boolean)
            myCommentBegin = value
            If collection IsNot Nothing Then collection.setChanged()
        End Set
    End Property

    Public Function xmlString() As String
        Dim doc As New XmlDocument
        Dim e As XmlElement = doc.CreateElement("ColoredKeyword")
        e.SetAttribute("word", myWord)
        e.SetAttribute("color", ColorTranslator.ToHtml(myColor))
        e.SetAttribute("followedByNumber", CStr(myFollowedByNumber))
        e.SetAttribute("commentBegin", CStr(myCommentBegin))
        Return e.OuterXml
    End Function

    ''' <summary>
    ''' Reads a line written by xmlString; any other line (the collection tags, an empty line) throws.
    ''' </summary>
    Public Sub xmlStringLoad(ByVal line As String)
        Dim doc As New XmlDocument
        doc.LoadXml(line)
        Dim e As XmlElement = doc.DocumentElement
        If e.Name <> "ColoredKeyword" Then Throw New FormatException("Not a ColoredKeyword: " & line)
        myWord = e.GetAttribute("word")
        myColor = ColorTranslator.FromHtml(e.GetAttribute("color"))
        myFollowedByNumber = CBool(e.GetAttribute("followedByNumber"))
        myCommentBegin = CBool(e.GetAttribute("commentBegin"))
    End Sub

    Public Function clone(ByVal owner As ColoredKeywordCollection) As ColoredKeyword
        Dim c As New ColoredKeyword
        c.myWord = myWord
        c.myColor = myColor
        c.myFollowedByNumber = myFollowedByNumber
        c.myCommentBegin = myCommentBegin
        c.collection = owner
        Return c
    End Function
End Class
End Namespace
