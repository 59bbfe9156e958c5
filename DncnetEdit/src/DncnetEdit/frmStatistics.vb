' Computes text statistics for an editor control and writes them to the form's labels. Init copies
' the text into m_strData first, since every counting helper reads that field. Character counts
' subtract CR and LF characters, and also spaces for the second count; words are counted where a
' visible character follows a space, CR or LF.
Option Strict On
Option Explicit On 
Imports DncnetEdit.RichTextBoxDnc

Namespace DncnetEdit
Public Class frmStatistics
    Inherits System.Windows.Forms.Form
    Private m_strData As String
    Public Sub Init(ByVal tx As RichTextBoxDnc.RichTextBoxDnc)
        Dim aSpace As Integer
        Dim lReturn As Integer
        Dim Characters As Integer
        aSpace = 0
        lReturn = 0
        Characters = 0

        m_strData = tx.Text

        aSpace = CountSpaces()

        lReturn = CountReturns()
        Characters = tx.Text.Length

        lblWords.Text = CStr(CountWords())
        ' For "ab c" followed by CR LF: length 6, two returns, one space, giving 3 without and 4
        ' with spaces.
        lblCharsWithout.Text = CStr(Characters - lReturn - aSpace)
        lblCharsWith.Text = CStr(Characters - lReturn)

        lblLines.Text = CStr(tx.Lines.Count)
    End Sub
    Private Function CountReturns() As Integer
        Dim count As Integer
        Dim i As Integer
        count = 0
        For i = 0 To m_strData.Length - 1
            If m_strData.Chars(i) = ControlChars.Lf Or m_strData.Chars(i) = ControlChars.Cr Then
                count = count + 1
            End If
        Next
        CountReturns = count
    End Function
    Private Function CountSpaces() As Integer
        Dim count As Integer
        Dim i As Integer
        count = 0
        For i = 0 To m_strData.Length - 1
            If m_strData.Chars(i) = Chr(32) Then
                count = count + 1
            End If
        Next
        CountSpaces = count
    End Function
    Private Function IsControlChar(ByVal c As Char) As Boolean
        IsControlChar = c < Chr(32)
    End Function
    Private Function IsSpaceRet(ByVal c As Char) As Boolean
        IsSpaceRet = (c = ControlChars.Lf Or c = ControlChars.Cr Or c = Chr(32))
    End Function
    Private Function CountWords() As Integer
        Dim count As Integer
        Dim i As Integer
        Dim lastChar As Char
        count = 0
        ' Starting as a space lets a word at the very start of the text be counted.
        lastChar = Chr(32)
        For i = 0 To m_strData.Length - 1
            ' A tab is a control character but not a separator, so "a", tab, "b" counts as one
            ' word.
            If Not (IsSpaceRet(m_strData.Chars(i))) And Not (IsControlChar(m_strData.Chars(i))) AndAlso IsSpaceRet(lastChar) Then
                count = count + 1
            End If
            lastChar = m_strData.Chars(i)
        Next
        CountWords = count
    End Function

End Class


#Region "Windows Form Designer generated code"

#End Region

End Namespace
