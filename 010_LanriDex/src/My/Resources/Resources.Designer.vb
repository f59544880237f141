Namespace My.Resources

    '''<summary>The part's own resources (My.Resources.Resources), read from Resources.resx.</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("LanriDex.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property loading_gif() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("loading_gif"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
