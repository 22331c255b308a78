Namespace My.Resources
    ''' <summary>The plug-in's images, from My Project/Resources.resx.</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("FendeLia.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Callatia_WebData() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Callatia_WebData"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
