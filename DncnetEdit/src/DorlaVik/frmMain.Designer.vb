Namespace DorlaVik
Partial Class frmMain
    Inherits System.Windows.Forms.Form
    Implements System.Windows.Forms.IMessageFilter

    Public WithEvents mnuFileOpen As System.Windows.Forms.MenuItem
    Public WithEvents mnuFileClose As System.Windows.Forms.MenuItem
    Public WithEvents mnuFileCloseAll As System.Windows.Forms.MenuItem
    Public WithEvents mnuFileBar0 As System.Windows.Forms.MenuItem
    Public WithEvents mnuFileSave As System.Windows.Forms.MenuItem
    Public WithEvents mnuFileSaveAs As System.Windows.Forms.MenuItem
    Public WithEvents mnuFileSaveAll As System.Windows.Forms.MenuItem
    Public WithEvents mnuFileBar1 As System.Windows.Forms.MenuItem
    Public WithEvents mnuFileProperties As System.Windows.Forms.MenuItem
    Public WithEvents mnuFileBar2 As System.Windows.Forms.MenuItem
    Public WithEvents mnuFilePageSetup As System.Windows.Forms.MenuItem
    Public WithEvents mnuFilePrintPreview As System.Windows.Forms.MenuItem
    Public WithEvents mnuFilePrint As System.Windows.Forms.MenuItem
    Public WithEvents mnuFileBar3 As System.Windows.Forms.MenuItem
    Public WithEvents _mnuFileMRU_1 As System.Windows.Forms.MenuItem
    Public WithEvents _mnuFileMRU_2 As System.Windows.Forms.MenuItem
    Public WithEvents _mnuFileMRU_3 As System.Windows.Forms.MenuItem
    Public WithEvents mnuFileBar5 As System.Windows.Forms.MenuItem
    Public WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Public WithEvents mnuFile As System.Windows.Forms.MenuItem
    Public WithEvents mnuEditUndo As System.Windows.Forms.MenuItem
    Public WithEvents mnuEditBar0 As System.Windows.Forms.MenuItem
    Public WithEvents mnuEditCut As System.Windows.Forms.MenuItem
    Public WithEvents mnuEditCopy As System.Windows.Forms.MenuItem
    Public WithEvents mnuEditPaste As System.Windows.Forms.MenuItem
    Public WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Public WithEvents mnuViewToolbar As System.Windows.Forms.MenuItem
    Public WithEvents mnuViewStatusBar As System.Windows.Forms.MenuItem
    Public WithEvents mnuViewBar0 As System.Windows.Forms.MenuItem
    Public WithEvents mnuViewFileEnDefaultApp As System.Windows.Forms.MenuItem
    Public WithEvents mnuView As System.Windows.Forms.MenuItem
    Public WithEvents mnuWindowNewWindow As System.Windows.Forms.MenuItem
    Public WithEvents mnuWindowBar0 As System.Windows.Forms.MenuItem
    Public WithEvents mnuWindowCascade As System.Windows.Forms.MenuItem
    Public WithEvents mnuWindowTileHorizontal As System.Windows.Forms.MenuItem
    Public WithEvents mnuWindowTileVertical As System.Windows.Forms.MenuItem
    Public WithEvents mnuWindowArrangeIcons As System.Windows.Forms.MenuItem
    Public WithEvents mnuWindow As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelpContents As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelpBar0 As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuToolsOptions As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
End Class
End Namespace
