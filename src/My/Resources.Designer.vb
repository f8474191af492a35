Namespace My.Resources

    ''' <summary>
    ''' The images of the forms, from Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("TRModInstaller.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property TRLPlogo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TRLPlogo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tr00() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tr00", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property install() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("install", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property setup() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("setup", resourceCulture), System.Drawing.Bitmap)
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

        Friend ReadOnly Property www() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("www", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tomb2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tomb2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tomb3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tomb3", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tomb4() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tomb4", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tomb5() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tomb5", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Logo3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Logo3", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property back_stats1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("back_stats1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
