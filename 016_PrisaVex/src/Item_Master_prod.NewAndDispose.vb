Partial Public Class Item_Master_prod
    Inherits MyFrmStyle

    'Required by the Windows Form Designer

    Public Property dst_item As New Data.DataSet
    Private tb_collection As List(Of TabPage) = New List(Of TabPage)()
    Private _updatingMaxDisc As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Release components only on explicit Dispose, not from the finalizer; it stays Nothing
        ' when the designer adds none.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Always runs so the base form releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
