''' <summary>
''' Lists the transaction lines whose sub_tranid matches a given tranid, together with each bill's
''' sales date, and lets the user reassign the sales rep of one line. Find_Bill must run first to
''' fill dst_bill and bind the grid. The button handler then takes the selected row, asks a
''' Selectwaiter dialog for one waiter, and writes that rep's id, percentage, name and computed
''' commission to the Transactions row. It copies the same values into the grid cells so the view
''' matches without reloading.
''' </summary>
Public Class frm_update_package_items_sals_man
    ''' <summary>
    ''' Replaced by a fresh DataSet on every Find_Bill call; the grid binds to its "bill" table.
    ''' </summary>
    Public dst_bill As New DataSet
    Public Sub Find_Bill(ByVal tranid As Integer)
        Dim cn As SqlClient.SqlConnection = GetConnection(EnumConnectionTypes.Sales)
        dst_bill = New DataSet
        Try


            Dim sql As String = "SELECT     Transactions.bill_no, Transactions.Unit_Name, Transactions.Net_Price, Transactions.sales_rep, Transactions.rep_perc, Transactions.sales_man_name, " & _
                                "                       Transactions.comision_amt, Transactions.Qty, Transactions.factor, Transactions.Unit, Transactions.Unit_Price, Transactions.amt_disc, Transactions.vat_amt, " & _
                                "                       Transactions.serial, Transactions.tranid, Transactions.Barcode, Transactions.item_code, Bill_Mast.sales_date  " & _
                                "FROM         Transactions INNER JOIN " & _
                                "                      Bill_Mast ON Transactions.bill_no = Bill_Mast.Bill_no " & _
                                "                         "

            ' isnull turns a null sub_tranid into 0, so a tranid of 0 also matches lines that have
            ' no sub_tranid.
            sql &= "   where   isnull(Transactions.sub_tranid,0) = @tranid"
            Dim cmd As New SqlClient.SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@tranid", tranid)
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dst_bill, "bill")
            DataGridView1.DataSource = dst_bill
            DataGridView1.DataMember = "bill"


            ' Only hidden, not removed: btn_tran_rep_Click reads this cell to pick the row it
            ' updates.
            DataGridView1.Columns("tranid").Visible = False

            SqlClient.SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose()
            cmd.Dispose()


        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            conn.Close()
        End Try
        conn.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()

    End Sub

    Private Sub btn_tran_rep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_tran_rep.Click
        Dim row As DataGridViewRow
        ' With no selected row there is nothing to reassign.
        If DataGridView1.SelectedRows.Count <= 0 Then
            Exit Sub
        End If
        row = DataGridView1.SelectedRows(0)
        Dim f As New Selectwaiter
        f.Waiters1.SelectionMode = SelectionMode.One
        If f.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        row = DataGridView1.SelectedRows(0)
        Dim cn As SqlClient.SqlConnection = GetConnection(EnumConnectionTypes.Sales)
        ' The commission is a percentage of the net price: commision 5 and net_price 200 give 5 /
        ' 100 * 200 = 10. A null net price counts as 0, so the amount is 0.
        Dim comision_amt As Double = CType(f.Waiters1.SelectedItem, Waiters.MyItem).commision / 100 * mycon.IsNull(row.Cells("net_price").Value, 0)
        ' Filtering on tranid limits the update to the one line shown in the selected row.
        Dim strsql As String = "update Transactions set sales_rep=@sales_rep,rep_perc=@rep_perc,sales_man_name=@sales_man_name,comision_amt=@comision_amt where tranid=@tranid;"
        Dim cmd As New SqlClient.SqlCommand(strsql, cn)
        cmd.Parameters.AddWithValue("@tranid", row.Cells("tranid").Value)
        cmd.Parameters.AddWithValue("@sales_rep", CType(f.Waiters1.SelectedItem, Waiters.MyItem).Id)
        cmd.Parameters.AddWithValue("@rep_perc", CType(f.Waiters1.SelectedItem, Waiters.MyItem).commision)
        cmd.Parameters.AddWithValue("@sales_man_name", CType(f.Waiters1.SelectedItem, Waiters.MyItem).name)
        cmd.Parameters.AddWithValue("@comision_amt", comision_amt)


        cmd.ExecuteNonQuery()
        cn.Dispose()
        ' The cells are set after the database write, so the grid shows the saved values.
        row.Cells("sales_rep").Value = CType(f.Waiters1.SelectedItem, Waiters.MyItem).Id
        row.Cells("rep_perc").Value = CType(f.Waiters1.SelectedItem, Waiters.MyItem).commision
        row.Cells("sales_man_name").Value = CType(f.Waiters1.SelectedItem, Waiters.MyItem).name
        row.Cells("comision_amt").Value = comision_amt
    End Sub
End Class
