' Edits, saves, posts, prints and deletes purchase-return documents ("PR"), keeping a
' DocumentMasterModel and a DataTable of serial rows in step with the form controls and the
' line-grid control UsrDocumentTransactions2. load_document reads header, lines and serials into
' dst_doc, maps them into DocumentMaster and fills the form; new documents start from
' InitializeDocumentMaster. Saving runs Check_Input, a status dialog, SyncDocumentMasterFromForm
' and then Save_Document, which rewrites header, lines, serials and batch rows inside one SQL
' transaction. For status "P" the same transaction also runs cost and stock procedures and posts a
' balanced double-entry journal. Posted documents are locked except for deletion by right and a
' time-limited payment-method change.
Imports System.Data.SqlClient
Imports LanriDex
Imports LanriDex.Accounts
''' <summary>
''' Form-level state is shared across the handlers: dst_doc holds the last loaded data set,
''' DocumentMaster the editable model, DocumentSerialRows the serials keyed by line trn, and doc_trn
''' decides between insert and update on save.
''' </summary>
Public Class purchase_return
    ''' <summary>
    ''' Shift id and shift date are only used when a posted POS return with a non-credit payment
    ''' writes a cash transaction.
    ''' </summary>
    Public Property shift_id As String
    Public Property shift_date As String
    ''' <summary>
    ''' When True, the payment list is built from active currencies and payment methods instead of
    ''' cash and bank accounts, and posting also records a POS cash transaction.
    ''' </summary>
    Public Property FromPOS As Boolean = False
    ''' <summary>
    ''' The model shared with the grid control; it is replaced on each load or clear, and the grid
    ''' is rebound to the new instance.
    ''' </summary>
    Public Property DocumentMaster As DocumentMasterModel

    ''' <summary>
    ''' Serial numbers for the current document, matched to lines by their "trn" column in
    ''' GetSerialRowsForLine and written to po_grn_serials on save.
    ''' </summary>
    Private DocumentSerialRows As DataTable
    ''' <summary>
    ''' Header trn of the loaded document; 0 makes Save_Document insert a new header, a positive
    ''' value makes it update the existing one.
    ''' </summary>
    Dim doc_trn As Integer
    ''' <summary>
    ''' Document type key used for auto-numbering, the post dialog, header filtering, serial storage
    ''' and the journal's source type.
    ''' </summary>
    Dim doc_type As String = "PR"
    Dim Format1 As Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture
    Private Sub ToolStripButton1_Click(sender As Object, e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Binds the currency combo to every curr_master row; later code also reads its "rate" and
    ''' "curr_digit" columns, so the select must keep returning them. The default currency is only
    ''' selected when at least one row exists.
    ''' </summary>
    Public Sub load_currency()
        Try
            Dim cnn = mycon.Get_Connection()
            Dim ds As New DataSet
            Dim str As String
            str = "select * from curr_master;"
            Dim dadpter As New SqlDataAdapter(New SqlCommand(str, cnn) With {.CommandType = CommandType.Text})
            dadpter.Fill(ds, "curr_master")
            ' The connection is closed and disposed before binding because the filled DataSet no
            ' longer needs it.
            If Not IsNothing(cnn) Then
                If cnn.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    cnn.Close()
                End If
                cnn.Dispose()
            End If
            dadpter.SelectCommand.Dispose()
            dadpter.Dispose()
            cmb_currency.DataSource = ds.Tables(0)
            cmb_currency.DisplayMember = "name"
            cmb_currency.ValueMember = "code"
            If ds.Tables(0).Rows.Count > 0 Then cmb_currency.SelectedValue = Default_Currency_Code
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the exchange rate for the selected currency. While the combo is still binding,
    ''' SelectedValue is a DataRowView and nothing happens.
    ''' </summary>
    Public Sub SetCurrency()
        If TypeOf (cmb_currency.SelectedValue) Is DataRowView Then
        Else
            ' With a loaded document, the stored RATE is kept when the selection equals the
            ' document's CURR (default code when null), e.g. CURR USD, RATE 3.75 and USD selected
            ' keeps 3.75; any other currency takes its master rate. Both branches exit early, so
            ' the grid decimals below are only updated when no loaded document applies.
            If Not IsNothing(dst_doc) Then
                If Not IsNothing(dst_doc.Tables(0)) Then
                    If dst_doc.Tables(0).Rows.Count > 0 Then
                        If mycon.IsNull(dst_doc.Tables(0).Rows(0)("CURR"), Default_Currency_Code) = cmb_currency.SelectedValue Then
                            txt_rate.Text = dst_doc.Tables(0).Rows(0)("RATE")
                            Exit Sub
                        Else
                            txt_rate.Text = cmb_currency.SelectedItem("rate")
                            Exit Sub
                        End If
                    End If
                End If
            End If
            txt_rate.Text = cmb_currency.SelectedItem("rate")
            ' Grid amounts follow the currency's digit count, with the default decimal count when
            ' curr_digit is null.
            UsrDocumentTransactions2.SetCurrency_Decimal(mycon.IsNull(cmb_currency.SelectedItem("curr_digit"), Default_Currency_Decimal))
        End If
    End Sub

    ''' <summary>
    ''' Ignored until Bank_Load sets FormLoaded, so binding during load does not run it. The master
    ''' rate is written first and SetCurrency may then replace it with the document's stored rate
    ''' before both are copied into the model; a rate text that is not a number is stored as 1.
    ''' </summary>
    Private Sub cmb_currency_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles cmb_currency.SelectedValueChanged
        If FormLoaded Then
            If Not IsNothing(cmb_currency.SelectedItem) Then
                txt_rate.Text = cmb_currency.SelectedItem("rate")
                SetCurrency()
                If DocumentMaster IsNot Nothing Then
                    DocumentMaster.currencyCode = ValueToString(cmb_currency.SelectedValue, Default_Currency_Code)
                    DocumentMaster.currencyRate = Convert.ToDouble(ValueToDecimal(txt_rate.Text, 1D))
                End If
            End If
        End If
    End Sub
    Private cn_ As SqlConnection
    ''' <summary>
    ''' Shared connection for the ad-hoc queries: created on first use and recreated whenever it is
    ''' not open. Callers do not dispose it; pools are cleared on every read.
    ''' </summary>
    Public Property Connect As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then cn_ = GetConnection(60)
            System.Data.SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(value As SqlConnection)
            cn_ = value
        End Set
    End Property

    Public Property FormLoaded As Boolean = False
    ''' <summary>
    ''' Builds the payment combo from two result sets merged into one table (Merge matches by column
    ''' name, so both selects use the same aliases) plus a credit row. The value member is acc_ref,
    ''' so a selected value is an account reference and "0" means credit.
    ''' </summary>
    Public Sub Load_payments()
        Try
            Dim str As String
            ' The POS variant adds PAYMODETYPE ("C" for currencies, "O" for payment methods),
            ' which the cash transaction in Save_Document reads; the back-office variant has no
            ' such column.
            If FromPOS Then
                str = "select code,name,acc_ref,N'Cash' as acc_class,'C' as PAYMODETYPE from  Curr_Master where isnull(active,0)=1;"
                str &= "select code,name,acc_ref,isnull(pay_type,'Cheques') as acc_class ,'O' as PAYMODETYPE from  payment_method where isnull(active,0)=1;"
            Else
                str = "select cash_ref as code ,cash_name as name,acc_ref,N'Cash' as acc_class  from  acc_cash_master ;"
                str &= "select bank_ref as code ,bank_name as name,acc_ref,isnull(acc_class,'Cheques') as acc_class  from  acc_bank_master;"
            End If

            Dim cmd = New SqlCommand(str, Connect)
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, "payment")
            ds.Tables(0).Merge(ds.Tables(1))
            ' The credit row is appended after the merge so it sits last; its acc_ref "0" is what
            ' Check_Input and Save_Document treat as credit.
            Dim newr = ds.Tables(0).Rows.Add()
            newr("code") = "0"
            newr("name") = "Credit Purchase شراء اجل"
            newr("acc_ref") = "0"
            newr("acc_class") = "Credit"
            ds.AcceptChanges()
            cmb_payment.DataSource = ds.Tables(0)
            cmb_payment.DisplayMember = "name"
            cmb_payment.ValueMember = "acc_ref"
            ' Nothing is preselected; Check_Input rejects the DBNull value until the user picks a
            ' method.
            cmb_payment.SelectedValue = DBNull.Value

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Hours after the last save within which a posted document's payment method may still be
    ''' changed; compared with the header's time_limit in ApplyDocumentState, and 6 when the system
    ''' parameter is null.
    ''' </summary>
    Public Property Change_Payment_Method_Time As Integer
    ''' <summary>
    ''' Payments and locations are loaded before load_document("") because InitializeDocumentMaster
    ''' reads both combos. Currencies come last and FormLoaded is set at the end, so the currency
    ''' handler only starts reacting once everything is bound.
    ''' </summary>
    Private Sub Bank_Load(sender As Object, e As EventArgs) Handles Me.Load
        Change_Payment_Method_Time = mycon.IsNull(get_system_parameter_value("allow_change_invoice_payment_method_time"), 6)
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        txt_lpo_date.Text = Format(Now.Date, GlobalDatedFromat)
        Load_payments()
        Load_locations()
        load_document("")
        load_currency()
        FormLoaded = True
    End Sub

    ''' <summary>
    ''' Starts a new document: CLEARALL empties the reference, so a fresh number is always generated
    ''' here. load_document("") then drops dst_doc and rebuilds an empty model, while the generated
    ''' reference stays in the text box for SyncDocumentMasterFromForm to pick up.
    ''' </summary>
    Public Sub Button16_Click(sender As Object, e As System.EventArgs) Handles Button16.Click
        CLEARALL()
        Button10.Enabled = True
        Button1.Enabled = True
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        txt_lpo_date.Text = Format(Now.Date, GlobalDatedFromat)
        If txt_doc_ref.Text = "" Then
            txt_doc_ref.Text = Auto_Generate(doc_type)
        End If
        cmb_currency.SelectedValue = Default_Currency_Code
        load_document("")
    End Sub

    ''' <summary>
    ''' Opens the purchase-return report with the from and to range both set to the current
    ''' reference, and prints only when a reference is present.
    ''' </summary>
    Private Sub Button15_Click(sender As System.Object, e As System.EventArgs) Handles Button15.Click
        Dim rpt As New frmPurchaseReturn_Report
        rpt.BringToFront()
        rpt.txtDocRefFrom.Text = txt_doc_ref.Text
        rpt.txtDocRefTo.Text = txt_doc_ref.Text

        If txt_doc_ref.Text <> "" Then
            rpt.btnPrint_Click(Me, New System.EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Save sequence: validate the input, let the Post dialog choose the status (cancel aborts),
    ''' commit pending grid edits, copy the form into the model, check batch expiry for posted
    ''' status, save, then print and reload from the database.
    ''' </summary>
    Private Sub Button10_Click(sender As System.Object, e As System.EventArgs) Handles Button10.Click
        If Check_Input() Then
            Dim status As String
            Dim ps As New Post(doc_type)
            If ps.ShowDialog() = Windows.Forms.DialogResult.OK Then
                status = ps.status
            Else
                Exit Sub
            End If
            ' EndEdit pushes a cell still in edit mode into the grid's data so the value is
            ' included in the items that are saved.
            UsrDocumentTransactions2.DataGridView1.EndEdit()
            UsrDocumentTransactions2.DataGridView1.Refresh()
            SyncDocumentMasterFromForm()
            ' Expiry validation is only required when posting; a status other than "P" (compared
            ' case-insensitively) is saved without it.
            If String.Equals(status, "P", StringComparison.OrdinalIgnoreCase) Then
                Dim expiryValidation = BatchExpiryDocumentValidator.ValidateTransactions(GetDocumentItems(), False, Nothing, Nothing)
                If Not expiryValidation.Success Then
                    MsgBox(expiryValidation.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If
            If Save_Document(status) Then
                Dim rpt As New frmPurchaseReturn_Report
                rpt.txtDocRefFrom.Text = txt_doc_ref.Text
                rpt.txtDocRefTo.Text = txt_doc_ref.Text
                rpt.MaskedTextBox1.Text = ""
                rpt.MaskedTextBox2.Text = ""
                rpt.Usr_document_status1.chk_all.Checked = True
                rpt.btnPrint_Click(Me, New System.EventArgs)
                ' Reloading shows the stored state and runs ApplyDocumentState, which locks a
                ' posted document.
                load_document(txt_doc_ref.Text)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Looks up a supplier and fills mobile, rate, code and name. Returns False for a blank code,
    ''' no matching row, or any error (after a message). The inner join on curr_master means a
    ''' supplier whose currency is missing there also returns False. Check_Input calls it with Reset
    ''' False as an existence check, but the fields and currency are still rewritten.
    ''' </summary>
    Private Function Get_Supplier_Info(codee As String, Reset As Boolean) As Boolean
        Try
            If String.IsNullOrWhiteSpace(codee) Then
                Return False
            End If

            ' Reset clears the fields first, so while a partial code is typed they stay empty
            ' until a full code matches.
            If Reset Then
                txt_mobile.Text = ""
                txt_rate.Text = ""
                txt_supp_name.Text = ""
            End If

            Using con = GetConnection(60)
                If con Is Nothing Then Return False
                If con.State <> ConnectionState.Open Then con.Open()

                Using cmd As New SqlCommand("SELECT TOP 1 " &
                                            "a.name, a.address, a.tel, a.mobile, a.curr, a.payterm, ISNULL(b.rate, 0) AS rate, a.code " &
                                            "FROM dbo.vw_supplier_party a " &
                                            "INNER JOIN curr_master b ON a.curr = b.code " &
                                            "WHERE a.code = @code", con)

                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = codee.Trim()
                    Using dr = cmd.ExecuteReader(CommandBehavior.SingleRow)
                        If Not dr.Read() Then Return False
                        Dim supCurr As String = Convert.ToString(dr("curr"))
                        txt_mobile.Text = Convert.ToString(dr("mobile"))
                        txt_rate.Text = Convert.ToString(dr("rate"))
                        ' Writing the database code raises txt_supp_code.TextChanged only when it
                        ' differs from the typed text (for example, surrounding spaces trimmed),
                        ' which runs this lookup once more.
                        txt_supp_code.Text = Convert.ToString(dr("code"))
                        txt_supp_name.Text = Convert.ToString(dr("name"))

                        ' Currency precedence: the loaded document's curr, then the supplier's
                        ' currency, then the default. For example, with no loaded document and a
                        ' supplier in EUR, the combo switches to EUR, and its handler replaces the
                        ' rate set above.
                        If dst_doc IsNot Nothing AndAlso dst_doc.Tables.Count > 0 AndAlso dst_doc.Tables(0).Rows.Count > 0 Then
                            Dim documentCurrency As String = Convert.ToString(dst_doc.Tables(0).Rows(0)("curr"))
                            If Not String.IsNullOrWhiteSpace(documentCurrency) Then
                                cmb_currency.SelectedValue = documentCurrency
                            ElseIf Not String.IsNullOrWhiteSpace(supCurr) Then
                                cmb_currency.SelectedValue = supCurr
                            Else
                                cmb_currency.SelectedValue = Default_Currency_Code
                            End If
                        ElseIf Not String.IsNullOrWhiteSpace(supCurr) Then
                            cmb_currency.SelectedValue = supCurr
                        Else
                            cmb_currency.SelectedValue = Default_Currency_Code
                        End If

                        Return True
                    End Using
                End Using
            End Using
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs on every change of the code, typing included, so each keystroke queries the database
    ''' and keeps the model's entity code in step.
    ''' </summary>
    Private Sub TextBox4_TextChanged(sender As Object, e As System.EventArgs) Handles txt_supp_code.TextChanged
        If DocumentMaster IsNot Nothing AndAlso DocumentMaster.entityMaster IsNot Nothing Then
            DocumentMaster.entityMaster.CustomerCode = txt_supp_code.Text
        End If
        Get_Supplier_Info(txt_supp_code.Text, True)

    End Sub
    ''' <summary>
    ''' Opens the supplier picker in back-office mode. Setting the code already triggers the
    ''' TextChanged lookup, so the explicit call repeats it after the name has been set from the
    ''' picker.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(sender As Object, e As System.EventArgs) Handles txt_supp_code.DoubleClick
        Dim Supp As Supp_List_Help = New Supp_List_Help
        Supp.Backoffice_mode = True
        Supp.BringToFront()
        If Supp.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_supp_code.Text = Supp.Selected_Supplier.Cells("code").Value
            txt_supp_name.Text = Supp.Selected_Supplier.Cells("name").Value
            Get_Supplier_Info(txt_supp_code.Text, True)
        End If

    End Sub

    ''' <summary>
    ''' Space opens the same picker as a double-click; other keys are ignored.
    ''' </summary>
    Private Sub TextBox4_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txt_supp_code.KeyDown
        Select Case e.KeyCode
            Case Keys.Space
                Dim Supp As Supp_List_Help = New Supp_List_Help
                Supp.Backoffice_mode = True
                Supp.BringToFront()
                If Supp.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    txt_supp_code.Text = Supp.Selected_Supplier.Cells("code").Value
                    txt_supp_name.Text = Supp.Selected_Supplier.Cells("name").Value
                    Get_Supplier_Info(txt_supp_code.Text, True)
                End If
            Case Else
        End Select

    End Sub
    ''' <summary>
    ''' Resets the form to a blank document. doc_trn 0 makes the next save insert, and the rate text
    ''' becomes 1. The fields are reset before InitializeDocumentMaster because it reads them into
    ''' the new model; the grid is then rebound to that model.
    ''' </summary>
    Public Sub CLEARALL()
        btn_change_payment_method.Enabled = False
        txt_doc_ref.Text = ""
        doc_trn = 0
        txt_supp_code.Text = ""
        txt_supp_name.Text = ""
        txt_doc_date.Text = Format(Now, GlobalDatedFromat)
        txt_lpo_date.Text = Format(Now, GlobalDatedFromat)
        Current_branch_code = Branch_Code

        txt_mobile.Text = ""
        txt_other_ref.Text = ""
        txt_rate.Text = 1
        txt_rmarks.Text = ""
        cmb_location.SelectedValue = Default_Location_Code
        cmb_currency.SelectedValue = Default_Currency_Code
        Button10.Enabled = True
        InitializeDocumentMaster("")
        BindDocumentTransactions()
    End Sub
    ''' <summary>
    ''' Validates in this order: currency fallback, payment selected, credit not allowed with the
    ''' cash supplier, payment not DBNull, supplier exists, and then it fills a missing reference
    ''' and an invalid date. On an exception it shows the message and returns False, the function's
    ''' default value.
    ''' </summary>
    Public Function Check_Input() As Boolean
        Try
            ' Errors while setting the fallback currency are swallowed so validation continues.
            Try
                If IsNothing(cmb_currency.SelectedValue) Then
                    cmb_currency.SelectedValue = Default_Currency_Code
                End If
            Catch ex As Exception
            End Try

            If IsNothing(cmb_payment.SelectedValue) Then
                MsgBox("Please,select payment method !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If
            ' A value of "0" is the credit row added in Load_payments; credit is refused when the
            ' supplier code equals the CASH_SUPP system parameter.
            If mycon.IsNull(cmb_payment.SelectedValue, "0") = "0" Then
                If txt_supp_code.Text = get_system_parameter_value("CASH_SUPP") Then
                    MsgBox("can not continue credit invoice with cash supplier !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False
                End If
            End If
            ' The DBNull checked here is the unselected state left by Load_payments; the Nothing
            ' check above does not catch it.
            If IsDBNull(cmb_payment.SelectedValue) Then
                MsgBox("Please,select payment method !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            If Not Get_Supplier_Info(txt_supp_code.Text, False) Then
                MsgBox("Please,select supplier!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_supp_code.Focus()
                Return False
            End If
            If txt_supp_code.Text = "" Then
                MsgBox("Please,select supplier!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_supp_code.Focus()
                Return False
            End If
            ' The reference is generated during validation, so a cancelled Post dialog still
            ' leaves the new number in the text box.
            If txt_doc_ref.Text = "" Then
                txt_doc_ref.Text = Auto_Generate(doc_type)
            End If
            ' Replacing an unparseable date here keeps the CDate calls in Save_Document from
            ' failing.
            If Not IsDate(txt_doc_date.Text) Then
                txt_doc_date.Text = Format(Now, GlobalDatedFromat)
            End If
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Binds locations from sc_loc; the acc_ref column is later read by GetSelectedLocationAccRef
    ''' for perpetual posting. The combo is only enabled for users with the allowchooseinventory
    ''' right.
    ''' </summary>
    Public Sub Load_locations()
        Try
            Using cn = GetConnection(60)
                If cn Is Nothing Then Exit Sub

                Using cmd As New SqlCommand("select code,name,acc_ref from sc_loc order by name;", cn)
                    cmd.CommandType = CommandType.Text
                    Dim dt As New DataTable("loc")
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using

                    cmb_location.DataSource = dt
                    cmb_location.DisplayMember = "name"
                    cmb_location.ValueMember = "code"
                    cmb_location.SelectedValue = Default_Location_Code
                    cmb_location.Enabled = GetRights(Code.Rights.allowchooseinventory, False)
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Load_locations: " & ex.Message, MsgBoxStyle.Critical, "Load Locations", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh model from the current controls. Document, LPO and due dates all take the
    ''' document date (today when the text is not a date), and the currency is always the default
    ''' code while the rate comes from the text (1 if unparseable). It also empties the serial table
    ''' and sets doc_trn to 0, so a later save inserts.
    ''' </summary>
    Private Sub InitializeDocumentMaster(ByVal docRef As String)
        Dim docDate As Date = Date.Now.Date
        If IsDate(txt_doc_date.Text) Then docDate = CDate(txt_doc_date.Text)

        DocumentMaster = New DocumentMasterModel() With {.docRef = docRef, .docType = doc_type, .docDate = docDate, .lpoDate = docDate, .dueDate = docDate, .branchCode = Branch_Code, .InvCode = GetSelectedLocationCode(), .currencyCode = Default_Currency_Code, .currencyRate = Convert.ToDouble(ValueToDecimal(txt_rate.Text, 1D)), .PriceListCode = Default_Price_List_code, .PaymentAccRef = ValueToString(cmb_payment.SelectedValue), .Remarks = txt_rmarks.Text, .otherRef = txt_other_ref.Text, .entityMaster = New CustomerMaster() With {.CustomerCode = txt_supp_code.Text, .Name = txt_supp_name.Text, .Mobile = txt_mobile.Text}, .items = New List(Of BillTransaction)()}

        DocumentSerialRows = CreateSerialTable()
        Current_branch_code = Branch_Code
        doc_trn = 0
    End Sub

    ''' <summary>
    ''' Creates the model if needed, then sets the grid's location and price list before initialGrid
    ''' so the lines it builds use them, and recomputes the totals.
    ''' </summary>
    Private Sub BindDocumentTransactions()
        If DocumentMaster Is Nothing Then InitializeDocumentMaster(txt_doc_ref.Text)
        UsrDocumentTransactions2.selectedInventoryCode = GetSelectedLocationCode()
        UsrDocumentTransactions2.selectedPriceList = ValueToString(DocumentMaster.PriceListCode, Default_Price_List_code)
        UsrDocumentTransactions2.initialGrid(DocumentMaster)
        UsrDocumentTransactions2.RefreshTotal()
    End Sub

    ''' <summary>
    ''' Copies every form value and the grid totals into DocumentMaster and hands the same instance
    ''' back to the grid. It must run before Save_Document reads the model, for example lpoDate,
    ''' which falls back to the document date when the LPO text is not a date. Items come from
    ''' GetDocumentItems, so blank lines are dropped here.
    ''' </summary>
    Private Sub SyncDocumentMasterFromForm()
        If DocumentMaster Is Nothing Then InitializeDocumentMaster(txt_doc_ref.Text)
        If DocumentMaster.entityMaster Is Nothing Then DocumentMaster.entityMaster = New CustomerMaster()
        Dim docDate As Date = Date.Now.Date
        If IsDate(txt_doc_date.Text) Then docDate = CDate(txt_doc_date.Text)

        With DocumentMaster
            .docRef = txt_doc_ref.Text
            .docType = doc_type
            .docDate = docDate
            .lpoDate = If(IsDate(txt_lpo_date.Text), CDate(txt_lpo_date.Text), docDate)
            .dueDate = docDate
            .branchCode = ValueToString(Current_branch_code, Branch_Code)
            .InvCode = GetSelectedLocationCode()
            .currencyCode = ValueToString(cmb_currency.SelectedValue, Default_Currency_Code)
            .currencyRate = Convert.ToDouble(ValueToDecimal(txt_rate.Text, 1D))
            .PaymentAccRef = ValueToString(cmb_payment.SelectedValue)
            .Remarks = txt_rmarks.Text
            .otherRef = txt_other_ref.Text
            .PriceListCode = GetSelectedPriceListCode()
            .items = GetDocumentItems()
            .DiscountAmount = UsrDocumentTransactions2.TotalDiscount
            .VatAmount = UsrDocumentTransactions2.TotalVat
            .NetAmount = UsrDocumentTransactions2.NetAmount
            .entityMaster.CustomerCode = txt_supp_code.Text
            .entityMaster.Name = txt_supp_name.Text
            .entityMaster.Mobile = txt_mobile.Text
        End With

        UsrDocumentTransactions2.DocumentMaster = DocumentMaster
        UsrDocumentTransactions2.selectedInventoryCode = DocumentMaster.InvCode
        UsrDocumentTransactions2.selectedPriceList = DocumentMaster.PriceListCode
    End Sub

    ''' <summary>
    ''' Shows DocumentMaster in the form. It reads trn from dst_doc's header row, so it only works
    ''' after load_document has filled dst_doc.
    ''' </summary>
    Private Sub FillFormFromDocumentMaster()
        If DocumentMaster Is Nothing Then Exit Sub
        doc_trn = ValueToInteger(RowValue(dst_doc.Tables("header").Rows(0), "trn"), doc_trn)
        txt_doc_ref.Text = DocumentMaster.docRef
        txt_other_ref.Text = DocumentMaster.otherRef
        Current_branch_code = ValueToString(DocumentMaster.branchCode, Branch_Code)
        txt_doc_date.Text = Format(DocumentMaster.docDate, GlobalDatedFromat)
        txt_lpo_date.Text = Format(DocumentMaster.lpoDate, GlobalDatedFromat)
        txt_rmarks.Text = DocumentMaster.Remarks

        If DocumentMaster.entityMaster IsNot Nothing Then
            ' Setting the supplier code runs the supplier lookup, which clears and rewrites the
            ' rate. The currency and rate lines below come afterwards, so the stored values win.
            txt_supp_code.Text = DocumentMaster.entityMaster.CustomerCode
            txt_supp_name.Text = DocumentMaster.entityMaster.Name
            txt_mobile.Text = DocumentMaster.entityMaster.Mobile
        End If

        cmb_currency.SelectedValue = ValueToString(DocumentMaster.currencyCode, Default_Currency_Code)
        ' The "0.######" format keeps up to six decimals without trailing zeros, e.g. 3.750000
        ' becomes "3.75"; a rate that is not a number shows as 1.
        txt_rate.Text = ValueToDecimal(DocumentMaster.currencyRate, 1D).ToString("0.######")
        ' Payment and location are only changed when the document has a value, otherwise the
        ' current selection stays.
        If Not String.IsNullOrWhiteSpace(DocumentMaster.PaymentAccRef) Then cmb_payment.SelectedValue = DocumentMaster.PaymentAccRef
        If Not String.IsNullOrWhiteSpace(DocumentMaster.InvCode) Then cmb_location.SelectedValue = DocumentMaster.InvCode
        BindDocumentTransactions()
    End Sub

    ''' <summary>
    ''' Reads one document as three result sets: the header with time_limit (hours since
    ''' modifiy_date), the lines with item, unit and batch data, and the serials with their current
    ''' sc_serial status.
    ''' </summary>
    Private Function LoadPurchaseReturnDataSet(ByVal docRef As String) As DataSet
        Dim loadedDataSet As New DataSet()

        Using con = GetConnection(60)
            ' The left joins keep lines whose item, unit or batch row is missing. Net_Price is the
            ' line total less VAT, and lines are ordered by stamp time and then TRN, i.e. in entry
            ' order. The header is filtered by doc_type as well, but lines and serials only by
            ' doc_ref.
            Using cmd As SqlCommand = New SqlCommand("
SELECT *, DATEDIFF(HH, modifiy_date, GETDATE()) AS time_limit
FROM pO_pr_HEADER
WHERE doc_ref=@doc_ref AND doc_type=@doc_type;

SELECT
    d.taxHeaderID,
    d.taxPercentage,
    d.taxList,
    d.taxValues,
    d.vatCategory,
    d.from_doc_ref,
    d.from_trn,
    0 AS id,
    d.barcode,
    d.TRN,
    d.DOC_REF,
    d.LINE_TYPE,
    d.LOCN_CODE,
    d.ITEM_CODE,
    d.ITEM_DESCR AS Name,
    d.comment,
    d.ITEM_QTY AS QTY,
    d.ITEM_UNIT AS Unit,
    d.ITEM_FACTOR AS Factor,
    d.ITEM_PRICE_FOR AS Price,
    d.local_price,
    d.DISC_PERC,
    d.FOR_TOT_AMT,
    ((d.LOC_TOT_AMT) - ISNULL(d.vat_amt,0)) AS Net_Price,
    ISNULL(d.vat_amt,0) AS vat_amt,
    CONVERT(bit, 0) AS isnew,
    d.total_line_discount AS Discount,
    d.LOC_TOT_AMT AS Total,
    m.Stock_type,
    m.name AS ItemEnName,
    m.ar_descr AS ItemArName,
    u.enName AS enUnitName,
    u.arName AS arUnitName,
    0 AS serv,
    d.item_cost,
    ISNULL(d.total_cost, d.item_cost) AS total_cost,
    ISNULL(m.force_batch_ref,0) AS force_batch_ref,
    b.batch_ref,
    b.expire_date,
    b.product_date AS production_date,
    CONVERT(decimal(18,2),0.00) AS AvailableQty,
    d.lineRounding
FROM PO_PR_DETAIL d
LEFT JOIN SC_MAST m ON d.ITEM_CODE = m.code
LEFT JOIN SC_UNIT u ON d.ITEM_UNIT = u.code
LEFT JOIN sc_batch_item_trans b
       ON b.tranid = d.TRN
      AND b.doc_ref = d.DOC_REF
      AND b.doc_type = @doc_type
WHERE d.doc_ref=@doc_ref
ORDER BY d.stampdatetime, d.TRN;

SELECT item_code,
       CONVERT(bit,1) AS [Select],
       code,
       (SELECT TOP(1) status FROM sc_serial WHERE sc_serial.code=po_grn_serials.code AND sc_serial.item_code=po_grn_serials.item_Code) AS status,
       tr_trn AS trn,
       doc_ref
FROM po_grn_serials
WHERE doc_ref=@doc_ref;", con)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
                cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 10).Value = doc_type
                Using sqlDA As New SqlDataAdapter(cmd)
                    sqlDA.Fill(loadedDataSet)
                End Using
            End Using
        End Using

        ' Fill names the tables Table, Table1 and Table2; renaming them lets the rest of the form
        ' look them up by name.
        If loadedDataSet.Tables.Count > 0 Then loadedDataSet.Tables(0).TableName = "header"
        If loadedDataSet.Tables.Count > 1 Then loadedDataSet.Tables(1).TableName = "items"
        If loadedDataSet.Tables.Count > 2 Then loadedDataSet.Tables(2).TableName = "serial"

        Return loadedDataSet
    End Function

    ''' <summary>
    ''' Maps a header row and its line rows into a new model, using defaults wherever a column is
    ''' missing or null (status "O", unit "PCS", factor 1, item type "Stocking"). Each line is
    ''' flagged isOldRecord and keeps its TRN as TranId.
    ''' </summary>
    Private Function MapPurchaseReturnToDocumentMaster(ByVal h As DataRow, ByVal detailRows As DataTable) As DocumentMasterModel
        Dim result As New DocumentMasterModel()
        With result
            .docType = ValueToString(RowValue(h, "DOC_TYPE"), doc_type)
            .docRef = ValueToString(RowValue(h, "DOC_REF"))
            .docDate = ValueToDate(RowValue(h, "DOC_DATE"), Date.Now.Date)
            .lpoDate = ValueToDate(RowValue(h, "supp_Date"), .docDate)
            .dueDate = ValueToDate(RowValue(h, "DUEDATE"), .docDate)
            .branchCode = ValueToString(RowValue(h, "branch_code"), Branch_Code)
            .InvCode = ValueToString(RowValue(h, "locn_code"), Default_Location_Code)
            .currencyCode = ValueToString(RowValue(h, "CURR"), Default_Currency_Code)
            .currencyRate = Convert.ToDouble(ValueToDecimal(RowValue(h, "RATE"), 1D))
            .PaymentAccRef = ValueToString(RowValue(h, "payment_acc_ref"))
            .DiscountAmount = ValueToDecimal(RowValue(h, "DISC_AMT"))
            .VatAmount = ValueToDecimal(RowValue(h, "vat_amt"))
            .NetAmount = ValueToDecimal(RowValue(h, "BASE_AMT"))
            .status = ValueToString(RowValue(h, "status"), "O")
            .Remarks = ValueToString(RowValue(h, "ANAL1"))
            .otherRef = ValueToString(RowValue(h, "supp_ref"))
            .PriceListCode = ValueToString(RowValue(h, "Price_code"), Default_Price_List_code)
            .entityMaster = New CustomerMaster() With {.CustomerCode = ValueToString(RowValue(h, "supp_CODE")), .Name = ValueToString(RowValue(h, "supp_NAME")), .Mobile = ValueToString(RowValue(h, "MOBILE"))}
            .items = New List(Of BillTransaction)()
        End With

        If detailRows IsNot Nothing Then
            For Each r As DataRow In detailRows.Rows
                Dim item As New BillTransaction()
                With item
                    .TranId = ValueToInteger(RowValue(r, "TRN"))
                    .fromTranID = ValueToInteger(RowValue(r, "from_trn"))
                    .fromDocRef = ValueToString(RowValue(r, "from_doc_ref"))
                    .TranType = ValueToString(RowValue(r, "LINE_TYPE"), "S")
                    .ItemCode = ValueToString(RowValue(r, "ITEM_CODE"))
                    ' English name falls back to the stored line description when the item master
                    ' has no name.
                    .ItemEnName = ValueToString(RowValue(r, "ItemEnName"), ValueToString(RowValue(r, "Name")))
                    .ItemArName = ValueToString(RowValue(r, "ItemArName"))
                    .enUnitName = ValueToString(RowValue(r, "enUnitName"))
                    .arUnitName = ValueToString(RowValue(r, "arUnitName"))
                    .Barcode = ValueToString(RowValue(r, "barcode"))
                    .Qty = ValueToDecimal(RowValue(r, "QTY"))
                    .Unit = ValueToString(RowValue(r, "Unit"), "PCS")
                    .Factor = ValueToDecimal(RowValue(r, "Factor"), 1D)
                    .UnitPrice = ValueToDecimal(RowValue(r, "Price"))
                    .FactorPrice = ValueToDecimal(RowValue(r, "local_price"), .UnitPrice)
                    .Discount = ValueToDecimal(RowValue(r, "Discount"))
                    .VatAmt = ValueToDecimal(RowValue(r, "vat_amt"))
                    ' Gross is the line total without VAT and NetPrice the total with it: Total
                    ' 115 and vat_amt 15 give Gross 100 and NetPrice 115.
                    .Gross = ValueToDecimal(RowValue(r, "Net_Price"))
                    .NetPrice = ValueToDecimal(RowValue(r, "Total"))
                    .TotalPrice = .NetPrice
                    ' Cost prefers total_cost, which the query already falls back to item_cost
                    ' when null.
                    .Cost = ValueToDecimal(RowValue(r, "total_cost"), ValueToDecimal(RowValue(r, "item_cost")))
                    .vatCategory = ValueToString(RowValue(r, "vatCategory"))
                    .itemNote = ValueToString(RowValue(r, "comment"))
                    .TaxHeaderId = ValueToInteger(RowValue(r, "TaxHeaderId"))
                    .TaxList = ValueToString(RowValue(r, "TaxList"))
                    .TaxPercentage = ValueToDecimal(RowValue(r, "TaxPercentage"))
                    .TaxValues = ValueToString(RowValue(r, "TaxValues"))
                    .roundingAmt = Convert.ToDouble(ValueToDecimal(RowValue(r, "lineRounding")))
                    .ItemType = ValueToString(RowValue(r, "Stock_type"), "Stocking")
                    .BatchRef = ValueToString(RowValue(r, "batch_ref"))
                    .expDate = ValueToNullableDate(RowValue(r, "expire_date"))
                    .proDate = ValueToNullableDate(RowValue(r, "production_date"))
                    .isOldRecord = True
                    .userID = usr_id
                End With
                result.items.Add(item)
            Next

        End If

        Return result
    End Function

    ''' <summary>
    ''' Resets the buttons to editable, then for status P or D disables Save and Delete; Delete
    ''' comes back with the delete_posted_pr right. The payment change is allowed while the hours
    ''' since the last save are within the limit: saved 4 hours ago with a limit of 6 enables it. A
    ''' missing time_limit counts as 9999 and keeps it disabled.
    ''' </summary>
    Private Sub ApplyDocumentState(ByVal dr As DataRow)
        Button10.Enabled = True
        Button1.Enabled = True
        btn_change_payment_method.Enabled = False
        Dim st As String = ValueToString(RowValue(dr, "status"))
        If st = "P" OrElse st = "D" Then
            Button10.Enabled = False
            Button1.Enabled = False
            If GetRights("delete_posted_pr", False) Then Button1.Enabled = True
            If ValueToInteger(RowValue(dr, "time_limit"), 9999) <= Change_Payment_Method_Time Then btn_change_payment_method.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Prefers the grid's model items, which hold live edits, over the form's model, and returns a
    ''' new list with the same item objects minus null lines and lines with neither item code nor
    ''' barcode. It returns an empty list when neither source has items.
    ''' </summary>
    Private Function GetDocumentItems() As List(Of BillTransaction)
        Dim source As List(Of BillTransaction) = Nothing
        If UsrDocumentTransactions2 IsNot Nothing AndAlso UsrDocumentTransactions2.DocumentMaster IsNot Nothing AndAlso UsrDocumentTransactions2.DocumentMaster.items IsNot Nothing Then
            source = UsrDocumentTransactions2.DocumentMaster.items
        ElseIf DocumentMaster IsNot Nothing AndAlso DocumentMaster.items IsNot Nothing Then
            source = DocumentMaster.items
        End If

        Dim items As New List(Of BillTransaction)()
        If source Is Nothing Then Return items
        For Each item In source
            If item IsNot Nothing AndAlso (Not String.IsNullOrWhiteSpace(item.ItemCode) OrElse Not String.IsNullOrWhiteSpace(item.Barcode)) Then items.Add(item)
        Next

        Return items
    End Function

    ''' <summary>
    ''' Same columns as the serial result set, so a copied or freshly filled table has the shape
    ''' that GetSerialRowsForLine and the save loop expect.
    ''' </summary>
    Private Function CreateSerialTable() As DataTable
        Dim dt As New DataTable("serial")
        dt.Columns.Add("item_code", GetType(String))
        dt.Columns.Add("Select", GetType(Boolean))
        dt.Columns.Add("code", GetType(String))
        dt.Columns.Add("status", GetType(String))
        dt.Columns.Add("trn", GetType(Integer))
        dt.Columns.Add("doc_ref", GetType(String))
        Return dt
    End Function

    ''' <summary>
    ''' Serials of a source document come from po_grn_serials for purchase types and from
    ''' so_in_serials otherwise; the table name is one of these two fixed strings. A blank reference
    ''' returns an empty table without querying.
    ''' </summary>
    Private Function LoadSerialRowsForDocument(ByVal docRef As String, ByVal docType As String) As DataTable
        Dim serialTable As String = If(IsPurchaseSerialDocument(docType), "po_grn_serials", "so_in_serials")
        Dim result As DataTable = CreateSerialTable()
        If String.IsNullOrWhiteSpace(docRef) Then Return result
        Using con = GetConnection(60)
            Using cmd As SqlCommand = New SqlCommand("select item_code,convert(bit,1) as [Select],code,(select top(1) status from sc_serial where sc_serial.code=" & serialTable & ".code and sc_serial.item_code=" & serialTable & ".item_Code) as status,tr_trn as trn,doc_ref from " & serialTable & " where doc_ref=@doc_ref", con)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef
                Using da As New SqlDataAdapter(cmd)
                    result.Rows.Clear()
                    da.Fill(result)
                End Using
            End Using
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Case-insensitive match against six purchase-side type codes; null or blank gives False.
    ''' </summary>
    Private Function IsPurchaseSerialDocument(ByVal docType As String) As Boolean
        Dim type As String = ValueToString(docType).ToUpperInvariant()
        Return type = "GRN" OrElse type = "PR" OrElse type = "PINV" OrElse type = "PO" OrElse type = "PSR" OrElse type = "PI"
    End Function

    ''' <summary>
    ''' Uses the line's own TranId once saved, otherwise fromTranID, so lines copied from another
    ''' document find that document's serials. For example, a new line copied from trn 57 selects
    ''' the rows with trn=57; a non-positive id returns an empty array.
    ''' </summary>
    Private Function GetSerialRowsForLine(ByVal item As BillTransaction) As DataRow()
        If item Is Nothing OrElse DocumentSerialRows Is Nothing Then Return New DataRow(-1) {}
        Dim tranId As Integer = If(item.TranId > 0, item.TranId, item.fromTranID)
        If tranId <= 0 Then Return New DataRow(-1) {}
        Return DocumentSerialRows.Select("trn=" & tranId.ToString())
    End Function

    Private Function GetSelectedLocationCode() As String
        Return ValueToString(cmb_location.SelectedValue, Default_Location_Code)
    End Function

    ''' <summary>
    ''' Returns the location's acc_ref, or "" when nothing is selected or the item is not a
    ''' DataRowView; errors are swallowed.
    ''' </summary>
    Private Function GetSelectedLocationAccRef() As String
        Try
            If cmb_location.SelectedItem IsNot Nothing AndAlso TypeOf cmb_location.SelectedItem Is DataRowView Then
                Return ValueToString(DirectCast(cmb_location.SelectedItem, DataRowView)("acc_ref"))
            End If
        Catch
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Price list from the grid's price-list combo, then the model, then the system default.
    ''' </summary>
    Private Function GetSelectedPriceListCode() As String
        Try
            If UsrDocumentTransactions2 IsNot Nothing AndAlso UsrDocumentTransactions2.cmbPriceList IsNot Nothing AndAlso UsrDocumentTransactions2.cmbPriceList.ComboBox IsNot Nothing Then
                Return ValueToString(UsrDocumentTransactions2.cmbPriceList.ComboBox.SelectedValue, Default_Price_List_code)
            End If
        Catch
        End Try

        If DocumentMaster IsNot Nothing Then Return ValueToString(DocumentMaster.PriceListCode, Default_Price_List_code)
        Return Default_Price_List_code
    End Function

    ''' <summary>
    ''' Returns Nothing for a missing row, an absent column or DBNull, so the ValueTo helpers fall
    ''' back to their defaults instead of throwing.
    ''' </summary>
    Private Function RowValue(ByVal row As DataRow, ByVal columnName As String) As Object
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse row.IsNull(columnName) Then Return Nothing
        Return row(columnName)
    End Function

    Private Function ValueToString(ByVal value As Object, Optional ByVal defaultValue As String = "") As String
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return defaultValue
        Return Convert.ToString(value)
    End Function

    ''' <summary>
    ''' Parses the string form with the current culture, so both numeric and text values work;
    ''' anything unparseable, e.g. "abc", gives the default.
    ''' </summary>
    Private Function ValueToDecimal(ByVal value As Object, Optional ByVal defaultValue As Decimal = 0D) As Decimal
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return defaultValue
        Dim parsed As Decimal
        If Decimal.TryParse(Convert.ToString(value), parsed) Then Return parsed
        Return defaultValue
    End Function

    ''' <summary>
    ''' Integer parsing rejects decimal text, so "12.0" returns the default.
    ''' </summary>
    Private Function ValueToInteger(ByVal value As Object, Optional ByVal defaultValue As Integer = 0) As Integer
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return defaultValue
        Dim parsed As Integer
        If Integer.TryParse(Convert.ToString(value), parsed) Then Return parsed
        Return defaultValue
    End Function

    ''' <summary>
    ''' Date values pass through unchanged; other values are parsed from text, with the default when
    ''' that fails.
    ''' </summary>
    Private Function ValueToDate(ByVal value As Object, ByVal defaultValue As Date) As Date
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return defaultValue
        If TypeOf value Is Date Then Return CDate(value)
        Dim parsed As Date
        If DateTime.TryParse(Convert.ToString(value), parsed) Then Return parsed
        Return defaultValue
    End Function

    ''' <summary>
    ''' Same as ValueToDate but returns Nothing instead of a default, so a line without an expiry or
    ''' production date stays without one.
    ''' </summary>
    Private Function ValueToNullableDate(ByVal value As Object) As Date?
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return Nothing
        If TypeOf value Is Date Then Return CDate(value)
        Dim parsed As Date
        If DateTime.TryParse(Convert.ToString(value), parsed) Then Return parsed
        Return Nothing
    End Function

    ''' <summary>
    ''' CLEARALL does not clear this, but load_document("") does, so after New it no longer holds
    ''' the last loaded return that SetCurrency and Get_Supplier_Info consult.
    ''' </summary>
    Dim dst_doc As DataSet
    ''' <summary>
    ''' Created on first use by an expiry line in Save_Document and reused afterwards.
    ''' </summary>
    Dim expiry As cls_expiry_item
    ''' <summary>
    ''' Transaction of the save in progress; every command in Save_Document runs inside it, and it
    ''' is rolled back on any failure.
    ''' </summary>
    Dim doc_Transactions As SqlTransaction
    ''' <summary>
    ''' Identity of the detail line inserted last, used to link that line's serials and expiry row.
    ''' </summary>
    Dim tran_trn As Integer

    ''' <summary>
    ''' A blank reference resets to a new empty document, and so does a reference with no header
    ''' row. Otherwise it locks the buttons by status, records trn, maps the model, takes a copy of
    ''' the serial table so later edits leave dst_doc untouched, and fills the form. SQL and other
    ''' errors are shown and the form keeps whatever was set so far.
    ''' </summary>
    Public Sub load_document(ByVal doc As String)
        Try
            If String.IsNullOrWhiteSpace(doc) Then
                dst_doc = Nothing
                InitializeDocumentMaster("")
                BindDocumentTransactions()
                Exit Sub
            End If
            dst_doc = LoadPurchaseReturnDataSet(doc)
            If dst_doc Is Nothing OrElse Not dst_doc.Tables.Contains("header") OrElse dst_doc.Tables("header").Rows.Count = 0 Then
                InitializeDocumentMaster("")
                BindDocumentTransactions()
                Exit Sub
            End If
            Dim h As DataRow = dst_doc.Tables("header").Rows(0)
            ApplyDocumentState(h)
            doc_trn = ValueToInteger(RowValue(h, "trn"))
            DocumentMaster = MapPurchaseReturnToDocumentMaster(h, dst_doc.Tables("items"))
            If dst_doc.Tables.Contains("serial") Then
                DocumentSerialRows = dst_doc.Tables("serial").Copy()
            Else
                DocumentSerialRows = CreateSerialTable()
            End If
            FillFormFromDocumentMaster()

        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Branch written with the header and used in the UPDATE filter; it is reset to Branch_Code on
    ''' clear and taken from the loaded document on fill.
    ''' </summary>
    Public Property Current_branch_code As String
    ''' <summary>
    ''' Writes the whole document in one transaction: upsert the header, set its VAT, delete and
    ''' re-insert all lines with their serials and expiry rows, then set status and totals. For
    ''' status "P" it also runs the cost and stock procedures, posts the journal and, from POS, a
    ''' cash transaction. Any exception rolls everything back, shows the message and returns False.
    ''' </summary>
    Public Function Save_Document(ByVal doc_status As String) As Boolean
        ' The reference is captured before syncing and used for every statement, so all rows share
        ' one doc_ref.
        Dim saved_doc_ref As String = txt_doc_ref.Text
        SyncDocumentMasterFromForm()
        Dim cn = GetConnection(60)
        Dim sqlcmd As SqlCommand = cn.CreateCommand
        Try
            doc_Transactions = cn.BeginTransaction
            sqlcmd.Connection = cn
            sqlcmd = cn.CreateCommand
            sqlcmd.Transaction = doc_Transactions
            Dim str As String

            ' @trn picks the branch: 0 inserts a new header, above 0 updates the existing one by
            ' doc_ref and branch.
            str = "if @trn=0 " & _
                    "  begin INSERT INTO [pO_pr_HEADER] (  branch_code,   COMPANY,     DOC_REF,     DOC_TYPE,     DOC_DATE,     supp_CODE,     supp_NAME,     TEL,     MOBILE,     ADDRESS,     Term_code,     Price_code,     locn_code,     supp_ref,     supp_Date,          CURR,     RATE,     supp_AMT,     BASE_AMT,     DUEDATE,     TRAN_AMT,     DISC_AMT,     DISC_PER,     ANAL1,     ANAL2,     ANAL3,          USR,     ROLE,      loc_curr, fax ) "
            str &= "VALUES ( @branch_code,    @COMPANY,      @DOC_REF,     @DOC_TYPE,     @DOC_DATE,     @supp_CODE,     @supp_NAME,     @TEL,     @MOBILE,     @ADDRESS,     @Term_code,     @Price_code,     @locn_code,     @supp_ref,     @supp_Date,         @CURR,     convert(decimal(20,6),@RATE),     convert(money,@supp_AMT),     convert(money,@BASE_AMT),     @DUEDATE,     convert(money,@TRAN_AMT),     convert(decimal(20,3),@DISC_AMT),    convert(decimal(20,3),@DISC_PER),     @ANAL1,     @ANAL2,     @ANAL3,          @USR,     @ROLE,      @loc_curr, @fax)  end "
            str &= "if @trn>0 " &
                    " begin  UPDATE [pO_pr_HEADER] SET     COMPANY = @COMPANY,     DOC_TYPE = @DOC_TYPE,     DOC_DATE = @DOC_DATE,     supp_CODE = @supp_CODE,     supp_NAME = @supp_NAME,     TEL = @TEL,     MOBILE = @MOBILE,     ADDRESS = @ADDRESS,     Term_code = @Term_code,     Price_code = @Price_code,    locn_code = @locn_code,     supp_ref = @supp_ref,     supp_Date = @supp_Date,          CURR = @CURR,     RATE = @RATE,     supp_AMT = @supp_AMT,     BASE_AMT = @BASE_AMT,     DUEDATE = @DUEDATE,     TRAN_AMT = @TRAN_AMT,     DISC_AMT = @DISC_AMT,     DISC_PER = @DISC_PER,     ANAL1 = @ANAL1,     ANAL2 = @ANAL2,     ANAL3 = @ANAL3,   USR = @USR,     ROLE = @ROLE, loc_curr=@loc_curr, fax=@fax  Where      DOC_REF = @DOC_REF and branch_code=@branch_code end "
            sqlcmd.Parameters.Clear()
            sqlcmd.CommandText = str
            sqlcmd.CommandType = CommandType.Text
            sqlcmd.Parameters.AddWithValue("@branch_code", mycon.IsNull(Current_branch_code, Branch_Code))
            sqlcmd.Parameters.AddWithValue("@COMPANY", "01")
            sqlcmd.Parameters.AddWithValue("@DOC_REF", saved_doc_ref)
            sqlcmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
            ' DOC_DATE is sent as text in the global date format, DUEDATE as a Date; Check_Input
            ' has already replaced an invalid date text.
            sqlcmd.Parameters.AddWithValue("@DOC_DATE", Format(CDate(txt_doc_date.Text), GlobalDatedFromat))
            sqlcmd.Parameters.AddWithValue("@supp_CODE", txt_supp_code.Text)
            sqlcmd.Parameters.AddWithValue("@supp_NAME", txt_supp_name.Text)
            sqlcmd.Parameters.AddWithValue("@TEL", "")
            sqlcmd.Parameters.AddWithValue("@MOBILE", txt_mobile.Text)
            sqlcmd.Parameters.AddWithValue("@ADDRESS", "")
            sqlcmd.Parameters.AddWithValue("@Term_code", "")
            sqlcmd.Parameters.AddWithValue("@Price_code", GetSelectedPriceListCode())
            sqlcmd.Parameters.AddWithValue("@locn_code", GetSelectedLocationCode())
            sqlcmd.Parameters.AddWithValue("@supp_ref", txt_other_ref.Text)
            sqlcmd.Parameters.AddWithValue("@supp_Date", DocumentMaster.lpoDate)
            sqlcmd.Parameters.AddWithValue("@CURR", mycon.IsNull(cmb_currency.SelectedValue, Default_Currency_Code))
            sqlcmd.Parameters.AddWithValue("@RATE", mycon.IsNull(txt_rate.Text, 1))
            ' supp_AMT and BASE_AMT both take the grid's net amount; the journal later reads
            ' base_amt back.
            sqlcmd.Parameters.AddWithValue("@supp_AMT", UsrDocumentTransactions2.NetAmount)
            sqlcmd.Parameters.AddWithValue("@BASE_AMT", UsrDocumentTransactions2.NetAmount)
            sqlcmd.Parameters.AddWithValue("@DUEDATE", CDate(txt_doc_date.Text))
            sqlcmd.Parameters.AddWithValue("@TRAN_AMT", UsrDocumentTransactions2.TotalAmount)
            sqlcmd.Parameters.AddWithValue("@DISC_AMT", UsrDocumentTransactions2.TotalDiscount)
            sqlcmd.Parameters.AddWithValue("@DISC_PER", 0D)
            sqlcmd.Parameters.AddWithValue("@ANAL1", txt_rmarks.Text)
            sqlcmd.Parameters.AddWithValue("@ANAL2", "")
            sqlcmd.Parameters.AddWithValue("@ANAL3", "")
            sqlcmd.Parameters.AddWithValue("@USR", usr_id)
            sqlcmd.Parameters.AddWithValue("@ROLE", role)
            sqlcmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
            sqlcmd.Parameters.AddWithValue("@TRN", doc_trn)
            sqlcmd.Parameters.AddWithValue("@loc_curr", Default_Currency_Code)
            sqlcmd.Parameters.AddWithValue("@fax", "")
            sqlcmd.ExecuteNonQuery()
            str = Nothing
            sqlcmd.Parameters.Clear()
            sqlcmd.CommandText = "update pO_pr_HEADER set vat_amt=@vat_amt where doc_ref=@doc_ref;"
            sqlcmd.CommandType = CommandType.Text
            sqlcmd.Parameters.AddWithValue("@doc_ref", saved_doc_ref)
            sqlcmd.Parameters.AddWithValue("@vat_amt", UsrDocumentTransactions2.TotalVat)
            sqlcmd.ExecuteNonQuery()
            sqlcmd.Parameters.Clear()
            ' Existing lines, serial links and batch rows for the reference are deleted and then
            ' rebuilt from the model. The delete is inside the transaction, so a failed save
            ' restores them.
            sqlcmd.CommandText = "delete from pO_pr_detail where doc_ref=@doc_ref;" &
                                "delete po_grn_serialS where doc_ref=@doc_ref;" &
                                "delete from sc_batch_item_trans where doc_ref=@doc_ref ;"
            sqlcmd.CommandType = CommandType.Text
            sqlcmd.Parameters.AddWithValue("@doc_ref", saved_doc_ref)
            sqlcmd.ExecuteNonQuery()
            ' Items are read again through GetDocumentItems, so blank lines dropped during syncing
            ' are not written.
            Dim documentItems As List(Of BillTransaction) = GetDocumentItems()
            For Each loadedItem As BillTransaction In documentItems
                ' Only a line with a unit gets a detail row and serials; the expiry block further
                ' down is outside this check.
                If String.IsNullOrWhiteSpace(loadedItem.Unit) = False Then

                    ' SCOPE_IDENTITY returns the new line's id through the @tran_trn output
                    ' parameter.
                    str = "insert into pO_pr_detail (barcode,item_cost,DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY, ITEM_FACTOR,DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT,ITEM_PRICE_FOR,ITEM_PRICE,disc_amt_loc, single_price,vat_amt,comment,local_price,total_line_discount,taxHeaderID,taxPercentage,taxList,taxValues,vatCategory)  " &
                                "values(@barcode,0,@DOC_REF,@LINE_TYPE,@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY, @factor,@DISC_AMT,@DISC_PERC,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,@disc_amt_loc, @LOC_TOT_AMT,@vat_amt,@comment,@local_price,@total_line_discount,@taxHeaderID,@taxPercentage,@taxList,@taxValues,@vatCategory);set @tran_trn = (SELECT SCOPE_IDENTITY()); "

                    ' Qty and factor of 0 become 1 so the per-unit discount below cannot divide by
                    ' zero. When NetPrice is 0 the total is rebuilt: qty 2 × price 50 − discount
                    ' 10 + VAT 13.5 = 103.5. The factor price falls back to the unit price.
                    Dim lineQty As Decimal = If(loadedItem.Qty = 0D, 1D, loadedItem.Qty)
                    Dim lineFactor As Decimal = If(loadedItem.Factor = 0D, 1D, loadedItem.Factor)
                    Dim lineNetAmount As Decimal = If(loadedItem.NetPrice <> 0D, loadedItem.NetPrice, (loadedItem.Qty * loadedItem.UnitPrice) - loadedItem.Discount + loadedItem.VatAmt)
                    Dim lineFactorPrice As Decimal = If(loadedItem.FactorPrice <> 0D, loadedItem.FactorPrice, loadedItem.UnitPrice)

                    sqlcmd.Parameters.Clear()
                    sqlcmd.CommandText = str
                    sqlcmd.CommandType = CommandType.Text
                    sqlcmd.Parameters.AddWithValue("@barcode", ValueToString(loadedItem.Barcode))
                    sqlcmd.Parameters.AddWithValue("@DOC_REF", saved_doc_ref)
                    sqlcmd.Parameters.AddWithValue("@LINE_TYPE", ValueToString(loadedItem.TranType, "S"))
                    sqlcmd.Parameters.AddWithValue("@LOCN_CODE", GetSelectedLocationCode())
                    sqlcmd.Parameters.AddWithValue("@ITEM_CODE", ValueToString(loadedItem.ItemCode))
                    sqlcmd.Parameters.AddWithValue("@ITEM_DESCR", ValueToString(loadedItem.ItemEnName))
                    sqlcmd.Parameters.AddWithValue("@ITEM_QTY", loadedItem.Qty)
                    sqlcmd.Parameters.AddWithValue("@ITEM_UNIT", ValueToString(loadedItem.Unit))
                    sqlcmd.Parameters.AddWithValue("@FACTOR", lineFactor)
                    sqlcmd.Parameters.AddWithValue("@ITEM_PRICE", loadedItem.UnitPrice)
                    ' Per-unit discount is the line discount over the quantity, e.g. 10 / 2 = 5;
                    ' the full amount goes to total_line_discount.
                    sqlcmd.Parameters.AddWithValue("@DISC_AMT", loadedItem.Discount / lineQty)
                    sqlcmd.Parameters.AddWithValue("@total_line_discount", loadedItem.Discount)
                    sqlcmd.Parameters.AddWithValue("@DISC_PERC", 0)
                    ' Local and foreign totals receive the same amount.
                    sqlcmd.Parameters.AddWithValue("@LOC_TOT_AMT", lineNetAmount)
                    sqlcmd.Parameters.AddWithValue("@FOR_TOT_AMT", lineNetAmount)
                    sqlcmd.Parameters.AddWithValue("@ITEM_PRICE_FOR", loadedItem.UnitPrice)
                    sqlcmd.Parameters.AddWithValue("@USR", usr_id)
                    sqlcmd.Parameters.AddWithValue("@trn", loadedItem.TranId)
                    sqlcmd.Parameters.AddWithValue("@tran_trn", 0)
                    ' InputOutput lets the value set by SCOPE_IDENTITY come back to the client
                    ' after execution.
                    sqlcmd.Parameters("@tran_trn").Direction = ParameterDirection.InputOutput
                    sqlcmd.Parameters("@tran_trn").Size = 1000
                    sqlcmd.Parameters.AddWithValue("@disc_amt_loc", 0)
                    sqlcmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                    sqlcmd.Parameters.AddWithValue("@vat_amt", loadedItem.VatAmt)
                    sqlcmd.Parameters.AddWithValue("@comment", ValueToString(loadedItem.itemNote))
                    sqlcmd.Parameters.AddWithValue("@local_price", lineFactorPrice)
                    sqlcmd.Parameters.AddWithValue("@taxHeaderID", loadedItem.TaxHeaderId)
                    sqlcmd.Parameters.AddWithValue("@taxPercentage", loadedItem.TaxPercentage)
                    sqlcmd.Parameters.AddWithValue("@taxList", ValueToString(loadedItem.TaxList))
                    sqlcmd.Parameters.AddWithValue("@taxValues", ValueToString(loadedItem.TaxValues))
                    sqlcmd.Parameters.AddWithValue("@vatCategory", ValueToString(loadedItem.vatCategory))
                    sqlcmd.ExecuteNonQuery()
                    tran_trn = sqlcmd.Parameters("@tran_trn").Value
                    Dim lineSerialRows As DataRow() = GetSerialRowsForLine(loadedItem)
                    If lineSerialRows.Length > 0 Then
                        For Each serial_row As DataRow In lineSerialRows
                            ' A serial not yet in sc_serial is inserted as Available and linked to
                            ' this line in po_grn_serials through tr_trn. A serial already in
                            ' sc_serial gets its doc_ref changed and is linked to this line the
                            ' same way.
                            str = "declare @counter int ; set @counter =(select count(*) from  sc_serial where code=@code and item_code=@item_code);"
                            str &= "if @counter = 0 begin " & _
                        " insert into sc_serial (item_code,code,status,warranty,doc_ref) values (@item_code,@code,'Available','0',@doc_ref ) ;" &
                        "INSERT INTO po_grn_serials (DOC_rEF,CODE,ITEM_CODE,TR_TRN) values (@doc_ref,@code,@item_code,@tr_trn);" &
                        "end "
                            str &= "if @counter > 0 begin " & _
                        " update sc_serial set doc_ref=@doc_ref  where CODE=@CODE AND ITEM_CODE=@ITEM_CODE ;" &
                        "INSERT INTO po_grn_serials (DOC_rEF,CODE,ITEM_CODE,TR_TRN) values (@doc_ref,@code,@item_code,@tr_trn);" &
                            "end "
                            sqlcmd.Parameters.Clear()
                            sqlcmd.CommandText = str
                            sqlcmd.CommandType = CommandType.Text
                            sqlcmd.Parameters.AddWithValue("@doc_ref", saved_doc_ref)
                            sqlcmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                            ' Each selected serial of the line is written with the new line id as
                            ' tr_trn, so a later load matches it to this line again.
                            sqlcmd.Parameters.AddWithValue("@code", serial_row("code"))
                            sqlcmd.Parameters.AddWithValue("@item_code", loadedItem.ItemCode)
                            sqlcmd.Parameters.AddWithValue("@status", serial_row("Select"))
                            sqlcmd.Parameters.AddWithValue("@tr_trn", tran_trn)
                            sqlcmd.ExecuteNonQuery()
                            ' Only posting also calls mdl_serial_item.Insert, passing the command
                            ' that is bound to the transaction.
                            If doc_status = "P" Then
                                mdl_serial_item.Insert(sqlcmd, loadedItem.ItemCode, serial_row("code"), saved_doc_ref, doc_type, "", GetSelectedLocationCode())
                            End If

                        Next
                    End If
                End If

                ' Expiry quantities are in base units: qty × factor, e.g. 2 boxes × 12 = 24. A
                ' failure here stops the save and rolls it back.
                If String.Equals(ValueToString(loadedItem.ItemType), "ExpiryItem", StringComparison.OrdinalIgnoreCase) Then
                    Try
                        If expiry Is Nothing Then expiry = New cls_expiry_item
                        Dim lineQty As Decimal = loadedItem.Qty
                        Dim lineFactor As Decimal = If(loadedItem.Factor = 0D, 1D, loadedItem.Factor)
                        Dim effectiveQty As Decimal = lineQty * lineFactor
                        Dim expDateValue As Object = If(loadedItem.expDate.HasValue, CType(loadedItem.expDate.Value, Object), Nothing)
                        Dim prdDateValue As Object = If(loadedItem.proDate.HasValue, CType(loadedItem.proDate.Value, Object), Nothing)
                        Dim postResult = expiry.Update_Expiry_Item(sqlcmd, Convert.ToString(loadedItem.ItemCode), Convert.ToString(loadedItem.Barcode), expDateValue, ValueToString(loadedItem.BatchRef), saved_doc_ref, tran_trn, doc_type, effectiveQty, GetSelectedLocationCode(), doc_status, prdDateValue)

                    Catch expiryEx As Exception
                        Throw New ApplicationException("Failed to update expiry item: " & expiryEx.Message, expiryEx)
                    End Try

                End If

            Next
            sqlcmd.Parameters.Clear()
            sqlcmd.CommandText = "update pO_pr_HEADER set modifiy_date=getdate(),status=@status,vated_amt=(select sum(loc_tot_amt-vat_amt) from pO_pr_detail where isnull(vat_amt,0)<>0 and pO_pr_detail.doc_ref=@doc_ref) where doc_ref=@doc_ref"
            sqlcmd.CommandType = CommandType.Text
            sqlcmd.Parameters.AddWithValue("@status", doc_status)
            sqlcmd.Parameters.AddWithValue("@doc_ref", saved_doc_ref)
            sqlcmd.ExecuteNonQuery()
            If doc_status = "P" Then
                sqlcmd.Parameters.Clear()

                ' Year and period are formatted as four and two digits: month 3 becomes "03".
                sqlcmd.CommandText = "PR_AVR_COST_INSERT"
                sqlcmd.CommandType = CommandType.StoredProcedure
                sqlcmd.Parameters.AddWithValue("@doc_ref", saved_doc_ref)
                sqlcmd.Parameters.AddWithValue("@year", Format(CDate(txt_doc_date.Text).Year, "0000"))
                sqlcmd.Parameters.AddWithValue("@prd", Format(CDate(txt_doc_date.Text).Month, "00"))
                sqlcmd.Parameters.AddWithValue("@usr", usr_id)
                sqlcmd.Parameters.AddWithValue("@ttime", Format(Now, "HH:mm:ss"))
                sqlcmd.ExecuteNonQuery()
                Dim prd As String = Format(CDate(txt_doc_date.Text).Month, "00")
                Dim yr As String = Format(CDate(txt_doc_date.Text).Year, "0000")
                sqlcmd.Parameters.Clear()

                sqlcmd.CommandText = "UPDATE_SC_TRAN_PR"
                sqlcmd.CommandType = CommandType.StoredProcedure
                sqlcmd.Parameters.AddWithValue("@doc_Ref", saved_doc_ref)
                sqlcmd.Parameters.AddWithValue("@prd", prd)
                sqlcmd.Parameters.AddWithValue("@year", yr)
                sqlcmd.ExecuteNonQuery()
                str = Nothing
            End If

            If doc_status = "P" Then

                Dim header_base_amt As Decimal = 0D
                Dim header_vat_amt As Decimal = 0D
                Dim header_rate As Decimal = mycon.IsNull(txt_rate.Text, 1D)

                sqlcmd.Parameters.Clear()
                sqlcmd.CommandType = CommandType.Text
                ' The amounts are read back from the header written earlier in this same
                ' transaction, so the ledger uses the values as stored. A stored rate of 0 is
                ' replaced by 1.
                sqlcmd.CommandText = "SELECT ISNULL(base_amt,0), ISNULL(vat_amt,0), ISNULL(rate,1) FROM PO_PR_HEADER WHERE doc_ref=@doc_ref"
                sqlcmd.Parameters.AddWithValue("@doc_ref", saved_doc_ref)

                Using rdr = sqlcmd.ExecuteReader()
                    If rdr.Read() Then
                        header_base_amt = rdr.GetDecimal(0)
                        header_vat_amt = rdr.GetDecimal(1)
                        header_rate = mycon.IsNull(rdr.GetDecimal(2), 1D)
                        If header_rate = 0D Then header_rate = 1D
                    End If
                End Using

                ' Purchase, PDC and inventory-method settings come from system parameters, the
                ' store account from the selected location, and the discount and VAT accounts from
                ' the posmaster row for pos_id.
                Dim doc_Discount As Decimal = UsrDocumentTransactions2.TotalDiscount
                Dim total_amt As Decimal = header_base_amt
                Dim basic_amt As Decimal = header_base_amt - header_vat_amt
                Dim tr_descr As String = ""
                Dim DirectPurchaseAccount As String = mycon.IsNull(get_system_parameter_value("purchase_acc_ref"), "")
                Dim pdc_Acc_Ref As String = mycon.IsNull(get_system_parameter_value("pdc_Acc_ref"), "")
                Dim store_acc_ref As String = GetSelectedLocationAccRef()
                Dim inventory_acc_method As String = mycon.IsNull(get_system_parameter_value("inventory_acc_method"), "Periodic")
                Dim doc_discount_acc_ref As String = ""
                Dim purchase_vat_acc_ref As String = ""

                sqlcmd.Parameters.Clear()
                sqlcmd.CommandType = CommandType.Text
                sqlcmd.CommandText = "SELECT ISNULL(pos_discount_acc_ref,''), ISNULL(pos_purchase_vat_acc_ref,'') FROM posmaster WHERE pos_id=@pos_id"
                sqlcmd.Parameters.AddWithValue("@pos_id", pos_id)

                Using rdr = sqlcmd.ExecuteReader()
                    If rdr.Read() Then
                        doc_discount_acc_ref = rdr.GetString(0)
                        purchase_vat_acc_ref = rdr.GetString(1)
                    End If
                End Using

                ' VAT on the document without a configured VAT account aborts the save, and the
                ' throw rolls it back.
                If header_vat_amt > 0D AndAlso String.IsNullOrWhiteSpace(purchase_vat_acc_ref) Then
                    Throw New ApplicationException("Purchase VAT account is not configured for purchase return POS: " & pos_id)
                End If

                Dim documentDiscountAmount As Decimal = 0D
                ' The document discount is only posted when it is positive and has an account;
                ' otherwise it stays inside the basic amount.
                If doc_Discount > 0D AndAlso doc_discount_acc_ref <> "" Then documentDiscountAmount = doc_Discount

                ' Base 115, VAT 15 and discount 5 give basic 95. The entries are then −95 purchase
                ' or store, −15 VAT, −5 discount and +115 to the payment side, which sum to zero.
                basic_amt = header_base_amt - header_vat_amt - documentDiscountAmount

                Dim PR_ID As Date = CDate(txt_doc_date.Text)
                Dim tran_descr As String = mycon.IsNull(txt_rmarks.Text, "")
                Dim et As New DoubleEntery
                et.tran_ref = 0
                et.tran_date = PR_ID
                et.from_doc_ref = saved_doc_ref
                et.from_doc_type = "PR"
                et.sub_code = txt_supp_code.Text
                et.sub_name = txt_supp_name.Text
                et.Description = tran_descr
                et.Enteries = New List(Of AccountEntery)
                Dim trn_curr As String = cmb_currency.SelectedValue

                ' Periodic credits the purchase account and Perpetually credits the location's
                ' store account; any other method value aborts the save.
                If inventory_acc_method = "Periodic" Then
                    If basic_amt <> 0D AndAlso String.IsNullOrWhiteSpace(DirectPurchaseAccount) Then
                        Throw New ApplicationException("Purchase account is not configured for periodic purchase return posting.")
                    End If

                    et.Enteries.Add(New AccountEntery() With {.user_id = usr_id, .curr_code = trn_curr, .rate = header_rate, .amt = (basic_amt * -1), .acc_ref = DirectPurchaseAccount, .descr = tran_descr})
                ElseIf inventory_acc_method = "Perpetually" Then
                    If basic_amt <> 0D AndAlso String.IsNullOrWhiteSpace(store_acc_ref) Then
                        Throw New ApplicationException("Store account is not configured for perpetual purchase return posting location: " & GetSelectedLocationCode())
                    End If

                    et.Enteries.Add(New AccountEntery() With {.user_id = usr_id, .curr_code = trn_curr, .rate = header_rate, .amt = (basic_amt * -1), .acc_ref = store_acc_ref, .descr = tran_descr})
                Else
                    Throw New ApplicationException("Inventory accounting method is not configured for purchase return posting.")
                End If

                If header_vat_amt > 0D AndAlso purchase_vat_acc_ref <> "" Then
                    et.Enteries.Add(New AccountEntery() With {.user_id = usr_id, .curr_code = trn_curr, .rate = header_rate, .amt = (header_vat_amt * -1), .acc_ref = purchase_vat_acc_ref, .descr = tran_descr})
                End If

                If documentDiscountAmount > 0D Then
                    et.Enteries.Add(New AccountEntery() With {.user_id = usr_id, .curr_code = trn_curr, .rate = header_rate, .amt = (documentDiscountAmount * -1), .acc_ref = doc_discount_acc_ref, .descr = tran_descr})
                End If

                Dim trn_curr_payment As String = ""
                Dim paymentMethodCode As String = mycon.IsNull(cmb_payment.SelectedValue, "0")

                ' Credit (payment "0" or blank) posts against the supplier's account from
                ' vw_supplier_party, which must be set. Cash-class methods post to their own
                ' acc_ref, and other classes to the PDC account parameter.
                If String.IsNullOrWhiteSpace(paymentMethodCode) OrElse paymentMethodCode = "0" Then

                    sqlcmd.Parameters.Clear()
                    sqlcmd.CommandType = CommandType.Text
                    sqlcmd.CommandText = "SELECT ISNULL(acc_ref,'') FROM dbo.vw_supplier_party WHERE code=@code"
                    sqlcmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = txt_supp_code.Text

                    Dim supplierPurchaseAccountValue As Object = sqlcmd.ExecuteScalar()

                    If supplierPurchaseAccountValue IsNot Nothing AndAlso Not IsDBNull(supplierPurchaseAccountValue) Then
                        tr_descr = CStr(supplierPurchaseAccountValue).Trim()
                    End If

                    If String.IsNullOrWhiteSpace(tr_descr) Then
                        Throw New ApplicationException("Supplier payable account is not configured for credit purchase return supplier: " & txt_supp_code.Text)
                    End If
                    trn_curr_payment = tr_descr
                Else
                    Dim payment_method As String = CStr(cmb_payment.SelectedItem("acc_class"))

                    If String.Equals(payment_method, "Cash", StringComparison.OrdinalIgnoreCase) Then
                        trn_curr_payment = paymentMethodCode
                    Else
                        If String.IsNullOrWhiteSpace(pdc_Acc_Ref) Then
                            Throw New ApplicationException("PDC account is not configured for purchase return payment class: " & payment_method)
                        End If
                        trn_curr_payment = pdc_Acc_Ref
                    End If

                    If String.IsNullOrWhiteSpace(trn_curr_payment) OrElse trn_curr_payment = "0" Then
                        Throw New ApplicationException("Purchase return payment account is not configured.")
                    End If

                    ' The chosen payment account must exist in acc_master, or the save is rolled
                    ' back.
                    sqlcmd.Parameters.Clear()
                    sqlcmd.CommandType = CommandType.Text
                    sqlcmd.CommandText = "SELECT 1 FROM acc_master WHERE acc_ref=@acc_ref"
                    sqlcmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = trn_curr_payment

                    If sqlcmd.ExecuteScalar() Is Nothing Then
                        Throw New ApplicationException("Purchase return payment account does not exist: " & trn_curr_payment)
                    End If
                End If

                ' The payment side takes the full base amount with a positive sign, balancing the
                ' negative entries above.
                et.Enteries.Add(New AccountEntery() With {.user_id = usr_id, .curr_code = trn_curr, .rate = header_rate, .amt = total_amt, .acc_ref = trn_curr_payment, .descr = tran_descr})

                ' The journal is posted on the same connection and, when present, the same
                ' transaction, so a posting failure rolls back the document too.
                If sqlcmd.Transaction IsNot Nothing Then
                    If Not Accounts.Transactions.Update_Tran(et, sqlcmd.Connection, sqlcmd.Transaction, usr_id, Default_Currency_Code) Then
                        Throw New ApplicationException(Accounts.Transactions.GetLastFailureMessage("Failed to post Purchase Return (PR) accounting."))
                    End If
                ElseIf Not Accounts.Transactions.Update_Tran(et, sqlcmd.Connection, usr_id, Default_Currency_Code) Then
                    Throw New ApplicationException(Accounts.Transactions.GetLastFailureMessage("Failed to post Purchase Return (PR) accounting."))
                End If

                ' Only POS returns with a non-credit payment record a cash-in transaction. The
                ' header is then restamped with the shift date and a supplier reference "POS-"
                ' plus the cash id, e.g. "POS-812", and the cash slip is printed when an id above
                ' 0 comes back.
                If FromPOS AndAlso mycon.IsNull(cmb_payment.SelectedItem("code"), "0") <> "0" Then
                    Dim cash_tran_id As Integer = cls_pos_cash.Add_Cash_Tran(sqlcmd.Connection, UsrDocumentTransactions2.NetAmount, cmb_payment.SelectedValue, shift_id, "Purchase Return Ref.:" & saved_doc_ref, 1, "Cash In", shift_date, cmb_payment.SelectedItem("PAYMODETYPE"), cmb_payment.SelectedItem("code"), Branch_Code, usr_id, Nothing)
                    sqlcmd.Parameters.Clear()
                    sqlcmd.CommandType = CommandType.Text
                    sqlcmd.CommandText = "UPDATE PO_PR_HEADER SET doc_date=@shift_date, SUPP_ref='POS-' + CAST(@doc_id AS VARCHAR(20)) WHERE doc_ref=@doc_ref"
                    sqlcmd.Parameters.AddWithValue("@shift_date", shift_date)
                    sqlcmd.Parameters.AddWithValue("@doc_id", cash_tran_id)
                    sqlcmd.Parameters.AddWithValue("@doc_ref", saved_doc_ref)
                    sqlcmd.ExecuteNonQuery()
                    If cash_tran_id > 0 Then
                        Dim Printer As Object = mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0).Item("printer_name"), "")
                        cls_pos_cash.Print_Report(sqlcmd.Connection, cash_tran_id, New rpt_cash_transactions, Printer, Default_Currency_Decimal, Default_Currency_Code, Nothing)
                    End If

                End If

            End If
            ' Commit happens only after every step above has succeeded; the connection is then
            ' closed and disposed.
            doc_Transactions.Commit()
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                    SqlConnection.ClearAllPools()
                End If
            End If
            cn.Dispose()
            sqlcmd.Dispose()

            GC.Collect()
            Return True
        Catch ex As Exception
            Try
                If doc_Transactions IsNot Nothing Then
                    Try
                        doc_Transactions.Rollback()
                    Catch
                    End Try
                    doc_Transactions.Dispose()
                    doc_Transactions = Nothing
                End If
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch
            End Try
            Return False
        Finally
            If Not IsNothing(doc_Transactions) Then doc_Transactions.Dispose()
            GC.Collect()
        End Try
    End Function
    ''' <summary>
    ''' Asks for confirmation unless ReOpen is set. Deletion only runs when a document has been
    ''' loaded into dst_doc; with none loaded nothing is deleted and True is returned. When
    ''' cls_delete_document reports failure, customer balances are recalculated and False is
    ''' returned.
    ''' </summary>
    Private Function DeleteCurrentDocument(Optional ByVal ReOpen As Boolean = False) As Boolean
        Try
            If Not ReOpen Then
                If Not MsgBox("Are you sure want to delete current document?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                    Return False
                End If
            End If

            If Not IsNothing(dst_doc) Then
                Dim del_doc As New cls_delete_document
                If Not del_doc.Delete(GetConnection(60), txt_doc_ref.Text, doc_type, dst_doc, dst_doc, ReOpen) Then
                    update_all_customer_balance()
                    Return False
                End If
            End If
            If Not ReOpen Then
                MsgBox("Document Deleted Successfully", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Loads the document chosen in the finder. When re-open is requested, the stored document is
    ''' deleted with ReOpen True (no prompt), leaving the loaded values in the form with Save
    ''' enabled.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim frm As New frm_find_document
        frm.doc_type = doc_type
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            load_document(frm.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value)
            If frm.Re_Open Then
                If DeleteCurrentDocument(True) Then
                    Button10.Enabled = True
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Joins the ids of saved lines with commas, e.g. "12,15,19"; it returns Nothing when no line
    ''' has a positive TranId or on an error.
    ''' </summary>
    Public Function Get_Old_Trn() As String
        Try
            Dim trn As String = Nothing
            For Each item As BillTransaction In GetDocumentItems()
                If item.TranId > 0 Then
                    If IsNothing(trn) Then
                        trn = item.TranId.ToString
                    Else
                        trn &= "," & item.TranId.ToString
                    End If
                End If
            Next
            Return trn
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' The form is only cleared when DeleteCurrentDocument returns True.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If DeleteCurrentDocument(False) Then
            CLEARALL()

        End If
    End Sub

    ''' <summary>
    ''' After lines are copied from another document, the supplier, reference, rate and currency are
    ''' taken from the source header. Setting the supplier code runs the supplier lookup. The
    ''' source's serials are loaded by the source's trn values, which GetSerialRowsForLine matches
    ''' through fromTranID, and the model and totals are refreshed.
    ''' </summary>
    Private Sub UsrDocumentTransactions2_Copy_Finished(ByVal From_Doc As DataTable, ByVal Copied_Rows As List(Of DataRow)) Handles UsrDocumentTransactions2.Copy_Finished
        Try
            If From_Doc Is Nothing OrElse From_Doc.Rows.Count = 0 Then Exit Sub
            txt_supp_code.Text = From_Doc.Rows(0)("supp_code")
            txt_other_ref.Text = From_Doc.Rows(0)("supp_ref")
            txt_rate.Text = From_Doc.Rows(0)("RATE")
            cmb_currency.SelectedValue = From_Doc.Rows(0)("Curr")

            Dim copyFromDocRef As String = ValueToString(RowValue(From_Doc.Rows(0), "doc_ref"))
            Dim copyFromDocType As String = ValueToString(RowValue(From_Doc.Rows(0), "doc_type"), doc_type)
            DocumentSerialRows = LoadSerialRowsForDocument(copyFromDocRef, copyFromDocType)
            SyncDocumentMasterFromForm()
            UsrDocumentTransactions2.RefreshTotal()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The grid's toolbar follows the Save button, so lines cannot be edited while a posted
    ''' document is locked.
    ''' </summary>
    Private Sub Button10_EnabledChanged(sender As Object, e As EventArgs) Handles Button10.EnabledChanged
        If UsrDocumentTransactions2 IsNot Nothing Then UsrDocumentTransactions2.ToolStrip1.Enabled = sender.Enabled
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        TextBox4_DoubleClick(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' By now FormLoaded is True, so calling the handler sets the default currency's rate and
    ''' copies it into the model.
    ''' </summary>
    Private Sub purchase_return_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        cmb_currency.SelectedValue = Default_Currency_Code
        cmb_currency_SelectedValueChanged(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' Returns one row holding the journal tran_ref posted for this return (null when none) and an
    ''' empty receipt_acc_ref.
    ''' </summary>
    Public Function get_doc_acc_info(doc_ref As String, receipt_voucher As String) As DataRow
        Try
            Dim sql As String = "select (select tran_ref from acc_tran_header where from_doc_ref=@doc_ref and from_doc_type='PR') as doc_tran_ref,'' as receipt_acc_ref"
            Dim cmd As SqlCommand = New SqlCommand(sql, Connect)
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            Dim dT As DataTable = New DataTable
            dT.Load(cmd.ExecuteReader)
            If dT.Rows.Count > 0 Then
                Return dT.Rows(0)
            End If
            Return Nothing
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Only available while Save is disabled, i.e. on a locked posted document. On OK it works out
    ''' the old and new accounts ("0" means credit, so the supplier account is used), stores the new
    ''' account in the header, and moves this journal's lines from the old account to the new one.
    ''' </summary>
    Private Sub btn_change_payment_method_Click(sender As Object, e As EventArgs) Handles btn_change_payment_method.Click
        Try
            If Not Button10.Enabled Then
                Dim frm As New frm_change_payment_method

                frm.txt_cust_code.Text = txt_supp_code.Text
                frm.txt_cust_name.Text = txt_supp_name.Text


                ' Single quotes are doubled because the reference is placed inside a SQL string
                ' literal: A'1 becomes A''1.
                Dim docRef As String = txt_doc_ref.Text.Replace("'", "''")

                Dim sql As String = "select payment_acc_ref,supp_code as cust_code,(select acc_ref from dbo.vw_supplier_party where code=supp_code) as cust_acc_ref,'' as receipt_voucher from po_pr_header where doc_ref='" & docRef & "'"

                frm.Load_doc_info(txt_doc_ref.Text, sql)


                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim doc_tran_ref As String

                    Dim old_accounnt_method As String
                    Dim new_accounnt_method As String
                    Dim r As DataRow = get_doc_acc_info(txt_doc_ref.Text, frm.old_receipt_voucher)

                    If Not IsNothing(r) Then

                        doc_tran_ref = r("doc_tran_ref")
                        Dim old_cust_acc_ref = frm.cust_acc_ref


                        ' For example, an old credit payment with supplier account S100 changed to
                        ' a cash account C1 rewrites the journal lines on S100 to C1.
                        If frm.old_payment_method = "0" Then
                            old_accounnt_method = old_cust_acc_ref
                        Else
                            old_accounnt_method = frm.old_payment_method

                        End If
                        If frm.cmb_payment.SelectedValue = "0" Then
                            new_accounnt_method = frm.txt_acc_ref.Text
                        Else
                            new_accounnt_method = frm.cmb_payment.SelectedValue
                        End If

                        sql = "update pO_pr_HEADER set payment_acc_ref=@new_acc_ref where doc_ref=@doc_ref;"
                        sql &= " update acc_trans_master set acc_ref=@new_acc_ref where tran_ref=@doc_tran_ref and acc_ref=@old_acc_ref;"
                        Dim cmd As SqlCommand = New SqlCommand(sql, Connect)
                        cmd.Parameters.AddWithValue("@new_acc_ref", new_accounnt_method)
                        cmd.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
                        cmd.Parameters.AddWithValue("@doc_tran_ref", doc_tran_ref)
                        cmd.Parameters.AddWithValue("@old_acc_ref", old_accounnt_method)

                        cmd.ExecuteNonQuery()
                        cmb_payment.SelectedValue = frm.cmb_payment.SelectedValue
                        txt_supp_code.Text = frm.txt_cust_code.Text
                        txt_supp_name.Text = frm.txt_cust_name.Text
                        MsgBox("Payment Method Changed", "", MsgBoxStyle.Information, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

                    End If
                End If

            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    Private Sub Button10_DragOver(sender As Object, e As DragEventArgs) Handles Button10.DragOver

    End Sub
End Class
