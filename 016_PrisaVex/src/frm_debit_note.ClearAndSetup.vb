' Handles the debit note form's housekeeping: loading and saving its one terms row, resetting and
' deleting the document, localizing captions, gating actions by page permissions, and keeping the
' currency rate and adjustments in step with the lines grid. DocumentMaster, documentAdjustments,
' dst_doc's "terms" table and the Enabled state of the action buttons are shared between these
' methods. ClearForm rebuilds DocumentMaster and then calls ApplyDocumentModeOptions, which
' refreshes captions and then permissions. Permission checks only ever switch buttons off, so
' callers must re-enable a button before calling ApplySalesInvoiceActionPermissions.
Imports LanriDex

Partial Public Class frm_debit_note
    Inherits MyFrmStyle

    ''' <summary>
    ''' Reads at most one terms row for this document, keyed by reference, the form's doc_type and
    ''' branch. The branch falls back to Code.Branch_Code when the given value is blank.
    ''' </summary>
    Private Sub LoadDocumentTerms(con As SqlClient.SqlConnection, docRef As String, branchCode As String)
        EnsureTermsDataSet()
        ' The table and button caption are reset before any early exit, so a document without
        ' stored terms never shows the previous document's terms.
        dst_doc.Tables("terms").Rows.Clear()
        btn_terms.Text = UiText("Terms", "الشروط")
        If con Is Nothing OrElse String.IsNullOrWhiteSpace(docRef) Then Exit Sub
        ' TOP (1) matches SaveDocumentTerms, which writes a single row per key. The row is copied
        ' into dst_doc so the data reader is not kept open.
        Using cmd As New SqlClient.SqlCommand("SELECT TOP (1) condition_en_details, condition_ar_details, name FROM sc_doc_terms WITH (NOLOCK) WHERE doc_ref=@doc_ref AND doc_type=@doc_type AND branch_code=@branch_code", con)
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
            cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 20).Value = doc_type
            cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(branchCode, Code.Branch_Code)
            Using reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
                If reader.Read() Then
                    Dim r As DataRow = dst_doc.Tables("terms").Rows.Add
                    r("condition_en_details") = ValueParse.ToStr(reader("condition_en_details"), "")
                    r("condition_ar_details") = ValueParse.ToStr(reader("condition_ar_details"), "")
                    r("name") = ValueParse.ToStr(reader("name"), "")
                    ' The button shows the stored terms name; the default caption is passed as the
                    ' fallback for a missing name.
                    btn_terms.Text = ValueParse.ToStr(r("name"), UiText("Terms", "الشروط"))
                End If
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Replaces the stored terms for the saved document by deleting and then inserting. It uses the
    ''' document's own docType rather than the form field, and gets its command from the save
    ''' context, so it runs on whatever connection that context supplies.
    ''' </summary>
    Private Sub SaveDocumentTerms(ctx As SalesInvoiceSaveContext)
        If ctx Is Nothing OrElse ctx.Document Is Nothing Then Exit Sub
        EnsureTermsDataSet()
        Using cmd As SqlClient.SqlCommand = ctx.CreateCommand
            ' The delete always runs, so clearing the terms table on the form removes previously
            ' stored terms at the next save.
            cmd.CommandText = "DELETE FROM sc_doc_terms WHERE doc_ref=@doc_ref AND doc_type=@doc_type AND branch_code=@branch_code"
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = ctx.Document.docRef
            cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 20).Value = ctx.Document.docType
            cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(ctx.Document.branchCode, Code.Branch_Code)
            cmd.ExecuteNonQuery()

            ' With no terms row, the document is left with no terms after the delete above.
            If dst_doc.Tables("terms").Rows.Count = 0 Then Exit Sub
            Dim r As DataRow = dst_doc.Tables("terms").Rows(0)
            ' The same command object is reused for the insert. Without clearing the parameters,
            ' the insert would add a second set with the same names.
            cmd.Parameters.Clear()
            cmd.CommandText = "INSERT INTO sc_doc_terms (doc_ref, doc_type, condition_en_details, condition_ar_details, name, branch_code) VALUES (@doc_ref, @doc_type, @condition_en_details, @condition_ar_details, @name, @branch_code)"
            cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = ctx.Document.docRef
            cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 20).Value = ctx.Document.docType
            ' The condition texts are NVarChar with no size, so long multi-language text is not
            ' cut to a fixed length here.
            cmd.Parameters.Add("@condition_en_details", SqlDbType.NVarChar).Value = ValueParse.ToStr(r("condition_en_details"), "")
            cmd.Parameters.Add("@condition_ar_details", SqlDbType.NVarChar).Value = ValueParse.ToStr(r("condition_ar_details"), "")
            cmd.Parameters.Add("@name", SqlDbType.NVarChar, 250).Value = ValueParse.ToStr(r("name"), "")
            cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(ctx.Document.branchCode, Code.Branch_Code)
            cmd.ExecuteNonQuery()
        End Using
    End Sub
    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click 'close form
        Me.Close()
    End Sub
    ''' <summary>
    ''' Reuses the customer field's double-click handler, so both paths open the same customer
    ''' search.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click 'find customer
        TextBox4_DoubleClick(sender, New EventArgs)
    End Sub
    ''' <summary>
    ''' Deletes the loaded document after confirmation. The form is cleared only when the repository
    ''' reports success; a failure shows its message and leaves the document on screen.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'Delete
        Try
            Dim docRef As String = txt_doc_ref.Text
            If String.IsNullOrWhiteSpace(docRef) Then Exit Sub
            If DocumentMaster Is Nothing Then Exit Sub
            Dim r As MsgBoxResult = Code.MsgBox("Are you sure you want to delete this document?",,, MsgBoxStyle.YesNo)
            ' Exits unless the user answered Yes: the comparison with Yes is made first, and its
            ' result is then compared with False.
            If r = MsgBoxResult.Yes = False Then Exit Sub
            If IsNothing(DocumentMaster) = False Then
                Using con As SqlClient.SqlConnection = Code.GetConnection(60)
                    If con Is Nothing Then Exit Sub
                    Dim result = DocumentDeleteRepository.Delete(con, DocumentMaster, Code.usr_id, Code.Business_type, False)
                    If result.Result = False Then
                        Code.MsgBox(result.Message,,, MsgBoxStyle.Critical)
                        Exit Sub
                    End If
                    ' ClearForm builds a fresh DocumentMaster. Save is re-enabled before the
                    ' permission pass, because that pass can only turn buttons off.
                    ClearForm()
                    Button10.Enabled = True
                    ApplySalesInvoiceActionPermissions()
                End Using
            End If
        Catch ex As Exception
            Code.MsgBox("Delete document failed: " & ex.Message,,, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Starts a new document. Save and Delete are switched on first, and
    ''' ApplySalesInvoiceActionPermissions then turns them back off if the user lacks rights.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Try
            ClearForm()
            Button10.Enabled = True
            Button1.Enabled = True
            ApplySalesInvoiceActionPermissions()
            ' The dates are set here as well as in ClearForm, because ClearForm does nothing until
            ' the form has finished loading.
            Dim currentDateText = Format(DateTime.Today, Code.GlobalDatedFromat)
            txt_doc_date.Text = currentDateText
            txt_due_date.Text = currentDateText
            txt_lpo.Text = String.Empty
            If cmb_currency.DataSource IsNot Nothing Then cmb_currency.SelectedValue = Code.Default_Currency_Code
            UsrDocumentTransactions2.RefreshTotal()
        Catch ex As Exception
            Code.MsgBox("Button16_Click failed: " & ex.Message,,, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Resets every header field and replaces DocumentMaster with a new model. The new model
    ''' carries the form's doc_type, the current branch and the default location.
    ''' </summary>
    Private Sub ClearForm()
        Try
            ' During form construction, controls and data sources may not be ready yet, so the
            ' reset is skipped until Loaded is set.
            If Loaded = False Then Exit Sub
            txt_doc_ref.Text = String.Empty
            txt_cust_code.Text = String.Empty
            txt_cust_name.Text = String.Empty
            txt_cust_code.Tag = Nothing
            selectedAddressCode = Nothing
            Dim currentDateText = Format(DateTime.Today, Code.GlobalDatedFromat)
            txt_doc_date.Text = currentDateText
            txt_due_date.Text = currentDateText
            txt_lpo.Text = String.Empty
            lpoReference = String.Empty
            txt_mobile.Text = String.Empty
            txt_other_ref.Text = String.Empty
            ' The exchange rate starts at 1 and is then overwritten by the default currency's rate
            ' when the currency list is bound.
            txt_rate.Text = 1
            txt_rmarks.Text = String.Empty
            txt_sales_man.Text = String.Empty
            txt_sales_name.Text = String.Empty
            If cmb_currency.DataSource IsNot Nothing Then
                cmb_currency.SelectedValue = Code.Default_Currency_Code
                SetCurrencyRateFromSelectedCurrency()
            End If
            Button10.Enabled = True
            cmb_address.DataSource = Nothing
            DocumentMaster = New DocumentMasterModel
            DocumentMaster.docType = doc_type
            DocumentMaster.branchCode = Code.Branch_Code
            DocumentMaster.InvCode = Code.Default_Location_Code
            ' The same list instance is given to the form field and the model, so edits through
            ' either are seen by both until ApplyInvoiceTotals copies it.
            documentAdjustments = New List(Of DocumentAdjustment)
            DocumentMaster.DocumentAdjustments = documentAdjustments
            EnsureTermsDataSet()
            dst_doc.Tables("terms").Rows.Clear()
            btn_terms.Text = UiText("Terms", "الشروط")
            ConfigureInvoiceGridStyle()
            ' The grid is re-initialised against the new model, so lines from the previous
            ' document are dropped with it.
            UsrDocumentTransactions2.initialGrid(DocumentMaster)
            ApplyDocumentModeOptions()
            ApplySalesInvoiceActionPermissions()
            ' An index of -1 leaves no payment method selected for the new document.
            If cmb_payment.DataSource IsNot Nothing Then cmb_payment.SelectedIndex = -1
        Catch ex As Exception
            Code.MsgBox("ClearForm failed: " & ex.Message,,, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Function IsArabicUi() As Boolean
        ' Arabic captions are chosen when Arabic is the selected language, or when the default
        ' language master id is anything other than 1.
        Return Code.Selected_language = LanriDex.LanriDex.Language.Arabic OrElse Code.default_language_master_id <> 1
    End Function
    Private Function UiText(englishText As String, arabicText As String) As String
        Return If(IsArabicUi(), arabicText, englishText)
    End Function
    ''' <summary>
    ''' Returns true if the user's page table contains any of the given ids. An empty id list counts
    ''' as allowed. A missing table, or any error during the lookup, counts as denied.
    ''' </summary>
    Private Function HasAnyPagePermission(ParamArray pageIds() As String) As Boolean
        Try
            If pageIds Is Nothing OrElse pageIds.Length = 0 Then Return True
            If Code.dst_pages Is Nothing OrElse Code.dst_pages.Tables.Count = 0 Then Return False
            If Not Code.dst_pages.Tables.Contains("pages") Then Return False
            Dim dtPages = Code.dst_pages.Tables("pages")
            For Each pageId As String In pageIds
                ' Apostrophes are doubled so that an id containing a quote cannot end the string
                ' literal early in the DataTable.Select filter.
                Dim safePageId = ValueParse.ToStr(pageId, "").Replace("'", "''")
                If safePageId <> "" AndAlso dtPages.Select("page_id = '" & safePageId & "'").Length > 0 Then Return True
            Next
            Return False
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sets all visible captions and tooltips in the chosen language. The layout is kept
    ''' left-to-right in both languages.
    ''' </summary>
    Private Sub ApplyLocalizedFormText()
        Try
            Dim ar = IsArabicUi()
            RightToLeft = System.Windows.Forms.RightToLeft.No
            RightToLeftLayout = False
            Text = UiText("Debit Note", "إشعار مدين")
            TabPage1.Text = UiText("Debit Note", "إشعار مدين")
            GroupBox1.Title = UiText("Document Header", "بيانات المستند")
            gp_customer.Title = UiText("Customer Details", "بيانات العميل")
            invoiceLinesCard.Title = UiText("Debit Note Lines", "بنود إشعار مدين")
            invoiceLinesCard.SummaryText = UiText("Items, discounts, tax, and totals", "الأصناف والخصومات والضريبة والإجماليات")
            Button16.Text = UiText("New", "جديد")
            Button16.ToolTipText = UiText("Start a new debit note", "بدء إشعار مدين جديد")
            Button10.Text = UiText("Save", "حفظ")
            Button10.ToolTipText = UiText("Save or post the current debit note", "حفظ أو ترحيل إشعار المدين الحالي")
            Button1.Text = UiText("Delete", "حذف")
            Button1.ToolTipText = UiText("Delete the current debit note when allowed", "حذف إشعار المدين الحالي عند السماح")
            Button9.Text = UiText("Find", "بحث")
            Button9.ToolTipText = UiText("Find an existing debit note", "البحث عن إشعار مدين موجود")
            btnAdjustments.Text = UiText("Adjustments", "تعديلات")
            btnAdjustments.ToolTipText = UiText("Document adjustments", "تعديلات المستند")
            Button15.Text = UiText("Print", "طباعة")
            Button15.ToolTipText = UiText("Print the current debit note", "طباعة إشعار المدين الحالي")
            btn_send_mail.Text = UiText("E-Mail", "بريد")
            btn_send_mail.ToolTipText = UiText("Email the current debit note", "إرسال إشعار المدين بالبريد")
            btn_change_payment_method.Text = UiText("Change Payment", "تغيير الدفع")
            btn_change_payment_method.ToolTipText = UiText("Change the saved debit note payment method", "تغيير طريقة دفع إشعار المدين المحفوظ")
            btn_print_thermall.Text = UiText("Thermal Print", "طباعة حرارية")
            btn_print_thermall.ToolTipText = UiText("Print the current debit note on the thermal printer", "طباعة إشعار المدين الحالي على الطابعة الحرارية")
            btn_note.Text = UiText("Info", "معلومات")
            btn_note.ToolTipText = UiText("Show debit note guidance", "عرض إرشادات إشعار المدين")
            closebutton.Text = UiText("Close", "إغلاق")
            closebutton.ToolTipText = UiText("Close this debit note form", "إغلاق شاشة إشعار المدين")
            Label1.Text = UiText("Doc Ref", "رقم المستند")
            Label2.Text = UiText("Doc Date", "تاريخ المستند")
            Label6.Text = UiText("From Invoice", "من فاتورة")
            Label7.Text = UiText("LPO Ref", "مرجع الطلب")
            lbl_currency.Text = UiText("Currency", "العملة")
            lbl_rate.Text = UiText("Rate", "السعر")
            Label3.Text = UiText("Due Date", "تاريخ الاستحقاق")
            Label24.Text = UiText("Remarks", "ملاحظات")
            lbl_condition.Text = UiText("Terms", "الشروط")
            ' Keeps a terms name loaded by LoadDocumentTerms; the generic caption is used only
            ' when the button text is blank.
            btn_terms.Text = If(String.IsNullOrWhiteSpace(btn_terms.Text), UiText("Terms", "الشروط"), btn_terms.Text)
            lbl_payment_method.Text = UiText("Payment", "الدفع")
            Label8.Text = UiText("Customer", "العميل")
            lbl_address.Text = UiText("Address", "العنوان")
            Label4.Text = UiText("Mobile", "الجوال")
            Label30.Text = UiText("Sales Man", "مندوب المبيعات")
            lbl_receipt_voucher.Text = UiText("Receipt Voucher", "سند قبض")
            lbl_customer_report.Text = UiText("Customer Report", "كشف العميل")
            lbl_edit_customer.Text = UiText("Edit Customer", "تعديل العميل")
            lbl_add_new.Text = UiText("Add New Customer", "عميل جديد")
            Button3.AccessibleName = UiText("Find customer", "بحث عن عميل")
            btn_find_invoice.AccessibleName = UiText("Find source sales invoice", "بحث عن فاتورة المصدر")
        Catch ex As Exception
            AppErrorLogger.LogException("frm_debit_note.ApplyLocalizedFormText", ex)
            Code.MsgBox(UiText("Unable to refresh the debit note captions.", "تعذر تحديث عناوين شاشة إشعار المدين."),,, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Each button keeps its current Enabled state ANDed with the permission, so this pass never
    ''' re-enables anything. Page 668 gates save, delete and adjustments; printing accepts either
    ''' 674 or 668.
    ''' </summary>
    Private Sub ApplySalesInvoiceActionPermissions()
        Try
            Dim hasDocumentPermission = HasAnyPagePermission("668")
            Dim hasPrintPermission = HasAnyPagePermission("674", "668")
            Button10.Enabled = Button10.Enabled AndAlso hasDocumentPermission 'save
            Button1.Enabled = Button1.Enabled AndAlso hasDocumentPermission 'delete
            btnAdjustments.Enabled = btnAdjustments.Enabled AndAlso hasDocumentPermission 'adjustments
            Button15.Enabled = Button15.Enabled AndAlso hasPrintPermission 'print
            btn_print_thermall.Enabled = btn_print_thermall.Enabled AndAlso hasPrintPermission 'thermal print
            ' Unlike the buttons, this label is assigned directly, so it can become enabled again
            ' when either page id is present.
            lbl_receipt_voucher.Enabled = HasAnyPagePermission("260", "398") 'receipt voucher
        Catch ex As Exception
            AppErrorLogger.LogException("frm_debit_note.ApplySalesInvoiceActionPermissions", ex)
            Code.MsgBox(UiText("Unable to refresh debit note permissions.", "تعذر تحديث صلاحيات إشعار المدين."),,, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub EnsureTaxHeadersLoaded()
        Try
            ' Tax headers are cached in a shared property and loaded only when the cache is
            ' missing or empty, so repeated calls cost nothing once loaded.
            If LanriDex.LanriDex.SysTaxHeaders Is Nothing OrElse LanriDex.LanriDex.SysTaxHeaders.Count = 0 Then LanriDex.LanriDex.SysTaxHeaders = GreenTechTaxManager.TaxDataLoader.LoadAllSysTaxHeaders()
        Catch ex As Exception
            Code.MsgBox("Load tax headers failed: " & ex.Message,,, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the selected currency's rate into the rate box and pushes the currency into the model
    ''' and grid. Any failure leaves the rate at "1".
    ''' </summary>
    Private Sub SetCurrencyRateFromSelectedCurrency()
        Try
            Dim selectedCurrency = TryCast(cmb_currency.SelectedItem, DataRowView)
            ' The selected item is a DataRowView only when the combo is bound to a table;
            ' otherwise nothing changes.
            If selectedCurrency Is Nothing Then Exit Sub
            Dim rate As Decimal = ValueParse.ToDec(selectedCurrency("rate"), 1D)
            If rate <= 0D Then rate = 1D
            ' The format drops trailing zeros: a rate of 3.75 shows as "3.75" and a rate of 1
            ' shows as "1".
            txt_rate.Text = rate.ToString("0.######")
            ApplySelectedCurrencyFormatToDocumentTransactions(selectedCurrency)
        Catch
            txt_rate.Text = "1"
        End Try
    End Sub
    ''' <summary>
    ''' Updates the model's currency code and rate, and sets the grid's decimal places from
    ''' curr_digit. The default currency decimals are used as the fallback for that column.
    ''' </summary>
    Private Sub ApplySelectedCurrencyFormatToDocumentTransactions(selectedCurrency As DataRowView)
        If selectedCurrency Is Nothing Then Exit Sub
        Dim currencyCode As String = ValueParse.ToStr(selectedCurrency("code"), Code.Default_Currency_Code)
        Dim rate As Decimal = ValueParse.ToDec(selectedCurrency("rate"), 1D)
        If rate <= 0D Then rate = 1D
        If DocumentMaster IsNot Nothing Then
            DocumentMaster.currencyCode = currencyCode
            ' The model stores the rate as Double, so it is converted from the Decimal used on the
            ' form.
            DocumentMaster.currencyRate = Convert.ToDouble(rate)
        End If
        If UsrDocumentTransactions2 IsNot Nothing Then
            UsrDocumentTransactions2.SetCurrency_Decimal(ValueParse.ToInt(selectedCurrency("curr_digit"), Code.Default_Currency_Decimal))
        End If
    End Sub
    ''' <summary>
    ''' Returns a rate that is always positive. For example, an empty or zero rate box triggers a
    ''' reload from the selected currency. If the box is still not positive afterwards, the rate
    ''' becomes 1.
    ''' </summary>
    Private Function GetCurrencyRateValue() As Decimal
        Dim rate As Decimal = ValueParse.ToDec(txt_rate.Text, 0D)
        If rate <= 0D Then
            SetCurrencyRateFromSelectedCurrency()
            rate = ValueParse.ToDec(txt_rate.Text, 1D)
        End If
        If rate <= 0D Then rate = 1D
        Return rate
    End Function
    Private Function GetSelectedPriceListCode() As String
        Try
            ' Each link in the chain can be Nothing before the grid is built, so the default price
            ' list is returned in that case and on any error.
            If UsrDocumentTransactions2 IsNot Nothing AndAlso UsrDocumentTransactions2.cmbPriceList IsNot Nothing AndAlso UsrDocumentTransactions2.cmbPriceList.ComboBox IsNot Nothing Then
                Return ValueParse.ToStr(UsrDocumentTransactions2.cmbPriceList.ComboBox.SelectedValue, Code.Default_Price_List_code)
            End If
        Catch
        End Try
        Return Code.Default_Price_List_code
    End Function
    ''' <summary>
    ''' Configures the form for debit notes: captions, the source-invoice finder and the header
    ''' column width, followed by a permission pass.
    ''' </summary>
    Private Sub ApplyDocumentModeOptions()
        Try
            ApplyLocalizedFormText()
            If Label6 IsNot Nothing Then Label6.Text = UiText("From Invoice", "من فاتورة")
            If btn_find_invoice IsNot Nothing Then
                btn_find_invoice.Visible = True
                btn_find_invoice.Enabled = True
                btn_find_invoice.Cursor = Cursors.Hand
                btn_find_invoice.AccessibleName = UiText("Find source sales invoice", "بحث عن فاتورة المصدر")
                btn_find_invoice.AccessibleDescription = UiText("Select items from a source sales invoice.", "اختيار الأصناف من فاتورة مبيعات مصدر.")
                ' This tag is the same "AnyIN" mode string that FindDebitNoteSourceDocument passes
                ' to ProcessCopyFrom.
                btn_find_invoice.Tag = "AnyIN"
            End If
            ' The width is set only when a third column style exists, so a header layout with
            ' fewer columns does not throw.
            If tlpDocumentHeader IsNot Nothing AndAlso tlpDocumentHeader.ColumnStyles.Count > 2 Then tlpDocumentHeader.ColumnStyles(2).Width = 38.0F
            ApplySalesInvoiceActionPermissions()
        Catch ex As Exception
            Code.MsgBox("ApplyDocumentModeOptions failed: " & ex.Message,,, MsgBoxStyle.Critical)
        End Try

    End Sub
    ''' <summary>
    ''' Lets the grid copy lines from an earlier document in "AnyIN" mode; the user chooses the
    ''' source inside the grid control.
    ''' </summary>
    Private Sub FindDebitNoteSourceDocument()
        Try
            If UsrDocumentTransactions2 Is Nothing Then Exit Sub
            UsrDocumentTransactions2.ProcessCopyFrom("AnyIN")
        Catch ex As Exception
            Code.MsgBox("Find source invoice failed: " & ex.Message,,, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Recomputes the grid totals and then applies discount, VAT and net amount, together with the
    ''' adjustments, to the given document.
    ''' </summary>
    Private Sub ApplyInvoiceTotals(doc As DocumentMasterModel)
        If doc Is Nothing OrElse UsrDocumentTransactions2 Is Nothing Then Exit Sub
        UsrDocumentTransactions2.RefreshTotal()
        ' The document receives a copy, so later edits to documentAdjustments on the form do not
        ' change an already-summarised document.
        doc.DocumentAdjustments = New List(Of DocumentAdjustment)(documentAdjustments)
        DocumentAdjustmentService.ApplySummaryToDocument(doc, UsrDocumentTransactions2.TotalDiscount, UsrDocumentTransactions2.TotalVat, UsrDocumentTransactions2.NetAmount)
    End Sub
    ''' <summary>
    ''' Opens the adjustments dialog with the current currency and net amount, and replaces
    ''' documentAdjustments only when the dialog returns OK.
    ''' </summary>
    Private Sub btnAdjustments_Click(sender As Object, e As EventArgs) Handles btnAdjustments.Click
        Try
            Using frm As New frm_document_adjustments
                frm.DocSide = "SALES"
                frm.DocType = doc_type
                frm.DocRef = ValueParse.ToStr(txt_doc_ref.Text, "")
                frm.BranchCode = ValueParse.ToStr(If(DocumentMaster Is Nothing, Code.Branch_Code, DocumentMaster.branchCode), Code.Branch_Code)
                frm.CurrencyCode = ValueParse.ToStr(cmb_currency.SelectedValue, Code.Default_Currency_Code)
                frm.CurrencyRate = GetCurrencyRateValue()
                If UsrDocumentTransactions2 IsNot Nothing Then UsrDocumentTransactions2.RefreshTotal()
                frm.AdjustmentBaseAmountLc = If(UsrDocumentTransactions2 Is Nothing, 0D, UsrDocumentTransactions2.NetAmount)
                ' The foreign-currency base is the local net amount divided by the rate and
                ' rounded to 3 places. For example, 100 at a rate of 3.75 gives 26.667.
                frm.AdjustmentBaseAmountFc = If(frm.CurrencyRate <= 0D, frm.AdjustmentBaseAmountLc, Math.Round(frm.AdjustmentBaseAmountLc / frm.CurrencyRate, 3, MidpointRounding.AwayFromZero))
                ' Posted documents (status "P") and documents whose Save button is disabled open
                ' the dialog read-only.
                frm.ReadOnlyMode = (DocumentMaster IsNot Nothing AndAlso String.Equals(DocumentMaster.status, "P", StringComparison.OrdinalIgnoreCase)) OrElse Button10.Enabled = False
                ' The dialog works on a copy, so cancelling leaves the form's list untouched.
                frm.Adjustments = New List(Of DocumentAdjustment)(documentAdjustments)
                If frm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    ' A dialog that returns Nothing for its list is treated as having no
                    ' adjustments.
                    documentAdjustments = If(frm.Adjustments, New List(Of DocumentAdjustment)())
                    If DocumentMaster IsNot Nothing Then DocumentMaster.DocumentAdjustments = documentAdjustments
                    ApplyInvoiceTotals(DocumentMaster)
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Adjustments failed: " & ex.Message,,, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' A request from the grid is routed through the button, so the same permission state applies:
    ''' when the button is disabled, the request is ignored.
    ''' </summary>
    Private Sub UsrDocumentTransactions2_DocumentAdjustmentsRequested(sender As Object, e As EventArgs) Handles UsrDocumentTransactions2.DocumentAdjustmentsRequested
        If btnAdjustments IsNot Nothing AndAlso btnAdjustments.Enabled Then btnAdjustments.PerformClick()
    End Sub
    ''' <summary>
    ''' A line counts only if it has a non-blank item code, so blank placeholder rows in the grid do
    ''' not count as lines.
    ''' </summary>
    Private Function HasInvoiceLines() As Boolean
        Return UsrDocumentTransactions2 IsNot Nothing AndAlso
                UsrDocumentTransactions2.DocumentMaster IsNot Nothing AndAlso
                UsrDocumentTransactions2.DocumentMaster.items IsNot Nothing AndAlso
                UsrDocumentTransactions2.DocumentMaster.items.Any(Function(it) it IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(it.ItemCode))
    End Function

End Class
