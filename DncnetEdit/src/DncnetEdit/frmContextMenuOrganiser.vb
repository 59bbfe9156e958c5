' Lets the user choose which main-menu commands appear in a context menu by showing the whole menu
' tree as an indented list box. setMenu must be called first: it stores the menu and the form,
' flattens the tree into list rows and preselects the rows whose 1-based line numbers were saved
' in the registry. After the dialog, getSelectedMenuItems walks the tree the same way, collects
' the items on selected rows, tags each with the form property holding it, and saves the new line
' numbers. Both walks skip blank and "-" items together with their submenus, which keeps row
' numbers aligned.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Reflection
Namespace DncnetEdit
Public Class frmContextMenuOrganiser
	Inherits System.Windows.Forms.Form

	Private theMenu As Menu
	Private theMainForm As Form
	Private theisOkPressed As Boolean = False
	Public Sub setMenu(ByVal mnu As Menu, ByVal mainForm As Form)

		theMenu = mnu
		theMainForm = mainForm

		If mnu Is Nothing Then Exit Sub

		Dim menuIndexesForContextMenuString As String
		Dim menuIndexesForContextMenu() As String
		Dim element As Integer
		menuIndexesForContextMenuString = getSomethingFromRegistry("menuIndexesForContextMenu")
		If menuIndexesForContextMenuString = "" Then
			' Default when nothing is saved: rows 19 to 23 of the flattened menu.
			menuIndexesForContextMenuString = "19,20,21,22,23"
		End If
		menuIndexesForContextMenu = Split(menuIndexesForContextMenuString, ",")

		'The menu text can't be assigned to the listbox at once,
		'so the text of every menu item is added one by one:
		Dim Index As Integer
		Call addItemsTextToListView(theMenu.MenuItems, 0, Index)

		For element = 0 To UBound(menuIndexesForContextMenu)
			Try
				' Saved numbers are 1-based, so 3 selects list row 2. A non-numeric or
				' out-of-range entry throws and is skipped, while the other entries still apply.
				ListBox1.SetSelected(CInt(menuIndexesForContextMenu(element)) - 1, True)
				Dim testVar1 As Boolean
				testVar1 = ListBox1.GetSelected(CInt(menuIndexesForContextMenu(element)))
			Catch ex As Exception
				'setting wrong value to listbox??
			End Try
		Next element

	End Sub

	''' <summary>
	''' Adds one row per named item, depth first, indented four spaces per level and with ampersands
	''' removed, e.g. a second-level "&amp;Copy" becomes eight spaces then "Copy". lineNr counts the
	''' rows added. Only the top-level call clears the list.
	''' </summary>
	Private Sub addItemsTextToListView(ByVal mnuItems As Menu.MenuItemCollection, ByVal callDepth As Integer, ByRef lineNr As Integer)
		If mnuItems Is Nothing Then Exit Sub

		If callDepth = 0 Then
			ListBox1.Items.Clear()
		End If
		Dim theTextToIntent As String = ""
		Dim aMenuItem As MenuItem
		Dim i As Integer
		For i = 0 To callDepth - 1
			theTextToIntent = theTextToIntent & "    "
		Next i
		For Each aMenuItem In mnuItems
			If (aMenuItem.Text <> "") And (aMenuItem.Text <> "-") Then
				lineNr = lineNr + 1
				ListBox1.Items.Add(theTextToIntent & Replace(aMenuItem.Text, "&", ""))
				If Not (aMenuItem.MenuItems Is Nothing) Then
					If aMenuItem.MenuItems.Count > 0 Then
						Call addItemsTextToListView(aMenuItem.MenuItems, callDepth + 1, lineNr)
					End If
				End If
			End If
		Next aMenuItem

	End Sub

	Friend Function getSelectedMenuItems() As System.Windows.Forms.MenuItem()

        ' Both arrays start with a placeholder at index 0, so real entries begin at 1 and the
        ' returned array's first element is Nothing.
        Dim selectedMenuItems As MenuItem() = {Nothing} 'only way I'd found so far to declare dynamic array
        Dim selectedIndexes() As Integer = {Nothing}
		Dim valstr As String
		Dim element As Integer
		If Not theMenu Is Nothing Then
			Call addSelectedMenuItemsToReturnedMenuItems(theMenu.MenuItems, 0, 0, selectedMenuItems, selectedIndexes)
		End If

		valstr = ""
		' Joins the selected line numbers, e.g. rows 3 and 7 give "3,7", which setMenu reads back
		' next time.
		For element = 1 To UBound(selectedIndexes)
			If valstr <> "" Then
				valstr = valstr & ","
			End If
			valstr = valstr & selectedIndexes(element)
		Next element

		Call writeSomethingInRegistry("menuIndexesForContextMenu", valstr)

		getSelectedMenuItems = selectedMenuItems

	End Function
    ''' <summary>
    ''' Must visit items in exactly the same order, with the same skip rule, as
    ''' addItemsTextToListView, because lineNr - 1 is used as the list box row.
    ''' </summary>
    Private Sub addSelectedMenuItemsToReturnedMenuItems(ByVal mnuItems As Menu.MenuItemCollection, ByVal callDepth As Integer, ByRef lineNr As Integer, ByRef mnuItemsArray() As MenuItem, ByRef selectedIndexes() As Integer)
        If mnuItems Is Nothing Then Exit Sub

        Dim aMenuItem As MenuItem
        For Each aMenuItem In mnuItems
            If (aMenuItem.Text <> "") And (aMenuItem.Text <> "-") Then
                lineNr = lineNr + 1
                If ListBox1.GetSelected(lineNr - 1) Then
                    ReDim Preserve mnuItemsArray(UBound(mnuItemsArray) + 1)
                    ' The Tag receives the name of the form property holding an item with this
                    ' text, or an empty string when none matches.
                    aMenuItem.Tag = FindMenuItemName(theMainForm, aMenuItem.Text)
                    mnuItemsArray(UBound(mnuItemsArray)) = aMenuItem
                    ReDim Preserve selectedIndexes(UBound(selectedIndexes) + 1)
                    selectedIndexes(UBound(selectedIndexes)) = lineNr
                End If
                If Not (aMenuItem.MenuItems Is Nothing) Then
                    If aMenuItem.MenuItems.Count > 0 Then
                        Call addSelectedMenuItemsToReturnedMenuItems(aMenuItem.MenuItems, callDepth + 1, lineNr, mnuItemsArray, selectedIndexes)
                    End If
                End If
            End If
        Next aMenuItem

    End Sub
    ''' <summary>
    ''' Scans the form's properties typed MenuItem by reflection and returns the name of the first
    ''' whose item text equals menuItemText. With duplicate texts, the first property returned wins.
    ''' A property whose value cannot be read is passed over.
    ''' </summary>
    Private Function FindMenuItemName(ByVal pForm As Form, ByVal menuItemText As String) As String
        Dim oProperty As PropertyInfo
        Dim sVal As String
        sVal = ""
        ' The BindingFlags values are separate bits, so adding them combines them like Or.
        For Each oProperty In pForm.GetType.GetProperties(BindingFlags.Instance + BindingFlags.Public + BindingFlags.NonPublic + BindingFlags.GetProperty + BindingFlags.IgnoreCase)
            If oProperty.PropertyType.ToString = GetType(System.Windows.Forms.MenuItem).FullName Then
                Try
                    If CType(pForm.GetType.GetProperty(oProperty.Name, BindingFlags.Instance + BindingFlags.Public + BindingFlags.NonPublic + BindingFlags.GetProperty + BindingFlags.IgnoreCase).GetValue(pForm, New Object() {}), System.Windows.Forms.MenuItem).Text = menuItemText Then
                        sVal = oProperty.Name
                        Exit For
                    End If
                Catch ex As Exception
                    sVal = ""
                End Try
            End If
        Next
        FindMenuItemName = sVal
    End Function

    Private Sub frmContextMenuOrganiser_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		LoadResStringsButtons(Controls)
	End Sub

	Private Sub frmContextMenuOrganiser_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		Dim myWidth As Integer
		Dim myHeight As Integer

		myWidth = MyBase.ClientSize.Width
		myHeight = MyBase.ClientSize.Height
		' The list fills all but a 23-pixel strip at the bottom, which the two buttons share. Each
		' button gets half the width rounded down, so a width of 301 gives two 150-pixel buttons.
		ListBox1.SetBounds(0, 0, myWidth, myHeight - 23)
		cmdOk.SetBounds(0, myHeight - 23, myWidth \ 2, 23)
		btnCancel.SetBounds(myWidth \ 2, myHeight - 23, myWidth \ 2, 23)
	End Sub
	''' <summary>
	''' True only after OK. Cancel or closing the window any other way leaves it False.
	''' </summary>
	Public Function isOkPressed() As Boolean
		isOkPressed = theisOkPressed

	End Function
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click

		theisOkPressed = True
		Me.Close()

	End Sub
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Me.Close()

	End Sub
End Class
End Namespace
