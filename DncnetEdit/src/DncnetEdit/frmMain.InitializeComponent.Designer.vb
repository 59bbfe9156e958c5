Namespace DncnetEdit
Partial Class frmMain
	Inherits System.Windows.Forms.Form

	'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
	'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
	'Ne la modifiez pas à l'aide de l'éditeur de code.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.mnuFileMRU = New Microsoft.VisualBasic.Compatibility.VB6.MenuItemArray(Me.components)
		Me._mnuFileMRU_1 = New System.Windows.Forms.MenuItem()
		Me._mnuFileMRU_2 = New System.Windows.Forms.MenuItem()
		Me._mnuFileMRU_3 = New System.Windows.Forms.MenuItem()
		Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
		Me.mnuFile = New System.Windows.Forms.MenuItem()
		Me.mnuFileNew = New System.Windows.Forms.MenuItem()
		Me.mnuFileOpen = New System.Windows.Forms.MenuItem()
		Me.mnuFileClose = New System.Windows.Forms.MenuItem()
		Me.mnuFileCloseAll = New System.Windows.Forms.MenuItem()
		Me.mnuFileConfirmFileSavingIfChanged = New System.Windows.Forms.MenuItem()
		Me.mnuFileManageBak = New System.Windows.Forms.MenuItem()
		Me.mnuFileConfirmBackDeletion = New System.Windows.Forms.MenuItem()
		Me.mnuFileBar0 = New System.Windows.Forms.MenuItem()
		Me.mnuFileSave = New System.Windows.Forms.MenuItem()
		Me.mnuFileSaveAs = New System.Windows.Forms.MenuItem()
		Me.mnuFileSaveAll = New System.Windows.Forms.MenuItem()
		Me.mnuFileBar1 = New System.Windows.Forms.MenuItem()
		Me.mnuFileStatistics = New System.Windows.Forms.MenuItem()
		Me.mnuFileProperties = New System.Windows.Forms.MenuItem()
		Me.mnuFileBar2 = New System.Windows.Forms.MenuItem()
		Me.mnuFilePageSetup = New System.Windows.Forms.MenuItem()
		Me.mnuFilePrintPreview = New System.Windows.Forms.MenuItem()
		Me.mnuFilePrint = New System.Windows.Forms.MenuItem()
		Me.mnuFileBar3 = New System.Windows.Forms.MenuItem()
		Me.mnuFileBar5 = New System.Windows.Forms.MenuItem()
		Me.mnuFileExit = New System.Windows.Forms.MenuItem()
		Me.mnuEdit = New System.Windows.Forms.MenuItem()
		Me.mnuEditUndo = New System.Windows.Forms.MenuItem()
		Me.mnuEditRedo = New System.Windows.Forms.MenuItem()
		Me.mnuEditBar0 = New System.Windows.Forms.MenuItem()
		Me.mnuEditCut = New System.Windows.Forms.MenuItem()
		Me.mnuEditCopy = New System.Windows.Forms.MenuItem()
		Me.mnuEditPaste = New System.Windows.Forms.MenuItem()
		Me.MenuItem3 = New System.Windows.Forms.MenuItem()
		Me.mnuEditSelectAll = New System.Windows.Forms.MenuItem()
		Me.MenuItem1 = New System.Windows.Forms.MenuItem()
		Me.mnuFindReplace = New System.Windows.Forms.MenuItem()
		Me.mnuView = New System.Windows.Forms.MenuItem()
		Me.mnuViewFont = New System.Windows.Forms.MenuItem()
		Me.MenuItem2 = New System.Windows.Forms.MenuItem()
		Me.mnuViewToolbar = New System.Windows.Forms.MenuItem()
		Me.mnuViewStatusBar = New System.Windows.Forms.MenuItem()
		Me.mnuViewColoringOn = New System.Windows.Forms.MenuItem()
		Me.mnuViewRectAroundLine = New System.Windows.Forms.MenuItem()
		Me.mnuViewBar0 = New System.Windows.Forms.MenuItem()
		Me.mnuViewFileEnDefaultApp = New System.Windows.Forms.MenuItem()
		Me.mnuTools = New System.Windows.Forms.MenuItem()
		Me.mnuToolsGotoLine = New System.Windows.Forms.MenuItem()
		Me.mnuToolsOptions = New System.Windows.Forms.MenuItem()
		Me.MenuItem6 = New System.Windows.Forms.MenuItem()
		Me.mnuToolsRenumber = New System.Windows.Forms.MenuItem()
		Me.MenuItem5 = New System.Windows.Forms.MenuItem()
		Me.mnuToolsSpaces = New System.Windows.Forms.MenuItem()
		Me.mnuToolsSpacesFilter = New System.Windows.Forms.MenuItem()
		Me.mnuToolsSpacesInsert = New System.Windows.Forms.MenuItem()
		Me.mnuToolsSynchro = New System.Windows.Forms.MenuItem()
		Me.mnuToolsSynchroMode = New System.Windows.Forms.MenuItem()
		Me.mnuToolsSynchroNo = New System.Windows.Forms.MenuItem()
		Me.mnuToolsSynchro2 = New System.Windows.Forms.MenuItem()
		Me.mnuToolsSynchro3 = New System.Windows.Forms.MenuItem()
		Me.mnuToolsSynchroParamFile = New System.Windows.Forms.MenuItem()
		Me.mnuToolsSynchroDefManager = New System.Windows.Forms.MenuItem()
		Me.mnuToolsContextMenuOrganize = New System.Windows.Forms.MenuItem()
		Me.mnuSynchroDefs = New System.Windows.Forms.MenuItem()
		Me.MenuItem7 = New System.Windows.Forms.MenuItem()
		Me.MenuItemRoMode = New System.Windows.Forms.MenuItem()
		Me.MenuItemSplitMode = New System.Windows.Forms.MenuItem()
		Me.mnuWindow = New System.Windows.Forms.MenuItem()
		Me.mnuWindowNewWindow = New System.Windows.Forms.MenuItem()
		Me.mnuWindowBar0 = New System.Windows.Forms.MenuItem()
		Me.mnuWindowCascade = New System.Windows.Forms.MenuItem()
		Me.mnuWindowTileHorizontal = New System.Windows.Forms.MenuItem()
		Me.mnuWindowTileVertical = New System.Windows.Forms.MenuItem()
		Me.mnuWindowArrangeIcons = New System.Windows.Forms.MenuItem()
		Me.mnuHelp = New System.Windows.Forms.MenuItem()
		Me.mnuHelpNotes = New System.Windows.Forms.MenuItem()
		Me.mnuHelpContents = New System.Windows.Forms.MenuItem()
		Me.mnuHelpBar0 = New System.Windows.Forms.MenuItem()
		Me.mnuUpdatecheck = New System.Windows.Forms.MenuItem()
		Me.mnuHelpAbout = New System.Windows.Forms.MenuItem()
		Me.FontDialog1 = New System.Windows.Forms.FontDialog()
		Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
		Me.tbToolBar = New System.Windows.Forms.ToolStrip()
		Me.tbBtnNew = New System.Windows.Forms.ToolStripButton()
		Me.tbBtnOpen = New System.Windows.Forms.ToolStripButton()
		Me.tbBtnSave = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
		Me.tbBtnPrint = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
		Me.tbBtnCut = New System.Windows.Forms.ToolStripButton()
		Me.tbBtnCopy = New System.Windows.Forms.ToolStripButton()
		Me.tbBtnPaste = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
		Me.tbBtnUndo = New System.Windows.Forms.ToolStripButton()
		Me.tbBtnRedo = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
		Me.tbBtnFindReplace = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
		Me.tbBtnNumber = New System.Windows.Forms.ToolStripButton()
		Me.tbBtnColor = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
		Me.tbBtnSplit = New System.Windows.Forms.ToolStripButton()
		Me.tbBtnSynchroNo = New System.Windows.Forms.ToolStripButton()
		Me.tbBtnSynchro2 = New System.Windows.Forms.ToolStripButton()
		Me.tbBtnSynchro3 = New System.Windows.Forms.ToolStripButton()
		Me.sbStatusBar = New System.Windows.Forms.StatusStrip()
		Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.tsslDate = New System.Windows.Forms.ToolStripStatusLabel()
		Me.tsslHeure = New System.Windows.Forms.ToolStripStatusLabel()
		Me.dlgFileDialog = New System.Windows.Forms.OpenFileDialog()
		Me.SaveFileDlg = New System.Windows.Forms.SaveFileDialog()
		Me.DateTimeTimer = New System.Windows.Forms.Timer(Me.components)
		Me.TimerUpdate = New System.Windows.Forms.Timer(Me.components)
		Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
		Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
		Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
		Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
		CType(Me.mnuFileMRU, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tbToolBar.SuspendLayout()
		Me.sbStatusBar.SuspendLayout()
		Me.SuspendLayout()
		'
		'mnuFileMRU
		'
		Me.mnuFileMRU.SetIndex(Me._mnuFileMRU_1, CType(1, Short))
		Me._mnuFileMRU_1.Index = 19
		Me._mnuFileMRU_1.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me._mnuFileMRU_1.Text = ""
		Me._mnuFileMRU_1.Visible = False
		Me.mnuFileMRU.SetIndex(Me._mnuFileMRU_2, CType(2, Short))
		Me._mnuFileMRU_2.Index = 20
		Me._mnuFileMRU_2.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me._mnuFileMRU_2.Text = ""
		Me._mnuFileMRU_2.Visible = False
		Me.mnuFileMRU.SetIndex(Me._mnuFileMRU_3, CType(3, Short))
		Me._mnuFileMRU_3.Index = 21
		Me._mnuFileMRU_3.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me._mnuFileMRU_3.Text = ""
		Me._mnuFileMRU_3.Visible = False
		'
		'MainMenu1
		'
		Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.mnuTools, Me.mnuSynchroDefs, Me.MenuItem7, Me.mnuWindow, Me.mnuHelp})
		'
		'mnuFile
		'
		Me.mnuFile.Index = 0
		Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuFileClose, Me.mnuFileCloseAll, Me.mnuFileConfirmFileSavingIfChanged, Me.mnuFileManageBak, Me.mnuFileConfirmBackDeletion, Me.mnuFileBar0, Me.mnuFileSave, Me.mnuFileSaveAs, Me.mnuFileSaveAll, Me.mnuFileBar1, Me.mnuFileStatistics, Me.mnuFileProperties, Me.mnuFileBar2, Me.mnuFilePageSetup, Me.mnuFilePrintPreview, Me.mnuFilePrint, Me.mnuFileBar3, Me._mnuFileMRU_1, Me._mnuFileMRU_2, Me._mnuFileMRU_3, Me.mnuFileBar5, Me.mnuFileExit})
		Me.mnuFile.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFile.Text = "mnuFile"
		'
		'mnuFileNew
		'
		Me.mnuFileNew.Index = 0
		Me.mnuFileNew.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFileNew.Shortcut = System.Windows.Forms.Shortcut.CtrlN
		Me.mnuFileNew.Text = "mnuFileNew"
		'
		'mnuFileOpen
		'
		Me.mnuFileOpen.Index = 1
		Me.mnuFileOpen.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFileOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
		Me.mnuFileOpen.Text = "mnuFileOpen"
		'
		'mnuFileClose
		'
		Me.mnuFileClose.Index = 2
		Me.mnuFileClose.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFileClose.Text = "mnuFileClose"
		'
		'mnuFileCloseAll
		'
		Me.mnuFileCloseAll.Index = 3
		Me.mnuFileCloseAll.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFileCloseAll.Text = "mnuFileCloseAll"
		'
		'mnuFileConfirmFileSavingIfChanged
		'
		Me.mnuFileConfirmFileSavingIfChanged.Checked = True
		Me.mnuFileConfirmFileSavingIfChanged.Index = 4
		Me.mnuFileConfirmFileSavingIfChanged.Text = "mnuFileConfirmFileSavingIfChanged"
		'
		'mnuFileManageBak
		'
		Me.mnuFileManageBak.Index = 5
		Me.mnuFileManageBak.Text = "mnuFileManageBak"
		'
		'mnuFileConfirmBackDeletion
		'
		Me.mnuFileConfirmBackDeletion.Checked = True
		Me.mnuFileConfirmBackDeletion.Index = 6
		Me.mnuFileConfirmBackDeletion.Text = "mnuFileConfirmBackDeletion"
		'
		'mnuFileBar0
		'
		Me.mnuFileBar0.Index = 7
		Me.mnuFileBar0.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFileBar0.Text = "-"
		'
		'mnuFileSave
		'
		Me.mnuFileSave.Index = 8
		Me.mnuFileSave.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFileSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
		Me.mnuFileSave.Text = "mnuFileSave"
		'
		'mnuFileSaveAs
		'
		Me.mnuFileSaveAs.Index = 9
		Me.mnuFileSaveAs.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFileSaveAs.Text = "mnuFileSaveAs"
		'
		'mnuFileSaveAll
		'
		Me.mnuFileSaveAll.Index = 10
		Me.mnuFileSaveAll.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFileSaveAll.Text = "mnuFileSaveAll"
		'
		'mnuFileBar1
		'
		Me.mnuFileBar1.Index = 11
		Me.mnuFileBar1.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFileBar1.Text = "-"
		'
		'mnuFileStatistics
		'
		Me.mnuFileStatistics.Index = 12
		Me.mnuFileStatistics.Text = "Statistics"
		'
		'mnuFileProperties
		'
		Me.mnuFileProperties.Index = 13
		Me.mnuFileProperties.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFileProperties.Text = "mnuFileProperties"
		'
		'mnuFileBar2
		'
		Me.mnuFileBar2.Index = 14
		Me.mnuFileBar2.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFileBar2.Text = "-"
		'
		'mnuFilePageSetup
		'
		Me.mnuFilePageSetup.Index = 15
		Me.mnuFilePageSetup.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFilePageSetup.Text = "mnuFilePageSetup"
		'
		'mnuFilePrintPreview
		'
		Me.mnuFilePrintPreview.Index = 16
		Me.mnuFilePrintPreview.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFilePrintPreview.Text = "mnuFilePrintPreview"
		'
		'mnuFilePrint
		'
		Me.mnuFilePrint.Index = 17
		Me.mnuFilePrint.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFilePrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP
		Me.mnuFilePrint.Text = "mnuFilePrint"
		'
		'mnuFileBar3
		'
		Me.mnuFileBar3.Index = 18
		Me.mnuFileBar3.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFileBar3.Text = "-"
		'
		'mnuFileBar5
		'
		Me.mnuFileBar5.Index = 22
		Me.mnuFileBar5.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFileBar5.Text = "-"
		Me.mnuFileBar5.Visible = False
		'
		'mnuFileExit
		'
		Me.mnuFileExit.Index = 23
		Me.mnuFileExit.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuFileExit.Text = "mnuFileExit"
		'
		'mnuEdit
		'
		Me.mnuEdit.Index = 1
		Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditUndo, Me.mnuEditRedo, Me.mnuEditBar0, Me.mnuEditCut, Me.mnuEditCopy, Me.mnuEditPaste, Me.MenuItem3, Me.mnuEditSelectAll, Me.MenuItem1, Me.mnuFindReplace})
		Me.mnuEdit.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuEdit.Text = "mnuEdit"
		'
		'mnuEditUndo
		'
		Me.mnuEditUndo.Index = 0
		Me.mnuEditUndo.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuEditUndo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
		Me.mnuEditUndo.Text = "mnuEditUndo"
		'
		'mnuEditRedo
		'
		Me.mnuEditRedo.Index = 1
		Me.mnuEditRedo.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuEditRedo.Shortcut = System.Windows.Forms.Shortcut.CtrlY
		Me.mnuEditRedo.Text = "mnuEditRedo"
		'
		'mnuEditBar0
		'
		Me.mnuEditBar0.Index = 2
		Me.mnuEditBar0.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuEditBar0.Text = "-"
		'
		'mnuEditCut
		'
		Me.mnuEditCut.Index = 3
		Me.mnuEditCut.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuEditCut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
		Me.mnuEditCut.Text = "mnuEditCut"
		'
		'mnuEditCopy
		'
		Me.mnuEditCopy.Index = 4
		Me.mnuEditCopy.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuEditCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
		Me.mnuEditCopy.Text = "mnuEditCopy"
		'
		'mnuEditPaste
		'
		Me.mnuEditPaste.Index = 5
		Me.mnuEditPaste.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuEditPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
		Me.mnuEditPaste.Text = "mnuEditPaste"
		'
		'MenuItem3
		'
		Me.MenuItem3.Index = 6
		Me.MenuItem3.Text = "-"
		'
		'mnuEditSelectAll
		'
		Me.mnuEditSelectAll.Index = 7
		Me.mnuEditSelectAll.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuEditSelectAll.Shortcut = System.Windows.Forms.Shortcut.CtrlA
		Me.mnuEditSelectAll.Text = "mnuEditSelectAll"
		'
		'MenuItem1
		'
		Me.MenuItem1.Index = 8
		Me.MenuItem1.Text = "-"
		'
		'mnuFindReplace
		'
		Me.mnuFindReplace.Index = 9
		Me.mnuFindReplace.Shortcut = System.Windows.Forms.Shortcut.CtrlF
		Me.mnuFindReplace.Text = "mnuFindReplace"
		'
		'mnuView
		'
		Me.mnuView.Index = 2
		Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuViewFont, Me.MenuItem2, Me.mnuViewToolbar, Me.mnuViewStatusBar, Me.mnuViewColoringOn, Me.mnuViewRectAroundLine, Me.mnuViewBar0, Me.mnuViewFileEnDefaultApp})
		Me.mnuView.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuView.Text = "mnuView"
		'
		'mnuViewFont
		'
		Me.mnuViewFont.Index = 0
		Me.mnuViewFont.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuViewFont.Text = "mnuViewFont"
		'
		'MenuItem2
		'
		Me.MenuItem2.Index = 1
		Me.MenuItem2.Text = "-"
		'
		'mnuViewToolbar
		'
		Me.mnuViewToolbar.Checked = True
		Me.mnuViewToolbar.Index = 2
		Me.mnuViewToolbar.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuViewToolbar.Text = "mnuViewToolbar"
		'
		'mnuViewStatusBar
		'
		Me.mnuViewStatusBar.Checked = True
		Me.mnuViewStatusBar.Index = 3
		Me.mnuViewStatusBar.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuViewStatusBar.Text = "mnuViewStatusBar"
		'
		'mnuViewColoringOn
		'
		Me.mnuViewColoringOn.Index = 4
		Me.mnuViewColoringOn.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuViewColoringOn.Text = "mnuViewColoringOn"
		'
		'mnuViewRectAroundLine
		'
		Me.mnuViewRectAroundLine.Index = 5
		Me.mnuViewRectAroundLine.Text = "mnuViewRectAroundLine"
		'
		'mnuViewBar0
		'
		Me.mnuViewBar0.Index = 6
		Me.mnuViewBar0.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuViewBar0.Text = "-"
		'
		'mnuViewFileEnDefaultApp
		'
		Me.mnuViewFileEnDefaultApp.Index = 7
		Me.mnuViewFileEnDefaultApp.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuViewFileEnDefaultApp.Text = "mnuViewFileEnDefaultApp"
		'
		'mnuTools
		'
		Me.mnuTools.Index = 3
		Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuToolsGotoLine, Me.mnuToolsOptions, Me.MenuItem6, Me.mnuToolsRenumber, Me.MenuItem5, Me.mnuToolsSpaces, Me.mnuToolsSynchro, Me.mnuToolsContextMenuOrganize})
		Me.mnuTools.Text = "mnuTools"
		'
		'mnuToolsGotoLine
		'
		Me.mnuToolsGotoLine.Index = 0
		Me.mnuToolsGotoLine.Shortcut = System.Windows.Forms.Shortcut.CtrlG
		Me.mnuToolsGotoLine.Text = "mnuToolsGotoLine"
		'
		'mnuToolsOptions
		'
		Me.mnuToolsOptions.Index = 1
		Me.mnuToolsOptions.Text = "mnuToolsOptions"
		'
		'MenuItem6
		'
		Me.MenuItem6.Index = 2
		Me.MenuItem6.Text = "-"
		'
		'mnuToolsRenumber
		'
		Me.mnuToolsRenumber.Index = 3
		Me.mnuToolsRenumber.Text = "mnuToolsRenumber"
		'
		'MenuItem5
		'
		Me.MenuItem5.Index = 4
		Me.MenuItem5.Text = "-"
		'
		'mnuToolsSpaces
		'
		Me.mnuToolsSpaces.Index = 5
		Me.mnuToolsSpaces.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuToolsSpacesFilter, Me.mnuToolsSpacesInsert})
		Me.mnuToolsSpaces.Text = "mnuToolsSpaces"
		'
		'mnuToolsSpacesFilter
		'
		Me.mnuToolsSpacesFilter.Index = 0
		Me.mnuToolsSpacesFilter.Text = "mnuToolsSpacesFilter"
		'
		'mnuToolsSpacesInsert
		'
		Me.mnuToolsSpacesInsert.Index = 1
		Me.mnuToolsSpacesInsert.Text = "mnuToolsSpacesInsert"
		'
		'mnuToolsSynchro
		'
		Me.mnuToolsSynchro.Index = 6
		Me.mnuToolsSynchro.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuToolsSynchroMode, Me.mnuToolsSynchroParamFile, Me.mnuToolsSynchroDefManager})
		Me.mnuToolsSynchro.Text = "mnuToolsSynchro"
		'
		'mnuToolsSynchroMode
		'
		Me.mnuToolsSynchroMode.Index = 0
		Me.mnuToolsSynchroMode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuToolsSynchroNo, Me.mnuToolsSynchro2, Me.mnuToolsSynchro3})
		Me.mnuToolsSynchroMode.Text = "mnuToolsSynchroMode"
		'
		'mnuToolsSynchroNo
		'
		Me.mnuToolsSynchroNo.Index = 0
		Me.mnuToolsSynchroNo.Text = "mnuToolsSynchroNo"
		'
		'mnuToolsSynchro2
		'
		Me.mnuToolsSynchro2.Index = 1
		Me.mnuToolsSynchro2.Text = "mnuToolsSynchro2"
		'
		'mnuToolsSynchro3
		'
		Me.mnuToolsSynchro3.Index = 2
		Me.mnuToolsSynchro3.Text = "mnuToolsSynchro3"
		'
		'mnuToolsSynchroParamFile
		'
		Me.mnuToolsSynchroParamFile.Index = 1
		Me.mnuToolsSynchroParamFile.Text = "mnuToolsSynchroParamFile"
		'
		'mnuToolsSynchroDefManager
		'
		Me.mnuToolsSynchroDefManager.Index = 2
		Me.mnuToolsSynchroDefManager.Text = "DEF Manager"
		'
		'mnuToolsContextMenuOrganize
		'
		Me.mnuToolsContextMenuOrganize.Index = 7
		Me.mnuToolsContextMenuOrganize.Text = "mnuToolsContextMenuOrganize"
		'
		'mnuSynchroDefs
		'
		Me.mnuSynchroDefs.Index = 4
		Me.mnuSynchroDefs.Text = "Synchro"
		Me.mnuSynchroDefs.Visible = False
		'
		'MenuItem7
		'
		Me.MenuItem7.Index = 5
		Me.MenuItem7.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemRoMode, Me.MenuItemSplitMode})
		Me.MenuItem7.Text = "Functions"
		'
		'MenuItemRoMode
		'
		Me.MenuItemRoMode.Index = 0
		Me.MenuItemRoMode.Text = "RO Mode"
		'
		'MenuItemSplitMode
		'
		Me.MenuItemSplitMode.Index = 1
		Me.MenuItemSplitMode.Text = "Select Split Ini file"
		'
		'mnuWindow
		'
		Me.mnuWindow.Index = 6
		Me.mnuWindow.MdiList = True
		Me.mnuWindow.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuWindowNewWindow, Me.mnuWindowBar0, Me.mnuWindowCascade, Me.mnuWindowTileHorizontal, Me.mnuWindowTileVertical, Me.mnuWindowArrangeIcons})
		Me.mnuWindow.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuWindow.Text = "mnuWindow"
		'
		'mnuWindowNewWindow
		'
		Me.mnuWindowNewWindow.Index = 0
		Me.mnuWindowNewWindow.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuWindowNewWindow.Text = "mnuWindowNewWindow"
		'
		'mnuWindowBar0
		'
		Me.mnuWindowBar0.Index = 1
		Me.mnuWindowBar0.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuWindowBar0.Text = "-"
		'
		'mnuWindowCascade
		'
		Me.mnuWindowCascade.Index = 2
		Me.mnuWindowCascade.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuWindowCascade.Text = "mnuWindowCascade"
		'
		'mnuWindowTileHorizontal
		'
		Me.mnuWindowTileHorizontal.Index = 3
		Me.mnuWindowTileHorizontal.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuWindowTileHorizontal.Text = "mnuWindowTileHorizontal"
		'
		'mnuWindowTileVertical
		'
		Me.mnuWindowTileVertical.Index = 4
		Me.mnuWindowTileVertical.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuWindowTileVertical.Text = "mnuWindowTileVertical"
		'
		'mnuWindowArrangeIcons
		'
		Me.mnuWindowArrangeIcons.Index = 5
		Me.mnuWindowArrangeIcons.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuWindowArrangeIcons.Text = "mnuWindowArrangeIcons"
		'
		'mnuHelp
		'
		Me.mnuHelp.Index = 7
		Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpNotes, Me.mnuHelpContents, Me.mnuHelpBar0, Me.mnuUpdatecheck, Me.mnuHelpAbout})
		Me.mnuHelp.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuHelp.Text = "mnuHelp"
		'
		'mnuHelpNotes
		'
		Me.mnuHelpNotes.Index = 0
		Me.mnuHelpNotes.Text = "mnuHelpNotes"
		'
		'mnuHelpContents
		'
		Me.mnuHelpContents.Index = 1
		Me.mnuHelpContents.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuHelpContents.Shortcut = System.Windows.Forms.Shortcut.F1
		Me.mnuHelpContents.Text = "mnuHelpContents"
		'
		'mnuHelpBar0
		'
		Me.mnuHelpBar0.Index = 2
		Me.mnuHelpBar0.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuHelpBar0.Text = "-"
		'
		'mnuUpdatecheck
		'
		Me.mnuUpdatecheck.Index = 3
		Me.mnuUpdatecheck.Text = "Update check"
		'
		'mnuHelpAbout
		'
		Me.mnuHelpAbout.Index = 4
		Me.mnuHelpAbout.MergeType = System.Windows.Forms.MenuMerge.Remove
		Me.mnuHelpAbout.Text = "mnuHelpAbout"
		'
		'tbToolBar
		'
		Me.tbToolBar.BackColor = System.Drawing.SystemColors.Control
		Me.tbToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbBtnNew, Me.tbBtnOpen, Me.tbBtnSave, Me.ToolStripSeparator1, Me.tbBtnPrint, Me.ToolStripSeparator2, Me.tbBtnCut, Me.tbBtnCopy, Me.tbBtnPaste, Me.ToolStripSeparator3, Me.tbBtnUndo, Me.tbBtnRedo, Me.ToolStripSeparator4, Me.tbBtnFindReplace, Me.ToolStripSeparator5, Me.tbBtnNumber, Me.tbBtnColor, Me.ToolStripSeparator9, Me.tbBtnSplit, Me.tbBtnSynchroNo, Me.tbBtnSynchro2, Me.tbBtnSynchro3})
		Me.tbToolBar.Location = New System.Drawing.Point(0, 0)
		Me.tbToolBar.Name = "tbToolBar"
		Me.tbToolBar.Size = New System.Drawing.Size(642, 25)
		Me.tbToolBar.TabIndex = 4
		Me.tbToolBar.Text = "ToolStrip1"
		'
		'tbBtnNew
		'
		Me.tbBtnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.tbBtnNew.Image = CType(resources.GetObject("tbBtnNew.Image"), System.Drawing.Image)
		Me.tbBtnNew.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tbBtnNew.Name = "tbBtnNew"
		Me.tbBtnNew.Size = New System.Drawing.Size(23, 22)
		Me.tbBtnNew.Text = "ToolStripButton1"
		Me.tbBtnNew.ToolTipText = "New"
		'
		'tbBtnOpen
		'
		Me.tbBtnOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.tbBtnOpen.Image = CType(resources.GetObject("tbBtnOpen.Image"), System.Drawing.Image)
		Me.tbBtnOpen.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tbBtnOpen.Name = "tbBtnOpen"
		Me.tbBtnOpen.Size = New System.Drawing.Size(23, 22)
		Me.tbBtnOpen.Text = "ToolStripButton1"
		Me.tbBtnOpen.ToolTipText = "Open"
		'
		'tbBtnSave
		'
		Me.tbBtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.tbBtnSave.Image = CType(resources.GetObject("tbBtnSave.Image"), System.Drawing.Image)
		Me.tbBtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tbBtnSave.Name = "tbBtnSave"
		Me.tbBtnSave.Size = New System.Drawing.Size(23, 22)
		Me.tbBtnSave.Text = "ToolStripButton1"
		Me.tbBtnSave.ToolTipText = "Save"
		'
		'ToolStripSeparator1
		'
		Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
		Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
		'
		'tbBtnPrint
		'
		Me.tbBtnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.tbBtnPrint.Image = CType(resources.GetObject("tbBtnPrint.Image"), System.Drawing.Image)
		Me.tbBtnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tbBtnPrint.Name = "tbBtnPrint"
		Me.tbBtnPrint.Size = New System.Drawing.Size(23, 22)
		Me.tbBtnPrint.Text = "ToolStripButton1"
		Me.tbBtnPrint.ToolTipText = "Print"
		'
		'ToolStripSeparator2
		'
		Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
		Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
		'
		'tbBtnCut
		'
		Me.tbBtnCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.tbBtnCut.Image = CType(resources.GetObject("tbBtnCut.Image"), System.Drawing.Image)
		Me.tbBtnCut.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tbBtnCut.Name = "tbBtnCut"
		Me.tbBtnCut.Size = New System.Drawing.Size(23, 22)
		Me.tbBtnCut.Text = "ToolStripButton1"
		Me.tbBtnCut.ToolTipText = "Cut"
		'
		'tbBtnCopy
		'
		Me.tbBtnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.tbBtnCopy.Image = CType(resources.GetObject("tbBtnCopy.Image"), System.Drawing.Image)
		Me.tbBtnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tbBtnCopy.Name = "tbBtnCopy"
		Me.tbBtnCopy.Size = New System.Drawing.Size(23, 22)
		Me.tbBtnCopy.Text = "ToolStripButton1"
		Me.tbBtnCopy.ToolTipText = "Copy"
		'
		'tbBtnPaste
		'
		Me.tbBtnPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.tbBtnPaste.Image = CType(resources.GetObject("tbBtnPaste.Image"), System.Drawing.Image)
		Me.tbBtnPaste.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tbBtnPaste.Name = "tbBtnPaste"
		Me.tbBtnPaste.Size = New System.Drawing.Size(23, 22)
		Me.tbBtnPaste.Text = "ToolStripButton1"
		Me.tbBtnPaste.ToolTipText = "Paste"
		'
		'ToolStripSeparator3
		'
		Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
		Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
		'
		'tbBtnUndo
		'
		Me.tbBtnUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.tbBtnUndo.Image = CType(resources.GetObject("tbBtnUndo.Image"), System.Drawing.Image)
		Me.tbBtnUndo.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tbBtnUndo.Name = "tbBtnUndo"
		Me.tbBtnUndo.Size = New System.Drawing.Size(23, 22)
		Me.tbBtnUndo.Text = "ToolStripButton1"
		Me.tbBtnUndo.ToolTipText = "Undo"
		'
		'tbBtnRedo
		'
		Me.tbBtnRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.tbBtnRedo.Image = CType(resources.GetObject("tbBtnRedo.Image"), System.Drawing.Image)
		Me.tbBtnRedo.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tbBtnRedo.Name = "tbBtnRedo"
		Me.tbBtnRedo.Size = New System.Drawing.Size(23, 22)
		Me.tbBtnRedo.Text = "ToolStripButton1"
		Me.tbBtnRedo.ToolTipText = "Redo"
		'
		'ToolStripSeparator4
		'
		Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
		Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
		'
		'tbBtnFindReplace
		'
		Me.tbBtnFindReplace.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.tbBtnFindReplace.Image = CType(resources.GetObject("tbBtnFindReplace.Image"), System.Drawing.Image)
		Me.tbBtnFindReplace.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tbBtnFindReplace.Name = "tbBtnFindReplace"
		Me.tbBtnFindReplace.Size = New System.Drawing.Size(23, 22)
		Me.tbBtnFindReplace.Text = "ToolStripButton1"
		Me.tbBtnFindReplace.ToolTipText = "FindReplace"
		'
		'ToolStripSeparator5
		'
		Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
		Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
		'
		'tbBtnNumber
		'
		Me.tbBtnNumber.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.tbBtnNumber.Image = CType(resources.GetObject("tbBtnNumber.Image"), System.Drawing.Image)
		Me.tbBtnNumber.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tbBtnNumber.Name = "tbBtnNumber"
		Me.tbBtnNumber.Size = New System.Drawing.Size(23, 22)
		Me.tbBtnNumber.Text = "ToolStripButton1"
		Me.tbBtnNumber.ToolTipText = "Renumber"
		'
		'tbBtnColor
		'
		Me.tbBtnColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.tbBtnColor.Image = CType(resources.GetObject("tbBtnColor.Image"), System.Drawing.Image)
		Me.tbBtnColor.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tbBtnColor.Name = "tbBtnColor"
		Me.tbBtnColor.Size = New System.Drawing.Size(23, 22)
		Me.tbBtnColor.Text = "ToolStripButton1"
		Me.tbBtnColor.ToolTipText = "Color"
		'
		'ToolStripSeparator9
		'
		Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
		Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
		'
		'tbBtnSplit
		'
		Me.tbBtnSplit.CheckOnClick = True
		Me.tbBtnSplit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.tbBtnSplit.Image = CType(resources.GetObject("tbBtnSplit.Image"), System.Drawing.Image)
		Me.tbBtnSplit.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tbBtnSplit.Name = "tbBtnSplit"
		Me.tbBtnSplit.Size = New System.Drawing.Size(23, 22)
		Me.tbBtnSplit.Text = "ToolStripButton1"
		Me.tbBtnSplit.ToolTipText = "Split document"
		'
		'tbBtnSynchroNo
		'
		Me.tbBtnSynchroNo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.tbBtnSynchroNo.Image = CType(resources.GetObject("tbBtnSynchroNo.Image"), System.Drawing.Image)
		Me.tbBtnSynchroNo.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tbBtnSynchroNo.Name = "tbBtnSynchroNo"
		Me.tbBtnSynchroNo.Size = New System.Drawing.Size(23, 22)
		Me.tbBtnSynchroNo.Text = "ToolStripButton1"
		Me.tbBtnSynchroNo.ToolTipText = "SynchroNo"
		'
		'tbBtnSynchro2
		'
		Me.tbBtnSynchro2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.tbBtnSynchro2.Image = CType(resources.GetObject("tbBtnSynchro2.Image"), System.Drawing.Image)
		Me.tbBtnSynchro2.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tbBtnSynchro2.Name = "tbBtnSynchro2"
		Me.tbBtnSynchro2.Size = New System.Drawing.Size(23, 22)
		Me.tbBtnSynchro2.Text = "ToolStripButton1"
		Me.tbBtnSynchro2.ToolTipText = "Synchro2"
		'
		'tbBtnSynchro3
		'
		Me.tbBtnSynchro3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.tbBtnSynchro3.Image = CType(resources.GetObject("tbBtnSynchro3.Image"), System.Drawing.Image)
		Me.tbBtnSynchro3.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.tbBtnSynchro3.Name = "tbBtnSynchro3"
		Me.tbBtnSynchro3.Size = New System.Drawing.Size(23, 22)
		Me.tbBtnSynchro3.Text = "ToolStripButton1"
		Me.tbBtnSynchro3.ToolTipText = "Synchro3"
		'
		'sbStatusBar
		'
		Me.sbStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.tsslDate, Me.tsslHeure})
		Me.sbStatusBar.Location = New System.Drawing.Point(0, 213)
		Me.sbStatusBar.Name = "sbStatusBar"
		Me.sbStatusBar.Size = New System.Drawing.Size(642, 22)
		Me.sbStatusBar.TabIndex = 5
		Me.sbStatusBar.Text = "StatusStrip1"
		'
		'ToolStripStatusLabel1
		'
		Me.ToolStripStatusLabel1.AutoSize = False
		Me.ToolStripStatusLabel1.BackColor = System.Drawing.SystemColors.Control
		Me.ToolStripStatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
		Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(339, 17)
		Me.ToolStripStatusLabel1.Spring = True
		Me.ToolStripStatusLabel1.Text = "Status"
		Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'ToolStripStatusLabel2
		'
		Me.ToolStripStatusLabel2.AutoSize = False
		Me.ToolStripStatusLabel2.BackColor = System.Drawing.SystemColors.Control
		Me.ToolStripStatusLabel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Me.ToolStripStatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
		Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(96, 17)
		Me.ToolStripStatusLabel2.Text = "Snychro DEF"
		Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'tsslDate
		'
		Me.tsslDate.AutoSize = False
		Me.tsslDate.BackColor = System.Drawing.SystemColors.Control
		Me.tsslDate.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Me.tsslDate.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Me.tsslDate.Name = "tsslDate"
		Me.tsslDate.Size = New System.Drawing.Size(96, 17)
		Me.tsslDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'tsslHeure
		'
		Me.tsslHeure.AutoSize = False
		Me.tsslHeure.BackColor = System.Drawing.SystemColors.Control
		Me.tsslHeure.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
		Me.tsslHeure.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
		Me.tsslHeure.Name = "tsslHeure"
		Me.tsslHeure.Size = New System.Drawing.Size(96, 17)
		Me.tsslHeure.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'dlgFileDialog
		'
		Me.dlgFileDialog.FileName = "OpenFileDialog1"
		'
		'DateTimeTimer
		'
		Me.DateTimeTimer.Enabled = True
		Me.DateTimeTimer.Interval = 10000
		'
		'TimerUpdate
		'
		Me.TimerUpdate.Enabled = True
		Me.TimerUpdate.Interval = 10000
		'
		'PrintDialog1
		'
		Me.PrintDialog1.AllowSomePages = True
		Me.PrintDialog1.UseEXDialog = True
		'
		'PrintDocument1
		'
		Me.PrintDocument1.DocumentName = "DncnetEdit"
		'
		'PrintPreviewDialog1
		'
		Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
		Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
		Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
		Me.PrintPreviewDialog1.Enabled = True
		Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
		Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
		Me.PrintPreviewDialog1.Visible = False
		'
		'frmMain
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.AppWorkspace
		Me.ClientSize = New System.Drawing.Size(642, 235)
		Me.Controls.Add(Me.sbStatusBar)
		Me.Controls.Add(Me.tbToolBar)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.IsMdiContainer = True
		Me.Location = New System.Drawing.Point(11, 49)
		Me.Menu = Me.MainMenu1
		Me.Name = "frmMain"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "DncnetEdit"
		CType(Me.mnuFileMRU, System.ComponentModel.ISupportInitialize).EndInit()
		Me.tbToolBar.ResumeLayout(False)
		Me.tbToolBar.PerformLayout()
		Me.sbStatusBar.ResumeLayout(False)
		Me.sbStatusBar.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

End Class
End Namespace
