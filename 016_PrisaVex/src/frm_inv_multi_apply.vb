''' <summary>
''' The values the item group editor writes to every selected item: tax header and the sale, price,
''' stock, active and batch flags.
''' </summary>
Public Class frm_inv_multi_apply

    Private Sub frm_inv_multi_apply_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Code.LoadTaxHeaders(cmbTaxHeader)
    End Sub

End Class
