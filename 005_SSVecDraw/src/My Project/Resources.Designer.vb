Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The project's resources: the tools' cursor files, read as bytes.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("SSVecDraw.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Ellipse() As Byte()
            Get
                Return CType(ResourceManager.GetObject("Ellipse"), Byte())
            End Get
        End Property

        Friend ReadOnly Property Text() As Byte()
            Get
                Return CType(ResourceManager.GetObject("Text"), Byte())
            End Get
        End Property

        Friend ReadOnly Property Line() As Byte()
            Get
                Return CType(ResourceManager.GetObject("Line"), Byte())
            End Get
        End Property

        Friend ReadOnly Property pan() As Byte()
            Get
                Return CType(ResourceManager.GetObject("pan"), Byte())
            End Get
        End Property

        Friend ReadOnly Property pan_close() As Byte()
            Get
                Return CType(ResourceManager.GetObject("pan_close"), Byte())
            End Get
        End Property
    End Module
End Namespace
