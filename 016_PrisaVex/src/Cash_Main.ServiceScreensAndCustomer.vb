' Extends the point-of-sale form with the service-document, side-screen, line-removal, customer
' and sales-rep actions. Services_Screen lets the cashier pick a solved service document, starts a
' fresh bill, loads that document's parts through load_maintaincne_items and adds each part as an
' "SA" line with its tax header. btn_remove_Click removes one line, the child rows that share its
' TranId, and possibly the bill discount, then recalculates promotions and redraws the grid. The
' sales-rep handlers write the chosen rep, or blank values, onto every line and onto the bill
' header. Most actions share CurrentBill, BindingTranList and Safed_time, and send focus back to
' txtbarcode when they finish.
Imports GreenTechConnections
Imports System.Net.Http
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Data.SqlClient
Imports Org.BouncyCastle.Asn1.IsisMtt.X509
Imports CrystalDecisions.CrystalReports.Engine
Imports Newtonsoft.Json
Imports PrisaVex.Waiters
Imports System.ComponentModel
Imports Org.BouncyCastle.Crypto.Fpe
Imports GreenTechPrint
Imports BillPaymentProcessor
Imports maxmail.Pop3
Imports System.Runtime.Remoting.Contexts
Imports System.Drawing.Printing
Imports CrystalDecisions.Shared
Imports DocumentFormat.OpenXml.Office2016.Drawing.Command
Imports LanriDex
Imports GreenTechTaxManager

