''' <summary>
''' Lets the user pick an item and then one of its batches through two dialogs in turn, and reports
''' OK to its caller when saving succeeds. The batch dialog opens only if the item search returns
''' OK, and it is seeded with the chosen row's name, code and barcode. The batch fields and item
''' code and name are filled only after both dialogs return OK.
''' </summary>
Public Class frm_add_new_service_maintainance
    Inherits MyFrmStyle

    Dim Items_Transactions As SqlClient.SqlTransaction


    Public Function Save() As DialogResult

    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' Setting the form's DialogResult closes a modally shown form with OK; any other Save
        ' result keeps the form open.
        If Save() = Windows.Forms.DialogResult.OK Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If


    End Sub
    Public Function Get_Customer_Info(codee As String, refill As Boolean) As Boolean

    End Function


    Private Sub txt_cust_code_DoubleClick(sender As Object, e As EventArgs)

    End Sub


    Private Sub btn_find_Click_1(sender As Object, e As EventArgs) Handles btn_find.Click
        Try

                Using F As New Items_HelpBarcode(True, Nothing, False)
                F.Default_Price_List_code = Default_Price_List_code
                F.BringToFront()
                F.TXTFIND.Focus()
                If F.ShowDialog = DialogResult.OK Then
                    ' Clearing these first means cancelling the batch dialog leaves code and name
                    ' empty rather than showing the earlier item.
                    txt_item_code.Text = ""
                    txt_item_name.Text = ""
                    Using F2 As New pop_find_item_batches
                    F2.TextBox1.Text = F.DataGridView1.CurrentRow.Cells("name").Value
                    F2.item_code = F.DataGridView1.CurrentRow.Cells("code").Value
                    F2.barcode = F.DataGridView1.CurrentRow.Cells("bar_code").Value
                    If F2.ShowDialog = DialogResult.OK Then
                        batch_no.Text = IsNull(F2.DataGridView1.CurrentRow.Cells("batch_ref").Value, "")
                        item_manfactory.Text = IsNull(F2.DataGridView1.CurrentRow.Cells("manufacture").Value, "")
                        item_country.Text = IsNull(F2.DataGridView1.CurrentRow.Cells("country").Value, "")
                        item_descr.Text = IsNull(F2.DataGridView1.CurrentRow.Cells("item_description").Value, "")
                        txt_item_code.Text = F.DataGridView1.CurrentRow.Cells("code").Value
                        txt_item_name.Text = F.DataGridView1.CurrentRow.Cells("name").Value
                    End If
                    End Using
                End If
                End Using
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
