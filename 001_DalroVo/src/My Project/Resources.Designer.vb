Option Strict On
Option Explicit On

Namespace My.Resources

    '<summary>The project's images (My.Resources), read from My Project/Resources.resx.</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("DalroVo.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property Access() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Access", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Excel_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Excel_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GAEA_Import() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GAEA_Import", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gINTimport() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("gINTimport", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property help() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("help", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Import16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Import16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property open16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("open16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property print16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("print16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Refresh24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Refresh24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property return16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("return16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("save16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveAsImage16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SaveAsImage16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveAsText24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SaveAsText24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
