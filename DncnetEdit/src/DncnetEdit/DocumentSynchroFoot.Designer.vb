Option Strict Off
Option Explicit On
Namespace DncnetEdit
Partial Public Class DocumentSynchroFoot
	Inherits System.Windows.Forms.UserControl
	
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	
	Private components As System.ComponentModel.IContainer
	
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.Name = "DocumentSynchroFoot"
	End Sub
	
End Class
End Namespace
