' Drives a purchase order entry form. It fills combo boxes with currencies, freight forwarders and
' stores, binds a DocumentMasterModel into the text boxes and the UsrDocumentTransactions2 line
' grid, and rebuilds that model from the controls when the user saves. Loading and saving go
' through PurchaseOrderRepository, and deleting or re-opening goes through
' DocumentDeleteRepository. Supplier and customer lookups query the database directly. The
' _bindingDocument flag is raised while BindDocumentToForm fills the controls, so the change
' handlers do not re-query or overwrite the model in the middle of a bind. Terms live in the
' sc_doc_terms table of dst_doc and become term objects only at save time, and the document status
' decides whether saving and deleting stay enabled.
Imports System.Data.SqlClient
Imports LanriDex
Imports GreenTechTaxManager

Public Class Purchase_Order
    ''' <summary>
    ''' The model currently on screen. It is replaced on load, clear and save, and it is created on
    ''' demand by UpdateSupplierModel and DeleteCurrentDocument when it is still Nothing.
    ''' </summary>
    Public Property DocumentMaster As DocumentMasterModel
    ''' <summary>
    ''' Holds the source document reference returned by the repository on load. It is sent back as
    ''' FromDocRef on save and emptied for a new or blank document.
    ''' </summary>
    Private _Posted_From_Doc_Ref As String
    Public Property Posted_From_Doc_Ref() As String
        Get
            Return _Posted_From_Doc_Ref
        End Get
        Set(ByVal value As String)
            _Posted_From_Doc_Ref = value
        End Set
    End Property
    ''' <summary>
    ''' Stays False until Bank_Load finishes. The supplier-code and currency handlers check it, so
    ''' the changes caused by the first combo and text fills are ignored.
    ''' </summary>
    Public Property FormLoaded As Boolean = False
    ''' <summary>
    ''' Starts from Code.Branch_Code when the form is constructed and is set again at the start of
    ''' Bank_Load.
    ''' </summary>
    Private _Current_Branch_Code As String = Code.Branch_Code
    ''' <summary>
    ''' Current Branch Code
    ''' </summary>
    Public Property Current_Branch_Code() As String
        Get
            Return _Current_Branch_Code
        End Get
        Set(ByVal value As String)
            _Current_Branch_Code = value
        End Set
    End Property

    ''' <summary>
    ''' Holds a small DataSet with PO_PO_HEADER and sc_doc_terms tables. Only the terms table is
    ''' read or written in this form.
    ''' </summary>
    Private _dst_doc As DataSet
    Public Property dst_doc() As DataSet
        Get
            Return _dst_doc
        End Get
        Set(ByVal value As DataSet)
            _dst_doc = value
        End Set
    End Property

    Private Const DocumentType As String = "PO"
    ''' <summary>
    ''' Passed to the Post and find dialogs, stamped on every built or blank model, and written into
    ''' report error details.
    ''' </summary>
    Public doc_type As String = DocumentType
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Date text typed in the form is parsed with this culture first, before the current culture is
    ''' tried.
    ''' </summary>
    Private ReadOnly Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture
    ''' <summary>
    ''' Header transaction number taken from the load result. It is reset to 0 for a new or blank
    ''' document.
    ''' </summary>
    Dim doc_trn As Integer
    ''' <summary>
    ''' True only while BindDocumentToForm runs. The Finally block clears it even if binding throws.
    ''' </summary>
    Private _bindingDocument As Boolean
    ''' <summary>
    ''' The order of these steps matters. Tax headers load before the grid needs them. The currency,
    ''' freight and store combos get data sources before the blank document is bound, so
    ''' SetComboValue can select values. The grid defaults are set before load_document binds.
    ''' FormLoaded is raised last, so none of these steps triggers supplier lookups or rate resets.
    ''' </summary>
    Private Sub Bank_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Current_Branch_Code = ValueParse.ToStr(Code.Branch_Code, Code.Branch_Code)
        EnsureTaxHeadersLoaded()
        load_currency()
        load_freight()
        Code.load_Inventory(cmb_inventory, Current_Branch_Code, False)
        ConfigureDocumentTransactions()
        ' An empty reference skips the repository, so this binds a fresh blank document.
        load_document(String.Empty)
        ApplyLocalizedFormText()
        FormLoaded = True
    End Sub

    Public Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        CLEARALL()
    End Sub
    ''' <summary>
    ''' Print Button Event
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        PrintCurrentDocument()

    End Sub
    ''' <summary>
    ''' Save flow. Input is validated first. The Post dialog then supplies the status, and
    ''' cancelling it leaves everything unchanged. Next, the grid edit is committed, the model is
    ''' built from the controls and handed to the repository with the save context. On success the
    ''' form prints the order and reloads it, so the buttons reflect the stored status.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        If Not Check_Input() Then Exit Sub

        Dim docStatus As String
        Using post_ As New Post(doc_type)
            If post_.ShowDialog() <> DialogResult.OK Then Exit Sub
            docStatus = post_.status
        End Using

        ' Commits a pending cell edit and refreshes totals, so the discount, VAT and net amounts
        ' read by BuildPurchaseOrderDocument include the last typed value.
        EndDocumentGridEdit()

        Dim document = BuildPurchaseOrderDocument(docStatus)
        Dim saveContext = BuildSaveContext()

        If PurchaseOrderRepository.Save(document, saveContext) Then
            DocumentMaster = document
            ' The reference is written back to the text box before printing, because
            ' PrintCurrentDocument and the reload both read it from there.
            txt_doc_ref.Text = document.docRef
            PrintCurrentDocument()
            load_document(document.docRef)
        End If
    End Sub
    ''' <summary>
    ''' Opens the find dialog for this document type and loads the first selected row's Doc Ref.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Using find_ As New frm_find_document
            find_.doc_type = doc_type
            If find_.ShowDialog() = DialogResult.OK Then
                If find_.DataGridView1.SelectedRows.Count > 0 Then
                    Dim docRef = ValueParse.ToStr(find_.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value)
                    load_document(docRef)
                    ' When the dialog asks for a re-open, the loaded document is deleted with
                    ' reOpen set to True and then loaded again, so the form shows its state after
                    ' re-opening.
                    If find_.Re_Open AndAlso DocumentMaster IsNot Nothing Then
                        DeleteCurrentDocument(True)
                        load_document(docRef)
                    End If
                End If
            End If
        End Using
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If DeleteCurrentDocument(False) Then CLEARALL()
    End Sub
    ''' <summary>
    ''' Runs only after load and outside binding. Blank text clears the name, mobile and stored row
    ''' but keeps the code text. Any other text is passed to the grid and looked up with Reset set
    ''' to True, which overwrites the name, mobile and currency from the supplier record.
    ''' </summary>
    Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles txt_supp_code.TextChanged
        If _bindingDocument OrElse Not FormLoaded Then Exit Sub

        If String.IsNullOrWhiteSpace(txt_supp_code.Text) Then
            ClearSupplierFields(False)
            Exit Sub
        End If

        If UsrDocumentTransactions2 IsNot Nothing Then
            UsrDocumentTransactions2.Supp_Cust_Code = txt_supp_code.Text
        End If
        Get_Supplier_Info(txt_supp_code.Text, True)
    End Sub

    ''' <summary>
    ''' Setting the code text raises TextChanged, which may already look the supplier up once the
    ''' form has loaded. The explicit call afterwards applies the row and updates the model whether
    ''' or not that happened.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(sender As Object, e As EventArgs) Handles txt_supp_code.DoubleClick
        Using help_ As New Supp_List_Help
            help_.Backoffice_mode = True
            help_.BringToFront()
            If help_.ShowDialog() = DialogResult.OK AndAlso help_.Selected_Supplier IsNot Nothing Then
                txt_supp_code.Text = ValueParse.ToStr(mycon.IsNull(help_.Selected_Supplier.Cells("code").Value, ""))
                txt_supp_name.Text = ValueParse.ToStr(mycon.IsNull(help_.Selected_Supplier.Cells("name").Value, ""))
                Get_Supplier_Info(txt_supp_code.Text, True)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Reuses the double-click picker so the button and the text box behave the same way.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        TextBox4_DoubleClick(sender, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Keeps the model's store and the grid's store in step with the combo. It is not gated on
    ''' FormLoaded, so the fill in Bank_Load also reaches it.
    ''' </summary>
    Private Sub cmb_inventory_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_inventory.SelectedValueChanged
        If _bindingDocument Then Exit Sub

        Dim inventoryCode = CurrentInventoryCode()
        If DocumentMaster IsNot Nothing Then
            DocumentMaster.InvCode = inventoryCode
        End If
        If UsrDocumentTransactions2 IsNot Nothing Then
            UsrDocumentTransactions2.selectedInventoryCode = inventoryCode
        End If
    End Sub

    ''' <summary>
    ''' Guarded so a loaded document's saved rate is not replaced by the currency master rate while
    ''' binding or during startup.
    ''' </summary>
    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedValueChanged
        If Not FormLoaded OrElse _bindingDocument Then Exit Sub
        SetCurrencyRateFromSelectedCurrency()
    End Sub

    ''' <summary>
    ''' The grid toolbar and cells become read-only whenever saving is disabled, so a posted
    ''' document cannot be edited.
    ''' </summary>
    Private Sub Button10_EnabledChanged(sender As Object, e As EventArgs) Handles Button10.EnabledChanged
        If UsrDocumentTransactions2 IsNot Nothing Then
            UsrDocumentTransactions2.ToolStrip1.Enabled = Button10.Enabled
            UsrDocumentTransactions2.DataGridView1.ReadOnly = Not Button10.Enabled
        End If
    End Sub

    ''' <summary>
    ''' Applies the selected currency's decimal digits to the grid once the form is shown.
    ''' </summary>
    Private Sub Purchase_Order_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If cmb_currency.SelectedValue IsNot Nothing Then
            ApplyCurrencyFormatFromSelectedCurrency()
        End If
    End Sub

    ''' <summary>
    ''' Reloads the forwarders after the master dialog closes, whatever its result. The reload
    ''' reselects the "Non" row, so any earlier choice is dropped.
    ''' </summary>
    Private Sub btn_add_Click(sender As Object, e As EventArgs) Handles btn_add.Click
        Using frm As New frm_freight_master
            frm.ShowDialog()
        End Using
        load_freight()
    End Sub

    ''' <summary>
    ''' Skipped during binding, so a loaded document's stored freight details are not replaced by
    ''' the forwarder's address.
    ''' </summary>
    Private Sub cmb_freight_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_freight.SelectedIndexChanged
        If _bindingDocument Then Exit Sub
        SyncFreightDetailFromSelectedRow()
    End Sub

    ''' <summary>
    ''' The reference text is looked up as a sales order document reference, and the customer name
    ''' on that order is shown.
    ''' </summary>
    Private Sub txt_other_ref_TextChanged(sender As Object, e As EventArgs) Handles txt_other_ref.TextChanged
        If _bindingDocument Then Exit Sub
        txt_customer.Text = GetCustomerName(txt_other_ref.Text)
    End Sub

    ''' <summary>
    ''' Only one terms row is kept. Confirming the dialog clears the table and stores both rich-text
    ''' bodies with the selected condition name, and that name then labels the button.
    ''' </summary>
    Private Sub btn_terms_Click(sender As Object, e As EventArgs) Handles btn_terms.Click
        Using term_ As New frm_bill_terms
            If term_.ShowDialog() <> DialogResult.OK Then Exit Sub

            EnsureTermsTable()
            dst_doc.Tables("sc_doc_terms").Rows.Clear()

            Dim r As DataRow = dst_doc.Tables("sc_doc_terms").Rows.Add
            r("condition_en_details") = term_.txt_en_cond.Rtf
            r("condition_ar_details") = term_.txt_ar_cond.Rtf
            r("name") = ValueParse.ToStr(term_.ComboBox1.SelectedItem("condition_name"))
            btn_terms.Text = ValueParse.ToStr(r("name"))
        End Using
    End Sub

    ''' <summary>
    ''' Loads the whole curr_master table. The rate and curr_digit columns are read later from the
    ''' selected row. The default currency is selected only when at least one row came back.
    ''' </summary>
    Public Sub load_currency()
        Try
            Using con As SqlConnection = Code.GetConnection(DataBaseType.gtsaccdb)
                Using command As SqlCommand = New SqlCommand("SELECT * FROM curr_master;", con)
                    Dim tbl As New DataTable("curr_master")
                    Using da As New SqlDataAdapter(command)
                        da.Fill(tbl)
                    End Using

                    cmb_currency.DataSource = tbl
                    cmb_currency.DisplayMember = "name"
                    cmb_currency.ValueMember = "code"

                    If tbl.Rows.Count > 0 Then
                        SetComboValue(cmb_currency, Code.Default_Currency_Code)
                    End If
                End Using
            End Using
        Catch ex As Exception
            AppErrorLogger.LogException("Purchase_Order.load_currency", ex)
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub SetCurrency()
        SetCurrencyRateFromSelectedCurrency()
    End Sub

    ''' <summary>
    ''' Reads the first supplier row for the trimmed code. The rate comes from a left join and
    ''' becomes 1 when the supplier's currency has no master row. Reset set to True copies the row
    ''' into the controls, while the model's supplier details are refreshed in either case. The
    ''' function returns False for a blank code, no match or any exception.
    ''' </summary>
    Public Function Get_Supplier_Info(ByVal codee As String, ByVal Reset As Boolean) As Boolean
        Try
            If String.IsNullOrWhiteSpace(codee) Then Return False
            Using con_pur As SqlConnection = Code.GetConnection(DataBaseType.gtsaccdb)
                Using command As SqlCommand = New SqlCommand("
SELECT TOP 1 a.acc_ref, a.NAME, a.ADDRESS, a.TEL, a.MOBILE, a.CURR, a.Payterm, ISNULL(b.Rate, 1) AS Rate, a.CODE
FROM dbo.vw_supplier_party AS a
LEFT OUTER JOIN [dbo].[Curr_Master] AS b ON a.CURR = b.Code
WHERE a.code = @code", con_pur)
                    ' A timeout of 0 lets the query run without a time limit.
                    command.CommandTimeout = 0
                    command.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = codee.Trim
                    Dim _data_ As New DataTable
                    Using da_ As SqlDataAdapter = New SqlDataAdapter(command)
                        da_.Fill(_data_)
                    End Using
                    If _data_.Rows.Count = 0 Then Return False
                    Dim r As DataRow = _data_.Rows(0)
                    ' Keeps the last matched row on the text box. ClearSupplierFields resets it.
                    txt_supp_code.Tag = r
                    If Reset Then
                        ApplySupplierRow(r)
                    End If
                    UpdateSupplierModel(r)

                    Return True

                End Using
            End Using

        Catch ex As SqlException
            AppErrorLogger.LogException("Purchase_Order.Get_Supplier_Info", ex)
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        Catch ex As Exception
            AppErrorLogger.LogException("Purchase_Order.Get_Supplier_Info", ex)
            Code.MsgBox(ex.Message, MsgBoxStyle.Critical, "Purchase Order", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Resets the form to a new order. It enables Save and Delete directly instead of going through
    ''' ApplyDocumentStatus. It replaces dst_doc so old terms are dropped, then binds a blank model.
    ''' </summary>
    Public Sub CLEARALL()
        Posted_From_Doc_Ref = String.Empty
        doc_trn = 0
        Button10.Enabled = True
        Button1.Enabled = True
        btn_terms.Text = "..."
        txt_customer.Text = ""
        ' Selects the first delivery method entry.
        cmb_shipment.SelectedIndex = 0
        SetComboValue(cmb_freight, "")
        txt_freight.Text = ""

        dst_doc = CreatePurchaseOrderDataSet(Nothing)

        DocumentMaster = CreateBlankDocument()
        BindDocumentToForm(DocumentMaster)
    End Sub
    ''' <summary>
    ''' Each check stops at the first failure: it shows a message, focuses the offending control and
    ''' returns False. Any exception is logged and also returns False.
    ''' </summary>
    Public Function Check_Input() As Boolean
        Try
            EndDocumentGridEdit()
            ' The supplier is re-queried with Reset set to False. This confirms the code exists
            ' and refreshes the model's supplier details without overwriting what the user typed.
            If String.IsNullOrWhiteSpace(txt_supp_code.Text) OrElse Not Get_Supplier_Info(txt_supp_code.Text, False) Then
                Code.MsgBox("Please, select supplier !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_supp_code.Focus()
                Return False
            End If

            ' An unparsable order date counts as today, and an unparsable LPO date counts as the
            ' order date and so passes. An LPO date one day before the order date fails.
            Dim docDate = ParseFormDate(txt_doc_date.Text, DateTime.Today)
            If ParseFormDate(txt_lpo_date.Text, docDate).Date < docDate.Date Then
                Code.MsgBox("LPO date cannot be before document date.", MsgBoxStyle.Exclamation, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_lpo_date.Focus()
                Return False
            End If

            ' Text that cannot be parsed becomes 0 and fails this check, as does a zero or
            ' negative rate.
            If ValueParse.ToDec(txt_rate.Text, 0D) <= 0D Then
                Code.MsgBox("Please, enter a valid currency rate.", MsgBoxStyle.Exclamation, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_rate.Focus()
                Return False
            End If

            If String.IsNullOrWhiteSpace(CurrentInventoryCode()) Then
                Code.MsgBox("Please, select store !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                cmb_inventory.Focus()
                Return False
            End If

            ' The freight and delivery checks apply only when the system parameter is exactly
            ' "Yes". A missing parameter is treated as "No".
            If mycon.IsNull(Code.get_system_parameter_value("forcechoosefreight"), "No") = "Yes" Then
                If String.IsNullOrWhiteSpace(ValueParse.ToStr(cmb_freight.SelectedValue)) Then
                    Code.MsgBox("Please, select freight forward !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    cmb_freight.Focus()
                    Return False
                End If
            End If

            If mycon.IsNull(Code.get_system_parameter_value("forcedeliverymethod"), "No") = "Yes" Then
                If String.IsNullOrWhiteSpace(ValueParse.ToStr(cmb_shipment.SelectedItem)) Then
                    Code.MsgBox("Please, select delivery method !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    cmb_shipment.Focus()
                    Return False
                End If
            End If

            ' Requires at least one line with an item, a unit and a positive quantity.
            If Not HasValidLines() Then
                Code.MsgBox("Please, add at least one valid item line.", MsgBoxStyle.Exclamation, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                UsrDocumentTransactions2.DataGridView1.Focus()
                Return False
            End If

            Return True
        Catch ex As Exception
            AppErrorLogger.LogException("Purchase_Order.Check_Input", ex)
            Code.MsgBox(ex.Message, MsgBoxStyle.Critical, "Error", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Load document by document ref.
    ''' </summary>
    ''' <param name="doc"></param>
    Public Sub load_document(ByVal doc As String)
        ' A blank reference, or a load result with no document, produces a blank model with
        ' cleared terms, transaction number and source reference. Otherwise the header extras and
        ' terms come from the load result.
        Try
            Dim loadResult As PurchaseOrderRepository.PurchaseOrderLoadResult = Nothing
            If Not String.IsNullOrWhiteSpace(doc) Then
                loadResult = PurchaseOrderRepository.Load(doc, Current_Branch_Code)
            End If

            Dim document As DocumentMasterModel
            If loadResult Is Nothing OrElse loadResult.Document Is Nothing Then
                document = CreateBlankDocument()
                doc_trn = 0
                Posted_From_Doc_Ref = String.Empty
                dst_doc = CreatePurchaseOrderDataSet(Nothing)
                btn_terms.Text = "..."
            Else
                document = loadResult.Document
                doc_trn = loadResult.HeaderTrn
                Posted_From_Doc_Ref = ValueParse.ToStr(loadResult.FromDocRef)
                dst_doc = CreatePurchaseOrderDataSet(loadResult.Terms)
                ' A missing delivery method selects the "Non" entry.
                cmb_shipment.SelectedItem = ValueParse.ToStr(loadResult.DeliveryMethod, "Non")
                SetComboValue(cmb_freight, ValueParse.ToStr(loadResult.FreightBy))
                txt_freight.Text = ValueParse.ToStr(loadResult.FreightDetail)
                If loadResult.Terms IsNot Nothing AndAlso loadResult.Terms.Count > 0 Then
                    btn_terms.Text = ValueParse.ToStr(loadResult.Terms(0).Name)
                Else
                    btn_terms.Text = "..."
                End If
            End If

            ' The model is set before binding because the handlers and
            ' ApplyCurrencyFormatFromSelectedCurrency read DocumentMaster. The status is applied
            ' after binding, so the grid's read-only state is set last.
            DocumentMaster = document
            BindDocumentToForm(document)
            ApplyDocumentStatus()

        Catch ex As SqlException
            AppErrorLogger.LogException("Purchase_Order.load_document", ex)
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        Catch ex As Exception
            AppErrorLogger.LogException("Purchase_Order.load_document", ex)
            Code.MsgBox(ex.Message, MsgBoxStyle.Critical, "Purchase Order", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    ''' <summary>
    ''' Lists active forwarders. The display text joins code, name and first phone, and the address
    ''' column joins name, contact, address and phones on separate lines for txt_freight. In SQL
    ''' Server a NULL part can make the joined text NULL.
    ''' </summary>
    Public Sub load_freight()
        Try
            Using con As SqlConnection = Code.GetConnection(DataBaseType.gtsaccdb)
                Using command As SqlCommand = New SqlCommand("
SELECT freight_code, (freight_code + ' ' + name + ' ' + tel1) AS name, tel1, tel2,
       (name + CHAR(10) + contact + CHAR(10) + address + CHAR(10) + tel1 + '/' + tel2) AS address
FROM [dbo].[sys_freight_master]
WHERE ISNULL(status, 1) = 1;", con)
                    command.CommandTimeout = 0
                    Dim tbl As New DataTable("sys_freight_master")
                    Using da As New SqlDataAdapter(command)
                        da.Fill(tbl)
                    End Using

                    ' A "Non" row with an empty code is added so "no forwarder" can be chosen. Its
                    ' five values follow the column order of the SELECT.
                    tbl.Rows.Add(New Object() {"", "Non", "", "", ""})
                    cmb_freight.DataSource = tbl
                    cmb_freight.DisplayMember = "name"
                    cmb_freight.ValueMember = "freight_code"
                    SetComboValue(cmb_freight, "")
                End Using
            End Using
        Catch ex As Exception
            AppErrorLogger.LogException("Purchase_Order.load_freight", ex)
            Code.MsgBox(ex.Message, MsgBoxStyle.Critical, "Error", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Starts from the grid's model so its lines are kept, then falls back to DocumentMaster or a
    ''' blank model. Header fields are overwritten from the controls, totals are taken from the
    ''' grid, and the result becomes DocumentMaster.
    ''' </summary>
    Private Function BuildPurchaseOrderDocument(docStatus As String) As DocumentMasterModel
        Dim document As DocumentMasterModel = UsrDocumentTransactions2.DocumentMaster
        If document Is Nothing Then document = DocumentMaster
        If document Is Nothing Then document = CreateBlankDocument()

        document.docRef = ValueParse.ToStr(txt_doc_ref.Text)
        document.docType = doc_type
        document.docDate = ParseFormDate(txt_doc_date.Text, DateTime.Today)
        document.lpoDate = ParseFormDate(txt_lpo_date.Text, document.docDate)
        ' The due date is always the LPO date, and the LPO date falls back to the order date when
        ' it cannot be parsed.
        document.dueDate = document.lpoDate
        document.status = ValueParse.ToStr(docStatus, "O")
        document.userID = Code.usr_id
        document.branchCode = ValueParse.ToStr(Current_Branch_Code, Code.Branch_Code)
        document.InvCode = CurrentInventoryCode()
        document.currencyCode = ValueParse.ToStr(cmb_currency.SelectedValue, Code.Default_Currency_Code)
        document.currencyRate = CDbl(ValueParse.ToDec(txt_rate.Text, 1D))
        ' A rate that parses to 0 or less, such as "0" or "-2", is stored as 1.
        If document.currencyRate <= 0 Then document.currencyRate = 1
        document.otherRef = ValueParse.ToStr(txt_other_ref.Text)
        document.Remarks = ValueParse.ToStr(txt_rmarks.Text)
        document.PriceListCode = CurrentPriceListCode()
        document.DiscountAmount = UsrDocumentTransactions2.TotalDiscount
        document.VatAmount = UsrDocumentTransactions2.TotalVat
        document.NetAmount = UsrDocumentTransactions2.NetAmount
        If document.entityMaster Is Nothing Then document.entityMaster = New CustomerMaster
        document.entityMaster.CustomerCode = ValueParse.ToStr(txt_supp_code.Text)
        document.entityMaster.Name = ValueParse.ToStr(txt_supp_name.Text)
        document.entityMaster.Mobile = ValueParse.ToStr(txt_mobile.Text)

        DocumentMaster = document
        Return document
    End Function

    ''' <summary>
    ''' Collects the header fields the model does not carry: delivery method, forwarder code and
    ''' details, source reference and terms.
    ''' </summary>
    Private Function BuildSaveContext() As PurchaseOrderRepository.PurchaseOrderSaveContext
        Dim context As New PurchaseOrderRepository.PurchaseOrderSaveContext
        context.DeliveryMethod = ValueParse.ToStr(cmb_shipment.SelectedItem)
        context.FreightBy = ValueParse.ToStr(cmb_freight.SelectedValue)
        context.FreightDetail = ValueParse.ToStr(txt_freight.Text)
        context.FromDocRef = ValueParse.ToStr(Posted_From_Doc_Ref)
        context.PreserveTransactionIds = False
        context.Terms = CurrentTerms()
        Return context
    End Function

    ''' <summary>
    ''' Every date starts at today. Currency, store and price list come from the system defaults
    ''' with a rate of 1, the status is "O", and the supplier and line list are empty.
    ''' </summary>
    Private Function CreateBlankDocument() As DocumentMasterModel
        Dim today = DateTime.Today
        Dim document As New DocumentMasterModel
        document.docType = doc_type
        document.docDate = today

        document.dueDate = today
        document.lpoDate = today
        document.currencyCode = ValueParse.ToStr(Code.Default_Currency_Code)
        document.currencyRate = 1
        document.branchCode = ValueParse.ToStr(Current_Branch_Code, Code.Branch_Code)
        document.InvCode = ValueParse.ToStr(Code.Default_Location_Code)
        document.PriceListCode = ValueParse.ToStr(Code.Default_Price_List_code)
        document.status = "O"
        document.userID = Code.usr_id
        document.entityMaster = New CustomerMaster
        document.items = New List(Of BillTransaction)
        Return document
    End Function

    ''' <summary>
    ''' Runs with _bindingDocument raised, so setting the supplier code, other reference, currency
    ''' and store does not re-query or reset the rate. The grid gets its supplier, branch, store and
    ''' price list before initialGrid builds its lines. Currency formatting runs last, once the
    ''' currency combo holds the document's value.
    ''' </summary>
    Private Sub BindDocumentToForm(ByVal doc As DocumentMasterModel)
        If doc Is Nothing Then Exit Sub
        _bindingDocument = True
        Try
            txt_doc_ref.Text = ValueParse.ToStr(doc.docRef)
            txt_doc_date.Text = Format(ParseDocumentDate(doc.docDate), Code.GlobalDatedFromat)
            ' A missing LPO date shows the order date, and a missing order date shows today.
            txt_lpo_date.Text = Format(ParseDocumentDate(doc.lpoDate, ParseDocumentDate(doc.docDate)), Code.GlobalDatedFromat)
            txt_other_ref.Text = ValueParse.ToStr(doc.otherRef)
            txt_rmarks.Text = ValueParse.ToStr(doc.Remarks)
            ' For example, a rate of 3.750000 shows as "3.75", and 1 shows as "1". A non-positive
            ' rate shows as 1.
            Dim rate As Decimal = ValueParse.ToDec(doc.currencyRate, 1D)
            If rate <= 0D Then rate = 1D
            txt_rate.Text = rate.ToString("0.######")

            If doc.entityMaster Is Nothing Then doc.entityMaster = New CustomerMaster
            txt_supp_code.Text = ValueParse.ToStr(doc.entityMaster.CustomerCode)
            txt_supp_name.Text = ValueParse.ToStr(doc.entityMaster.Name)
            txt_mobile.Text = ValueParse.ToStr(doc.entityMaster.Mobile)
            SetComboValue(cmb_currency, ValueParse.ToStr(doc.currencyCode, Code.Default_Currency_Code))
            SetComboValue(cmb_inventory, ValueParse.ToStr(doc.InvCode, Code.Default_Location_Code))

            UsrDocumentTransactions2.Supp_Cust_Code = ValueParse.ToStr(doc.entityMaster.CustomerCode)
            UsrDocumentTransactions2.selectedBranchCode = ValueParse.ToStr(doc.branchCode, Code.Branch_Code)
            UsrDocumentTransactions2.selectedInventoryCode = ValueParse.ToStr(doc.InvCode, Code.Default_Location_Code)
            UsrDocumentTransactions2.selectedPriceList = ValueParse.ToStr(doc.PriceListCode, Code.Default_Price_List_code)
            UsrDocumentTransactions2.initialGrid(doc)
            ApplyCurrencyFormatFromSelectedCurrency()
        Finally
            _bindingDocument = False
        End Try
    End Sub

    ''' <summary>
    ''' Sets the grid's appearance and its starting branch, store and price list before any document
    ''' is bound.
    ''' </summary>
    Private Sub ConfigureDocumentTransactions()
        UsrDocumentTransactions2.UseAlternatingRowStyle = True
        UsrDocumentTransactions2.UseReadOnlyColumnBackColor = True
        UsrDocumentTransactions2.HideBatchDateColumns = False

        UsrDocumentTransactions2.selectedBranchCode = ValueParse.ToStr(Current_Branch_Code, Code.Branch_Code)
        UsrDocumentTransactions2.selectedInventoryCode = ValueParse.ToStr(Code.Default_Location_Code)
        UsrDocumentTransactions2.selectedPriceList = ValueParse.ToStr(Code.Default_Price_List_code)
    End Sub

    ''' <summary>
    ''' A status of "P" or "D", in any case, blocks saving. Deleting stays allowed only with the
    ''' delete_posted_po right. The handler is called directly because EnabledChanged is not raised
    ''' when Enabled keeps its value.
    ''' </summary>
    Private Sub ApplyDocumentStatus()
        Dim status As String = If(DocumentMaster Is Nothing, "O", ValueParse.ToStr(DocumentMaster.status, "O"))
        Dim isPosted = String.Equals(status, "P", StringComparison.OrdinalIgnoreCase) OrElse
                       String.Equals(status, "D", StringComparison.OrdinalIgnoreCase)
        Button10.Enabled = Not isPosted
        Button1.Enabled = Not isPosted OrElse Code.GetRights("delete_posted_po", False)
        Button10_EnabledChanged(Button10, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Tax headers are a shared list loaded once. Later forms reuse it unless it is empty.
    ''' </summary>
    Private Sub EnsureTaxHeadersLoaded()
        Try
            If LanriDex.LanriDex.SysTaxHeaders Is Nothing OrElse LanriDex.LanriDex.SysTaxHeaders.Count = 0 Then
                LanriDex.LanriDex.SysTaxHeaders = TaxDataLoader.LoadAllSysTaxHeaders()
            End If
        Catch ex As Exception
            AppErrorLogger.LogException("Purchase_Order.EnsureTaxHeadersLoaded", ex)
            Code.MsgBox("Load tax headers failed: " & ex.Message, MsgBoxStyle.Critical, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Errors while committing are swallowed, so saving and validation can continue.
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
    ''' Uses the reference in the text box. A blank reference returns False without touching the
    ''' database. A failure shows the repository's message and returns its result.
    ''' </summary>
    Private Function DeleteCurrentDocument(reOpen As Boolean) As Boolean
        If DocumentMaster Is Nothing Then DocumentMaster = CreateBlankDocument()
        DocumentMaster.docRef = ValueParse.ToStr(txt_doc_ref.Text)
        DocumentMaster.docType = doc_type
        If String.IsNullOrWhiteSpace(DocumentMaster.docRef) Then Return False

        Using con As SqlConnection = Code.GetConnection(DataBaseType.gtsaccdb)
            Dim deleteResult As SaveDocumentResult = DocumentDeleteRepository.Delete(
                con,
                DocumentMaster,
                Code.usr_id,
                Code.Business_type,
                reOpen)
            If Not deleteResult.Result Then
                Code.MsgBox(deleteResult.Message, MsgBoxStyle.Critical, "Purchase Order", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
            Return deleteResult.Result
        End Using
    End Function

    ''' <summary>
    ''' Prints by driving the report popup: it sets both range bounds to this reference, clears the
    ''' two date fields, ticks all statuses and calls its print handler. Failures are logged with
    ''' document details and shown.
    ''' </summary>
    Private Sub PrintCurrentDocument()
        If String.IsNullOrWhiteSpace(txt_doc_ref.Text) Then Exit Sub
        Dim reportError As String
        Try
            ' Open report form 
            Using rptFrm As New Pop_Purchase_Order_Report
                rptFrm.txtDocRefFrom.Text = txt_doc_ref.Text
                rptFrm.txtDocRefTo.Text = txt_doc_ref.Text
                rptFrm.MaskedTextBox1.Text = ""
                rptFrm.MaskedTextBox2.Text = ""
                rptFrm.Usr_document_status1.chk_all.Checked = True
                rptFrm.btnPrint_Click(Me, EventArgs.Empty)
            End Using
        Catch ex As Exception
            reportError = BuildReportErrorDetails()
            AppErrorLogger.LogException("Purchase_Order.PrintCurrentDocument", ex, reportError)
            Code.MsgBox(reportError & Environment.NewLine & ex.Message, MsgBoxStyle.Critical, "Purchase Order Report Error", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the grid's model, not DocumentMaster, and returns True on the first valid line.
    ''' </summary>
    Private Function HasValidLines() As Boolean
        Dim document = UsrDocumentTransactions2.DocumentMaster
        If document Is Nothing OrElse document.items Is Nothing Then Return False
        For Each line In document.items
            If IsValidPurchaseOrderLine(line) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' A line is valid when it has an item code, a unit, and a quantity that parses above zero.
    ''' </summary>
    Private Function IsValidPurchaseOrderLine(line As BillTransaction) As Boolean
        If line Is Nothing Then Return False
        If String.IsNullOrWhiteSpace(ValueParse.ToStr(line.ItemCode)) Then Return False
        If String.IsNullOrWhiteSpace(ValueParse.ToStr(line.Unit)) Then Return False

        If ValueParse.ToDec(line.Qty, 0D) <= 0D Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Copies the supplier row into the controls. Selecting the supplier's currency raises the
    ''' currency change, and once the form is loaded that resets the rate from the currency master.
    ''' </summary>
    Private Sub ApplySupplierRow(ByVal row As DataRow)
        If row Is Nothing Then Exit Sub
        txt_mobile.Text = ValueParse.ToStr(mycon.IsNull(row("MOBILE"), ""))
        txt_supp_code.Text = ValueParse.ToStr(mycon.IsNull(row("CODE"), ""))
        txt_supp_name.Text = ValueParse.ToStr(mycon.IsNull(row("NAME"), ""))

        Dim curr = ValueParse.ToStr(mycon.IsNull(row("CURR"), Code.Default_Currency_Code), Code.Default_Currency_Code)
        If Not String.IsNullOrWhiteSpace(curr) Then
            SetComboValue(cmb_currency, curr)

        End If

    End Sub

    ''' <summary>
    ''' The same supplier object is given to the grid's model, so later changes in either are seen
    ''' by both.
    ''' </summary>
    Private Sub UpdateSupplierModel(ByVal row As DataRow)
        If DocumentMaster Is Nothing Then DocumentMaster = CreateBlankDocument()
        If DocumentMaster.entityMaster Is Nothing Then DocumentMaster.entityMaster = New CustomerMaster
        With DocumentMaster.entityMaster
            .CustomerCode = ValueParse.ToStr(mycon.IsNull(row("CODE"), ""))
            .Name = ValueParse.ToStr(mycon.IsNull(row("NAME"), ""))
            .Tel = ValueParse.ToStr(mycon.IsNull(row("TEL"), ""))
            .Mobile = ValueParse.ToStr(mycon.IsNull(row("MOBILE"), ""))
            .MainAddress = ValueParse.ToStr(mycon.IsNull(row("ADDRESS"), ""))
            .defaultCurrency = ValueParse.ToStr(mycon.IsNull(row("CURR"), ""))
            .acc_ref = ValueParse.ToStr(mycon.IsNull(row("acc_ref"), ""))
        End With
        If UsrDocumentTransactions2.DocumentMaster IsNot Nothing Then
            UsrDocumentTransactions2.DocumentMaster.entityMaster = DocumentMaster.entityMaster
        End If
    End Sub

    ''' <summary>
    ''' Passing False keeps the typed code, so the user can go on typing after clearing it.
    ''' </summary>
    Private Sub ClearSupplierFields(ByVal clearCode As Boolean)
        If clearCode Then txt_supp_code.Text = ""
        txt_supp_name.Text = ""
        txt_mobile.Text = ""
        txt_supp_code.Tag = Nothing
    End Sub

    ''' <summary>
    ''' ExecuteScalar yields the first name, or Nothing when the sales order or customer is absent.
    ''' A blank reference or an error returns an empty string.
    ''' </summary>
    Private Function GetCustomerName(ByVal docref As String) As String
        Try
            If String.IsNullOrWhiteSpace(docref) Then Return String.Empty
            Using con As SqlConnection = Code.GetConnection(DataBaseType.gtsaccdb)
                Using command As SqlCommand = New SqlCommand("
SELECT TOP 1 c.name
FROM [dbo].[cust_master] AS c
WHERE c.code IN
(
    SELECT h.cust_code
    FROM [dbo].[SO_SO_HEADER] AS h
    WHERE h.doc_ref = @doc_ref
)", con)
                    command.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docref.Trim
                    Return ValueParse.ToStr(command.ExecuteScalar())
                End Using
            End Using
        Catch ex As Exception
            AppErrorLogger.LogException("Purchase_Order.GetCustomerName", ex)
            Code.MsgBox(ex.Message, MsgBoxStyle.Critical, "Error", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Shows the selected forwarder's joined address. The "Non" row has an empty address.
    ''' </summary>
    Private Sub SyncFreightDetailFromSelectedRow()
        Dim row = TryCast(cmb_freight.SelectedItem, DataRowView)
        If row Is Nothing Then
            txt_freight.Text = ""
        Else
            txt_freight.Text = ValueParse.ToStr(mycon.IsNull(row("address"), ""))
        End If
    End Sub

    ''' <summary>
    ''' A missing or non-positive rate in the currency row becomes 1. Formatting then runs so the
    ''' model picks up the new rate.
    ''' </summary>
    Private Sub SetCurrencyRateFromSelectedCurrency()
        Dim currencyRow = TryCast(cmb_currency.SelectedItem, DataRowView)
        If currencyRow Is Nothing Then Exit Sub

        Dim rate = ValueParse.ToDec(currencyRow("rate"), 1D)
        If rate <= 0D Then rate = 1D
        txt_rate.Text = rate.ToString("0.######")
        ApplyCurrencyFormatFromSelectedCurrency()
    End Sub

    ''' <summary>
    ''' Copies the currency code and the typed rate into the model, then sets the grid's decimal
    ''' digits. When curr_digit is NULL, the default decimal count is used.
    ''' </summary>
    Private Sub ApplyCurrencyFormatFromSelectedCurrency()
        Dim currencyRow = TryCast(cmb_currency.SelectedItem, DataRowView)
        If currencyRow Is Nothing OrElse UsrDocumentTransactions2 Is Nothing Then Exit Sub

        If DocumentMaster IsNot Nothing Then
            DocumentMaster.currencyCode = ValueParse.ToStr(currencyRow("code"), Code.Default_Currency_Code)
            DocumentMaster.currencyRate = CDbl(ValueParse.ToDec(txt_rate.Text, 1D))
        End If

        UsrDocumentTransactions2.SetCurrency_Decimal(
            ValueParse.ToInt(mycon.IsNull(currencyRow("curr_digit"), Code.Default_Currency_Decimal),
                             Code.Default_Currency_Decimal))
        UsrDocumentTransactions2.RefreshTotal()

    End Sub

    ''' <summary>
    ''' Prefers the grid's price list combo. If it is missing or throws, the model's price list or
    ''' the system default is used.
    ''' </summary>
    Private Function CurrentPriceListCode() As String
        Try
            If UsrDocumentTransactions2 IsNot Nothing AndAlso UsrDocumentTransactions2.cmbPriceList IsNot Nothing Then
                Return ValueParse.ToStr(UsrDocumentTransactions2.cmbPriceList.ComboBox.SelectedValue, Code.Default_Price_List_code)
            End If

        Catch
        End Try

        Return If(DocumentMaster Is Nothing, ValueParse.ToStr(Code.Default_Price_List_code), ValueParse.ToStr(DocumentMaster.PriceListCode, Code.Default_Price_List_code))
    End Function

    Private Function CurrentInventoryCode() As String
        Return ValueParse.ToStr(cmb_inventory.SelectedValue, Code.Default_Location_Code)
    End Function

    ''' <summary>
    ''' Does nothing before a data source is set. A value the list cannot select is ignored.
    ''' </summary>
    Private Sub SetComboValue(ByVal combo As ComboBox, ByVal value As String)
        If combo Is Nothing OrElse combo.DataSource Is Nothing Then Exit Sub
        Try
            combo.SelectedValue = ValueParse.ToStr(value)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' For example, text that the fixed culture rejects but the user's culture accepts is still
    ''' parsed. Text neither accepts returns the fallback.
    ''' </summary>
    Private Function ParseFormDate(ByVal value As String, ByVal fallback As Date) As Date
        Dim parsed As Date
        If Date.TryParse(ValueParse.ToStr(value), Format1, Globalization.DateTimeStyles.None, parsed) Then Return parsed
        If Date.TryParse(ValueParse.ToStr(value), parsed) Then Return parsed
        Return fallback
    End Function

    ''' <summary>
    ''' Nothing for a Date is its default value, so unset dates become the fallback, or today when
    ''' no fallback is given.
    ''' </summary>
    Private Function ParseDocumentDate(ByVal value As Date, Optional ByVal fallback As Date = Nothing) As Date
        If value = Nothing Then
            Return If(fallback = Nothing, Date.Today, fallback)
        End If
        Return value
    End Function

    ''' <summary>
    ''' Turns each sc_doc_terms row into a term. NULL or missing columns become empty strings.
    ''' </summary>
    Private Function CurrentTerms() As List(Of PurchaseOrderRepository.PurchaseOrderTerm)
        Dim terms As New List(Of PurchaseOrderRepository.PurchaseOrderTerm)()
        EnsureTermsTable()
        For Each row As DataRow In dst_doc.Tables("sc_doc_terms").Rows
            Dim term As New PurchaseOrderRepository.PurchaseOrderTerm()
            term.Name = ValueParse.ToStr(RowValue(row, "name", ""))
            term.ConditionEnDetails = ValueParse.ToStr(RowValue(row, "condition_en_details", ""))
            term.ConditionArDetails = ValueParse.ToStr(RowValue(row, "condition_ar_details", ""))
            terms.Add(term)
        Next
        Return terms
    End Function

    ''' <summary>
    ''' Builds the empty header and terms tables and fills the terms table from the repository's
    ''' list, skipping Nothing entries.
    ''' </summary>
    Private Function CreatePurchaseOrderDataSet(
        Optional ByVal terms As List(Of PurchaseOrderRepository.PurchaseOrderTerm) = Nothing) As DataSet
        Dim ds As New DataSet

        Dim po_header As New DataTable("PO_PO_HEADER")
        po_header.Columns.Add("doc_ref", GetType(String))
        po_header.Columns.Add("doc_type", GetType(String))
        po_header.Columns.Add("status", GetType(String))
        ds.Tables.Add(po_header)

        Dim termTable As New DataTable("sc_doc_terms")
        termTable.Columns.Add("condition_en_details", GetType(String))
        termTable.Columns.Add("condition_ar_details", GetType(String))
        termTable.Columns.Add("name", GetType(String))
        ds.Tables.Add(termTable)

        If terms IsNot Nothing Then
            For Each term As PurchaseOrderRepository.PurchaseOrderTerm In terms
                If term Is Nothing Then Continue For
                Dim r As DataRow = termTable.Rows.Add()
                r("condition_en_details") = ValueParse.ToStr(term.ConditionEnDetails)
                r("condition_ar_details") = ValueParse.ToStr(term.ConditionArDetails)
                r("name") = ValueParse.ToStr(term.Name)
            Next
        End If

        Return ds
    End Function

    ''' <summary>
    ''' Repairs dst_doc when it is Nothing or lacks the terms table, with the same columns
    ''' CreatePurchaseOrderDataSet uses.
    ''' </summary>
    Private Sub EnsureTermsTable()
        If dst_doc Is Nothing Then dst_doc = CreatePurchaseOrderDataSet()
        If dst_doc.Tables.Contains("sc_doc_terms") Then Exit Sub

        Dim termTable As New DataTable("sc_doc_terms")
        termTable.Columns.Add("condition_en_details", GetType(String))
        termTable.Columns.Add("condition_ar_details", GetType(String))
        termTable.Columns.Add("name", GetType(String))
        dst_doc.Tables.Add(termTable)
    End Sub


    ''' <summary>
    ''' Returns the fallback for a missing row, table or column, or for a NULL value.
    ''' </summary>
    Private Shared Function RowValue(ByVal row As DataRow, ByVal columnName As String, Optional ByVal fallback As Object = Nothing) As Object
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then
            Return fallback
        End If
        If row.IsNull(columnName) Then
            Return fallback
        End If
        Return row(columnName)
    End Function

    ''' <summary>
    ''' Builds the text shown and logged when printing fails. It includes the log file path so the
    ''' user can find the full error.
    ''' </summary>
    Private Function BuildReportErrorDetails() As String
        Dim details As New System.Text.StringBuilder()
        details.AppendLine("Purchase Order report failed.")
        details.AppendLine("Document Type: " & doc_type)
        details.AppendLine("Document Ref: " & ValueParse.ToStr(txt_doc_ref.Text))
        details.AppendLine("Time: " & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff"))
        details.AppendLine("Log file: " & AppErrorLogger.GetLogFilePath())
        Return details.ToString().TrimEnd()
    End Function

    ''' <summary>
    ''' Sets the window, button, group and label captions in one place.
    ''' </summary>
    Private Sub ApplyLocalizedFormText()
        Text = "Purchase Order"
        Button16.Text = "New"
        Button10.Text = "Save"
        Button1.Text = "Delete"
        Button9.Text = "Find"
        Button15.Text = "Print"
        closebutton.Text = "Close"
        GroupBox1.Text = "Document"
        gp_customer.Text = "Supplier"
        Label1.Text = "Order No."
        Label2.Text = "Order Date"
        Label6.Text = "Reference"
        Label7.Text = "LPO Date"
        lbl_currency.Text = "Currency"
        lbl_rate.Text = "Rate"
        lbl_inventory.Text = "Store"
        Label24.Text = "Remarks"
        lbl_customer.Text = "Customer"
        lbl_terms.Text = "Terms-Cond."
        Label8.Text = "Supplier"
        Label4.Text = "Mobile"
        lbl_freight.Text = "Freight Forward"
        lbl_delivery_method.Text = "Delivery Method"
    End Sub

    ''' <summary>
    ''' Runs after the grid copies lines from another document and fills the header from the
    ''' source's first row. Setting the code and reference text raises their change handlers once
    ''' the form is loaded, and the explicit calls then apply the supplier and customer anyway.
    ''' </summary>
    Private Sub UsrDocumentTransactions2_Copy_Finished(From_Doc As DataTable, Copied_Rows As List(Of DataRow)) Handles UsrDocumentTransactions2.Copy_Finished
        Try
            If From_Doc Is Nothing OrElse From_Doc.Rows.Count = 0 Then Exit Sub
            Dim row = From_Doc.Rows(0)

            If From_Doc.Columns.Contains("supp_code") Then
                txt_supp_code.Text = ValueParse.ToStr(row("supp_code"))
                txt_other_ref.Text = ValueParse.ToStr(RowValue(row, "supp_ref", ""))
                Get_Supplier_Info(txt_supp_code.Text, True)
            End If

            ' A cust_ref column replaces any supp_ref value already placed in the reference.
            If From_Doc.Columns.Contains("cust_ref") Then
                txt_other_ref.Text = ValueParse.ToStr(row("cust_ref"))
            End If

            If From_Doc.Columns.Contains("cust_name") Then
                txt_customer.Text = ValueParse.ToStr(row("cust_name"))
            Else
                txt_customer.Text = GetCustomerName(txt_other_ref.Text)
            End If
            ' When the source type is "QU", lines without a source reference are stamped with the
            ' source's doc_ref. Lines that already carry one keep it.
            If From_Doc.Columns.Contains("doc_type") AndAlso
               String.Equals(ValueParse.ToStr(row("doc_type")), "QU", StringComparison.OrdinalIgnoreCase) Then
                Dim sourceDocRef = ValueParse.ToStr(RowValue(row, "doc_ref", ""))
                If DocumentMaster IsNot Nothing AndAlso DocumentMaster.items IsNot Nothing Then
                    For Each line In DocumentMaster.items
                        If line IsNot Nothing AndAlso String.IsNullOrWhiteSpace(ValueParse.ToStr(line.fromDocRef)) Then
                            line.fromDocRef = sourceDocRef
                        End If
                    Next
                End If
            End If
            ' Missing or NULL source values keep the current text. An unparsable date becomes
            ' today.
            txt_doc_date.Text = Format(ParseFormDate(ValueParse.ToStr(RowValue(row, "doc_date", txt_doc_date.Text)), DateTime.Today), Code.GlobalDatedFromat)
            txt_rate.Text = ValueParse.ToStr(RowValue(row, "RATE", txt_rate.Text), "1")

            If From_Doc.Columns.Contains("Curr") Then
                SetComboValue(cmb_currency,
                    ValueParse.ToStr(row("Curr"), Code.Default_Currency_Code))
            End If

        Catch ex As Exception
            AppErrorLogger.LogException("Purchase_Order.Copy_Finished", ex)
            Code.MsgBox(ex.Message, MsgBoxStyle.Critical, "Purchase Order", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

End Class
