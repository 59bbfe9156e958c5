' Lists the backup copies kept beside a document, previews one, and lets the user delete them or
' restore one over the document. The owner sets doc and then calls showFiles, which fills the list
' newest first through addFile and then refreshes the preview and the button states. Selection
' changes repeat those last two steps. Each button handler rebuilds paths from the document's
' directory plus the name in the first column, and ends by calling showFiles so the list matches
' the disk again.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace DncnetEdit
Public Class frmBackFilesManagement
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Document whose backups are shown; showFiles returns at once while it is Nothing.
	''' </summary>
	Friend doc As frmDocument
	Public Sub showFiles()
        If doc Is Nothing Then Exit Sub

		Dim Name As String
		Dim i As Integer

        Try
            ListView1.Columns.Clear()
            ListView1.Items.Clear()
            ' The columns were just cleared, so this block runs on every call and rebuilds both
            ' columns, each half the list width.
            If ListView1.Columns.Count <> 2 Then
                'listView column headers are not yet initialised
                ListView1.Columns.Clear()
                ListView1.Items.Clear()
                ListView1.View = View.Details
                ListView1.MultiSelect = False
                ListView1.FullRowSelect = True
                ListView1.GridLines = True
                ListView1.LabelEdit = False
                ListView1.CheckBoxes = False

                ListView1.Columns.Add(loadLanguageResString("lblfrmBackFilesManagementName"), ListView1.Width \ 2, HorizontalAlignment.Left)
                ListView1.Columns.Add(loadLanguageResString("lblfrmBackFilesManagementLastModified"), ListView1.Width \ 2, HorizontalAlignment.Left)
                ListView1.Items.Clear()
            End If

            i = InStrRev(doc.getPath(), "\")

            ' Backups are matched by the document's own file name followed by a tilde, e.g.
            ' notes.txt finds notes.txt~1 and notes.txt~old. Only the name part is stored in the
            ' list. Any failure is swallowed, leaving the list as far as it got.
            For Each Name In System.IO.Directory.GetFiles(doc.getDirectory(doc.getPath()), doc.getFileName(doc.getPath()) + "~*")
                addFile(doc.getFileName(Name), System.IO.File.GetLastWriteTime(Name))
            Next Name

            previewSelectedFile()
            enableDisableButtons()
        Catch ex As Exception

        End Try

	End Sub
	''' <summary>
	''' Keeps the list newest first by inserting before the first row whose date is older. Example:
	''' with rows dated 10:00 and 08:00, a 09:00 file stops at i = 1 and lands between them. A file
	''' with a date equal to an existing row goes after that row.
	''' </summary>
	Private Sub addFile(ByVal name As String, ByVal lastModified As Date)
		Dim i As Integer
		Dim theNewListViewItem As ListViewItem
		i = 0
		Do While True
			If i >= ListView1.Items.Count Then
				Exit Do
			ElseIf CDate(getListViewValue(ListView1, i, 1)) < lastModified Then
				Exit Do
			End If
			i = i + 1
		Loop

		'insert the new listView item
		theNewListViewItem = ListView1.Items.Insert(i, name)
		theNewListViewItem.Selected = False
		theNewListViewItem.Checked = False
		theNewListViewItem.SubItems.Add(CStr(lastModified))
	End Sub
    ''' <summary>
    ''' Returns Nothing instead of raising when the row or column does not exist.
    ''' </summary>
    Private Function getListViewValue(ByVal theListView As ListView, ByVal rowNr As Integer, ByVal colNr As Integer) As String
        Dim returnedString As String = Nothing

        Try
            returnedString = theListView.Items.Item(rowNr).SubItems(colNr).Text
        Catch ex As Exception

        End Try
        getListViewValue = returnedString
	End Function
	Private Sub btnDeleteSelectedBakFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnDeleteSelectedBakFile.Click
		If MsgBox(loadLanguageResString("msgDeleteSelectedBackFile"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Try
                Dim sdir As String = doc.getDirectory(doc.getPath())
                For Each theSelectedItem As ListViewItem In ListView1.SelectedItems
                    ' The name is appended to the directory with no separator added here. An error
                    ' ends the loop at that file and is swallowed; the refresh below still runs.
                    System.IO.File.Delete(sdir & theSelectedItem.SubItems(0).Text)
                Next theSelectedItem
            Catch ex As Exception

            End Try

			showFiles()
		End If
	End Sub
	Private Sub btnDeleteAllBakFiles_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnDeleteAllBakFiles.Click
		If MsgBox(loadLanguageResString("msgDeleteAllBackFiles"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Try
                Dim sdir As String = doc.getDirectory(doc.getPath())
                For Each theSelectedItem As ListViewItem In ListView1.Items
                    System.IO.File.Delete(sdir & theSelectedItem.SubItems(0).Text)
                Next theSelectedItem
            Catch ex As Exception

            End Try

			showFiles()
		End If
	End Sub
	Private Sub btnRestoreSelectedBakFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRestoreSelectedBakFile.Click
        Try
            ' The order matters: unsaved edits are saved first so they are not lost, and
            ' makeBackFile runs before the document file is deleted and the selected backup is
            ' renamed onto its path.
            If doc.hasChanged Then
                'do not lose the current changes...
                doc.saveFile()
            End If
            doc.makeBackFile()
            System.IO.File.Delete(doc.getPath)
            Dim sdir As String = doc.getDirectory(doc.getPath())
            ' MultiSelect is off, so at most one backup is renamed onto the document path.
            For Each theSelectedItem As ListViewItem In ListView1.SelectedItems
                doc.mainForm.renameFile(sdir & theSelectedItem.SubItems(0).Text, doc.getPath())
            Next theSelectedItem
            'reload
            doc.loadFile()
            MsgBox(btnRestoreSelectedBakFile.Text & " ok!")
        Catch ex As Exception
            ' A failure at any step is reported, and the list is refreshed either way because
            ' earlier steps may already have changed the files.
            MsgBox(btnRestoreSelectedBakFile.Text & ": " & ex.Message, MsgBoxStyle.Critical)

        End Try
        showFiles()
	End Sub
	Private Sub ListView1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListView1.SelectedIndexChanged
		previewSelectedFile()
		enableDisableButtons()
	End Sub
	Private Sub enableDisableButtons()
		' Delete all needs at least one row; delete and restore need a selection.
		btnDeleteAllBakFiles.Enabled = ListView1.Items.Count > 0
		btnDeleteSelectedBakFile.Enabled = ListView1.SelectedItems.Count > 0
		btnRestoreSelectedBakFile.Enabled = ListView1.SelectedItems.Count > 0
	End Sub
    Private Sub previewSelectedFile()
	    ' Cleared first, so the preview stays empty when nothing is selected or loading fails. The
	    ' font comes from the document's editor.
	    textControl.Text = ""
        Try
            textControl.Font = doc.textControl.Font
            Dim sdir As String = doc.getDirectory(doc.getPath())
            For Each theSelectedItem As ListViewItem In ListView1.SelectedItems
                textControl.loadFile(sdir & theSelectedItem.SubItems(0).Text)
            Next theSelectedItem
        Catch ex As Exception

        End Try
	End Sub
	Private Sub frmBackFilesManagement_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' The title and the button captions come from the language resources.
		Me.Text = loadLanguageResString("mnuFileManageBak")
		LoadResStringsButtons(Controls)
	End Sub
End Class
End Namespace
