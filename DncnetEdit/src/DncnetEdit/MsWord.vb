' Gets a visible Word application. Setting Visible on the still-empty reference raises an error
' that jumps to L1, which creates the Word COM object and goes back to L0 to show it.
Namespace DncnetEdit
Module MsWord
    Public Function getWdApp() As Word.Application
        Dim fRet As Word.Application
        fRet = Nothing
        On Error GoTo L1
        Dim tried As Boolean = False
L0:
        fRet.Visible = True
        Return fRet
L1:
        If Not tried Then
            fRet = CreateObject("Word.Application")
            tried = True
            GoTo L0
        Else
            Return fRet
        End If
    End Function
End Module
End Namespace
