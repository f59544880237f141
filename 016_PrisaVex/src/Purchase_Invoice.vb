' Enters and saves purchase invoices of doc type PINV, either from the back office or from the
' till. Load_Lists fills the currency, store and payment lists first, so that load_document can
' select saved values in them. load_document fills the header and the lines grid from
' PurchaseInvoiceRepository, or starts a blank invoice. Saving checks the supplier and payment,
' asks Post for the status, and passes one context to SaveDocument. A successful save prints the
' invoice and reloads it by the returned reference. The shared state is DocumentMaster, doc_trn
' and the Button10 enabled flag, which load_document resets on every load.
Imports System.Data.SqlClient
Imports LanriDex

''' <summary>
''' Purchase invoice entry (doc type PINV), the sister screen of purchase_return: a supplier, a
''' store, a payment account and the lines in UsrDocumentTransactions. It loads and saves through
''' PurchaseInvoiceRepository (PO_PO_HEADER / PO_PO_DETAIL, the ledger and UPDATESC_TRAN_PINV when
''' posted). Opened from the POS with FromPOS, a paid invoice also records the cash-out of the
''' shift.
''' </summary>
Public Class Purchase_Invoice
    ''' <summary>
    ''' Shift id and date arrive as text; saving turns them into a number with Val and into a date
    ''' with IsDate, falling back to the invoice date.
    ''' </summary>
    Public Property shift_id As String
    Public Property shift_date As String
    Public Property FromPOS As Boolean = False
    Public Property DocumentMaster As DocumentMasterModel

    Dim doc_type As String = "PINV"
    ''' <summary>
    ''' Transaction number read from the loaded header's "trn" column and passed back to the save as
    ''' DocTrn. It is 0 for a new invoice.
    ''' </summary>
    Dim doc_trn As Integer

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Close()
    End Sub

    Private Sub Purchase_Invoice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        ' Lists load first, because load_document sets SelectedValue on these combos and needs
        ' their items to exist.
        Load_Lists()
        load_document("")
    End Sub

    ''' <summary>
    ''' Currencies, stores and payment accounts, read as purchase_return reads them: at the till
    ''' the currencies count as cash and the payment methods follow; in the back office the cash
    ''' and bank accounts. Credit (acc_ref "0") comes last.
    ''' </summary>
    Public Sub Load_Lists()
        Try
            Dim str As String = "select * from curr_master;select code,name,acc_ref from sc_loc order by name;"
            If FromPOS Then
                str &= "select code,name,acc_ref,'C' as PAYMODETYPE from Curr_Master where isnull(active,0)=1;"
                str &= "select code,name,acc_ref,'O' as PAYMODETYPE from payment_method where isnull(active,0)=1;"
            Else
                str &= "select cash_ref as code,cash_name as name,acc_ref,'C' as PAYMODETYPE from acc_cash_master;"
                str &= "select bank_ref as code,bank_name as name,acc_ref,'O' as PAYMODETYPE from acc_bank_master;"
            End If
            Dim ds As New DataSet
            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing Then Exit Sub
                Using da As New SqlDataAdapter(str, cn)
                    da.Fill(ds)
                End Using
            End Using
            ' Table order follows the query order: 0 currencies, 1 stores, 2 and 3 the two payment
            ' sources.
            cmb_currency.DataSource = ds.Tables(0)
            cmb_currency.DisplayMember = "name"
            cmb_currency.ValueMember = "code"
            cmb_currency.SelectedValue = Default_Currency_Code
            cmb_location.DataSource = ds.Tables(1)
            cmb_location.DisplayMember = "name"
            cmb_location.ValueMember = "code"
            cmb_location.SelectedValue = Default_Location_Code
            cmb_location.Enabled = GetRights(Code.Rights.allowchooseinventory, False)
            ' Both payment queries return the same four columns, so the merge appends rows, and
            ' PAYMODETYPE tells cash ('C') from other ('O') rows.
            ds.Tables(2).Merge(ds.Tables(3))
            ' The credit row is added after the merge so it sits last, with acc_ref "0" and an
            ' empty PAYMODETYPE.
            Dim credit = ds.Tables(2).Rows.Add()
            credit("code") = "0"
            credit("name") = "Credit Purchase شراء اجل"
            credit("acc_ref") = "0"
            credit("PAYMODETYPE") = ""
            cmb_payment.DataSource = ds.Tables(2)
            cmb_payment.DisplayMember = "name"
            cmb_payment.ValueMember = "acc_ref"
            ' No payment is preselected, so the save refuses to run until the user picks one.
            cmb_payment.SelectedIndex = -1
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub cmb_currency_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedIndexChanged
        Dim r As DataRowView = TryCast(cmb_currency.SelectedItem, DataRowView)
        ' Only a currency row that has a "rate" column sets the rate; a null rate shows as 1.
        If r IsNot Nothing AndAlso r.Row.Table.Columns.Contains("rate") Then txt_rate.Text = mycon.IsNull(r("rate"), 1)
    End Sub

    ''' <summary>
    ''' Loads an invoice through the repository into the form and the lines; an unknown or empty
    ''' reference gives a new invoice. A posted or deleted invoice can no longer be saved.
    ''' </summary>
    Public Sub load_document(ByVal doc As String)
        Try
            Dim ds As DataSet = Nothing
            Dim loaded As DocumentMasterModel = Nothing
            If doc <> "" Then
                Using cn As SqlConnection = GetConnection(60)
                    loaded = PurchaseInvoiceRepository.LoadPurchaseOrder(cn, doc, ds)
                End Using
            End If
            ' Reset on every load so a new invoice never keeps the previous invoice's transaction
            ' number or a disabled save button.
            doc_trn = 0
            Button10.Enabled = True
            ' A loaded model without a docRef is treated the same as a missing one and starts a
            ' blank invoice.
            If loaded IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(loaded.docRef) Then
                DocumentMaster = loaded
                If ds IsNot Nothing AndAlso ds.Tables(0).Rows.Count > 0 AndAlso ds.Tables(0).Columns.Contains("trn") Then doc_trn = Val(mycon.IsNull(ds.Tables(0).Rows(0)("trn"), 0))
                txt_doc_ref.Text = loaded.docRef
                txt_doc_date.Text = Format(loaded.docDate, GlobalDatedFromat)
                If loaded.entityMaster IsNot Nothing Then
                    txt_supp_code.Text = loaded.entityMaster.CustomerCode
                    txt_supp_name.Text = loaded.entityMaster.Name
                End If
                txt_other_ref.Text = loaded.otherRef
                txt_rmarks.Text = loaded.Remarks
                cmb_currency.SelectedValue = mycon.IsNull(loaded.currencyCode, Default_Currency_Code)
                txt_rate.Text = loaded.currencyRate
                If Not String.IsNullOrWhiteSpace(loaded.InvCode) Then cmb_location.SelectedValue = loaded.InvCode
                If Not String.IsNullOrWhiteSpace(loaded.PaymentAccRef) Then cmb_payment.SelectedValue = loaded.PaymentAccRef
                ' Status "P" or "D" in any letter case disables saving; any other status,
                ' including empty, leaves it enabled.
                Button10.Enabled = Not {"P", "D"}.Contains(CStr(mycon.IsNull(loaded.status, "")).ToUpper())
            Else
                DocumentMaster = New DocumentMasterModel() With {.docRef = "", .docType = doc_type, .docDate = Now.Date, .lpoDate = Now.Date, .dueDate = Now.Date,
                    .branchCode = Branch_Code, .InvCode = mycon.IsNull(cmb_location.SelectedValue, Default_Location_Code), .currencyCode = Default_Currency_Code,
                    .currencyRate = 1, .PriceListCode = Default_Price_List_code, .entityMaster = New CustomerMaster(), .items = New List(Of BillTransaction)()}
                txt_doc_ref.Text = ""
            End If
            ' Store and price list are handed to the lines control before initialGrid, so the grid
            ' is built with this invoice's settings.
            UsrDocumentTransactions2.selectedInventoryCode = mycon.IsNull(DocumentMaster.InvCode, Default_Location_Code)
            UsrDocumentTransactions2.selectedPriceList = mycon.IsNull(DocumentMaster.PriceListCode, Default_Price_List_code)
            UsrDocumentTransactions2.initialGrid(DocumentMaster)
            UsrDocumentTransactions2.RefreshTotal()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        For Each t As TextBox In {txt_doc_ref, txt_supp_code, txt_supp_name, txt_other_ref, txt_rmarks}
            t.Clear()
        Next
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        cmb_currency.SelectedValue = Default_Currency_Code
        cmb_payment.SelectedIndex = -1
        ' After clearing the header, reloading with "" also rebuilds DocumentMaster and the grid
        ' as a new invoice.
        load_document("")
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim f As New frm_find_document
        f.doc_type = doc_type
        ' The chosen row's "Doc Ref" cell is loaded; Cancel leaves the current invoice untouched.
        If f.ShowDialog = DialogResult.OK Then load_document(f.DataGridView1.SelectedRows.Item(0).Cells("Doc Ref").Value)
    End Sub

    Private Sub txt_supp_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_supp_code.DoubleClick
        Using help_ As New Supp_List_Help
            help_.Backoffice_mode = True
            If help_.ShowDialog() = DialogResult.OK AndAlso help_.Selected_Supplier IsNot Nothing Then
                txt_supp_code.Text = mycon.IsNull(help_.Selected_Supplier.Cells("code").Value, "")
                txt_supp_name.Text = mycon.IsNull(help_.Selected_Supplier.Cells("name").Value, "")
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Asks Post for the status and saves the invoice through PurchaseInvoiceRepository.SaveDocument
    ''' in one transaction. The payment account and, from the POS, the shift's cash-out go with it.
    ''' </summary>
    Public Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' Checks run in order (supplier, then payment, then the Post dialog), and any of them
        ' failing saves nothing.
        If txt_supp_code.Text = "" Then
            MsgBox("Please,select supplier!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If cmb_payment.SelectedIndex < 0 Then
            MsgBox("Please,select payment method !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        Dim ps As New Post(doc_type)
        If ps.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' Commits a cell still being edited, so the last typed value is in the items read below.
        UsrDocumentTransactions2.DataGridView1.EndEdit()

        ' Prefers the lines control's own model, since that is where grid edits live, and falls
        ' back to the form's DocumentMaster.
        Dim source As List(Of BillTransaction) = If(UsrDocumentTransactions2.DocumentMaster IsNot Nothing, UsrDocumentTransactions2.DocumentMaster.items, DocumentMaster.items)
        Dim items As New List(Of BillTransaction)
        ' Rows with neither item code nor barcode are dropped. For example, three grid rows with
        ' one left blank save two lines.
        If source IsNot Nothing Then items.AddRange(source.Where(Function(t) t IsNot Nothing AndAlso (Not String.IsNullOrWhiteSpace(t.ItemCode) OrElse Not String.IsNullOrWhiteSpace(t.Barcode))))

        ' Invoice date falls back to today when the text is not a valid date, and the same date is
        ' used for supplier and due dates.
        Dim docDate As Date = If(IsDate(txt_doc_date.Text), CDate(txt_doc_date.Text), Now.Date)
        Dim pay As DataRowView = TryCast(cmb_payment.SelectedItem, DataRowView)
        Dim rate As Decimal = Val(mycon.IsNull(txt_rate.Text, 1))
        Dim ctx As New PurchaseInvoiceRepository.PurchaseInvoiceContext With {
            .DocStatus = ps.status, .DocRef = txt_doc_ref.Text, .DocType = doc_type, .BranchCode = If(String.IsNullOrWhiteSpace(DocumentMaster?.branchCode), Branch_Code, DocumentMaster.branchCode), .DocDate = docDate,
            .SuppCode = txt_supp_code.Text, .SuppName = txt_supp_name.Text, .Mobile = "",
            .CurrCode = mycon.IsNull(cmb_currency.SelectedValue, Default_Currency_Code), .Rate = rate, .CurrencyRate = rate,
            .BaseAmount = UsrDocumentTransactions2.NetAmount, .DiscountAmount = UsrDocumentTransactions2.TotalDiscount,
            .Remarks = txt_rmarks.Text, .PaymentAccRef = mycon.IsNull(cmb_payment.SelectedValue, "0"), .DocTrn = doc_trn,
            .SuppRef = txt_other_ref.Text, .SuppDate = docDate, .DueDate = docDate,
            .InvCode = mycon.IsNull(cmb_location.SelectedValue, Default_Location_Code), .FromPOS = FromPOS, .Items = items,
            .SelectedLanguage = If(Selected_language = LanriDex.LanriDex.Language.English, LanriDex.LanriDex.Language.English, LanriDex.LanriDex.Language.Arabic),
            .PosId = Val(pos_id), .UserId = Val(usr_id)}
        ' The shift's cash-out goes with the save only at the till; the pay row's PAYMODETYPE and
        ' code tell the repository which kind of payment it was.
        If FromPOS AndAlso pay IsNot Nothing Then
            ctx.PosCash = New PurchaseInvoiceRepository.PosCashInfo With {
                .NetAmount = UsrDocumentTransactions2.NetAmount, .ShiftId = Val(shift_id),
                .ShiftDate = If(IsDate(shift_date), CDate(shift_date), docDate),
                .PayModeType = mycon.IsNull(pay("PAYMODETYPE"), ""), .PayCode = mycon.IsNull(pay("code"), "")}
        End If

        Dim saved_ref As String = ""
        Using cn As SqlConnection = GetConnection(60)
            ' SaveDocument returns success and fills saved_ref. On failure the repository's last
            ' message is shown and nothing is printed or reloaded.
            If PurchaseInvoiceRepository.SaveDocument(cn, ctx, saved_ref, mycon.IsNull(get_system_parameter_value("purchase_acc_ref"), ""),
                                                      mycon.IsNull(get_system_parameter_value("inventory_acc_method"), ""), Branch_Code, usr_id, Default_Currency_Code) Then
                txt_doc_ref.Text = saved_ref
            Else
                MsgBox(PurchaseInvoiceRepository.GetLastFailureMessage("Save failed."), "Purchase Invoice", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        End Using
        ' Printing comes before the reload, using the new reference already placed in txt_doc_ref.
        ' The reload then disables saving for a posted invoice.
        Print_Invoice()
        load_document(saved_ref)
    End Sub

    ''' <summary>Prints this invoice through the purchase invoice report, as the return screen does.</summary>
    Private Sub Print_Invoice()
        ' Without a reference there is nothing to print, so an unsaved invoice is skipped.
        If txt_doc_ref.Text = "" Then Exit Sub
        Dim rpt As New Pop_Purchase_iNVOICE_Report
        ' Using the same reference as range start and end, with blank dates and all statuses,
        ' selects exactly this one invoice.
        rpt.txtDocRefFrom.Text = txt_doc_ref.Text
        rpt.txtDocRefTo.Text = txt_doc_ref.Text
        rpt.MaskedTextBox1.Text = ""
        rpt.MaskedTextBox2.Text = ""
        rpt.Usr_document_status1.chk_all.Checked = True
        ' The print handler is called directly, so the report form prints without being shown.
        rpt.btnPrint_Click(Me, New EventArgs)
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Print_Invoice()
    End Sub

End Class
