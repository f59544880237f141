' Carries pixel width and height, a per-row byte stride and the raw data bytes, as a plain data
' holder.
Namespace Models
Public Class MonochromeRaster
    Public Property Width As Integer
    Public Property Height As Integer
    Public Property BytesPerRow As Integer
    Public Property Data As Byte()
End Class
End Namespace
