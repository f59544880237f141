''' <summary>
''' On load, sums column 11 of every po_po_detail row in dset and shows the total with three
''' decimals in TextBox10.
''' </summary>
Public Class po_Show_Items

    Dim dset As New DataSet
    Private Sub po_Show_Items_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        refreshtot()

    End Sub


    Public Sub refreshtot()
        If dset.Tables("po_po_detail").Rows.Count > 0 Then
            Dim tot As Double
            Dim i As Integer
            For i = 0 To dset.Tables("po_po_detail").Rows.Count - 1
                tot += Me.dset.Tables("po_po_detail").Rows(i).Item(11)
            Next
            Me.TextBox10.Text = Format(tot, "0.000")
        End If


    End Sub

End Class
