' Sets up and drives the sales invoice screen, which also serves as a credit note screen when
' doc_type is "CN". On load it localizes captions, reads stock and price rules from system
' parameters, fills the payment and currency combos from the database, loads the shared tax
' headers and disables actions the user's page permissions don't cover. Currency selection pushes
' its code and rate to DocumentMaster and its decimal digits to the transaction grid. The
' adjustments dialog works on a copy of documentAdjustments and feeds accepted results back
' through ApplyInvoiceTotals. Printing routes to either the credit note report form or the sales
' invoice report form, and Print_Invoice decides between automatic and prompted printing.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Newtonsoft.Json
Imports LanriDex
Imports GreenTechTaxManager

Partial Public Class SALES_INVOICE
    Inherits MyFrmStyle

    ''' <summary>
    ''' Returns True when any one of the given page ids has a row in the "pages" table of
    ''' Code.dst_pages, so ("0533", "0522") passes if either row exists. Calling it with no ids
    ''' grants access, while a missing dataset or table, or any exception, denies it.
    ''' </summary>
    Private Function HasAnyPagePermission(ParamArray pageIds() As String) As Boolean
        Try
            If pageIds Is Nothing OrElse pageIds.Length = 0 Then Return True
            If Code.dst_pages Is Nothing OrElse Code.dst_pages.Tables.Count = 0 Then Return False
            If Not Code.dst_pages.Tables.Contains("pages") Then Return False

            Dim pagesTable As DataTable = Code.dst_pages.Tables("pages")
            For Each pageId As String In pageIds
                ' Doubling single quotes keeps an id containing an apostrophe from breaking the
                ' DataTable.Select filter expression. Ids that are empty after conversion are
                ' skipped rather than matched.
                Dim safePageId As String = LanriDex.ValueParse.ToStr(pageId, "").Replace("'", "''")
                If safePageId = "" Then Continue For
                If pagesTable.Select("page_id = '" & safePageId & "'").Length > 0 Then Return True
            Next

            Return False
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets every caption through UiText, which picks the English or Arabic string. A failure is
    ''' logged and reported, and captions already set before it stay as they are.
    ''' </summary>
    Private Sub ApplyLocalizedFormText()
        Try
            Dim isArabic As Boolean = IsArabicUi()
            ' Layout stays left-to-right in both languages, so only the text changes when Arabic
            ' is selected.
            Me.RightToLeft = Windows.Forms.RightToLeft.No
            Me.RightToLeftLayout = False

            Me.Text = UiText("Sales Invoice", "فاتورة مبيعات")
            Me.TabPage1.Text = UiText("Invoice", "الفاتورة")
            Me.GroupBox1.Title = UiText("Document Header", "بيانات المستند")
            Me.gp_customer.Title = UiText("Customer Details", "بيانات العميل")
            Me.invoiceLinesCard.Title = UiText("Invoice Lines", "بنود الفاتورة")
            Me.invoiceLinesCard.SummaryText = UiText("Items, discounts, tax, and totals", "الأصناف والخصومات والضريبة والإجماليات")

            Me.Button16.Text = UiText("New", "جديد")
            Me.Button16.ToolTipText = UiText("Start a new sales invoice", "بدء فاتورة مبيعات جديدة")
            Me.btnSave.Text = UiText("Save", "حفظ")
            Me.btnSave.ToolTipText = UiText("Save or post the current sales invoice", "حفظ أو ترحيل فاتورة المبيعات الحالية")
            Me.Button1.Text = UiText("Delete", "حذف")
            Me.Button1.ToolTipText = UiText("Delete the current sales invoice when allowed", "حذف فاتورة المبيعات الحالية عند السماح")
            Me.btnFindDocument.Text = UiText("Find", "بحث")
            Me.btnFindDocument.ToolTipText = UiText("Find an existing sales invoice", "البحث عن فاتورة مبيعات موجودة")
            Me.btnAdjustments.Text = UiText("Adjustments", "تعديلات")
            Me.btnAdjustments.ToolTipText = UiText("Document adjustments", "تعديلات المستند")
            Me.btnPrint.Text = UiText("Print", "طباعة")
            Me.btnPrint.ToolTipText = UiText("Print the current sales invoice", "طباعة فاتورة المبيعات الحالية")
            Me.btn_print_thermall.Text = UiText("Thermal Print", "طباعة حرارية")
            Me.btn_print_thermall.ToolTipText = UiText("Print the current sales invoice on the thermal printer", "طباعة فاتورة المبيعات الحالية على الطابعة الحرارية")
            Me.closebutton.Text = UiText("Close", "إغلاق")
            Me.closebutton.ToolTipText = UiText("Close this sales invoice form", "إغلاق شاشة فاتورة المبيعات")

            Me.Label1.Text = UiText("Doc Ref", "رقم المستند")
            Me.Label2.Text = UiText("Doc Date", "تاريخ المستند")
            Me.Label7.Text = UiText("LPO Date", "تاريخ الطلب")
            Me.lbl_currency.Text = UiText("Currency", "العملة")
            Me.lbl_rate.Text = UiText("Rate", "السعر")
            Me.Label3.Text = UiText("Due Date", "تاريخ الاستحقاق")
            Me.Label24.Text = UiText("Remarks", "ملاحظات")
            Me.lbl_payment_method.Text = UiText("Payment", "الدفع")
            Me.Label8.Text = UiText("Customer", "العميل")
            Me.lbl_address.Text = UiText("Address", "العنوان")
            Me.Label4.Text = UiText("Mobile", "الجوال")
            Me.Label30.Text = UiText("Sales Man", "مندوب المبيعات")
            Me.lbl_receipt_voucher.Text = UiText("Receipt Voucher", "سند قبض")
            Me.lbl_customer_report.Text = UiText("Customer Report", "كشف العميل")
            Me.lbl_edit_customer.Text = UiText("Edit Customer", "تعديل العميل")
            Me.lbl_add_new.Text = UiText("Add New Customer", "عميل جديد")

            Me.btnFindEntity.AccessibleName = UiText("Find customer", "بحث عن عميل")
            Me.btn_find_invoice.AccessibleName = UiText("Find source sales invoice", "بحث عن فاتورة المصدر")

        Catch ex As Exception
            AppErrorLogger.LogException("SALES_INVOICE.ApplyLocalizedFormText", ex, Nothing)
            Code.MsgBox(UiText("Unable to refresh the sales invoice captions.", "تعذر تحديث عناوين شاشة فاتورة المبيعات."), Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Each button keeps its current Enabled state ANDed with the permission, so this method can
    ''' only turn actions off, never back on. Page 0522 gates save, delete and adjustments, while
    ''' printing needs either 0533 or 0522.
    ''' </summary>
    Private Sub ApplySalesInvoiceActionPermissions()
        Try
            Dim canModify As Boolean = Me.HasAnyPagePermission("0522")
            Dim canView As Boolean = Me.HasAnyPagePermission("0533", "0522")

            btnSave.Enabled = btnSave.Enabled AndAlso canModify
            Button1.Enabled = Button1.Enabled AndAlso canModify
            btnAdjustments.Enabled = btnAdjustments.Enabled AndAlso canModify
            btnPrint.Enabled = btnPrint.Enabled AndAlso canView
            btn_print_thermall.Enabled = btn_print_thermall.Enabled AndAlso canView
            ' The receipt voucher link is set outright instead of ANDed, so unlike the buttons it
            ' can be re-enabled by a later call.
            lbl_receipt_voucher.Enabled = Me.HasAnyPagePermission("260", "398")
        Catch ex As Exception
            AppErrorLogger.LogException("SALES_INVOICE.ApplySalesInvoiceActionPermissions", ex, Nothing)
            Code.MsgBox(UiText("Unable to refresh sales invoice permissions.", "تعذر تحديث صلاحيات فاتورة المبيعات."), Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the shared LanriDex.SysTaxHeaders cache only when it is Nothing or empty. Forms that
    ''' share it then reuse the loaded headers instead of reloading them.
    ''' </summary>
    Private Sub EnsureTaxHeadersLoaded()
        Try
            If LanriDex.LanriDex.SysTaxHeaders Is Nothing OrElse LanriDex.LanriDex.SysTaxHeaders.Count = 0 Then
                LanriDex.LanriDex.SysTaxHeaders = GreenTechTaxManager.TaxDataLoader.LoadAllSysTaxHeaders()
            End If
        Catch ex As Exception
            Code.MsgBox("Load tax headers failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the "rate" column of the selected currency row and treats an unparsable or
    ''' non-positive value as 1. The rate is shown with up to six decimals, so 3.750000 displays as
    ''' "3.75". Any exception resets the textbox to "1".
    ''' </summary>
    Private Sub SetCurrencyRateFromSelectedCurrency()
        Try
            Dim selectedCurrency = TryCast(cmb_currency.SelectedItem, DataRowView)
            If selectedCurrency Is Nothing Then Exit Sub

            Dim rateValue As Decimal = LanriDex.ValueParse.ToDec(selectedCurrency("rate"), 1D)
            If rateValue <= 0D Then rateValue = 1D

            txt_rate.Text = rateValue.ToString("0.######")

            ApplySelectedCurrencyFormatToDocumentTransactions(selectedCurrency)

        Catch ex As Exception
            txt_rate.Text = "1"
        End Try
    End Sub

    ''' <summary>
    ''' Copies the currency code and rate onto DocumentMaster, converting the rate to Double, and
    ''' passes the currency's "curr_digit" to the grid. Empty columns fall back to the default
    ''' currency code and the default number of decimals.
    ''' </summary>
    Private Sub ApplySelectedCurrencyFormatToDocumentTransactions(selectedCurrency As DataRowView)
        If selectedCurrency Is Nothing Then Exit Sub

        Dim currencyCode As String = LanriDex.ValueParse.ToStr(selectedCurrency("code"), Code.Default_Currency_Code)
        Dim rateValue As Decimal = LanriDex.ValueParse.ToDec(selectedCurrency("rate"), 1D)
        If rateValue <= 0D Then rateValue = 1D

        If DocumentMaster IsNot Nothing Then
            DocumentMaster.currencyCode = currencyCode
            DocumentMaster.currencyRate = Convert.ToDouble(rateValue)
        End If

        If Me.UsrDocumentTransactions2 IsNot Nothing Then
            Me.UsrDocumentTransactions2.SetCurrency_Decimal(
            LanriDex.ValueParse.ToInt(selectedCurrency("curr_digit"), Code.Default_Currency_Decimal))
        End If
    End Sub

    ''' <summary>
    ''' Prefers the rate the user typed. If that text is blank, zero or negative, the rate is
    ''' re-derived from the selected currency. Example: txt_rate "" gives 0, the combo row's 0.27 is
    ''' written back, and 0.27 is returned. The final check guarantees a positive result, falling
    ''' back to 1.
    ''' </summary>
    Private Function GetCurrencyRateValue() As Decimal
        Dim rateValue As Decimal = LanriDex.ValueParse.ToDec(txt_rate.Text, 0D)
        If rateValue <= 0D Then
            SetCurrencyRateFromSelectedCurrency()
            rateValue = LanriDex.ValueParse.ToDec(txt_rate.Text, 1D)
        End If
        If rateValue <= 0D Then rateValue = 1D
        Return rateValue
    End Function

    ''' <summary>
    ''' Uses the price list selected in the transaction grid's combo. It falls back to the default
    ''' price list code when the combo or its controls are missing or reading them throws.
    ''' </summary>
    Private Function GetSelectedPriceListCode() As String
        Try
            If Me.UsrDocumentTransactions2 IsNot Nothing AndAlso
               Me.UsrDocumentTransactions2.cmbPriceList IsNot Nothing AndAlso
               Me.UsrDocumentTransactions2.cmbPriceList.ComboBox IsNot Nothing Then
                Return LanriDex.ValueParse.ToStr(Me.UsrDocumentTransactions2.cmbPriceList.ComboBox.SelectedValue,
                                                        Code.Default_Price_List_code)
            End If
        Catch ex As Exception
        End Try
        Return Code.Default_Price_List_code
    End Function

    Private Function IsCreditNoteMode() As Boolean
        ' The comparison ignores case, so a doc_type of "cn" also counts as credit note mode.
        Return String.Equals(LanriDex.ValueParse.ToStr(doc_type, ""), "CN", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Switches the header between credit note and invoice mode: the reference label's wording, the
    ''' source-invoice button's visibility and the width of the third header column. Captions and
    ''' permissions are reapplied last, so the button's AccessibleName ends up as the localized
    ''' value from ApplyLocalizedFormText.
    ''' </summary>
    Private Sub ApplyDocumentModeOptions()
        Try
            Dim creditNote As Boolean = IsCreditNoteMode()

            If Label6 IsNot Nothing Then
                Label6.Text = If(creditNote,
                                 If(Code.Selected_language = LanriDex.LanriDex.Language.Arabic, "من فاتورة", "From Doc."),
                                 If(Code.Selected_language = LanriDex.LanriDex.Language.Arabic, "مرجع آخر", "Other Ref."))
            End If

            If btn_find_invoice IsNot Nothing Then
                btn_find_invoice.Visible = creditNote
                btn_find_invoice.Enabled = creditNote
                btn_find_invoice.Cursor = Cursors.Hand
                btn_find_invoice.AccessibleName = If(creditNote, "Find source sales invoice", "Find source document")
                btn_find_invoice.AccessibleDescription = "Select items from another sales invoice."
                ' The "AnyIN" tag matches the copy-from mode that FindCreditNoteSourceInvoice
                ' passes to the grid.
                btn_find_invoice.Tag = "AnyIN"
            End If

            If tlpDocumentHeader IsNot Nothing AndAlso
               tlpDocumentHeader.ColumnStyles.Count > 2 Then
                ' A width of 0 collapses the column holding the source-invoice button outside
                ' credit note mode. The count check avoids an index error when the layout has
                ' fewer than three columns.
                tlpDocumentHeader.ColumnStyles(2).Width = If(creditNote, 38.0F, 0.0F)
            End If

            Me.ApplyLocalizedFormText()
            Me.ApplySalesInvoiceActionPermissions()
        Catch ex As Exception
            Code.MsgBox("ApplyDocumentModeOptions failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Works only in credit note mode. It lets the grid's ProcessCopyFrom pull lines from any sales
    ''' invoice, and errors are shown, not rethrown.
    ''' </summary>
    Private Sub FindCreditNoteSourceInvoice()
        Try
            If Not IsCreditNoteMode() Then Exit Sub
            If UsrDocumentTransactions2 Is Nothing Then Exit Sub

            UsrDocumentTransactions2.ProcessCopyFrom("AnyIN")

        Catch ex As Exception
            Code.MsgBox("Find source invoice failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Recalculates the grid totals first, so the discount, VAT and net amounts passed on are
    ''' current. The document then gets its own list holding the current adjustments before
    ''' DocumentAdjustmentService applies the summary.
    ''' </summary>
    Private Sub ApplyInvoiceTotals(doc As LanriDex.DocumentMasterModel)
        If doc Is Nothing OrElse UsrDocumentTransactions2 Is Nothing Then Exit Sub

        UsrDocumentTransactions2.RefreshTotal()
        doc.DocumentAdjustments = New List(Of LanriDex.DocumentAdjustment)(documentAdjustments)
        LanriDex.DocumentAdjustmentService.ApplySummaryToDocument(
        doc,
        UsrDocumentTransactions2.TotalDiscount,
        UsrDocumentTransactions2.TotalVat,
        UsrDocumentTransactions2.NetAmount)
    End Sub
    ''' <summary>
    ''' Gives the adjustments dialog the document context and the current net amount as its base.
    ''' The foreign-currency base is net divided by rate, rounded to three places away from zero;
    ''' for example, 1000 at a rate of 3.75 gives 266.667.
    ''' </summary>
    Private Sub btnAdjustments_Click(sender As Object, e As EventArgs) Handles btnAdjustments.Click
        Try

            Using dlg As New frm_document_adjustments()
                dlg.DocSide = "SALES"
                dlg.DocType = doc_type
                dlg.DocRef = LanriDex.ValueParse.ToStr(txt_doc_ref.Text, "")
                dlg.BranchCode = LanriDex.ValueParse.ToStr(If(DocumentMaster Is Nothing, Code.Branch_Code, DocumentMaster.branchCode), Code.Branch_Code)
                dlg.CurrencyCode = LanriDex.ValueParse.ToStr(cmb_currency.SelectedValue, Code.Default_Currency_Code)
                dlg.CurrencyRate = GetCurrencyRateValue()
                If UsrDocumentTransactions2 IsNot Nothing Then UsrDocumentTransactions2.RefreshTotal()
                dlg.AdjustmentBaseAmountLc = If(UsrDocumentTransactions2 Is Nothing, 0D, UsrDocumentTransactions2.NetAmount)
                dlg.AdjustmentBaseAmountFc = If(dlg.CurrencyRate <= 0D,
                                                dlg.AdjustmentBaseAmountLc,
                                                Math.Round(dlg.AdjustmentBaseAmountLc / dlg.CurrencyRate, 3, MidpointRounding.AwayFromZero))
                ' The dialog is read-only when the document status is "P", in any case, or when
                ' saving is not allowed.
                dlg.ReadOnlyMode = (Not DocumentMaster Is Nothing AndAlso String.Equals(DocumentMaster.status, "P", StringComparison.OrdinalIgnoreCase)) OrElse
                Not btnSave.Enabled
                ' The dialog edits a copy, so cancelling leaves documentAdjustments untouched.
                ' Only an OK result replaces the list, with Nothing becoming an empty list, and
                ' totals are recomputed.
                dlg.Adjustments = New List(Of LanriDex.DocumentAdjustment)(documentAdjustments)
                If dlg.ShowDialog(Me) = DialogResult.OK Then
                    documentAdjustments = If(dlg.Adjustments, New List(Of LanriDex.DocumentAdjustment)())
                    If DocumentMaster IsNot Nothing Then
                        DocumentMaster.DocumentAdjustments = documentAdjustments
                    End If
                    ApplyInvoiceTotals(DocumentMaster)
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Adjustments failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Routes the grid's request through the button only while it is enabled, so the permission and
    ''' mode gating on btnAdjustments still applies.
    ''' </summary>
    Private Sub UsrDocumentTransactions2_DocumentAdjustmentsRequested(sender As Object, e As EventArgs) Handles UsrDocumentTransactions2.DocumentAdjustmentsRequested
        If btnAdjustments IsNot Nothing AndAlso btnAdjustments.Enabled Then btnAdjustments.PerformClick()
    End Sub

    ''' <summary>
    ''' True only when at least one non-null line has a non-blank item code, so empty placeholder
    ''' rows don't count.
    ''' </summary>
    Private Function HasInvoiceLines() As Boolean
        Return UsrDocumentTransactions2 IsNot Nothing AndAlso
           UsrDocumentTransactions2.DocumentMaster IsNot Nothing AndAlso
           UsrDocumentTransactions2.DocumentMaster.items IsNot Nothing AndAlso
           UsrDocumentTransactions2.DocumentMaster.items.Any(Function(it) it IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(it.ItemCode))
    End Function


    ''' <summary>
    ''' Builds the payment choices from cash and bank accounts in one UNION, with bank accounts
    ''' lacking a class labelled 'Cheques'. A synthetic credit sales row is then appended. The
    ''' combo's value is acc_ref, so the credit row selects as "0", and no entry is preselected. A
    ''' missing connection returns silently.
    ''' </summary>
    Private Sub Load_payments()
        Using con As SqlConnection = Code.GetConnection(60)
            If con Is Nothing Then Exit Sub

            Try
                Dim dt As New DataTable

                Using cmd As New SqlClient.SqlCommand("
                SELECT 
                    cash_ref AS code,
                    cash_name AS name,
                    acc_ref,
                    N'Cash' AS acc_class,
                    UNEDIFACT
                FROM acc_cash_master

                UNION ALL

                SELECT 
                    bank_ref AS code,
                    bank_name AS name,
                    acc_ref,
                    ISNULL(acc_class, 'Cheques') AS acc_class,
                    UNEDIFACT
                FROM acc_bank_master
            ", con)

                    ' A CommandTimeout of 0 lets the query run with no time limit.
                    cmd.CommandTimeout = 0

                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using

                End Using

                ' 🔹 إضافة Credit Sales
                Dim r As DataRow = dt.NewRow()
                r("code") = "0"
                r("name") = "Credit Sales بيع اجل"
                r("acc_ref") = "0"
                r("acc_class") = "Credit"
                dt.Rows.Add(r)
                ' AcceptChanges marks the appended row as unchanged, so the table shows no pending
                ' additions.
                dt.AcceptChanges()

                With cmb_payment
                    .DataSource = dt
                    .DisplayMember = "name"
                    .ValueMember = "acc_ref"
                    .SelectedIndex = -1
                End With

            Catch ex As Exception
                Code.MsgBox("Load_payments failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Loads only active currencies, converting the rate to decimal with
    ''' Code.Default_Currency_Decimal decimal places. The currency code becomes the combo's value,
    ''' which the load handler uses to select the default currency.
    ''' </summary>
    Private Sub Load_Currency()
        Try
            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using cmd As New SqlClient.SqlCommand("
SELECT 
    code,
    name,
    CONVERT(decimal(18," & Code.Default_Currency_Decimal & "), rate) AS rate,
    acc_ref,
    curr_digit
FROM Curr_Master
WHERE ISNULL(active,0)=1
", con)
                    cmd.CommandTimeout = 0
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Dim dt As New DataTable
                        da.Fill(dt)
                        cmb_currency.DataSource = dt
                        cmb_currency.ValueMember = "code"
                        cmb_currency.DisplayMember = "name"
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Load_Currency failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Order matters: captions, grid style and mode options come before data so the layout is
    ''' settled. Parameters, dates, combos and tax headers follow. The default currency is selected
    ''' last so its rate can be read from the loaded rows. Loaded is set even when setup fails, and
    ''' the form is then cleared with mode and permissions applied again.
    ''' </summary>
    Private Sub SALES_INVOICE_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.WindowState = FormWindowState.Maximized
        Try
            ApplyLocalizedFormText()
            ConfigureInvoiceGridStyle()
            ApplyDocumentModeOptions()
            ' Each flag is True only when its parameter equals "Yes", ignoring case. A missing
            ' parameter is treated as "No".
            check_stock_before_sales = LanriDex.ValueParse.ToBool(String.Equals(CStr(mycon.IsNull(Code.get_system_parameter_value("block_sales_no_stock"), "No")), "Yes", StringComparison.OrdinalIgnoreCase), False)
            block_sale_less_tag_price = LanriDex.ValueParse.ToBool(String.Equals(CStr(mycon.IsNull(Code.get_system_parameter_value("block_sale_less_tag_price"), "No")), "Yes", StringComparison.OrdinalIgnoreCase), False)
            Effect_Stock = LanriDex.ValueParse.ToBool(String.Equals(CStr(mycon.IsNull(Code.get_system_parameter_value("sales_invoice_minus_Stock"), "No")), "Yes", StringComparison.OrdinalIgnoreCase), False)
            Dim today_date As String = Format(Date.Today, Code.GlobalDatedFromat)
            txt_doc_date.Text = today_date
            txt_due_date.Text = today_date
            txt_lpo_date.Text = today_date
            Load_payments()
            Load_Currency()
            EnsureTaxHeadersLoaded()
            ApplySalesInvoiceActionPermissions()
            If cmb_currency.DataSource IsNot Nothing Then
                cmb_currency.SelectedValue = Code.Default_Currency_Code
                ' The rate is set explicitly after selecting the default currency instead of
                ' waiting for a selection event.
                SetCurrencyRateFromSelectedCurrency()
            End If
        Catch ex As Exception
            Code.MsgBox("purchase_invoice_Load failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
        Me.Loaded = True
        ClearForm()
        ApplyDocumentModeOptions()
        ApplySalesInvoiceActionPermissions()
    End Sub

    Private Sub ConfigureInvoiceGridStyle()
        If UsrDocumentTransactions2 Is Nothing Then Exit Sub

        UsrDocumentTransactions2.UseAlternatingRowStyle = False
        UsrDocumentTransactions2.UseReadOnlyColumnBackColor = False
    End Sub

    ''' <summary>
    ''' Credit notes go to the credit note report form and everything else to the sales invoice
    ''' report. Both are limited to this one reference and its document date, with all statuses
    ''' included. The report is triggered only when a document reference exists.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        If IsCreditNoteMode() Then
            Dim fm_report As New frm_creditNote_reports With {
                .doc_type = doc_type
            }
            fm_report.txtDocRefFrom.Text = txt_doc_ref.Text
            fm_report.txtDocRefTo.Text = txt_doc_ref.Text
            fm_report.MaskedTextBox1.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
            fm_report.MaskedTextBox2.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
            fm_report.Usr_document_status1.chk_all.Checked = True
            If Not txt_doc_ref.Text = "" Then fm_report.btnPrint_Click(Me, New EventArgs)
            Exit Sub
        End If

        Dim fm As New frmSalesInvoice_Report With {
            .doc_type = doc_type
        }
        fm.txtDocRefFrom.Text = txt_doc_ref.Text
        fm.txtDocRefTo.Text = txt_doc_ref.Text
        fm.MaskedTextBox1.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
        fm.MaskedTextBox2.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
        fm.Usr_document_status1.chk_all.Checked = True
        If Not txt_doc_ref.Text = "" Then fm.btnPrint_Click(Me, New EventArgs)

    End Sub

    ''' <summary>
    ''' The status decides which parameter applies: "O" uses auto_print_open_sales_invoice and "P"
    ''' uses auto_print_sales. An exact "Yes" prints automatically; otherwise the Print_Msg prompt
    ''' decides, and a Yes answer prints non-automatically. Other status values print nothing. These
    ''' comparisons are case-sensitive, unlike the ones in the load handler.
    ''' </summary>
    Public Sub Print_Invoice(st As String)
        Using fm As New Print_Msg
        Dim auto_print_sales As String = CStr(mycon.IsNull(Code.get_system_parameter_value("auto_print_sales"), "No"))
        Dim auto_print_Open_sales As String = CStr(mycon.IsNull(Code.get_system_parameter_value("auto_print_open_sales_invoice"), "No"))
        Select Case st
            Case "O"
                If auto_print_Open_sales = "Yes" Then
                    PrintInvoice(True)
                Else
                    If fm.ShowDialog = DialogResult.Yes Then
                        PrintInvoice(False)
                    End If

                End If
            Case "P"
                If auto_print_sales = "Yes" Then
                    PrintInvoice(True)
                Else
                    If fm.ShowDialog = DialogResult.Yes Then
                        PrintInvoice(False)
                    End If
                End If
        End Select
        End Using
    End Sub

    ''' <summary>
    ''' Uses the same routing as the Print button but leaves the date range blank, so only the
    ''' reference filters. It passes AutoPrint through and starts printing without checking that a
    ''' reference exists.
    ''' </summary>
    Public Sub PrintInvoice(AutoPrint As Boolean)
        If IsCreditNoteMode() Then
            Dim fm_report As New frm_creditNote_reports With {
                .doc_type = doc_type,
                .AutoPrint = AutoPrint
            }
            fm_report.txtDocRefFrom.Text = txt_doc_ref.Text
            fm_report.txtDocRefTo.Text = txt_doc_ref.Text
            fm_report.MaskedTextBox1.Text = ""
            fm_report.MaskedTextBox2.Text = ""
            fm_report.Usr_document_status1.chk_all.Checked = True
            fm_report.btnPrint_Click(Me, New EventArgs)
            Exit Sub
        End If

        Dim fm As New frmSalesInvoice_Report With {
            .doc_type = doc_type,
            .AutoPrint = AutoPrint
        }
        fm.txtDocRefFrom.Text = txt_doc_ref.Text
        fm.txtDocRefTo.Text = txt_doc_ref.Text
        fm.MaskedTextBox1.Text = ""
        fm.MaskedTextBox2.Text = ""
        fm.Usr_document_status1.chk_all.Checked = True
        fm.btnPrint_Click(Me, New EventArgs)
    End Sub

End Class
