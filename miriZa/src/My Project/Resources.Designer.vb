Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The program's bitmaps, read from Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("miriZa.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property online() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("online", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property offline() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("offline", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property add_cond() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add_cond", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property remove_cond() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("remove_cond", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property futures() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("futures", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property options() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("options", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property index() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("index", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property stocks() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("stocks", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_up() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("arrow_up", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_down() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("arrow_down", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property add() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property remove() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("remove", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
