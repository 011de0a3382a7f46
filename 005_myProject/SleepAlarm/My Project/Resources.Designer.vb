Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The images that Form1.Designer.vb shows on its buttons and status strip (blank placeholders,
    ''' from Resources.resx).
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property link() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("link"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property action_refresh1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("action_refresh1"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TOOLBAR() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TOOLBAR"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MENUBAR() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MENUBAR"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icon_accept() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icon_accept"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bell_go() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bell_go"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property camera_link() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("camera_link"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
