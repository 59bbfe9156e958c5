Option Strict On
Option Explicit On

Imports System

Namespace DncnetEdit
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class LngEnglishResources
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DncnetEdit.LngEnglishResources", GetType(LngEnglishResources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property btnAddExtension() As String
            Get
                Return ResourceManager.GetString("btnAddExtension", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnAddExtensionKeyWord() As String
            Get
                Return ResourceManager.GetString("btnAddExtensionKeyWord", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnCancel() As String
            Get
                Return ResourceManager.GetString("btnCancel", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnClose() As String
            Get
                Return ResourceManager.GetString("btnClose", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnColorExtensionKeyWords() As String
            Get
                Return ResourceManager.GetString("btnColorExtensionKeyWords", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnCount() As String
            Get
                Return ResourceManager.GetString("btnCount", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnDeleteAllBakFiles() As String
            Get
                Return ResourceManager.GetString("btnDeleteAllBakFiles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnDeleteSelectedBakFile() As String
            Get
                Return ResourceManager.GetString("btnDeleteSelectedBakFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnFind() As String
            Get
                Return ResourceManager.GetString("btnFind", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnFootParam() As String
            Get
                Return ResourceManager.GetString("btnFootParam", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnInfo() As String
            Get
                Return ResourceManager.GetString("btnInfo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnOk() As String
            Get
                Return ResourceManager.GetString("btnOk", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnRemoveExtension() As String
            Get
                Return ResourceManager.GetString("btnRemoveExtension", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnRemoveExtensionKeyWords() As String
            Get
                Return ResourceManager.GetString("btnRemoveExtensionKeyWords", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnRenumTemplateFolder() As String
            Get
                Return ResourceManager.GetString("btnRenumTemplateFolder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnReplace() As String
            Get
                Return ResourceManager.GetString("btnReplace", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnReplaceAll() As String
            Get
                Return ResourceManager.GetString("btnReplaceAll", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnRestoreSelectedBakFile() As String
            Get
                Return ResourceManager.GetString("btnRestoreSelectedBakFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property btnSynchroToWord() As String
            Get
                Return ResourceManager.GetString("btnSynchroToWord", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ButtonSauveSetup() As String
            Get
                Return ResourceManager.GetString("ButtonSauveSetup", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property chkBoxCommentBegin() As String
            Get
                Return ResourceManager.GetString("chkBoxCommentBegin", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property FonctionROTittle() As String
            Get
                Return ResourceManager.GetString("FonctionROTittle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmTitleAbout() As String
            Get
                Return ResourceManager.GetString("frmTitleAbout", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmTitleFileProperties() As String
            Get
                Return ResourceManager.GetString("frmTitleFileProperties", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmTitleGotoLine() As String
            Get
                Return ResourceManager.GetString("frmTitleGotoLine", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmTitleOptions() As String
            Get
                Return ResourceManager.GetString("frmTitleOptions", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmTitleRenumberParam() As String
            Get
                Return ResourceManager.GetString("frmTitleRenumberParam", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property frmTitleSearch() As String
            Get
                Return ResourceManager.GetString("frmTitleSearch", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelAppDescription() As String
            Get
                Return ResourceManager.GetString("labelAppDescription", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelAppTitle() As String
            Get
                Return ResourceManager.GetString("labelAppTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelAppVersion() As String
            Get
                Return ResourceManager.GetString("labelAppVersion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelArchive() As String
            Get
                Return ResourceManager.GetString("labelArchive", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelBeginNumber() As String
            Get
                Return ResourceManager.GetString("labelBeginNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelBeginNumberString() As String
            Get
                Return ResourceManager.GetString("labelBeginNumberString", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelBeginsOfNotRenumberedLines() As String
            Get
                Return ResourceManager.GetString("labelBeginsOfNotRenumberedLines", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelCreation() As String
            Get
                Return ResourceManager.GetString("labelCreation", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelDoCommentEmptyLines() As String
            Get
                Return ResourceManager.GetString("labelDoCommentEmptyLines", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelDoNumberEmptyLines() As String
            Get
                Return ResourceManager.GetString("labelDoNumberEmptyLines", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelExtensionKeyWords() As String
            Get
                Return ResourceManager.GetString("labelExtensionKeyWords", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelFileExtensions() As String
            Get
                Return ResourceManager.GetString("labelFileExtensions", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelFileNotSaved() As String
            Get
                Return ResourceManager.GetString("labelFileNotSaved", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelFirstProgramLineContainsString() As String
            Get
                Return ResourceManager.GetString("labelFirstProgramLineContainsString", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelFirstProgramLineNr() As String
            Get
                Return ResourceManager.GetString("labelFirstProgramLineNr", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelForward() As String
            Get
                Return ResourceManager.GetString("labelForward", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelHidden() As String
            Get
                Return ResourceManager.GetString("labelHidden", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelLastAccess() As String
            Get
                Return ResourceManager.GetString("labelLastAccess", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelLastModified() As String
            Get
                Return ResourceManager.GetString("labelLastModified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelLocation() As String
            Get
                Return ResourceManager.GetString("labelLocation", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelLoop() As String
            Get
                Return ResourceManager.GetString("labelLoop", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelMatchCase() As String
            Get
                Return ResourceManager.GetString("labelMatchCase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelMaxNumber() As String
            Get
                Return ResourceManager.GetString("labelMaxNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelMinNumberOfCharForNumber() As String
            Get
                Return ResourceManager.GetString("labelMinNumberOfCharForNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelName() As String
            Get
                Return ResourceManager.GetString("labelName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelNumberIncrement() As String
            Get
                Return ResourceManager.GetString("labelNumberIncrement", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelOldBeginNumberString() As String
            Get
                Return ResourceManager.GetString("labelOldBeginNumberString", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelReadOnly() As String
            Get
                Return ResourceManager.GetString("labelReadOnly", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelReplaceBy() As String
            Get
                Return ResourceManager.GetString("labelReplaceBy", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelRestartNumber() As String
            Get
                Return ResourceManager.GetString("labelRestartNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelSearchWhat() As String
            Get
                Return ResourceManager.GetString("labelSearchWhat", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelSelectedText() As String
            Get
                Return ResourceManager.GetString("labelSelectedText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelSize() As String
            Get
                Return ResourceManager.GetString("labelSize", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelSystem() As String
            Get
                Return ResourceManager.GetString("labelSystem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelTransparent() As String
            Get
                Return ResourceManager.GetString("labelTransparent", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property labelWholeWordOnly() As String
            Get
                Return ResourceManager.GetString("labelWholeWordOnly", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblDiagonalSynchroNumber() As String
            Get
                Return ResourceManager.GetString("lblDiagonalSynchroNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblFootParam16() As String
            Get
                Return ResourceManager.GetString("lblFootParam16", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblFootParam20() As String
            Get
                Return ResourceManager.GetString("lblFootParam20", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblFootParam24() As String
            Get
                Return ResourceManager.GetString("lblFootParam24", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblFootParam28() As String
            Get
                Return ResourceManager.GetString("lblFootParam28", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblFootParam32() As String
            Get
                Return ResourceManager.GetString("lblFootParam32", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblFootParam36() As String
            Get
                Return ResourceManager.GetString("lblFootParam36", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblFootParam40() As String
            Get
                Return ResourceManager.GetString("lblFootParam40", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblFootParam44() As String
            Get
                Return ResourceManager.GetString("lblFootParam44", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblFootParam48() As String
            Get
                Return ResourceManager.GetString("lblFootParam48", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblFootParam52() As String
            Get
                Return ResourceManager.GetString("lblFootParam52", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblFootParam56() As String
            Get
                Return ResourceManager.GetString("lblFootParam56", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblFootParam60() As String
            Get
                Return ResourceManager.GetString("lblFootParam60", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblFootParam64() As String
            Get
                Return ResourceManager.GetString("lblFootParam64", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblFootParamBegin() As String
            Get
                Return ResourceManager.GetString("lblFootParamBegin", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblFootParamEnd() As String
            Get
                Return ResourceManager.GetString("lblFootParamEnd", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblfrmBackFilesManagementLastModified() As String
            Get
                Return ResourceManager.GetString("lblfrmBackFilesManagementLastModified", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblfrmBackFilesManagementName() As String
            Get
                Return ResourceManager.GetString("lblfrmBackFilesManagementName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblNotSynchroNumber() As String
            Get
                Return ResourceManager.GetString("lblNotSynchroNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblRenumberTemplates() As String
            Get
                Return ResourceManager.GetString("lblRenumberTemplates", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblSynchroCanal1() As String
            Get
                Return ResourceManager.GetString("lblSynchroCanal1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblSynchroCanal2() As String
            Get
                Return ResourceManager.GetString("lblSynchroCanal2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblSynchroCanal3() As String
            Get
                Return ResourceManager.GetString("lblSynchroCanal3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblSynchroFoot() As String
            Get
                Return ResourceManager.GetString("lblSynchroFoot", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblSynchroHeader() As String
            Get
                Return ResourceManager.GetString("lblSynchroHeader", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblSynchroNotOk() As String
            Get
                Return ResourceManager.GetString("lblSynchroNotOk", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblSynchroNumber() As String
            Get
                Return ResourceManager.GetString("lblSynchroNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property lblSynchroOk() As String
            Get
                Return ResourceManager.GetString("lblSynchroOk", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuDelSplittedFile() As String
            Get
                Return ResourceManager.GetString("mnuDelSplittedFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuEdit() As String
            Get
                Return ResourceManager.GetString("mnuEdit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuEditCopy() As String
            Get
                Return ResourceManager.GetString("mnuEditCopy", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuEditCut() As String
            Get
                Return ResourceManager.GetString("mnuEditCut", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuEditPaste() As String
            Get
                Return ResourceManager.GetString("mnuEditPaste", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuEditRedo() As String
            Get
                Return ResourceManager.GetString("mnuEditRedo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuEditSelectAll() As String
            Get
                Return ResourceManager.GetString("mnuEditSelectAll", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuEditUndo() As String
            Get
                Return ResourceManager.GetString("mnuEditUndo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuFile() As String
            Get
                Return ResourceManager.GetString("mnuFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuFileClose() As String
            Get
                Return ResourceManager.GetString("mnuFileClose", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuFileCloseAll() As String
            Get
                Return ResourceManager.GetString("mnuFileCloseAll", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuFileConfirmBackDeletion() As String
            Get
                Return ResourceManager.GetString("mnuFileConfirmBackDeletion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuFileConfirmFileSavingIfChanged() As String
            Get
                Return ResourceManager.GetString("mnuFileConfirmFileSavingIfChanged", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuFileExit() As String
            Get
                Return ResourceManager.GetString("mnuFileExit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuFileManageBak() As String
            Get
                Return ResourceManager.GetString("mnuFileManageBak", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuFileNew() As String
            Get
                Return ResourceManager.GetString("mnuFileNew", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuFileOpen() As String
            Get
                Return ResourceManager.GetString("mnuFileOpen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuFilePageSetup() As String
            Get
                Return ResourceManager.GetString("mnuFilePageSetup", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuFilePrint() As String
            Get
                Return ResourceManager.GetString("mnuFilePrint", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuFilePrintPreview() As String
            Get
                Return ResourceManager.GetString("mnuFilePrintPreview", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuFileProperties() As String
            Get
                Return ResourceManager.GetString("mnuFileProperties", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuFileSave() As String
            Get
                Return ResourceManager.GetString("mnuFileSave", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuFileSaveAll() As String
            Get
                Return ResourceManager.GetString("mnuFileSaveAll", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuFileSaveAs() As String
            Get
                Return ResourceManager.GetString("mnuFileSaveAs", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuFindReplace() As String
            Get
                Return ResourceManager.GetString("mnuFindReplace", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuHelp() As String
            Get
                Return ResourceManager.GetString("mnuHelp", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuHelpAbout() As String
            Get
                Return ResourceManager.GetString("mnuHelpAbout", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuHelpContents() As String
            Get
                Return ResourceManager.GetString("mnuHelpContents", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuHelpNotes() As String
            Get
                Return ResourceManager.GetString("mnuHelpNotes", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuSaveAllSplittedFiles() As String
            Get
                Return ResourceManager.GetString("mnuSaveAllSplittedFiles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuSaveSplittedFile() As String
            Get
                Return ResourceManager.GetString("mnuSaveSplittedFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuTools() As String
            Get
                Return ResourceManager.GetString("mnuTools", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuToolsContextMenuOrganize() As String
            Get
                Return ResourceManager.GetString("mnuToolsContextMenuOrganize", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuToolsGotoLine() As String
            Get
                Return ResourceManager.GetString("mnuToolsGotoLine", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuToolsOptions() As String
            Get
                Return ResourceManager.GetString("mnuToolsOptions", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuToolsRenumber() As String
            Get
                Return ResourceManager.GetString("mnuToolsRenumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuToolsSpaces() As String
            Get
                Return ResourceManager.GetString("mnuToolsSpaces", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuToolsSpacesFilter() As String
            Get
                Return ResourceManager.GetString("mnuToolsSpacesFilter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuToolsSpacesInsert() As String
            Get
                Return ResourceManager.GetString("mnuToolsSpacesInsert", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuToolsSynchro() As String
            Get
                Return ResourceManager.GetString("mnuToolsSynchro", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuToolsSynchro2() As String
            Get
                Return ResourceManager.GetString("mnuToolsSynchro2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuToolsSynchro3() As String
            Get
                Return ResourceManager.GetString("mnuToolsSynchro3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuToolsSynchroMode() As String
            Get
                Return ResourceManager.GetString("mnuToolsSynchroMode", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuToolsSynchroNo() As String
            Get
                Return ResourceManager.GetString("mnuToolsSynchroNo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuToolsSynchroParamFile() As String
            Get
                Return ResourceManager.GetString("mnuToolsSynchroParamFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuView() As String
            Get
                Return ResourceManager.GetString("mnuView", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuViewColoringOn() As String
            Get
                Return ResourceManager.GetString("mnuViewColoringOn", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuViewFileEnDefaultApp() As String
            Get
                Return ResourceManager.GetString("mnuViewFileEnDefaultApp", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuViewFont() As String
            Get
                Return ResourceManager.GetString("mnuViewFont", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuViewModeFloatingText() As String
            Get
                Return ResourceManager.GetString("mnuViewModeFloatingText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuViewModePageView() As String
            Get
                Return ResourceManager.GetString("mnuViewModePageView", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuViewRectAroundLine() As String
            Get
                Return ResourceManager.GetString("mnuViewRectAroundLine", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuViewStatusBar() As String
            Get
                Return ResourceManager.GetString("mnuViewStatusBar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuViewToolbar() As String
            Get
                Return ResourceManager.GetString("mnuViewToolbar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuWindow() As String
            Get
                Return ResourceManager.GetString("mnuWindow", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuWindowArrangeIcons() As String
            Get
                Return ResourceManager.GetString("mnuWindowArrangeIcons", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuWindowCascade() As String
            Get
                Return ResourceManager.GetString("mnuWindowCascade", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuWindowNewWindow() As String
            Get
                Return ResourceManager.GetString("mnuWindowNewWindow", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuWindowTileHorizontal() As String
            Get
                Return ResourceManager.GetString("mnuWindowTileHorizontal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property mnuWindowTileVertical() As String
            Get
                Return ResourceManager.GetString("mnuWindowTileVertical", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgBackFilePresentsKeepThem() As String
            Get
                Return ResourceManager.GetString("msgBackFilePresentsKeepThem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgColorBigFile() As String
            Get
                Return ResourceManager.GetString("msgColorBigFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgColoringKeyword() As String
            Get
                Return ResourceManager.GetString("msgColoringKeyword", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgCouldNotOpenInDefaultApp() As String
            Get
                Return ResourceManager.GetString("msgCouldNotOpenInDefaultApp", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgCouldNotSave() As String
            Get
                Return ResourceManager.GetString("msgCouldNotSave", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgDeleteAllBackFiles() As String
            Get
                Return ResourceManager.GetString("msgDeleteAllBackFiles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgDeleteSelectedBackFile() As String
            Get
                Return ResourceManager.GetString("msgDeleteSelectedBackFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgDeleteSelectedProg() As String
            Get
                Return ResourceManager.GetString("msgDeleteSelectedProg", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgExtensionListChanged() As String
            Get
                Return ResourceManager.GetString("msgExtensionListChanged", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgExtensionNotAllowed() As String
            Get
                Return ResourceManager.GetString("msgExtensionNotAllowed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgFileToLoadFromCmdLineNotExists() As String
            Get
                Return ResourceManager.GetString("msgFileToLoadFromCmdLineNotExists", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgFileTransformationNewFileReloadFailed() As String
            Get
                Return ResourceManager.GetString("msgFileTransformationNewFileReloadFailed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgFileTransformationOldFileDeleteFailed() As String
            Get
                Return ResourceManager.GetString("msgFileTransformationOldFileDeleteFailed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgFileTransformationSaveAndDo() As String
            Get
                Return ResourceManager.GetString("msgFileTransformationSaveAndDo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgFound() As String
            Get
                Return ResourceManager.GetString("msgFound", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgKeywordListChanged() As String
            Get
                Return ResourceManager.GetString("msgKeywordListChanged", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgLineNotReachable() As String
            Get
                Return ResourceManager.GetString("msgLineNotReachable", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgNewDocName() As String
            Get
                Return ResourceManager.GetString("msgNewDocName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgNoColorBigFile() As String
            Get
                Return ResourceManager.GetString("msgNoColorBigFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgOpenAgainTitle() As String
            Get
                Return ResourceManager.GetString("msgOpenAgainTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgOpenDirSaveAll() As String
            Get
                Return ResourceManager.GetString("msgOpenDirSaveAll", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgOpenTitle() As String
            Get
                Return ResourceManager.GetString("msgOpenTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgPageSetupTitle() As String
            Get
                Return ResourceManager.GetString("msgPageSetupTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgPrintTitle() As String
            Get
                Return ResourceManager.GetString("msgPrintTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgRenumberChooseTemplateDir() As String
            Get
                Return ResourceManager.GetString("msgRenumberChooseTemplateDir", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgRenumberDeleteFileProblem() As String
            Get
                Return ResourceManager.GetString("msgRenumberDeleteFileProblem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgRenumberDoneKeepIt() As String
            Get
                Return ResourceManager.GetString("msgRenumberDoneKeepIt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgRenumberForbiddenForRtf() As String
            Get
                Return ResourceManager.GetString("msgRenumberForbiddenForRtf", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgRenumbering() As String
            Get
                Return ResourceManager.GetString("msgRenumbering", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgRenumberRenameFileProblem() As String
            Get
                Return ResourceManager.GetString("msgRenumberRenameFileProblem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgRenumberSaveFileFirst() As String
            Get
                Return ResourceManager.GetString("msgRenumberSaveFileFirst", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgRenumTemplateAllreadyExists() As String
            Get
                Return ResourceManager.GetString("msgRenumTemplateAllreadyExists", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgRenumTemplateCreated() As String
            Get
                Return ResourceManager.GetString("msgRenumTemplateCreated", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgRenumTemplateGiveNewName() As String
            Get
                Return ResourceManager.GetString("msgRenumTemplateGiveNewName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgRenumTemplateNameForbidden() As String
            Get
                Return ResourceManager.GetString("msgRenumTemplateNameForbidden", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgRenumTemplateSaveFailed() As String
            Get
                Return ResourceManager.GetString("msgRenumTemplateSaveFailed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgReplaced() As String
            Get
                Return ResourceManager.GetString("msgReplaced", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgReplaceFile() As String
            Get
                Return ResourceManager.GetString("msgReplaceFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgSaveAsTitle() As String
            Get
                Return ResourceManager.GetString("msgSaveAsTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgSaveModifiedFile() As String
            Get
                Return ResourceManager.GetString("msgSaveModifiedFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgSaveQuestion() As String
            Get
                Return ResourceManager.GetString("msgSaveQuestion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgSaveTitle() As String
            Get
                Return ResourceManager.GetString("msgSaveTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgSelectedLanguageChanged() As String
            Get
                Return ResourceManager.GetString("msgSelectedLanguageChanged", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgSynchroParamFileChoose() As String
            Get
                Return ResourceManager.GetString("msgSynchroParamFileChoose", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgSynchroParamFileWrong() As String
            Get
                Return ResourceManager.GetString("msgSynchroParamFileWrong", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgTextNotFound() As String
            Get
                Return ResourceManager.GetString("msgTextNotFound", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgUpdateOpenUpdate() As String
            Get
                Return ResourceManager.GetString("msgUpdateOpenUpdate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgUpdateProduct() As String
            Get
                Return ResourceManager.GetString("msgUpdateProduct", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgUpdateProductNotFound() As String
            Get
                Return ResourceManager.GetString("msgUpdateProductNotFound", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgUpdateQuit() As String
            Get
                Return ResourceManager.GetString("msgUpdateQuit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgUpdateTitle() As String
            Get
                Return ResourceManager.GetString("msgUpdateTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgUpdateVersion() As String
            Get
                Return ResourceManager.GetString("msgUpdateVersion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgUpdateVersionInstalled() As String
            Get
                Return ResourceManager.GetString("msgUpdateVersionInstalled", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgUpdateVersionNeedUpdate1() As String
            Get
                Return ResourceManager.GetString("msgUpdateVersionNeedUpdate1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgUpdateVersionNeedUpdate2() As String
            Get
                Return ResourceManager.GetString("msgUpdateVersionNeedUpdate2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property msgUpdateVersionOK() As String
            Get
                Return ResourceManager.GetString("msgUpdateVersionOK", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ROLabel1() As String
            Get
                Return ResourceManager.GetString("ROLabel1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ROLabel2() As String
            Get
                Return ResourceManager.GetString("ROLabel2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ROLabel3() As String
            Get
                Return ResourceManager.GetString("ROLabel3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ROLabel4() As String
            Get
                Return ResourceManager.GetString("ROLabel4", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ROLabel5() As String
            Get
                Return ResourceManager.GetString("ROLabel5", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ROLabel6() As String
            Get
                Return ResourceManager.GetString("ROLabel6", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ROLabel7() As String
            Get
                Return ResourceManager.GetString("ROLabel7", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tabExtensions() As String
            Get
                Return ResourceManager.GetString("tabExtensions", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tabLanguages() As String
            Get
                Return ResourceManager.GetString("tabLanguages", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnAlignLeft() As String
            Get
                Return ResourceManager.GetString("tbBtnAlignLeft", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnAlignRight() As String
            Get
                Return ResourceManager.GetString("tbBtnAlignRight", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnBold() As String
            Get
                Return ResourceManager.GetString("tbBtnBold", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnCenter() As String
            Get
                Return ResourceManager.GetString("tbBtnCenter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnColor() As String
            Get
                Return ResourceManager.GetString("tbBtnColor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnCopy() As String
            Get
                Return ResourceManager.GetString("tbBtnCopy", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnCut() As String
            Get
                Return ResourceManager.GetString("tbBtnCut", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnDnc32() As String
            Get
                Return ResourceManager.GetString("tbBtnDnc32", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnFindReplace() As String
            Get
                Return ResourceManager.GetString("tbBtnFindReplace", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnItalic() As String
            Get
                Return ResourceManager.GetString("tbBtnItalic", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnNew() As String
            Get
                Return ResourceManager.GetString("tbBtnNew", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnNumber() As String
            Get
                Return ResourceManager.GetString("tbBtnNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnOpen() As String
            Get
                Return ResourceManager.GetString("tbBtnOpen", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnPaste() As String
            Get
                Return ResourceManager.GetString("tbBtnPaste", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnPrint() As String
            Get
                Return ResourceManager.GetString("tbBtnPrint", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnRedo() As String
            Get
                Return ResourceManager.GetString("tbBtnRedo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnSave() As String
            Get
                Return ResourceManager.GetString("tbBtnSave", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnSplit() As String
            Get
                Return ResourceManager.GetString("tbBtnSplit", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnSynchro2() As String
            Get
                Return ResourceManager.GetString("tbBtnSynchro2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnSynchro3() As String
            Get
                Return ResourceManager.GetString("tbBtnSynchro3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnSynchroNo() As String
            Get
                Return ResourceManager.GetString("tbBtnSynchroNo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnUnderline() As String
            Get
                Return ResourceManager.GetString("tbBtnUnderline", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property tbBtnUndo() As String
            Get
                Return ResourceManager.GetString("tbBtnUndo", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
