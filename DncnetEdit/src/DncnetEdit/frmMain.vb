' Declares the main MDI editor form's designer controls (menus, toolbar buttons, timers, print
' dialogs), its option and print state, and its constructor. The constructor keeps the
' command-line arguments, builds the controls, then registers the form as an application message
' filter and calls DragAcceptFiles so that files dropped on the window arrive as WM_DROPFILES
' messages. It also turns on WinForms drag and drop on the MDI client area, for systems where no
' shell posts that message. The shell32 and user32 declarations at the end supply the native calls
' this drop support uses.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.FileIO
Imports VB = Microsoft.VisualBasic

Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.IO

Imports System.Text
Imports System.Threading
Imports System.ComponentModel

Namespace DncnetEdit
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

#Region "Windows Form Designer generated code "
    Public findReplaceForm As frmSearch
    Public ToolTip1 As ToolTip

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call; on the finalizer path managed
        ' objects must not be touched, so the component container is skipped then.
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
            If Not findReplaceForm Is Nothing Then
                ' The search form is only dereferenced here, not disposed.
                findReplaceForm = Nothing
            End If
        End If
        ' Runs on both paths so the base form always releases its window handle.
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' VB6 compatibility control array, which lets several menu items raise events through one
    ''' handler that receives the item's index.
    ''' </summary>
    Public WithEvents mnuFileMRU As Microsoft.VisualBasic.Compatibility.VB6.MenuItemArray
    Public WithEvents mnuFileNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileClose As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileCloseAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileBar0 As MenuItem
    Friend WithEvents mnuFileSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSaveAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileBar1 As MenuItem
    Friend WithEvents mnuFileProperties As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileBar2 As MenuItem
    Friend WithEvents mnuFilePageSetup As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilePrintPreview As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilePrint As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileBar3 As MenuItem
    Friend WithEvents _mnuFileMRU_1 As System.Windows.Forms.MenuItem
    Friend WithEvents _mnuFileMRU_2 As System.Windows.Forms.MenuItem
    Friend WithEvents _mnuFileMRU_3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileBar5 As MenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditUndo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditBar0 As MenuItem
    Friend WithEvents mnuEditCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditPaste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewBar0 As MenuItem
    Friend WithEvents mnuViewFileEnDefaultApp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowNewWindow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowBar0 As MenuItem
    Friend WithEvents mnuWindowCascade As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowTileHorizontal As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowTileVertical As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowArrangeIcons As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpContents As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpBar0 As MenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Public MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuToolsOptions As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbBtnNumber As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbBtnColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbBtnSynchroNo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbBtnSynchro2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbBtnSynchro3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsslDate As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DateTimeTimer As System.Windows.Forms.Timer
    Friend WithEvents tbBtnSplit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemRoMode As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemSplitMode As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUpdatecheck As System.Windows.Forms.MenuItem
    Friend WithEvents TimerUpdate As System.Windows.Forms.Timer
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents mnuFileStatistics As System.Windows.Forms.MenuItem
#End Region

    ''' <summary>
    ''' Win32 edit-control message that asks the control to undo its last change; the S suffix makes
    ''' the literal a Short.
    ''' </summary>
    Private Const EM_UNDO As Short = &HC7S
    Public Const SPLITINI As String = "splitini"

    Public lDocumentCount As Integer
    Public doShowTextCursorPosInformations As Boolean

    Public options As frmOptions

    Public doColorBigFiles As Integer

    Dim coloringOn As Boolean
    Dim rectAroundLine As Boolean
    Dim confirmBackFileDeletionOnQuit As Boolean
    Dim confirmFileSavingIfChanged As Boolean

    ''' <summary>
    ''' Holds the command-line arguments given to the constructor so they can be read after the form
    ''' is built.
    ''' </summary>
    Dim Args() As String

    Private SplitBtnEnable As Boolean

#Region "context menu"

    Private mainContextMenu As ContextMenuFrmMain
    Private mainContextMenuItems() As MenuItem

#End Region

    Private printFont As Font
    ''' <summary>
    ''' Kept as fields rather than locals so their values persist from one call to the next.
    ''' </summary>
    Private printLineCount As Long
    Private printPageCount As Long
    Private printBufferArr() As String

    ''' <summary>
    ''' Args is stored before InitializeComponent, and the drop setup follows it, because both the
    ''' message filter and DragAcceptFiles need the form's window, and the MDI client only exists
    ''' once the designer code has run.
    ''' </summary>
    Public Sub New(ByVal CmdArgs() As String)
        MyBase.New()

        Me.Args = CmdArgs

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'This code is generated to permit receiving the windows message WM_DROPFILES, usable for instance to open a file when it is dropped over the application
        Application.AddMessageFilter(Me)
        ' Reading Me.Handle creates the window handle if it does not exist yet; True marks the
        ' window as a drop target, and the return value is ignored.
        DragAcceptFiles(Me.Handle, True)
        ' Under X11 no shell posts WM_DROPFILES: the MDI area takes WinForms' drag and drop too.
        For Each c As Control In Me.Controls
            ' The MDI client has no designer field, so it is found by type among the form's
            ' controls; with no MDI client the loop adds no handlers.
            If TypeOf c Is MdiClient Then
                c.AllowDrop = True
                AddHandler c.DragEnter, AddressOf MdiClient_DragEnter
                AddHandler c.DragDrop, AddressOf MdiClient_DragDrop
            End If
        Next
    End Sub


    ''' <summary>
    ''' Bound to the ANSI entry point, so HelpFile is marshalled as an ANSI string.
    ''' </summary>
    Private Declare Function OSWinHelp Lib "user32" Alias "WinHelpA" _
        (ByVal hwnd As Integer, ByVal HelpFile As String,
        ByVal wCommand As Short, ByRef dwData As Long) As Short

    '####################### DRAG AND DROP SUPPORT FOR FRMMAIN (form explorer)
    Public Const WM_DROPFILES As Integer = &H233

    ''' <summary>
    ''' After this call the shell posts WM_DROPFILES to hwnd when files are dropped on it.
    ''' </summary>
    Private Declare Function DragAcceptFiles Lib "shell32.dll" Alias "DragAcceptFiles" (ByVal hwnd As IntPtr, ByVal accept As Boolean) As Long

    ''' <summary>
    ''' Called with ifile set to all bits one it returns the number of dropped files; otherwise it
    ''' copies the name at that index into fname, up to fnsize characters, and returns its length.
    ''' </summary>
    Private Declare Function DragQueryFile Lib "shell32.dll" Alias "DragQueryFile" (ByVal hdrop As IntPtr, ByVal ifile As Integer, ByVal fname As System.Text.StringBuilder, ByVal fnsize As Integer) As Integer

    ''' <summary>
    ''' Frees the memory the shell allocated for the drop handle, so it must come after the last
    ''' DragQueryFile on that handle.
    ''' </summary>
    Private Declare Sub DragFinish Lib "Shell32.dll" Alias "DragFinish" (ByVal hdrop As IntPtr)
    '####################### DRAG AND DROP SUPPORT FOR FRMMAIN (form explorer)


End Class
End Namespace
