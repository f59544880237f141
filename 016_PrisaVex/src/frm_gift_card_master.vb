' Edits one gift card at a time, keyed by the text in txt_card_ref. Clear_Card resets the screen
' to a blank new card, and Load_Card fills it from the database and sets card_exists. Set_Mode
' uses that flag to choose between issuing with btn_save and recharging with btn_recharge. Both
' paths check the amounts and pass the net price to Collect_Payment. Only when it returns a
' non-zero number do they call Save_Tran, which writes the master, trans and item rows and hands
' the payment to BillMasterService.GeneratePay inside a single SQL transaction. shift_id and
' shift_date are read only at save time.
Imports System.Data.SqlClient

''' <summary>
''' Gift card sale at the POS: issues a new card (pos_gift_card_master, its items when the card is
''' for specific items, and a "Generate Gift Card" row in pos_gift_card_trans) or recharges a
''' known one ("Recharge Gift Card"). The price to pay (issue amount less discount) is collected in
''' frm_collect_giftcard_from_pos and its payments are booked to the shift by generatepay, under
''' the same bill number that the card's trans row keeps.
''' </summary>
Public Class frm_gift_card_master
    ''' <summary>
    ''' Passed to GeneratePay as the shift the payment is booked to; it stays 0 unless the caller
    ''' sets it.
    ''' </summary>
    Public shift_id As Integer
    ''' <summary>
    ''' Kept as text and parsed by Work_Date; an empty or unparsable value makes the screen use
    ''' today's date.
    ''' </summary>
    Public shift_date As String
    ''' <summary>
    ''' Its columns are the ones Load_Card's second query returns (item_code, barcode, name,
    ''' price_list, qty), so a blank table and a loaded one bind to the grid the same way and
    ''' Save_Tran reads the same column names from either.
    ''' </summary>
    Dim dst_items As DataTable
    ''' <summary>
    ''' True only after Load_Card has found the reference. It decides between UPDATE and INSERT in
    ''' Save_Tran, and which buttons Set_Mode enables.
    ''' </summary>
    Dim card_exists As Boolean

    Private Sub frm_gift_card_master_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The screen opens as a blank new card until a reference is typed or found.
        Clear_Card()
    End Sub

    ''' <summary>
    ''' Every date the screen writes or proposes comes from here, so cards and payments are dated by
    ''' the shift rather than by the clock when shift_date is valid.
    ''' </summary>
    Private Function Work_Date() As Date
        Return If(IsDate(shift_date), CDate(shift_date), Now.Date)
    End Function

    Public Sub Clear_Card()
        card_exists = False
        ' The reference is cleared as well, so a new card needs its own reference typed before
        ' saving.
        For Each t As TextBox In {txt_card_ref, txt_cust_code, txt_cust_name, txt_descr, txt_remaining, txt_used_amount}
            t.Clear()
        Next
        txt_issue_amount.Text = "0"
        txt_discount.Text = "0"
        ' A new card runs for one year from the working date unless the dates are changed.
        dt_start.Value = Work_Date()
        dt_end.Value = Work_Date().AddYears(1)
        chk_specific_items.Checked = False
        chk_inactive.Checked = False
        ' A fresh table, so items of a previously loaded card cannot be saved onto the new one.
        dst_items = New DataTable("items")
        dst_items.Columns.Add("item_code")
        dst_items.Columns.Add("barcode")
        dst_items.Columns.Add("name")
        dst_items.Columns.Add("price_list")
        dst_items.Columns.Add("qty", GetType(Decimal))
        DataGridView1.DataSource = dst_items
        Set_Mode()
    End Sub

    ''' <summary>A known card can only be recharged; a new one is issued.</summary>
    Private Sub Set_Mode()
        ' A loaded card's customer, amounts, dates and items are locked, so the only change it can
        ' take is a recharge.
        btn_save.Enabled = Not card_exists
        btn_recharge.Enabled = card_exists
        For Each c As Control In {txt_cust_code, txt_descr, txt_issue_amount, txt_discount, dt_start, dt_end, chk_specific_items, btn_add_item, btn_remove_item}
            c.Enabled = Not card_exists
        Next
    End Sub

    ''' <summary>Loads a card and its items by reference; an unknown reference is a new card.</summary>
    Public Sub Load_Card(card_ref As String)
        ' Both queries run in one round trip: Tables(0) holds the master row with the customer
        ' name, and Tables(1) holds the card's items.
        Try
            Dim ds As New DataSet
            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing Then Exit Sub
                Using cmd As New SqlCommand("SELECT pos_gift_card_master.*, cust_master.NAME AS cust_name FROM pos_gift_card_master LEFT OUTER JOIN cust_master ON pos_gift_card_master.cust_id = cust_master.CODE WHERE card_ref=@card_ref;" &
                                            "SELECT pos_gift_card_items.item_code, pos_gift_card_items.barcode, SC_MAST.NAME AS name, pos_gift_card_items.price_list, pos_gift_card_items.qty FROM pos_gift_card_items LEFT OUTER JOIN SC_MAST ON pos_gift_card_items.item_code = SC_MAST.code WHERE card_ref=@card_ref;", cn)
                    cmd.Parameters.AddWithValue("@card_ref", card_ref)
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(ds)
                    End Using
                End Using
            End Using
            ' An unknown reference leaves every field as it is and switches to issue mode, so the
            ' typed reference becomes the reference of the card about to be issued.
            If ds.Tables(0).Rows.Count = 0 Then
                card_exists = False
                Set_Mode()
                Exit Sub
            End If
            Dim m As DataRow = ds.Tables(0).Rows(0)
            card_exists = True
            txt_card_ref.Text = m("card_ref").ToString
            txt_cust_code.Text = mycon.IsNull(m("cust_id"), "")
            txt_cust_name.Text = mycon.IsNull(m("cust_name"), "")
            txt_descr.Text = mycon.IsNull(m("descr"), "")
            txt_issue_amount.Text = mycon.IsNull(m("issue_amt"), 0)
            txt_discount.Text = mycon.IsNull(m("discount_amt"), 0)
            txt_used_amount.Text = mycon.IsNull(m("used_amt"), 0)
            txt_remaining.Text = mycon.IsNull(m("remaining"), 0)
            dt_start.Value = CDate(mycon.IsNull(m("start_date"), Work_Date()))
            dt_end.Value = CDate(mycon.IsNull(m("end_date"), Work_Date()))
            chk_specific_items.Checked = CBool(mycon.IsNull(m("specific_items"), False))
            chk_inactive.Checked = CBool(mycon.IsNull(m("inactive"), False))
            ' The loaded items replace the grid's table, and its column names match the blank one
            ' Clear_Card builds.
            dst_items = ds.Tables(1)
            DataGridView1.DataSource = dst_items
            Set_Mode()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub txt_card_ref_Leave(sender As Object, e As EventArgs) Handles txt_card_ref.Leave
        ' The lookup runs when focus leaves the field; a blank reference does nothing, so the
        ' screen stays as it was.
        If txt_card_ref.Text.Trim <> "" Then Load_Card(txt_card_ref.Text.Trim)
    End Sub

    Private Sub btn_find_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        Dim f As New frm_find_gift_card
        ' Reads SelectedRows(0) straight away, so the find screen must have a row selected when it
        ' returns OK.
        If f.ShowDialog = DialogResult.OK Then Load_Card(f.DataGridView1.SelectedRows(0).Cells("card_ref").Value.ToString)
    End Sub

    Private Sub txt_cust_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick
        Dim pop As New pop_pos_customer
        If pop.ShowDialog = DialogResult.OK Then
            ' Both the code and the name are copied; btn_save checks only the code.
            txt_cust_code.Text = pop.txt_id.Text
            txt_cust_name.Text = pop.txt_name.Text
        End If
    End Sub

    Private Sub btn_add_item_Click(sender As Object, e As EventArgs) Handles btn_add_item.Click
        ' Each added item takes the default price list and a quantity of 1, whatever the help
        ' screen shows.
        Dim F As New Items_HelpBarcode(True, Nothing, False)
        F.Default_Price_List_code = Default_Price_List_code
        If F.ShowDialog = DialogResult.OK AndAlso F.DataGridView1.CurrentRow IsNot Nothing Then
            Dim r = F.DataGridView1.CurrentRow
            ' The help grid's cells code, bar_code and name map onto item_code, barcode and name
            ' in dst_items.
            dst_items.Rows.Add(r.Cells("code").Value, r.Cells("bar_code").Value, r.Cells("name").Value, Default_Price_List_code, 1D)
        End If
    End Sub

    Private Sub btn_remove_item_Click(sender As Object, e As EventArgs) Handles btn_remove_item.Click
        ' Removing a bound row deletes its DataRow; Save_Tran skips deleted rows for that reason.
        If DataGridView1.CurrentRow IsNot Nothing AndAlso Not DataGridView1.CurrentRow.IsNewRow Then DataGridView1.Rows.Remove(DataGridView1.CurrentRow)
    End Sub

    Private Sub btn_new_Click(sender As Object, e As EventArgs) Handles btn_new.Click
        Clear_Card()
    End Sub

    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Close()
    End Sub

    Private Sub btn_report_Click(sender As Object, e As EventArgs) Handles btn_report.Click
        Dim f As New pop_gift_card_report
        ' The report is opened for whatever reference is in the box, saved or not.
        f.txt_card_ref.Text = txt_card_ref.Text
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Collects the price of an issue or recharge in frm_collect_giftcard_from_pos. Returns the
    ''' bill number of the payments, or 0 when the cashier cancels.
    ''' </summary>
    Private Function Collect_Payment(amount As Double) As Integer
        Using f As New frm_collect_giftcard_from_pos
            f.txt_total.Text = Currency(amount, False)
            f.Bill_Id = 0
            Dim bill As Integer = f.Bill_Id
            If f.ShowDialog <> DialogResult.OK Then Return 0
            Return bill
        End Using
    End Function

    ''' <summary>
    ''' Writes the card row (or adds a recharge to it), its items and the trans row, and books the
    ''' collected payments to the shift, in one transaction.
    ''' </summary>
    Private Function Save_Tran(doc_type As String, issue As Double, discount As Double, bill_no As Integer) As Boolean
        Dim cn As SqlConnection = GetConnection(60)
        If cn Is Nothing Then Return False
        Dim tran As SqlTransaction = cn.BeginTransaction()
        Try
            ' One command carries the whole batch; the shared parameters are added once and used
            ' by both the master statement and the trans statement.
            Using cmd As New SqlCommand() With {.Connection = cn, .Transaction = tran, .CommandType = CommandType.Text}
                cmd.Parameters.AddWithValue("@card_ref", txt_card_ref.Text.Trim)
                cmd.Parameters.AddWithValue("@issue_amt", issue)
                cmd.Parameters.AddWithValue("@discount_amt", discount)
                ' The net price. For example, an issue of 100 with a discount of 10 gives a
                ' bill_amt of 90.
                cmd.Parameters.AddWithValue("@bill_amt", issue - discount)
                cmd.Parameters.AddWithValue("@doc_date", Work_Date())
                cmd.Parameters.AddWithValue("@doc_type", doc_type)
                cmd.Parameters.AddWithValue("@bill_no", bill_no)
                If card_exists Then
                    ' A recharge adds to the running totals. For example, a card with 40 remaining
                    ' that is recharged with 100 less a discount of 10 gets remaining 140,
                    ' issue_amt +100, discount_amt +10, and bill_amt and payment_amt +90; used_amt
                    ' is not touched.
                    cmd.CommandText = "UPDATE pos_gift_card_master SET issue_amt=isnull(issue_amt,0)+@issue_amt, discount_amt=isnull(discount_amt,0)+@discount_amt, remaining=isnull(remaining,0)+@issue_amt, bill_amt=isnull(bill_amt,0)+@bill_amt, payment_amt=isnull(payment_amt,0)+@bill_amt WHERE card_ref=@card_ref;"
                Else
                    ' A new card starts with the whole issue amount remaining, nothing used,
                    ' collected set to 1, and acc_ref taken from the payment_method row whose
                    ' pay_type is GIFT CARD.
                    cmd.CommandText = "INSERT INTO pos_gift_card_master (card_ref, cust_id, descr, start_date, end_date, issue_amt, discount_amt, remaining, used_amt, collected, inactive, specific_items, bill_amt, payment_amt, acc_ref, doc_date, stampdatetime) " &
                                      "VALUES (@card_ref, @cust_id, @descr, @start_date, @end_date, @issue_amt, @discount_amt, @issue_amt, 0, 1, 0, @specific_items, @bill_amt, @bill_amt, (SELECT TOP 1 acc_ref FROM payment_method WHERE pay_type='GIFT CARD'), @doc_date, getdate());"
                    ' These parameters are only needed by the INSERT, so they are added only on
                    ' this branch.
                    cmd.Parameters.AddWithValue("@cust_id", txt_cust_code.Text)
                    cmd.Parameters.AddWithValue("@descr", txt_descr.Text)
                    cmd.Parameters.AddWithValue("@start_date", dt_start.Value.Date)
                    cmd.Parameters.AddWithValue("@end_date", dt_end.Value.Date)
                    cmd.Parameters.AddWithValue("@specific_items", chk_specific_items.Checked)
                End If
                ' The trans row is appended to the same command text, so the master change and the
                ' trans row go to the server in one ExecuteNonQuery; doc_type tells an issue from
                ' a recharge.
                cmd.CommandText &= "INSERT INTO pos_gift_card_trans (card_ref, doc_type, doc_date, issue_amt, discount_amt, bill_no, stampdatetime) VALUES (@card_ref, @doc_type, @doc_date, @issue_amt, @discount_amt, @bill_no, getdate());"
                cmd.ExecuteNonQuery()
                ' Items are written only when a card is issued for specific items; a recharge
                ' never changes them.
                If Not card_exists AndAlso chk_specific_items.Checked Then
                    For Each r As DataRow In dst_items.Rows
                        ' Reading the fields of a deleted DataRow throws, so rows removed in the
                        ' grid are skipped.
                        If r.RowState = DataRowState.Deleted Then Continue For
                        ' The command text changes here and the same parameter names are added
                        ' again for each row, so the earlier parameters are cleared first.
                        cmd.Parameters.Clear()
                        cmd.CommandText = "INSERT INTO pos_gift_card_items (card_ref, item_code, barcode, price_list, qty) VALUES (@card_ref, @item_code, @barcode, @price_list, @qty);"
                        cmd.Parameters.AddWithValue("@card_ref", txt_card_ref.Text.Trim)
                        cmd.Parameters.AddWithValue("@item_code", r("item_code"))
                        cmd.Parameters.AddWithValue("@barcode", r("barcode"))
                        cmd.Parameters.AddWithValue("@price_list", r("price_list"))
                        cmd.Parameters.AddWithValue("@qty", mycon.IsNull(r("qty"), 1))
                        cmd.ExecuteNonQuery()
                    Next
                End If
                ' GeneratePay is handed cmd, which carries the open transaction, together with the
                ' shift, the bill number, the working date and the net amount.
                BillMasterService.GeneratePay(cmd, shift_id, bill_no.ToString, Work_Date().ToString, issue - discount, Nothing, 0)
            End Using
            ' Nothing is committed until the master, trans and item rows and the payment call have
            ' all succeeded.
            tran.Commit()
            Return True
        Catch ex As Exception
            ' The rollback has its own Try so that a failing rollback does not hide the original
            ' error in the message.
            Try : tran.Rollback() : Catch : End Try
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        Finally
            ' The connection is not in a Using block, so it is closed here whether the save
            ' committed or not.
            cn.Close()
        End Try
    End Function

    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        If txt_card_ref.Text.Trim = "" Then
            MsgBox("please,enter gift card ref. !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If txt_cust_code.Text = "" Then
            MsgBox("please,select customer !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        Dim issue As Double = Val(txt_issue_amount.Text), discount As Double = Val(txt_discount.Text)
        ' The issue amount must be positive and greater than the discount. An issue of 50 with a
        ' discount of 50 is refused, as is an issue of 0.
        If issue <= 0 OrElse issue <= discount Then
            MsgBox("please,enter issue amount more than discount amount!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        ' The payment is collected before anything is written; a return of 0 stops here with no
        ' database change.
        Dim bill As Integer = Collect_Payment(issue - discount)
        If bill = 0 Then Exit Sub
        If Save_Tran("Generate Gift Card", issue, discount, bill) Then
            ' Setting OK closes the screen; when Save_Tran fails, the screen stays open with its
            ' values.
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub btn_recharge_Click(sender As Object, e As EventArgs) Handles btn_recharge.Click
        Using f As New frm_recharge_gift_card
            If f.ShowDialog <> DialogResult.OK Then Exit Sub
            ' The recharge amounts come from frm_recharge_gift_card and are not compared with each
            ' other here.
            Dim issue As Double = Val(f.txt_issue_amount.Text), discount As Double = Val(f.txt_discount.Text)
            Dim bill As Integer = Collect_Payment(issue - discount)
            If bill = 0 Then Exit Sub
            If Save_Tran("Recharge Gift Card", issue, discount, bill) Then
                DialogResult = DialogResult.OK
            End If
        End Using
    End Sub
End Class
