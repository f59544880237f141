' Collects payments against one POS bill on a form. On load it reads the bill's order dataset,
' clears any temporary payment rows for the bill and shows the remaining balance. Each added
' payment goes through the pos_payment stored procedure and is then re-read into dst_payment for
' the grid, after which Update_Total recomputes paid and balance from that dataset. The
' connection, bill number and payment dataset are form state shared by every handler, and the bill
' number stays fixed once first read, so all temp rows share it.
Imports System.Data.SqlClient

Public Class frm_collect_giftcard_from_pos
    ''' <summary>
    ''' Connection opened on first use and reused by Connect; it is disposed and cleared when the
    ''' form closes.
    ''' </summary>
    Dim cn_ As SqlConnection
    Public dst_payment As DataSet
    ''' <summary>
    ''' Backing field for Bill_Id; zero means not yet generated.
    ''' </summary>
    Dim bl As Integer

    Public Property Connect As SqlConnection
        Get

            ' Connect returns an open connection, creating one through GetConnection(60) on first
            ' use.
            If IsNothing(cn_) Then cn_ = GetConnection(60)
            ' A closed or broken connection is replaced before use.
            If Not cn_.State = ConnectionState.Open Then
                cn_.Dispose()
                cn_ = GetConnection(60)
            End If
            SqlConnection.ClearAllPools()
            Return (cn_)
        End Get
        Set(ByVal Value As SqlConnection)
            cn_ = Value
        End Set
    End Property

    Public Property Bill_Id() As Integer
        Get
            ' Builds the number by joining the text of pos_id, the current hour and the current
            ' second, then converting back to Integer: pos_id 3 at 14:05:07 gives "3" & "14" & "7"
            ' = 3147. Hour and second are not zero-padded, so the digit count varies. Once set,
            ' later reads return the same value.
            If bl = 0 Then bl = CStr(CInt(pos_id)) & Now.Hour & Now.Second
            Return bl
        End Get
        Set(ByVal Value As Integer)
            bl = Value
        End Set
    End Property

    ''' <summary>
    ''' With isload True the statement first deletes the bill's temp payment rows, so the form
    ''' starts with no payments; with False only the select runs and existing rows are kept.
    ''' </summary>
    Sub Load_payments(ByVal isload As Boolean)
        Dim sql As String
        Try
            If isload = True Then sql = "delete  POS_PAYMENT_TEMP where bill_no=" & Bill_Id & ";"

            ' The payment name comes from curr_master when paymodetype is C and from
            ' payment_method when it is O. card_no shows the added loyalty points when cust_points
            ' is set. customer_name is looked up only for CUSTOMER pay types.
            sql = sql & " SELECT        CASE WHEN paymodetype = 'C' THEN                               (SELECT        name" _
                 & "                                 FROM            curr_master                                WHERE        code = PAYMODE) WHEN paymodetype = 'O' THEN            " _
                 & "                  (SELECT        name                                FROM            payment_method                                WHERE        code = PAY" _
                 & "MODE) END AS payment_name, POS_PAYMENT_TEMP.PAYFCAMT AS FcAmt, POS_PAYMENT_TEMP.PAYamt AS LcAmt, POS_PAYMENT_TEMP.PAYMODE, " _
                 & "                          POS_PAYMENT_TEMP.BILL_NO, POS_PAYMENT_TEMP.PAYamt, CASE WHEN cust_points IS NOT NULL THEN ' Added Points:' + CONVERT(varchar(50), cust_points) " _
                 & "WHEN cust_points IS NULL                           THEN card_no END AS card_no, payment_method.pay_type " _
                 & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " , " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "( case when isnull(payment_method.pay_type,'')='CUSTOMER' then (select name from cust_master where code=card_no)  end) as customer_name" _
                 & ",POS_PAYMENT_TEMP.paymentgiven " _
                 & "" & ",POS_PAYMENT_TEMP.trn " _
                 & "FROM            POS_PAYMENT_TEMP LEFT OUTER JOIN " _
                 & "                         payment_method ON POS_PAYMENT_TEMP.PAYMODE = payment_method.Code " _
                 & "   where bill_no = " & Bill_Id

            Dim cmd As New SqlClient.SqlCommand(sql, Connect)
            cmd.ExecuteNonQuery()
            dst_payment = New DataSet
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = cmd
            da.Fill(dst_payment, "payment")
            DataGridView1.DataSource = dst_payment
            DataGridView1.DataMember = "payment"
            DataGridView1.Columns("LcAmt").DefaultCellStyle.Format = Currency_Format
            DataGridView1.Columns("FcAmt").DefaultCellStyle.Format = Currency_Format
            ' bill_no, PAYMODE, PAYamt and trn stay in the dataset though hidden; the remove
            ' button reads trn from the selected row.
            DataGridView1.Columns("bill_no").Visible = False
            DataGridView1.Columns("PAYMODE").Visible = False
            DataGridView1.Columns("PAYamt").Visible = False
            DataGridView1.Columns("trn").Visible = False

        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Sub Update_Total()
        txt_paid.Text = 0
        txt_paid.Text = 0
        If Not IsNothing(dst_payment) Then
            If dst_payment.Tables(0).Rows.Count > 0 Then
                ' Paid is the sum of the non-null LcAmt values in the payment table; with no rows
                ' it stays 0.
                txt_paid.Text = Currency(Convert.ToDouble(dst_payment.Tables(0).Compute("sum(LcAmt)", "LcAmt IS NOT NULL")), False)
            End If
        End If
        ' Balance is total minus paid, so a total of 100 and paid of 60 gives 40. The TextChanged
        ' handler then enables adding a payment only while this is nonzero.
        txt_balance.Text = Currency(IsNull(txt_total.Text, 0) - IsNull(txt_paid.Text, 0), False)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_add_payment.Click
        Dim f As New pop_select_gift_payment
        ' The dialog is given the current balance as the amount still required.
        f.require_amount = txt_balance.Text

        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim x As Waiters.MyItem = f.Waiters1.SelectedItems(0)
            ' The card number is passed empty; the selected item's row supplies code, rate,
            ' acc_ref and trantype to the procedure.
            Call gettran(f.txt_pay_now.Text, x.row, "")
            Call Update_Total()
        End If
    End Sub
    ''' <summary>
    ''' Records one payment through the pos_payment procedure and reloads the grid without deleting;
    ''' callers update totals afterwards.
    ''' </summary>
    Sub gettran(ByVal amt As Double, ByVal dr As DataRow, ByVal card_no As String)
        Try
            Dim q1 As String
            q1 = "pos_payment"
            Dim cmd As SqlClient.SqlCommand
            cmd = New SqlClient.SqlCommand(q1, Connect)
            cmd.CommandType = CommandType.StoredProcedure
            ' The first two parameters are VarChar(50) outputs; their values are not read after
            ' execution.
            cmd.Parameters.AddWithValue("msg", "")
            cmd.Parameters(0).SqlDbType = SqlDbType.VarChar
            cmd.Parameters(0).Direction = ParameterDirection.Output
            cmd.Parameters(0).Size = 50

            cmd.Parameters.AddWithValue("@paybal", "")
            cmd.Parameters(1).SqlDbType = SqlDbType.VarChar
            cmd.Parameters(1).Direction = ParameterDirection.Output
            cmd.Parameters(1).Size = 50
            cmd.Parameters.AddWithValue("@mode", dr("code"))
            cmd.Parameters.AddWithValue("@rate", dr("rate"))
            cmd.Parameters.AddWithValue("@amt", amt)
            cmd.Parameters.AddWithValue("@amtp", CDbl(txt_total.Text))
            cmd.Parameters.AddWithValue("@bill_no", Bill_Id)
            cmd.Parameters.AddWithValue("@card_no", card_no)
            cmd.Parameters.AddWithValue("@selected_voucher_doc_ref", "")
            ' @mode and @curr_code both take the row's code, and @rate and @curr_rate both take
            ' its rate.
            cmd.Parameters.AddWithValue("@curr_code", dr("code"))
            cmd.Parameters.AddWithValue("@curr_rate", dr("rate"))
            cmd.Parameters.AddWithValue("@acc_ref", dr("acc_ref"))
            cmd.Parameters.AddWithValue("@pos_id", pos_id)
            cmd.Parameters.AddWithValue("@payment_type", dr("trantype"))
            cmd.Parameters.AddWithValue("@cust_id", "")
            cmd.Parameters.AddWithValue("@loyality", "")
            cmd.ExecuteNonQuery()
            Call Load_payments(False)
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub btn_collect_giftcard_from_pos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' A separate connection reads the order and is disposed at the end of the Using block;
            ' Connect's connection is not involved.
            Using cn = GetConnection(60)
                If cn Is Nothing Then
                    Return
                End If
                ' Load Order Details

                dst_order = LanriDex.POSBillReader.GetPOSBillDataset(cn, Bill_Id.ToString, Branch_Code)
            End Using
            ' True clears earlier temp payments for this bill before they are shown.
            Call Load_payments(True)
            Update_Total()
        Catch ex As Exception
            MsgBox("btn_collect_giftcard_from_pos_Load: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub txt_balance_TextChanged(sender As Object, e As EventArgs) Handles txt_balance.TextChanged
        ' Adding a payment is allowed only while the balance is not zero, so a negative balance
        ' keeps it enabled.
        If IsNull(txt_balance.Text, 0) = 0 Then
            btn_add_payment.Enabled = False
        Else
            btn_add_payment.Enabled = True
        End If
    End Sub

    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        ' Only a balance of zero or less closes the form with OK, so overpayment is accepted.
        If IsNull(txt_balance.Text, 0) > 0 Then
            MsgBox("Please,choose payment type !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If IsNull(txt_balance.Text, 0) <= 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frm_collect_giftcard_from_pos_FormClosed(sender As Object, e As Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Releases the shared connection and resets the field so that Connect would build a new
        ' one.
        If Not IsNothing(cn_) Then cn_.Dispose()
        cn_ = Nothing
    End Sub

    Dim dst_order As DataSet

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        ' Removes the first selected payment by its trn value, then reloads the grid and the
        ' totals.
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim cmd As New SqlClient.SqlCommand("delete from POS_PAYMENT_TEMP where trn=@trn", Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@trn", DataGridView1.SelectedRows(0).Cells("trn").Value)
            cmd.ExecuteNonQuery()
            Call Load_payments(False)
            Update_Total()
        End If

    End Sub
End Class
