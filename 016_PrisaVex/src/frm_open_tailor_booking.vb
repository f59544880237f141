''' <summary>
''' Lists booking sales lines for the current branch whose customer mobile, booking reference or
''' bill number contains the text typed into TextBox1, and shows them in DataGridView1. Each edit of
''' TextBox1 runs the query again and rebinds the grid. OK closes the form with DialogResult.OK only
''' when the grid has a current row, and Cancel closes it with DialogResult.Cancel.
''' </summary>
Public Class frm_open_tailor_booking
    Public Sub FindBooking()
        Try
            Dim sql As String
            ' The join keeps only items whose Stock_type is 'Booking'. The parenthesis opened at
            ' the end stays open until the three search terms are added, so their ORs stay inside
            ' the AND with the branch and booking filters.
            sql = "SELECT    Bill_Mast.branch_code,Bill_Mast.bill_no,Transactions.tranid, Bill_Mast.sales_date,cust_master.NAME, Transactions.book_ref, cust_master.CODE,Transactions.barcode, Transactions.sales_man_name, Transactions.item_code, Transactions.sales_rep,Transactions.rep_perc," & vbCrLf & _
                  "                      Transactions.Net_Price, cust_master.MOBILE, SC_MAST.NAME AS item_name" & vbCrLf & _
                  "FROM         Bill_Mast INNER JOIN" & vbCrLf & _
                  "                      Transactions ON Bill_Mast.bill_no = Transactions.bill_no AND Bill_Mast.branch_code = Transactions.branch_code INNER JOIN" & vbCrLf & _
                  "                      cust_master ON Bill_Mast.Cust_Id = cust_master.CODE INNER JOIN" & vbCrLf & _
                  "                      SC_MAST ON Transactions.item_code = SC_MAST.code where SC_MAST.Stock_type = 'Booking' and Bill_Mast.branch_code= @branch and ( "

            ' Wrapping @find in '%' makes a contains match, so "123" matches mobile "0501234567".
            ' An empty TextBox1 gives '%%', which lists every booking row of the branch.
            sql = sql & "   (cust_master.MOBILE like '%' + @find + '%') "
            sql = sql & "   or (Transactions.book_ref like '%' + @find + '%') "
            sql = sql & "   or (Transactions.bill_no like '%' + @find + '%') "
            sql = sql & ") "
            Dim cmd As New SqlClient.SqlCommand(sql, GetConnection(60))
            cmd.Parameters.AddWithValue("@find", TextBox1.Text)
            cmd.Parameters.AddWithValue("@branch", Branch_Code)
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ds, "find")
            DataGridView1.DataSource = ds
            DataGridView1.DataMember = "find"
            ' These names must match the SELECT columns. A missing one makes Columns return
            ' Nothing, which raises an error that the Catch shows.
            DataGridView1.Columns("item_code").Visible = False
            DataGridView1.Columns("sales_rep").Visible = False
            DataGridView1.Columns("barcode").Visible = False
            DataGridView1.Columns("tranid").Visible = False
            DataGridView1.Columns("bill_no").Visible = False
            DataGridView1.Columns("branch_code").Visible = False
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        ' Runs on every keystroke, so each typed character issues a new query.
        FindBooking()
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Exit Sub
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        ' CurrentRow is Nothing when the search returned no rows, and then the form stays open.
        If IsNothing(DataGridView1.CurrentRow) Then
            Exit Sub
        End If

        DialogResult = Windows.Forms.DialogResult.OK
        Exit Sub
    End Sub
End Class
