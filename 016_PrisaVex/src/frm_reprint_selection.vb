''' <summary>
''' Lets the user find bills by customer code, bill number or book reference, lists them in a grid
''' with a tick column, and closes with OK or Cancel. The customer code and bill number boxes clear
''' each other when filled, and each edit re-runs load_cust_bill; the book reference box runs
''' load_bill instead. Both loaders fill a DataSet table named "bill", bind it, lock every column
''' except Select, and hide Total_Paid. The public last_bill field records which OK button closed
''' the form, for the caller to read after ShowDialog.
''' </summary>
Public Class frm_reprint_selection
    ''' <summary>
    ''' True after Button2, False after Button3; Cancel leaves it unchanged, so callers should check
    ''' DialogResult before reading it.
    ''' </summary>
    Public last_bill As Boolean = False
    Private Sub TXTID_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTID.DoubleClick
        Dim FRM As New Cus_List_Help
        supp_code = ""
        supp_name = ""
        FRM.BringToFront()

        ' Assigning TXTID.Text fires TXTID_TextChanged, which already clears the bill number and
        ' reloads; the call after this block reloads once more, even when the lookup is cancelled.
        If (FRM.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Me.TXTID.Text = FRM.Selected_Customer.Cells("code").Value
            TXTNAME.Text = FRM.Selected_Customer.Cells("name").Value
        End If
        load_cust_bill(Me.txt_bill_no.Text, Me.TXTID.Text)
    End Sub

    ''' <summary>
    ''' Customer code takes priority when non-empty and lists every payment row whose bill number
    ''' appears in bill_mast for that customer. Otherwise bill_no must pass IsNumeric, so "105"
    ''' queries bill_no = 105, while "" or "A1" returns without touching the grid. Total_Paid sums
    ''' CUST_TRAN_DETAILS amounts per bill and branch, giving 0 where none exist.
    ''' </summary>
    Public Sub load_cust_bill(ByVal bill_no As String, ByVal cust_code As String)
        Try
            Dim ds As New DataSet
            Dim con As SqlClient.SqlConnection = mycon.Get_Connection
            Dim sql As String
            Dim flag As Integer
            ' flag is written as a literal into convert(bit,...), so every row's Select cell
            ' starts out matching the checkbox.
            If CheckBox1.Checked Then
                flag = 1
            Else
                flag = 0
            End If
            If cust_code.Length > 0 Then
                sql = "select convert(bit," & flag & ")  as [Select] , bill_no as Bill_No,payamt as Bill_Amt, pos_bill_payment.sales_date as Bill_Date, (select isnull(sum(amt),0) from CUST_TRAN_DETAILS where CUST_TRAN_DETAILS.bill_no=pos_bill_payment.bill_no and CUST_TRAN_DETAILS.branch_code=pos_bill_payment.branch_code) as Total_Paid,(select name from cust_master where code = @cust_code) as cust_name   from pos_bill_payment where    bill_no in (select bill_no from bill_mast where cust_id=@cust_code)  "

            Else
                If IsNumeric(bill_no) Then
                    sql = "select convert(bit," & flag & ")  as [Select] , bill_no as Bill_No,payamt as Bill_Amt,pos_bill_payment.sales_date as Bill_Date, (select isnull(sum(amt),0) from CUST_TRAN_DETAILS where CUST_TRAN_DETAILS.bill_no=pos_bill_payment.bill_no and CUST_TRAN_DETAILS.branch_code=pos_bill_payment.branch_code) as Total_Paid,('') as cust_name   from pos_bill_payment where    bill_no = " & CInt(bill_no)
                Else
                    Exit Sub

                End If

            End If

            Dim cmd As New SqlClient.SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text
            ' Added on both paths; the bill-number query simply never references @cust_code.
            cmd.Parameters.AddWithValue("@cust_code", cust_code)
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = cmd
            da.Fill(ds, "bill")
            ' Fill has already copied the rows into ds, so the connection can be released before
            ' binding.
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If
            cmd.Dispose()
            da.Dispose()
            Me.DataGridView1.DataSource = ds
            ' Must match the table name passed to Fill, or the grid shows nothing.
            Me.DataGridView1.DataMember = "bill"
            ' Columns are generated from the query aliases, so "Select" and "Total_Paid" must keep
            ' those names or the lookups below throw into the Catch.
            For Each col As DataGridViewColumn In Me.DataGridView1.Columns

                col.ReadOnly = True
            Next
            Me.DataGridView1.Columns("Select").ReadOnly = False
            Me.DataGridView1.Columns("Total_Paid").Visible = False

            ' cust_name comes from the same subquery on every row, so the first row is enough;
            ' with no rows TXTNAME keeps its previous text.
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then

                    Me.TXTNAME.Text = mycon.IsNull(ds.Tables(0).Rows(0).Item("cust_name"), "")
                End If
            End If
        Catch ex As Exception
            ' Any connection or SQL failure ends here, and the grid keeps its previous binding.
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Matches bills to txt_book_ref through Transactions on both bill number and branch, so a bill
    ''' with several matching Transactions rows appears once per match. cust_name is always blank
    ''' here, so TXTNAME is cleared whenever rows are found.
    ''' </summary>
    Public Sub load_bill()
        Try
            Dim ds As New DataSet


            Dim con As SqlClient.SqlConnection = mycon.Get_Connection

            Dim sql As String
            Dim flag As Integer
            If CheckBox1.Checked Then
                flag = 1
            Else
                flag = 0
            End If
            sql = "select convert(bit," & flag & ")  as [Select] , pos_bill_payment.bill_no,pos_bill_payment.branch_code, pos_bill_payment.PAYamt AS Bill_Amt, pos_bill_payment.sales_date AS Bill_Date, (select isnull(sum(amt),0) from CUST_TRAN_DETAILS where CUST_TRAN_DETAILS.bill_no=pos_bill_payment.bill_no and CUST_TRAN_DETAILS.branch_code=pos_bill_payment.branch_code) as Total_Paid,('') as cust_name FROM         pos_bill_payment INNER JOIN                       Transactions ON pos_bill_payment.BILL_NO = Transactions.bill_no AND pos_bill_payment.branch_code = Transactions.branch_code    where Transactions.book_ref=@book_ref"

            Dim cmd As New SqlClient.SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@book_ref", txt_book_ref.Text)
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = cmd
            da.Fill(ds, "bill")
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If
            cmd.Dispose()
            da.Dispose()
            Me.DataGridView1.DataSource = ds
            Me.DataGridView1.DataMember = "bill"
            For Each col As DataGridViewColumn In Me.DataGridView1.Columns

                col.ReadOnly = True
            Next
            Me.DataGridView1.Columns("Select").ReadOnly = False
            Me.DataGridView1.Columns("Total_Paid").Visible = False

            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then

                    Me.TXTNAME.Text = mycon.IsNull(ds.Tables(0).Rows(0).Item("cust_name"), "")
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        last_bill = True

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        last_bill = False

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' When the bill number was filled, clearing it fires txt_bill_no_TextChanged, which loads by
    ''' customer code too, so the list is queried twice.
    ''' </summary>
    Private Sub TXTID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTID.TextChanged
        If TXTID.Text.Length > 0 Then
            Me.txt_bill_no.Text = ""
        End If
        load_cust_bill(Me.txt_bill_no.Text, Me.TXTID.Text)
    End Sub

    ''' <summary>
    ''' Same mutual clearing as TXTID_TextChanged; an empty customer code with a non-numeric bill
    ''' number leaves the grid as it was.
    ''' </summary>
    Private Sub txt_bill_no_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_bill_no.TextChanged
        If txt_bill_no.Text.Length > 0 Then
            Me.TXTID.Text = ""
        End If
        load_cust_bill(Me.txt_bill_no.Text, Me.TXTID.Text)
    End Sub

    ''' <summary>
    ''' Overwrites every row's tick, including ones the user changed by hand; fresh loads take their
    ''' starting state from flag.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        For Each rw As DataGridViewRow In Me.DataGridView1.Rows
            rw.Cells("Select").Value = CheckBox1.Checked
        Next
    End Sub

    ''' <summary>
    ''' Runs a new query on every keystroke; an unmatched reference binds an empty grid.
    ''' </summary>
    Private Sub txt_book_ref_TextChanged(sender As Object, e As EventArgs) Handles txt_book_ref.TextChanged
        load_bill()
    End Sub
End Class
