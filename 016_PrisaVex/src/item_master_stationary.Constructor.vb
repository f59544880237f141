Partial Public Class item_master_stationary
    Inherits MyFrmStyle

    ''' <summary>
    ''' Holds the item's related tables; the save reads "codelist" for supplier codes and table
    ''' index 1 for package components.
    ''' </summary>
    Public Property dst_item As New DataSet
    Dim tb_collection As New List(Of TabPage)

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Free managed parts only on explicit dispose; components stays Nothing without designer
        ' components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in both cases so the base form frees its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

End Class
