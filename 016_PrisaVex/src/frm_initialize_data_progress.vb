' Clears business data in bulk. The caller fills List with CodeItem entries and shows the form; on
' Shown, each Code is looked up in TablesByCode and every table listed for it is emptied with a
' DELETE, narrowed by any WHERE text stored after the table's name. All the deletes share one
' SqlTransaction that commits only after the last item, so a run removes either everything asked
' for or nothing. Progress and a result line for each item appear in ProgressBar1 and ListBox1.
' The form closes with OK on success; otherwise it waits for btn_close, which returns Cancel.
Imports System.Data.SqlClient

''' <summary>
''' Runs the data reset for each box ticked on frm_initializing_data (List: the box's Tag as Code,
''' its text as Name), one progress step each, all in one transaction; OK when every step ran.
''' A code clears the tables that the program's own screens write for that data (TablesByCode).
''' </summary>
Public Class frm_initialize_data_progress

    ''' <summary>
    ''' Code must equal a TablesByCode key for anything to be cleared; Name only labels the result
    ''' lines.
    ''' </summary>
    Public Class CodeItem
        Public Property Code As Integer
        Public Property Name As String
    End Class

    ''' <summary>
    ''' An empty list runs no deletes, commits an empty transaction and returns OK.
    ''' </summary>
    Public Property List As List(Of CodeItem) = New List(Of CodeItem)

    ''' <summary>
    ''' The tables each code empties, children before their headers. Where a table also holds other
    ''' data, the entry carries a constant WHERE clause after the table's name: the bills of a status
    ''' or type, the documents of a type, the parties of a type.
    ''' </summary>
    Public Shared ReadOnly TablesByCode As New Dictionary(Of Integer, String()) From {
        {1, {"pos_bill_payment", "pos_cheque_payment", "pos_kids_tran", "pos_leasing_tran", "pos_return_bill", "hold_trans", "bill_vouchers", "TransactionsVoid", "Transactions", "bill_mast",
             "CustTranPaymentDetails", "CUST_TRAN_DETAILS", "CUST_TRAN"}},
        {2, {"shift_master", "day_end_master"}},
        {3, {"float_master"}},
        {4, {"Collection_Master"}},
        {5, {"hold_trans", OfBills("pos_bill_payment", "status = 'H'"), OfBills("pos_kids_tran", "status = 'H'"), OfBills("TransactionsVoid", "status = 'H'"), OfBills("Transactions", "status = 'H'"), "bill_mast WHERE status = 'H'"}},
        {6, {OfBills("pos_bill_payment", "status = 'C'"), OfBills("pos_kids_tran", "status = 'C'"), OfBills("TransactionsVoid", "status = 'C'"), OfBills("Transactions", "status = 'C'"), "bill_mast WHERE status = 'C'"}},
        {7, {"pos_return_bill", OfBills("pos_bill_payment", "billType IN ('CN', 'SR')"), OfBills("TransactionsVoid", "billType IN ('CN', 'SR')"), OfBills("Transactions", "billType IN ('CN', 'SR')"), "bill_mast WHERE billType IN ('CN', 'SR')"}},
        {8, {"CustTranPaymentDetails", "CUST_TRAN_DETAILS", "CUST_TRAN"}},
        {9, {"POS_CN_MASTER"}},
        {10, {"bill_vouchers", "Vouch_Master", "vouch_master_header"}},
        {11, {"Maintainance_details_required", "Maintainance_details"}},
        {100, {"sc_mast_images", "sc_packages_items", "pos_kitchen_printer_items", "po_supp_item", "sc_barcode_state", "SO_SALES_DETAIL", "SC_BAR_CODE", "SC_TRAN", "SC_STAT", "SC_Qty", "sc_mast_pharmcy", "sc_mast_stationary", "SC_MAST"}},
        {101, {"sc_groups"}},
        {102, {"SC_TRAN WHERE DOC_REF IN (SELECT doc_ref FROM dbo.SC_STHD) OR DOC_TYPE = 'SA'", "COST_TRAN WHERE DOC_REF IN (SELECT doc_ref FROM dbo.SC_STHD) OR DOC_TYPE = 'SA'", "SC_STDL", "SC_STHD",
               "scStockTakeTrans", "scStockTakeMaster", "sc_trln_temp", "SC_TRLN WHERE DOC_TYPE = 'SA'", "SC_TRHD WHERE doc_type = 'SA'"}},
        {103, {"price_history"}},
        {104, {"SC_TRLN WHERE DOC_TYPE = 'DI'", "so_in_serials WHERE DOC_REF IN (SELECT doc_ref FROM dbo.SC_TRHD WHERE doc_type = 'DI')", "SC_TRHD WHERE doc_type = 'DI'"}},
        {105, {"SC_TRLN WHERE DOC_TYPE = 'LT'", "so_in_serials WHERE DOC_REF IN (SELECT doc_ref FROM dbo.SC_TRHD WHERE doc_type = 'LT')", "SC_TRHD WHERE doc_type = 'LT'", "sc_fast_stock_transfere"}},
        {106, {"pos_short_items", "pos_short_groups"}},
        {300, {"po_grn_serials", "po_grn_detail", "po_grn_header"}},
        {301, {"sc_doc_terms WHERE doc_type = 'PO'", "po_po_detail WHERE DOC_REF IN (SELECT DOC_REF FROM dbo.po_po_header WHERE DOC_TYPE = 'PO')", "po_po_header WHERE DOC_TYPE = 'PO'"}},
        {302, {"acc_payment_voucher_details", "acc_payment_voucher_header"}},
        {303, {"po_land_cost_details", "po_land_cost_header", "po_po_detail WHERE DOC_REF IN (SELECT DOC_REF FROM dbo.po_po_header WHERE DOC_TYPE = 'PINV')", "po_po_header WHERE DOC_TYPE = 'PINV'"}},
        {304, {"po_pr_detail", "po_pr_header"}},
        {305, {"po_supp_item", "cust_master WHERE ISNULL(CONVERT(nvarchar(50), partyType), N'') IN (N'2', N'Supplier')"}},
        {400, {"so_in_serials WHERE DOC_REF IN (SELECT DOC_REF FROM dbo.SO_IN_HEADER) OR DOC_REF IN (SELECT DOC_REF FROM dbo.SO_SO_HEADER)",
               "sc_doc_terms WHERE doc_ref IN (SELECT DOC_REF FROM dbo.SO_IN_HEADER) OR doc_ref IN (SELECT DOC_REF FROM dbo.SO_SO_HEADER)",
               "cl_sales_invoice_payment", "so_in_discount", "so_in_header_cargo", "SO_IN_DETAIL", "SO_IN_HEADER", "so_DT_detail", "SO_SO_DETAIL", "SO_SO_HEADER"}},
        {401, {"acc_receipt_voucher_details", "acc_receipt_voucher_header"}},
        {402, {"sales_repr"}},
        {403, {"cust_address_master", "cust_master_images", "cust_declare_details", "cust_declare", "cust_master WHERE ISNULL(CONVERT(nvarchar(50), partyType), N'') NOT IN (N'2', N'Supplier')"}},
        {500, {"acc_trans_master", "acc_tran_openbalance", "acc_pdc_history", "acc_pdc_master", "acc_deposit_tran", "acc_withdrawal_trans", "acc_expenses_trans", "acc_transfer_details", "acc_tran_header"}},
        {600, {"hr_slip_salary_details", "hr_salary_allow_dedu", "hr_salary_details", "hr_salary_header"}}
    }

    ''' <summary>A table's rows that belong to the bills of bill_mast that the condition picks.</summary>
    Private Shared Function OfBills(table As String, condition As String) As String
        ' For example, OfBills("Transactions", "status = 'C'") keeps the Transactions rows whose
        ' bill_no and branch_code match a bill_mast row with status 'C'. Because the test reads
        ' bill_mast, each list deletes bill_mast after these tables.
        Return table & " WHERE EXISTS (SELECT 1 FROM dbo.bill_mast b WHERE b.bill_no = " & table & ".bill_no AND b.branch_code = " & table & ".branch_code AND b." & condition & ")"
    End Function

    Private Sub frm_initialize_data_progress_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Shown is raised after the form appears, and Refresh paints it before the blocking work
        ' starts.
        Refresh()
        Dim ok As Boolean = False
        Try
            ' If GetConnection returns Nothing, BeginTransaction throws and the Catch reports it.
            ' When the Using ends without Commit, the transaction is rolled back.
            Using cn As SqlConnection = Code.GetConnection(60), tran = cn.BeginTransaction()
                For Each item In List
                    Dim tables As String() = Nothing
                    ' A code with no entry is only reported, but it still counts as a progress
                    ' step.
                    If TablesByCode.TryGetValue(item.Code, tables) Then
                        ' The tables run in list order. A filter that looks up a header table,
                        ' such as bill_mast or SC_TRHD, must run before that header's own rows are
                        ' deleted, or its subquery would match nothing. Codes 305 and 403 split
                        ' cust_master between them, and ISNULL makes a NULL partyType a
                        ' non-supplier cleared by 403.
                        For Each table In tables
                            ' Splits at the first space only. For example, "bill_mast WHERE status
                            ' = 'H'" becomes the name bill_mast and the rest "WHERE status = 'H'".
                            Dim parts = table.Split(New Char() {" "c}, 2)
                            ' Only the name is bracketed; the rest is appended unchanged. The
                            ' example above becomes DELETE FROM dbo.[bill_mast] WHERE status =
                            ' 'H';
                            Using cmd As New SqlCommand("DELETE FROM dbo.[" & parts(0) & "]" & If(parts.Length > 1, " " & parts(1), "") & ";", cn, tran)
                                ' A timeout of 0 puts no time limit on a delete, since large
                                ' tables can take long to empty.
                                cmd.CommandTimeout = 0
                                cmd.ExecuteNonQuery()
                            End Using
                        Next
                        ' This line is written before the commit; if a later item fails, the rows
                        ' reported here are rolled back as well.
                        ListBox1.Items.Add(item.Name & ": cleared")
                    Else
                        ListBox1.Items.Add(item.Name & ": nothing to clear")
                    End If
                    ' Math.Min keeps Value from going past Maximum, which would throw.
                    ProgressBar1.Value = Math.Min(ProgressBar1.Value + 1, ProgressBar1.Maximum)
                    ' The work runs on the UI thread, so DoEvents lets the list and the bar
                    ' repaint between items.
                    Application.DoEvents()
                Next
                tran.Commit()
                ok = True
            End Using
        Catch ex As Exception
            ListBox1.Items.Add("Stopped, nothing cleared: " & ex.Message)
        End Try
        If ok Then
            DialogResult = DialogResult.OK
        Else
            ' After a failure the form stays open; btn_close lets the user dismiss it with Cancel.
            btn_close.Enabled = True
        End If
    End Sub

    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
