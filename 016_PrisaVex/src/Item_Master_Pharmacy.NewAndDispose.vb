Partial Public Class Item_Master_Pharmacy
    Inherits PrisaVex.MyFrmStyle

    Private dst_item As New Data.DataSet
    Dim tb_collection As New List(Of TabPage)

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is Nothing when the designer adds none; finalizer calls pass disposing False.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base cleanup runs on every call, with or without disposing.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

End Class
