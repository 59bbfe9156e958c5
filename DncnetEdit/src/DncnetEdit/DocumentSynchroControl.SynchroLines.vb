Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports word = Microsoft.Office.Interop.Word


Namespace DncnetEdit
Partial Friend Class DocumentSynchroControl
	Inherits System.Windows.Forms.UserControl
	
	''' <summary>
	''' Each entry of ColoredLines is a paragraph number within globalRange. When ColoredLinesColors
	''' is given, it is read in parallel with ColoredLines and replaces onlyOneColor. A paragraph
	''' that fails to format is skipped, and the others are still processed.
	''' </summary>
	Private Sub drawRectAroundWordParagraphRange(ByRef globalRange As word.Range, ByRef ColoredLines() As Integer, ByRef ColoredLinesColors() As Color, ByRef onlyOneColor As Color, ByVal drawRect As Boolean, ByVal fillRect As Boolean)
		Dim theWordParagraphRange As word.Range
		Dim r, g, b As Integer
		
		Try
			r = onlyOneColor.R
			g = onlyOneColor.G
			b = onlyOneColor.B
		Catch ex As Exception
			
		End Try
		
		' The loop starts at 1, so ColoredLines(0) and ColoredLinesColors(0) are never read.
		For i As Integer = 1 To UBound(ColoredLines)
			Try
				' Without a colour array, the colour read from onlyOneColor above is used for
				' every paragraph.
				If ColoredLinesColors IsNot Nothing Then
					r = ColoredLinesColors(i).R
					g = ColoredLinesColors(i).G
					b = ColoredLinesColors(i).B
				End If
				theWordParagraphRange = globalRange.Paragraphs(ColoredLines(i)).Range
				
				If fillRect Then
					Try
						Dim sr, sg, sb As Integer
						' This blends 15% of the colour with 85% white. For example, r = 0 gives
						' 216.75, which is stored as 217, and r = 255 stays 255.
						sr = 255 * 0.85 + r * 0.15
						sg = 255 * 0.85 + g * 0.15
						sb = 255 * 0.85 + b * 0.15
						theWordParagraphRange.Shading.BackgroundPatternColor = RGB(sr, sg, sb)
					Catch ex As Exception
						
					End Try
				End If
				
				If drawRect Then
					With theWordParagraphRange.ParagraphFormat
						With .Borders(word.WdBorderType.wdBorderLeft)
							.LineStyle = word.WdLineStyle.wdLineStyleSingle
							.LineWidth = word.WdLineWidth.wdLineWidth025pt
							.Color = RGB(r, g, b)
						End With
						With .Borders(word.WdBorderType.wdBorderRight)
							.LineStyle = word.WdLineStyle.wdLineStyleSingle
							.LineWidth = word.WdLineWidth.wdLineWidth025pt
							.Color = RGB(r, g, b)
						End With
						With .Borders(word.WdBorderType.wdBorderTop)
							.LineStyle = word.WdLineStyle.wdLineStyleSingle
							.LineWidth = word.WdLineWidth.wdLineWidth025pt
							.Color = RGB(r, g, b)
						End With
						With .Borders(word.WdBorderType.wdBorderBottom)
							.LineStyle = word.WdLineStyle.wdLineStyleSingle
							.LineWidth = word.WdLineWidth.wdLineWidth025pt
							.Color = RGB(r, g, b)
						End With
						' These distances apply to all four borders together: 4 at the sides and 0
						' at the top and bottom.
						With .Borders
							.DistanceFromTop = 0
							.DistanceFromLeft = 4
							.DistanceFromBottom = 0
							.DistanceFromRight = 4
							.Shadow = False
						End With
					End With
				End If
				
				
			Catch ex As Exception
				
			End Try
		Next i
	End Sub
	
	
	
	' This class helps to store the diffent parameter of one synchro document line
	' The lines of one synchro are stored in a treeview:
	'
	'  first line (can be the master line or the first line of this synchro in canal(1))
	'   |-> second line (canal(2) or the master line)
	'   |-> third line (canal(3) or the master line)
	'
	' useful for saving: otherLines
	' useful for canal index: canal
	' synchroLabel contains all the canals for this synchro: useful for creating new canals
	
	Private Class synchroLine
		' one synchroLabel contains the index (1=first synchro, 2=second synchro...) and all the canals used for synchros
		Public SynchroCanalStr As String
		Public synchroLabel As String
		Public isDiagonal As Boolean
		
		Public text As String
		Public otherLines As SynchroLineCollection
		
		' if this synchro is visible in some canals, the first corresponding line is on this canal line:
		Public canal As SynchroLineCollection
		
		' Here we store the each canalCollectionNumber (0 if not present in this synchro)
		Public canalsOfSynchro As Collection
		
		''' <summary>
		''' Matches this line's own canal first, then the canal of each line in otherLines. With no
		''' match, the function ends and returns False.
		''' </summary>
		Public Function CorrespondingSynchroForCanalOk(ByVal CanalNr As Integer) As Boolean
			If canal IsNot Nothing AndAlso canal.canalNr = CanalNr Then
				Return True
			ElseIf otherLines IsNot Nothing Then
				For Each sc As synchroLine In otherLines
					If sc.canal IsNot Nothing AndAlso sc.canal.canalNr = CanalNr Then
						Return True
					End If
				Next sc
			End If
		End Function
		
		Public Function isSynchroButNotForThisCanal() As Boolean
			' Both sides are Nothing checks, so the non-short-circuit And is enough here.
			If Not canal Is Nothing And Not SynchroCanalStr Is Nothing Then
				' canal and synchro, but not visible for this synchro:
				If SynchroCanalStr.IndexOf(CStr(canal.canalNr)) < 0 Then
					Return True
				End If
			End If
		End Function
		
		''' <summary>
		''' The expected count is the length of SynchroCanalStr minus one, not counting a leading
		''' "!". For example, "!123" gives 2. Both otherLines and canalsOfSynchro must hold exactly
		''' that many.
		''' </summary>
		Public Function CorrespondingSynchroLinesComplete() As Boolean
			Dim myToCheck As Integer
			If SynchroCanalStr IsNot Nothing Then
				myToCheck = SynchroCanalStr.Length - 1
				If SynchroCanalStr.StartsWith("!") Then myToCheck = myToCheck - 1
				If otherLines IsNot Nothing And canalsOfSynchro IsNot Nothing Then
					If otherLines.Count = myToCheck And canalsOfSynchro.Count = myToCheck Then
						Return True
					End If
				End If
			End If
		End Function
	End Class
	
	
	
	''' <summary>
	''' canalNr is the channel number shared by the lines kept in this collection.
	''' </summary>
	Private Class SynchroLineCollection
		Inherits CollectionBase
		
		Public canalNr As Integer
		
		Default Public Property Item(ByVal index As Integer) As synchroLine
			Get
				Return CType(List.Item(index), synchroLine)
			End Get
			Set(ByVal Value As synchroLine)
				List.Item(index) = Value
			End Set
		End Property
		
		Public Function Add(ByVal value As synchroLine) As Integer
			Return List.Add(value)
		End Function
		
		Public Function IndexOf(ByVal value As synchroLine) As Integer
			Return List.IndexOf(value)
		End Function
		
		Public Sub Insert(ByVal index As Integer, ByVal value As synchroLine)
			List.Insert(index, value)
		End Sub
		
		Public Sub Remove(ByVal value As synchroLine)
			List.Remove(value)
		End Sub
		
		Public Function Contains(ByVal value As synchroLine) As Boolean
			Return List.Contains(value)
		End Function
		
		''' <summary>
		''' With Option Strict Off the assignment converts at run time, so a value of another type
		''' raises the ArgumentException. Nothing converts without error and is not rejected by
		''' these checks.
		''' </summary>
		Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
			Try
				Dim myval As synchroLine = value
			Catch
				Throw New ArgumentException("value must be of type SynchroLine.", "value")
			End Try
		End Sub
		
		
		Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
			Try
				Dim myval As synchroLine = value
			Catch
				Throw New ArgumentException("value must be of type SynchroLine.", "value")
			End Try
		End Sub
		
		Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
			Try
				Dim myval As synchroLine = newValue
			Catch
				Throw New ArgumentException("newValue must be of type SynchroLine.", "newValue")
			End Try
		End Sub
		
		
		Protected Overrides Sub OnValidate(ByVal value As Object)
			Try
				Dim myval As synchroLine = value
			Catch
				Throw New ArgumentException("value must be of type SynchroLine.")
			End Try
		End Sub
	End Class
	
	''' <summary>
	''' Holds one paragraph ID with a line count for each of channels 1 to 3.
	''' </summary>
	Private Structure fixWordSynchroForTooLongLinesStruct
		Dim paragraphID As Integer
		Dim numberLinesC1 As Integer
		Dim numberLinesC2 As Integer
		Dim numberLinesC3 As Integer
	End Structure
	
End Class
End Namespace
