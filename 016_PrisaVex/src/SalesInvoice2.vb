' Edits, saves and posts "IN" sales invoices. Each invoice can carry one cargo record giving
' sender and receiver details, a freight carrier and countries. On load the form fills its lookup
' combos, and load_document reads the header and cargo rows into dst_doc; the line items belong to
' the usr_sales1 control. Button10 runs Check_Input, asks for a status through the Post dialog,
' then calls Save_Document. Save_Document writes the header, cargo, detail, serial and expiry rows
' in one SqlTransaction, and for status "P" also writes a double-entry accounting transaction.
' After a successful save the form can print, open a receipt voucher, and, when the minus-stock
' parameter is "Yes", save a delivery note built from copies of this form's data. The Loaded flag,
' dst_doc and doc_trn are shared by the event handlers, so their order of calls matters.
Imports System.Data.SqlClient
Imports maxmail
Public Class SalesInvoice2
    ''' <summary>
    ''' Holds the trn of the loaded header row. load_document sets it, CLEARALL sets it to 0, and
    ''' Save_Document passes it to the header command.
    ''' </summary>
    Dim doc_trn As Integer
    ''' <summary>
    ''' Fixed document type. It filters SO_IN_HEADER in load_document, is stored as DOC_TYPE on
    ''' save, and is handed to the Post dialog, the find dialog and usr_sales1. It also decides
    ''' which serial-status branch the save script takes.
    ''' </summary>
    Dim doc_type As String = "IN"
    Private Format1 As Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Set from the system parameter "sales_invoice_minus_Stock", defaulting to "No". Only the
    ''' exact text "Yes" makes Button10 create and save a delivery note after a posted save.
    ''' </summary>
    Dim Effect_Stock As String
    ''' <summary>
    ''' Read from the first Posmaster row. When True, Check_Input refuses to save while the
    ''' sales-man combo is on the "0"/"None" row that load_Sales_man appends.
    ''' </summary>
    Property Ask_Sales_Repr As Boolean
    ''' <summary>
    ''' Stays False until Bank_Load has filled every combo. cmb_currency_SelectedValueChanged
    ''' returns at once while it is False, so currency binding during start-up does not overwrite
    ''' txt_rate or push a rate into usr_sales1.
    ''' </summary>
    Property Loaded As Boolean = False
    ''' <summary>
    ''' Table 0 holds the SO_IN_HEADER row of the loaded invoice, with no rows for a new one; table
    ''' 1 holds its cargo row. A new DataSet replaces it on every load_document. Get_Customer_Info
    ''' and SetCurrency read it to keep a saved document's own currency and rate. Delete_Document
    ''' receives it, and the delivery note gets a copy of it.
    ''' </summary>
    Dim dst_doc As DataSet
    ''' <summary>
    ''' Opened by Save_Document on its connection and disposed in that method's Finally block.
    ''' Disposing a SqlTransaction that was never committed rolls it back.
    ''' </summary>
    Dim doc_Transactions As SqlTransaction
    ''' <summary>
    ''' The currency list must be bound before load_document, because load_document and
    ''' Get_Customer_Info set cmb_currency.SelectedValue. load_document("") gives an empty header
    ''' table and resets usr_sales1 for a new document. Effect_Stock and Ask_Sales_Repr are read
    ''' last, and Loaded is set only after everything else.
    ''' </summary>
    Private Sub Bank_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)

        ' The print and e-mail paths switch the report's ComboBox1 to index 1 whenever this combo
        ' is moved off index 4.
        cmb_shipment.SelectedIndex = 4
        Load_Currency()

        load_document("")
        usr_sales1.Init_Information()
        load_Sales_man()
        load_freight()
        load_country()
        load_projects()
        Effect_Stock = LanriDex.ValueParse.ToStr(Code.get_system_parameter_value("sales_invoice_minus_Stock").ToString, "No")
        ' Assumes Code.PosDataSet already holds at least one Posmaster row. A missing or null
        ' asksalesrepr column is treated as False.
        Ask_Sales_Repr = LanriDex.ValueParse.ToBool(Code.PosDataSet.Tables("Posmaster").Rows(0)("asksalesrepr"), False)
        Loaded = True
    End Sub

    ''' <summary>
    ''' Starts a new invoice. CLEARALL empties the fields, and load_document("") replaces dst_doc
    ''' with empty tables. Without that reset, Get_Customer_Info and SetCurrency would keep using
    ''' the previous invoice's currency and rate.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        CLEARALL()
        Me.Button10.Enabled = True
        Me.Button1.Enabled = True
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        cmb_currency.SelectedValue = Code.Default_Currency_Code
        load_document("")
    End Sub

    ''' <summary>
    ''' Prints only the current invoice: the report's from and to references are both set to
    ''' txt_doc_ref, and every status is included.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Dim d As New frmSalesInvoice_Report
        d.txtDocRefFrom.Text = Me.txt_doc_ref.Text
        d.txtDocRefTo.Text = Me.txt_doc_ref.Text
        d.Usr_document_status1.chk_all.Checked = True
        If cmb_shipment.SelectedIndex <> 4 Then
            d.ComboBox1.SelectedIndex = 1
        End If
        d.btnPrint_Click(Me, New EventArgs)

    End Sub
    ''' <summary>
    ''' Sums base_amt over the customer's "CUS" rows in nl_act_tran. The aggregate always returns
    ''' one row, and isnull turns an empty sum into 0. A Nothing code is sent as "". CloseConnection
    ''' closes the pooled connection when the reader is disposed at the end of the Using block.
    ''' </summary>
    Function Get_Total_Amt(ByVal Cust_code As String) As Decimal
        Dim cn_pos As New SqlClient.SqlConnection
        cn_pos = Code.GetConnection(60)
        Dim command As String = "Select isnull(sum (base_amt),0) from nl_act_tran where act_type='CUS' and act_code=@cust_code"
        Dim cmd As New SqlCommand(command, cn_pos)
        cmd.Parameters.AddWithValue("@cust_code", If(Cust_code, ""))
        Using dat As SqlClient.SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dat.HasRows Then
                dat.Read()
                Return dat(0)
            Else
                Return 0
            End If
        End Using

    End Function
    ''' <summary>
    ''' Returns the customer's crlimit. The result is 0 both when the customer code matches no row
    ''' and when the limit is null.
    ''' </summary>
    Function Get_Cus_limit(ByVal Cust_code As String) As Decimal
        Dim cn_pos As New SqlClient.SqlConnection
        cn_pos = Code.GetConnection(60)
        Dim command As String = "Select isnull(crlimit,0)  from Cust_master where code =@cust_code"
        Dim cmd As New SqlCommand(command, cn_pos)
        cmd.Parameters.AddWithValue("@cust_code", If(Cust_code, ""))
        Using dat As SqlClient.SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dat.HasRows Then
                dat.Read()
                Return dat(0)
            Else
                Return 0
            End If
        End Using
    End Function
    ''' <summary>
    ''' Save flow. Check_Input must pass and the Post dialog must return OK before anything is
    ''' written. The chosen status ("P" for posted in the checks below) is passed to Save_Document.
    ''' Printing, the receipt voucher, the delivery note and the balance refresh run only after
    ''' Save_Document returns True.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim Status As String
        If Check_Input() Then
            ' Cancelling this dialog leaves the database untouched, because the method exits
            ' before Save_Document.
            Dim post_form As New Post(doc_type)
            If post_form.ShowDialog = Windows.Forms.DialogResult.OK Then
                Status = post_form.status
            Else
                Exit Sub
            End If
            ' Save_Document returns True only after its transaction commits. Any failure has
            ' already been reported in a message box and yields False, so none of the follow-up
            ' steps run.
            If Save_Document(Status) Then
                Dim pr As New Print_Msg
                If pr.ShowDialog = Windows.Forms.DialogResult.Yes Then
                    Dim d As New frmSalesInvoice_Report
                    d.txtDocRefFrom.Text = Me.txt_doc_ref.Text
                    d.txtDocRefTo.Text = Me.txt_doc_ref.Text
                    d.MaskedTextBox1.Text = ""
                    d.MaskedTextBox2.Text = ""
                    d.Usr_document_status1.chk_all.Checked = True
                    If cmb_shipment.SelectedIndex <> 4 Then
                        d.ComboBox1.SelectedIndex = 1
                    End If
                    d.btnPrint_Click(Me, New EventArgs)
                End If
                If Status = "P" Then

                    ' Offered only for posted invoices. The voucher form is shown first and then
                    ' given the customer code.
                    If Code.MsgBox("Are you want To create Receipt Voucher Now?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                        Dim a As New frm_receipt_voucher
                        a.Show()
                        a.txt_customer.Text = txt_cust_code.Text
                    End If
                End If
                ' Reloads the saved invoice. This applies the posted lock on Button10 and Button1
                ' and refreshes dst_doc with the stored header, which the delivery note copies
                ' next.
                Me.load_document(txt_doc_ref.Text)
                ' A delivery note is produced only when the minus-stock parameter is "Yes" and the
                ' invoice was just posted. Drafts never create one.
                If Effect_Stock = "Yes" AndAlso Status = "P" Then
                    Dim dlv_note As New DeliveryNote
                    dlv_note.Posted_From_Doc_Ref = txt_doc_ref.Text
                    ' The delivery note works on a copy, so setting its doc_ref, doc_type and
                    ' status to a new "DT" posted header does not change this form's dst_doc.
                    dlv_note.dst_doc = dst_doc.Copy
                    Dim Doc_ref As String = Auto_Generate("DT")
                    dlv_note.dst_doc.Tables(0).Rows(0)("doc_ref") = Doc_ref
                    dlv_note.dst_doc.Tables(0).Rows(0)("doc_type") = "DT"
                    dlv_note.dst_doc.Tables(0).Rows(0)("status") = "P"
                    dlv_note.txt_cust_code.Text = txt_cust_code.Text
                    dlv_note.txt_doc_date.Text = txt_doc_date.Text
                    dlv_note.txt_other_ref.Text = txt_other_ref.Text
                    dlv_note.txt_rmarks.Text = txt_rmarks.Text
                    dlv_note.txt_cust_name.Text = txt_cust_name.Text
                    dlv_note.txt_address.Text = txt_address.Text
                    dlv_note.txt_cust_tel.Text = txt_mobile.Text

                    ' Folds the package rows into this form's own items table before copying it,
                    ' so the delivery note receives ordinary and package lines in one table. Merge
                    ' with preserveChanges True keeps the current values of rows that match by
                    ' key.
                    Me.usr_sales1.dst_doc.AcceptChanges()
                    Me.usr_sales1.dst_doc.Tables("items").Merge(Me.usr_sales1.dst_doc.Tables("package"), True)
                    dlv_note.usr_sales1.dst_doc = Me.usr_sales1.dst_doc.Copy
                    dlv_note.usr_sales1.fill_unit_master("")
                    dlv_note.usr_sales1.cmb_price_list.ComboBox.SelectedValue = Me.usr_sales1.cmb_price_list.ComboBox.SelectedValue
                    dlv_note.usr_sales1.cmb_store.ComboBox.SelectedValue = Me.usr_sales1.cmb_store.ComboBox.SelectedValue

                    dlv_note.usr_sales1.txt_amt.Text = Me.usr_sales1.txt_amt.Text


                    dlv_note.usr_sales1.txt_disc_amt.Text = Me.usr_sales1.txt_disc_amt.Text


                    dlv_note.usr_sales1.txt_disc_perc.Text = Me.usr_sales1.txt_disc_perc.Text


                    dlv_note.usr_sales1.txt_net_amt.Text = Me.usr_sales1.txt_net_amt.Text


                    dlv_note.usr_sales1.txt_vat.Text = Me.usr_sales1.txt_vat.Text

                    ' Every copied line is re-tagged with the new delivery-note reference before
                    ' the note saves it.
                    For Each row As DataRow In dlv_note.usr_sales1.dst_doc.Tables("items").Rows
                        row("doc_ref") = "" & Doc_ref & ""
                    Next
                    dlv_note.usr_sales1.DataGridView1.DataSource = dlv_note.usr_sales1.dst_doc
                    dlv_note.usr_sales1.DataGridView1.DataMember = "items"
                    ' Update_amt recalculates the note's totals from its grid. AcceptChanges then
                    ' marks the copied rows as unchanged.
                    dlv_note.usr_sales1.Update_amt()
                    dlv_note.usr_sales1.dst_doc.AcceptChanges()

                    ' Calls the note's save handler directly, without showing the form, so the
                    ' note goes through its own input check and save path.
                    dlv_note.Button10_Click(Me, New EventArgs)
                End If
                ' Runs after every successful save, posted or not.
                update_all_customer_balance()
            End If

        End If
    End Sub

    ''' <summary>
    ''' A non-empty code is checked with Validation.valid_Entry. If the check fails, the code is
    ''' cleared and focus returns to the box. If it passes, the name comes from Code.supp_name and
    ''' Get_Customer_Info refills the rest.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_cust_code.Validated

        If Me.txt_cust_code.Text <> "" Then
            Dim val As New Validation
            If Not CBool(val.valid_Entry("Cus", Me.txt_cust_code.Text, "sc_mast", "NAME", "code")) Then
                Code.MsgBox("Wrong Customer Number", "Invalid", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Me.txt_cust_code.Text = ""
                Me.txt_cust_code.Focus()
            Else
                Me.txt_cust_name.Text = Code.supp_name
                Me.Get_Customer_Info(Me.txt_cust_code.Text, True)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns True when cust_master has a row for the code and False when it has none. On a
    ''' SqlException it shows a message and returns False, because a Boolean function that exits
    ''' without a value returns False. With refill False it only checks that the customer exists.
    ''' With refill True it fills contact fields, currency, rate and balance; the balance comes from
    ''' acc_master through the customer's acc_ref.
    ''' </summary>
    Function Get_Customer_Info(codee As String, refill As Boolean) As Boolean
        Try
            ' Reset first, so the balance shows 0 whenever the lookup fails, finds nothing, or
            ' runs with refill False.
            txt_customer_balance.Text = 0
            Dim pos_con As SqlConnection = GetConnection(60)
            Dim pos_command As String = "select *,(select balance from acc_master where acc_master.acc_ref=cust_master.acc_ref) as balance from cust_master " & _
                                        " where code=@code;"
            Dim pos_cmd As New SqlCommand(pos_command, pos_con)
            pos_cmd.Parameters.AddWithValue("@code", If(codee, ""))

            Dim ds As New DataSet

            Dim da As New SqlDataAdapter(pos_cmd)
            da.Fill(ds, "info")
            ' The adapter has already opened and closed the connection during Fill, so the
            ' connection can be disposed before the rows are read.
            pos_con.Dispose()
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim dr As DataRow = ds.Tables(0).Rows(0)
                    If refill Then
                        txt_email.Text = IsNull(dr("email"), "")
                        txt_address.Text = IsNull(dr("address"), "")
                        txt_mobile.Text = IsNull(dr("mobile"), "")
                        txt_cust_name.Text = IsNull(dr("name"), "")

                        ' A loaded document keeps its own currency and rate. For example, a saved
                        ' USD invoice for a customer whose default currency is EUR stays in USD.
                        ' Only a new invoice takes the customer's currency, or the default
                        ' currency when that is null.
                        If dst_doc.Tables(0).Rows.Count > 0 Then
                            cmb_currency.SelectedValue = IsNull(dst_doc.Tables(0).Rows(0)("curr"), IsNull(dr("curr"), Code.Default_Currency_Code))
                            txt_rate.Text = IsNull(dst_doc.Tables(0).Rows(0)("rate"), 1)
                        Else
                            cmb_currency.SelectedValue = IsNull(dr("curr"), Code.Default_Currency_Code)
                        End If
                        txt_customer_balance.Text = IsNull(dr("balance"), "")
                    End If
                    Return True
                Else
                    Return False
                End If
            End If

        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Runs on every change of the code, including each keystroke and each programmatic assignment.
    ''' It pushes the code to usr_sales1, clears the dependent fields and queries the customer
    ''' again. txt_rate stays blank when no document row supplied a rate, so the currency handler is
    ''' then called to take the currency's master rate. Before Loaded is set, that handler does
    ''' nothing.
    ''' </summary>
    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_cust_code.TextChanged
        usr_sales1.Supp_Cust_Code = txt_cust_code.Text
        txt_cust_name.Text = ""
        txt_mobile.Text = ""
        txt_address.Text = ""
        cmb_currency.SelectedValue = Code.Default_Currency_Code
        txt_rate.Text = ""
        txt_customer_balance.Text = 0
        Me.Get_Customer_Info(txt_cust_code.Text, True)
        If txt_rate.Text = "" Then cmb_currency_SelectedValueChanged(cmb_currency, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Setting txt_cust_code below also fires TextChanged. Get_Customer_Info runs even when the
    ''' picker is cancelled, so the fields are refilled for whatever code is current.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_cust_code.DoubleClick
        Dim F As New Cus_List_Help

        F.Backoffice_mode = True
        F.BringToFront()
        If F.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_cust_code.Text = IsNull(F.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = IsNull(F.Selected_Customer.Cells("name").Value, "")
            ' The picker's balance is shown formatted, but Get_Customer_Info then replaces it with
            ' the raw balance from acc_master.
            txt_customer_balance.Text = Currency(CDec(IsNull(F.Selected_Customer.Cells("balance").Value, 0)), False)
        End If
        Me.Get_Customer_Info(txt_cust_code.Text, True)
    End Sub

    ''' <summary>
    ''' Space opens the same customer picker as a double-click.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_cust_code.KeyDown
        Select Case e.KeyCode
            Case Keys.Space
                Dim F As New Cus_List_Help

                F.Backoffice_mode = True
                F.BringToFront()
                If F.ShowDialog = Windows.Forms.DialogResult.OK Then
                    txt_cust_code.Text = F.Selected_Customer.Cells("code").Value
                    txt_cust_name.Text = IsNull(F.Selected_Customer.Cells("name").Value, "")
                End If
                Me.Get_Customer_Info(txt_cust_code.Text, True)
        End Select
    End Sub

    ''' <summary>
    ''' Resets the header for a new invoice. With txt_doc_ref empty and doc_trn 0, the next save
    ''' generates a fresh reference. Clearing txt_cust_code fires TextChanged, which resets the
    ''' customer-dependent fields. dst_doc is not touched here; Button16 resets it afterwards with
    ''' load_document("").
    ''' </summary>
    Sub CLEARALL()

        txt_doc_ref.Text = "" : doc_trn = 0

        txt_to_address.Text = ""
        txt_to_cust_code.Text = ""
        txt_to_cust_name.Text = ""
        txt_to_mobile.Text = ""

        txt_cust_code.Text = ""
        txt_cust_name.Text = ""
        txt_doc_date.Text = Format(Now, GlobalDatedFromat)
        txt_other_ref.Text = ""
        txt_rate.Text = 1
        txt_rmarks.Text = ""
        cmb_users.SelectedValue = 0
        usr_sales1.cmb_store.ComboBox.SelectedValue = Code.Default_Location_Code
        cmb_currency.SelectedValue = Code.Default_Currency_Code

        Button10.Enabled = True
        usr_sales1.doc_type = doc_type

        ' DBNull selects the "Non" row that load_freight appends.
        cmb_freight.SelectedValue = DBNull.Value

        ' Empties the line grid in usr_sales1.
        usr_sales1.Fill_Grid("", Nothing, True)

    End Sub
    ''' <summary>
    ''' Creates a connection through GetConnection(60) on first use, and gets a new one whenever the
    ''' stored connection is not open. The connection is kept in cn_ for later calls. Every read of
    ''' the property also clears all connection pools.
    ''' </summary>
    Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then cn_ = GetConnection(60)
            If Not cn_.State = ConnectionState.Open Then cn_ = GetConnection(60)
            SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal value As SqlConnection)
            cn_ = value
        End Set
    End Property
    Dim cn_ As SqlConnection
    Public Function CheckUsedotherref() As String
        Try
            If txt_other_ref.Text <> "" Then

                Dim command_string As String = "select doc_ref from SO_IN_HEADER where other_ref =@other_ref"
                Dim cmd As New SqlCommand(command_string, Connect)
                cmd.Parameters.AddWithValue("@other_ref", Me.txt_other_ref.Text)

            End If
            Return ""

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Checks run in this order: sales man, customer exists, code not empty, date, then expiry
    ''' rows. The first failure shows a message and returns False. Any exception is shown and also
    ''' gives False, because the function exits without a value.
    ''' </summary>
    Function Check_Input() As Boolean
        Try

            ' "0" is the value of the "None" row added by load_Sales_man.
            If Ask_Sales_Repr = True AndAlso cmb_users.SelectedValue = "0" Then
                Code.MsgBox("Please,choose sales man!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False

            End If


            ' refill False checks only that the customer exists and leaves the form fields alone.
            ' An empty code is caught separately by the next check.
            If Get_Customer_Info(txt_cust_code.Text, False) = False Then
                Code.MsgBox("Please,select customer !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_cust_code.Focus()
                Return False

            End If
            If Me.txt_cust_code.Text = "" Then
                Code.MsgBox("Please,select customer !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_cust_code.Focus()
                Return False
            End If

            ' An unreadable date is replaced with today's date without a warning. This lets the
            ' CDate calls in Save_Document succeed.
            If Not IsDate(Me.txt_doc_date.Text) Then
                Me.txt_doc_date.Text = Format(Now, GlobalDatedFromat)
            End If



            ' Moving focus to the grid, sending Enter and committing the edit pushes the value
            ' still being typed in the current cell into the items table. This must happen before
            ' the expiry checks and the save read that table.
            usr_sales1.DataGridView1.Focus()
            System.Windows.Forms.SendKeys.Send("{Enter}")
            Me.usr_sales1.DataGridView1.CommitEdit(DataGridViewDataErrorContexts.LeaveControl)
            Me.usr_sales1.DataGridView1.EndEdit()
            Me.usr_sales1.DataGridView1.Refresh()

            ' Only lines whose stock_type is "ExpiryItem" are checked. Each one needs a parsable
            ' expire_date and, when force_batch_ref is set, a non-empty batch_ref.
            Dim dr_expire() As DataRow = usr_sales1.dst_doc.Tables("items").Select("stock_type='ExpiryItem'")

            For Each dr As DataRow In dr_expire
                If Not IsDate(dr("expire_date")) Then
                    Code.MsgBox("Please,enter expire date for expire items!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False
                End If
                ' CBool on a DBNull force_batch_ref throws. The Catch below then reports the error
                ' and the check fails.
                If CBool(dr("force_batch_ref")) AndAlso IsNull(dr("batch_ref"), "") = "" Then
                    Code.MsgBox("Please,enter batch ref for expire items!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Loads active carriers, meaning those with a null status or status 1. The display name joins
    ''' code, name and first phone. The multi-line address column is what
    ''' cmb_freight_SelectedIndexChanged shows in txt_freight.
    ''' </summary>
    Sub load_freight()
        Try

            Dim ds As New DataSet
            Dim con As SqlConnection = GetConnection(60)
            Dim command As String = "select freight_code,(freight_code + ' ' + name +' '+ tel1) as name,tel1,tel2,(name + CHAR(10) + contact  + CHAR(10) + address + CHAR(10) + tel1 + '/'  + tel2  ) as address from sys_freight_master where isnull(status,1) =1;"
            Dim cmd As New SqlCommand(command, con)

            cmd.Parameters.AddWithValue("@branch_code", Code.Branch_Code)
            cmd.CommandType = CommandType.Text
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, "sys_freight_master")
            ' Appends a "Non" row with a DBNull code, so an invoice can be saved without a
            ' carrier. The two values fill the first two columns, freight_code and name.
            ds.Tables(0).Rows.Add(DBNull.Value, "Non")
            cmb_freight.DataSource = ds.Tables("sys_freight_master")
            cmb_freight.DisplayMember = "name"
            cmb_freight.ValueMember = "freight_code"

            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If

            cmd.Dispose()
            da.Dispose()

            ' Starts with "Non" selected.
            cmb_freight.SelectedValue = DBNull.Value
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as load_freight. The appended "Non" row has null project_ref and project_name
    ''' and fills only the computed Name column.
    ''' </summary>
    Sub load_projects()
        Try

            Dim ds As New DataSet
            Dim con As SqlConnection = GetConnection(60)
            Dim command As String = "select project_ref,project_name, (project_ref + ' - ' +  project_name ) as Name from so_project_master ;"
            Dim cmd As New SqlCommand(command, con)
            cmd.CommandType = CommandType.Text
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, "so_project_master")
            ds.Tables(0).Rows.Add(DBNull.Value, DBNull.Value, "Non")
            cmb_project.DataSource = ds.Tables("so_project_master")
            cmb_project.DisplayMember = "Name"
            cmb_project.ValueMember = "project_ref"


            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If

            cmd.Dispose()
            da.Dispose()
            cmb_project.SelectedValue = DBNull.Value
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the country lists from values already used in cargo records. The two result sets land
    ''' in Tables(0) and Tables(1). They are merged, and ToTable(True, "country") removes
    ''' duplicates, so a country used both as origin and as destination appears once.
    ''' </summary>
    Sub load_country()
        Try

            Dim ds As New DataSet
            Dim con As SqlConnection = GetConnection(60)
            Dim command As String = "select distinct   from_country as country from  so_in_header_cargo ;" &
                "select distinct   to_country as country from  so_in_header_cargo ;"
            Dim cmd As New SqlCommand(command, con)
            cmd.CommandType = CommandType.Text
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, "sys_freight_master")
            ds.Tables(0).Merge(ds.Tables(1), True)
            Dim dv_Company As DataTable =
                          ds.Tables(0).DefaultView.ToTable(True,
                                                                 "country")

            ' Items are cleared before DataSource is assigned, because a ComboBox's Items cannot
            ' be changed directly while it is data-bound.
            cmb_from_country.Items.Clear()
            cmb_to_country.Items.Clear()

            ' Each combo gets its own copy of the table. Two combos bound to the same table in the
            ' same BindingContext would share one position, and picking a from-country would move
            ' the to-country too.
            cmb_from_country.DataSource = dv_Company.Copy
            cmb_from_country.DisplayMember = "country"
            cmb_from_country.ValueMember = "country"


            cmb_to_country.DataSource = dv_Company.Copy
            cmb_to_country.DisplayMember = "country"
            cmb_to_country.ValueMember = "country"
            dv_Company.Dispose()

            cmd.Dispose()


            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If

            cmd.Dispose()
            da.Dispose()

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Replaces dst_doc, then reads the header (matched on reference and doc_type) and the cargo
    ''' row (matched on reference only). With an empty or unknown reference both tables are empty
    ''' and the header fields keep their values. Setting txt_cust_code from the header fires
    ''' TextChanged, which refills the customer fields from cust_master. The lines after it then
    ''' overwrite name, mobile and address with the values stored on the invoice.
    ''' </summary>
    Sub load_document(ByVal doc As String)
        Try

            dst_doc = New DataSet

            Dim cn As SqlConnection = GetConnection(60)
            Dim command As String = "select * from SO_IN_HEADER where doc_ref=@doc_ref and doc_type=@doc_type;" &
                                    "select * from so_in_header_cargo where doc_ref=@doc_ref;"
            Dim cmd As New SqlCommand(command, cn)

            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)

            Dim da As New SqlDataAdapter(cmd)

            ' Two SELECTs fill two tables, named SO_IN_HEADER and SO_IN_HEADER1 by the adapter.
            ' The rest of the code reaches them by index 0 and 1.
            da.Fill(dst_doc, "SO_IN_HEADER")

            SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose()
            cmd.Dispose()
            da.Dispose()

            If dst_doc.Tables(0).Rows.Count > 0 Then
                With dst_doc.Tables(0).Rows(0)
                    ' A posted ("P") or "D" invoice locks editing. Disabling Button10 also
                    ' disables the usr_sales1 toolbar through Button10_EnabledChanged. Delete
                    ' stays available only to users holding the delete_posted_IN right.
                    Select Case .Item("status")
                        Case "P", "D"
                            Me.Button10.Enabled = False
                            Me.Button1.Enabled = False
                            If GetRights("delete_posted_IN", False) Then
                                Me.Button1.Enabled = True
                            End If
                        Case Else
                            Me.Button10.Enabled = True
                            Me.Button1.Enabled = True
                    End Select
                    doc_trn = .Item("trn")
                    txt_doc_ref.Text = .Item("doc_ref")
                    txt_other_ref.Text = .Item("cust_ref")
                    cmb_currency.SelectedValue = .Item("CURR")
                    txt_rate.Text = .Item("RATE")

                    txt_doc_date.Text = Format(CDate(.Item("doc_date")), GlobalDatedFromat)
                    txt_rmarks.Text = .Item("ANAL1")
                    cmb_users.SelectedValue = .Item("sales_man")

                    usr_sales1.txt_vat.Text = .Item("vat_amt")
                    usr_sales1.txt_disc_amt.Text = .Item("DISC_AMT")
                    usr_sales1.txt_amt.Text = .Item("TRAN_AMT")
                    usr_sales1.txt_net_amt.Text = .Item("BASE_AMT")
                    txt_cust_code.Text = .Item("CUST_CODE")
                    txt_cust_name.Text = .Item("CUST_NAME")


                    txt_mobile.Text = .Item("MOBILE")
                    txt_address.Text = .Item("ADDRESS")


                End With

            End If
            ' The cargo row overrides the sender fields with its from_ values. Save_Document fills
            ' those values from the same text boxes. Assigning the same customer code again does
            ' not fire TextChanged.
            If dst_doc.Tables(1).Rows.Count > 0 Then
                With dst_doc.Tables(1).Rows(0)
                    cmb_freight.SelectedValue = IsNull(.Item("freight_code"), "")
                    txt_cust_code.Text = IsNull(.Item("from_cust_code"), "")
                    txt_mobile.Text = IsNull(.Item("from_cust_mobile"), "")
                    txt_address.Text = IsNull(.Item("from_cust_address"), "")
                    cmb_from_country.Text = IsNull(.Item("from_country"), "")
                    txt_to_cust_code.Text = IsNull(.Item("to_cust_code"), "")
                    txt_to_mobile.Text = IsNull(.Item("to_cust_mobile"), "")
                    txt_to_address.Text = IsNull(.Item("to_cust_address"), "")
                    cmb_to_country.Text = IsNull(.Item("to_country"), "")
                End With

            End If

            ' usr_sales1.Clear receives the reference and type, with an empty reference for a new
            ' invoice. The Get_Customer_Info call that follows uses refill False, so its only
            ' visible effect is resetting txt_customer_balance to 0.
            usr_sales1.Clear(txt_doc_ref.Text, doc_type, True)
            Me.Get_Customer_Info(txt_cust_code.Text, False)

        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' The whole save runs in one transaction on one command object. Steps: generate a reference
    ''' when needed, upsert the header, replace the cargo row, delete and re-insert the detail,
    ''' serial and open batch rows, record expiry movements, recompute cost and VAT totals, post the
    ''' ledger entry when doc_status is "P", then set status and modify dates. The function returns
    ''' True only after Commit. Any exception is shown in a message box and returns False. Because
    ''' the transaction is then disposed without a commit, every write in the batch is rolled back.
    ''' </summary>
    Function Save_Document(ByVal doc_status As String) As Boolean
        Dim doc_ref As String = txt_doc_ref.Text
        Dim cn As SqlConnection = GetConnection(60)
        Dim cmd As SqlCommand = cn.CreateCommand
        Try
            doc_Transactions = cn.BeginTransaction
            cmd.Connection = cn
            cmd = cn.CreateCommand
            cmd.Transaction = doc_Transactions
            ' The reference is generated through the transaction's command only when the form has
            ' none. txt_doc_ref is filled only after Commit, so a failed first save leaves it
            ' blank and the next attempt generates a new one.
            If doc_ref = "" Then doc_ref = Auto_Generate(cmd, doc_type)

            Dim command As String

            command = "if @sales_man='0' set  @sales_man= '0';"
            ' Checks whether a header row with this reference already exists, matching on the
            ' reference only, and then takes either the INSERT branch or the UPDATE branch in the
            ' same batch.
            command &= "declare @counter int ;set @counter = (select count(*) from SO_IN_HEADER where doc_ref=@doc_ref) ;"

            command &= "if @counter=0  begin INSERT INTO [SO_IN_HEADER] (sales_man_name,  sales_perc,   COMPANY,     DOC_REF,     DOC_TYPE,     DOC_DATE,     CUST_CODE,     CUST_NAME,     TEL,     MOBILE,     ADDRESS,     Term_code,     Price_code,     locn_code,     cust_ref,     cust_Date,     LPO_NO,     LPO_DATE,     CURR,     RATE,     CUST_AMT,     BASE_AMT,     DUEDATE,     TRAN_AMT,     DISC_AMT,     DISC_PER,     ANAL1,     ANAL2,     ANAL3,     USR,     ROLE,     CREATE_DATE, loc_curr,sales_man,vat_amt ,branch_code) "
            command &= "VALUES (@sales_man_name, @sales_perc,   @COMPANY,     @DOC_REF,     @DOC_TYPE,     @DOC_DATE,     @CUST_CODE,     @CUST_NAME,     @TEL,     @MOBILE,     @ADDRESS,     @Term_code,     @Price_code,     @locn_code,     @cust_ref,     @cust_Date,     @LPO_NO,     @LPO_DATE,     @CURR,     convert(decimal(20,6),@RATE),     convert(money,@CUST_AMT),     convert(money,@BASE_AMT),     @DUEDATE,     convert(money,@TRAN_AMT),     convert(decimal(20,3),@DISC_AMT),     convert(decimal(20,3),@DISC_PER),     @ANAL1,     @ANAL2,     @ANAL3,     @USR,     @ROLE,     @CREATE_DATE, @loc_curr,@sales_man,@vat_amt,@branch_code) end ;"
            command &= "if @counter > 0 begin  UPDATE [SO_IN_HEADER] SET  sales_man_name=@sales_man_name, sales_perc=@sales_perc,  COMPANY = @COMPANY,     DOC_TYPE = @DOC_TYPE,     DOC_DATE = @DOC_DATE,     CUST_CODE = @CUST_CODE,     CUST_NAME = @CUST_NAME,     TEL = @TEL,     MOBILE = @MOBILE,    ADDRESS = @ADDRESS,     Term_code = @Term_code,     Price_code = @Price_code,     locn_code = @locn_code,     cust_ref = @cust_ref,     cust_Date = @cust_Date,     LPO_NO = @LPO_NO,     LPO_DATE = @LPO_DATE,     CURR = @CURR,     RATE = @RATE,     CUST_AMT = @CUST_AMT,     BASE_AMT = @BASE_AMT,     DUEDATE = @DUEDATE,     TRAN_AMT = @TRAN_AMT,     DISC_AMT = @DISC_AMT,     DISC_PER = @DISC_PER,     ANAL1 = @ANAL1,     ANAL2 = @ANAL2,     ANAL3 = @ANAL3,    USR = @USR,     ROLE = @ROLE, loc_curr=@loc_curr ,sales_man=@sales_man,vat_amt=@vat_amt,branch_code=@branch_code  Where      DOC_REF = @DOC_REF end ;"

            ' The cargo row is always deleted and inserted again, so each saved invoice has
            ' exactly one cargo row, even when every cargo field is blank.
            command &= "delete from so_in_header_cargo where doc_ref=@doc_ref ;"


            command &= "   insert into so_in_header_cargo (doc_ref, freight_code, from_cust_code, from_cust_mobile, from_cust_address, from_country, to_cust_code, to_cust_mobile, to_cust_address, to_country) values (@doc_ref, @freight_code, @from_cust_code, @from_cust_mobile, @from_cust_address, @from_country, @to_cust_code, @to_cust_mobile, @to_cust_address, @to_country)  ; "


            cmd.Parameters.Clear()
            cmd.CommandText = command
            cmd.CommandType = CommandType.Text

            ' The "Non" carrier gives DBNull here, which is stored as a null freight_code.
            cmd.Parameters.AddWithValue("@freight_code", cmb_freight.SelectedValue)
            cmd.Parameters.AddWithValue("@from_cust_code", txt_cust_code.Text)
            cmd.Parameters.AddWithValue("@from_cust_mobile", txt_mobile.Text)
            cmd.Parameters.AddWithValue("@from_cust_address", txt_address.Text)
            cmd.Parameters.AddWithValue("@from_country", cmb_from_country.Text)
            cmd.Parameters.AddWithValue("@to_cust_code", txt_to_cust_code.Text)
            cmd.Parameters.AddWithValue("@to_cust_mobile", txt_to_mobile.Text)
            cmd.Parameters.AddWithValue("@to_cust_address", txt_to_address.Text)
            cmd.Parameters.AddWithValue("@to_country", cmb_to_country.Text)

            cmd.Parameters.AddWithValue("@COMPANY", "01")
            cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
            cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
            ' DOC_DATE is sent as text in GlobalDatedFromat and converted by SQL Server.
            ' cust_Date, LPO_DATE and DUEDATE all receive the same document date.
            cmd.Parameters.AddWithValue("@DOC_DATE", Format(CDate(txt_doc_date.Text), GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@CUST_CODE", txt_cust_code.Text)
            cmd.Parameters.AddWithValue("@CUST_NAME", txt_cust_name.Text)
            cmd.Parameters.AddWithValue("@TEL", "")
            cmd.Parameters.AddWithValue("@MOBILE", txt_mobile.Text)
            cmd.Parameters.AddWithValue("@ADDRESS", txt_address.Text)
            cmd.Parameters.AddWithValue("@Term_code", "")
            cmd.Parameters.AddWithValue("@Price_code", usr_sales1.cmb_price_list.ComboBox.SelectedValue)
            cmd.Parameters.AddWithValue("@locn_code", usr_sales1.cmb_store.ComboBox.SelectedValue)
            cmd.Parameters.AddWithValue("@cust_ref", txt_other_ref.Text)
            cmd.Parameters.AddWithValue("@cust_Date", CDate(txt_doc_date.Text))
            cmd.Parameters.AddWithValue("@LPO_NO", "")
            cmd.Parameters.AddWithValue("@LPO_DATE", CDate(txt_doc_date.Text))

            cmd.Parameters.AddWithValue("@CURR", IsNull(cmb_currency.SelectedValue, Code.Default_Currency_Code))
            cmd.Parameters.AddWithValue("@RATE", IsNull(txt_rate.Text, 1))
            ' CUST_AMT and BASE_AMT both take the net amount. Header DISC_AMT is always written as
            ' 0, so the posting below finds its discount only in the detail lines.
            cmd.Parameters.AddWithValue("@CUST_AMT", IsNull(usr_sales1.txt_net_amt.Text, 0))
            cmd.Parameters.AddWithValue("@BASE_AMT", IsNull(usr_sales1.txt_net_amt.Text, 0))
            cmd.Parameters.AddWithValue("@DUEDATE", CDate(txt_doc_date.Text))
            cmd.Parameters.AddWithValue("@TRAN_AMT", IsNull(usr_sales1.txt_amt.Text, 0))
            cmd.Parameters.AddWithValue("@DISC_AMT", 0D)
            cmd.Parameters.AddWithValue("@DISC_PER", IsNull(usr_sales1.txt_disc_perc.Text, 0))
            cmd.Parameters.AddWithValue("@ANAL1", (txt_rmarks.Text))
            cmd.Parameters.AddWithValue("@ANAL2", "")
            cmd.Parameters.AddWithValue("@ANAL3", "")

            cmd.Parameters.AddWithValue("@USR", Code.usr_id)
            cmd.Parameters.AddWithValue("@ROLE", Code.role)
            cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
            cmd.Parameters.AddWithValue("@TRN", doc_trn)
            cmd.Parameters.AddWithValue("@loc_curr", Code.Default_Currency_Code)
            cmd.Parameters.AddWithValue("@sales_man_name", cmb_users.Text)

            ' Commission and sales-man code come from the selected rep row. With no selection, an
            ' empty code and 0 percent are used.
            If Not IsNothing(cmb_users.SelectedItem) Then
                cmd.Parameters.AddWithValue("@sales_perc", IsNull(cmb_users.SelectedItem("comision"), 0))
                cmd.Parameters.AddWithValue("@Sales_Man", cmb_users.SelectedValue)
            Else
                cmd.Parameters.AddWithValue("@Sales_Man", "")
                cmd.Parameters.AddWithValue("@sales_perc", 0)
            End If
            cmd.Parameters.AddWithValue("@branch_code", Code.Branch_Code)
            cmd.Parameters.AddWithValue("@vat_amt", IsNull(usr_sales1.txt_vat.Text, 0))

            cmd.ExecuteNonQuery()
            command = Nothing
            cmd.Parameters.Clear()

            ' Clears the existing lines for this reference before re-inserting them. Only batch
            ' movements with a null or "O" status are removed, so other batch rows survive a
            ' re-save.
            cmd.CommandText = "delete SO_IN_DETAIL where doc_ref=@doc_ref;delete so_in_serials where doc_ref=@doc_ref;delete from sc_batch_item_trans where doc_ref=@doc_ref and isnull(status,'O') = 'O' ;"
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.ExecuteNonQuery()

            usr_sales1.dst_doc.Tables("items").AcceptChanges()
            Dim row As DataRow
            Dim rowsItems() As DataRow

            ' Each package row is attached to the item whose TRN equals its package_trn. It takes
            ' that item's doc_ref and locn_code, gets zero money fields and a TRN of
            ' GenerateTranID + 1. The package rows are then merged into items and saved as
            ' ordinary detail lines with zero value.
            For Each row In usr_sales1.dst_doc.Tables("package").Rows

                rowsItems = usr_sales1.dst_doc.Tables("items").Select("TRN=" & row.Item("package_trn"))
                If rowsItems.Length > 0 Then
                    row.Item("doc_ref") = rowsItems(0)("doc_ref")
                    row.Item("locn_code") = rowsItems(0)("locn_code")
                    row.Item("discount") = 0
                    row.Item("Total") = 0
                    row.Item("vat_amt") = 0
                    row.Item("TRN") = usr_sales1.GenerateTranID + 1
                    row.Item("local_price") = 0
                    row.Item("comment") = ""
                    row.Item("total_cost") = 0
                End If

            Next
            usr_sales1.dst_doc.Tables("items").Merge(usr_sales1.dst_doc.Tables("package"))
            Dim tran_trn As Integer
            Dim expiry_item As LanriDex.cls_expiry_item
            ' Lines are processed in ascending trn order, so a parent line is inserted before
            ' package rows whose trn sorts after it. The parent's new identity is written into
            ' those children's package_trn before they are inserted.
            For Each row In usr_sales1.dst_doc.Tables("items").Select("", "trn asc")

                ' Lines with an empty unit get no detail row and no serial rows. The expiry step
                ' further down sits outside this check.
                If IsNull(row("unit"), "") <> "" Then
                    command = "insert into so_IN_detail (total_line_discount,barcode,vat_amt,item_cost,DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY, ITEM_FACTOR,DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT,ITEM_PRICE_FOR,ITEM_PRICE,disc_amt_loc, single_price,comment,local_price,package_trn,taxHeaderID,taxPercentage,taxList,taxValues,vatCategory)  "
                    ' SCOPE_IDENTITY returns the identity of the detail row just inserted. It
                    ' comes back through the InputOutput parameter @tran_trn.
                    command &= "values(@total_line_discount,@barcode,@vat_amt,@item_cost,@DOC_REF,@LINE_TYPE,@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY, @factor,@DISC_AMT,@DISC_PERC,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,@disc_amt_loc, @LOC_TOT_AMT,@comment,@local_price,@package_trn,@taxHeaderID,@taxPercentage,@taxList,@taxValues,@vatCategory);set @tran_trn = (SELECT SCOPE_IDENTITY()); "

                    cmd.Parameters.Clear()
                    cmd.CommandText = command
                    cmd.CommandType = CommandType.Text

                    cmd.Parameters.AddWithValue("@item_cost", row("item_cost"))
                    cmd.Parameters.AddWithValue("@barcode", row("barcode"))
                    cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                    cmd.Parameters.AddWithValue("@LINE_TYPE", "S")
                    cmd.Parameters.AddWithValue("@LOCN_CODE", usr_sales1.cmb_store.ComboBox.SelectedValue)
                    cmd.Parameters.AddWithValue("@ITEM_CODE", row("item_code"))
                    cmd.Parameters.AddWithValue("@ITEM_DESCR", row("Name"))
                    cmd.Parameters.AddWithValue("@ITEM_QTY", row("qty"))
                    cmd.Parameters.AddWithValue("@ITEM_UNIT", row("unit"))
                    cmd.Parameters.AddWithValue("@FACTOR", row("factor"))
                    cmd.Parameters.AddWithValue("@ITEM_PRICE", row("price"))
                    ' Stores the discount per unit, for example 30 on a quantity of 3 gives 10. A
                    ' zero quantity gives 0 instead of dividing by zero, and a null quantity
                    ' counts as 1 for that test.
                    cmd.Parameters.AddWithValue("@DISC_AMT", If(IsNull(row("qty"), 1) = 0, 0, row("discount") / row("qty")))

                    ' The full line discount is kept separately next to the per-unit value.
                    cmd.Parameters.AddWithValue("@total_line_discount", row("discount"))

                    cmd.Parameters.AddWithValue("@DISC_PERC", 0)


                    Dim theRowValue As Double = Currency(IsNull(row("Total"), 0), False)

                    ' The local and foreign totals both get the line Total rounded by Currency.
                    ' The SQL VALUES list also writes @LOC_TOT_AMT into single_price.
                    cmd.Parameters.AddWithValue("@LOC_TOT_AMT", Currency(IsNull(row("Total"), 0), False))
                    cmd.Parameters.AddWithValue("@FOR_TOT_AMT", Currency(IsNull(row("Total"), 0), False))

                    cmd.Parameters.AddWithValue("@ITEM_PRICE_FOR", row("price"))
                    cmd.Parameters.AddWithValue("@USR", Code.usr_id)
                    cmd.Parameters.AddWithValue("@trn", IsNull(row("trn"), 0))
                    cmd.Parameters.AddWithValue("@tran_trn", 0)
                    cmd.Parameters("@tran_trn").Direction = ParameterDirection.InputOutput
                    cmd.Parameters("@tran_trn").Size = 1000
                    cmd.Parameters.AddWithValue("@disc_amt_loc", 0)
                    cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                    cmd.Parameters.AddWithValue("@vat_amt", IsNull(row("vat_amt"), 0))
                    cmd.Parameters.AddWithValue("@comment", row("comment"))
                    cmd.Parameters.AddWithValue("@local_price", row("local_price"))
                    cmd.Parameters.AddWithValue("@package_trn", row("package_trn"))
                    cmd.Parameters.AddWithValue("@taxHeaderID", row("taxHeaderID"))
                    cmd.Parameters.AddWithValue("@taxPercentage", row("taxPercentage"))
                    cmd.Parameters.AddWithValue("@taxList", row("taxList"))
                    cmd.Parameters.AddWithValue("@taxValues", row("taxValues"))
                    cmd.Parameters.AddWithValue("@vatCategory", row("vatCategory"))

                    cmd.ExecuteNonQuery()

                    ' The server identity of the inserted detail row. The serial, expiry and
                    ' package-child steps use it.
                    tran_trn = cmd.Parameters("@tran_trn").Value

                    Dim line_trn As Object = row("trn")
                    ' Children of this line are found by the client TRN value still held in
                    ' row("TRN"), and are then pointed at the server identity.
                    Dim rowselect() As DataRow = usr_sales1.dst_doc.Tables("items").Select("package_trn=" & row("TRN"), "TRN asc")
                    For Each rowtrn As DataRow In rowselect

                        rowtrn("package_trn") = tran_trn
                        ' row trn changes only when the line has package children. The serial
                        ' lookup below still matches on the client value kept in line_trn.
                        row("trn") = tran_trn

                    Next
                    ' Serial rows are matched on the client trn saved in line_trn, because
                    ' row("trn") may already hold the server identity.
                    Dim sel_serial() As DataRow = usr_sales1.dst_doc.Tables("serial").Select("trn=" & IsNull(line_trn, 0))

                    If sel_serial.Length > 0 Then
                        For Each Serial_row As DataRow In sel_serial
                            ' Each serial gets an So_IN_serials row linked to the detail identity.
                            ' The batch then changes sc_serial status by document type. With
                            ' doc_type "IN", a selected serial (Select = 1) becomes "Sold" with
                            ' this reference, and an unselected one becomes "Available". The SR,
                            ' PR and DI branches cannot match an IN invoice.
                            command = "INSERT INTO So_IN_serials (DOC_rEF,CODE,ITEM_CODE,STATUS,TR_TRN) values (@doc_ref,@code,@item_code,@status,@tr_trn);"
                            command &= "IF @DOC_TYPE in('IN','CM') AND @STATUS=0 " &
                                                         " BEGIN update sc_serial set status='Available' where item_Code=@item_code and code=@code END ;"
                            command &= "IF @DOC_TYPE in('IN','CM') AND @STATUS=1 " &
                                                         "BEGIN update sc_serial set status='Sold',doc_ref=@doc_ref  where item_Code=@item_code and code=@code END ;"

                            command &= "IF @DOC_TYPE='SR' AND @STATUS=0 " &
                                                         "BEGIN update sc_serial set status='Sold' where item_Code=@item_code and code=@code END ;"
                            command &= "IF @DOC_TYPE='SR' AND @STATUS=1 " &
                                                         "BEGIN update sc_serial set status='Available' where item_Code=@item_code and code=@code END ;"

                            command &= "IF @DOC_TYPE='PR' AND @STATUS=0 " &
                                                         "BEGIN update sc_serial set status='Available' where item_Code=@item_code and code=@code END ;"
                            command &= "IF @DOC_TYPE='PR' AND @STATUS=1 " &
                                                         "BEGIN update sc_serial set status='Returned' where item_Code=@item_code and code=@code END ;"

                            command &= "IF @DOC_TYPE='DI' AND @STATUS=0 " &
                                                         "BEGIN update sc_serial set status='Available' where item_Code=@item_code and code=@code END ;"
                            command &= "IF @DOC_TYPE='DI' AND @STATUS=1 " &
                                                         "BEGIN update sc_serial set status='Damage' where item_Code=@item_code and code=@code END ;"


                            cmd.Parameters.Clear()
                            cmd.CommandText = command
                            cmd.CommandType = CommandType.Text
                            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                            cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                            cmd.Parameters.AddWithValue("@code", Serial_row("code"))
                            cmd.Parameters.AddWithValue("@item_code", row("item_code"))
                            cmd.Parameters.AddWithValue("@status", Serial_row("Select"))
                            cmd.Parameters.AddWithValue("@tr_trn", tran_trn)

                            cmd.ExecuteNonQuery()
                            ' The extra serial movement through mdl_serial_item is recorded only
                            ' for posted invoices.
                            If doc_status = "P" Then
                                mdl_serial_item.Insert(cmd, row("item_code"), Serial_row("code"), doc_ref, doc_type, "", usr_sales1.cmb_store.ComboBox.SelectedValue)
                            End If

                        Next
                    End If

                End If
                ' Expiry movements use the quantity in base units, qty times factor; for example,
                ' 2 units with factor 12 gives 24. They run inside the same transaction and
                ' receive the status, so the expiry class can tell a draft from a posted invoice.
                If IsNull(row("stock_type"), "") = "ExpiryItem" Then
                    If IsNothing(expiry_item) Then expiry_item = New LanriDex.cls_expiry_item
                    expiry_item.Update_Expiry_Item(cmd,
                                                       row("item_code"),
                                                       row("barcode"),
                                                       row("expire_date"),
                                                       IsNull(row("batch_ref"), ""),
                                                       doc_ref, tran_trn, doc_type,
                                                       row("qty") * row("factor"),
                                                       usr_sales1.cmb_store.SelectedItem("code"),
                                                       doc_status,
                                                       row("production_date"))
                End If

            Next
            cmd.Parameters.Clear()

            ' avg_cost is the sum of item_cost times item_qty over the saved lines. vated_amt sums
            ' loc_tot_amt minus vat_amt over lines that carry VAT only, and is null when no line
            ' does.
            cmd.CommandText = " update so_in_header set avg_cost = (select sum(isnull(item_cost,0) * isnull(item_qty,0)) from so_in_detail where so_in_detail.doc_ref=@doc_Ref),vated_amt = (select sum(loc_tot_amt-vat_amt) from so_in_detail where isnull(vat_amt,0) <> 0 and so_in_detail.doc_ref=@doc_Ref) where doc_ref=@doc_Ref ;"
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_Ref", doc_ref)
            cmd.ExecuteNonQuery()

            ' Posting happens only for status "P", inside the same transaction, so a posting
            ' failure also undoes the invoice rows.
            If doc_status = "P" Then
                Dim IN_base_amt As Decimal = 0D
                Dim IN_vat_amt As Decimal = 0D
                Dim IN_rate As Decimal = CDec(IsNull(txt_rate.Text, 1D))
                Dim IN_disc_amt As Decimal = 0D

                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.CommandText = "SELECT ISNULL(base_amt,0),ISNULL(vat_amt,0),ISNULL(rate,1),ISNULL(disc_amt,0) FROM so_IN_header WHERE doc_ref=@doc_ref"
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                ' Amounts are read back from the header just written. A stored rate of 0 is
                ' treated as 1. The Using block closes the reader before the command is reused.
                Using rdr As SqlClient.SqlDataReader = cmd.ExecuteReader
                    If rdr.Read Then
                        IN_base_amt = rdr.GetDecimal(0)
                        IN_vat_amt = rdr.GetDecimal(1)
                        IN_rate = rdr.GetDecimal(2)
                        IN_disc_amt = rdr.GetDecimal(3)
                        If IN_rate = 0 Then IN_rate = 1D
                    End If
                End Using

                Dim IN_line_disc As Decimal = 0D
                cmd.Parameters.Clear()
                ' Rebuilds the line discounts from the per-unit values, for example 10 × 3 = 30. A
                ' SUM over no lines returns null, which leaves the total at 0.
                cmd.CommandText = "SELECT SUM(ISNULL(disc_amt * ITEM_QTY,0)) FROM SO_IN_DETAIL WHERE doc_ref=@doc_ref"
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                Dim line_discObj = cmd.ExecuteScalar()
                If line_discObj IsNot Nothing AndAlso Not IsDBNull(line_discObj) Then IN_line_disc = CDec(line_discObj)

                ' Header DISC_AMT was saved as 0 above, so this total is in practice the sum of
                ' the line discounts.
                Dim IN_discount_cost_total As Decimal = IN_disc_amt + IN_line_disc

                Dim IN_total_amt_loc As Decimal = IN_base_amt

                Dim rec_acc_ref As String = ""

                cmd.Parameters.Clear()
                ' A missing receivable account throws, which rolls back the whole save.
                cmd.CommandText = "SELECT valuee FROM param WHERE code='receivable_Acc_ref'"
                Dim recObj = cmd.ExecuteScalar()
                If recObj IsNot Nothing AndAlso Not IsDBNull(recObj) Then rec_acc_ref = CStr(recObj)
                If rec_acc_ref = "" Then Throw New ApplicationException("receivable_Acc_ref parameter not defined.")

                Dim sup_acc_ref As String = ""
                cmd.Parameters.Clear()
                ' The customer must have an acc_ref. Otherwise the save fails and is rolled back.
                cmd.CommandText = "SELECT acc_ref FROM cust_master WHERE code=@code"
                cmd.Parameters.AddWithValue("@code", txt_cust_code.Text)
                Dim supPayObj = cmd.ExecuteScalar()
                If supPayObj IsNot Nothing AndAlso Not IsDBNull(supPayObj) Then sup_acc_ref = CStr(supPayObj)
                If sup_acc_ref = "" Then Throw New ApplicationException("Customer account not configured for " & txt_cust_code.Text)

                Dim disc_received_acc_ref As String = ""
                Dim vat_acc_ref As String = ""
                cmd.Parameters.Clear()
                ' Discount and VAT accounts come from this POS's posmaster row. Only the VAT
                ' account falls back to the Param table. A blank discount account means the
                ' discount is not posted, and the credit below is not increased by it.
                cmd.CommandText = "SELECT ISNULL(pos_discount_acc_ref,''),ISNULL(pos_vat_acc_ref,'') FROM posmaster WHERE pos_id=@pid"
                cmd.Parameters.AddWithValue("@pid", Code.pos_id)
                Using rdr2 As SqlClient.SqlDataReader = cmd.ExecuteReader
                    If rdr2.Read Then
                        disc_received_acc_ref = rdr2.GetString(0)
                        vat_acc_ref = rdr2.GetString(1)
                    End If
                End Using
                If String.IsNullOrWhiteSpace(vat_acc_ref) Then
                    cmd.Parameters.Clear()
                    cmd.CommandText = "SELECT valuee FROM Param WHERE code='pos_vat_Acc_ref'"
                    Dim vatObj = cmd.ExecuteScalar()
                    If vatObj IsNot Nothing AndAlso Not IsDBNull(vatObj) Then vat_acc_ref = CStr(vatObj)
                End If

                Dim IN_tran_date As Date = CDate(txt_doc_date.Text)
                Dim IN_tran_desc As String = IsNull(txt_rmarks.Text, "")

                ' tran_ref starts at 0. It is read again after Update_Tran to total the
                ' transaction header.
                Dim IN_entry As New LanriDex.Accounts.DoubleEntery With {
                    .tran_ref = 0,
                    .tran_date = IN_tran_date,
                    .from_doc_ref = doc_ref,
                    .from_doc_type = "IN",
                    .sub_code = txt_cust_code.Text,
                    .sub_name = txt_cust_name.Text,
                    .Description = IN_tran_desc,
                    .Enteries = New System.Collections.Generic.List(Of LanriDex.Accounts.AccountEntery)
                }

                Dim IN_curr_code As String = cmb_currency.SelectedValue
                Dim IN_rate_val As Decimal = IN_rate

                ' The customer account is debited with the base amount and the receivable account
                ' credited with it less any VAT and plus any discount posted below. For example, base
                ' 1150 with VAT 150 gives +1150 and −1000. All entries carry the document currency and
                ' rate.
                IN_entry.Enteries.Add(New LanriDex.Accounts.AccountEntery With {.user_id = Code.usr_id, .curr_code = IN_curr_code, .rate = IN_rate_val, .amt = IN_total_amt_loc, .acc_ref = sup_acc_ref, .descr = IN_tran_desc})

                Dim IN_vat_posted As Boolean = IN_vat_amt > 0 AndAlso vat_acc_ref <> ""
                Dim IN_disc_posted As Boolean = IN_discount_cost_total > 0 AndAlso disc_received_acc_ref <> ""
                Dim IN_sales_amt As Decimal = IN_total_amt_loc
                If IN_vat_posted Then IN_sales_amt -= IN_vat_amt
                If IN_disc_posted Then IN_sales_amt += IN_discount_cost_total
                IN_entry.Enteries.Add(New LanriDex.Accounts.AccountEntery With {.user_id = Code.usr_id, .curr_code = IN_curr_code, .rate = IN_rate_val, .amt = -IN_sales_amt, .acc_ref = rec_acc_ref, .descr = IN_tran_desc})

                ' The VAT entry is added only for a positive VAT amount with a configured account,
                ' for example −150 on a 1150 invoice.
                If IN_vat_posted Then
                    IN_entry.Enteries.Add(New LanriDex.Accounts.AccountEntery With {.user_id = Code.usr_id, .curr_code = IN_curr_code, .rate = IN_rate_val, .amt = -IN_vat_amt, .acc_ref = vat_acc_ref, .descr = IN_tran_desc})
                End If
                ' With base 1150, VAT 150 and discount 50, the entries are +1150 to the customer,
                ' −1050 to receivable, −150 to VAT and +50 to discount, which sum to zero.
                If IN_disc_posted Then
                    IN_entry.Enteries.Add(New LanriDex.Accounts.AccountEntery With {.user_id = Code.usr_id, .curr_code = IN_curr_code, .rate = IN_rate_val, .amt = IN_discount_cost_total, .acc_ref = disc_received_acc_ref, .descr = IN_tran_desc})
                End If

                ' Runs on the invoice's own connection and transaction, so the ledger and invoice
                ' rows commit or roll back together. A False result is turned into an exception.
                Dim IN_posted As Boolean = LanriDex.Accounts.Transactions.Update_Tran(IN_entry, cmd.Connection, cmd.Transaction, Code.usr_id, Code.Default_Currency_Code, LanriDex.Accounts.Transactions.EnteryMode.NormalEntery)
                If Not IN_posted Then
                    Throw New ApplicationException("Failed to post Sales Invoice (IN) accounting.")
                End If
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                ' Sets the transaction header amount to the sum of the positive drAmt values of
                ' its lines.
                cmd.CommandText = "UPDATE acc_tran_header SET amt = (SELECT ISNULL(SUM(ISNULL(drAmt,0)),0) FROM acc_trans_master WHERE tran_ref=@ref AND ISNULL(drAmt,0)>0) WHERE tran_ref=@ref;"
                cmd.Parameters.AddWithValue("@ref", IN_entry.tran_ref)
                cmd.ExecuteNonQuery()
            End If

            cmd.Parameters.Clear()

            ' Sets the final status and modify date. It also stores the customer's current
            ' acc_master balance on the header as read within this transaction. Every item on the
            ' invoice gets its modify date set as well.
            command = "update so_IN_header set modifiy_date =(getdate()),status=@status ," &
                                             "customer_balance=(select balance from acc_master where acc_ref=(select acc_ref from cust_master where code=so_IN_header.cust_code)) " &
                                                                "where doc_ref=@doc_ref ;"

            command &= "update sc_mast set   modifiy_date =(getdate()) where code in (select ITEM_CODE from  so_IN_detail where doc_ref=@doc_ref) ;"

            cmd.CommandText = command
            cmd.CommandType = CommandType.Text
            ' A Nothing status is stored as an empty string.
            cmd.Parameters.AddWithValue("@status", If(doc_status, ""))
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.ExecuteNonQuery()
            ' Everything above becomes permanent only here. txt_doc_ref is filled afterwards, so
            ' it shows a reference only for a committed save.
            doc_Transactions.Commit()
            txt_doc_ref.Text = doc_ref
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then cn.Close() : SqlConnection.ClearAllPools()
            End If
            cn.Dispose()
            cmd.Dispose()
            GC.Collect()
            Return True

        Catch ex As Exception

            ' Disposing the uncommitted transaction rolls it back before the error is shown. The
            ' function then returns False.
            Try
                doc_Transactions.Dispose()
                Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch ex2 As SqlException
            End Try
            Exit Function
        Finally

            If Not IsNothing(doc_Transactions) Then doc_Transactions.Dispose()
            cmd.Dispose()
            cn.Dispose()
            GC.Collect()
        End Try
    End Function
    ''' <summary>
    ''' Loads active currencies. The rate is rounded in SQL to Code.Default_Currency_Decimal places.
    ''' curr_digit is kept for SetCurrency_Decimal, and acc_ref is kept with each row.
    ''' </summary>
    Sub Load_Currency()
        Dim da As SqlDataAdapter
        Dim cmd As SqlCommand
        Try

            Dim command As String = "select code,name,convert(decimal(18," & Code.Default_Currency_Decimal & "),rate)as rate,acc_ref,curr_digit from Curr_Master where isnull(active,0)=1 ;"
            cmd = New SqlCommand(command, Connect)

            Dim ds As New DataSet
            da = New SqlDataAdapter(cmd)
            da.Fill(ds, "curr")
            cmb_currency.DataSource = ds.Tables("curr")
            cmb_currency.ValueMember = "code"
            cmb_currency.DisplayMember = "name"

            cmd.Dispose()
            da.Dispose()

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        Finally
            cmd.Dispose()
            da.Dispose()

        End Try

    End Sub
    ''' <summary>
    ''' Loads the invoice picked in the find dialog. The grid's decimal places are then set from
    ''' that invoice's currency, because load_document does not set them.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        Dim d As New frm_find_document()
        d.doc_type = doc_type
        If d.ShowDialog() = Windows.Forms.DialogResult.OK Then
            load_document(d.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value)
            usr_sales1.SetCurrency_Decimal(cmb_currency.SelectedItem("curr_digit"))
        End If

    End Sub
    ''' <summary>
    ''' Returns the positive numeric trn values of the item lines as a comma list, for example trns
    ''' 5, 0 and 7 give "5,7". It returns Nothing when no line qualifies, and also after an error
    ''' has been shown.
    ''' </summary>
    Function Get_Old_Trn() As String
        Try
            Dim str As String
            Dim str_trn As String
            usr_sales1.dst_doc.Tables("items").AcceptChanges()
            For Each row As DataRow In usr_sales1.dst_doc.Tables("items").Rows
                If IsNumeric(row("trn")) Then
                    If row("trn") > 0 Then
                        If IsNothing(str_trn) Then
                            str_trn = row("trn")
                        Else
                            str_trn = str_trn & "," & row("trn")
                        End If
                    End If
                End If

            Next
            str = str_trn
            Return str_trn

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Delete_Document receives the loaded header set, and the form is cleared only when it reports
    ''' success.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If usr_sales1.Delete_Document(txt_doc_ref.Text, dst_doc, False) Then
            CLEARALL()
        End If
    End Sub

    ''' <summary>
    ''' Runs after usr_sales1 copies lines from another document. The customer is set first because
    ''' its TextChanged handler resets the currency and rate. The source document's date, rate and
    ''' currency are applied after that. The source discount is added to the current one. The source
    ''' reference is appended to the remarks, so remarks "A" and source "X1" give "A-X1".
    ''' </summary>
    Private Sub usr_sales1_Copy_Finished(ByVal From_Doc As System.Data.DataTable, ByVal Copied_Rows As System.Collections.Generic.List(Of System.Data.DataRow)) Handles usr_sales1.Copy_Finished

        Try

            Me.txt_cust_code.Text = From_Doc.Rows(0)("cust_code")
            usr_sales1.txt_disc_amt.Text = IsNull(From_Doc.Rows(0)("disc_amt"), 0) + IsNull(usr_sales1.txt_disc_amt.Text, 0)
            If Me.txt_rmarks.Text = "" Then
                Me.txt_rmarks.Text = From_Doc.Rows(0)("doc_ref")
            Else
                Me.txt_rmarks.Text = Me.txt_rmarks.Text & "-" & From_Doc.Rows(0)("doc_ref")
            End If
            Me.txt_doc_date.Text = From_Doc.Rows(0)("doc_date")
            Me.txt_rate.Text = From_Doc.Rows(0)("RATE")
            Me.cmb_currency.SelectedValue = From_Doc.Rows(0)("Curr")

        Catch ex As Exception
            Code.MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Lists sales reps with an empty image column and their commission, then appends a "0"/"None"
    ''' row. AcceptChanges marks that row as unchanged, and it is selected as the starting value.
    ''' </summary>
    Sub load_Sales_man()

        Try


            Dim cn As SqlConnection = GetConnection(60)
            Dim command As String = "select code as USER_ID,name as USER_NAME ,convert(image,NULL) as img, comision from Sales_Repr ;"
            Dim cmd As New SqlCommand(command, cn)

            Dim ds As New DataSet
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, "sales")
            ds.Tables(0).Rows.Add("0", "None", Nothing, 0)
            ds.AcceptChanges()
            cmb_users.DataSource = ds.Tables(0)
            cmb_users.DisplayMember = "USER_NAME"
            cmb_users.ValueMember = "USER_ID"
            cmb_users.SelectedValue = 0
            SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose()
            cmd.Dispose()
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' The list is reloaded after the dialog closes, so a rep added there becomes selectable.
    ''' </summary>
    Private Sub btn_add_sales_man_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_add_sales_man.Click

        Dim s As New Sales_Person
        s.ShowDialog()
        Me.load_Sales_man()
    End Sub

    ''' <summary>
    ''' The usr_sales1 toolbar is enabled and disabled together with the save button. This is how
    ''' load_document's posted lock also reaches line editing.
    ''' </summary>
    Private Sub Button10_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.EnabledChanged
        usr_sales1.ToolStrip1.Enabled = sender.Enabled
    End Sub

    ''' <summary>
    ''' Ignored until Loaded is set. The currency's master rate goes into txt_rate first.
    ''' SetCurrency may replace it with the saved document's rate. The result is passed to
    ''' usr_sales1 as a Double.
    ''' </summary>
    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedValueChanged
        If Not Loaded Then Exit Sub
        txt_rate.Text = cmb_currency.SelectedItem("rate")
        SetCurrency()
        usr_sales1.Currency_Rate = CDbl(txt_rate.Text)
    End Sub

    ''' <summary>
    ''' Returns while SelectedValue is still a DataRowView, which happens during binding before
    ''' ValueMember takes effect. A loaded invoice keeps its stored rate when its own currency is
    ''' reselected; for example, an invoice saved at 3.70 keeps 3.70 even if the master rate is now
    ''' 3.75. Other currencies take the master rate. Only when no invoice is loaded are the grid's
    ''' decimal places also updated.
    ''' </summary>
    Public Sub SetCurrency()
        If TypeOf cmb_currency.SelectedValue Is DataRowView Then Return
        If Not IsNothing(dst_doc) AndAlso Not IsNothing(dst_doc.Tables(0)) AndAlso dst_doc.Tables(0).Rows.Count > 0 Then
            If IsNull(dst_doc.Tables(0).Rows(0)("CURR"), Code.Default_Currency_Code) = cmb_currency.SelectedValue Then
                txt_rate.Text = dst_doc.Tables(0).Rows(0)("RATE")
            Else
                txt_rate.Text = cmb_currency.SelectedItem("rate")
            End If

        Else
            txt_rate.Text = cmb_currency.SelectedItem("rate").ToString
            usr_sales1.SetCurrency_Decimal(IsNull(cmb_currency.SelectedItem("curr_digit").ToString, Code.Default_Currency_Decimal))
        End If
    End Sub

    ''' <summary>
    ''' Button3 opens the same customer picker as a double-click.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        TextBox4_DoubleClick(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' By now Loaded is True. The handler is called directly because assigning a value that is
    ''' already selected does not raise SelectedValueChanged, and txt_rate would otherwise stay
    ''' unfilled.
    ''' </summary>
    Private Sub SALES_INVOICE_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        cmb_currency.SelectedValue = Code.Default_Currency_Code
        Me.cmb_currency_SelectedValueChanged(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' The carrier list is reloaded after the dialog so that changes made there appear, and the
    ''' selection returns to "Non".
    ''' </summary>
    Private Sub btn_add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_add_freight.Click
        Dim t As New frm_freight_master()
        t.ShowDialog()
        load_freight()
    End Sub

    ''' <summary>
    ''' Shows the selected carrier's multi-line address. The "Non" row clears it. A Nothing value,
    ''' as during rebinding, leaves the text as it is.
    ''' </summary>
    Private Sub cmb_freight_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_freight.SelectedIndexChanged
        If Not IsNothing(cmb_freight.SelectedValue) Then
            If Not IsDBNull(cmb_freight.SelectedValue) Then
                txt_freight.Text = IsNull(cmb_freight.SelectedItem("address"), "")
            Else
                txt_freight.Text = ""
            End If
        End If
    End Sub

    Private Sub txt_to_cust_code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_to_cust_code.TextChanged

    End Sub
    ''' <summary>
    ''' Fills the receiver fields from the picker. The Get_Customer_Info call that follows uses the
    ''' sender code in txt_cust_code, so it refills the main customer fields, not the receiver's.
    ''' </summary>
    Private Sub txt_to_cust_code_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_to_cust_code.DoubleClick
        Dim F As New Cus_List_Help
        F.Backoffice_mode = True
        F.BringToFront()
        If F.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_to_cust_code.Text = IsNull(F.Selected_Customer.Cells("code").Value, "").ToString
            txt_to_cust_name.Text = IsNull(F.Selected_Customer.Cells("name").Value, "").ToString
        End If
        Me.Get_Customer_Info(txt_cust_code.Text, True)
    End Sub

    ''' <summary>
    ''' Button2 opens the same receiver picker.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        txt_to_cust_code_DoubleClick(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' Sets the shared ExportMode flag so that running the report produces a stream in
    ''' ExportedStream. That stream is attached as "&lt;reference&gt;.pdf" to a new e-mail form, and
    ''' ExportedStream is cleared. ExportMode is reset at the end on both branches, so later prints
    ''' are not exported.
    ''' </summary>
    Private Sub btn_send_mail_Click(sender As Object, e As EventArgs) Handles btn_send_mail.Click
        If txt_doc_ref.Text <> "" Then

            Dim d As New frm_send_email
            Dim r As New frmSalesInvoice_Report
            r.txtDocRefFrom.Text = Me.txt_doc_ref.Text
            r.txtDocRefTo.Text = Me.txt_doc_ref.Text
            If cmb_shipment.SelectedIndex <> 4 Then
                r.ComboBox1.SelectedIndex = 1
            End If
            ExportMode = True
            r.btnPrint_Click(Me, New EventArgs)
            Dim File As New MaxEmail.AttachedFile
            File.FileName = txt_doc_ref.Text & ".pdf"
            File.Data = ExportedStream
            ExportedStream = Nothing
            d.Attachments.Add(File)
            d.Show()
        Else
            Code.MsgBox("sorry, there is not selected document to send!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If
        ExportMode = False
    End Sub

    Private Sub usr_sales1_Load(sender As Object, e As EventArgs) Handles usr_sales1.Load

    End Sub
End Class
