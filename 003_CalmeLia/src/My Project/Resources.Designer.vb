'------------------------------------------------------------------------------
' Strongly typed access to the pictures and strings in My Project\Resources.resx.
' Other strings are read through ResourceManager (mdlGeneral.getResourceString).
'------------------------------------------------------------------------------
Namespace My.Resources
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _New() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_New"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Access() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Access"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ArrowBullet() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArrowBullet"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Calculate() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Calculate"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Calculator24() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Calculator24"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property chart_lineV() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("chart_lineV"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Check() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Check"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Clay() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Clay"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ExitSign() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ExitSign"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property export() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("export"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Filter() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Filter"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Filter24() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Filter24"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property FilterOFF() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FilterOFF"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property gINTimport() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("gINTimport"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property graph() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("graph"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Graph_3() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Graph_3"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Gravel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Gravel"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property help() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("help"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Information() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Information"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Next2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Next2"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Open() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Open"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Previous() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Previous"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Print() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Print"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property print16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("print16"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property ProjectInfo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ProjectInfo"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property return16() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("return16"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Sand() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Sand"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Silt() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Silt"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SmartSync() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SmartSync"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property SoilDim() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SoilDim"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property zoom_in() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoom_in"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property zoom_out() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("zoom_out"), Global.System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Max_ES() As String
            Get
                Return ResourceManager.GetString("Max_ES")
            End Get
        End Property
        Friend ReadOnly Property Validation2_ES() As String
            Get
                Return ResourceManager.GetString("Validation2_ES")
            End Get
        End Property
    End Module
End Namespace
