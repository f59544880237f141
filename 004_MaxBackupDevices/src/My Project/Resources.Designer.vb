Namespace My.Resources
    ' The images the forms show, from My Project\Resources.resx.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Max_Backup_Devices.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property llogo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("llogo"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sqlserverLOGO() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sqlserverLOGO"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
