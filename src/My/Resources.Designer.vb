Namespace My.Resources

    ''' <summary>
    ''' The images the code names. They are blank placeholders.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("NordeNia.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property play24_icon() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("play24_icon", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pause() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pause", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property volume() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("volume", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mute() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mute", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _next() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("next", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property prev() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("prev", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property last() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("last", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property add() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property edit_scene() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("edit_scene", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FontFamily() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FontFamily", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FontSize() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FontSize", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FontStyle() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FontStyle", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FontColor() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FontColor", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Opacity() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Opacity", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FontAlign() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FontAlign", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
