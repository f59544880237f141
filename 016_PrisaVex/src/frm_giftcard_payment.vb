' Looks up a gift card by its reference, checks it against the shift date, the inactive flag and
' the remaining balance, and works out how much of the current bill the card may pay.
' Load_Document runs one batched query that fills dst_doc with the card row and the card's item
' list. Get_Bill_Items_List turns that item list into a quoted code string, which filters
' CurrentBill.TranList when the card is limited to specific items. CurrentBill and shift_date are
' read during each lookup. The OK button runs Check_Values, which clamps the entered amount to the
' allowed amount before the dialog closes with OK.
Imports System.Data.SqlClient
Imports System.Text
Imports LanriDex

Public Class frm_giftcard_payment

    Public Property CurrentBill As BillMasterModel
    Public shift_date As String
    ''' <summary>
    ''' Table 0 holds the card master row, of which only the first is read. Table 1 holds the card's
    ''' item rows joined to SC_MAST for their names. Each lookup replaces the whole set.
    ''' </summary>
    Dim dst_doc As DataSet
    ''' <summary>
    ''' Set from the found card's acc_ref column before any validity check runs, so an inactive or
    ''' expired card still leaves its value here; it is cleared when no card is found.
    ''' </summary>
    Public acc_ref As String
    Sub Set_Status(vl As String, cl As Color)
        lbl_status.Text = vl
        lbl_status.ForeColor = cl
    End Sub
    ''' <summary>
    ''' OK is disabled first so every early Exit Sub leaves it off. It is only switched back on once
    ''' the card is active, in date and has a positive remaining balance.
    ''' </summary>
    Sub Load_Document(card_ref As String)
        Try
            btn_ok.Enabled = False
            lbl_status.Text = "..."
            lbl_status.ForeColor = Color.Black
            ' Both statements share the one @card_ref parameter, so a single round trip returns
            ' the master row and its items.
            Dim sql As String = "SELECT * FROM pos_gift_card_master WHERE card_ref=@card_ref;SELECT SC_MAST.NAME, pos_gift_card_items.item_code, pos_gift_card_items.barcode, pos_gift_card_items.price_list, pos_gift_card_items.qty FROM pos_gift_card_items INNER JOIN SC_MAST ON pos_gift_card_items.item_code = SC_MAST.code WHERE card_ref=@card_ref;"
            Using cmd As New SqlCommand(sql, Code.GetConnection(DbName.Shared))
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@card_ref", card_ref)
                ' Fill dataset with both tables
                Using adapter As New SqlDataAdapter(cmd)
                    dst_doc = New DataSet
                    ' Filling from a two-statement batch creates one table per result set in
                    ' order, which is why the items are read later as Tables(1).
                    adapter.Fill(dst_doc)
                End Using
            End Using
            If dst_doc.Tables(0).Rows.Count > 0 Then
                Dim m As DataRow = dst_doc.Tables(0).Rows(0)
                txt_card_ref.Text = m("card_ref").ToString
                txt_cust_code.Text = m("cust_id").ToString
                txt_discount.Text = mycon.IsNull(m("discount_amt"), 0)
                txt_issue_amount.Text = mycon.IsNull(m("issue_amt"), 0)
                txt_used_amount.Text = mycon.IsNull(m("used_amt"), 0)
                txt_remaining.Text = mycon.IsNull(m("remaining"), 0)
                txt_from_date.Text = Format(mycon.IsNull(m("start_date"), Now), Code.GlobalDatedFromat)
                txt_expire_date.Text = Format(mycon.IsNull(m("end_date"), Now), Code.GlobalDatedFromat)
                chk_specific_items.Checked = CBool(mycon.IsNull(m("specific_items"), 0))
                chk_inactive.Checked = CBool(mycon.IsNull(m("inactive"), 0))
                acc_ref = CStr(mycon.IsNull(m("acc_ref"), ""))
                If chk_inactive.Checked Then
                    Set_Status("Gift Card Inactive", Color.Red)
                    btn_ok.Enabled = False
                    Exit Sub
                End If
                ' Validity is judged against the shift date, not the clock. When start_date or
                ' end_date is null it falls back to cur_date itself, so that bound always passes.
                Dim cur_date As Date = CDate(shift_date)
                Dim dtFrom As Date = CDate(mycon.IsNull(m("start_date"), cur_date))
                Dim dtEnd As Date = CDate(mycon.IsNull(m("end_date"), cur_date))
                ' Both bounds are inclusive, and any time part counts. For example, an end_date at
                ' midnight still accepts a shift date of that same midnight.
                If cur_date < dtFrom OrElse cur_date > dtEnd Then
                    Set_Status("Gift Card Out Of Date Range", Color.Red)
                    btn_ok.Enabled = False
                    Exit Sub
                Else
                    If BetweenDateRange(cur_date, dtFrom, dtEnd) = False Then
                        Set_Status("Gift Card Expired", Color.Red)
                        btn_ok.Enabled = False
                        Exit Sub
                    End If
                End If
                ' Val reads only the leading number of the text, so a blank or non-numeric
                ' remaining value counts as 0 and blocks the card.
                If Val(txt_remaining.Text) <= 0 Then
                    btn_ok.Enabled = False
                    Set_Status("No Remaining Balance", Color.Red)
                    Exit Sub
                Else
                    btn_ok.Enabled = True
                    Set_Status("Available", Color.Green)
                End If
            Else
                txt_card_ref.Text = ""
                txt_cust_info.Text = ""
                txt_cust_code.Text = ""
                txt_discount.Text = "0"
                txt_issue_amount.Text = "0"
                txt_expire_date.Text = ""
                txt_from_date.Text = ""
                txt_remaining.Text = "0"
                txt_used_amount.Text = "0"
                chk_specific_items.Checked = False
                chk_inactive.Checked = False
                acc_ref = ""
                Set_Status("Not Available Gift Card", Color.Red)
                Exit Sub
            End If
            ' For item-restricted cards the allowance is the sum of NetPrice over bill lines whose
            ' code is in the card's list and whose SubTranId is 0. It is then capped at the
            ' remaining balance.
            If chk_specific_items.Checked Then
                Dim allCodesString As String = Get_Bill_Items_List()
                ' Use a simple LINQ query to filter all items with matching codes
                Dim matchingItems As List(Of BillTransaction) = CurrentBill.TranList _
                        .Where(Function(t) allCodesString.Contains("'" & t.ItemCode & "'") AndAlso t.SubTranId = 0) _
                        .ToList()

                ' If one or more matching items are found
                If matchingItems.Count > 0 Then
                    Dim total = CDbl(matchingItems.Sum(Function(t) Val(mycon.IsNull(t.NetPrice, 0))))
                    total = Code.Currency(total, False)
                    txt_allow_to_pay.Text = Code.Currency(total, False)
                    txt_total_bill.Text = txt_allow_to_pay.Text
                    ' For example, matching lines totalling 80 with 50 remaining give an allowance
                    ' of 50, while txt_total_bill keeps 80. With 120 remaining, the allowance and
                    ' txt_total_bill both stay 80.
                    If Val(txt_allow_to_pay.Text) > Val(txt_remaining.Text) Then
                        txt_allow_to_pay.Text = txt_remaining.Text
                    End If
                    If Val(txt_remaining.Text) > Val(txt_allow_to_pay.Text) Then
                        txt_total_bill.Text = txt_allow_to_pay.Text
                    End If
                Else
                    Set_Status("Not Available Specific Items In Current Bill", Color.Red)
                    txt_allow_to_pay.Text = Code.Currency(0, False)
                End If
            Else
                ' Without item restriction the allowance is the smaller of the remaining balance
                ' and whatever txt_total_bill already holds. For example, 200 remaining against a
                ' bill of 75 gives 75.
                txt_allow_to_pay.Text = txt_remaining.Text
                If Val(txt_remaining.Text) > Val(txt_total_bill.Text) Then
                    txt_allow_to_pay.Text = txt_total_bill.Text
                End If
            End If
            ' This is reached only after the positive-balance branch has already enabled OK.
            If Val(txt_allow_to_pay.Text) < 0 Then
                btn_ok.Enabled = True
                Exit Sub
            End If

        Catch ex As Exception
            ' Any failure, including a shift_date that CDate cannot parse, is shown in a message
            ' box and leaves OK in whatever state it had reached.
            Code.MsgBox("Load_Document: " & ex.Message, "Load_Document", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Both ends are inclusive, so a date equal to either bound returns True.
    ''' </summary>
    Function BetweenDateRange(ByVal DatePassed As Date, ByVal BeginDate As Date, ByVal EndDate As Date) As Boolean
        Return (DatePassed >= BeginDate AndAlso DatePassed <= EndDate)
    End Function

    ''' <summary>
    ''' Fills txt_cust_info with the name, mobile, tel and address lines of the matching customer
    ''' and returns True. It clears the box and returns False when no row matches or the query
    ''' fails.
    ''' </summary>
    Function load_customer_information(customer_code As String) As Boolean
        Try
            Dim bl As Boolean = False
            Dim sql As String = "
            SELECT *, 
                ISNULL((SELECT disc_amt FROM loyalty_master WHERE loyalty_code = cust_master.loyality), 0) AS Discount
            FROM cust_master 
            WHERE code = @customer_code"
            Using cmd As New SqlCommand(sql, Code.GetConnection(DbName.Shared))
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@customer_code", customer_code)
                Using dr As SqlDataReader = cmd.ExecuteReader
                    If dr.Read Then
                        Dim info As New System.Text.StringBuilder
                        info.AppendLine(dr("name").ToString())
                        info.AppendLine("Mobile: " & dr("mobile").ToString())
                        info.AppendLine("Tel: " & dr("tel").ToString())
                        info.AppendLine("Address: " & dr("address").ToString())
                        txt_cust_info.Text = info.ToString
                        bl = True
                    Else
                        txt_cust_info.Text = ""
                    End If
                End Using
            End Using
            Return bl
        Catch ex As Exception
            Code.MsgBox("load_customer_information: " & ex.Message, "load_customer_information", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The entered value is copied into txt_pay_now only when the keypad dialog closes with OK.
    ''' </summary>
    Private Sub btn_numbad_Click(sender As Object, e As EventArgs) Handles btn_numbad.Click
        Dim frm As New frm_num_bad
        Dim r As DialogResult
        r = frm.ShowDialog()
        If r = Windows.Forms.DialogResult.OK Then
            txt_pay_now.Text = frm.TextBox1.Text
        End If
    End Sub

    ''' <summary>
    ''' Load_Document setting this checkbox also fires this handler, so the browse button follows
    ''' each loaded card.
    ''' </summary>
    Private Sub chk_specific_items_CheckedChanged(sender As Object, e As EventArgs) Handles chk_specific_items.CheckedChanged
        If chk_specific_items.Checked = True Then
            btn_browse_gift_items.Visible = True
        Else
            btn_browse_gift_items.Visible = False
        End If
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        Load_Document(txt_find.Text)
    End Sub

    ''' <summary>
    ''' Runs on every change, including those Load_Document makes and each keystroke, issuing one
    ''' customer query each time.
    ''' </summary>
    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged
        load_customer_information(txt_cust_code.Text)
    End Sub
    ''' <summary>
    ''' Builds a comma-separated list of quoted item codes such as 'A1','B2', skipping null codes.
    ''' It returns an empty string when no lookup has run or the card has no items, and then no bill
    ''' line can match.
    ''' </summary>
    Function Get_Bill_Items_List() As String
        Try
            If dst_doc Is Nothing OrElse dst_doc.Tables.Count < 2 Then Return ""

            Dim sb As New StringBuilder()
            For Each row As DataRow In dst_doc.Tables(1).Rows
                If Not IsDBNull(row("item_code")) Then
                    If sb.Length > 0 Then sb.Append(",")
                    sb.Append("'").Append(row("item_code").ToString()).Append("'")
                End If
            Next
            Return sb.ToString()
        Catch ex As Exception
            Code.MsgBox("Get_Bill_Items_List: " & ex.Message, "Get_Bill_Items_List", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Rejects non-numeric and negative amounts and returns False with focus on the input. Zero
    ''' passes. An amount above the allowance is silently reduced to it and still returns True; for
    ''' example, 70 against an allowance of 50 becomes 50.
    ''' </summary>
    Function Check_Values() As Boolean
        Try
            Dim pay_now As String = txt_pay_now.Text
            Dim allow_to_pay As String = txt_allow_to_pay.Text
            If Not IsNumeric(pay_now) Then
                Code.MsgBox("Check_Values: Please enter a numeric value!", "Check_Values", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_pay_now.Focus()
                Return False
            End If
            Dim pay_now_value As Double = Val(mycon.IsNull(pay_now, 0))
            Dim allow_to_pay_value As Double = Val(mycon.IsNull(allow_to_pay, 0))
            ' Check if pay_now is less than 0
            If pay_now_value < 0 Then
                txt_pay_now.Text = "0"
                Code.MsgBox("Check_Values: Please enter an amount greater than zero!", "Check_Values", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_pay_now.Focus()
                Return False
            End If
            If pay_now_value > allow_to_pay_value Then
                txt_pay_now.Text = Code.Currency(allow_to_pay_value, False)
            End If
            Return True
        Catch ex As Exception
            Code.MsgBox("Check_Values: " & ex.Message, "Check_Values", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' DialogResult is set only when the amount is valid, so the form stays open after a rejected
    ''' entry.
    ''' </summary>
    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        If Check_Values() = True Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Setting DialogResult closes the modal form with Cancel, whatever amount was entered.
    ''' </summary>
    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
