' Checks whether a newer build of this application is available and offers to install it, and also
' wires the split-file setting and the form's context menu. UpDateCheck finds a distribution
' folder through GetDncnetBinPath and reads a version.html file there. It passes the first line
' that carries the version marker to CheckVersion. If they differ, it can start the setup package
' and close the form. Otherwise, or when no local file applies, it can fall back to an internet
' update through frmAbout. TimerUpdate runs a silent check at most once per session, and only
' after more than six days. buildContextMenuStrip copies the main form's menu items and binds each
' one by reflection to a handler whose name is built from the item's Tag.
Imports System.IO.Ports
Imports Microsoft.Win32
Imports System.Threading

Namespace DncnetEdit
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
    'Hook MouseEventAdd for Tablet PC (instead of keyborad inputbox view)
    Implements IMessageFilter

    ''' <summary>
    ''' The visible flag separates a user-requested check (True) from the silent timer check
    ''' (False). A silent check only speaks up when an update is actually needed.
    ''' </summary>
    Public Sub UpDateCheck(visible As Boolean)
        Dim LocalBinPath As String
        LocalBinPath = GetDncnetBinPath()
        If LocalBinPath <> "" Then
            If My.Computer.FileSystem.FileExists(LocalBinPath & "\software\DncnetEdit\version.html") Then
                Dim txtLine As String
                Dim objReader As New System.IO.StreamReader(LocalBinPath & "\software\DncnetEdit\version.html", True)
                Do
                    txtLine = objReader.ReadLine
                    ' Only the first line containing the marker is used. After it the method
                    ' always exits, so the internet fallback below is never reached once a marker
                    ' line has been found.
                    If InStr(LCase(txtLine), "dncnetedit version=") > 0 Then
                        If CheckVersion(txtLine) <> "" Then
                            If MsgBox(Application.ProductName & " (" & loadLanguageResString("msgUpdateVersion") & CheckVersion(txtLine) & ")" & vbCrLf & vbCrLf & loadLanguageResString("msgUpdateVersionInstalled") & Application.ProductVersion & vbCrLf & vbCrLf & loadLanguageResString("msgUpdateVersionNeedUpdate1") & vbCrLf & loadLanguageResString("msgUpdateVersionNeedUpdate2") & vbCrLf & vbCrLf & "Lancer le setup depuis le serveur local?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                If My.Computer.FileSystem.FileExists(LocalBinPath & "\software\DncnetEdit\DncnetEditSetup.msi") Then
                                    Call Process.Start(LocalBinPath & "\software\DncnetEdit\DncnetEditSetup.msi")
                                Else
                                    MsgBox("File " & LocalBinPath & "\software\DncnetEdit\DncnetEditSetup.msi" & " not found")
                                End If  'msi not found
                                ' The form closes whenever the user answers Yes, even if the setup
                                ' package was missing.
                                Me.Close()
                            Else ' button No, setup not launched
                            End If      ' version button click
                        Else
                            If visible Then
                                If MsgBox(loadLanguageResString("msgUpdateVersionOK"), vbYesNo) = vbYes Then
                                    ' launch update.html (when button Yes is clicked)
                                    Dim NetModules As New Process
                                    NetModules.StartInfo.Verb = "Open"
                                    NetModules.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                                    NetModules.StartInfo.FileName = "http://updates.example/update/" & LCase(Application.ProductName) & "/update.html"
                                    NetModules.Start() ' launch update.html (when button Yes is clicked)
                                Else ' button No, update.html not launched
                                End If ' version button(update ...) click
                            End If ' visible
                        End If      ' update required Or Not
                        objReader.Close()
                        Exit Sub
                    End If ' InString dncnetEditVersion in file xx.html 
                Loop While txtLine IsNot Nothing ' periode fichier local
                objReader.Close()
            End If ' file exists xx.html
        End If ' LocalBinPath <> ""
        ' local path n'existe pas
        If visible Then
            ' This point is reached when there is no base path, no version.html, or no marker line
            ' in the file.
            If MsgBox("Pas de serveur local (" & GetDncnetBinPath() & "), tentative par internet ...", vbYesNo) = vbYes Then
                Dim strLanguage = GetSetting(Application.ProductName, "Startup", "Language", "")
                Dim strApplication As String = Application.ProductName
                Dim t As Long = frmAbout.updateIEproduct(strApplication, Application.ProductVersion, strLanguage)
                ' A result of 1 from updateIEproduct makes the method show the quit message. Any
                ' other value just returns.
                If (t = 1) Then
                    MsgBox(loadLanguageResString("msgUpdateQuit"), vbInformation)
                    Exit Sub
                End If
            End If
        End If
    End Sub

    Private Sub mnuUpdatecheck_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuUpdatecheck.Click
        Call UpDateCheck(True)
    End Sub

    ''' <summary>
    ''' Sources are tried in order, and later ones override earlier ones: the registry BasePath,
    ''' then a software\DncnetEdit folder under the current directory, then the first line of a
    ''' config.ini file.
    ''' </summary>
    Private Function GetDncnetBinPath() As String

        'return local bin path (example:  Z: if option corresponded in MDB)

        GetDncnetBinPath = GetSetting("DNCNET", "Admin", "BasePath", "")
        ' register bin path by new updater
        If GetDncnetBinPath = "" Then
            If System.IO.Directory.Exists(".\software\DncnetEdit") Then
                GetDncnetBinPath = ".\"
            End If
        End If
        If System.IO.File.Exists("C:\icamnet\config.ini") Then
            ' Only the first line of the file is read, and it is split at "=". A line with no "="
            ' has no tokens(1), so the code depends on the key=value form.
            Dim tokens As String() = System.IO.File.ReadAllLines("C:\icamnet\config.ini")(0).Split("=")
            ' The key must start the line, since InStr returns 1 there. The value is lowercased
            ' and the trailing client folder is removed to leave the share root.
            If InStr(tokens(0).ToUpper(), "UPDATEPATH") = 1 Then GetDncnetBinPath = Replace(tokens(1).ToLower(), "\icamnet\client", "")
            If InStr(tokens(0).ToUpper(), "GENERALCONFIGPATH") = 1 Then GetDncnetBinPath = Replace(tokens(1).ToLower(), "\icamnet\client\config", "")
        End If
    End Function

    Private Function CheckVersion(ByVal responseFromServer As String) As String

        ' check if responseFromServer contains a version different from App.xxx.Version
        ' and return remote version if necessary

        Dim startIndex As Long, stopIndex As Long, VersionIndex As Long
        Dim serverProduct As String, serverVersion As String

        ' Worked example for product DncnetEdit with the line "<p>dncnetedit version=1.2.3</p>":
        ' startIndex = 1, VersionIndex = 14 and stopIndex = 28. That gives serverProduct = Mid(s,
        ' 4, 10) = "dncnetedit" and serverVersion = Mid(s, 23, 5) = "1.2.3".
        startIndex = InStr(1, responseFromServer, "<p>" & LCase(Application.ProductName) & " version=", CompareMethod.Text)
        VersionIndex = InStr(1, responseFromServer, " version=", CompareMethod.Text)
        stopIndex = InStr(1, responseFromServer, "</p>", CompareMethod.Text)

        ' All three markers must appear in order, or the line counts as "no update".
        If (startIndex > 0) And (VersionIndex > startIndex) And (stopIndex > VersionIndex) Then
            serverProduct = Trim(Mid(responseFromServer, startIndex + 3, VersionIndex - startIndex - 3))
            serverVersion = Trim(Mid(responseFromServer, VersionIndex + 9, stopIndex - VersionIndex - 9))
            ' The comparison is case-insensitive equality, not ordering. Any difference, including
            ' an older server version, returns the server version and triggers the update prompt.
            If (LCase(Application.ProductName) = LCase(serverProduct)) And (LCase(Application.ProductVersion) = LCase(serverVersion)) Then
                CheckVersion = ""
            Else
                CheckVersion = serverVersion
            End If
        Else
            CheckVersion = ""
        End If
    End Function

    Private Sub MenuItemSplitMode_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuItemSplitMode.Click

        Dim SplitFileName As String

        With dlgFileDialog
            .Title = "Select Split Def File"
            .Filter = "ini files (*.ini)|*.ini"
            .Multiselect = False
            .FileName = "EdtSplit.ini"
            ' Cancel, or an empty name, leaves the stored setting unchanged.
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK AndAlso .FileName.Length > 0 Then
                'get fname
                SplitFileName = .FileName
                ' Clearing FileName stops the next use of the shared dialog from starting on this
                ' file.
                .FileName = ""
            Else
                Exit Sub
            End If

        End With
        ' Dir$ returns an empty string for a path that does not exist, so a vanished file is never
        ' saved.
        If Dir$(SplitFileName) = "" Then SplitFileName = ""
        If SplitFileName <> "" Then
            SaveSetting(Application.ProductName, "Settings", "SplitIniFile", SplitFileName)
            SplitBtnEnable = True
        End If
    End Sub

    Private Sub TimerUpdate_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerUpdate.Tick
        Dim dt As Date
        Dim lastUpdated As String
        ' The timer switches itself off, so the check runs once per timer start.
        TimerUpdate.Enabled = False
        lastUpdated = GetSetting(Reflection.Assembly.GetExecutingAssembly.GetName.Name, "Settings", "LastUpdate", "")
        If lastUpdated = "" Then
            ' On the very first run today's date is stored and used, so the day difference is 0
            ' and no check happens.
            dt = Now.Date
            SaveSetting(Reflection.Assembly.GetExecutingAssembly.GetName.Name, "Settings", "LastUpdate", Now.Date)
        Else
            dt = CDate(lastUpdated)
        End If
        ' Example: if the last check was stored seven calendar days ago, DateDiff returns 7, which
        ' is greater than 6, so a silent check runs and the stored date is refreshed.
        If DateDiff(DateInterval.Day, dt, Now.Date) > 6 Then
            UpDateCheck(False)
            SaveSetting(Reflection.Assembly.GetExecutingAssembly.GetName.Name, "Settings", "LastUpdate", Now)
        End If
    End Sub

#Region "Context Menu"

    Public Function buildContextMenuStrip() As ContextMenuStrip
        Dim ctxMenu As New ContextMenuStrip
        Dim objectMenuItem As MenuItem()
        objectMenuItem = Nothing
        objectMenuItem = MainForm.getMainContextMenuItems
        If Not objectMenuItem Is Nothing Then
            For Each menuItemx As MenuItem In objectMenuItem
                If Not menuItemx Is Nothing Then
                    ' Disabled items and items whose Tag is empty or Nothing are left out. A
                    ' Nothing Tag converts to a Nothing string, which VB treats as equal to "".
                    If menuItemx.Enabled Then
                        Dim code As String
                        code = menuItemx.Tag
                        If code <> "" Then
                            Dim item As ToolStripItem = New ToolStripMenuItem(menuItemx.Text)
                            item = New ToolStripMenuItem(menuItemx.Text)
                            ' The handler must be a method of this form named Tag & "_Click" with
                            ' a sender/EventArgs signature. If no such method exists, AttachEvent
                            ' swallows the error and the item is still added, but it does nothing
                            ' when clicked.
                            AttachEvent(item, "Click", Me, code & "_Click")
                            ctxMenu.Items.Add(item)
                        End If
                    End If
                End If ' not nothing
            Next menuItemx
        End If
        buildContextMenuStrip = ctxMenu
    End Function

    ' code typical for .net 
    Private Sub AttachEvent(ByVal target As Object, ByVal eventName As String, ByVal methodOwner As Object, ByVal methodName As String)
        ' main idea here is that the calls to addhandler (attach) and removehandler (dettach) 
        ' can be injected dynamicaly. (ie. to add a handler to every button on a page), at runtime
        ' use reflection to do this in a runtime generic way. 
        ' access the event on the targeted object 
        Dim ev As System.Reflection.EventInfo = target.GetType().GetEvent(eventName)
        ' Any failure ends up in the empty Catch, so a bad event name or handler name fails
        ' silently. This includes GetEvent returning Nothing, or CreateDelegate rejecting the name
        ' or signature.
        Try
            ' tie the delegate to the methodowner.methodname 
            Dim d As [Delegate] = [Delegate].CreateDelegate(ev.EventHandlerType, methodOwner, methodName)

            ' tie the delegate to the targets event handler
            ev.AddEventHandler(target, d)
        Catch ex As Exception
        End Try
    End Sub

    ' code typical for .net (end)

#End Region ' context menu
End Class
End Namespace
