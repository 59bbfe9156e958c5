' A context menu that is rebuilt on every popup from the main form's current context items, adding
' copies of only the enabled ones.
Imports System.Windows.Forms

Namespace DncnetEdit
Public Class ContextMenuFrmMain
    Inherits ContextMenu

    Friend mainForm As frmMain

    Protected Overrides Sub OnPopup(ByVal e As System.EventArgs)
        MyBase.OnPopup(e)

        ' Clearing first prevents items from earlier popups from piling up.
        MenuItems.Clear()
        If Not mainForm Is Nothing Then


            Dim mis As MenuItem() = mainForm.getMainContextMenuItems()

            If Not mis Is Nothing Then
                Dim value As MenuItem
                For Each value In mis
                    If Not value Is Nothing Then
                        If value.Enabled Then
                            ' A clone is added because a MenuItem belongs to one menu at a time,
                            ' and cloning leaves the originals where they are.
                            MenuItems.Add(value.CloneMenu)
                        End If
                    End If
                Next
            End If
        End If
    End Sub


End Class
End Namespace