Partial Public Class Cash_Main
    Inherits MyFrmStyle

    ''' <summary>
    ''' Runs one parameterized query and returns its rows in a DataSet table named "doc". If
    ''' anything fails, it shows a message and returns a new DataSet with no tables, so a caller
    ''' that reads Tables(0) will throw and land in its own handler.
    ''' </summary>
    Public Function load_maintaincne_items(doc_ref As String) As DataSet
        Try
            ' The INNER JOIN drops any service line whose item_code has no SC_MAST row. ISNULL
            ' turns a null cost or leasing into 0 and a null Arabic name into an empty string, so
            ' the caller can read those columns without null checks.
            Dim SQL As String = "
            SELECT  
                SC_MAST.taxHeaderID,
                m.doc_ref,
                m.trn,
                m.item_code,
                m.barcode,
                m.serial_no,
                m.qty,
                m.unit_price,
                m.unit,
                m.unit_name,
                m.create_date,
                m.warranty,
                SC_MAST.saleable,
                SC_MAST.Stock_type,
                ISNULL(m.cost, 0) AS cost,
                SC_MAST.open_price AS is_open_price,
                ISNULL(SC_MAST.ar_descr, '') AS ar_name,
                ISNULL(SC_MAST.leasing, 0) AS leasing,
                SC_MAST.sales_less_stock,
                SC_MAST.sales_less_cost
            FROM Maintainance_details_required m
            INNER JOIN SC_MAST ON m.item_code = SC_MAST.code
            WHERE m.doc_ref = @doc_ref
        "

            Using Con As SqlClient.SqlConnection = Code.GetConnection(60)
                Using cmd As New SqlClient.SqlCommand(SQL, Con)
                    ' AddWithValue infers the parameter type from the String argument.
                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                    Using DST As New DataSet()
                        Using DSA As New SqlClient.SqlDataAdapter(cmd)
                            ' SqlDataAdapter.Fill opens and closes the connection itself if it is
                            ' closed, and stores the rows under the table name "doc".
                            DSA.Fill(DST, "doc")
                        End Using
                        Return DST
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("load_maintaincne_items: " + ex.Message, "load_maintaincne_items", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
        ' Reached only after the Catch, because every successful path returns from inside the
        ' Using blocks.
        Return New DataSet()
    End Function
    ''' <summary>
    ''' Switches quantity editing, the remove button and the modifiers button on or off together.
    ''' Services_Screen passes False, so lines loaded from a service document can't be edited or
    ''' removed through these controls.
    ''' </summary>
    Public Sub Set_service_button(vl As Boolean)

        Me.EditSelectedQty = vl
        btn_remove.Enabled = vl
        btnModifires.Enabled = vl

    End Sub
    Public Sub Services_Screen()
        Try
            ' An open bill with at least one line must be cancelled first. Answering No leaves the
            ' bill untouched and opens no picker.
            If CurrentBill IsNot Nothing AndAlso CurrentBill.TranList IsNot Nothing AndAlso CurrentBill.TranList.Count > 0 Then
                Dim answer = Code.MsgBox("There is an open bill. Do you want to cancel the current bill?", "Confirm", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                If answer = vbYes Then
                    Cancel_Bill()
                Else
                    Return
                End If
            End If

            Using FRM As New frm_find_solved_services
                FRM.TextBox1.Text = ""
                If FRM.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The bill is cleared before the loaded document's reference and customer are
                    ' stored, so the clearing can't wipe them.
                    Clear_New_Bill(-100, Nothing, False)
                    Set_service_button(False)
                    ' Reads the first selected grid row. If no row is selected, SelectedRows(0)
                    ' throws, and the Catch below reports the error.
                    Dim doc_ref = FRM.DataGridView1.SelectedRows(0).Cells("doc_ref").Value.ToString()
                    Dim cust_code = FRM.DataGridView1.SelectedRows(0).Cells("cust_code").Value.ToString()

                    Dim DST As DataSet = load_maintaincne_items(doc_ref)
                    ' The document reference and customer code stay on the form after this method
                    ' ends.
                    Maintainance_doc_ref = doc_ref
                    advacne_customer_code = cust_code
                    For Each dt As DataRow In DST.Tables(0).Rows

                        ' A null taxHeaderID becomes 0, and 0 is still looked up through
                        ' GetTaxHeader.
                        Dim tax_Header_Id As Integer = mycon.IsNull(dt("taxHeaderID"), 0)
                        Dim TaxHeader As GreenTechTaxManager.SysTaxHeader = LanriDex.LanriDex.GetTaxHeader(tax_Header_Id)
                        ' Stock unit and selected unit both come from the same "unit" column, so
                        ' each loaded line keeps the unit stored on the service document.
                        Dim Stock_Unit As String = dt("unit")
                        Dim Selected_Unit As String = dt("unit")

                        ' Adds each part as an "SA" line at the document's quantity and unit
                        ' price. The tax percentage, list, values and VAT category all come from
                        ' the header looked up above. Cost is passed twice, and a null cost falls
                        ' back to 0 in the second position.
                        Add_New_Transactions(dt, 0, dt("unit_name"), mycon.IsNull(dt("ar_name"), ""), dt("item_code"), dt("barcode"), dt("Stock_type"),
                          "SA", dt("unit"), dt("unit_price"), dt("qty"), 1, dt("unit_price"), 0, 0, "", 0, "", 0, "", 0, dt("cost"), mycon.IsNull(dt("cost"), 0),
                          tax_Header_Id, Nothing, "", 0, "", 0, TaxHeader.TaxPercentage, TaxHeader.TaxList, TaxHeader.TaxValues, TaxHeader.VatCategory, Stock_Unit, Selected_Unit, 0)


                    Next

                End If
            End Using

        Catch ex As Exception
            Code.MsgBox("Services_Screen: " + ex.Message, "Services_Screen", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            ' Runs after success, cancel or error, so the barcode box always gets focus back.
            txtbarcode.Focus()
        End Try

    End Sub
    Public Sub POS_GRN()
        Try
            ' The goods-received screen opens only when the user holds the createposgrn right.
            ' POSMode is set before ShowDialog so the form opens in that mode.
            If Code.GetRights(Code.Rights.createposgrn, True) Then
                Using FRM As New goods_rec_note
                    FRM.usr_sales1.POSMode = True
                    FRM.ShowDialog()
                End Using

            End If


        Catch ex As Exception
            Code.MsgBox("POS_GRN: " + ex.Message, "POS_GRN", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the selected line. Every path, including the early exits, logs BEGIN and a timed END
    ''' trace through the Finally.
    ''' </summary>
    Private Sub btn_remove_Click(sender As Object, e As EventArgs) Handles btn_remove.Click
        Safed_time = 0

        Dim sw As System.Diagnostics.Stopwatch = System.Diagnostics.Stopwatch.StartNew()
        TracePosStartup("btn_remove_Click", "BEGIN", BuildBillTraceState())

        Try

            Dim selectedTran As BillTransaction = GetSelectedTransaction()
            If selectedTran Is Nothing Then
                TracePosStartup("btn_remove_Click", "SKIP_NO_SELECTED_TRAN", BuildBillTraceState())
                Exit Sub
            End If

            ' TranId is captured before the line is removed, because the child-row cleanup below
            ' needs it afterwards.
            Dim tranId = selectedTran.TranId
            TracePosStartup("btn_remove_Click.SelectedTran", "INFO",
                            "tranId=" & tranId.ToString() &
                            "; tranType=" & mycon.IsNull(selectedTran.TranType, "").ToString() &
                            "; promoted=" & IsPromotedTransaction(selectedTran).ToString())
            If BindingTranList Is Nothing Then
                TracePosStartup("btn_remove_Click", "SKIP_NO_BINDING_LIST", BuildBillTraceState())
                Exit Sub
            End If

            If selectedTran IsNot Nothing Then
                TracePosStartup("btn_remove_Click.RemoveTransaction", "BEGIN", BuildBillTraceState())
                ' DeletedTrans is created on first use.
                If IsNothing(CurrentBill.DeletedTrans) Then
                    CurrentBill.DeletedTrans = New List(Of BillTransaction)
                End If
                ' Only lines flagged isOldRecord are recorded in DeletedTrans. Any other line is
                ' simply dropped from the list.
                If selectedTran.isOldRecord Then
                    CurrentBill.DeletedTrans.Add(selectedTran)
                End If


                BindingTranList.Remove(selectedTran)
                TracePosStartup("btn_remove_Click.RemoveTransaction", "END", BuildBillTraceState())

            End If
            TracePosStartup("btn_remove_Click.RemoveChildRows", "BEGIN", BuildBillTraceState())
            ' Package, leasing and kids rows are matched to the removed line by TranID and
            ' removed, so none of them stay attached to a line that no longer exists.
            If CurrentBill.PackageList IsNot Nothing Then
                CurrentBill.PackageList.RemoveAll(Function(p) p.TranID = tranId)

            End If
            If CurrentBill.LeasingList IsNot Nothing Then
                CurrentBill.LeasingList.RemoveAll(Function(p) p.TranID = tranId)

            End If
            If CurrentBill.KidsList IsNot Nothing Then
                CurrentBill.KidsList.RemoveAll(Function(p) p.TranID = tranId)

            End If
            TracePosStartup("btn_remove_Click.RemoveChildRows", "END", BuildBillTraceState())


            ' Compares TotalBill against NetBill after the removal. For example, if TotalBill is
            ' 50 and NetBill is 60, the discount adjustments are removed and BillDiscount is set
            ' to 0. If TotalBill is 60 or more, the discount is kept.
            If TotalBill() < NetBill() Then
                TracePosStartup("btn_remove_Click.ResetBillDiscount", "BEGIN", BuildBillTraceState())
                RemovePosDiscountAdjustments(False)
                BillDiscount = 0
                TracePosStartup("btn_remove_Click.ResetBillDiscount", "END", BuildBillTraceState())
            End If
            TracePosStartup("btn_remove_Click.RecalculateTransactionPromotions", "BEGIN", BuildBillTraceState())
            ' Promotions are recalculated after the line set changes and before the grid, totals
            ' and customer display are refreshed, so those show the recalculated values.
            RecalculateTransactionPromotions()
            TracePosStartup("btn_remove_Click.RecalculateTransactionPromotions", "END", BuildBillTraceState())
            TracePosStartup("btn_remove_Click.RefreshGridTotalPole", "BEGIN", BuildBillTraceState())
            RefreshPaintedTransactionGrid(tranId)
            Update_Total_Info()
            ShowCustomerDisplayMessage("Total Bill", Strings.Format(NetBill(), Code.Currency_Format).ToString())
            LoadTranListToGrid(False)

            TracePosStartup("btn_remove_Click.RefreshGridTotalPole", "END", BuildBillTraceState())
        Catch ex As Exception
            ' Stopping here makes the ERROR trace report the time up to the failure. The Finally
            ' stops the watch only if it is still running.
            sw.Stop()
            TracePosStartup("btn_remove_Click", "ERROR",
                            "elapsedMs=" & sw.ElapsedMilliseconds.ToString() &
                            "; " & ex.GetType().Name & ": " & ex.Message)
            Code.MsgBox("btn_remove_Click: " + ex.Message, "btn_remove_Click", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            If sw.IsRunning Then sw.Stop()
            TracePosStartup("btn_remove_Click", "END", "elapsedMs=" & sw.ElapsedMilliseconds.ToString() & "; " & BuildBillTraceState())
        End Try

    End Sub

    ''' <summary>
    ''' Passes the current shift to the gift card form. An OK result needs no further work here.
    ''' </summary>
    Public Sub Gift_Card_Screen()
        Try
            Using FRM As New frm_gift_card_master()
                FRM.shift_id = shift_id
                FRM.shift_date = shift_date
                If FRM.ShowDialog = DialogResult.OK Then

                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Gift_Card_Screen: " + ex.Message, "Gift_Card_Screen", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            txtbarcode.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' Opens the cash form for the current shift. Nothing is read back from the form after it
    ''' closes.
    ''' </summary>
    Public Sub Cash_Actions_Screen()
        Try


            Using FRM As New frm_cash
                FRM.shift_id = shift_id
                FRM.shift_date = shift_date
                FRM.ShowDialog()

            End Using
        Catch ex As Exception
            Code.MsgBox("Cash_Actions_Screen: " + ex.Message, "Cash_Actions_Screen", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            txtbarcode.Focus()
        End Try

    End Sub
    ''' <summary>
    ''' Copies one customer row into CurrentBill.Customer, creating Bill and Customer if they are
    ''' missing. Does nothing when there is no current bill.
    ''' </summary>
    Public Sub Set_Customer_Information(cust_info As DataRow)
        Try
            If CurrentBill Is Nothing Then Exit Sub
            If CurrentBill.Bill Is Nothing Then CurrentBill.Bill = New BillInfo

            If CurrentBill.Customer Is Nothing Then
                CurrentBill.Customer = New CustomerMaster
            End If
            With CurrentBill.Customer
                ' Item() throws if a column is missing, so every column in this block must be in
                ' the row. That error reaches the Catch after some fields may already have been
                ' set.
                .CustomerCode = cust_info.Item("Cust_Id").ToString()
                .Name = cust_info.Item("Cust_name").ToString()
                .MainAddress = cust_info.Item("Cust_address").ToString()
                .Tel = cust_info.Item("Cust_tel").ToString()
                .Mobile = cust_info.Item("Cust_mobile").ToString()
                .Email = cust_info.Item("Cust_mail").ToString()
                .Mobile2 = cust_info.Item("Cust_mobile2").ToString()
                .Tel2 = cust_info.Item("Cust_tel2").ToString()
                ' A null credit limit becomes 0 before Val converts it to a number.
                .CreditLimit = Val(mycon.IsNull(cust_info("cust_credit_limit"), 0))
                .VatRef = cust_info.Item("vat_ref").ToString()
            End With
            ' loyality is optional. When the column is absent, the existing LoyaltyCode is left
            ' unchanged.
            If cust_info.Table.Columns.Contains("loyality") Then
                CurrentBill.Bill.LoyaltyCode = mycon.IsNull(cust_info("loyality"), "").ToString()
            End If


        Catch ex As Exception
            Code.MsgBox("Set_Customer_Information: " + ex.Message, "Set_Customer_Information", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Public Sub Propmotion_Screen()
        Try
            ' Does nothing on an empty bill.
            If BindingTranList IsNot Nothing AndAlso BindingTranList.Count > 0 Then
                Using FRM As New cls_Promotion

                    FRM.Ask_Voucher_No = False
                    FRM.Show_Pop = True
                    FRM.Selected_Price_List = Selected_Price_List.Code
                    FRM.shift_date = shift_date
                    FRM.currentBill = CurrentBill
                    ' Promotions are applied to the current bill first. The popup then receives
                    ' the discount button text and the bill as cls_Promotion left them.
                    FRM.Apply_Promotions()
                    Using frnm As New frm_pos_promotions

                        frnm.btn_promotion_discount.Text = FRM.btn_promotion_discount
                        frnm.currentBill = FRM.currentBill
                        frnm.ShowDialog()
                    End Using
                End Using
            End If
        Catch ex As Exception
            Code.MsgBox("Propmotion_Screen: " + ex.Message, "Propmotion_Screen", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            txtbarcode.Focus()
        End Try

    End Sub
    ''' <summary>
    ''' Assigns one chosen sales rep to every line of a non-empty bill. If the dialog is cancelled
    ''' or nothing is selected, nothing changes.
    ''' </summary>
    Private Sub Button14_Click_1(sender As Object, e As EventArgs) Handles btn_sales_rep.Click
        Try
            Safed_time = 0
            If CurrentBill Is Nothing OrElse CurrentBill.TranList Is Nothing OrElse CurrentBill.TranList.Count = 0 Then
                Exit Sub
            End If
            Using FRM As New Selectwaiter
                FRM.Waiters1.SelectionMode = SelectionMode.One
                ' The first element of Bill_no is passed to the picker as bill_id.
                FRM.bill_id = Bill_no(0)
                If FRM.ShowDialog() = DialogResult.OK Then

                    Dim w As Waiters.MyItem = FRM.Waiters1.SelectedItem

                    If IsNothing(w) Then Exit Sub

                    Me.btn_sales_rep.Text = w.name
                    ' Tag keeps the whole selected waiter item next to the name shown on the
                    ' button.
                    Me.btn_sales_rep.Tag = w

                    For Each TMP As BillTransaction In CurrentBill.TranList
                        TMP.SalesMan = w.name
                        TMP.RepPerc = w.commision
                        TMP.SalesRep = w.Id
                        ' The commission amount is calculated last, after the rep's name,
                        ' percentage and Id are already on the line.
                        TMP.CommissionAmt = CalculateCommissionAmount(TMP)
                    Next
                    ' The bill header gets the same Id, commission percentage and name as the
                    ' lines.
                    With CurrentBill.Bill
                        .WaiterId = w.Id
                        .WaiterPerc = w.commision
                        .SalesMan = w.name
                    End With
                    RefreshPaintedTransactionGrid(0)

                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Button14_Click_1: " + ex.Message, "Button14_Click_1", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Resets customer-related form state: the advance and serial customer codes, the automatic
    ''' customer discount percentage, the discount adjustments and BillDiscount.
    ''' CurrentBill.Customer is left as it is.
    ''' </summary>
    Sub ClearCustomerInfo()

        advacne_customer_code = ""
        advacne_customer_name = ""
        Auto_Customer_Discount_Perc = 0
        RemovePosDiscountAdjustments(False)
        BillDiscount = 0
        serial_customer_code = ""

    End Sub

    Private Sub btn_remove_sales_rep_Click(sender As Object, e As EventArgs) Handles btn_remove_sales_rep.Click
        Try
            If CurrentBill Is Nothing OrElse CurrentBill.TranList Is Nothing OrElse CurrentBill.TranList.Count = 0 Then
                Exit Sub
            End If
            ' After confirmation, the rep is cleared from the button, from every line (commission
            ' amount set to 0) and from the bill header if one exists. The grid is then redrawn.
            If Code.MsgBox("Are you sure you want to remove the selected sales rep from all bill transactions?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                btn_sales_rep.Text = ""
                btn_sales_rep.Tag = Nothing
                For Each tran As BillTransaction In CurrentBill.TranList
                    tran.SalesRep = ""
                    tran.SalesMan = ""
                    tran.RepPerc = 0
                    tran.CommissionAmt = 0
                Next
                If CurrentBill.Bill IsNot Nothing Then
                    CurrentBill.Bill.WaiterId = ""
                    CurrentBill.Bill.WaiterPerc = 0
                    CurrentBill.Bill.SalesMan = ""
                End If
                RefreshPaintedTransactionGrid(0)
            End If
            ' Runs whether or not the removal was confirmed.
            Safed_time = 0
        Catch ex As Exception
            Code.MsgBox("btn_remove_sales_rep_Click: " + ex.Message, "btn_remove_sales_rep_Click", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
