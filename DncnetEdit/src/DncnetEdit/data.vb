' Declares the contracts shared across the editor: TextColorer, which TextColorerCNC implements to
' style text in a RichTextBoxDnc; a per-line text transform; the section kinds of a program; and
' the text access, selection and search operations that a searchable editor component must
' provide.
Namespace DncnetEdit
Friend Interface TextColorer
    Sub setMainForm(ByRef mainForm As frmMain)
    ''' <summary>
    ''' In TextColorerCNC, colorText recolors the whole text, while colorTypedText recolors only the
    ''' caret line.
    ''' </summary>
    Sub colorText(ByRef textBox As DncnetEdit.RichTextBoxDnc.RichTextBoxDnc)
    Sub colorTypedText(ByRef textBox As DncnetEdit.RichTextBoxDnc.RichTextBoxDnc)
End Interface

Public Interface lineTransformer
    Function getTransformedLine(aLine As String, aLineNr As Integer) As String
End Interface

Public Enum TTypeSection
    HEADER = 0
    MAINPROG = 1
    PROG = 2
    FOOTER = 3
End Enum
Friend Interface SearchableTextComponent
    Function getSelectedText() As String
    Function getText() As String
    Function getSelStart() As Integer
    Function getSelEnd() As Integer
    Function getSelLength() As Integer
    Function getSubText(ByVal fromIndex As Integer, ByVal toIndex As Integer) As String
    Sub selectText(ByVal fromIndex As Integer, ByVal toIndex As Integer)
    Sub replaceSelectionBy(newText As String)
    Function getIndexOfSearchedString(ByVal stringToSearch As String, ByVal fromIndex As Integer, minAllowedIndex As Integer _
                                      , maxAllowedIndex As Integer, ByVal matchCase As Boolean, ByVal findWholeWordOnly As Boolean _
                                      , ByVal forward As Boolean) As Integer
    Function getCharacterCount() As Integer
End Interface
End Namespace
