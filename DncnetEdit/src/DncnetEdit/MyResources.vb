Namespace My.Resources
    ''' <summary>
    ''' The images of DncnetEdit.Resources.resx (toolbar split/join icons).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources
        ''' <summary>
        ''' Cached manager, created on the first read of ResourceManager and reused for every later
        ''' lookup.
        ''' </summary>
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    ' The base name must match the embedded resource name in the assembly that
                    ' holds this module, or lookups fail.
                    resourceMan = New Global.System.Resources.ResourceManager("DncnetEdit.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Join() As System.Drawing.Bitmap
            Get
                ' The object stored under "Join" is cast to a Bitmap, so a missing key gives
                ' Nothing.
                Return CType(ResourceManager.GetObject("Join"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Split() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Split"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
