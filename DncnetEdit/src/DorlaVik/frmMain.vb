' Declares the main form's event-capable fields for toolbar buttons, menu items, a status-bar
' label, two timers and the printing components. Because the class is partial, every part of the
' form can use these fields. Importing the RegistryKey type lets its shared members be called
' without qualification.
Imports Microsoft.Win32.RegistryKey
Namespace DorlaVik
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
    Implements System.Windows.Forms.IMessageFilter
    ''' <summary>
    ''' With WithEvents, methods can attach through Handles clauses, and assigning a new instance to
    ''' a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbBtnNumber As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbBtnColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbBtnSynchroNo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbBtnSynchro2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbBtnSynchro3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsslDate As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread, so their handlers can touch these controls
    ''' directly.
    ''' </summary>
    Friend WithEvents DateTimeTimer As System.Windows.Forms.Timer
    Friend WithEvents tbBtnSplit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemRoMode As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemSplitMode As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUpdatecheck As System.Windows.Forms.MenuItem
    Friend WithEvents TimerUpdate As System.Windows.Forms.Timer
    ''' <summary>
    ''' The print, preview and page-setup dialogs each act on a PrintDocument set through their
    ''' Document property.
    ''' </summary>
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents mnuFileStatistics As System.Windows.Forms.MenuItem
End Class
End Namespace
