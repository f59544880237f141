Partial Class POSHotKeyMenuItemsControl
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                _pageItemLayouts.Clear()
                _items.Clear()
                ClearMenuImageCache()
                _imagePathCache.Clear()
                _style = Nothing
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
