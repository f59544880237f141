Imports System.Data.SqlClient
Public Class frm_enter_voucher_no
    Public shift_date As String
    Public dst As DataSet
    ''' <summary>
    ''' Backing field for Connect; it is disposed and cleared when the form closes.
    ''' </summary>
    Dim cn_ As SqlConnection
    Public for_currency As Double
    ''' <summary>
    ''' Creates the connection through GetConnection(60) when none exists or the stored one is not
    ''' open, so callers receive an open connection instead of a closed one.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            Return cn_
        End Get
        Set(ByVal value As SqlConnection)
            cn_ = value
        End Set
    End Property
    ''' <summary>
    ''' Disposing here and setting the field to Nothing means any later Connect call builds a fresh
    ''' connection.
    ''' </summary>
    Private Sub frm_enter_voucher_no_FormClosed(sender As Object, e As Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Not IsNothing(cn_) Then
            cn_.Dispose()
            cn_ = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Returns True when POS_PAYMENT_TEMP already holds a positive PAYMENTGIVEN total for this
    ''' card_no and doc_ref, and when the check itself fails.
    ''' </summary>
    Function Check_Used_In_Same_Bill(ByVal Voucher_No As String, doc_ref As String) As Boolean
        Try
            Dim msg, sqlstr As String
            Dim paid As Decimal
            ' SUM over no matching rows yields NULL, so isnull turns that into 0, and the
            ' aggregate query returns exactly one row.
            sqlstr = "Select isnull(SUM(PAYMENTGIVEN),0) as payment  from POS_PAYMENT_TEMP where card_no = @card_no and doc_ref=@doc_ref"
            Dim search As New SqlCommand(sqlstr, Connect)
            search.Parameters.AddWithValue("@card_no", If(Voucher_No, ""))
            search.Parameters.AddWithValue("@doc_ref", If(doc_ref, ""))
            Dim reader As SqlDataReader
            reader = search.ExecuteReader()
            If reader.HasRows Then
                reader.Read()
                paid = reader.Item("payment")
                reader.Close()
            End If

            ' paid stays at its default of 0 when the reader has no row, so an unmatched voucher
            ' counts as unused in this bill.
            If paid > 0 Then
                msg = "You already used before in same bill,can not use again"
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return True
        End Try
    End Function
    Function Check_Voucher(ByVal Voucher_No As String, amt As Decimal) As Boolean
        Dim sqlstr As String
        Try
            Dim cmd As New SqlCommand(sqlstr, Connect)
            ' Selects Vouch_Master rows for the voucher number that are Open, that still have
            ' balance (a null used_amt counts as 0), and whose valid_date to expire_date window
            ' contains the shift date. Issuer_name and multi_used come from the header row with
            ' the same doc_ref. A '0' or empty @doc_ref is turned into null first.
            sqlstr = "if @doc_ref='0' set @doc_ref= null;if @doc_ref='' set @doc_ref= null;Select (select issuer_name from vouch_master_header where vouch_master_header.doc_ref=Vouch_Master.doc_ref) Issuer_name,(select multi_used from vouch_master_header where vouch_master_header.doc_ref=Vouch_Master.doc_ref) multi_used,doc_ref,amt,used,valid_date,expire_date,used_amt From Vouch_Master where (voch_no=@voch_no)  and (status='Open') and (isnull(used_amt,0)<amt) and (convert(datetime,@shift_date) between valid_date and expire_date)"
            cmd = New SqlCommand(sqlstr, Connect)
            cmd.Parameters.AddWithValue("@doc_ref", mycon.IsNull(txt_voucher_ref.Text, ""))
            cmd.Parameters.AddWithValue("@voch_no", If(Voucher_No, ""))
            cmd.Parameters.AddWithValue("@shift_date", If(shift_date, ""))
            Dim dst As New DataSet
            Dim c As New SqlDataAdapter(cmd)
            c.Fill(dst, "voucher")
            ' Button1_Click reads multi_used, used, doc_ref, expire_date, amt and used_amt from
            ' the selected grid row by column name, so the query's column names must stay in step
            ' with that handler.
            DataGridView1.DataSource = dst
            DataGridView1.DataMember = "voucher"
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Exit Function
        End Try
    End Function

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Checks run in this order: a single-use voucher already marked used, the same voucher already
    ''' paid in this bill, expiry against shift_date, then a positive amount. The amount is capped
    ''' to the remaining balance, and DialogResult OK closes the dialog.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim row As DataGridViewRow = DataGridView1.SelectedRows(0)
            If row.Cells("multi_used").Value = False Then
                If row.Cells("used").Value = "Y" Then
                    MsgBox("Can not use voucher more than one time ,its not multi used voucher!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If
            If Check_Used_In_Same_Bill(txt_voucher_ref.Text, row.Cells("doc_ref").Value) = True Then

                MsgBox("Can not use same voucher 2 times in same bill!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            ' expire_date is read as text and shift_date is a string, so both must be parseable by
            ' CDate.
            Dim expire_date As String = row.Cells("expire_date").Value

            If CDate(shift_date) > CDate(expire_date) Then
                MsgBox("Expired voucher ,Can not use!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If IsNumeric(txt_amt.Text) Then
                If mycon.isnull(txt_amt.Text, 0) <= 0 Then
                    MsgBox("Please,enter amount more than 0 value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
                ' Remaining balance is amt minus used_amt. For example, amt 100 with used_amt 30
                ' gives r = 70, so an entered 90 is replaced by 70.
                Dim r As Double = mycon.isnull(row.Cells("amt").Value, 0) - mycon.isnull(row.Cells("used_amt").Value, 0)
                If mycon.isnull(txt_amt.Text, 0) > r Then
                    txt_amt.Text = r
                End If
            Else
                MsgBox("Please,enter amount !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_amt.Focus()
                Exit Sub
            End If


            ' for_currency takes the amount after any capping above, and this is the value the
            ' caller reads after OK.
            for_currency = txt_amt.Text
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub txt_voucher_ref_TextChanged(sender As System.Object, e As System.EventArgs) Handles txt_voucher_ref.TextChanged
        ' Every edit of the voucher text re-runs the lookup, so the grid always reflects the
        ' current input.
        Check_Voucher(txt_voucher_ref.Text, mycon.isnull(txt_amt_to_pay.Text, 0))
    End Sub

    Private Sub txt_amt_TextChanged(sender As System.Object, e As System.EventArgs) Handles txt_amt.TextChanged
        ' Stripping "-" keeps the amount non-negative. Setting Text raises this event again, but
        ' the second pass finds no "-" and stops.
        If txt_amt.Text.Contains("-") Then
            txt_amt.Text = txt_amt.Text.Replace("-", "")
        End If
    End Sub
End Class
