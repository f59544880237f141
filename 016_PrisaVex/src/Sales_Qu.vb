' Drives a sales quotation editing form. It loads a saved quotation or a blank one into a
' DocumentMasterModel, binds that model to the header controls and the UsrDocumentTransactions2
' line grid, and rebuilds the model from the controls when saving through
' SalesQuotationRepository. Customer data is read from cust_master by code and fills both the form
' fields and the model's entityMaster, while the address combo is kept in step with txt_address
' and the model. The _bindingDocument and _loadingCustomerAddresses flags silence change handlers
' while the code itself writes controls, and FormLoaded stays False until the Load handler
' finishes. Terms are kept in the dst_doc table sc_doc_terms and go out with the save context, and
' the document status decides whether Save and Delete stay enabled.
Imports System.ComponentModel
Imports System.Globalization
Imports GreenTechConnections
Imports GreenTechDatabaseManager
Imports LanriDex
Imports SalesDeliveryNote_Class
Imports SalesInvoice_Class

Partial Public Class Sales_Qu
    Inherits PrisaVex.MyFrmStyle

    ''' <summary>
    ''' Document type code handed to the Post, find and document information dialogs and stamped on
    ''' every document this form builds or deletes.
    ''' </summary>
    Private Const DocumentType As String = "QU"
    ''' <summary>
    ''' Culture that ParseFormDate tries first when reading date text. The machine's current culture
    ''' is only the second attempt.
    ''' </summary>
    Private ReadOnly Format1 As CultureInfo = DateCultureHelper.EnglishGregorianCulture
    ''' <summary>
    ''' HeaderTrn of the loaded quotation. load_document and CLEARALL set it back to 0 whenever the
    ''' form shows a new, unsaved document.
    ''' </summary>
    Dim doc_trn As Integer
    ''' <summary>
    ''' Working copy of DocumentType that the rest of the form reads.
    ''' </summary>
    Dim doc_type As String = DocumentType

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Model currently shown on the form. It is replaced on load, clear, save and estimation
    ''' import. UpdateCustomerModel, SyncAddressFieldsFromSelectedAddress, SetPriceList and the
    ''' currency and inventory handlers write into it in place.
    ''' </summary>
    Public Property DocumentMaster As DocumentMasterModel
    ''' <summary>
    ''' Sent as FromDocRef in the save context. It is empty for a new document, "ES" after
    ''' LoadFromEstimation, and otherwise the FromDocRef value returned by the repository on load.
    ''' </summary>
    Public Property Posted_From_Doc_Ref As String
    ''' <summary>
    ''' Set by LoadFromEstimation, and by Copy_Finished when the source rows carry a from_doc_ref
    ''' column. CLEARALL and a fresh form reset it to False.
    ''' </summary>
    Public Property FromEstimation As Boolean = False
    ''' <summary>
    ''' False until Bank_Load finishes. While it is False, the customer code and currency handlers
    ''' ignore the values written during startup binding.
    ''' </summary>
    Public Property FormLoaded As Boolean = False
    ''' <summary>
    ''' The initializer reads Code.Branch_Code when the form is constructed, and Bank_Load reads it
    ''' again before anything uses it.
    ''' </summary>
    Public Property Current_Branch_Code As String = Code.Branch_Code
    ''' <summary>
    ''' Holds the sc_doc_terms table that the terms button edits and CurrentTerms reads at save
    ''' time. CLEARALL, load_document and EnsureTermsTable create it.
    ''' </summary>
    Public Property dst_doc As DataSet
    ''' <summary>
    ''' True only inside BindDocumentToForm. It stops the customer code, inventory and currency
    ''' handlers from re-querying the customer or replacing the document's own currency rate while
    ''' controls are being filled.
    ''' </summary>
    Private _bindingDocument As Boolean
    ''' <summary>
    ''' True while LoadCustomerAddresses rebinds cmb_address. This keeps SelectedIndexChanged from
    ''' syncing fields against a half-built list.
    ''' </summary>
    Private _loadingCustomerAddresses As Boolean
    ''' <summary>
    ''' AddressCode of the chosen address. SelectCustomerAddress tries it before matching by text,
    ''' and SyncAddressFieldsFromSelectedAddress updates it after every selection.
    ''' </summary>
    Private selectedAddressCode As String = Nothing

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The order matters. Tax headers are loaded before any line needs a tax percentage. Currency
    ''' and inventory combos get their data sources before load_document binds values into them,
    ''' because SetComboValue does nothing on an unbound combo. The grid is configured before
    ''' initialGrid runs. FormLoaded is set last so the startup binding does not trigger customer
    ''' lookups or rate changes.
    ''' </summary>
    Private Sub Bank_Load(sender As Object, e As EventArgs) Handles Me.Load
        Current_Branch_Code = ValueParse.ToStr(Code.Branch_Code, Code.Branch_Code)
        EnsureTaxHeadersLoaded()
        load_currency()
        load_Sales_man()
        Code.load_Inventory(cmb_inventory, Current_Branch_Code, False)
        ConfigureDocumentTransactions()
        HideEmailAction()
        ' An empty reference skips the repository and falls into load_document's blank-document
        ' branch, so the form opens on a new quotation.
        load_document(String.Empty)
        ApplyLocalizedFormText()
        FormLoaded = True
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        CLEARALL()
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        PrintCurrentDocument()
    End Sub

    ''' <summary>
    ''' Saves in a fixed order: validate, ask the Post dialog for a status, commit grid edits, build
    ''' the model and save context, then save. On success the form prints and reloads the document
    ''' by its reference, so the display shows the stored state and the status-based locking.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        If Not Check_Input() Then Exit Sub

        Dim doc_status As String
        ' Closing the Post dialog with anything other than OK leaves the form and the database
        ' untouched.
        Using frmpost As New Post(doc_type)
            If frmpost.ShowDialog() <> DialogResult.OK Then Exit Sub
            doc_status = frmpost.status
        End Using

        ' Commits any pending cell edit and refreshes totals, so that TotalDiscount, TotalVat and
        ' NetAmount read by BuildSalesQuotationDocument match the grid.
        EndDocumentGridEdit()
        Dim doc = BuildSalesQuotationDocument(doc_status)
        Dim context = BuildSaveContext()

        If SalesQuotationRepository.Save(doc, context) Then
            DocumentMaster = doc
            ' The reference held in doc.docRef after Save is written back to the text box.
            ' PrintCurrentDocument and the reload both read that reference.
            txt_doc_ref.Text = doc.docRef
            PrintCurrentDocument()
            ' Reloading rebinds the whole form from the repository and calls ApplyDocumentStatus.
            ' A status the code treats as posted then disables Save and the grid.
            load_document(doc.docRef)
        End If
    End Sub

    ''' <summary>
    ''' Loads the row picked in the find dialog. If the dialog asks to re-open, the document is
    ''' deleted with reOpen True and then loaded again by the same reference, so the form shows
    ''' whatever the repository left under that reference.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Using frm As New frm_find_document()
            frm.doc_type = doc_type
            If frm.ShowDialog() = DialogResult.OK AndAlso frm.DataGridView1.SelectedRows.Count > 0 Then
                ' Reads the reference from the grid column named "Doc Ref". A missing value leads
                ' to a blank document.
                Dim doc_ref = ValueParse.ToStr(frm.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value, "")
                load_document(doc_ref)

                ' load_document always assigns DocumentMaster unless it threw. This check
                ' therefore only skips the re-open after a failed load.
                If frm.Re_Open AndAlso DocumentMaster IsNot Nothing Then
                    DeleteCurrentDocument(True)
                    load_document(doc_ref)
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The form is cleared only when DeleteCurrentDocument reports success. A blank reference
    ''' returns False before touching the database, so an unsaved form stays as it is.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If DeleteCurrentDocument(False) Then
            CLEARALL()
        End If
    End Sub

    ''' <summary>
    ''' Every change to the customer code re-queries cust_master. Clearing the box empties the other
    ''' customer fields but keeps the code box itself. Changes made during binding or before load
    ''' finishes are ignored.
    ''' </summary>
    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_cust_code.TextChanged
        If _bindingDocument OrElse Not FormLoaded Then Exit Sub

        If String.IsNullOrWhiteSpace(txt_cust_code.Text) Then
            ClearCustomerFields(False)
        Else
            ' Reset True overwrites contact, address, currency and price list controls from the
            ' master row. An unknown code returns False and leaves the fields as they were.
            Get_Customer_Info(txt_cust_code.Text, True)
        End If
    End Sub

    ''' <summary>
    ''' Setting txt_cust_code.Text already fires TextChanged and its lookup. The explicit
    ''' Get_Customer_Info afterwards applies the master row again, after the picker's name has been
    ''' written, so the name ends up coming from cust_master.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_cust_code.DoubleClick
        Using frm As New Cus_List_Help()
            frm.Backoffice_mode = True
            frm.BringToFront()
            If frm.ShowDialog() = DialogResult.OK AndAlso frm.Selected_Customer IsNot Nothing Then
                txt_cust_code.Text = ValueParse.ToStr(frm.Selected_Customer.Cells("code").Value, "")
                txt_cust_name.Text = ValueParse.ToStr(frm.Selected_Customer.Cells("name").Value, "")
                Get_Customer_Info(txt_cust_code.Text, True)
            End If
        End Using
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_find_customer.Click
        ' Reuses the picker handler so the button and a double-click on the code box behave the
        ' same.
        TextBox4_DoubleClick(sender, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' After the salesperson dialog closes, the salesman list is rebuilt and its selection goes
    ''' back to the "None" row.
    ''' </summary>
    Private Sub btn_add_sales_man_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_add_sales_man.Click
        Using frm As New Sales_Person()
            frm.ShowDialog()
        End Using
        load_Sales_man()
    End Sub

    Private Sub cmb_users_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_users.SelectedValueChanged
        SetSalesManTextFromSelectedRow()
    End Sub

    ''' <summary>
    ''' Ignored while LoadCustomerAddresses is rebuilding the list. That method syncs the fields
    ''' once, after the list is final.
    ''' </summary>
    Private Sub cmb_address_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_address.SelectedIndexChanged
        If _loadingCustomerAddresses Then Exit Sub
        SyncAddressFieldsFromSelectedAddress()
    End Sub

    ''' <summary>
    ''' Pushes the chosen store into both the model and the grid, so item lookups in the grid use
    ''' it. Skipped during binding, because BindDocumentToForm sets both from the document itself.
    ''' </summary>
    Private Sub cmb_inventory_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_inventory.SelectedValueChanged
        If _bindingDocument Then Exit Sub
        Dim inventoryCode = CurrentInventoryCode()
        If DocumentMaster IsNot Nothing Then DocumentMaster.InvCode = inventoryCode
        If UsrDocumentTransactions2 IsNot Nothing Then
            UsrDocumentTransactions2.selectedInventoryCode = inventoryCode
        End If
    End Sub

    ''' <summary>
    ''' A user change of currency replaces the rate with the currency's stored rate and reapplies
    ''' its decimal places. During binding the rate saved with the document is kept.
    ''' </summary>
    Private Sub cmb_currency_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_currency.SelectedValueChanged
        If Not FormLoaded OrElse _bindingDocument Then Exit Sub
        SetCurrencyRateFromSelectedCurrency()
    End Sub

    ''' <summary>
    ''' Opens the receipt voucher without blocking this form. The customer code is written after
    ''' Show, so the voucher form has already run its load before the value arrives.
    ''' </summary>
    Private Sub lbl_receipt_voucher_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_receipt_voucher.LinkClicked
        If Not HasCustomerSelected() Then
            txt_cust_code.Focus()
            Exit Sub
        End If

        Dim form As New frm_receipt_voucher()
        form.Show()
        form.txt_customer.Text = txt_cust_code.Text
    End Sub

    Private Sub lbl_customer_report_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_customer_report.LinkClicked
        If Not HasCustomerSelected() Then
            txt_cust_code.Focus()
            Exit Sub
        End If

        Try
            ' acc_ref comes from the master row that Get_Customer_Info caches in the Tag.
            ' BindDocumentToForm clears the Tag, so a freshly loaded document has no account
            ' reference until a customer lookup runs again.
            Dim accountRef = CustomerAccountRefFromTag()
            If String.IsNullOrWhiteSpace(accountRef) Then
                MsgBox("Customer account reference is not available.",
                       MsgBoxStyle.Information, "Sales Quotation", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim form As New frm_account_journal_summary_report
            form.txt_code.Text = txt_cust_code.Text
            form.txt_name.Text = txt_cust_name.Text
            form.txt_acc_ref.Text = accountRef
            form.Show()
            ' The report is loaded after Show, using the account reference already copied into the
            ' report form.
            form.Load_report(form.txt_acc_ref.Text)
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the customer form modally in its embedded mode. If it comes back with a code, that
    ''' code is taken and looked up. Setting the text also fires the TextChanged lookup.
    ''' </summary>
    Private Sub lbl_add_new_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_add_new.LinkClicked
        Using form As New Cust()
        form.Load_From_Another = True
        form.Load_From_Another_Clear = True
        form.ShowDialog()
        If form.txt_code.Text <> "" Then
            txt_cust_code.Text() = form.txt_code.Text
            Get_Customer_Info(txt_cust_code.Text(), True)
        End If
        End Using
    End Sub

    Private Sub lbl_edit_customer_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_edit_customer.LinkClicked
        If Not HasCustomerSelected() Then
            txt_cust_code.Focus()
            Exit Sub
        End If

        ' The cash customer is identified by the CASH_CUS system parameter, and its master record
        ' cannot be edited from here.
        If txt_cust_code.Text <> get_system_parameter_value("CASH_CUS") Then
            Dim form As New Cust()
            form.Load_From_Another = True
            form.txt_code.Text = txt_cust_code.Text

            ' When the edit form closes, the customer is looked up again so any saved changes
            ' reach the form and the model. The lambda reads txt_cust_code at closing time, not at
            ' the moment it was attached.
            AddHandler form.FormClosed, Sub()
                                            Get_Customer_Info(txt_cust_code.Text(), True)
                                        End Sub
            ' Customer data is loaded only once the edit form is shown, after its own load logic
            ' has run.
            AddHandler form.Shown, Sub()
                                       form.Load_Customer_Data(txt_cust_code.Text)
                                   End Sub
            form.Show()

        Else
            MsgBox("can not edit cash customer information!", MsgBoxStyle.Critical, "Error", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If
    End Sub

    ''' <summary>
    ''' Grid editing follows the Save button: a disabled Save makes the toolstrip inactive and the
    ''' grid read-only. ApplyDocumentStatus also calls this directly, because EnabledChanged fires
    ''' only when the value actually changes.
    ''' </summary>
    Private Sub Button10_EnabledChanged(sender As Object, e As EventArgs) Handles Button10.EnabledChanged
        If UsrDocumentTransactions2 IsNot Nothing Then
            UsrDocumentTransactions2.ToolStrip1.Enabled = Button10.Enabled
            UsrDocumentTransactions2.DataGridView1.ReadOnly = Not Button10.Enabled
        End If
    End Sub

    ''' <summary>
    ''' Reapplies the selected currency's decimal places once the form is visible, after load-time
    ''' binding has finished.
    ''' </summary>
    Private Sub Sales_Qu_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If cmb_currency.SelectedValue IsNot Nothing Then
            Me.ApplyCurrencyFormatFromSelectedCurrency()
        End If
    End Sub

    ''' <summary>
    ''' Replaces all terms with the single condition chosen in the dialog, storing the English and
    ''' Arabic text as RTF. The button caption shows the condition name. Cancelling keeps the
    ''' existing terms.
    ''' </summary>
    Private Sub btn_terms_Click(sender As Object, e As EventArgs) Handles btn_terms.Click
        Using form As New frm_bill_terms()
            If form.ShowDialog() <> DialogResult.OK Then Exit Sub
            ' dst_doc may not exist yet or may lack the terms table. This guarantees both before
            ' rows are cleared.
            EnsureTermsTable()
            dst_doc.Tables("sc_doc_terms").Rows.Clear()
            Dim row = dst_doc.Tables("sc_doc_terms").Rows.Add()
            row("condition_en_details") = form.txt_en_cond.Rtf
            row("condition_ar_details") = form.txt_ar_cond.Rtf
            row("name") = ValueParse.ToStr(form.ComboBox1.SelectedItem("condition_name"), "")
            btn_terms.Text = ValueParse.ToStr(row("name"), "")
        End Using
    End Sub

    ''' <summary>
    ''' Opens the document information dialog modally for the current reference and type. The
    ''' reference can be empty for an unsaved quotation.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim form As New frm_doc_information()
        form.Doc_Ref = txt_doc_ref.Text
        form.Doc_Type = doc_type
        form.ShowDialog()
    End Sub

    ''' <summary>
    ''' Header values come from the first row of the copied source document only. The copied lines
    ''' themselves stay with the grid.
    ''' </summary>
    Private Sub UsrDocumentTransactions2_Copy_Finished(ByVal From_Doc As DataTable, ByVal Copied_Rows As List(Of DataRow)) Handles UsrDocumentTransactions2.Copy_Finished
        Try
            If From_Doc Is Nothing OrElse From_Doc.Rows.Count = 0 Then Exit Sub

            ' When the form is loaded, setting the code fires TextChanged. Its lookup may switch
            ' the currency combo, and with it the rate, before the source values below are
            ' applied.
            txt_cust_code.Text = ValueParse.ToStr(From_Doc.Rows(0)("cust_code"), "")
            txt_rate.Text = ValueParse.ToStr(From_Doc.Rows(0)("RATE"), "1")
            ' Setting the currency combo can raise its change handler, which writes the currency's
            ' stored rate into txt_rate.
            SetComboValue(cmb_currency, ValueParse.ToStr(From_Doc.Rows(0)("Curr"), Code.Default_Currency_Code))
            txt_other_ref.Text = ValueParse.ToStr(From_Doc.Rows(0)("cust_ref"), "")
            ' FromEstimation changes only when the source carries from_doc_ref. It becomes True
            ' when that value equals "ES", ignoring case.
            If From_Doc.Columns.Contains("from_doc_ref") Then
                FromEstimation = String.Equals(ValueParse.ToStr(From_Doc.Rows(0)("from_doc_ref"), ""), "ES", StringComparison.OrdinalIgnoreCase)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Sums base_amt over the customer's CUS rows in nl_act_tran. ISNULL makes the result 0 when no
    ''' rows match.
    ''' </summary>
    Function Get_Total_Amt(Cust_code As String) As Decimal
        Dim contot As Decimal

        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            Using cmd As New SqlClient.SqlCommand(
                    "SELECT ISNULL(SUM(base_amt),0) FROM nl_act_tran WHERE act_type='CUS' AND act_code=@cust_code",
                    con)
                cmd.Parameters.Add("@cust_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(Cust_code, "")
                ' ExecuteScalar returns the first column of the first row. The value is converted
                ' with 0 as the default.
                contot = ValueParse.ToDec(cmd.ExecuteScalar(), 0D)
            End Using
        End Using

        Return contot
    End Function

    ''' <summary>
    ''' Reads the customer's credit limit. ISNULL turns a NULL limit into 0, and a code with no row
    ''' returns Nothing from ExecuteScalar, which is converted with 0 as the default.
    ''' </summary>
    Function Get_Cus_limit(ByVal Cust_code As String) As Decimal
        Dim limit As Decimal

        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            Using cmd As New SqlClient.SqlCommand(
                    "SELECT ISNULL(crlimit,0) FROM Cust_master WHERE code=@cust_code",
                    con)
                cmd.Parameters.Add("@cust_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(Cust_code, "")
                limit = ValueParse.ToDec(cmd.ExecuteScalar(), 0D)
            End Using
        End Using

        Return limit
    End Function

    ''' <summary>
    ''' Returns False for a blank code or a code not found in cust_master, and True once the master
    ''' row is cached in the Tag. Reset controls whether the form controls are overwritten, but the
    ''' model's customer is refreshed in both cases. Check_Input calls it with Reset False as an
    ''' existence check. Only SqlException is caught here, so other errors reach the caller.
    ''' </summary>
    Function Get_Customer_Info(ByVal codee As String, ByVal Reset As Boolean) As Boolean
        Try
            If String.IsNullOrWhiteSpace(codee) Then
                Return False
            End If

            Using conn As SqlClient.SqlConnection = Code.GetConnection(60)
                Using com As New SqlClient.SqlCommand(
                    "
SELECT a.acc_ref, a.EMAIL, a.price_list, a.NAME, a.ADDRESS, a.TEL, a.MOBILE, a.CURR, a.Payterm,
       b.Rate, a.Shipping, a.CODE, a.country
FROM cust_master AS a
LEFT OUTER JOIN Curr_Master AS b ON a.CURR = b.Code
WHERE a.code = @code",
                    conn)
                    ' A CommandTimeout of 0 lets the query run without an ADO.NET time limit.
                    com.CommandTimeout = 0
                    ' The trimmed code is used for both the master query and the address lookup.
                    Dim customerCode = codee.Trim()
                    com.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = customerCode

                    Dim customerTable As New DataTable()
                    Using dat As New SqlClient.SqlDataAdapter(com)
                        dat.Fill(customerTable)
                    End Using

                    If customerTable.Rows.Count = 0 Then
                        Return False
                    End If

                    Dim row = customerTable.Rows(0)
                    ' The master row is kept in the Tag. CustomerAccountRefFromTag reads acc_ref
                    ' from it, and ClearCustomerFields and BindDocumentToForm clear it.
                    txt_cust_code.Tag = row
                    ' Addresses are fetched on the same open connection as the master query.
                    Dim addresses = CustomerMasterService.GetAddressesByCustomerCode(customerCode, conn)

                    If Reset Then
                        ApplyCustomerRow(row, addresses)
                    End If
                    ' Runs after ApplyCustomerRow, so CurrentAddressText reads the address combo
                    ' that was just rebuilt. With Reset False the combo still shows its previous
                    ' selection.
                    UpdateCustomerModel(row, addresses)
                    Return True

                End Using
            End Using
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resets everything to a new quotation. It unlocks the reference, customer code and picker
    ''' that LoadFromEstimation locks, creates a fresh terms data set and blank model, and binds
    ''' them. Save and Delete are enabled directly, which also unlocks the grid through
    ''' Button10_EnabledChanged when the value changes.
    ''' </summary>
    Sub CLEARALL()
        Posted_From_Doc_Ref = String.Empty
        FromEstimation = False
        doc_trn = 0
        Button10.Enabled = True
        Button1.Enabled = True
        txt_other_ref.ReadOnly = False
        txt_cust_code.ReadOnly = False
        btn_find_customer.Enabled = True
        btn_terms.Text = "..."
        txt_lpo.Text = ""
        txt_country.Text = ""
        ' A new data set drops any terms picked for the previous document.
        dst_doc = CreateQuotationDataSet()
        DocumentMaster = CreateBlankDocument()
        BindDocumentToForm(DocumentMaster)
    End Sub

    ''' <summary>
    ''' Checks run in order. The first failure shows a message, focuses the field concerned and
    ''' returns False. Any exception also returns False after a message.
    ''' </summary>
    Function Check_Input() As Boolean
        Try
            EndDocumentGridEdit()

            ' Reset False confirms that the customer exists and refreshes the model's customer
            ' from cust_master without overwriting what the form shows.
            If String.IsNullOrWhiteSpace(txt_cust_code.Text) OrElse Not Get_Customer_Info(txt_cust_code.Text, False) Then
                MsgBox("Please, select customer !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_cust_code.Focus()
                Return False
            End If

            ' If the LPO date text does not parse, lpoDate falls back to the document date, so
            ' this check passes. Only an LPO date on a day before the document date is rejected.
            Dim docDate = ParseFormDate(txt_doc_date.Text, Date.Today)
            Dim lpoDate = ParseFormDate(txt_lpo_date.Text, docDate)
            If lpoDate.Date < docDate.Date Then
                MsgBox("LPO date cannot be before document date.", MsgBoxStyle.Exclamation, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_lpo_date.Focus()
                Return False
            End If

            ' Rate text such as "0", "-2" or unparsable text becomes 0 or less and is rejected. A
            ' rate like "0.5" passes.
            If ValueParse.ToDec(txt_rate.Text, 0D) <= 0D Then
                MsgBox("Please, enter a valid currency rate.", MsgBoxStyle.Exclamation, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_rate.Focus()
                Return False
            End If

            ' CurrentInventoryCode falls back to the default location when nothing is selected, so
            ' this fails only when that default is blank as well.
            If String.IsNullOrWhiteSpace(CurrentInventoryCode()) Then
                MsgBox("Please, select store !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                cmb_inventory.Focus()
                Return False
            End If

            ' At least one line must pass IsValidSalesQuotationLine. Invalid lines among valid
            ' ones do not block saving here.
            If Not HasValidLines() Then
                MsgBox("Please, add at least one valid item line.", MsgBoxStyle.Exclamation, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                UsrDocumentTransactions2.DataGridView1.Focus()
                Return False
            End If

            Return True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A blank reference, or a reference the repository returns no document for, yields a blank
    ''' document with all per-document state reset. Otherwise the header, transaction number,
    ''' origin, LPO, country and terms come from the load result. A SqlException only shows a
    ''' message, while other errors are also logged.
    ''' </summary>
    Sub load_document(ByVal doc As String)
        Try
            Dim loadResult As SalesQuotationRepository.SalesQuotationLoadResult = Nothing
            If Not String.IsNullOrWhiteSpace(doc) Then
                loadResult = SalesQuotationRepository.Load(doc)
            End If

            Dim document As DocumentMasterModel
            If loadResult Is Nothing OrElse loadResult.Document Is Nothing Then
                document = CreateBlankDocument()
                doc_trn = 0
                Posted_From_Doc_Ref = String.Empty
                txt_lpo.Text = ""
                txt_country.Text = ""
                dst_doc = CreateQuotationDataSet()
            Else
                document = loadResult.Document
                doc_trn = loadResult.HeaderTrn
                Posted_From_Doc_Ref = ValueParse.ToStr(loadResult.FromDocRef, "")
                txt_lpo.Text = ValueParse.ToStr(loadResult.LpoRef, "")
                txt_country.Text = ValueParse.ToStr(loadResult.Country, "")
                dst_doc = CreateQuotationDataSet(loadResult.Terms)
                ' Only the first term's name appears on the button. All terms are kept in dst_doc.
                If loadResult.Terms IsNot Nothing AndAlso loadResult.Terms.Count > 0 Then
                    btn_terms.Text = ValueParse.ToStr(loadResult.Terms(0).Name, "")
                Else
                    btn_terms.Text = "..."
                End If
            End If

            DocumentMaster = document
            BindDocumentToForm(document)
            ' Runs after binding, so the read-only state is applied to the grid that initialGrid
            ' has just built.
            ApplyDocumentStatus()

        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            AppErrorLogger.LogException("Sales_Qu.load_document", ex, Nothing)
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Sales Quotation", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the salesman list from two result sets: active sales users and sales representatives.
    ''' A "None" row is added and selected. Rebuilding resets the choice to "None".
    ''' </summary>
    Sub load_Sales_man()
        Try
            Using con As SqlClient.SqlConnection = Code.GetConnection(60)
                ' The second query aliases its columns to the first query's names and returns a
                ' NULL image, so both tables have matching columns for the merge.
                Using com As New SqlClient.SqlCommand(
                    "SELECT USER_ID, USER_NAME, img, comision FROM USERMAST WHERE ISNULL(delflag,'N')<>'Y' AND ISNULL(is_sales,0) = 'True'; SELECT code AS USER_ID, name AS USER_NAME, CONVERT(image,NULL) AS img, comision FROM Sales_Repr;",
                    con)
                    Dim dst As New DataSet()
                    Using dap As New SqlClient.SqlDataAdapter(com)
                        ' Filling with the name "sales" places the second result set in a second
                        ' table of the same DataSet, which the next line merges into the first.
                        dap.Fill(dst, "sales")
                    End Using
                    If dst.Tables.Count > 1 Then dst.Tables(0).Merge(dst.Tables(1), True)
                    ' Values go in column order USER_ID, USER_NAME, img, comision. The "0" id is
                    ' the value selected by default below.
                    dst.Tables(0).Rows.Add("0", "None", Nothing, 0)
                    ' AcceptChanges marks the merged and added rows as unchanged.
                    dst.AcceptChanges()

                    cmb_users.DataSource = dst.Tables(0)
                    cmb_users.DisplayMember = "USER_NAME"
                    cmb_users.ValueMember = "USER_ID"
                    cmb_users.SelectedValue = "0"
                    SetSalesManTextFromSelectedRow()
                End Using
            End Using
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Binds every curr_master column, with code as the value and name as the display text.
    ''' SetCurrencyRateFromSelectedCurrency and ApplyCurrencyFormatFromSelectedCurrency later read
    ''' the rate and curr_digit columns from the selected row. Any exception is shown and the combo
    ''' stays as it was.
    ''' </summary>
    Sub load_currency()
        Try
            Using con As SqlClient.SqlConnection = Code.GetConnection(60)
                Using com As New SqlClient.SqlCommand("SELECT * FROM curr_master;", con)
                    Dim curr As New DataTable("curr_master")
                    Using dat As New SqlClient.SqlDataAdapter(com)
                        dat.Fill(curr)
                    End Using

                    cmb_currency.DataSource = curr
                    cmb_currency.DisplayMember = "name"
                    cmb_currency.ValueMember = "code"
                    ' The default currency is selected only when the table has rows, because
                    ' SetComboValue on an empty list has nothing to select.
                    If curr.Rows.Count > 0 Then
                        SetComboValue(cmb_currency, Code.Default_Currency_Code)
                    End If
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Sub SetCurrency()
        SetCurrencyRateFromSelectedCurrency()
    End Sub

    ''' <summary>
    ''' Starts a new quotation from estimation lines. It clears the form, marks the origin as "ES",
    ''' locks the reference and customer, builds one line per source row except rows whose
    ''' description is 'Total', binds, looks up the customer and refreshes totals. Called from
    ''' outside this form.
    ''' </summary>
    Public Sub LoadFromEstimation(ByVal customerCode As String, ByVal customerName As String, ByVal estimationDocRef As String, ByVal sourceItems As DataTable)
        CLEARALL()
        FromEstimation = True
        Posted_From_Doc_Ref = "ES"
        txt_other_ref.Text = ValueParse.ToStr(estimationDocRef, "")
        txt_other_ref.ReadOnly = True
        txt_cust_code.ReadOnly = True
        btn_find_customer.Enabled = False

        ' After CLEARALL, DocumentMaster is the blank document that CLEARALL created. The null
        ' check only covers a failed clear.
        Dim doc = DocumentMaster
        If doc Is Nothing Then doc = CreateBlankDocument()
        doc.docRef = String.Empty
        doc.docType = doc_type
        doc.status = "O"
        doc.otherRef = ValueParse.ToStr(estimationDocRef, "")
        doc.items = New List(Of BillTransaction)()
        If doc.entityMaster Is Nothing Then doc.entityMaster = New CustomerMaster()
        doc.entityMaster.CustomerCode = ValueParse.ToStr(customerCode, "")
        doc.entityMaster.Name = ValueParse.ToStr(customerName, "")

        If sourceItems IsNot Nothing Then
            ' A DataTable expression comparing NULL with 'Total' is not true, so the IS NULL
            ' branch is needed to keep lines that have no description.
            For Each row As DataRow In sourceItems.Select("item_descr <> 'Total' OR item_descr IS NULL", "")
                Dim itemCode = ValueParse.ToStr(RowValue(row, "item_code", ""), "")
                Dim qty = ValueParse.ToDec(RowValue(row, "item_qty", 0D), 0D)
                Dim price = ValueParse.ToDec(RowValue(row, "q_unit_price", 0D), 0D)
                ' The item code is also used as the barcode, with unit PCS and the default price
                ' list and location. When no item is found, the stock type is empty and tax and
                ' cost are zero.
                Dim item = Code.Get_Item_Details(itemCode, itemCode, "PCS", Code.Default_Price_List_code, Code.Default_Location_Code)
                Dim taxHeaderId = If(item Is Nothing, 0, ValueParse.ToInt(item.taxHeaderID, 0))

                ' NetPrice is quantity times unit price with no tax or discount. For example, qty
                ' 3 at 12.50 gives 37.50. fromDocRef falls back to the estimation reference, and
                ' fromTranID to 0, when the row lacks doc_ref or trn.
                doc.items.Add(New BillTransaction With {
                    .docRef = String.Empty,
                    .TranId = 0,
                    .TranType = "S",
                    .ItemCode = itemCode,
                    .Barcode = itemCode,
                    .ItemEnName = ValueParse.ToStr(RowValue(row, "item_descr", itemCode), ""),
                    .ItemArName = ValueParse.ToStr(RowValue(row, "item_descr", itemCode), ""),
                    .Unit = "PCS",
                    .Factor = 1D,
                    .ItemType = If(item Is Nothing, "", ValueParse.ToStr(item.stock_type, "")),
                    .TaxHeaderId = taxHeaderId,
                    .TaxPercentage = TaxPercentageFromHeader(taxHeaderId),
                    .Qty = qty,
                    .UnitPrice = price,
                    .NetPrice = qty * price,
                    .Cost = If(item Is Nothing, 0D, ValueParse.ToDec(item.avg_cost, 0D)),
                    .fromDocRef = ValueParse.ToStr(RowValue(row, "doc_ref", estimationDocRef), ""),
                    .fromTranID = ValueParse.ToInt(RowValue(row, "trn", 0), 0),
                    .itemNote = ValueParse.ToStr(RowValue(row, "comment", ""), "")
                })
            Next
        End If

        DocumentMaster = doc
        BindDocumentToForm(doc)
        ' BindDocumentToForm does not touch these locks, but they are set again after binding so
        ' the imported customer and reference stay fixed.
        txt_other_ref.ReadOnly = True
        txt_cust_code.ReadOnly = True
        btn_find_customer.Enabled = False
        If Not String.IsNullOrWhiteSpace(customerCode) Then
            ' The customer code's TextChanged was suppressed during binding, so the master lookup
            ' has to be called explicitly. Reset True fills the contact, address, currency and
            ' price list controls.
            Get_Customer_Info(customerCode, True)
        End If
        ' Recalculates grid totals for the imported lines.
        UsrDocumentTransactions2.RefreshTotal()
    End Sub

    ''' <summary>
    ''' Starts from the grid's model, which holds the edited lines, then from DocumentMaster, then
    ''' from a blank document. Every header and customer field is overwritten from the controls. The
    ''' result becomes DocumentMaster.
    ''' </summary>
    Private Function BuildSalesQuotationDocument(ByVal docStatus As String) As DocumentMasterModel
        Dim doc = UsrDocumentTransactions2.DocumentMaster
        If doc Is Nothing Then doc = DocumentMaster
        If doc Is Nothing Then doc = CreateBlankDocument()

        doc.docRef = ValueParse.ToStr(txt_doc_ref.Text, "")
        doc.docType = doc_type
        doc.docDate = ParseFormDate(txt_doc_date.Text, Date.Today)
        ' An unparsable LPO date takes the document date, and the due date is always set equal to
        ' the LPO date.
        doc.lpoDate = ParseFormDate(txt_lpo_date.Text, doc.docDate)
        doc.dueDate = doc.lpoDate
        doc.status = ValueParse.ToStr(docStatus, "O")
        doc.userID = usr_id
        doc.branchCode = ValueParse.ToStr(Current_Branch_Code, Code.Branch_Code)
        doc.InvCode = CurrentInventoryCode()
        doc.currencyCode = ValueParse.ToStr(cmb_currency.SelectedValue, Code.Default_Currency_Code)
        ' A rate that is not positive is forced to 1, so the stored rate is never zero or
        ' negative.
        doc.currencyRate = ValueParse.ToDec(txt_rate.Text, 1D)
        If doc.currencyRate <= 0D Then doc.currencyRate = 1D
        doc.otherRef = ValueParse.ToStr(txt_other_ref.Text, "")
        doc.Remarks = ValueParse.ToStr(txt_rmarks.Text, "")
        doc.PriceListCode = CurrentPriceListCode()
        ' Totals are copied from the grid, which EndDocumentGridEdit refreshed just before this is
        ' called.
        doc.DiscountAmount = UsrDocumentTransactions2.TotalDiscount
        doc.VatAmount = UsrDocumentTransactions2.TotalVat
        doc.NetAmount = UsrDocumentTransactions2.NetAmount

        If doc.entityMaster Is Nothing Then doc.entityMaster = New CustomerMaster()
        doc.entityMaster.CustomerCode = ValueParse.ToStr(txt_cust_code.Text, "")
        doc.entityMaster.Name = ValueParse.ToStr(txt_cust_name.Text, "")
        doc.entityMaster.Tel = ValueParse.ToStr(txt_phone.Text, "")
        doc.entityMaster.Mobile = ValueParse.ToStr(txt_mobile.Text, "")
        doc.entityMaster.MainAddress = CurrentAddressText()
        doc.entityMaster.Email = ValueParse.ToStr(txt_email.Text, "")
        ' Narrows Addresses to the selected combo entry and uses its text as MainAddress when an
        ' entry is selected.
        SetSelectedAddressOnCustomer(doc.entityMaster)

        DocumentMaster = doc
        Return doc
    End Function

    Private Function BuildSaveContext() As SalesQuotationRepository.SalesQuotationSaveContext
        Dim context As New SalesQuotationRepository.SalesQuotationSaveContext()
        context.LpoRef = ValueParse.ToStr(txt_lpo.Text, "")
        context.FromDocRef = ValueParse.ToStr(Posted_From_Doc_Ref, "")
        ' PreserveTransactionIds is always False for saves from this form. The terms are read from
        ' dst_doc at save time.
        context.PreserveTransactionIds = False
        context.Terms = CurrentTerms()
        Return context
    End Function

    ''' <summary>
    ''' A new quotation dated today, with rate 1, the default currency, location and price list,
    ''' status "O", and an empty customer and line list.
    ''' </summary>
    Private Function CreateBlankDocument() As DocumentMasterModel
        Dim today = Date.Today
        Dim doc As New DocumentMasterModel()
        doc.docType = doc_type
        doc.docDate = today
        doc.dueDate = today
        doc.lpoDate = today
        doc.currencyCode = ValueParse.ToStr(Code.Default_Currency_Code, "")
        doc.currencyRate = 1D
        doc.branchCode = ValueParse.ToStr(Current_Branch_Code, Code.Branch_Code)
        doc.InvCode = ValueParse.ToStr(Code.Default_Location_Code, "")
        doc.PriceListCode = ValueParse.ToStr(Code.Default_Price_List_code, "")
        doc.status = "O"
        doc.userID = usr_id
        doc.entityMaster = New CustomerMaster()
        doc.items = New List(Of BillTransaction)()
        Return doc
    End Function

    ''' <summary>
    ''' Writes the model into the controls with _bindingDocument set, so change handlers do not
    ''' react. Finally clears the flag even if binding throws, so the handlers are not left
    ''' silenced.
    ''' </summary>
    Private Sub BindDocumentToForm(ByVal doc As DocumentMasterModel)
        If doc Is Nothing Then Exit Sub
        _bindingDocument = True
        Try
            txt_doc_ref.Text = ValueParse.ToStr(doc.docRef, "")
            ' An unset docDate shows as today's date, because ParseDocumentDate falls back to
            ' Date.Today when given no fallback.
            txt_doc_date.Text = Format(ParseDocumentDate(doc.docDate, Nothing), GlobalDatedFromat)
            ' An unset LPO date falls back to the document date, and then to today.
            txt_lpo_date.Text = Format(ParseDocumentDate(doc.lpoDate, ParseDocumentDate(doc.docDate, Nothing)), GlobalDatedFromat)
            txt_other_ref.Text = ValueParse.ToStr(doc.otherRef, "")
            txt_rmarks.Text = ValueParse.ToStr(doc.Remarks, "")
            Dim docRate = ValueParse.ToDec(doc.currencyRate, 1D)
            If docRate <= 0D Then docRate = 1D
            ' A rate that is not positive shows as 1. The format drops trailing zeros: 3.672500
            ' prints as "3.6725" and 1 prints as "1".
            txt_rate.Text = docRate.ToString("0.######")

            If doc.entityMaster Is Nothing Then doc.entityMaster = New CustomerMaster()
            txt_cust_code.Text = ValueParse.ToStr(doc.entityMaster.CustomerCode, "")
            ' Clears the cached master row, so acc_ref is unavailable until a customer lookup
            ' runs.
            txt_cust_code.Tag = Nothing
            txt_cust_name.Text = ValueParse.ToStr(doc.entityMaster.Name, "")
            txt_phone.Text = ValueParse.ToStr(doc.entityMaster.Tel, "")
            txt_mobile.Text = ValueParse.ToStr(doc.entityMaster.Mobile, "")
            txt_address.Text = ValueParse.ToStr(doc.entityMaster.MainAddress, "")
            txt_email.Text = ValueParse.ToStr(doc.entityMaster.Email, "")
            ' Rebuilds the address combo from the model's own addresses, fetching them from the
            ' database when the model has none, and prefers the saved MainAddress text.
            LoadCustomerAddresses(ValueParse.ToStr(doc.entityMaster.CustomerCode, ""),
                                  ValueParse.ToStr(doc.entityMaster.MainAddress, ""),
                                  doc.entityMaster.Addresses)

            ' The currency handler is silenced here, so the document's saved rate in txt_rate is
            ' not replaced.
            SetComboValue(cmb_currency, ValueParse.ToStr(doc.currencyCode, Code.Default_Currency_Code))
            SetComboValue(cmb_inventory, ValueParse.ToStr(doc.InvCode, Code.Default_Location_Code))

            UsrDocumentTransactions2.selectedBranchCode = ValueParse.ToStr(doc.branchCode, Code.Branch_Code)
            UsrDocumentTransactions2.selectedInventoryCode = ValueParse.ToStr(doc.InvCode, Code.Default_Location_Code)
            UsrDocumentTransactions2.selectedPriceList = ValueParse.ToStr(doc.PriceListCode, Code.Default_Price_List_code)
            ' initialGrid runs after branch, store and price list are passed to the grid, so the
            ' lines load with those settings.
            UsrDocumentTransactions2.initialGrid(doc)
            ' Besides setting decimal places, this writes the combo's currency and the rate text
            ' back into DocumentMaster.
            ApplyCurrencyFormatFromSelectedCurrency()
            UpdateCustomerActionState()
        Finally
            _bindingDocument = False
        End Try
    End Sub

    ''' <summary>
    ''' Sets the grid's display options and its starting branch, store and price list before any
    ''' document is bound.
    ''' </summary>
    Private Sub ConfigureDocumentTransactions()
        UsrDocumentTransactions2.UseAlternatingRowStyle = True
        UsrDocumentTransactions2.UseReadOnlyColumnBackColor = True
        UsrDocumentTransactions2.HideBatchDateColumns = True
        UsrDocumentTransactions2.selectedBranchCode = ValueParse.ToStr(Current_Branch_Code, Code.Branch_Code)
        UsrDocumentTransactions2.selectedInventoryCode = ValueParse.ToStr(Code.Default_Location_Code, "")
        UsrDocumentTransactions2.selectedPriceList = ValueParse.ToStr(Code.Default_Price_List_code, "")
    End Sub

    ''' <summary>
    ''' Status "P" or "D", ignoring case, locks the document: Save is disabled, and Delete stays
    ''' enabled only with the delete_posted_qu right. A missing status counts as "O".
    ''' </summary>
    Private Sub ApplyDocumentStatus()
        Dim status = If(DocumentMaster Is Nothing, "O", ValueParse.ToStr(DocumentMaster.status, "O"))
        Dim isPosted = String.Equals(status, "P", StringComparison.OrdinalIgnoreCase) OrElse
                       String.Equals(status, "D", StringComparison.OrdinalIgnoreCase)
        Button10.Enabled = Not isPosted
        Button1.Enabled = Not isPosted OrElse Code.GetRights("delete_posted_qu", False)
        ' Called directly because setting Enabled to the value it already has does not raise
        ' EnabledChanged, and the grid lock must still match.
        Button10_EnabledChanged(Button10, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Loads tax headers into the shared LanriDex.SysTaxHeaders only when they are missing or
    ''' empty. A failure shows a message and the form keeps loading.
    ''' </summary>
    Private Sub EnsureTaxHeadersLoaded()
        Try
            If LanriDex.LanriDex.SysTaxHeaders Is Nothing OrElse LanriDex.LanriDex.SysTaxHeaders.Count = 0 Then
                LanriDex.LanriDex.SysTaxHeaders = GreenTechTaxManager.TaxDataLoader.LoadAllSysTaxHeaders()
            End If
        Catch ex As Exception
            MsgBox("Load tax headers failed: " & ex.Message, MsgBoxStyle.Critical, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Commits the current cell edit and refreshes totals. Any exception is swallowed so validation
    ''' and saving continue.
    ''' </summary>
    Private Sub EndDocumentGridEdit()
        Try
            If UsrDocumentTransactions2 IsNot Nothing AndAlso UsrDocumentTransactions2.DataGridView1 IsNot Nothing Then
                UsrDocumentTransactions2.DataGridView1.EndEdit()
                UsrDocumentTransactions2.RefreshTotal()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The reference is taken from the text box rather than the model. A blank reference returns
    ''' False without opening a connection. On failure the repository's message is shown and False
    ''' is returned.
    ''' </summary>
    Private Function DeleteCurrentDocument(ByVal reOpen As Boolean) As Boolean
        If DocumentMaster Is Nothing Then DocumentMaster = CreateBlankDocument()
        DocumentMaster.docRef = ValueParse.ToStr(txt_doc_ref.Text, "")
        DocumentMaster.docType = doc_type
        If String.IsNullOrWhiteSpace(DocumentMaster.docRef) Then Return False

        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            Dim result = DocumentDeleteRepository.Delete(con, DocumentMaster, usr_id, Business_type, reOpen)
            If Not result.Result Then MsgBox(result.Message, MsgBoxStyle.Critical, "Sales Quotation", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return result.Result
        End Using
    End Function

    ''' <summary>
    ''' Prints through the quote report for a range made of this one reference, with the date masks
    ''' cleared and all statuses included, by calling its print handler directly. An unsaved form
    ''' prints nothing.
    ''' </summary>
    Private Sub PrintCurrentDocument()
        If String.IsNullOrWhiteSpace(txt_doc_ref.Text) Then Exit Sub
        Using frm As New frmQuote_Report
            frm.txtDocRefFrom.Text = txt_doc_ref.Text
            frm.txtDocRefTo.Text = txt_doc_ref.Text
            frm.MaskedTextBox1.Text = ""
            frm.MaskedTextBox2.Text = ""
            frm.Usr_document_status1.chk_all.Checked = True
            frm.btnPrint_Click(Me, EventArgs.Empty)
        End Using
    End Sub

    ''' <summary>
    ''' Reads the grid's model, not DocumentMaster, because the grid holds the lines as edited. It
    ''' returns at the first valid line.
    ''' </summary>
    Private Function HasValidLines() As Boolean
        Dim doc = UsrDocumentTransactions2.DocumentMaster
        If doc Is Nothing OrElse doc.items Is Nothing Then Return False

        For Each line In doc.items
            If IsValidSalesQuotationLine(line) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' A line counts as valid only with an item code, a unit and a quantity above zero. For
    ''' example, qty 0 or a blank unit makes it invalid.
    ''' </summary>
    Private Function IsValidSalesQuotationLine(ByVal line As BillTransaction) As Boolean
        If line Is Nothing Then Return False
        If String.IsNullOrWhiteSpace(ValueParse.ToStr(line.ItemCode, "")) Then Return False
        If String.IsNullOrWhiteSpace(ValueParse.ToStr(line.Unit, "")) Then Return False
        If ValueParse.ToDec(line.Qty, 0D) <= 0D Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Fills the customer controls from the master row, rebuilds the address combo with the master
    ''' ADDRESS as the preferred entry, then applies the customer's currency and price list.
    ''' </summary>
    Private Sub ApplyCustomerRow(ByVal row As DataRow, ByVal addresses As List(Of CustomerMaster.CustomerAddress))
        If row Is Nothing Then Exit Sub
        txt_email.Text = ValueParse.ToStr(mycon.IsNull(row("EMAIL"), ""), "")
        txt_address.Text = ValueParse.ToStr(mycon.IsNull(row("ADDRESS"), ""), "")
        txt_phone.Text = ValueParse.ToStr(mycon.IsNull(row("TEL"), ""), "")
        txt_mobile.Text = ValueParse.ToStr(mycon.IsNull(row("MOBILE"), ""), "")
        txt_country.Text = ValueParse.ToStr(mycon.IsNull(row("country"), ""), "")
        ' If the stored code differs from the typed text, for example by surrounding spaces,
        ' writing it raises TextChanged again and repeats the lookup.
        txt_cust_code.Text = ValueParse.ToStr(mycon.IsNull(row("CODE"), ""), "")
        txt_cust_name.Text = ValueParse.ToStr(mycon.IsNull(row("NAME"), ""), "")
        LoadCustomerAddresses(ValueParse.ToStr(mycon.IsNull(row("CODE"), ""), ""), txt_address.Text, addresses)
        UpdateCustomerActionState()
        ' Changing the combo here runs the currency handler once the form is loaded, which
        ' replaces the rate with the currency's stored rate.
        Dim currencyCode = ValueParse.ToStr(mycon.IsNull(row("CURR"), Code.Default_Currency_Code), Code.Default_Currency_Code)
        If Not String.IsNullOrWhiteSpace(currencyCode) Then
            SetComboValue(cmb_currency, currencyCode)
        End If
        Dim priceListCode = ValueParse.ToStr(mycon.IsNull(row("price_list"), Code.Default_Price_List_code), Code.Default_Price_List_code)
        SetPriceList(priceListCode)
    End Sub

    ''' <summary>
    ''' Copies the master row into DocumentMaster.entityMaster, creating the document or customer
    ''' first if needed, then assigns that customer to the grid's model so both models carry the
    ''' same values.
    ''' </summary>
    Private Sub UpdateCustomerModel(ByVal row As DataRow, ByVal addresses As List(Of CustomerMaster.CustomerAddress))
        If DocumentMaster Is Nothing Then DocumentMaster = CreateBlankDocument()
        If DocumentMaster.entityMaster Is Nothing Then DocumentMaster.entityMaster = New CustomerMaster()
        With DocumentMaster.entityMaster
            .CustomerCode = ValueParse.ToStr(mycon.IsNull(row("CODE"), ""), "")
            .Name = ValueParse.ToStr(mycon.IsNull(row("NAME"), ""), "")
            .Tel = ValueParse.ToStr(mycon.IsNull(row("TEL"), ""), "")
            .Mobile = ValueParse.ToStr(mycon.IsNull(row("MOBILE"), ""), "")
            ' MainAddress comes from the address combo or txt_address, not from the row's ADDRESS
            ' column, so a user-chosen address is preserved.
            .MainAddress = CurrentAddressText()
            .Email = ValueParse.ToStr(mycon.IsNull(row("EMAIL"), ""), "")
            .PriceList = ValueParse.ToStr(mycon.IsNull(row("price_list"), ""), "")
            .defaultCurrency = ValueParse.ToStr(mycon.IsNull(row("CURR"), ""), "")
            ' Addresses are replaced only when a list was fetched. SetSelectedAddressOnCustomer
            ' then narrows them to the selected entry.
            If addresses IsNot Nothing Then .Addresses = addresses
        End With
        SetSelectedAddressOnCustomer(DocumentMaster.entityMaster)
        If UsrDocumentTransactions2.DocumentMaster IsNot Nothing Then
            UsrDocumentTransactions2.DocumentMaster.entityMaster = DocumentMaster.entityMaster
        End If
    End Sub

    ''' <summary>
    ''' With clearCode False the typed code is kept, which TextChanged relies on when the box is
    ''' emptied. Salesman text boxes are cleared, while the salesman combo's selection is left as it
    ''' is.
    ''' </summary>
    Private Sub ClearCustomerFields(ByVal clearCode As Boolean)
        If clearCode Then txt_cust_code.Text = ""
        txt_cust_name.Text = ""
        txt_address.Text = ""
        cmb_address.DataSource = Nothing
        selectedAddressCode = Nothing
        txt_country.Text = ""
        txt_phone.Text = ""
        txt_mobile.Text = ""
        txt_email.Text = ""
        txt_cust_code.Tag = Nothing
        txt_sales_man.Text = ""
        txt_sales_name.Text = ""
        UpdateCustomerActionState()
    End Sub

    ''' <summary>
    ''' Rebinds cmb_address. It prefers the first given address code, fetches addresses when none
    ''' are given, fills in missing full-address text, and adds the given address text at the top
    ''' when it is not already in the list. Fields sync once, after the flag is cleared.
    ''' </summary>
    Private Sub LoadCustomerAddresses(ByVal customerCode As String, ByVal selectedAddressText As String, Optional ByVal addresses As List(Of CustomerMaster.CustomerAddress) = Nothing)
        _loadingCustomerAddresses = True
        Try
            selectedAddressCode = Nothing
            If addresses IsNot Nothing AndAlso addresses.Count > 0 Then
                ' The first supplied address becomes the preferred selection. It is cleared first
                ' so an address from the previous customer cannot carry over.
                selectedAddressCode = ValueParse.ToStr(addresses(0).AddressCode, "")
            End If

            Dim customerAddresses = addresses
            ' No addresses were passed, so they are fetched by customer code. A blank code leaves
            ' the list empty.
            If customerAddresses Is Nothing OrElse customerAddresses.Count = 0 Then
                customerAddresses = New List(Of CustomerMaster.CustomerAddress)()
                If Not String.IsNullOrWhiteSpace(customerCode) Then
                    Using conn = Code.GetConnection(60)
                        If conn IsNot Nothing Then customerAddresses = CustomerMasterService.GetAddressesByCustomerCode(customerCode, conn)
                    End Using
                End If
            End If

            For Each customerAddress In customerAddresses
                NormalizeCustomerAddress(customerAddress)
            Next

            Dim normalizedAddressText = ValueParse.ToStr(selectedAddressText, "").Trim()
            If Not String.IsNullOrWhiteSpace(normalizedAddressText) AndAlso
               Not AddressListContainsText(customerAddresses, normalizedAddressText) Then
                ' For example, a saved address text that matches none of the customer's addresses
                ' is inserted with an empty AddressCode, so the saved text stays selectable and is
                ' not lost on rebinding.
                customerAddresses.Insert(0, New CustomerMaster.CustomerAddress With {
                    .CustomerCode = ValueParse.ToStr(customerCode, ""),
                    .AddressCode = "",
                    .FullAddress = normalizedAddressText})
            End If

            ' The data source is cleared first. An empty list leaves the combo unbound, and
            ' SyncAddressFieldsFromSelectedAddress then falls back to the combo's text.
            cmb_address.DataSource = Nothing
            If customerAddresses.Count > 0 Then
                cmb_address.DataSource = customerAddresses
                cmb_address.DisplayMember = "FullAddress"
                cmb_address.ValueMember = "AddressCode"
                SelectCustomerAddress(normalizedAddressText)
            End If
        Finally
            _loadingCustomerAddresses = False
        End Try
        ' Runs after the flag is cleared, so txt_address, selectedAddressCode and the model follow
        ' the final selection.
        SyncAddressFieldsFromSelectedAddress()
    End Sub

    ''' <summary>
    ''' Tries the remembered address code first and stops if the combo accepted it. Otherwise it
    ''' selects the first entry whose display text matches the given text, ignoring case and
    ''' surrounding spaces. Errors from setting SelectedValue are swallowed.
    ''' </summary>
    Private Sub SelectCustomerAddress(ByVal selectedAddressText As String)
        If cmb_address.DataSource Is Nothing Then Exit Sub

        If Not String.IsNullOrWhiteSpace(selectedAddressCode) Then
            Try
                cmb_address.SelectedValue = selectedAddressCode
                If cmb_address.SelectedValue IsNot Nothing AndAlso
                   ValueParse.ToStr(cmb_address.SelectedValue, "") = selectedAddressCode Then Exit Sub
            Catch
            End Try
        End If

        Dim normalizedText = ValueParse.ToStr(selectedAddressText, "").Trim()
        If String.IsNullOrWhiteSpace(normalizedText) Then Exit Sub

        For index = 0 To cmb_address.Items.Count - 1
            Dim customerAddress = TryCast(cmb_address.Items(index), CustomerMaster.CustomerAddress)
            If customerAddress IsNot Nothing AndAlso
               String.Equals(CustomerAddressDisplayText(customerAddress).Trim(), normalizedText, StringComparison.OrdinalIgnoreCase) Then
                cmb_address.SelectedIndex = index
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies the selected address into txt_address and the model's MainAddress. With nothing
    ''' selected, the combo's typed text is used and selectedAddressCode becomes Nothing.
    ''' </summary>
    Private Sub SyncAddressFieldsFromSelectedAddress()
        Dim customerAddress = GetSelectedAddress()
        Dim addressText = CustomerAddressDisplayText(customerAddress)
        If String.IsNullOrWhiteSpace(addressText) Then addressText = ValueParse.ToStr(cmb_address.Text, "")
        txt_address.Text = addressText
        selectedAddressCode = If(customerAddress Is Nothing, Nothing, ValueParse.ToStr(customerAddress.AddressCode, ""))

        If DocumentMaster IsNot Nothing Then
            If DocumentMaster.entityMaster Is Nothing Then DocumentMaster.entityMaster = New CustomerMaster()
            DocumentMaster.entityMaster.MainAddress = addressText
            SetSelectedAddressOnCustomer(DocumentMaster.entityMaster)
        End If
    End Sub

    Private Function GetSelectedAddress() As CustomerMaster.CustomerAddress
        Return TryCast(cmb_address.SelectedItem, CustomerMaster.CustomerAddress)
    End Function

    ''' <summary>
    ''' Uses the selected address's text, falling back to txt_address when no entry is selected or
    ''' it has no text.
    ''' </summary>
    Private Function CurrentAddressText() As String
        Dim address = GetSelectedAddress()
        Dim addressText = CustomerAddressDisplayText(address)
        If String.IsNullOrWhiteSpace(addressText) Then addressText = ValueParse.ToStr(txt_address.Text, "")
        Return addressText
    End Function

    ''' <summary>
    ''' With an entry selected, Addresses becomes a one-item list holding it and MainAddress takes
    ''' its text. With none selected, Addresses is emptied only when MainAddress is blank, and is
    ''' otherwise left untouched.
    ''' </summary>
    Private Sub SetSelectedAddressOnCustomer(ByVal entity As CustomerMaster)
        If entity Is Nothing Then Exit Sub
        Dim customerAddress = GetSelectedAddress()
        If customerAddress IsNot Nothing Then
            NormalizeCustomerAddress(customerAddress)
            entity.MainAddress = CustomerAddressDisplayText(customerAddress)
            entity.Addresses = New List(Of CustomerMaster.CustomerAddress) From {customerAddress}
        ElseIf String.IsNullOrWhiteSpace(ValueParse.ToStr(entity.MainAddress, "")) Then
            entity.Addresses = New List(Of CustomerMaster.CustomerAddress)()
        End If
    End Sub

    ''' <summary>
    ''' Fills a blank FullAddress from BuildFullAddress, changing the shared address object in
    ''' place.
    ''' </summary>
    Private Shared Sub NormalizeCustomerAddress(ByVal address As CustomerMaster.CustomerAddress)
        If address Is Nothing Then Exit Sub
        If String.IsNullOrWhiteSpace(ValueParse.ToStr(address.FullAddress, "")) Then
            address.FullAddress = address.BuildFullAddress()
        End If
    End Sub

    ''' <summary>
    ''' Display text is FullAddress, or AddressName when FullAddress is still blank. A missing
    ''' address gives an empty string.
    ''' </summary>
    Private Shared Function CustomerAddressDisplayText(ByVal address As CustomerMaster.CustomerAddress) As String
        If address Is Nothing Then Return String.Empty
        NormalizeCustomerAddress(address)
        Dim addressText = ValueParse.ToStr(address.FullAddress, "")
        If String.IsNullOrWhiteSpace(addressText) Then addressText = ValueParse.ToStr(address.AddressName, "")
        Return addressText
    End Function

    ''' <summary>
    ''' Compares display texts ignoring case and surrounding spaces, so "main st" matches " Main St
    ''' ".
    ''' </summary>
    Private Shared Function AddressListContainsText(ByVal addresses As List(Of CustomerMaster.CustomerAddress), ByVal addressText As String) As Boolean
        If addresses Is Nothing Then Return False
        For Each customerAddress In addresses
            If customerAddress IsNot Nothing AndAlso
               String.Equals(CustomerAddressDisplayText(customerAddress).Trim(), addressText.Trim(), StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Copies the selected salesman's id and name into the text boxes. The "None" row gives "0" and
    ''' "None", and no selection clears both.
    ''' </summary>
    Private Sub SetSalesManTextFromSelectedRow()
        Dim selectedRow = TryCast(cmb_users.SelectedItem, DataRowView)
        If selectedRow Is Nothing Then
            txt_sales_man.Text = ""
            txt_sales_name.Text = ""
            Exit Sub
        End If

        txt_sales_man.Text = ValueParse.ToStr(selectedRow("USER_ID"), "")
        txt_sales_name.Text = ValueParse.ToStr(selectedRow("USER_NAME"), "")
    End Sub

    Private Function HasCustomerSelected() As Boolean
        Return Not String.IsNullOrWhiteSpace(ValueParse.ToStr(txt_cust_code.Text, ""))
    End Function

    ''' <summary>
    ''' Returns acc_ref only when the Tag holds a DataRow whose table has that column, and an empty
    ''' string otherwise.
    ''' </summary>
    Private Function CustomerAccountRefFromTag() As String
        Dim customerRow = TryCast(txt_cust_code.Tag, DataRow)
        If customerRow IsNot Nothing AndAlso customerRow.Table IsNot Nothing AndAlso customerRow.Table.Columns.Contains("acc_ref") Then
            Return ValueParse.ToStr(mycon.IsNull(customerRow("acc_ref"), ""), "")
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Receipt, report and edit links need a customer code, edit is also blocked for the cash
    ''' customer, and adding a new customer is always allowed. The first check covers calls made
    ''' before the links exist.
    ''' </summary>
    Private Sub UpdateCustomerActionState()
        If lbl_receipt_voucher Is Nothing Then Exit Sub

        Dim hasCustomer = HasCustomerSelected()
        lbl_receipt_voucher.Enabled = hasCustomer
        lbl_customer_report.Enabled = hasCustomer
        lbl_edit_customer.Enabled = hasCustomer AndAlso txt_cust_code.Text <> Code.get_system_parameter_value("CASH_CUS")
        lbl_add_new.Enabled = True
    End Sub

    ''' <summary>
    ''' Takes the rate from the selected currency row. A missing or non-positive rate becomes 1, so
    ''' a stored 0 shows as "1".
    ''' </summary>
    Private Sub SetCurrencyRateFromSelectedCurrency()
        Dim selectedRow = TryCast(cmb_currency.SelectedItem, DataRowView)
        If selectedRow Is Nothing Then Exit Sub

        Dim rate = ValueParse.ToDec(selectedRow("rate"), 1D)
        If rate <= 0D Then rate = 1D
        txt_rate.Text = rate.ToString("0.######")
        ApplyCurrencyFormatFromSelectedCurrency()
    End Sub

    ''' <summary>
    ''' Writes the combo's currency and the parsed rate text into DocumentMaster, sets grid decimals
    ''' from curr_digit with the default currency decimals as fallback, then refreshes totals.
    ''' </summary>
    Private Sub ApplyCurrencyFormatFromSelectedCurrency()
        Dim selectedRow = TryCast(cmb_currency.SelectedItem, DataRowView)
        If selectedRow Is Nothing OrElse UsrDocumentTransactions2 Is Nothing Then Exit Sub

        If DocumentMaster IsNot Nothing Then
            DocumentMaster.currencyCode = ValueParse.ToStr(selectedRow("code"), Code.Default_Currency_Code)
            DocumentMaster.currencyRate = ValueParse.ToDec(txt_rate.Text, 1D)
        End If
        UsrDocumentTransactions2.SetCurrency_Decimal(ValueParse.ToInt(mycon.IsNull(selectedRow("curr_digit"), Code.Default_Currency_Decimal), Code.Default_Currency_Decimal))
        UsrDocumentTransactions2.RefreshTotal()
    End Sub

    ''' <summary>
    ''' Stores the price list in the model and the grid. The grid's price list combo is moved only
    ''' when it is bound, and any error from that selection is swallowed.
    ''' </summary>
    Private Sub SetPriceList(ByVal priceListCode As String)
        Dim listCode = ValueParse.ToStr(priceListCode, Code.Default_Price_List_code)
        If DocumentMaster IsNot Nothing Then DocumentMaster.PriceListCode = listCode
        If UsrDocumentTransactions2 IsNot Nothing Then
            UsrDocumentTransactions2.selectedPriceList = listCode
            Try
                If UsrDocumentTransactions2.cmbPriceList IsNot Nothing AndAlso UsrDocumentTransactions2.cmbPriceList.ComboBox.DataSource IsNot Nothing Then
                    UsrDocumentTransactions2.cmbPriceList.ComboBox.SelectedValue = listCode
                End If
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The grid's price list combo takes precedence over the model. If the combo is missing or
    ''' throws, the model's code is used, then the default.
    ''' </summary>
    Private Function CurrentPriceListCode() As String
        Try
            If UsrDocumentTransactions2 IsNot Nothing AndAlso UsrDocumentTransactions2.cmbPriceList IsNot Nothing Then
                Return ValueParse.ToStr(UsrDocumentTransactions2.cmbPriceList.ComboBox.SelectedValue, Code.Default_Price_List_code)
            End If
        Catch
        End Try

        Return If(DocumentMaster Is Nothing, ValueParse.ToStr(Code.Default_Price_List_code, ""), ValueParse.ToStr(DocumentMaster.PriceListCode, Code.Default_Price_List_code))
    End Function

    ''' <summary>
    ''' Nothing selected returns the default location code.
    ''' </summary>
    Private Function CurrentInventoryCode() As String
        Return ValueParse.ToStr(cmb_inventory.SelectedValue, Code.Default_Location_Code)
    End Function

    ''' <summary>
    ''' Does nothing on an unbound combo. Exceptions from assigning SelectedValue are swallowed, so
    ''' a bad value leaves the form usable.
    ''' </summary>
    Private Sub SetComboValue(ByVal combo As ComboBox, ByVal value As String)
        If combo Is Nothing OrElse combo.DataSource Is Nothing Then Exit Sub
        Try
            combo.SelectedValue = ValueParse.ToStr(value, "")
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Parses with the English Gregorian culture first, then with the current culture, and returns
    ''' the fallback when both fail.
    ''' </summary>
    Private Function ParseFormDate(ByVal value As String, ByVal fallback As Date) As Date
        Dim parsed As Date
        If Date.TryParse(ValueParse.ToStr(value, ""), Format1, DateTimeStyles.None, parsed) Then
            Return parsed
        End If
        If Date.TryParse(ValueParse.ToStr(value, ""), parsed) Then
            Return parsed
        End If
        Return fallback
    End Function

    ''' <summary>
    ''' An unset Date equals Nothing. It is replaced by the fallback, or by today when the fallback
    ''' is unset as well.
    ''' </summary>
    Private Function ParseDocumentDate(ByVal value As Date, Optional ByVal fallback As Date = Nothing) As Date
        If value = Nothing Then
            If fallback = Nothing Then Return Date.Today
            Return fallback
        End If
        Return value
    End Function

    ''' <summary>
    ''' Converts every sc_doc_terms row into a term for the save context, making sure the table
    ''' exists first. Missing or null cells become empty strings.
    ''' </summary>
    Private Function CurrentTerms() As List(Of SalesQuotationRepository.SalesQuotationTerm)
        Dim terms As New List(Of SalesQuotationRepository.SalesQuotationTerm)()
        EnsureTermsTable()
        For Each row As DataRow In dst_doc.Tables("sc_doc_terms").Rows
            terms.Add(New SalesQuotationRepository.SalesQuotationTerm With {
                .Name = ValueParse.ToStr(RowValue(row, "name", ""), ""),
                .ConditionEnDetails = ValueParse.ToStr(RowValue(row, "condition_en_details", ""), ""),
                .ConditionArDetails = ValueParse.ToStr(RowValue(row, "condition_ar_details", ""), "")
            })
        Next
        Return terms
    End Function

    ''' <summary>
    ''' Builds a data set with a three-column header table and the sc_doc_terms table, which has the
    ''' same columns EnsureTermsTable creates. It then adds one row per non-null term.
    ''' </summary>
    Private Function CreateQuotationDataSet(Optional ByVal terms As List(Of SalesQuotationRepository.SalesQuotationTerm) = Nothing) As DataSet
        Dim dst As New DataSet()
        Dim header = New DataTable("SO_SO_HEADER")
        header.Columns.Add("doc_ref", GetType(String))
        header.Columns.Add("doc_type", GetType(String))
        header.Columns.Add("status", GetType(String))
        dst.Tables.Add(header)

        Dim termsTable = New DataTable("sc_doc_terms")
        termsTable.Columns.Add("condition_en_details", GetType(String))
        termsTable.Columns.Add("condition_ar_details", GetType(String))
        termsTable.Columns.Add("name", GetType(String))
        dst.Tables.Add(termsTable)

        If terms Is Nothing Then Return dst

        For Each term In terms
            If term Is Nothing Then Continue For
            Dim row = termsTable.Rows.Add()
            row("condition_en_details") = ValueParse.ToStr(term.ConditionEnDetails, "")
            row("condition_ar_details") = ValueParse.ToStr(term.ConditionArDetails, "")
            row("name") = ValueParse.ToStr(term.Name, "")
        Next
        Return dst
    End Function

    ''' <summary>
    ''' Guarantees dst_doc and its terms table exist, so the terms button and CurrentTerms can work
    ''' on a form that has no data set yet.
    ''' </summary>
    Private Sub EnsureTermsTable()
        If dst_doc Is Nothing Then dst_doc = CreateQuotationDataSet()
        If Not dst_doc.Tables.Contains("sc_doc_terms") Then
            Dim termsTable = New DataTable("sc_doc_terms")
            termsTable.Columns.Add("condition_en_details", GetType(String))
            termsTable.Columns.Add("condition_ar_details", GetType(String))
            termsTable.Columns.Add("name", GetType(String))
            dst_doc.Tables.Add(termsTable)
        End If
    End Sub

    ''' <summary>
    ''' Returns the fallback when the row, its table or the column is missing, or when the value is
    ''' DBNull. This lets estimation tables without some columns still import.
    ''' </summary>
    Private Shared Function RowValue(ByVal row As DataRow, ByVal columnName As String, Optional ByVal fallback As Object = Nothing) As Object
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return fallback
        If row.IsNull(columnName) Then Return fallback
        Return row(columnName)
    End Function

    ''' <summary>
    ''' Returns 0 for a header id of zero or less, for a header that is not found, and for any
    ''' error, so a missing tax setup never stops the import.
    ''' </summary>
    Private Function TaxPercentageFromHeader(ByVal taxHeaderId As Integer) As Decimal
        Try
            If taxHeaderId <= 0 Then Return 0D
            Dim taxHeader = LanriDex.LanriDex.GetTaxHeader(taxHeaderId)
            If taxHeader Is Nothing Then Return 0D
            Return ValueParse.ToDec(taxHeader.TaxPercentage, 0D)
        Catch
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' Hides the email button and also removes it from the toolstrip, so it takes no space there.
    ''' </summary>
    Private Sub HideEmailAction()
        If btn_send_mail Is Nothing Then Exit Sub
        btn_send_mail.Visible = False
        If ToolStrip1 IsNot Nothing AndAlso ToolStrip1.Items.Contains(btn_send_mail) Then
            ToolStrip1.Items.Remove(btn_send_mail)
        End If
    End Sub

    ''' <summary>
    ''' Sets fixed English captions on the form and its controls, then refreshes the customer link
    ''' states.
    ''' </summary>
    Private Sub ApplyLocalizedFormText()
        Text = "Sales Quotation"
        Button16.Text = "New"
        Button10.Text = "Save"
        Button1.Text = "Delete"
        Button9.Text = "Find"
        Button15.Text = "Print"
        closebutton.Text = "Close"
        GroupBox1.Text = "Document"
        gp_customer.Text = "Customer"
        Label1.Text = "Quotation No."
        Label2.Text = "Quotation Date"
        Label6.Text = "Reference"
        Label7.Text = "Due Date"
        lbl_currency.Text = "Currency"
        lbl_rate.Text = "Rate"
        lbl_inventory.Text = "Store"
        Label24.Text = "Remarks"
        Label8.Text = "Customer"
        Label4.Text = "Mobile"
        label9.Text = "Address"
        Label30.Text = "Sales Man"
        lbl_receipt_voucher.Text = "Receipt Voucher"
        lbl_customer_report.Text = "Customer Report"
        lbl_edit_customer.Text = "Edit Customer"
        lbl_add_new.Text = "Add New Customer"
        UpdateCustomerActionState()
    End Sub

End Class
