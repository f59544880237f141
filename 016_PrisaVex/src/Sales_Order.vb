' Lets a user create, look up, save, delete, print and email sales orders of document type "SO".
' On load the form fills the currency, salesman and store combos, sets up the embedded line grid
' (UsrDocumentTransactions2) and binds a blank document. DocumentMaster holds the header and
' customer model, while the grid holds its own model with the item lines and totals; on save
' BuildSalesOrderDocument copies the form fields into the grid's model and passes it to
' SalesOrderRepository.Save. Customer lookups query cust_master, cache the row in
' txt_cust_code.Tag and rebuild the address combo. The _bindingDocument and
' _loadingCustomerAddresses flags keep change handlers quiet while the code fills controls itself.
Imports System.Data.SqlClient
Imports LanriDex.CustomerMaster
Imports LanriDex.CustomerMasterService
Imports LanriDex
Imports GreenTechTaxManager


Public Class Sales_Order
    ''' <summary>
    ''' Document type code passed to the find and post dialogs and to SalesOrderRepository.Load, and
    ''' stamped on every document that CreateBlankDocument and BuildSalesOrderDocument produce.
    ''' </summary>
    Private Const DocumentType As String = "SO"
    ''' <summary>
    ''' ParseFormDate tries this culture first for the date text boxes, and falls back to the
    ''' current thread culture only when this parse fails.
    ''' </summary>
    Private ReadOnly Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture
    ''' <summary>
    ''' TRN of the loaded header row in SO_SO_HEADER. load_document sets it for a found document,
    ''' and CLEARALL and load_document reset it to 0.
    ''' </summary>
    Dim doc_trn As Integer
    Dim doc_type As String = Sales_Order.DocumentType
    ''' <summary>
    ''' True only while BindDocumentToForm writes controls, so the customer code, currency and store
    ''' handlers do not re-query the customer, reset the rate or overwrite the model with half-bound
    ''' values.
    ''' </summary>
    Dim _bindingDocument As Boolean
    ''' <summary>
    ''' True while LoadCustomerAddresses rebinds cmb_address, so SelectedIndexChanged does not sync
    ''' the address fields for every intermediate selection. LoadCustomerAddresses syncs once after
    ''' the flag is cleared.
    ''' </summary>
    Dim _loadingCustomerAddresses As Boolean
    ''' <summary>
    ''' Address code that SelectCustomerAddress tries first. LoadCustomerAddresses sets it from the
    ''' first supplied address, SyncAddressFieldsFromSelectedAddress replaces it with the selected
    ''' item's code, and it is Nothing when no address is selected.
    ''' </summary>
    Dim selectedAddressCode As String = Nothing
    ''' <summary>
    ''' Header model the form edits. load_document, CLEARALL and a successful save replace it, and
    ''' the customer, currency, store, price-list and address code write into it as the user changes
    ''' fields.
    ''' </summary>
    Property DocumentMaster As DocumentMasterModel
    ''' <summary>
    ''' Passed to SalesOrderRepository.Save with the built document. CLEARALL resets it to False.
    ''' </summary>
    Property FromEstimation As Boolean
    ''' <summary>
    ''' Stays False until Bank_Load has finished, so the customer-code and currency handlers ignore
    ''' the change events raised while the combos are first populated.
    ''' </summary>
    Public Property FormLoaded As Boolean = False
    Public Property Current_Branch_Code As String = Code.Branch_Code
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The order of these steps matters. The currency combo is filled before load_document so
    ''' SetComboValue has a data source, and the grid's branch, store and price list are set before
    ''' the blank document is bound. FormLoaded is set last, so binding does not fire customer
    ''' lookups or rate resets.
    ''' </summary>
    Private Sub Bank_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Reads the branch code again, with the same value as the ToStr fallback.
        Current_Branch_Code = ValueParse.ToStr(Code.Branch_Code, Code.Branch_Code)

        EnsureTaxHeadersLoaded()

        load_currency()
        load_Sales_man()
        load_Inventory(cmb_inventory, Current_Branch_Code, False)
        ConfigureDocumentTransactions()
        load_document("")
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
    ''' Save flow: validate, ask the Post dialog for a status, commit grid edits, build the model
    ''' and save it. On success the form prints the order and reloads it by reference, which
    ''' refreshes doc_trn and the status-driven button states.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        If Not Check_Input() Then
            Exit Sub
        End If
        Dim doc_status As String
        Dim savedDocument As DocumentMasterModel

        ' Cancelling the Post dialog aborts the save with nothing changed. Otherwise its status
        ' becomes the document status.
        Using frm As New Post(doc_type)
            If frm.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If
            doc_status = frm.status
        End Using
        ' Commits a cell that may still be in edit mode before the line totals are copied into the
        ' document.
        EndDocumentGridEdit()

        savedDocument = BuildSalesOrderDocument(doc_status)
        ' When Save returns False, the form keeps its current contents and DocumentMaster is left
        ' as BuildSalesOrderDocument set it.
        If SalesOrderRepository.Save(savedDocument, FromEstimation) Then
            DocumentMaster = savedDocument
            txt_doc_ref.Text = savedDocument.docRef
            PrintCurrentDocument()
            ' The reference read back from the saved model is shown, printed and then reloaded.
            load_document(savedDocument.docRef)
        End If
    End Sub

    ''' <summary>
    ''' Opens the find dialog for this document type and loads the reference in the selected row's
    ''' "Doc Ref" column. The salesman list is reloaded first, which resets the salesman selection
    ''' to "None".
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim doc_num As String

        Using frm As New frm_find_document()
            frm.doc_type = doc_type
            If frm.ShowDialog() = DialogResult.OK AndAlso frm.DataGridView1.SelectedRows.Count > 0 Then
                doc_num = ValueParse.ToStr(frm.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value, "")
                load_Sales_man()
                load_document(doc_num)
                If frm.Re_Open Then
                    If DocumentMaster IsNot Nothing Then
                        ' When the user chose re-open, the loaded document goes to the delete
                        ' repository with reOpen = True, and the same reference is loaded again so
                        ' the form shows what the repository left behind.
                        DeleteCurrentDocument(True)
                        load_document(doc_num)
                    End If
                End If
            End If
        End Using
    End Sub


    ''' <summary>
    ''' The form is cleared only when the delete succeeds. DeleteCurrentDocument shows the
    ''' repository's message on failure and returns False for an unsaved document.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If DeleteCurrentDocument(False) Then
            CLEARALL()
        End If
    End Sub

    ''' <summary>
    ''' Each edit of the customer code triggers a lookup. Blank text clears the other customer
    ''' fields but keeps the code box itself (clearCode = False). An unknown code returns False and
    ''' leaves the fields as they were.
    ''' </summary>
    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_cust_code.TextChanged
        If _bindingDocument OrElse Not FormLoaded Then
            Exit Sub
        End If
        If String.IsNullOrWhiteSpace(txt_cust_code.Text) Then
            ClearCustomerFields(False)
        Else
            ' Reset = True lets the found row overwrite the form's customer fields, the currency
            ' and the price list. The model is updated either way.
            Get_Customer_Info(txt_cust_code.Text, True)
        End If
    End Sub

    ''' <summary>
    ''' Fills the code and name from the customer help list, then fetches the full customer record
    ''' with Reset = True. Setting the code text also raises TextChanged once the form has loaded.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_cust_code.DoubleClick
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

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' The search button reuses the double-click lookup.
        TextBox4_DoubleClick(sender, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The salesperson dialog may add entries, so the combo is reloaded afterwards. The reload
    ''' selects "None" again.
    ''' </summary>
    Private Sub btn_add_sales_man_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_add_sales_man.Click
        Using frm As New Sales_Person()
            frm.ShowDialog()
        End Using

        load_Sales_man()
    End Sub


    Private Sub cmb_users_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_users.SelectedValueChanged
        SetSalesManTextFromSelectedRow()
    End Sub

    Private Sub cmb_address_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_address.SelectedIndexChanged
        ' Skips the events raised while LoadCustomerAddresses rebinds the combo. That method runs
        ' the sync itself once binding has finished.
        If _loadingCustomerAddresses Then
            Return
        End If

        SyncAddressFieldsFromSelectedAddress()
    End Sub

    Private Sub lbl_receipt_voucher_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbl_receipt_voucher.LinkClicked
        If Not HasCustomerSelected() Then
            txt_cust_code.Focus()
            Exit Sub
        End If

        ' The voucher form is opened modeless, and the customer code is copied into it after Show.
        Dim frm As New frm_receipt_voucher
        frm.Show()
        frm.txt_customer.Text = txt_cust_code.Text
    End Sub

    Private Sub lbl_customer_report_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbl_customer_report.LinkClicked
        If Not HasCustomerSelected() Then
            txt_cust_code.Focus()
            Exit Sub
        End If

        Try
            ' The account reference comes from the customer row cached in the code box's Tag.
            ' After a document is bound the Tag is empty until Get_Customer_Info runs again, for
            ' example through Check_Input or a code edit, so the message below can appear for a
            ' loaded order.
            Dim accountRef As String = CustomerAccountRefFromTag()
            If String.IsNullOrWhiteSpace(accountRef) Then
                Code.MsgBox("Customer account reference is not available.", MsgBoxStyle.Information, "Sales Order", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            Dim REPFRM As New frm_account_journal_summary_report
            REPFRM.txt_code.Text = txt_cust_code.Text
            REPFRM.txt_name.Text = txt_cust_name.Text
            REPFRM.txt_acc_ref.Text = accountRef
            REPFRM.Show()
            REPFRM.Load_report(REPFRM.txt_acc_ref.Text)
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub lbl_add_new_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbl_add_new.LinkClicked
        ' The customer form opens modally in "load from another" mode. If it ends with a code
        ' filled in, that customer is loaded into this order with Reset = True.
        Dim frm_new_CU As New Cust
        frm_new_CU.Load_From_Another = True
        frm_new_CU.Load_From_Another_Clear = True
        frm_new_CU.ShowDialog()

        If frm_new_CU.txt_code.Text <> "" Then
            txt_cust_code.Text = frm_new_CU.txt_code.Text
            Get_Customer_Info(txt_cust_code.Text, True)
        End If
    End Sub

    Private Sub lbl_edit_customer_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbl_edit_customer.LinkClicked
        If Not HasCustomerSelected() Then
            txt_cust_code.Focus()
            Exit Sub
        End If

        ' The customer whose code equals the CASH_CUS system parameter cannot be edited here. Any
        ' other customer opens in a modeless editor that loads its data once shown and, when
        ' closed, re-reads the customer with Reset = True so the edits appear on this form.
        If txt_cust_code.Text <> Code.get_system_parameter_value("CASH_CUS") Then
            Dim shl As New Cust
            shl.Load_From_Another = True
            shl.txt_code.Text = txt_cust_code.Text
            AddHandler shl.FormClosed, Sub() Get_Customer_Info(txt_cust_code.Text, True)
            AddHandler shl.Shown, Sub() shl.Load_Customer_Data(txt_cust_code.Text)
            shl.Show()
        Else
            Code.MsgBox("can not edit cash customer information!", MsgBoxStyle.Critical, "Error", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If
    End Sub

    ''' <summary>
    ''' The grid toolbar and read-only state follow the Save button, so lines are locked whenever
    ''' saving is disabled. ApplyDocumentStatus calls this directly because Enabled raises
    ''' EnabledChanged only when the value actually changes.
    ''' </summary>
    Private Sub Button10_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.EnabledChanged
        If UsrDocumentTransactions2 Is Nothing Then Exit Sub
        UsrDocumentTransactions2.ToolStrip1.Enabled = Button10.Enabled
        UsrDocumentTransactions2.DataGridView1.ReadOnly = Not Button10.Enabled
    End Sub

    ''' <summary>
    ''' A currency the user picks resets the rate from the currency master. This does not happen
    ''' during binding, so a loaded document keeps its saved rate.
    ''' </summary>
    Private Sub cmb_currency_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_currency.SelectedValueChanged
        If Not FormLoaded OrElse _bindingDocument Then
            Exit Sub
        End If
        SetCurrencyRateFromSelectedCurrency()
    End Sub

    Private Sub cmb_inventory_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_inventory.SelectedValueChanged
        If _bindingDocument Then Exit Sub

        ' With no store selected, the default location code is used. The code is pushed into both
        ' the header model and the grid so line stock lookups follow the chosen store.
        Dim inventoryCode As String = ValueParse.ToStr(cmb_inventory.SelectedValue, Code.Default_Location_Code)
        If DocumentMaster IsNot Nothing Then
            DocumentMaster.InvCode = inventoryCode
        End If

        If UsrDocumentTransactions2 IsNot Nothing Then
            UsrDocumentTransactions2.selectedInventoryCode = inventoryCode
        End If
    End Sub

    Private Sub Sales_Order_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Reapplies the selected currency's decimal places and totals once the form is visible.
        If cmb_currency.SelectedValue IsNot Nothing Then
            ApplyCurrencyFormatFromSelectedCurrency()
        End If
    End Sub

    ''' <summary>
    ''' Builds a one-document PDF for the current reference and attaches it to a new email form
    ''' addressed to the customer's email. With ExportMode set, the report's print handler is run
    ''' and ExportedStream is then read as the attachment data.
    ''' </summary>
    Private Sub btn_send_mail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_send_mail.Click
        If String.IsNullOrWhiteSpace(txt_doc_ref.Text) Then
            Code.MsgBox("Sorry, there is no selected document to send!", MsgBoxStyle.Information, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Try

            Dim frm As New frm_send_email
            Using f As New frmSalesOrder_Report()
                frm.txt_send_to.Text = txt_email.Text
                ExportMode = True
                f.txtDocRefFrom.Text = txt_doc_ref.Text
                f.txtDocRefTo.Text = txt_doc_ref.Text
                f.btnPrint_Click(Me, EventArgs.Empty)
                Dim attachedFile As maxmail.MaxEmail.AttachedFile
                ' The attachment is named after the reference, so order SO-10 becomes SO-10.pdf.
                attachedFile.FileName = txt_doc_ref.Text + ".pdf"
                attachedFile.Data = ExportedStream
                ' Cleared after use so a later export does not pick up this stream.
                ExportedStream = Nothing

                frm.Attachments.Add(attachedFile)
                frm.Show()
            End Using
        Finally
            ' ExportMode is reset even when the report or email setup throws, so later prints are
            ' not left in export mode.
            ExportMode = False
        End Try
    End Sub


    ''' <summary>
    ''' Sums base_amt over all nl_act_tran rows posted to this customer account (act_type 'CUS').
    ''' ISNULL gives 0 when the customer has no transactions. Each call opens its own connection.
    ''' </summary>
    Function Get_Total_Amt(ByVal Cust_code As String) As Decimal

        Using Sqlconn1 = Code.GetConnection(60)

            Using cmd As New SqlCommand("SELECT ISNULL(SUM(base_amt),0) FROM nl_act_tran WHERE act_type='CUS' AND act_code=@cust_code", Sqlconn1)
                cmd.Parameters.Add("@cust_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(Cust_code, "")
                Return ValueParse.ToDec(cmd.ExecuteScalar(), 0D)
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Reads the customer's credit limit from Cust_master, and ISNULL turns a null limit into 0.
    ''' </summary>
    Function Get_Cus_limit(ByVal Cust_code As String) As Decimal

        Using Sqlconn1 = Code.GetConnection(60)

            Using cmd As New SqlCommand("SELECT ISNULL(crlimit,0) FROM Cust_master WHERE code=@cust_code", Sqlconn1)
                cmd.Parameters.Add("@cust_code", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(Cust_code, "")
                Return ValueParse.ToDec(cmd.ExecuteScalar(), 0D)
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Returns False for a blank or unknown code, or after showing a SQL error. Other exceptions
    ''' propagate to the caller. Reset decides whether the row overwrites the form's fields, while
    ''' the Tag cache and DocumentMaster's customer are refreshed on every successful lookup.
    ''' Check_Input uses Reset = False to confirm that the customer exists without discarding the
    ''' user's edits.
    ''' </summary>
    Function Get_Customer_Info(ByVal codee As String, ByVal Reset As Boolean) As Boolean
        Try
            If String.IsNullOrWhiteSpace(codee) Then
                Return False
            End If
            Using Sqlconn1 = Code.GetConnection(60)
                Using Sqlcmd = New SqlCommand(
                        "
SELECT a.acc_ref, a.EMAIL, a.price_list, a.NAME, a.ADDRESS, a.TEL, a.MOBILE, a.CURR, a.Payterm,
       b.Rate, a.Shipping, a.CODE, a.country
FROM cust_master AS a
LEFT OUTER JOIN Curr_Master AS b ON a.CURR = b.Code
WHERE a.code = @code", Sqlconn1)
                    ' A timeout of 0 lets the query wait without a limit.
                    Sqlcmd.CommandTimeout = 0

                    ' The trimmed code is used for both the query and the address lookup, so "C100
                    ' " finds customer C100.
                    Dim customerCode As String = codee.Trim()
                    Sqlcmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = customerCode

                    Dim dt As New DataTable()
                    Using Sqladp = New SqlDataAdapter(Sqlcmd)
                        Sqladp.Fill(dt)
                    End Using

                    If dt.Rows.Count = 0 Then
                        Return False
                    End If

                    Dim row As DataRow = dt.Rows(0)
                    ' The row is cached for CustomerAccountRefFromTag. Only this method sets the
                    ' Tag; ClearCustomerFields and BindDocumentToForm clear it.
                    txt_cust_code.Tag = row
                    ' The customer's address list is loaded on the same open connection.
                    Dim addresses = GetAddressesByCustomerCode(customerCode, Sqlconn1)
                    If Reset Then
                        ApplyCustomerRow(row, addresses)
                    End If
                    UpdateCustomerModel(row, addresses)

                    Return True
                End Using
            End Using
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resets to a new, editable order. Save and Delete are enabled directly here, because the
    ''' blank document's status "O" would give the same result from ApplyDocumentStatus.
    ''' </summary>
    Public Sub CLEARALL()
        FromEstimation = False
        doc_trn = 0
        Button10.Enabled = True
        Button1.Enabled = True

        DocumentMaster = CreateBlankDocument()
        BindDocumentToForm(DocumentMaster)

    End Sub

    Function Check_Input() As Boolean
        Try
            ' Validation runs in a fixed order: customer, dates, rate, store, lines. The first
            ' failure shows a message, moves focus to the field and returns False, and any
            ' exception also fails validation.
            EndDocumentGridEdit()

            If String.IsNullOrWhiteSpace(txt_cust_code.Text) OrElse Not Get_Customer_Info(txt_cust_code.Text, False) Then
                Code.MsgBox("Please, select customer !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_cust_code.Focus()
                Return False
            End If

            ' An unparsable order date counts as today, and an unparsable due date counts as the
            ' order date. Example: order date 10 March with due date 9 March is rejected, while a
            ' blank due date passes.
            Dim docDate As Date = ParseFormDate(txt_doc_date.Text, Date.Today)
            If ParseFormDate(txt_due_date.Text, docDate).Date < docDate.Date Then
                Code.MsgBox("Due date cannot be before document date.", MsgBoxStyle.Exclamation, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_due_date.Focus()
                Return False
            End If

            ' A rate of "0", a negative rate or text that does not parse (0 through the fallback)
            ' is rejected here. Without this check BuildSalesOrderDocument would silently save a
            ' rate of 1.
            If ValueParse.ToDec(txt_rate.Text, 0D) <= 0 Then
                Code.MsgBox("Please, enter a valid currency rate.", MsgBoxStyle.Exclamation, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_rate.Focus()
                Return False
            End If

            If String.IsNullOrWhiteSpace(ValueParse.ToStr(cmb_inventory.SelectedValue, "")) Then
                Code.MsgBox("Please, select store !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                cmb_inventory.Focus()
                Return False
            End If

            ' Reads the grid's own model. At least one line must pass IsValidSalesOrderLine.
            If Not HasValidLines() Then
                Code.MsgBox("Please, add at least one valid item line.", MsgBoxStyle.Exclamation, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                UsrDocumentTransactions2.DataGridView1.Focus()
                Return False
            End If

            Return True
        Catch ex As Exception
            Code.MsgBox(ex.Message, MsgBoxStyle.Critical, "Error", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A blank reference, or a Nothing result from the repository, binds a fresh blank document. A
    ''' found document also gets its header TRN from SO_SO_HEADER before binding, and
    ''' ApplyDocumentStatus then locks or unlocks editing based on its status.
    ''' </summary>
    Sub load_document(ByVal doc As String)
        Try
            Dim loadedDocument As DocumentMasterModel = Nothing

            If Not String.IsNullOrWhiteSpace(doc) Then
                loadedDocument = SalesOrderRepository.Load(doc, doc_type)
            End If

            If loadedDocument Is Nothing Then
                loadedDocument = CreateBlankDocument()
            Else
                doc_trn = 0

                If Not String.IsNullOrWhiteSpace(loadedDocument.docRef) Then
                    Using sqlconn2 = Code.GetConnection(60)
                        Using sqlcmd2 = New SqlCommand("SELECT ISNULL(TRN,0) FROM [dbo].[SO_SO_HEADER] WHERE DOC_REF=@doc_ref", sqlconn2)
                            sqlcmd2.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = loadedDocument.docRef
                            doc_trn = ValueParse.ToInt(sqlcmd2.ExecuteScalar(), 0)
                        End Using
                    End Using
                End If
            End If

            DocumentMaster = loadedDocument
            BindDocumentToForm(loadedDocument)
            ApplyDocumentStatus()

        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            Code.MsgBox(ex.Message, MsgBoxStyle.Critical, "Sales Order", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Combines users flagged as salespeople with sales representatives into one list and adds a
    ''' "None" entry with id "0", which becomes the default selection. SQL errors are shown as a
    ''' message, and the combo keeps its previous list.
    ''' </summary>
    Sub load_Sales_man()
        Try
            Using Sqlconn1 = Code.GetConnection(60)

                Using cmd As New SqlCommand("SELECT USER_ID, USER_NAME, img, comision FROM USERMAST WHERE ISNULL(delflag,'N')<>'Y' AND ISNULL(is_sales,0) = 'True'; SELECT code AS USER_ID, name AS USER_NAME, CONVERT(image,NULL) AS img, comision FROM Sales_Repr;", Sqlconn1)
                    Dim DataSet1_Sales As New DataSet()

                    Using Sqladp1 As New SqlDataAdapter(cmd)
                        Sqladp1.Fill(DataSet1_Sales, "sales")
                    End Using
                    ' The second result set is aliased to the same column names, so Merge appends
                    ' its rows into the first table's columns.
                    If DataSet1_Sales.Tables.Count > 1 Then
                        DataSet1_Sales.Tables(0).Merge(DataSet1_Sales.Tables(1), True)
                    End If
                    ' Values follow the column order USER_ID, USER_NAME, img, comision.
                    ' AcceptChanges marks the merged and added rows as unchanged.
                    DataSet1_Sales.Tables(0).Rows.Add("0", "None", Nothing, 0)
                    DataSet1_Sales.AcceptChanges()
                    With cmb_users
                        .DataSource = DataSet1_Sales.Tables(0)
                        .DisplayMember = "USER_NAME"
                        .ValueMember = "USER_ID"
                        .SelectedValue = "0"
                        SetSalesManTextFromSelectedRow()
                    End With

                End Using
            End Using
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every column of curr_master because later code reads the "rate" and "curr_digit"
    ''' columns from the selected row. The default currency is selected only when at least one
    ''' currency exists.
    ''' </summary>
    Sub load_currency()
        Try

            Using sqlconn1 = Code.GetConnection(60)

                Using sqlcmd1 = New SqlCommand("SELECT * FROM curr_master;", sqlconn1)
                    Dim dt As New DataTable("curr_master")
                    Using sqladp1 As New SqlDataAdapter(sqlcmd1)
                        sqladp1.Fill(dt)
                    End Using

                    cmb_currency.DataSource = dt
                    cmb_currency.DisplayMember = "name"
                    cmb_currency.ValueMember = "code"
                    If dt.Rows.Count > 0 Then
                        SetComboValue(cmb_currency, Code.Default_Currency_Code)
                    End If
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Public entry that resets the rate and decimal format from the currency currently selected.
    ''' </summary>
    Public Sub SetCurrency()
        SetCurrencyRateFromSelectedCurrency()
    End Sub

    ''' <summary>
    ''' Starts from the grid's model because it carries the item lines, then falls back to
    ''' DocumentMaster and finally to a blank document. Header and customer fields are overwritten
    ''' from the controls, totals come from the grid, and the result becomes DocumentMaster.
    ''' </summary>
    Private Function BuildSalesOrderDocument(ByVal docStatus As String) As DocumentMasterModel
        Dim doc As DocumentMasterModel = UsrDocumentTransactions2.DocumentMaster
        If doc Is Nothing Then
            doc = DocumentMaster
        End If
        If doc Is Nothing Then
            doc = CreateBlankDocument()
        End If

        doc.docRef = ValueParse.ToStr(txt_doc_ref.Text, "")
        doc.docType = doc_type
        doc.docDate = ParseFormDate(txt_doc_date.Text, Date.Today)
        ' The due date falls back to the parsed order date, and the LPO date is always set equal
        ' to the order date.
        doc.dueDate = ParseFormDate(txt_due_date.Text, doc.docDate)
        doc.lpoDate = doc.docDate
        ' An empty status from the Post dialog falls back to "O" through ToStr.
        doc.status = ValueParse.ToStr(docStatus, "O")
        doc.userID = Code.usr_id
        doc.branchCode = ValueParse.ToStr(Current_Branch_Code, Code.Branch_Code)
        doc.InvCode = ValueParse.ToStr(cmb_inventory.SelectedValue, Code.Default_Location_Code)
        doc.currencyCode = ValueParse.ToStr(cmb_currency.SelectedValue, Code.Default_Currency_Code)
        ' Example: rate text "3.75" is stored as 3.75, while "0" or "-2" is stored as 1.
        doc.currencyRate = Convert.ToDouble(ValueParse.ToDec(txt_rate.Text, 1D))
        If doc.currencyRate <= 0 Then
            doc.currencyRate = 1
        End If
        doc.otherRef = ValueParse.ToStr(txt_other_ref.Text, "")
        doc.Remarks = ValueParse.ToStr(txt_rmarks.Text, "")
        doc.PriceListCode = CurrentPriceListCode()
        doc.DiscountAmount = UsrDocumentTransactions2.TotalDiscount
        doc.VatAmount = UsrDocumentTransactions2.TotalVat
        doc.NetAmount = UsrDocumentTransactions2.NetAmount

        ' Customer fields are taken from the text boxes. The address is the selected combo entry,
        ' with the address box as fallback, and the customer's address list is narrowed to that
        ' one selection.
        If doc.entityMaster Is Nothing Then
            doc.entityMaster = New LanriDex.CustomerMaster()
        End If
        doc.entityMaster.CustomerCode = ValueParse.ToStr(txt_cust_code.Text, "")
        doc.entityMaster.Name = ValueParse.ToStr(txt_cust_name.Text, "")
        doc.entityMaster.Tel = ValueParse.ToStr(txt_phone.Text, "")
        doc.entityMaster.Mobile = ValueParse.ToStr(txt_mobile.Text, "")
        doc.entityMaster.MainAddress = CurrentAddressText()
        doc.entityMaster.Email = ValueParse.ToStr(txt_email.Text, "")
        SetSelectedAddressOnCustomer(doc.entityMaster)

        DocumentMaster = doc
        Return doc
    End Function

    ''' <summary>
    ''' New order dated today, with rate 1, status "O", the default currency, store and price list,
    ''' the current branch and user, an empty customer and an empty line list.
    ''' </summary>
    Private Function CreateBlankDocument() As DocumentMasterModel
        Dim toDay As Date = Date.Today
        Dim doc As New DocumentMasterModel()
        doc.docType = doc_type
        doc.docDate = toDay
        doc.dueDate = toDay
        doc.lpoDate = toDay
        doc.currencyCode = ValueParse.ToStr(Code.Default_Currency_Code, "")
        doc.currencyRate = 1
        doc.branchCode = ValueParse.ToStr(Current_Branch_Code, Code.Branch_Code)
        doc.InvCode = ValueParse.ToStr(Code.Default_Location_Code, "")
        doc.PriceListCode = ValueParse.ToStr(Code.Default_Price_List_code, "")
        doc.status = "O"
        doc.userID = Code.usr_id
        doc.entityMaster = New LanriDex.CustomerMaster()
        doc.items = New List(Of BillTransaction)()
        Return doc
    End Function

    ''' <summary>
    ''' Writes every header, customer and grid value with _bindingDocument set, and the Finally
    ''' clears the flag even if binding throws. Clearing the Tag means customer actions that need
    ''' acc_ref wait for the next customer lookup.
    ''' </summary>
    Private Sub BindDocumentToForm(ByVal doc As DocumentMasterModel)
        If doc Is Nothing Then
            Exit Sub
        End If

        _bindingDocument = True
        Try
            txt_doc_ref.Text = ValueParse.ToStr(doc.docRef, "")
            ' An unset date (Date.MinValue) is shown as today. An unset due date takes the order
            ' date, which itself falls back to today.
            txt_doc_date.Text = Format(ParseDocumentDate(doc.docDate, Date.MinValue), Code.GlobalDatedFromat)
            txt_due_date.Text = Format(ParseDocumentDate(doc.dueDate, ParseDocumentDate(doc.docDate, Date.MinValue)), Code.GlobalDatedFromat)
            txt_other_ref.Text = ValueParse.ToStr(doc.otherRef, "")
            txt_rmarks.Text = ValueParse.ToStr(doc.Remarks, "")
            ' A missing or non-positive rate is shown as 1. The format "0.######" trims trailing
            ' zeros, so 3.750000 is shown as "3.75".
            Dim docRate As Decimal = ValueParse.ToDec(doc.currencyRate, 1D)
            If docRate <= 0D Then
                docRate = 1D
            End If
            txt_rate.Text = docRate.ToString("0.######")

            If doc.entityMaster Is Nothing Then
                doc.entityMaster = New LanriDex.CustomerMaster()
            End If
            txt_cust_code.Text = ValueParse.ToStr(doc.entityMaster.CustomerCode, "")
            txt_cust_code.Tag = Nothing
            txt_country.Text = ""
            txt_cust_name.Text = ValueParse.ToStr(doc.entityMaster.Name, "")
            txt_phone.Text = ValueParse.ToStr(doc.entityMaster.Tel, "")
            txt_mobile.Text = ValueParse.ToStr(doc.entityMaster.Mobile, "")
            txt_address.Text = ValueParse.ToStr(doc.entityMaster.MainAddress, "")
            txt_email.Text = ValueParse.ToStr(doc.entityMaster.Email, "")
            ' Fills the address combo from the document's stored addresses, or from the database
            ' when none are stored, and keeps the saved address text selectable.
            LoadCustomerAddresses(ValueParse.ToStr(doc.entityMaster.CustomerCode, ""), ValueParse.ToStr(doc.entityMaster.MainAddress, ""), doc.entityMaster.Addresses)

            ' These selections do not reset the rate, because the currency handler skips while
            ' binding. ApplyCurrencyFormatFromSelectedCurrency below then writes the selected code
            ' and the shown rate back into DocumentMaster.
            SetComboValue(cmb_currency, ValueParse.ToStr(doc.currencyCode, Code.Default_Currency_Code))
            SetComboValue(cmb_inventory, ValueParse.ToStr(doc.InvCode, Code.Default_Location_Code))

            ' The grid's branch, store and price list are in place before initialGrid receives the
            ' document.
            UsrDocumentTransactions2.selectedBranchCode = ValueParse.ToStr(doc.branchCode, Code.Branch_Code)
            UsrDocumentTransactions2.selectedInventoryCode = ValueParse.ToStr(doc.InvCode, Code.Default_Location_Code)
            UsrDocumentTransactions2.selectedPriceList = ValueParse.ToStr(doc.PriceListCode, Code.Default_Price_List_code)
            UsrDocumentTransactions2.initialGrid(doc)
            ApplyCurrencyFormatFromSelectedCurrency()
            UpdateCustomerActionState()
        Finally
            _bindingDocument = False
        End Try
    End Sub

    ''' <summary>
    ''' Grid display options and default branch, store and price-list selections, set once during
    ''' load before any document is bound.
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
    ''' Status "P" or "D" (any case) locks saving. Deleting such a document is allowed only with the
    ''' "delete_posted_so" right. Any other status, or no document, leaves both buttons enabled.
    ''' </summary>
    Private Sub ApplyDocumentStatus()
        Dim docStatus As String = If(DocumentMaster Is Nothing, "O", ValueParse.ToStr(DocumentMaster.status, "O"))
        Dim posted As Boolean = String.Equals(docStatus, "P", StringComparison.OrdinalIgnoreCase) _
                                OrElse String.Equals(docStatus, "D", StringComparison.OrdinalIgnoreCase)

        Button10.Enabled = Not posted
        Button1.Enabled = (Not posted) OrElse Code.GetRights("delete_posted_so", False)
        Button10_EnabledChanged(Button10, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Shared tax headers are loaded only when they are missing or empty. A failure is reported,
    ''' and the form still opens.
    ''' </summary>
    Private Sub EnsureTaxHeadersLoaded()
        Try
            If LanriDex.LanriDex.SysTaxHeaders Is Nothing OrElse LanriDex.LanriDex.SysTaxHeaders.Count = 0 Then
                LanriDex.LanriDex.SysTaxHeaders = TaxDataLoader.LoadAllSysTaxHeaders()
            End If
        Catch ex As Exception
            Code.MsgBox("Load tax headers failed: " & ex.Message, MsgBoxStyle.Critical, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' A failed EndEdit is ignored so validation and saving can continue.
    ''' </summary>
    Private Sub EndDocumentGridEdit()
        Try
            If UsrDocumentTransactions2 IsNot Nothing AndAlso UsrDocumentTransactions2.DataGridView1 IsNot Nothing Then
                UsrDocumentTransactions2.DataGridView1.EndEdit()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' An unsaved document, with no reference, returns False without a message. The repository
    ''' receives the current user, business type and re-open flag, and its message is shown on
    ''' failure.
    ''' </summary>
    Private Function DeleteCurrentDocument(ByVal reOpen As Boolean) As Boolean
        If DocumentMaster Is Nothing OrElse String.IsNullOrWhiteSpace(DocumentMaster.docRef) Then
            Return False
        End If

        Using sqlconn As SqlConnection = Code.GetConnection(60)
            Dim result As SaveDocumentResult = DocumentDeleteRepository.Delete(sqlconn, DocumentMaster, Code.usr_id, Code.Business_type, reOpen)
            If Not result.Result Then
                Code.MsgBox(result.Message, MsgBoxStyle.Critical, "Sales Order", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
            Return result.Result
        End Using
    End Function

    ''' <summary>
    ''' Prints only when a reference is present. The report form is given a one-document range, all
    ''' statuses are selected and its print handler runs directly, without showing the report form's
    ''' own dialog.
    ''' </summary>
    Private Sub PrintCurrentDocument()
        If String.IsNullOrWhiteSpace(txt_doc_ref.Text) Then
            Exit Sub
        End If

        Using frm As New frmSalesOrder_Report()
            frm.txtDocRefFrom.Text = txt_doc_ref.Text
            frm.txtDocRefTo.Text = txt_doc_ref.Text
            frm.Usr_document_status1.chk_all.Checked = True
            frm.btnPrint_Click(Me, EventArgs.Empty)
        End Using
    End Sub

    ''' <summary>
    ''' Example: lines with quantity 0 plus one line with item, unit and quantity 2 return True. An
    ''' empty or missing line list returns False.
    ''' </summary>
    Private Function HasValidLines() As Boolean
        Dim doc As DocumentMasterModel = UsrDocumentTransactions2.DocumentMaster
        If doc Is Nothing OrElse doc.items Is Nothing Then
            Return False
        End If

        For Each rw As BillTransaction In doc.items
            If IsValidSalesOrderLine(rw) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' A line counts only with a non-blank item code, a non-blank unit and a quantity above zero.
    ''' </summary>
    Private Function IsValidSalesOrderLine(ByVal line As BillTransaction) As Boolean
        If line Is Nothing Then Return False
        If String.IsNullOrWhiteSpace(ValueParse.ToStr(line.ItemCode, "")) Then Return False
        If String.IsNullOrWhiteSpace(ValueParse.ToStr(line.Unit, "")) Then Return False
        If ValueParse.ToDec(line.Qty, 0D) <= 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Copies the customer row into the form and rebuilds the address combo around the row's main
    ''' address. It also selects the customer's currency, which resets the rate through the currency
    ''' handler when not binding, and applies the customer's price list.
    ''' </summary>
    Private Sub ApplyCustomerRow(ByVal row As DataRow, ByVal addresses As List(Of CustomerMaster.CustomerAddress))
        If row Is Nothing Then
            Exit Sub
        End If

        txt_email.Text = ValueParse.ToStr(IsNull(row("EMAIL"), ""), "")
        txt_address.Text = ValueParse.ToStr(IsNull(row("ADDRESS"), ""), "")
        txt_phone.Text = ValueParse.ToStr(IsNull(row("TEL"), ""), "")
        txt_mobile.Text = ValueParse.ToStr(IsNull(row("MOBILE"), ""), "")
        txt_country.Text = ValueParse.ToStr(IsNull(row("country"), ""), "")
        txt_cust_code.Text = ValueParse.ToStr(IsNull(row("CODE"), ""), "")
        txt_cust_name.Text = ValueParse.ToStr(IsNull(row("NAME"), ""), "")
        LoadCustomerAddresses(ValueParse.ToStr(IsNull(row("CODE"), ""), ""), txt_address.Text, addresses)
        UpdateCustomerActionState()

        ' A null customer currency falls back to the default currency, and a blank result leaves
        ' the currency combo unchanged.
        Dim curr As String = ValueParse.ToStr(IsNull(row("CURR"), Code.Default_Currency_Code), Code.Default_Currency_Code)
        If Not String.IsNullOrWhiteSpace(curr) Then
            SetComboValue(cmb_currency, curr)
        End If

        Dim priceList As String = ValueParse.ToStr(IsNull(row("price_list"), Code.Default_Price_List_code), Code.Default_Price_List_code)
        SetPriceList(priceList)
    End Sub

    ''' <summary>
    ''' Refreshes the customer on DocumentMaster from the row, creating the model if needed. The
    ''' address comes from the combo or address box, so a lookup with Reset = False keeps the user's
    ''' chosen address.
    ''' </summary>
    Private Sub UpdateCustomerModel(ByVal row As DataRow, ByVal addresses As List(Of CustomerMaster.CustomerAddress))
        If DocumentMaster Is Nothing Then
            DocumentMaster = CreateBlankDocument()
        End If
        If DocumentMaster.entityMaster Is Nothing Then
            DocumentMaster.entityMaster = New LanriDex.CustomerMaster()
        End If

        With DocumentMaster.entityMaster
            .CustomerCode = ValueParse.ToStr(IsNull(row("CODE"), ""), "")
            .Name = ValueParse.ToStr(IsNull(row("NAME"), ""), "")
            .Tel = ValueParse.ToStr(IsNull(row("TEL"), ""), "")
            .Mobile = ValueParse.ToStr(IsNull(row("MOBILE"), ""), "")
            .MainAddress = CurrentAddressText()
            .Email = ValueParse.ToStr(IsNull(row("EMAIL"), ""), "")
            .PriceList = ValueParse.ToStr(IsNull(row("price_list"), ""), "")
            .defaultCurrency = ValueParse.ToStr(IsNull(row("CURR"), ""), "")
            If addresses IsNot Nothing Then
                .Addresses = addresses
            End If
        End With
        SetSelectedAddressOnCustomer(DocumentMaster.entityMaster)

        ' The grid's model is pointed at the same customer object, so both models describe one
        ' customer.
        If UsrDocumentTransactions2.DocumentMaster IsNot Nothing Then
            UsrDocumentTransactions2.DocumentMaster.entityMaster = DocumentMaster.entityMaster
        End If
    End Sub

    ''' <summary>
    ''' Also clears the salesman text boxes, but the salesman combo keeps its selection.
    ''' </summary>
    Private Sub ClearCustomerFields(ByVal clearCode As Boolean)
        If clearCode Then
            txt_cust_code.Text = ""
        End If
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
    ''' The address list is either the one supplied or read from the database, with each entry
    ''' normalized. A free-text address that matches no entry is inserted at the top with an empty
    ''' code. Example: a saved "Main St 5" not in the customer's list becomes item 0. The fields are
    ''' synced once after the flag is cleared.
    ''' </summary>
    Private Sub LoadCustomerAddresses(ByVal customerCode As String, ByVal selectedAddressText As String, Optional ByVal addresses As List(Of CustomerMaster.CustomerAddress) = Nothing)
        _loadingCustomerAddresses = True
        Try
            ' When the combo does not exist, Return still runs the Finally, but the sync after the
            ' Try is skipped.
            If cmb_address Is Nothing Then Return

            selectedAddressCode = Nothing
            ' Only supplied addresses set a preferred code. Addresses read from the database are
            ' chosen by text match.
            If addresses IsNot Nothing AndAlso addresses.Count > 0 Then
                selectedAddressCode = ValueParse.ToStr(addresses(0).AddressCode, "")
            End If

            Dim addressList As List(Of CustomerAddress) = addresses
            If addressList Is Nothing OrElse addressList.Count = 0 Then
                addressList = New List(Of CustomerAddress)()
                If Not String.IsNullOrWhiteSpace(customerCode) Then
                    Using sqlconn As SqlConnection = Code.GetConnection(60)
                        If sqlconn IsNot Nothing Then
                            addressList = GetAddressesByCustomerCode(customerCode, sqlconn)
                        End If
                    End Using
                End If
            End If

            For Each address As CustomerAddress In addressList
                NormalizeCustomerAddress(address)
            Next

            Dim selectedText As String = ValueParse.ToStr(selectedAddressText, "").Trim()
            If Not String.IsNullOrWhiteSpace(selectedText) AndAlso Not AddressListContainsText(addressList, selectedText) Then
                addressList.Insert(0, New CustomerAddress() With {
                    .CustomerCode = ValueParse.ToStr(customerCode, ""),
                    .AddressCode = "",
                    .FullAddress = selectedText
                })
            End If

            ' The combo is unbound first, and left unbound when the list is empty.
            cmb_address.DataSource = Nothing
            If addressList.Count > 0 Then
                cmb_address.DataSource = addressList
                cmb_address.DisplayMember = "FullAddress"
                cmb_address.ValueMember = "AddressCode"
                SelectCustomerAddress(selectedText)
            End If
        Finally
            _loadingCustomerAddresses = False
        End Try

        SyncAddressFieldsFromSelectedAddress()
    End Sub

    ''' <summary>
    ''' Tries the preferred address code first and keeps it only if the combo reports that same
    ''' value. Otherwise it picks the first item whose display text equals the given text (trimmed,
    ''' any case), and with no match it leaves the binding's default selection.
    ''' </summary>
    Private Sub SelectCustomerAddress(ByVal selectedAddressText As String)
        If cmb_address.DataSource Is Nothing Then Exit Sub

        If Not String.IsNullOrWhiteSpace(selectedAddressCode) Then
            Try
                cmb_address.SelectedValue = selectedAddressCode
                If cmb_address.SelectedValue IsNot Nothing AndAlso ValueParse.ToStr(cmb_address.SelectedValue, "") = selectedAddressCode Then
                    Exit Sub
                End If
            Catch
            End Try
        End If

        Dim selectedText As String = ValueParse.ToStr(selectedAddressText, "").Trim()
        If String.IsNullOrWhiteSpace(selectedText) Then Exit Sub

        For index As Integer = 0 To cmb_address.Items.Count - 1
            Dim itemAddress As CustomerAddress = TryCast(cmb_address.Items(index), CustomerAddress)
            If itemAddress IsNot Nothing AndAlso String.Equals(CustomerAddressDisplayText(itemAddress).Trim(), selectedText, StringComparison.OrdinalIgnoreCase) Then
                cmb_address.SelectedIndex = index
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the selected address's display text, or the combo's typed text when nothing usable is
    ''' selected. It then records that address's code and writes the text into DocumentMaster's
    ''' customer.
    ''' </summary>
    Private Sub SyncAddressFieldsFromSelectedAddress()
        Dim selectedAddress As CustomerAddress = GetSelectedAddress()
        Dim addressText As String = CustomerAddressDisplayText(selectedAddress)
        If String.IsNullOrWhiteSpace(addressText) Then
            addressText = ValueParse.ToStr(cmb_address.Text, "")
        End If

        txt_address.Text = addressText
        selectedAddressCode = If(selectedAddress Is Nothing, Nothing, ValueParse.ToStr(selectedAddress.AddressCode, ""))

        If DocumentMaster IsNot Nothing Then
            If DocumentMaster.entityMaster Is Nothing Then
                DocumentMaster.entityMaster = New LanriDex.CustomerMaster()
            End If
            DocumentMaster.entityMaster.MainAddress = addressText
            SetSelectedAddressOnCustomer(DocumentMaster.entityMaster)
        End If
    End Sub

    Private Function GetSelectedAddress() As CustomerMaster.CustomerAddress
        If cmb_address Is Nothing Then Return Nothing
        Return TryCast(cmb_address.SelectedItem, CustomerMaster.CustomerAddress)
    End Function

    ''' <summary>
    ''' Display text of the selected address, falling back to whatever is in the address box.
    ''' </summary>
    Private Function CurrentAddressText() As String
        Dim selectedAddress As CustomerMaster.CustomerAddress = GetSelectedAddress()
        Dim addressText As String = CustomerAddressDisplayText(selectedAddress)
        If String.IsNullOrWhiteSpace(addressText) Then
            addressText = ValueParse.ToStr(txt_address.Text, "")
        End If
        Return addressText
    End Function

    ''' <summary>
    ''' With an address selected, the customer's MainAddress and a one-item address list are set
    ''' from it. With none selected and a blank MainAddress, the list is emptied. With none selected
    ''' but a MainAddress present, the list is left as it was.
    ''' </summary>
    Private Sub SetSelectedAddressOnCustomer(ByVal entity As LanriDex.CustomerMaster)
        If entity Is Nothing Then
            Exit Sub
        End If

        Dim selectedAddress As CustomerMaster.CustomerAddress = GetSelectedAddress()
        If selectedAddress IsNot Nothing Then
            NormalizeCustomerAddress(selectedAddress)
            entity.MainAddress = CustomerAddressDisplayText(selectedAddress)
            entity.Addresses = New List(Of CustomerMaster.CustomerAddress) From {selectedAddress}
        ElseIf String.IsNullOrWhiteSpace(ValueParse.ToStr(entity.MainAddress, "")) Then
            entity.Addresses = New List(Of CustomerMaster.CustomerAddress)()
        End If
    End Sub

    ''' <summary>
    ''' Changes the address object in place, filling FullAddress from its parts only when
    ''' FullAddress is blank.
    ''' </summary>
    Private Shared Sub NormalizeCustomerAddress(ByVal address As CustomerMaster.CustomerAddress)
        If address Is Nothing Then
            Exit Sub
        End If

        If String.IsNullOrWhiteSpace(ValueParse.ToStr(address.FullAddress, "")) Then
            address.FullAddress = address.BuildFullAddress()
        End If
    End Sub

    ''' <summary>
    ''' Full address first, then the address name, and an empty string for Nothing.
    ''' </summary>
    Private Shared Function CustomerAddressDisplayText(ByVal address As CustomerMaster.CustomerAddress) As String
        If address Is Nothing Then
            Return String.Empty
        End If

        NormalizeCustomerAddress(address)

        Dim addressText As String = ValueParse.ToStr(address.FullAddress, "")
        If String.IsNullOrWhiteSpace(addressText) Then
            addressText = ValueParse.ToStr(address.AddressName, "")
        End If

        Return addressText
    End Function

    ''' <summary>
    ''' Compares trimmed display text without regard to case, skipping Nothing entries.
    ''' </summary>
    Private Shared Function AddressListContainsText(ByVal addresses As List(Of CustomerMaster.CustomerAddress), ByVal addressText As String) As Boolean
        If addresses Is Nothing Then
            Return False
        End If

        For Each address As CustomerMaster.CustomerAddress In addresses
            If address Is Nothing Then Continue For
            If String.Equals(CustomerAddressDisplayText(address).Trim(), addressText.Trim(), StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Copies the id and name of the selected salesman row. With no selection, both boxes are
    ''' cleared.
    ''' </summary>
    Private Sub SetSalesManTextFromSelectedRow()
        Dim selectedRow As DataRowView = TryCast(cmb_users.SelectedItem, DataRowView)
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
    ''' Returns acc_ref from the cached customer row, or an empty string when no row is cached or
    ''' the column is missing.
    ''' </summary>
    Private Function CustomerAccountRefFromTag() As String
        Dim row As DataRow = TryCast(txt_cust_code.Tag, DataRow)
        If row IsNot Nothing AndAlso row.Table IsNot Nothing AndAlso row.Table.Columns.Contains("acc_ref") Then
            Return ValueParse.ToStr(IsNull(row("acc_ref"), ""), "")
        End If

        Return String.Empty
    End Function

    ''' <summary>
    ''' Customer links are enabled only once a code is entered. Editing is also disabled for the
    ''' cash customer, and adding a customer is always enabled. This exits early if the labels are
    ''' not yet created.
    ''' </summary>
    Private Sub UpdateCustomerActionState()
        If lbl_receipt_voucher Is Nothing Then
            Exit Sub
        End If

        Dim hasCustomer As Boolean = HasCustomerSelected()
        lbl_receipt_voucher.Enabled = hasCustomer
        lbl_customer_report.Enabled = hasCustomer
        lbl_edit_customer.Enabled = hasCustomer AndAlso txt_cust_code.Text <> Code.get_system_parameter_value("CASH_CUS")
        lbl_add_new.Enabled = True
    End Sub

    ''' <summary>
    ''' Takes the rate from the selected currency row. A missing, zero or negative rate becomes 1,
    ''' and the rate is shown in the same trimmed format used by BindDocumentToForm.
    ''' </summary>
    Private Sub SetCurrencyRateFromSelectedCurrency()
        Dim selectedRow As DataRowView = TryCast(cmb_currency.SelectedItem, DataRowView)
        If selectedRow Is Nothing Then Exit Sub

        Dim rate As Decimal = ValueParse.ToDec(selectedRow("rate"), 1D)
        If rate <= 0 Then
            rate = 1D
        End If
        txt_rate.Text = rate.ToString("0.######")
        ApplyCurrencyFormatFromSelectedCurrency()
    End Sub

    ''' <summary>
    ''' Writes the selected currency code and the shown rate into DocumentMaster, sets the grid's
    ''' decimal places from curr_digit (the default when null) and recalculates the grid totals.
    ''' </summary>
    Private Sub ApplyCurrencyFormatFromSelectedCurrency()
        Dim selectedRow As DataRowView = TryCast(cmb_currency.SelectedItem, DataRowView)
        If selectedRow Is Nothing OrElse UsrDocumentTransactions2 Is Nothing Then Exit Sub

        If DocumentMaster IsNot Nothing Then
            DocumentMaster.currencyCode = ValueParse.ToStr(selectedRow("code"), Code.Default_Currency_Code)
            DocumentMaster.currencyRate = Convert.ToDouble(ValueParse.ToDec(txt_rate.Text, 1D))
        End If

        UsrDocumentTransactions2.SetCurrency_Decimal(ValueParse.ToInt(IsNull(selectedRow("curr_digit"), Code.Default_Currency_Decimal), Code.Default_Currency_Decimal))
        UsrDocumentTransactions2.RefreshTotal()
    End Sub

    ''' <summary>
    ''' Stores the price list in the model and the grid's selection, and selects it in the grid's
    ''' price-list combo when that combo is bound. Errors from that selection are ignored.
    ''' </summary>
    Private Sub SetPriceList(ByVal priceListCode As String)
        Dim value As String = ValueParse.ToStr(priceListCode, Code.Default_Price_List_code)
        If DocumentMaster IsNot Nothing Then
            DocumentMaster.PriceListCode = value
        End If

        If UsrDocumentTransactions2 IsNot Nothing Then
            UsrDocumentTransactions2.selectedPriceList = value
            Try
                If UsrDocumentTransactions2.cmbPriceList IsNot Nothing AndAlso UsrDocumentTransactions2.cmbPriceList.ComboBox.DataSource IsNot Nothing Then
                    UsrDocumentTransactions2.cmbPriceList.ComboBox.SelectedValue = value
                End If
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The grid's price-list combo is the first source. DocumentMaster's value is next, and the
    ''' system default is used last.
    ''' </summary>
    Private Function CurrentPriceListCode() As String
        Try
            If UsrDocumentTransactions2 IsNot Nothing AndAlso UsrDocumentTransactions2.cmbPriceList IsNot Nothing Then
                Return ValueParse.ToStr(UsrDocumentTransactions2.cmbPriceList.ComboBox.SelectedValue, Code.Default_Price_List_code)
            End If
        Catch
        End Try

        If DocumentMaster Is Nothing Then
            Return ValueParse.ToStr(Code.Default_Price_List_code, "")
        End If
        Return ValueParse.ToStr(DocumentMaster.PriceListCode, Code.Default_Price_List_code)
    End Function

    ''' <summary>
    ''' Does nothing on an unbound combo, and ignores exceptions raised while setting the value.
    ''' </summary>
    Private Sub SetComboValue(ByVal combo As ComboBox, ByVal value As String)
        If combo Is Nothing OrElse combo.DataSource Is Nothing Then Exit Sub
        Try
            combo.SelectedValue = ValueParse.ToStr(value, "")
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Tries Format1, then the current culture, and returns the fallback when both parses fail.
    ''' </summary>
    Private Function ParseFormDate(ByVal value As String, ByVal fallback As Date) As Date
        Dim parsed As Date
        If Date.TryParse(ValueParse.ToStr(value, ""), Format1, Globalization.DateTimeStyles.None, parsed) Then
            Return parsed
        End If
        If Date.TryParse(ValueParse.ToStr(value, ""), parsed) Then
            Return parsed
        End If
        Return fallback
    End Function

    ''' <summary>
    ''' Date.MinValue is treated as "no date". With no fallback given, or a fallback that is also
    ''' MinValue, the result is today.
    ''' </summary>
    Private Function ParseDocumentDate(ByVal value As Date, Optional ByVal fallback As Date = #1/1/0001#) As Date
        If value = Date.MinValue Then
            Return If(fallback = Date.MinValue, Date.Today, fallback)
        End If
        Return value
    End Function

    ''' <summary>
    ''' Returns the Arabic text when Arabic is the selected language, and the English text
    ''' otherwise.
    ''' </summary>
    Private Function UiText(ByVal englishText As String, ByVal arabicText As String) As String
        Return If(Selected_language = LanriDex.LanriDex.Language.Arabic, arabicText, englishText)
    End Function

    Private Sub ApplyLocalizedFormText()
        Me.Text = UiText("Sales Order", "طلب مبيعات")
        ToolStrip1.AccessibleName = UiText("Sales order actions", "إجراءات طلب المبيعات")
        Button16.Text = UiText("New", "جديد")
        Button10.Text = UiText("Save", "حفظ")
        Button1.Text = UiText("Delete", "حذف")
        Button9.Text = UiText("Find", "بحث")
        Button15.Text = UiText("Print", "طباعة")
        btn_send_mail.Text = UiText("Email", "بريد")
        closebutton.Text = UiText("Close", "إغلاق")

        GroupBox1.Title = UiText("Document", "المستند")
        gp_customer.Title = UiText("Customer", "العميل")
        salesLinesCard.Title = UiText("Items", "الأصناف")
        salesLinesCard.SummaryText = UiText("Items, discounts, tax, and totals", "الأصناف والخصومات والضريبة والإجماليات")

        Label1.Text = UiText("Order No.", "رقم الطلب")
        Label2.Text = UiText("Order Date", "تاريخ الطلب")
        Label6.Text = UiText("Reference", "المرجع")
        Label3.Text = UiText("Due Date", "تاريخ الاستحقاق")
        lbl_currency.Text = UiText("Currency", "العملة")
        lbl_rate.Text = UiText("Rate", "السعر")
        lbl_inventory.Text = UiText("Store", "المخزن")
        Label24.Text = UiText("Remarks", "ملاحظات")

        Label8.Text = UiText("Customer", "العميل")
        Label4.Text = UiText("Mobile", "الجوال")
        Label5.Text = UiText("Phone", "الهاتف")
        Label9.Text = UiText("Email", "البريد")
        Label10.Text = UiText("Country", "الدولة")
        lbl_address.Text = UiText("Address", "العنوان")
        Label30.Text = UiText("Sales Man", "مندوب المبيعات")
        btn_add_sales_man.Text = UiText("+", "+")
        Button3.Text = ""

        lbl_receipt_voucher.Text = UiText("Receipt Voucher", "سند قبض")
        lbl_customer_report.Text = UiText("Customer Report", "كشف العميل")
        lbl_edit_customer.Text = UiText("Edit Customer", "تعديل العميل")
        lbl_add_new.Text = UiText("Add New Customer", "عميل جديد")

        ' In Arabic, the free-text customer name, address and remarks fields switch to
        ' right-to-left entry.
        Dim textDirection As RightToLeft = If(Selected_language = LanriDex.LanriDex.Language.Arabic, RightToLeft.Yes, RightToLeft.No)
        txt_cust_name.RightToLeft = textDirection
        txt_address.RightToLeft = textDirection
        cmb_address.RightToLeft = textDirection
        txt_rmarks.RightToLeft = textDirection
        UpdateCustomerActionState()
    End Sub

End Class
