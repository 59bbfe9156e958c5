' Runs the options dialog, where the user picks the interface language, edits the list of file
' extensions and edits the colored keywords of each extension. Three dirty flags track unsaved
' edits. Switching tabs, switching extensions or pressing OK asks through a yes/no message box
' whether to save or discard before other data is shown. Languages come from the subdirectories of
' the language directory, while extensions and keywords are read from and written back through
' mMain. keywordCollection holds a clone of the selected extension's keywords, edited in place and
' kept index-aligned with ListBoxExtensionKeyWords.
Namespace DncnetEdit
Public Class frmOptions
    ''' <summary>
    ''' Set by every selection change in the language list, including selections made by code, so
    ''' code that selects programmatically clears it afterwards.
    ''' </summary>
    Dim languageHasChanged As Boolean
    Dim extensionsHasChanged As Boolean
    ''' <summary>
    ''' Index of the extension whose keywords are currently shown; used to ignore repeated selection
    ''' events and to step back to that extension before asking to save its keywords.
    ''' </summary>
    Dim lastExtensionIndex As Integer
    ''' <summary>
    ''' Set through setActiveExtension and reselected in the extension list after each reload.
    ''' </summary>
    Dim activeExtension As String
    Dim keywordsHasChanged As Boolean
    ''' <summary>
    ''' Clone of the selected extension's keywords; item i matches row i of
    ''' ListBoxExtensionKeyWords. It is Nothing when no extension is selected or the lookup failed.
    ''' </summary>
    Dim keywordCollection As ColoredKeywordCollection
    Dim lastKeywordIndex As Integer


    ''' <summary>
    ''' The handler is called directly with Nothing as EventArgs, which it never reads, so the first
    ''' tab gets the same loading as a tab switch, e.g. the extension list loads if the extensions
    ''' tab is shown.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lastExtensionIndex = -1 'so that load extensions is called
        loadAll()
        TabControl1_SelectedIndexChanged(Me, Nothing)
    End Sub

    Private Sub loadAll()
        loadResStrings()
        loadPossibleLanguages()
    End Sub

    ''' <summary>
    ''' Each control's Tag holds a resource key that loadLanguageResString turns into the caption;
    ''' the comment checkbox and the form title are set separately.
    ''' </summary>
    Sub loadResStrings()
        LoadResStringsLabels(Me.Controls)
        LoadResStringsButtons(Me.Controls)
        LoadResStringsTabs(TabControl1)
        For Each tPage As TabPage In TabControl1.TabPages
            LoadResStringsLabels(tPage.Controls)
            LoadResStringsButtons(tPage.Controls)
        Next
        CheckBoxComment.Text = mMain.loadLanguageResString(CheckBoxComment.Tag)
        Me.Text = mMain.loadLanguageResString(Me.Tag)
    End Sub

    ''' <summary>
    ''' Prompts run in this order: language, then extension list, then keywords. Each one only asks
    ''' if its flag is set, and the form closes whatever the answers.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        askForSettingAppSelectedLanguage()
        askForSavingExtensionsIfChanged()
        askForSavingKeywordsIfChanged()
        Me.Close()
    End Sub

    ''' <summary>
    ''' On Yes the listed selection becomes the application language. On No the list is set back to
    ''' the current application language.
    ''' </summary>
    Private Sub askForSettingAppSelectedLanguage()
        If languageHasChanged Then
            If MsgBox(mMain.loadLanguageResString("msgSelectedLanguageChanged") & " " & ListBoxLanguages.Items(ListBoxLanguages.SelectedIndex) & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                mMain.setAppSelectedLanguage(getSelectedLanguage)
            Else
                Dim tLanguage As String
                tLanguage = mMain.getAppSelectedLanguage
                For i As Integer = 0 To ListBoxLanguages.Items.Count - 1
                    If ListBoxLanguages.Items(i) = tLanguage Then
                        ListBoxLanguages.SelectedIndex = i
                    End If
                Next
            End If
            ' Resetting the selection on No raises ListBoxLanguages_SelectedIndexChanged and sets
            ' the flag again, so it must be cleared here, after the loop.
            languageHasChanged = False
        End If
    End Sub

    ''' <summary>
    ''' Setting SelectedIndex inside this handler raises it again. The nested calls make no second
    ''' prompt, because the flags are still set while the helper tab is shown and are cleared by the
    ''' time the target tab is restored.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.TabPages(TabControl1.SelectedIndex).Name <> "TabPageLanguages" Then
            If languageHasChanged Then
                Dim ti As Integer
                ti = TabControl1.SelectedIndex
                ' Shows the languages tab while the question is asked, then returns to the tab the
                ' user chose.
                TabControl1.SelectedIndex = TabPageLanguages.TabIndex
                askForSettingAppSelectedLanguage()
                TabControl1.SelectedIndex = ti
            End If
        End If
        ' Entering the extensions tab reloads from mMain only when nothing is unsaved, so pending
        ' edits survive leaving and returning.
        If TabControl1.TabPages(TabControl1.SelectedIndex).Name = "TabPageExtensions" Then
            If (Not keywordsHasChanged) And (Not extensionsHasChanged) Then
                loadExtensions()
            End If
        Else
            ' Leaving the extensions tab with pending edits shows that tab during the save
            ' questions, then moves on.
            If keywordsHasChanged Or extensionsHasChanged Then
                Dim ti As Integer
                ti = TabControl1.SelectedIndex
                TabControl1.SelectedIndex = TabPageExtensions.TabIndex
                askForSavingExtensionsIfChanged()
                askForSavingKeywordsIfChanged()
                TabControl1.SelectedIndex = ti
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes without prompting, so unsaved edits are dropped.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Sub clearLanguages()
        ListBoxLanguages.Items.Clear()
    End Sub

    Sub addLanguage(ByVal aLanguage As String)
        ListBoxLanguages.Items.Add(aLanguage)
    End Sub

    ''' <summary>
    ''' Assumes a row is selected; with SelectedIndex -1 the Items lookup fails.
    ''' </summary>
    Function getSelectedLanguage() As String
        getSelectedLanguage = ListBoxLanguages.Items(ListBoxLanguages.SelectedIndex)
    End Function

    ''' <summary>
    ''' Compares every row; if a name appears twice the last match is selected. No match leaves the
    ''' selection as it was.
    ''' </summary>
    Sub setSelectedLanguage(ByVal aLanguage As String)
        For i As Integer = 0 To ListBoxLanguages.Items.Count - 1
            If ListBoxLanguages.Items(i) = aLanguage Then
                ListBoxLanguages.SelectedIndex = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each subdirectory name is one language. setSelectedLanguage runs after every add so the
    ''' current language is selected as soon as its row exists.
    ''' </summary>
    Private Sub loadPossibleLanguages()
        Dim langDir As String 'directory where languages are located
        langDir = mMain.getLanguageDependentDirectory
        Dim dirInfo As System.IO.DirectoryInfo
        dirInfo = New System.IO.DirectoryInfo(langDir)
        Dim dirInfos As System.IO.DirectoryInfo()
        dirInfos = dirInfo.GetDirectories
        Dim subDir As System.IO.DirectoryInfo
        clearLanguages()
        For Each subDir In dirInfos
            addLanguage(subDir.Name)
            setSelectedLanguage(mMain.getAppSelectedLanguage)
        Next subDir
        ' The selections made while filling set the flag, so it is reset once the list reflects
        ' the stored choice.
        languageHasChanged = False
    End Sub

    Private Sub ListBoxLanguages_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxLanguages.SelectedIndexChanged
        languageHasChanged = True
    End Sub

    ''' <summary>
    ''' If the list is still empty nothing is selected; loadExtensions calls showActiveExtension
    ''' again after filling.
    ''' </summary>
    Sub setActiveExtension(ByVal aExtension As String)
        activeExtension = aExtension
        showActiveExtension()
    End Sub

    ''' <summary>
    ''' Linear search that selects the first row equal to activeExtension and stops. On an empty
    ''' list found starts True, so Items(0) is never read. No match leaves the selection unchanged.
    ''' </summary>
    Private Sub showActiveExtension()
        Dim ti As Integer
        Dim found As Boolean
        ti = 0
        found = (ti >= ListBoxFileExtensions.Items.Count)
        With ListBoxFileExtensions
            Do While Not found
                If .Items(ti) = activeExtension Then
                    .SetSelected(ti, True)
                    found = True
                End If
                ti = ti + 1
                If Not found Then found = (ti >= .Items.Count)
            Loop
        End With
    End Sub

    ''' <summary>
    ''' The first row is selected first, then activeExtension overrides it if present. Each
    ''' selection change reaches ListBoxFileExtensions_SelectedIndexChanged, which loads that
    ''' extension's keywords.
    ''' </summary>
    Private Sub loadExtensions()
        Dim tExtensions() As String
        Dim i As Integer
        tExtensions = mMain.getExtensions 'get the extensions from resource file
        'put them in listbox
        ListBoxFileExtensions.Items.Clear()
        With ListBoxFileExtensions
            For i = LBound(tExtensions) To UBound(tExtensions)
                ' The "*" entry is kept out of the list; saveExtensionsIfChanged appends it again
                ' when writing.
                If tExtensions(i) <> "*" Then ListBoxFileExtensions.Items.Add(tExtensions(i))
            Next
            If .Items.Count > 0 Then .SelectedIndex = 0
        End With
        ' The list now matches what mMain returned, so there is nothing to save.
        extensionsHasChanged = False
        showActiveExtension()
    End Sub

    ''' <summary>
    ''' Enter behaves like the Add button.
    ''' </summary>
    Private Sub TextBoxFileExtensionAdd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxFileExtensionAdd.KeyDown
        If e.KeyCode = Keys.Enter Then
            cmdAddExtension_Click(Me, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Extensions are kept in lowercase and checked for duplicates in lowercase. Typing "TXT" when
    ''' "txt" exists only selects the existing row and leaves the flag unchanged.
    ''' </summary>
    Private Sub cmdAddExtension_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddExtension.Click
        Dim ti As Integer
        If TextBoxFileExtensionAdd.Text <> "" Then
            ti = -1
            'add the ext to list
            For i As Integer = 0 To ListBoxFileExtensions.Items.Count - 1
                If ListBoxFileExtensions.Items(i) = TextBoxFileExtensionAdd.Text.ToLower Then
                    ti = i
                    Exit For
                End If
            Next
            If ti = -1 Then
                ListBoxFileExtensions.Items.Add(TextBoxFileExtensionAdd.Text.ToLower)
                ti = ListBoxFileExtensions.Items.Count - 1
                extensionsHasChanged = True
            End If
            If ti <> -1 Then ListBoxFileExtensions.SelectedIndex = ti
            'Clear add textbox
            TextBoxFileExtensionAdd.Text = ""
            TextBoxFileExtensionAdd.Focus()
        End If
    End Sub

    Private Sub cmdRemoveExtension_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveExtension.Click
        Dim ti As Integer
        ti = ListBoxFileExtensions.SelectedIndex
        If ti <> -1 Then
            ' After removal the same index is kept, pointing at the item that moved up; if the
            ' last row was removed the previous row is used. Example: with 3 items, removing index
            ' 2 leaves 2 items and selects index 1. Removing the only item gives ti - 1 = -1 < 0,
            ' so SelectedIndex becomes -1.
            ListBoxFileExtensions.Items.Remove(ListBoxFileExtensions.Items(ti))
            extensionsHasChanged = True
            If ti < ListBoxFileExtensions.Items.Count Then
                ListBoxFileExtensions.SelectedIndex = ti
            ElseIf ti - 1 < ListBoxFileExtensions.Items.Count Then
                ListBoxFileExtensions.SelectedIndex = ti - 1
            Else
                ListBoxFileExtensions.SelectedIndex = -1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Strips spaces and dots while typing, e.g. ".t xt" becomes "txt". Setting Text raises this
    ''' handler again, but that pass has nothing to strip. The caret and selection are saved first
    ''' and clamped to the shorter text, because assigning Text moves them.
    ''' </summary>
    Private Sub TextBoxFileExtensionAdd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFileExtensionAdd.TextChanged
        Dim tSel As Integer
        Dim tLen As Integer
        tSel = TextBoxFileExtensionAdd.SelectionStart
        tLen = TextBoxFileExtensionAdd.SelectionLength
        TextBoxFileExtensionAdd.Text = ReplaceStringsInString(ReplaceStringsInString(TextBoxFileExtensionAdd.Text, " ", ""), ".", "")
        If tSel > Len(TextBoxFileExtensionAdd.Text) Then tSel = Len(TextBoxFileExtensionAdd.Text)
        If (tSel + tLen) > Len(TextBoxFileExtensionAdd.Text) Then tLen = Len(TextBoxFileExtensionAdd.Text) - tSel
        TextBoxFileExtensionAdd.SelectionStart = tSel
        TextBoxFileExtensionAdd.SelectionLength = tLen
    End Sub

    ''' <summary>
    ''' Shows the extension with a leading dot and always reloads the keywords, which discards
    ''' unsaved keyword edits, so callers ask about saving first.
    ''' </summary>
    Private Sub showExtensionsDetails()
        If ListBoxFileExtensions.SelectedIndex <> -1 Then
            lblSelectedExtension.Text = "." & ListBoxFileExtensions.Items(ListBoxFileExtensions.SelectedIndex)
        Else
            lblSelectedExtension.Text = ""
        End If
        loadKeywords()
    End Sub

    Private Sub ListBoxFileExtensions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxFileExtensions.SelectedIndexChanged
        ' Ignores events whose index equals lastExtensionIndex, which covers the events raised by
        ' the reselections below.
        If ListBoxFileExtensions.SelectedIndex <> lastExtensionIndex Then
            If keywordsHasChanged Then
                Dim i As Integer
                i = ListBoxFileExtensions.SelectedIndex
                ' Saving uses the currently selected extension, so the old extension is selected
                ' again while asking. lastExtensionIndex is updated before reselecting i so that
                ' nested event is ignored.
                ListBoxFileExtensions.SelectedIndex = lastExtensionIndex
                askForSavingKeywordsIfChanged()
                lastExtensionIndex = i
                ListBoxFileExtensions.SelectedIndex = i
            End If
            showExtensionsDetails()
            lastExtensionIndex = ListBoxFileExtensions.SelectedIndex
        End If

    End Sub

    ''' <summary>
    ''' On No only the flag is cleared; the edited list stays on screen until the next
    ''' loadExtensions.
    ''' </summary>
    Private Sub askForSavingExtensionsIfChanged()
        If extensionsHasChanged Then
            If MsgBox(mMain.loadLanguageResString("msgExtensionListChanged") & ". " & mMain.loadLanguageResString("msgSaveQuestion"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                saveExtensionsIfChanged()
            Else
                extensionsHasChanged = False
            End If
        End If
    End Sub

    Private Sub saveExtensionsIfChanged()
        Dim tExtensions() As String
        If extensionsHasChanged Then
            ' ReDim with Count gives Count + 1 slots (0 to Count), and the extra last slot holds
            ' "*". Example: rows "txt", "nc" are written as "txt", "nc", "*".
            ReDim tExtensions(ListBoxFileExtensions.Items.Count)
            'get extensions from listbox
            For i As Integer = 0 To ListBoxFileExtensions.Items.Count - 1
                tExtensions(i) = ListBoxFileExtensions.Items(i)
            Next
            'Add the *
            tExtensions(UBound(tExtensions)) = "*"
            'put them in resource file
            mMain.saveExtensions(tExtensions)
            'reset changed flag
            extensionsHasChanged = False
        End If
    End Sub


    ''' <summary>
    ''' Works on a clone, so edits reach mMain only through saveKeywordsIfChanged. Any exception
    ''' from the lookup is swallowed and leaves keywordCollection Nothing, which shows an empty
    ''' list. Selecting row 0 raises the keyword selection handler, which fills the color and
    ''' checkbox controls.
    ''' </summary>
    Private Sub loadKeywords()
        Dim selectedExtension As String
        ListBoxExtensionKeyWords.Items.Clear()
        keywordCollection = Nothing
        selectedExtension = ""
        If ListBoxFileExtensions.SelectedIndex <> -1 Then
            selectedExtension = ListBoxFileExtensions.Items(ListBoxFileExtensions.SelectedIndex)
            Try
                'try to get the keywords collection from the resources
                keywordCollection = mMain.getKeywordCollection(selectedExtension).clone
            Catch ex As Exception

            End Try
            'fill it in the listbox
            If keywordCollection IsNot Nothing Then
                For i As Integer = 0 To keywordCollection.countItems - 1
                    ListBoxExtensionKeyWords.Items.Add(keywordCollection.getItem(i).theWord)
                Next
                If ListBoxExtensionKeyWords.Items.Count > 0 Then ListBoxExtensionKeyWords.SelectedIndex = 0
            End If
        End If
        ' The list matches the stored collection at this point.
        keywordsHasChanged = False 'just loaded
        showSelectedColorAndParameters()
    End Sub

    Private Sub TextBoxExtensionKeyWordAdd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxExtensionKeyWordAdd.KeyDown
        If e.KeyCode = Keys.Enter Then
            cmdAddExtensionKeyWord_Click(Me, Nothing)
        End If

    End Sub 'TextBoxExtensionKeyWordAdd_KeyDown

    ''' <summary>
    ''' Keywords are trimmed and uppercased, e.g. "  g1 " becomes "G1", and take the color currently
    ''' on the color button. The collection is created if the extension had none. Appending to both
    ''' the collection and the list keeps row i and item i aligned.
    ''' </summary>
    Private Sub cmdAddExtensionKeyWord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddExtensionKeyWord.Click
        Dim ti As Integer
        Dim tColoredKeyword As ColoredKeyword
        If TextBoxExtensionKeyWordAdd.Text <> "" Then
            ti = -1
            For i As Integer = 0 To ListBoxExtensionKeyWords.Items.Count - 1
                If ListBoxExtensionKeyWords.Items(i) = Trim(TextBoxExtensionKeyWordAdd.Text).ToUpper Then
                    ti = i
                    Exit For
                End If
            Next
            If ti = -1 Then
                tColoredKeyword = New ColoredKeyword
                tColoredKeyword.theWord = Trim(TextBoxExtensionKeyWordAdd.Text).ToUpper
                tColoredKeyword.theColor = cmdColorExtensionKeyWords.ForeColor
                If keywordCollection Is Nothing Then keywordCollection = New ColoredKeywordCollection
                keywordCollection.addItem(tColoredKeyword)
                ListBoxExtensionKeyWords.Items.Add(tColoredKeyword.theWord)
                ti = ListBoxExtensionKeyWords.Items.Count - 1
                keywordsHasChanged = True
            End If
            If ti <> -1 Then ListBoxExtensionKeyWords.SelectedIndex = ti
            'clear textbox field
            TextBoxExtensionKeyWordAdd.Text = ""
            TextBoxExtensionKeyWordAdd.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Removes the row and the collection item at the same index to keep them aligned. The
    ''' selection then follows the same rule as extension removal.
    ''' </summary>
    Private Sub cmdRemoveExtensionKeyWords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveExtensionKeyWords.Click
        Dim ti As Integer
        ti = ListBoxExtensionKeyWords.SelectedIndex
        If ti <> -1 Then
            ListBoxExtensionKeyWords.Items.Remove(ListBoxExtensionKeyWords.Items(ti))
            If Not keywordCollection Is Nothing Then
                keywordCollection.removeItem(keywordCollection.getItem(ti))
            End If
            keywordsHasChanged = True
            If ti < ListBoxExtensionKeyWords.Items.Count Then
                ListBoxExtensionKeyWords.SelectedIndex = ti
            ElseIf ti - 1 < ListBoxExtensionKeyWords.Items.Count Then
                ListBoxExtensionKeyWords.SelectedIndex = ti - 1
            Else
                ListBoxExtensionKeyWords.SelectedIndex = -1
            End If
        End If
    End Sub

    ''' <summary>
    ''' The message names the currently selected extension, which is why callers select the
    ''' extension the keywords belong to before calling.
    ''' </summary>
    Private Sub askForSavingKeywordsIfChanged()
        If keywordsHasChanged Then
            If MsgBox(mMain.loadLanguageResString("msgKeywordListChanged") & " " & ListBoxFileExtensions.Items(ListBoxFileExtensions.SelectedIndex) & ". " & mMain.loadLanguageResString("msgSaveQuestion"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                saveKeywordsIfChanged()
            Else
                keywordsHasChanged = False
            End If
        End If
    End Sub

    Private Sub saveKeywordsIfChanged()
        If keywordsHasChanged Then
            ' Stores the edited collection under the selected extension, then has mMain persist
            ' all collections.
            mMain.putKeywordCollection(ListBoxFileExtensions.Items(ListBoxFileExtensions.SelectedIndex), keywordCollection)
            mMain.saveKeywordCollections()
            keywordsHasChanged = False
        End If
    End Sub


    ''' <summary>
    ''' Shows the keyword text in the label; its color and flags come from
    ''' showSelectedColorAndParameters.
    ''' </summary>
    Private Sub ListBoxExtensionKeyWords_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxExtensionKeyWords.SelectedIndexChanged
        If ListBoxExtensionKeyWords.SelectedIndex = -1 Then
            lblSelectedKeyword.Text = ""
        Else
            lblSelectedKeyword.Text = ListBoxExtensionKeyWords.Items(ListBoxExtensionKeyWords.SelectedIndex)
        End If
        showSelectedColorAndParameters()
    End Sub

    ''' <summary>
    ''' Setting Checked raises the CheckedChanged handlers, which write the same values back into
    ''' the selected keyword.
    ''' </summary>
    Private Sub showSelectedColorAndParameters()
        If (keywordCollection IsNot Nothing) And (ListBoxExtensionKeyWords.SelectedIndex <> -1) Then
            lblSelectedKeyword.ForeColor = keywordCollection.getItem(ListBoxExtensionKeyWords.SelectedIndex).theColor
            cmdColorExtensionKeyWords.ForeColor = lblSelectedKeyword.ForeColor
            CheckBoxCNC.Checked = keywordCollection.getItem(ListBoxExtensionKeyWords.SelectedIndex).theWordIsFollowedByNumber
            CheckBoxComment.Checked = keywordCollection.getItem(ListBoxExtensionKeyWords.SelectedIndex).theWordIsCommentBegin
        Else
            ' With no keyword selected the controls fall back to black and unchecked.
            lblSelectedKeyword.ForeColor = Color.Black
            lblSelectedKeyword.Text = ""
            cmdColorExtensionKeyWords.ForeColor = Color.Black
            CheckBoxCNC.Checked = False
            CheckBoxComment.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Only a color different from the button's marks the keywords as changed. The button color is
    ''' updated even with no keyword selected, because cmdAddExtensionKeyWord_Click uses it for new
    ''' keywords.
    ''' </summary>
    Private Sub cmdColorExtensionKeyWords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColorExtensionKeyWords.Click
        Dim tOldColor As Color
        Dim tNewColor As Color
        tOldColor = cmdColorExtensionKeyWords.ForeColor
        ColorDialog1.Color = tOldColor
        ColorDialog1.ShowDialog()
        tNewColor = ColorDialog1.Color
        If Not tNewColor.Equals(tOldColor) Then
            lblSelectedKeyword.ForeColor = tNewColor
            cmdColorExtensionKeyWords.ForeColor = tNewColor
            If (keywordCollection IsNot Nothing) And (ListBoxExtensionKeyWords.SelectedIndex <> -1) Then
                If Not keywordCollection.getItem(ListBoxExtensionKeyWords.SelectedIndex).theColor.Equals(tNewColor) Then
                    keywordCollection.getItem(ListBoxExtensionKeyWords.SelectedIndex).theColor = tNewColor
                    keywordsHasChanged = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the flag on the selected keyword and takes the dirty flag from the collection's
    ''' hasChanged instead of simply setting it True. Without a selection it tries to clear the flag
    ''' and ignores any exception.
    ''' </summary>
    Private Sub CheckBoxCNC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCNC.CheckedChanged
        If (keywordCollection IsNot Nothing) And (ListBoxExtensionKeyWords.SelectedIndex <> -1) Then
            keywordCollection.getItem(ListBoxExtensionKeyWords.SelectedIndex).theWordIsFollowedByNumber = CheckBoxCNC.Checked
            keywordsHasChanged = keywordCollection.hasChanged
        Else
            Try
                keywordCollection.getItem(ListBoxExtensionKeyWords.SelectedIndex).theWordIsFollowedByNumber = False
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same as CheckBoxCNC_CheckedChanged, for the comment-begin flag of the selected keyword.
    ''' </summary>
    Private Sub CheckBoxComment_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxComment.CheckedChanged
        If (keywordCollection IsNot Nothing) And (ListBoxExtensionKeyWords.SelectedIndex <> -1) Then
            keywordCollection.getItem(ListBoxExtensionKeyWords.SelectedIndex).theWordIsCommentBegin = CheckBoxComment.Checked
            keywordsHasChanged = keywordCollection.hasChanged
        Else
            Try
                keywordCollection.getItem(ListBoxExtensionKeyWords.SelectedIndex).theWordIsCommentBegin = False
            Catch ex As Exception
            End Try
        End If
    End Sub
End Class
End Namespace
