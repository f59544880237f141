Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The part's images (blank placeholders) from Resources.resx.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ObmeVik.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property logo__2_() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("logo (2)"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property scannow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("scannow"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
