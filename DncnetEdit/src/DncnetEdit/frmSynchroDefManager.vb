' Keeps a list of named definitions, each a name paired with a text-file path, in a two-column
' ListView and saves it as a tab-separated file in the user's application data folder. On load the
' file is read into the list. The New button adds an entry from an input box and a file dialog,
' and Delete removes the first selected entry. OK rewrites the whole file from the list, or
' deletes the file when the list is empty. Cancel closes without saving, so any additions or
' removals are discarded.
Option Strict On
Option Explicit On

Imports System.IO

Namespace DncnetEdit
Public Class frmSynchroDefManager
    Private Sub frmSynchroDefManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ListView1.View = View.Details
        ListView1.FullRowSelect = True

        ListView1.Columns.Add("Name", 100, HorizontalAlignment.Center)
        ListView1.Columns.Add("Path", 600, HorizontalAlignment.Left)

        OpenDefFile(Replace(Application.UserAppDataPath, Application.ProductVersion, "") _
            & "SynchroParamDef.ini")
    End Sub

    Private Sub CloseDefFile(ByVal synchroFileParamsIniFileName As String)
        ' An emptied list removes the file instead of leaving an empty one; the next load then
        ' finds no file and shows an empty list.
        If ListView1.Items.Count = 0 Then
            File.Delete(synchroFileParamsIniFileName)
            Exit Sub
        End If

        Dim writer As StreamWriter = Nothing, line As Integer
        Try
            ' False overwrites the old contents. Encoding.Default matches the reader in
            ' OpenDefFile, so names with non-ASCII characters round-trip.
            writer = New StreamWriter(synchroFileParamsIniFileName, _
                                                         False, System.Text.Encoding.Default)
            For line = 0 To ListView1.Items.Count - 1
                writer.WriteLine(ListView1.Items(line).SubItems(0).Text _
                               & vbTab & ListView1.Items(line).SubItems(1).Text)
            Next
            writer.Close()
            writer = Nothing
        Catch ex As Exception
            If writer IsNot Nothing Then
                Try
                    writer.Close()
                Catch
                End Try
                writer = Nothing
            End If
            ' line still holds the index of the item being written when the failure occurred and
            ' is shown 1-based.
            MsgBox("The file " & synchroFileParamsIniFileName & vbCrLf & _
                   "problem writing right parameters at line " & line + 1 & vbCrLf _
                   & "line is " & ListView1.Items(line).Text & vbCrLf, _
                   MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub OpenDefFile(ByVal synchroFileParamsIniFileName As String)
        Dim words() As String, anItem As ListViewItem

        If File.Exists(synchroFileParamsIniFileName) = False Then Exit Sub
        Try
            Dim lines() As String = System.IO.File.ReadAllLines(synchroFileParamsIniFileName, _
                                                             System.Text.Encoding.Default)
            ' Each line is split on tabs. A line without a tab is skipped, and anything after a
            ' second tab is dropped, e.g. "Docs<Tab>C:\a.txt" gives name "Docs" and path
            ' "C:\a.txt".
            For Each line In lines
                words = line.Split(ControlChars.Tab)
                If words.Length > 1 Then
                    anItem = New ListViewItem
                    anItem.Text = words(0)
                    anItem.SubItems.Add(words(1))
                    ListView1.Items.Add(anItem)
                End If
            Next
        Catch ex As Exception
            ' The message keeps the file name, but the original exception is not attached as the
            ' inner exception.
            Throw New Exception("Error reading file " _
                                & synchroFileParamsIniFileName _
                                & " : " & ex.Message)
        End Try
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' CloseDefFile reports write errors in its own message box and returns no status, so the
        ' OK result is set regardless.
        DialogResult = Windows.Forms.DialogResult.OK
        CloseDefFile(Replace(Application.UserAppDataPath, Application.ProductVersion, "") _
            & "SynchroParamDef.ini")
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub NouveauCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NouveauCmd.Click
        Dim defName As String = InputBox("New DEF name?")
        ' Both an empty answer and pressing Cancel in InputBox give "", and either stops the
        ' addition.
        If defName = "" Then Exit Sub
        ' select file
        Dim defFileName As String = Nothing
        With OpenFileDialog1
            .Title = loadLanguageResString("msgSynchroParamFileChoose")
            .Filter = "txt files (*.txt)|*.txt"
            .ShowDialog()
            ' The ShowDialog result is not checked; a cancelled dialog is detected by the empty
            ' FileName, which is cleared below so the next use starts blank.
            If .FileName.Length = 0 Then Exit Sub
            defFileName = .FileName
            .FileName = ""
        End With
        ' Duplicate names or paths are not checked and are saved as separate lines.
        Dim anItem As New ListViewItem
        anItem.Text = defName
        anItem.SubItems.Add(defFileName)
        ListView1.Items.Add(anItem)
    End Sub

    Private Sub EffaceCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EffaceCmd.Click
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        On Error Resume Next
        ' Only the first selected item is removed, even when several are selected.
        Dim idx As Integer = ListView1.Items.IndexOf(ListView1.SelectedItems(0))
        ListView1.Items.RemoveAt(idx)
    End Sub

    Private Sub frmSynchroDefManager_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, _
                                               ByVal e As System.EventArgs) _
                                               Handles ListView1.SelectedIndexChanged

    End Sub
End Class
End Namespace
