' Strongly typed access to the plug-in's images in Resources.resx (blank placeholders).
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("PiesCharts.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property chart() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("chart"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property classify() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("classify"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PropertiesHS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PropertiesHS"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ShowData() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ShowData"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
