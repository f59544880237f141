''' <summary>
''' The options of arranging the tables of a floor plan: gaps, padding, tables a row, the most rows,
''' and an optional common width and height. The layout arranges them after OK.
''' </summary>
Public Class frmAutoArrangeOptions

    Public ReadOnly Property HGap As Integer
        Get
            Return CInt(nm_hgap.Value)
        End Get
    End Property
    Public ReadOnly Property VGap As Integer
        Get
            Return CInt(nm_vgap.Value)
        End Get
    End Property
    Public ReadOnly Property PaddingVal As Integer
        Get
            Return CInt(nm_padding.Value)
        End Get
    End Property
    Public ReadOnly Property PerRow As Integer
        Get
            Return CInt(nm_per_row.Value)
        End Get
    End Property
    Public ReadOnly Property MaxRows As Integer
        Get
            Return CInt(nm_max_rows.Value)
        End Get
    End Property
    Public ReadOnly Property ChangeWidth As Boolean
        Get
            Return chk_width.Checked
        End Get
    End Property
    Public ReadOnly Property ChangeHeight As Boolean
        Get
            Return chk_height.Checked
        End Get
    End Property
    Public ReadOnly Property TargetWidth As Integer
        Get
            Return CInt(nm_width.Value)
        End Get
    End Property
    Public ReadOnly Property TargetHeight As Integer
        Get
            Return CInt(nm_height.Value)
        End Get
    End Property

End Class
