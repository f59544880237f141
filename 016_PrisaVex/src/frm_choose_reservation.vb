' Dialog where the user starts a new reservation or picks an open one, reporting the choice
' through DialogResult and three public fields. Cancel returns Cancel, a new reservation returns
' Ignore, and picking an open one returns OK with the row's values copied out.
Imports PrisaVex.Code
Imports System.Data.SqlClient

Public Class frm_choose_reservation

    Public Selected_doc_ref As String
    Public Selected_customer_code As String
    Public Bill_No As Integer
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim frm = New frm_reservation
        frm.BringToFront()
        frm.ShowDialog()
        frm.Dispose()
        Me.DialogResult = DialogResult.Ignore

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim frm = New frm_open_reservation
        If frm.ShowDialog() = DialogResult.OK Then
            ' Reads the first selected row, so frm_open_reservation must return OK only with a row
            ' selected.
            Bill_No = frm.DataGridView1.SelectedRows(0).Cells("bill_no").Value
            Selected_doc_ref = frm.DataGridView1.SelectedRows(0).Cells("doc_ref").Value
            Selected_customer_code = frm.DataGridView1.SelectedRows(0).Cells("cust_code").Value
            Me.DialogResult = DialogResult.OK
        End If
        frm.Dispose()
    End Sub
End Class
