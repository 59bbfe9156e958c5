' Runs a find-and-replace dialog over the assigned SearchableTextComponent and marks each hit by
' selecting it in that component. A search session is held in isFirstSearch, the origin index, the
' wrap flag and the allowed index range. setFirstSearch starts a new session and is called
' whenever the target, the search text or any option changes. findNext searches from the current
' selection and wraps once to the other end of the text, unless the search is limited to the
' selection. It reports failure once it would pass the session's origin. Replace, Replace All and
' Count are built on findNext, and the last two switch looping off so that their loops end.
Option Strict Off
Option Explicit On

Namespace DncnetEdit
Public Class frmSearch
	Inherits System.Windows.Forms.Form
	
	Private stringSearcher As StringSearch
	Private theSearchableTextComponent As SearchableTextComponent
	
	''' <summary>
	''' True until a search in the current session finds a match. While it is True, findNext
	''' re-reads the range and fixes a new origin from the selection.
	''' </summary>
	Private isFirstSearch As Boolean
	''' <summary>
	''' Selection start (forward) or selection end (backward) when the session began. After
	''' wrapping, hits past this point are rejected so that no part of the text is searched twice.
	''' </summary>
	Private fromIndexAtFirstSearch As Integer
	''' <summary>
	''' Set once the session has wrapped to the start (forward) or end (backward) of the text. Only
	''' one wrap is made per session.
	''' </summary>
	Private hasSearchedInOtherPartOfStringAsFirstSearchPart As Boolean
	
	''' <summary>
	''' Range passed to every getIndexOfSearchedString call. It is the selection when Selected text
	''' is checked, otherwise 0 to the character count, and both are 0 when there is no component.
	''' </summary>
	Private minAllowedIndex As Integer
	Private maxAllowedIndex As Integer
	
	Friend mainForm As frmMain
	
	Private FoundBeforeReplace As Boolean = False
	
	Private transparencyKeyOriginal As Color
	Private backColorOriginal As Color
	
	Friend Property searchableTextComponent() As SearchableTextComponent
		Get
			searchableTextComponent = theSearchableTextComponent
		End Get
		Set(ByVal Value As SearchableTextComponent)
			' Reassigning the same component keeps the running session. A different component
			' starts a fresh session, so origin and range never come from another text.
			If Not theSearchableTextComponent Is Value Then
				theSearchableTextComponent = Value
				setFirstSearch()
			End If
		End Set
	End Property
	
	Private Sub loadAll()
		setFirstSearch()
		loadResStrings()
	End Sub
	
	Public Sub loadResStrings()
		ModuleGeneral.LoadResStringsLabels(Me.Controls)
		ModuleGeneral.LoadResStringsButtons(Me.Controls)
		Me.Text = mMain.loadLanguageResString(Me.Tag)
	End Sub
	
	Private Sub setFirstSearch()
		isFirstSearch = True
		If Not theSearchableTextComponent Is Nothing Then
			' The range is taken from whatever is selected when the reset runs, including the
			' reset findNext makes at the start of each session.
			If Me.CheckBoxSelectedText.Checked Then
				minAllowedIndex = theSearchableTextComponent.getSelStart
				maxAllowedIndex = theSearchableTextComponent.getSelEnd
			Else
				minAllowedIndex = 0
				maxAllowedIndex = theSearchableTextComponent.getCharacterCount
			End If
		Else
			minAllowedIndex = 0
			maxAllowedIndex = 0
		End If
	End Sub
	
	''' <summary>
	''' Returns findNext's result. When nothing was found, it first shows the quoted search text
	''' followed by the localized not-found message.
	''' </summary>
	Public Function findNextWithMsgIfNotFound() As Boolean
		Dim found As Boolean
		found = findNext
		If Not found Then
			MsgBox("'" & TextBoxSearchWhat.Text & "' " & mMain.loadLanguageResString("msgTextNotFound"))
		End If
		findNextWithMsgIfNotFound = found
		
		Exit Function
	End Function
	
	''' <summary>
	''' Returns True after selecting the next match. Returns False when there is no component, or
	''' when the session is exhausted and looping is off.
	''' </summary>
	Private Function findNext() As Boolean
		If Not searchableTextComponent Is Nothing Then
			
			Dim indexOfSearchedString As Integer
			
			If isFirstSearch Then
				' Reset text limits to search in
				setFirstSearch()
				' Forward searches start at the selection start and backward ones at its end, so
				' the text under the current selection is included in the first search.
				If Me.CheckBoxForward.Checked Then
					fromIndexAtFirstSearch = searchableTextComponent.getSelStart
				Else
					fromIndexAtFirstSearch = searchableTextComponent.getSelEnd
				End If
				hasSearchedInOtherPartOfStringAsFirstSearchPart = False
				indexOfSearchedString = searchableTextComponent.getIndexOfSearchedString(TextBoxSearchWhat.Text, fromIndexAtFirstSearch, minAllowedIndex, maxAllowedIndex, Me.CheckBoxMatchCase.Checked, Me.CheckBoxWholeWordOnly.Checked, CheckBoxForward.Checked)
			Else
				Dim tmp As Integer
				If Me.CheckBoxForward.Checked Then
					tmp = searchableTextComponent.getSelStart
				Else
					tmp = searchableTextComponent.getSelEnd - 1
				End If
				indexOfSearchedString = searchableTextComponent.getIndexOfSearchedString(TextBoxSearchWhat.Text, tmp, minAllowedIndex, maxAllowedIndex, Me.CheckBoxMatchCase.Checked, Me.CheckBoxWholeWordOnly.Checked, CheckBoxForward.Checked)
				' A hit at the current selection start is the match the previous call already
				' selected. The search is therefore repeated from just past it: selEnd when
				' forward, selStart - 1 when backward.
				If indexOfSearchedString <> -1 And indexOfSearchedString = searchableTextComponent.getSelStart Then
					If Me.CheckBoxForward.Checked Then
						tmp = searchableTextComponent.getSelEnd
					Else
						tmp = searchableTextComponent.getSelStart - 1
					End If
					indexOfSearchedString = searchableTextComponent.getIndexOfSearchedString(TextBoxSearchWhat.Text, tmp, minAllowedIndex, maxAllowedIndex, Me.CheckBoxMatchCase.Checked, Me.CheckBoxWholeWordOnly.Checked, CheckBoxForward.Checked)
				End If
			End If
			
			' After wrapping, hits beyond the origin were already covered by the first pass.
			' Backward example: with origin 50 and a 3-character search, a hit at 47 (ending at
			' 50) is rejected, but one at 48 is kept.
			If hasSearchedInOtherPartOfStringAsFirstSearchPart Then
				If Me.CheckBoxForward.Checked Then
					If indexOfSearchedString > fromIndexAtFirstSearch Then
						indexOfSearchedString = -1
					End If
				Else
					If indexOfSearchedString <= fromIndexAtFirstSearch - TextBoxSearchWhat.Text.Length Then
						indexOfSearchedString = -1
					End If
				End If
			End If
			
			' Wraps at most once, and never when the search is limited to the selection. Forward
			' example: with origin 40 and no hit from 40 on, the search restarts from 0 and
			' rejects hits at 40 or beyond.
			If indexOfSearchedString = -1 And Not hasSearchedInOtherPartOfStringAsFirstSearchPart And Not Me.CheckBoxSelectedText.Checked Then
				If Me.CheckBoxForward.Checked Then
					' An origin of 0 (forward) or at the text end (backward) means the first pass
					' already covered the whole text, so no wrap search is made.
					If fromIndexAtFirstSearch > 0 Then
						indexOfSearchedString = searchableTextComponent.getIndexOfSearchedString(TextBoxSearchWhat.Text, 0, minAllowedIndex, maxAllowedIndex, Me.CheckBoxMatchCase.Checked, Me.CheckBoxWholeWordOnly.Checked, CheckBoxForward.Checked)
						hasSearchedInOtherPartOfStringAsFirstSearchPart = True
						If indexOfSearchedString >= fromIndexAtFirstSearch Then
							indexOfSearchedString = -1
						End If
					End If
				Else
					If fromIndexAtFirstSearch < searchableTextComponent.getText.Length Then
						indexOfSearchedString = searchableTextComponent.getIndexOfSearchedString(TextBoxSearchWhat.Text, searchableTextComponent.getText.Length, minAllowedIndex, maxAllowedIndex, Me.CheckBoxMatchCase.Checked, Me.CheckBoxWholeWordOnly.Checked, CheckBoxForward.Checked)
						hasSearchedInOtherPartOfStringAsFirstSearchPart = True
						If indexOfSearchedString <= fromIndexAtFirstSearch - TextBoxSearchWhat.Text.Length Then
							indexOfSearchedString = -1
						End If
					End If
				End If
			End If
			
			If indexOfSearchedString <> -1 Then
				searchableTextComponent.selectText(indexOfSearchedString, indexOfSearchedString + TextBoxSearchWhat.Text.Length)
				' The session stays open, so the next call continues from this match instead of
				' choosing a new origin.
				isFirstSearch = False
				findNext = True
			Else
				Dim sc As StringComparison
				If Me.CheckBoxMatchCase.Checked Then
					sc = StringComparison.CurrentCulture
				Else
					sc = StringComparison.CurrentCultureIgnoreCase
				End If
				' Collapsing a selection that equals the search text keeps a looped restart from
				' finding that same match first.
				If searchableTextComponent.getSelectedText.Equals(TextBoxSearchWhat.Text, sc) Then
					' Move past the current selection before searching again
					If Me.CheckBoxForward.Checked Then
						searchableTextComponent.selectText(searchableTextComponent.getSelEnd, searchableTextComponent.getSelEnd)
					Else
						searchableTextComponent.selectText(searchableTextComponent.getSelStart, searchableTextComponent.getSelStart)
					End If
				End If
				' Looping is read before setFirstSearch sets isFirstSearch back to True, and it
				' needs at least one match in the ended session. The recursive call therefore runs
				' a new session, and if that finds nothing it returns False rather than recursing
				' again.
				Dim loopbool As Boolean = Me.CheckBoxLoop.Checked And Not isFirstSearch
				' Reset text limits and reset search
				setFirstSearch()
				If loopbool Then
					findNext = findNext()
				Else
					findNext = False
				End If
			End If
			
		End If
		
		Exit Function
	End Function
	
	Private Sub replaceIt()
		If Not searchableTextComponent Is Nothing Then
			Dim sc As StringComparison
			If Me.CheckBoxMatchCase.Checked Then
				sc = StringComparison.CurrentCulture
			Else
				sc = StringComparison.CurrentCultureIgnoreCase
			End If
			' Only a selection equal to the search text, compared using the Match case setting, is
			' replaced. Otherwise nothing changes.
			If searchableTextComponent.getSelectedText.Equals(TextBoxSearchWhat.Text, sc) Then
				' Positive when the replacement is shorter. Replacing a 5-character selection with
				' 2 characters gives 3, and maxAllowedIndex drops by 3, so the range still ends at
				' the same text.
				Dim deltaLength As Integer = searchableTextComponent.getSelLength - TextBoxReplaceBy.Text.Length
				searchableTextComponent.replaceSelectionBy(TextBoxReplaceBy.Text)
				maxAllowedIndex -= deltaLength
				'colorize keywords if necessary
				If Not mainForm Is Nothing Then
					' Recolours the replaced text through the main form's active document when a
					' main form is attached.
					mainForm.getActiveDocument().colorTypedTextIfNecessary(CType(searchableTextComponent, RichTextBoxDnc.RichTextBoxDnc))
				End If
			End If
		End If
	End Sub
	
	Private Sub frmSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		stringSearcher = New StringSearch
		' Saved at load so the Transparent check box can swap the key and later restore it.
		transparencyKeyOriginal = Me.TransparencyKey
		backColorOriginal = Me.BackColor
		loadAll()
	End Sub

	Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
		Me.Hide()
	End Sub
	
	Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click
		findNextWithMsgIfNotFound()
		' Focus moves to cmdFind so that another Enter reaches cmdFind_KeyDown and finds the next
		' match.
		cmdFind.Focus()
	End Sub
	
	Private Sub TextBoxSearchWhat_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBoxSearchWhat.KeyDown
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
			' The click handlers ignore their arguments, so Nothing is passed.
			cmdFind_Click(Me, Nothing)
		End If
	End Sub
	
	Private Sub cmdReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReplace.Click
		replaceIt()
		cmdReplace.Focus()
		' Replace then moves on to the next match, so repeated Replace clicks walk through the
		' text.
		findNextWithMsgIfNotFound()
	End Sub
	
	Private Sub TextBoxReplaceBy_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBoxReplaceBy.KeyDown
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
			cmdReplace_Click(Me, Nothing)
		End If
	End Sub
	
	Private Sub cmdReplaceAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReplaceAll.Click
		Dim loopflag As Boolean = Me.CheckBoxLoop.Checked
		' With looping off, findNext returns False once the session passes its origin, which ends
		' the While loop. The user's setting is restored afterwards.
		Me.CheckBoxLoop.Checked = False
		setFirstSearch()
		Dim newDict As New Generic.Dictionary(Of Integer, Integer)
		Dim countReplaced As Integer = 0
		
		While findNext()
			' When the replacement equals the search text ignoring case, the replaced text matches
			' again. newDict records each start position so it is replaced only once.
			If (TextBoxSearchWhat.Text.Equals(TextBoxReplaceBy.Text, StringComparison.CurrentCultureIgnoreCase)) Then
				If Not newDict.ContainsKey(searchableTextComponent.getSelStart) Then
					newDict.Add(searchableTextComponent.getSelStart, searchableTextComponent.getSelStart)
					replaceIt()
					countReplaced = countReplaced + 1
				End If
			Else
				replaceIt()
				countReplaced = countReplaced + 1
			End If
		End While
		
		Me.CheckBoxLoop.Checked = loopflag
		MsgBox(countReplaced & " " & mMain.loadLanguageResString("msgReplaced"))
		cmdReplaceAll.Focus()
	End Sub
	
	Private Sub cmdCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCount.Click
		Dim loopflag As Boolean = Me.CheckBoxLoop.Checked
		Me.CheckBoxLoop.Checked = False
		setFirstSearch()
		Dim newDict As New Generic.Dictionary(Of Integer, Integer)
		Dim countFound As Integer = 0
		
		While findNext() = True
			' A start position that findNext returns more than once is counted only once.
			If Not newDict.ContainsKey(searchableTextComponent.getSelStart) Then
				countFound = countFound + 1
				newDict.Add(searchableTextComponent.getSelStart, searchableTextComponent.getSelStart)
			End If
		End While
		Me.CheckBoxLoop.Checked = loopflag
		MsgBox(countFound & " " & mMain.loadLanguageResString("msgFound"))
		cmdCount.Focus()
	End Sub
	
	''' <summary>
	''' Any change to the search text, the replacement or an option starts a new session on the next
	''' find.
	''' </summary>
	Private Sub TextBoxSearchWhat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxSearchWhat.TextChanged
		setFirstSearch()
	End Sub
	
	Private Sub TextBoxReplaceBy_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxReplaceBy.TextChanged
		setFirstSearch()
	End Sub
	
	Private Sub CheckBoxMatchCase_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBoxMatchCase.CheckedChanged
		setFirstSearch()
	End Sub
	
	Private Sub CheckBoxWholeWordOnly_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBoxWholeWordOnly.CheckedChanged
		setFirstSearch()
	End Sub
	
	Private Sub CheckBoxForward_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBoxForward.CheckedChanged
		setFirstSearch()
	End Sub
	
	Private Sub CheckBoxSelectedText_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBoxSelectedText.CheckedChanged
		setFirstSearch()
	End Sub
	
	Private Sub cmdReplaceAll_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmdReplaceAll.KeyDown
		If e.KeyCode = System.Windows.Forms.Keys.Enter Then
			cmdReplaceAll_Click(Me, Nothing)
		End If
	End Sub
	
	Private Sub cmdReplace_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmdReplace.KeyDown
		If e.KeyCode = System.Windows.Forms.Keys.Enter Then
			cmdReplace_Click(Me, Nothing)
		End If
	End Sub
	
	Private Sub cmdFind_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmdFind.KeyDown
		If e.KeyCode = System.Windows.Forms.Keys.Enter Then
			cmdFind_Click(Me, Nothing)
		End If
	End Sub
	
	Private Sub CheckBoxTransparent_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBoxTransparent.CheckedChanged
		If CheckBoxTransparent.Checked Then
			' Using the original back colour as the transparency key makes the form's background
			' see-through. Unchecking restores the saved key.
			Me.TransparencyKey = backColorOriginal
		Else
			Me.TransparencyKey = transparencyKeyOriginal
		End If
	End Sub

	Private Sub CheckBoxLoop_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBoxLoop.CheckedChanged
		setFirstSearch()
	End Sub
End Class
End Namespace
