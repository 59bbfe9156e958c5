' Builds one label/text-box pair for each foot parameter of the synchro file, lays the pairs out
' in four columns, and converts between the stored foot text and the values shown in the boxes.
' Assigning theDocumentSynchroControl creates the controls, so it must come before setText,
' getText or setUnitIndex. setText parses foot lines into the boxes, converting numeric values
' into the chosen unit, and getText turns the boxes back into parameter lines and merges them with
' the foot's other lines. The settingText flag stops the change handlers from flagging
' programmatic writes, and oldMul remembers which unit the shown numbers are in.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports word = Microsoft.Office.Interop.Word
Namespace DncnetEdit
Partial Public Class DocumentSynchroFoot
	
	''' <summary>
	''' Never added to Controls; it exists only so its default Height can serve as the row height in
	''' resizeControls.
	''' </summary>
	Private defautlTextBoxHeight As New System.Windows.Forms.TextBox
	
	Private dimHasChanged As Boolean
	
	Friend myDocumentSynchroControl As DocumentSynchroControl
	
	''' <summary>
	''' True while code writes into the boxes, so the TextChanged handlers and setHasChanged ignore
	''' those writes.
	''' </summary>
	Private settingText As Boolean
	
	' The foot text given to setText: getText keeps its lines that are no parameter.
	Private footText As String

	''' <summary>
	''' Selects the multiplier in getUnitMultiplicator; 0 means the largest multiplier.
	''' </summary>
	Private unitIndex As Integer
	''' <summary>
	''' Multiplier of the values currently shown, so setTextsInCorrectUnits can convert them when
	''' the unit changes.
	''' </summary>
	Private oldMul As Integer = 1
	
	Private Sub DocumentSynchroFoot_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
		resizeControls()
	End Sub
	
	''' <summary>
	''' Controls are added label first, then text box, so the k-th parameter's label sits at index
	''' 2k and its box at 2k+1. setLabels and resizeControls rely on that positional order. Other
	''' methods address a box as 2*NR+1, which expects NR to equal the parameter's zero-based
	''' position.
	''' </summary>
	Private Sub setUpInterface()
		' Initialize the form
		On Error Resume Next
		
		Dim aLabel As Label
		Dim aTextBox As TextBox
		
		Dim footParamCollection As Collection
		Dim aParam As SynchroFootParam
		
		Me.SuspendLayout()
		
		footParamCollection = theDocumentSynchroControl.theSynchroFileParams.FootParamCollection
		If footParamCollection IsNot Nothing Then
			For Each aParam In footParamCollection
				aLabel = New System.Windows.Forms.Label
				aTextBox = New System.Windows.Forms.TextBox
				
				aLabel.Name = "Label" & aParam.param
				aLabel.TabIndex = 2 * aParam.NR
				aLabel.Text = CStr(aParam.NR)
				aLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
				
				aTextBox.Name = "TextBox" & CStr(aParam.NR)
				aTextBox.TabIndex = 2 * aParam.NR + 1
				aTextBox.Text = ""
				aTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
				
				Me.Controls.Add(aLabel)
				Me.Controls.Add(aTextBox)
				
				' A parameter with no multiplier is free text; any other parameter gets the
				' handler that strips characters that would not parse as a number.
				If aParam.UnitMicronMultiplicator = 0 Then
					AddHandler aTextBox.TextChanged, AddressOf TextBoxTextChanged
				Else
					AddHandler aTextBox.TextChanged, AddressOf TextBoxOnlyNumberTextChanged
				End If
				
			Next aParam
		End If
		
		Me.ResumeLayout(False)
		
		setLabels()
		
	End Sub
	
	Friend Sub setLabels()
		On Error Resume Next
		
		Dim aStr As String = getAppSelectedLanguage()
		
		Dim footParamCollection As Collection
		Dim aParam As SynchroFootParam
		
		Dim myLabel As System.Windows.Forms.Label
		
		Dim labelText As String
		
		footParamCollection = theDocumentSynchroControl.theSynchroFileParams.FootParamCollection
		If footParamCollection IsNot Nothing Then
			Dim i As Integer = 0
			For Each aParam In footParamCollection
				' Labels are found by position (even indexes), not by name.
				myLabel = CType(Me.Controls.Item(i * 2), System.Windows.Forms.Label)
				labelText = ""
				
				' The language name is compared in lower case. An unknown language, or an empty
				' label, falls back to the raw parameter name.
				Select Case aStr.ToLower
					Case "français"
						labelText = aParam.LabelFr
					Case "deutsch"
						labelText = aParam.LabelDe
					Case "english"
						labelText = aParam.LabelEn
					Case "italiano"
						labelText = aParam.LabelIt
				End Select
				
				If labelText <> "" Then
					myLabel.Text = labelText
				Else
					myLabel.Text = aParam.param
				End If
				
				i += 1
			Next aParam
		End If
	End Sub
	
	''' <summary>
	''' Each row holds four name/value pairs. Example: width 1020 gives a column of (1020-20)\4 =
	''' 250, with a 115 name part and a 135 value part. Widths under 820 keep the 200 minimum
	''' column, so the control scrolls horizontally.
	''' </summary>
	Private Sub resizeControls()
		Me.SuspendLayout()
		
		Dim tB As Control
		Dim i As Integer = 0
		Dim xPos, yPos As Integer
		Dim nameWidth, valueWidth As Integer
		Dim lineHeight As Integer
		Dim columnWidth As Integer
		
		lineHeight = defautlTextBoxHeight.Height
		
		nameWidth = 115
		
		columnWidth = (Me.Size.Width - 20) \ 4
		If columnWidth < 200 Then columnWidth = 200
		
		valueWidth = columnWidth - nameWidth
		If valueWidth < columnWidth \ 3 Then
			valueWidth = columnWidth \ 3
			nameWidth = columnWidth - valueWidth
		End If
		
		xPos = 0
		' Starts one row above 0 because the first control (i = 0) already moves down a row.
		yPos = -lineHeight
		
		For Each tB In Me.Controls
			' Every 8 controls (4 pairs) start a new row at the left edge.
			If (i) Mod (4 * 2) = 0 Then
				xPos = 0
				yPos = yPos + lineHeight
			End If
			If (i) Mod 2 = 0 Then
				tB.Size = New System.Drawing.Size(nameWidth, lineHeight)
				tB.Location = New System.Drawing.Point(xPos, yPos)
			Else
				tB.Size = New System.Drawing.Size(valueWidth, lineHeight)
				tB.Location = New System.Drawing.Point(xPos + nameWidth, yPos)
				xPos = xPos + nameWidth + valueWidth
			End If
			i = i + 1
		Next tB
		' AutoScroll is off while controls move and is switched back on afterwards, so the scroll
		' range is recomputed for the new layout.
		Me.AutoScroll = False
		Me.ResumeLayout(False)
		
		Me.AutoScroll = True
	End Sub
	
	Friend Property theDocumentSynchroControl() As DocumentSynchroControl
		Get
			theDocumentSynchroControl = myDocumentSynchroControl
		End Get
		Set(ByVal Value As DocumentSynchroControl)
			' Builds the controls from the control's foot parameters, which therefore must be
			' loaded before this is set.
			myDocumentSynchroControl = Value
			setUpInterface()
		End Set
	End Property
	
	' The hasChanged methods check if the document has changed
	Public Function hasChanged() As Boolean
		hasChanged = dimHasChanged
	End Function
	' The setHasChanged methods marks the document as changed/not changed
	Public Sub setHasChanged(ByRef value As Boolean)
		Try
			' When the main form's flag is off, the foot's changed state is never updated. A
			' failure while reaching that flag is ignored, and marking goes ahead.
			If Not theDocumentSynchroControl.theFrmDocument.mainForm.doShowTextCursorPosInformations Then Exit Sub
		Catch ex As Exception
			
		End Try
		' Mark a document as changed/not changed
		If settingText = False Then
			If dimHasChanged <> value Then
				dimHasChanged = value
				' Only a switch to changed is passed up to the owning control; clearing it stays
				' local.
				If theDocumentSynchroControl IsNot Nothing And dimHasChanged Then theDocumentSynchroControl.setHasChanged((True))
			End If
		End If
	End Sub
	
	
	Public Sub setText(ByVal theText As String)
		On Error Resume Next
		Dim line As String
		Dim myParams() As String
		Dim currParam As SynchroFootParam, theParam As SynchroFootParam
		Dim foundOne As Boolean
		Dim aControl As Control
		Dim myValue As String
		Dim theUnitMult As Integer
		
		settingText = True
		footText = theText
		' The cast fails on labels, and On Error Resume Next skips them, so only the text boxes
		' are emptied.
		For Each aControl In Me.Controls
			CType(aControl, System.Windows.Forms.TextBox).Text = ""
		Next aControl
		If theText Is Nothing Then
			settingText = False
			Exit Sub
		End If
		
		myParams = Split(theText, vbCrLf)
		currParam = Nothing
		myValue = ""
		theUnitMult = getUnitMultiplicator()
		oldMul = theUnitMult
		
		For Each line In myParams
			foundOne = False
			' The first parameter whose name prefixes the line (case-insensitive) wins, and the
			' rest of the line is its value. A line that matches no parameter leaves currParam
			' Nothing and is skipped.
			For Each theParam In theDocumentSynchroControl.theSynchroFileParams.FootParamCollection
				If line.ToLower.StartsWith(theParam.param.ToLower) Then
					currParam = theParam
					foundOne = True
					theParam = Nothing
					Exit For
				Else
					currParam = Nothing
				End If
			Next theParam
			If Not currParam Is Nothing Then
				If foundOne Then
					myValue = line.Substring(currParam.param.Length)
				Else ' enlarge last value
					myValue = myValue & vbCrLf & line
				End If
				' Numeric values are stored as integers in base units. Example: stored
				' "0000012000" with multiplier 1 and unit index 3 (1000) shows 12. A parameter
				' without ChangeUnit is always shown with a divisor of 1.
				If currParam.UnitMicronMultiplicator = 0 Then
					setParameterValue(currParam.NR, myValue)
				Else
					If currParam.ChangeUnit Then
						setParameterValue(currParam.NR, CStr(getValueInUnit(CInt(CInt(myValue) / currParam.UnitMicronMultiplicator), theUnitMult)))
					Else
						setParameterValue(currParam.NR, CStr(getValueInUnit(CInt(CInt(myValue) / currParam.UnitMicronMultiplicator), 1)))
					End If
				End If
			End If
		Next line
		
		settingText = False
		' Loading text counts as unchanged.
		setHasChanged(False)
	End Sub
	
	Public Function getText() As String
		On Error Resume Next
		Dim myValue As String
		Dim theUnitMult As Integer
		
		getText = ""
		theUnitMult = getUnitMultiplicator()
		
		For Each currParam As SynchroFootParam In theDocumentSynchroControl.theSynchroFileParams.FootParamCollection
			myValue = ""
			' Reads the box by 2*NR+1. Numeric text is multiplied as a Double (Option Strict Off),
			' then rounded to an Integer of base units.
			myValue = CType(Me.Controls.Item(2 * currParam.NR + 1), System.Windows.Forms.TextBox).Text
			If currParam.UnitMicronMultiplicator <> 0 Then
				If currParam.ChangeUnit Then
					' Example: box "12", multiplier 1, unit 1000 gives 12000, written as
					' "0000012000".
					myValue = getTextOnTenPos(getValueInMikron(myValue * currParam.UnitMicronMultiplicator, theUnitMult))
				Else
					myValue = getTextOnTenPos(getValueInMikron(myValue * currParam.UnitMicronMultiplicator, 1))
				End If
			End If
			If getText = "" Then
				getText = currParam.param & myValue
			Else
				getText = getText & vbCrLf & currParam.param & myValue
			End If
		Next currParam
		
		' The other lines of the foot ("(FOOT)", "%", ...) stay; the parameter lines take the place
		' of the first one, or follow the first line when the foot had none.
		Dim footLines As New List(Of String)
		' Index in footLines where the first parameter line stood; -1 while none has been seen.
		Dim paramsAt As Integer = -1
		For Each line As String In Split(footText, vbCrLf)
			Dim isParam As Boolean = False
			For Each currParam As SynchroFootParam In theDocumentSynchroControl.theSynchroFileParams.FootParamCollection
				If line.ToLower.StartsWith(currParam.param.ToLower) Then isParam = True
			Next currParam
			If Not isParam Then
				footLines.Add(line)
			ElseIf paramsAt < 0 Then
				paramsAt = footLines.Count
			End If
		Next line
		' Example: foot "(FOOT)", "A5", "%" with parameter "A" keeps "(FOOT)" and "%" and puts the
		' new block at index 1, between them. With no parameter lines, the block goes after the
		' first line, or at index 0 when the foot is empty.
		If paramsAt < 0 Then paramsAt = Math.Min(1, footLines.Count)
		footLines.Insert(paramsAt, getText)
		getText = String.Join(vbCrLf, footLines)
	End Function
	
	''' <summary>
	''' An index outside Controls is swallowed, so an unknown field number has no effect.
	''' </summary>
	Private Sub setParameterValue(ByVal aFieldNumber As Integer, ByVal aText As String)
		Try
			Me.Controls.Item(aFieldNumber * 2 + 1).Text = aText
		Catch ex As Exception
			
		End Try
	End Sub
	
	Private Function getParameterValue(ByVal aFieldNumber As Integer) As String
		Try
			getParameterValue = Me.Controls.Item(aFieldNumber * 2 + 1).Text
		Catch ex As Exception
			getParameterValue = ""
		End Try
	End Function
	
	Public Sub TextBoxTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		If settingText = False Then
			setHasChanged((True))
		End If
	End Sub
	
	Public Sub TextBoxOnlyNumberTextChanged(ByVal sender As Object, ByVal e As EventArgs)
		Dim aTextBox As TextBox
		Dim Result As Boolean
		If settingText = False Then
			Try
				aTextBox = CType(sender, System.Windows.Forms.TextBox)
				Result = onlyNumberInTextBox(aTextBox)
				If Result Then setHasChanged((True))
			Catch ex As Exception
				
			End Try
		End If
	End Sub
	Public Sub TextBoxOnlyIntegerTextChanged(ByVal sender As Object, ByVal e As EventArgs)
		Dim aTextBox As TextBox
		Dim onlyNumber As Boolean
		If settingText = False Then
			Try
				aTextBox = CType(sender, System.Windows.Forms.TextBox)
				onlyNumber = onlyIntegerInTextBox(aTextBox)
				If onlyNumber Then setHasChanged((True))
			Catch ex As Exception
				
			End Try
		End If
	End Sub
	
	Public Sub setUnitIndex(ByVal anIndex As Integer)
		If unitIndex <> anIndex Then
			unitIndex = anIndex
			setTextsInCorrectUnits()
		End If
	End Sub
	
	''' <summary>
	''' Base units per displayed unit: index 0 gives 1000000, and each step divides by 10 down to 1
	''' at index 6. Any other index gives -1.
	''' </summary>
	Private Function getUnitMultiplicator() As Integer
		Select Case unitIndex
			Case 0
				getUnitMultiplicator = 1000000
			Case 1
				getUnitMultiplicator = 100000
			Case 2
				getUnitMultiplicator = 10000
			Case 3
				getUnitMultiplicator = 1000
			Case 4
				getUnitMultiplicator = 100
			Case 5
				getUnitMultiplicator = 10
			Case 6
				getUnitMultiplicator = 1
			Case Else
				getUnitMultiplicator = -1
		End Select
	End Function
	
	Private Sub setTextsInCorrectUnits()
		On Error Resume Next
		
		Dim myValue As String
		Dim theUnitMult As Integer
		
		theUnitMult = getUnitMultiplicator()
		
		For Each currParam As SynchroFootParam In theDocumentSynchroControl.theSynchroFileParams.FootParamCollection
			If currParam.ChangeUnit Then
				myValue = ""
				myValue = CType(Me.Controls.Item(2 * currParam.NR + 1), System.Windows.Forms.TextBox).Text
				' Converts through base units. Example: "12" shown with oldMul 1000 and new
				' multiplier 10 becomes 12000 / 10 = 1200. Only ChangeUnit parameters are
				' converted.
				myValue = CStr(getValueInUnit(getValueInMikron(myValue, oldMul), theUnitMult))
				settingText = True
				CType(Me.Controls.Item(2 * currParam.NR + 1), System.Windows.Forms.TextBox).Text = myValue
				settingText = False
			End If
		Next currParam
		
		' Recorded only after every box is converted, so the next change starts from the right
		' unit.
		oldMul = theUnitMult
		
	End Sub
	
	''' <summary>
	''' The Double product is rounded into an Integer, so fractions of a base unit are lost.
	''' </summary>
	Private Function getValueInMikron(ByVal aValue As Double, ByVal aMultiplicator As Integer) As Integer
		getValueInMikron = aValue * aMultiplicator
	End Function
	Private Function getValueInUnit(ByVal aMikronValue As Integer, ByVal aMultiplicator As Integer) As Double
		getValueInUnit = aMikronValue / aMultiplicator
	End Function
	
	''' <summary>
	''' Pads the magnitude to at least 9 digits, then adds a sign column: "0" for zero or positive,
	''' "-" for negative. Example: 12000 gives "0000012000", and -12000 gives "-000012000".
	''' </summary>
	Private Function getTextOnTenPos(ByVal aInteger As Integer) As String
		
		Dim anIsNegative As Boolean = aInteger < 0
		If anIsNegative Then
			getTextOnTenPos = CStr(-aInteger)
		Else
			getTextOnTenPos = CStr(aInteger)
		End If
		Do Until getTextOnTenPos.Length >= 9
			getTextOnTenPos = "0" & getTextOnTenPos
		Loop
		
		If anIsNegative Then
			getTextOnTenPos = "-" & getTextOnTenPos
		Else
			getTextOnTenPos = "0" & getTextOnTenPos
		End If
	End Function
	
	''' <summary>
	''' Returns True only if the text already parsed as a number. Otherwise the cleaned text is
	''' written back and False is returned, so the caller does not mark a change. Empty text also
	''' fails CDbl, so clearing a box returns False.
	''' </summary>
	Private Function onlyNumberInTextBox(ByRef theTextBox As TextBox) As Boolean
		Dim selPos As Integer
		Dim selLen As Integer
		Dim i As Integer
		
		Dim myText As String
		
		
		Dim resultText As String
		
		If theTextBox Is Nothing Then Return False
		
		Dim everythingOk As Boolean = True
		
		selPos = theTextBox.SelectionStart
		selLen = theTextBox.SelectionLength
		
		myText = theTextBox.Text
		
		' All spaces are removed, but the caret moves back only one position, however many spaces
		' there were.
		If InStr(myText, " ") > 0 Then
			myText = Replace(myText, " ", "")
			selPos = selPos - 1
			everythingOk = False
		End If
		
		Try
			Dim testValue As Double = CDbl(myText)
		Catch ex As Exception
			everythingOk = False
		End Try

		' Rebuilds the text one character at a time, keeping each character whose prefix still
		' parses. A lone "-" is allowed so a negative number can be typed. Example: "12a3" becomes
		' "123", with the caret moved back one.
		If everythingOk = False Then
			resultText = ""
			For i = 0 To Len(myText) - 1
				resultText = resultText & myText.Chars(i)
				Try
					If resultText <> "-" Then
						Dim testPart As Double = CDbl(resultText)
					End If
				Catch ex As Exception
					
					' The rejected character is dropped, and the caret is shifted left to stay on
					' the same typed position.
					resultText = resultText.Substring(0, resultText.Length - 1)
					selPos = selPos - 1
					everythingOk = False
				End Try
			Next i
			settingText = True
			theTextBox.Text = resultText
			settingText = False
			
			If selPos > Len(theTextBox.Text) Then selPos = Len(theTextBox.Text)
			If selPos + selLen > Len(theTextBox.Text) Then
				selLen = Len(theTextBox.Text) - selPos
			End If
			
			If selPos >= 0 And selLen >= 0 Then
				theTextBox.SelectionStart = selPos
				theTextBox.SelectionLength = selLen
			End If
		End If
		Return everythingOk
	End Function
	''' <summary>
	''' Keeps only digit characters and moves the caret back once per removed character. Example:
	''' "1-2" becomes "12". It returns False whenever anything was removed.
	''' </summary>
	Private Function onlyIntegerInTextBox(ByRef theTextBox As TextBox) As Boolean
		Dim selPos As Integer
		Dim selLen As Integer
		Dim i As Integer
		
		Dim everythingOk As Boolean = True
		
		Dim myText As String
		
		
		Dim resultText As String
		
		If theTextBox Is Nothing Then Return False
		
		selPos = theTextBox.SelectionStart
		selLen = theTextBox.SelectionLength
		
		myText = theTextBox.Text
		resultText = ""
		For i = 0 To Len(myText) - 1
			If Char.IsDigit(myText.Chars(i)) Then
				resultText = resultText & myText.Chars(i)
			Else
				selPos = selPos - 1
				everythingOk = False
			End If
		Next i
		
		If everythingOk = False Then
			settingText = True
			theTextBox.Text = resultText
			settingText = False
			
			If selPos > Len(theTextBox.Text) Then selPos = Len(theTextBox.Text)
			If selPos + selLen > Len(theTextBox.Text) Then
				selLen = Len(theTextBox.Text) - selPos
			End If
			
			If selPos >= 0 And selLen >= 0 Then
				theTextBox.SelectionStart = selPos
				theTextBox.SelectionLength = selLen
			End If
		End If
		Return everythingOk
	End Function
	
End Class
End Namespace
