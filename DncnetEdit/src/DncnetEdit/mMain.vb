' Starts the editor and keeps its application-wide settings. Main loads the allowed file
' extensions, then the interface language, then the keyword colouring collections, which are
' looked up once per loaded extension, and only then creates and runs the main form. Extension and
' keyword files come from an extensions folder under the per-user data path with its version part
' removed, or from the startup folder when that folder is missing. Language texts come from a
' .resx file under the languages folder. Font, language and template folder are stored with
' SaveSetting under the product's Startup section, and changes to the font, language or keyword
' collections are pushed to the open document windows through MainForm.
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary

Namespace DncnetEdit
Module mMain
    ''' <summary>
    ''' Layout of the Win32 WM_COPYDATA payload, with its pointer held as a 32-bit Integer.
    ''' </summary>
    Private Structure COPYDATASTRUCT
        Dim dwData As Integer
        Dim cbData As Integer
        Dim lpData As Integer
    End Structure

    Public DebugMode As Boolean

    Private Declare Auto Function GetProp Lib "user32" (ByVal hWnd As Integer, ByVal lpString As String) As Integer
    Private Declare Auto Function SetProp Lib "user32" (ByVal hWnd As Integer, ByVal lpString As String, ByVal hData As Integer) As Integer
    Private Declare Function EnumWindows Lib "user32" Alias "EnumWindows" (ByVal lpEnumFunc As EnumWindowsProc, ByVal lParam As Integer) As Integer
    Private Delegate Function EnumWindowsProc(ByVal hWnd As Integer,
    ByVal lParam As Integer) As Integer
    Private Const WM_COPYDATA As Integer = &H4A
    Private Declare Auto Function SendMessage Lib "user32" Alias "SendMessage" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer
    Public MainForm As frmMain

    ''' <summary>
    ''' Maps resource keys to texts of the selected language. It stays Nothing until a language is
    ''' loaded, which loadLanguageResString reports in its result.
    ''' </summary>
    Private texts As Hashtable
    Private selectedLanguage As String

    ''' <summary>
    ''' Allowed extensions without the dot; "*" stands for file names without an extension.
    ''' </summary>
    Private extensions() As String

    ''' <summary>
    ''' Maps an extension to its keyword collection, and stays Nothing when no keyword file was
    ''' found.
    ''' </summary>
    Private keywordCollections As Hashtable
    Private docFont As Font
    Private docFontInRegistry As Boolean

    Public Class SerialHelper
        ''' <summary>
        ''' Binary-serializes the object graph and returns it as Base64 text, so every object
        ''' reached must be serializable.
        ''' </summary>
        Public Shared Function SerializeToBase64String(ByVal o As Object) As String
            Dim bf As New BinaryFormatter
            Dim ms As New MemoryStream
            bf.Serialize(ms, o)
            Return Convert.ToBase64String(ms.ToArray).Trim
        End Function

        Public Shared Function DeserializeFromBase64String(ByVal base64String As String) As Object
            Dim bf As New BinaryFormatter
            ' The array holds one NUL character, so NULs at either end are stripped before
            ' decoding.
            base64String = base64String.Trim(New Char(0) {})
            Dim raw() As Byte = Convert.FromBase64String(base64String)
            Dim ms As New MemoryStream(raw)

            Return bf.Deserialize(ms)
        End Function
    End Class

    ''' <summary>
    ''' Debug mode is on only when a file named after the product with a .debug extension is in the
    ''' startup folder, where Dir returns "" for no match. It is set after the main form is
    ''' constructed, so the form's constructor still sees False. Application.Run blocks until the
    ''' form closes, and the function returns 0 because no value is assigned.
    ''' </summary>
    Public Function Main(ByVal CmdArgs() As String) As Integer
        Call loadExtensions()
        Call loadLanguage()
        Call loadKeywordCollections()
        MainForm = New frmMain(CmdArgs)
        If Dir(Application.StartupPath & "\" & Application.ProductName & ".debug", FileAttribute.Normal) = "" Then
            DebugMode = False
        Else
            DebugMode = True
        End If
        Application.Run(MainForm)
    End Function
    Public Function getAllowedExtensionsFilePath() As String
        Dim aDirectory As String
        With My.Computer.FileSystem
            ' ProductVersion is cut out of the per-user data path wherever it occurs. The result
            ' is <base>\extensions\DncnetEditExtensions.ini.
            If .DirectoryExists(Replace(Application.LocalUserAppDataPath, Application.ProductVersion, "") & "extensions") Then
                aDirectory = Replace(Application.LocalUserAppDataPath, Application.ProductVersion, "")
            Else
                aDirectory = Application.StartupPath
            End If
        End With
        If Not aDirectory.EndsWith("\") Then
            aDirectory = aDirectory & "\"
        End If
        aDirectory = aDirectory & "extensions\"
        aDirectory = aDirectory & "DncnetEditExtensions.ini"
        Return aDirectory
    End Function

    ''' <summary>
    ''' Returns a file name prefix, not a folder. loadKeywordCollections appends "_&lt;ext&gt;.xml"
    ''' to it, giving for example ...\extensions\ColoredKeyWords_nc.xml.
    ''' </summary>
    Public Function getKeyWordCollectionBasePath() As String
        Dim aDirectory As String
        With My.Computer.FileSystem
            If .DirectoryExists(Replace(Application.LocalUserAppDataPath, Application.ProductVersion, "") & "extensions") Then
                aDirectory = Replace(Application.LocalUserAppDataPath, Application.ProductVersion, "")
            Else
                aDirectory = Application.StartupPath
            End If
        End With
        If Not aDirectory.EndsWith("\") Then
            aDirectory = aDirectory & "\"
        End If
        aDirectory = aDirectory & "extensions\"
        aDirectory = aDirectory & "ColoredKeyWords"
        Return aDirectory
    End Function

    ''' <summary>
    ''' Reads one extension per line, untrimmed, and skips empty lines and lines starting with "//".
    ''' Any failure, such as a missing file, falls back to the built-in list ending in "*". A file
    ''' with no usable lines leaves a one-element array holding Nothing, which
    ''' isFileNameAllowedForExtensions skips.
    ''' </summary>
    Private Sub loadExtensions()
        Dim objStreamReader As IO.StreamReader
        Dim aLine As String
        Dim singleExtensions() As String

        Try
            Dim firsttime As Boolean = True

            ReDim singleExtensions(0)

            objStreamReader = New StreamReader(getAllowedExtensionsFilePath)

            Do
                aLine = objStreamReader.ReadLine
                If aLine IsNot Nothing Then
                    If Not aLine = "" And Not aLine.StartsWith("//") Then
                        If firsttime Then
                            singleExtensions(0) = aLine
                            firsttime = False
                        Else
                            ' Grows the array by one element per line while keeping the earlier
                            ' entries.
                            ReDim Preserve singleExtensions(UBound(singleExtensions) + 1)
                            singleExtensions(UBound(singleExtensions)) = aLine
                        End If
                    End If
                End If
            Loop Until aLine Is Nothing

            objStreamReader.Close()
            objStreamReader = Nothing
            extensions = singleExtensions
            singleExtensions = Nothing

        Catch ex As Exception
            ReDim extensions(10)
            extensions(0) = "dnc"
            extensions(1) = "nc"
            extensions(2) = "iso"
            extensions(3) = "edt"
            extensions(4) = "txt"
            extensions(5) = "rtf"
            extensions(6) = "html"
            extensions(7) = "htm"
            extensions(8) = "log"
            extensions(9) = "ini"
            extensions(10) = "*"
        End Try
    End Sub

    ''' <summary>
    ''' The module's list is replaced first, so it holds the new values even if creating the file
    ''' then throws. The file is overwritten, and keyword collections are not reloaded here.
    ''' </summary>
    Public Sub saveExtensions(ByVal wantedExtensions() As String)
        Dim aStreamWriter As StreamWriter
        Dim i As Integer

        extensions = wantedExtensions

        aStreamWriter = New StreamWriter(getAllowedExtensionsFilePath())
        For i = 0 To UBound(wantedExtensions)
            aStreamWriter.WriteLine(wantedExtensions(i))
        Next
        aStreamWriter.Close()
        aStreamWriter = Nothing

    End Sub

    Public Function getExtensions() As String()
        Return extensions
    End Function

    ''' <summary>
    ''' Joins one dialog filter entry per extension with "|". {"nc","txt"} gives "nc files
    ''' (*.nc)|*.nc|txt files (*.txt)|*.txt", and "*" becomes "* files (*.*)|*.*". The local array
    ''' shadows the module field.
    ''' </summary>
    Public Function getExtensionFilter() As String
        Dim retVal As String = ""
        Dim extensions() As String
        extensions = getExtensions()
        For i As Integer = 0 To UBound(extensions)
            If i > 0 Then
                retVal = retVal & "|"
            End If
            retVal = retVal & extensions(i) + " files (*." + extensions(i) + ")|*." + extensions(i)
        Next


        Return retVal
    End Function

    Public Function getRenumExt() As String
        Return "renum"
    End Function

    ''' <summary>
    ''' Uses the stored renumberTemplates setting, or else &lt;startup&gt;\renumberTemplates\. If
    ''' that folder does not exist, the user is asked to pick one, and "" comes back when nothing is
    ''' chosen.
    ''' </summary>
    Public Function getRenumberTemplateDirectory() As String
        Dim retVal As String = GetSetting(Application.ProductName, "Startup", "renumberTemplates", "")
        If retVal = "" Then
            retVal = Application.StartupPath
            If Not retVal.EndsWith("\") Then
                retVal = retVal & "\"
            End If
            retVal = retVal & "renumberTemplates\"
        End If
        Dim aDirInfo As New System.IO.DirectoryInfo(retVal)
        If Not aDirInfo.Exists Then
            retVal = getUserRenumberTemplateDirectory()
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' Needs MainForm to exist because its dialog is reused. The dialog result is not checked, only
    ''' whether a path is set. A chosen path is stored with a trailing backslash, and SelectedPath
    ''' is then cleared so that cancelling a later dialog yields "" rather than this path.
    ''' </summary>
    Public Function getUserRenumberTemplateDirectory() As String
        Dim retVal As String = ""
        Dim aFolderBrowserDialog As FolderBrowserDialog = MainForm.FolderBrowserDialog1
        aFolderBrowserDialog.Description = loadLanguageResString("msgRenumberChooseTemplateDir")
        aFolderBrowserDialog.ShowDialog(MainForm)

        If aFolderBrowserDialog.SelectedPath.Length <> 0 Then
            retVal = aFolderBrowserDialog.SelectedPath
            If Not retVal.EndsWith("\") Then
                retVal = retVal & "\"
            End If
            aFolderBrowserDialog.SelectedPath = ""
            aFolderBrowserDialog = Nothing

            SaveSetting(Application.ProductName, "Startup", "renumberTemplates", retVal)
        End If

        Return retVal
    End Function


    ''' <summary>
    ''' Compares the end of the name case-insensitively with ".ext". For "*", the last "." has to
    ''' come before the last "\": "C:\a.b\file" passes, "C:\a\file.x" does not, and "file" fails
    ''' because both indexes are -1.
    ''' </summary>
    Public Function isFileNameAllowedForExtensions(ByVal fileName As String) As Boolean
        Dim retVal As Boolean = False
        Dim extensions() As String
        If fileName = "" Then
            retVal = False
        Else
            extensions = getExtensions()
            Dim i As Integer = 0
            Do While (retVal = False And i <= UBound(extensions))
                If extensions(i) IsNot Nothing AndAlso (fileName.ToLower.EndsWith("." & extensions(i).ToLower) Or (extensions(i) = "*" And fileName.LastIndexOf(".") < fileName.LastIndexOf("\"))) Then
                    retVal = True
                End If
                i = i + 1
            Loop
            extensions = Nothing
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Loads one file per extension, &lt;base&gt;_&lt;ext&gt;.xml, and keeps only the files that
    ''' exist. Keys are the extensions as listed, and an extension listed twice with an existing
    ''' file makes Hashtable.Add throw.
    ''' </summary>
    Public Sub loadKeywordCollections()
        Dim collectionBasePath As String
        Dim collectionPath As String
        Dim aKeywordCollection As ColoredKeywordCollection
        keywordCollections = Nothing
        collectionBasePath = getKeyWordCollectionBasePath()

        If getExtensions() IsNot Nothing Then
            For i As Integer = 0 To UBound(getExtensions())
                collectionPath = collectionBasePath & "_" & getExtensions()(i) & ".xml"
                If File.Exists(collectionPath) Then
                    aKeywordCollection = New ColoredKeywordCollection
                    aKeywordCollection.loadFromFile(collectionPath)
                    If keywordCollections Is Nothing Then
                        keywordCollections = New Hashtable
                    End If
                    keywordCollections.Add(getExtensions()(i), aKeywordCollection)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes only the collections flagged as changed. It then asks each open document whose
    ''' extension equals that key to refresh its colouring.
    ''' </summary>
    Public Sub saveKeywordCollections()
        Dim collectionBasePath As String
        Dim collectionPath As String
        Dim aKeywordCollection As ColoredKeywordCollection
        Dim o As IEnumerator
        Dim aKey As String
        If keywordCollections IsNot Nothing Then
            collectionBasePath = getKeyWordCollectionBasePath()
            o = keywordCollections.Keys.GetEnumerator
            o.Reset()
            While o.MoveNext
                aKey = o.Current
                aKeywordCollection = keywordCollections(aKey)
                If aKeywordCollection.hasChanged Then
                    collectionPath = collectionBasePath & "_" & aKey & ".xml"
                    aKeywordCollection.saveToFile(collectionPath)
                    For i As Integer = 0 To MainForm.getLoadedFrmDocumentCount() - 1
                        If MainForm.getLoadedFrmDocumentByIndex(i).getExtension() = aKey Then
                            MainForm.getLoadedFrmDocumentByIndex(i).setTextColorerIfNecessary()
                        End If
                    Next
                End If
            End While
        End If
    End Sub

    ''' <summary>
    ''' A missing key gives Nothing from the Hashtable; the Catch covers a Nothing key, which makes
    ''' the lookup throw.
    ''' </summary>
    Public Function getKeywordCollection(ByVal wantedExtension As String) As ColoredKeywordCollection
        If keywordCollections Is Nothing Then
            Return Nothing
        Else
            Try
                Return keywordCollections(wantedExtension)
            Catch ex As Exception
                Return Nothing
            End Try
        End If

    End Function

    ''' <summary>
    ''' Replaces any collection already stored for the extension; nothing is written to disk here.
    ''' </summary>
    Public Sub putKeywordCollection(ByVal aFileExtension As String, ByVal aColoredKeywordCollection As ColoredKeywordCollection)
        If keywordCollections Is Nothing Then
            keywordCollections = New Hashtable
        End If
        If keywordCollections.ContainsKey(aFileExtension) Then
            keywordCollections.Remove(aFileExtension)
        End If
        keywordCollections.Add(aFileExtension, aColoredKeywordCollection)
    End Sub

    Public Function getBigFileSizeForColoring() As Long
        ' 1024 * 1024 = 1,048,576 bytes.
        Return 1024 * 1024
    End Function
    ''' <summary>
    ''' When the stored language is empty, or reading it fails, the language chooser opens.
    ''' Otherwise setAppSelectedLanguage loads the texts, because selectedLanguage starts as Nothing
    ''' and so differs from the stored name.
    ''' </summary>
    Private Sub loadLanguage()
        Try
            setAppSelectedLanguage(GetSetting(Application.ProductName, "Startup", "Language", ""))
        Catch ex As Exception
            setAppSelectedLanguage("")
        End Try

        If getAppSelectedLanguage() = "" Then
            selectUserLanguage()
        End If
    End Sub


    ''' <summary>
    ''' Errors from SaveSetting are swallowed, and the value is then simply not stored.
    ''' </summary>
    Public Sub writeSomethingInRegistry(ByVal key As String, ByVal value As String)
        Try
            SaveSetting(Application.ProductName, "Startup", key, value)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns "" when the key has never been stored.
    ''' </summary>
    Public Function getSomethingFromRegistry(ByVal key As String) As String
        Return GetSetting(Application.ProductName, "Startup", key, "")
    End Function

    ''' <summary>
    ''' A Nothing font is ignored. The name, point size and style are stored as separate settings.
    ''' Each open document then takes the new font and, when colouring is on, is recoloured together
    ''' with its getDocSynchro object if there is one.
    ''' </summary>
    Public Sub setAppDocFont(ByVal aFont As Font)
        If aFont IsNot Nothing Then
            docFont = aFont
            Try
                SaveSetting(Application.ProductName, "Startup", "FontName", docFont.Name)
                SaveSetting(Application.ProductName, "Startup", "FontSize", docFont.SizeInPoints)
                SaveSetting(Application.ProductName, "Startup", "FontStyle", docFont.Style)
                docFontInRegistry = True
            Catch ex As Exception

            End Try
            For i As Integer = 0 To MainForm.getLoadedFrmDocumentCount() - 1
                Dim aFrmDocument As frmDocument = MainForm.getLoadedFrmDocumentByIndex(i)
                aFrmDocument.setAppDocFont()
                If MainForm.isColoringOn() Then
                    aFrmDocument.colorEntireTextIfNecessary(aFrmDocument.textControl, False)
                    If aFrmDocument.getDocSynchro IsNot Nothing Then
                        aFrmDocument.getDocSynchro.colorEntireTextIfNecessary()
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The settings are read only once. After the first call docFontInRegistry is set and the
    ''' cached font is returned. An empty stored size fails to convert to Single, so a first run, or
    ''' a partly stored font, gets Courier New 9 pt regular.
    ''' </summary>
    Public Function getAppDocFont() As Font
        Dim docFontName As String
        Dim docFontSize As Single
        Dim docFontStyle As Drawing.FontStyle
        Dim docFontUnit As System.Drawing.GraphicsUnit = System.Drawing.GraphicsUnit.Point
        Dim docFontGdiCharset As Byte = 0
        If Not docFontInRegistry And docFont Is Nothing Then
            Try
                docFontName = GetSetting(Application.ProductName, "Startup", "FontName", "")
                docFontSize = GetSetting(Application.ProductName, "Startup", "FontSize", "")
                docFontStyle = CByte(GetSetting(Application.ProductName, "Startup", "FontStyle", ""))
            Catch ex As Exception
                docFontName = "Courier New"
                docFontSize = 9.0
                docFontStyle = Drawing.FontStyle.Regular
            End Try
            docFontInRegistry = True
            docFont = New Font(docFontName, docFontSize, docFontStyle, docFontUnit, docFontGdiCharset)
        End If
        Return docFont
    End Function
    ''' <summary>
    ''' An empty or unchanged value is only stored in the field. Otherwise it is saved, the texts
    ''' are reloaded, and the main form and its options window, if they exist, reload their
    ''' captions. Selecting the same language again therefore does not reload anything.
    ''' </summary>
    Public Sub setAppSelectedLanguage(ByVal aLanguage As String)
        Dim lastLanguage As String = selectedLanguage
        selectedLanguage = aLanguage
        If selectedLanguage <> "" And selectedLanguage <> lastLanguage Then
            Try
                SaveSetting(Application.ProductName, "Startup", "Language", selectedLanguage)
            Catch ex As Exception
            End Try
            loadTextsOfSelectedLanguage()
            If MainForm IsNot Nothing Then
                MainForm.loadResStrings()
                If MainForm.options IsNot Nothing Then
                    MainForm.options.loadResStrings()
                End If
            End If
        End If
    End Sub

    Public Function getAppSelectedLanguage() As String
        Return selectedLanguage
    End Function

    ''' <summary>
    ''' Offers each subfolder of the languages folder as a choice, with the current language
    ''' preselected. The chosen name has to match a folder holding Lng&lt;name&gt;Resources.resx,
    ''' and a missing languages folder makes GetDirectories throw.
    ''' </summary>
    Private Sub selectUserLanguage()
        Dim language As String = getLanguageDependentDirectory()
        Dim aDirInfo As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(language)
        Dim aSubDirInfoArray As System.IO.DirectoryInfo() = aDirInfo.GetDirectories()
        Dim aSubDirInfo As System.IO.DirectoryInfo

        Dim aFrmStringChooser As New frmStringChooser
        aFrmStringChooser.Text = Application.ProductName
        aFrmStringChooser.clear()

        For Each aSubDirInfo In aSubDirInfoArray
            aFrmStringChooser.addStrings(aSubDirInfo.Name)
            aFrmStringChooser.setSelectedString(selectedLanguage)
        Next
        aFrmStringChooser.ShowDialog()
        setAppSelectedLanguage(aFrmStringChooser.getSelectedString)
    End Sub

    Private Sub loadTextsOfSelectedLanguage()
        If texts IsNot Nothing Then
            texts.Clear()
            texts = Nothing
        End If
        Dim aReadXmlResxToHashtable As New ReadXmlResxToHashtable
        texts = aReadXmlResxToHashtable.getResxHashTableFromXmlResxFile(getRessourceFilePath())
    End Sub

    Public Function getLanguageDependentDirectory() As String
        Dim aFilePath As String = Application.StartupPath
        If Not aFilePath.EndsWith("\") Then
            aFilePath = aFilePath & "\"
        End If
        aFilePath = aFilePath & "languages\"
        Return aFilePath
    End Function

    ''' <summary>
    ''' Returns the text box content whichever button closed the dialog.
    ''' </summary>
    Public Function stringBox(ByVal title As String) As String
        Dim aFrmStringBox As New frmStringBox
        aFrmStringBox.Text = title
        aFrmStringBox.ShowDialog(MainForm)
        Return aFrmStringBox.TextBox1.Text
    End Function

    ''' <summary>
    ''' For language "English" this gives
    ''' &lt;startup&gt;\languages\English\LngEnglishResources.resx.
    ''' </summary>
    Private Function getRessourceFilePath() As String
        Return getLanguageDependentDirectory() & selectedLanguage & "\" & "Lng" & selectedLanguage & "Resources" & ".resx"
    End Function

    ''' <summary>
    ''' Returns the text stored for the key. When no texts are loaded or the key is missing, it
    ''' returns the key followed by a note naming the resx file, so the gap shows on screen as text
    ''' rather than as a blank caption.
    ''' </summary>
    Public Function loadLanguageResString(ByVal stringToFind As String) As String
        loadLanguageResString = ""

        If texts Is Nothing Then
            loadLanguageResString = stringToFind & " no text loaded for " & getRessourceFilePath()
        Else
            Dim key As String = stringToFind
            If texts.ContainsKey(key) Then
                loadLanguageResString = texts(key)
            Else
                loadLanguageResString = stringToFind & " not present in " & getRessourceFilePath()
            End If
        End If

    End Function

End Module
End Namespace
