' Maintains a sales request (document type "SQ"). The form holds the header fields, the customer
' and the currency, and the usr_sales1 control holds the line items. On load, the form fills the
' currency and salesman lists and then opens a blank document. load_document reads one
' SO_SO_HEADER row into dst_doc and lets usr_sales1 load the lines. SetCurrency and
' Get_Customer_Info check whether dst_doc has a row so that a loaded document keeps its stored
' currency and rate. Save_Document runs as one SQL transaction: upsert the header, rebuild the
' detail lines, set the status and, for status "P", save one purchase request per linked supplier.
' FormLoaded keeps the currency handler idle until Load has finished.
Imports System.Data.SqlClient
Imports System.Globalization
Public Class Sales_Request
    Inherits MyFrmStyle
    Private doc_trn As Integer
    ''' <summary>
    ''' Used to filter header lookups, to number new documents through Code.Auto_Generate, and to
    ''' set the mode of usr_sales1, the Post dialog and the find dialog.
    ''' </summary>
    Dim doc_type As String = "SQ"
    Dim Format1 As CultureInfo = DateCultureHelper.EnglishGregorianCulture
    ''' <summary>
    ''' Header of the current document, rebuilt on every load_document. Table 0 has no rows for a
    ''' new document, and CLEARALL empties it. That empty-or-not state decides whether the stored
    ''' currency and rate win over the master values.
    ''' </summary>
    Private dst_doc As DataSet
    ''' <summary>
    ''' Transaction of the current save. Every command on the connection inside Save_Document must
    ''' carry it, including the ones passed to Code.Auto_Generate and
    ''' cls_purchase_supplier_request.Save.
    ''' </summary>
    Private doc_Transactions As SqlTransaction
    ''' <summary>
    ''' Chooses the exchange rate for the selected currency. If a loaded header stores that same
    ''' currency (the default code when CURR is null), the stored rate is kept. Otherwise the rate
    ''' comes from the currency master row. Decimal places are pushed to usr_sales1 only when no
    ''' header row or dataset exists. Example: a document saved at rate 3.75 while the master now
    ''' says 3.80 shows 3.75 when its own currency is reselected, and shows 3.80 after switching
    ''' away and back on a new document.
    ''' </summary>
    Public Sub SetCurrency()
        ' While the combo is being bound, SelectedValue can be the bound DataRowView rather than a
        ' code. In that case nothing is done, because no code can be compared yet.
        If Not TypeOf (cmb_currency.SelectedValue) Is DataRowView Then
            If Not IsNothing(dst_doc) Then
                If Not IsNothing(dst_doc.Tables(0)) Then
                    If dst_doc.Tables(0).Rows.Count > 0 Then
                        If mycon.IsNull(dst_doc.Tables(0).Rows(0)("CURR"), Code.Default_Currency_Code) = cmb_currency.SelectedValue Then
                            txt_rate.Text = dst_doc.Tables(0).Rows(0)("RATE")
                        Else
                            txt_rate.Text = cmb_currency.SelectedItem("rate")
                        End If
                    Else
                        ' No header row means a new document, so both the master rate and the
                        ' currency's digit count apply. A null curr_digit falls back to
                        ' Code.Default_Currency_Decimal.
                        txt_rate.Text = cmb_currency.SelectedItem("rate")
                        usr_sales1.SetCurrency_Decimal(mycon.IsNull(cmb_currency.SelectedItem("curr_digit"), Code.Default_Currency_Decimal))
                    End If
                Else

                    txt_rate.Text = cmb_currency.SelectedItem("rate")
                    usr_sales1.SetCurrency_Decimal(mycon.IsNull(cmb_currency.SelectedItem("curr_digit"), Code.Default_Currency_Decimal))
                End If
            Else
                txt_rate.Text = cmb_currency.SelectedItem("rate")
                usr_sales1.SetCurrency_Decimal(mycon.IsNull(cmb_currency.SelectedItem("curr_digit"), Code.Default_Currency_Decimal))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Binds cmb_currency to every curr_master row, with name shown and code as value. SetCurrency
    ''' and the change handler later read the rate and curr_digit columns from the selected row, so
    ''' those columns must exist in the table.
    ''' </summary>
    Public Sub load_currency()
        Try

            Dim Conn As SqlConnection = mycon.Get_Connection
            Dim dst As New DataSet
            Dim str As String = "select * from curr_master;"


            Dim comm As New SqlCommand(str, Conn)
            comm.CommandType = CommandType.Text
            Dim da As New SqlDataAdapter(comm)
            ' The adapter opens and closes the connection itself if needed. The DataSet keeps the
            ' rows after the connection is closed below, so binding afterwards works.
            da.Fill(dst, "curr_master")
            If Not IsNothing(Conn) Then
                If Conn.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    Conn.Close()
                End If
                Conn.Dispose()
            End If
            comm.Dispose()
            da.Dispose()
            ' DataSource is set before ValueMember. Until ValueMember is set, SelectedValue
            ' returns the DataRowView, which SetCurrency skips.
            cmb_currency.DataSource = dst.Tables(0)
            cmb_currency.DisplayMember = "name"
            cmb_currency.ValueMember = "code"
            ' The default code is selected only when there is at least one currency. With an empty
            ' table the combo stays unselected.
            If dst.Tables(0).Rows.Count > 0 Then
                cmb_currency.SelectedValue = Code.Default_Currency_Code
            End If

        Catch ex As Exception
            ' Errors are only shown, so form load continues with an empty currency list.
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Ignored until Bank_Load sets FormLoaded, so binding and the first document load during Load
    ''' do not fire it. The rate is first taken from the master row, then SetCurrency may replace it
    ''' with the document's stored rate, and only the final value reaches usr_sales1.Currency_Rate.
    ''' </summary>
    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedValueChanged
        If FormLoaded Then
            If Not IsNothing(cmb_currency.SelectedItem) Then
                txt_rate.Text = cmb_currency.SelectedItem("rate")
                SetCurrency()
                usr_sales1.Currency_Rate = txt_rate.Text
            End If
        End If

    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
    Public Property FormLoaded As Boolean = False

    ''' <summary>
    ''' Load order: default dates, currency list, salesman list, then load_document with an empty
    ''' reference to start a blank document. FormLoaded becomes True last, so currency events raised
    ''' by these steps are skipped.
    ''' </summary>
    Private Sub Bank_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        txt_due_date.Text = Format(Now.Date, GlobalDatedFromat)
        load_currency()
        load_Sales_man()
        load_document("")
        FormLoaded = True
    End Sub

    ''' <summary>
    ''' New document: re-enables Save (Button10) and Delete (Button1). A posted document may have
    ''' disabled them. It then resets dates, reference and currency before loading an empty
    ''' reference. The integer 1 converts to True.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button16.Click
        Button10.Enabled = 1
        Button1.Enabled = 1
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        txt_due_date.Text = Format(Now.Date, GlobalDatedFromat)

        txt_doc_ref.Text = ""
        cmb_currency.SelectedValue = Code.Default_Currency_Code
        load_document("")


    End Sub

    ''' <summary>
    ''' Prints the current reference as a one-document range with all statuses checked, by calling
    ''' the report's print handler directly instead of showing the report form.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim frm As New frmSalesRequest_Report
        frm.txtDocRefFrom.Text = txt_doc_ref.Text
        frm.txtDocRefTo.Text = txt_doc_ref.Text
        frm.Usr_document_status1.chk_all.Checked = True
        frm.btnPrint_Click(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Sums base_amt of the customer's nl_act_tran rows with act_type CUS. Because the query
    ''' aggregates, it returns one row even with no matches, and isnull makes that row 0. A null
    ''' code is sent as an empty string.
    ''' </summary>
    Function Get_Total_Amt(ByVal Cust_code As String) As Decimal

        Dim Conn As New SqlConnection

        Conn = Code.GetConnection(60)

        Dim str As String = "Select isnull(sum (base_amt),0) from nl_act_tran where act_type='CUS' and act_code=@act_code"
        Dim comm As New SqlCommand(str, Conn)
        comm.Parameters.AddWithValue("@act_code", If(Cust_code, ""))
        Dim dr As SqlDataReader

        dr = comm.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            Return dr.Item(0)
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Reads the customer's credit limit. No matching customer gives no row and 0, and a null
    ''' crlimit also gives 0.
    ''' </summary>
    Function Get_Cus_limit(ByVal Cust_code As String) As Decimal

        Dim Conn As New SqlConnection

        Conn = Code.GetConnection(60)

        Dim str As String = "Select isnull(crlimit,0)  from Cust_master where code =@code"
        Dim comm As New SqlCommand(str, Conn)
        comm.Parameters.AddWithValue("@code", If(Cust_code, ""))
        Dim dr As SqlDataReader

        dr = comm.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            Return dr.Item(0)
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Save flow: validate, ask the Post dialog for the status, save, then print and reload.
    ''' Cancelling the dialog stops before anything is written.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button10.Click
        If Check_Input() Then
            Dim state_ As String 'P=posted  - S = saved D=delivery  
            Dim frm_post As New Post(doc_type)
            If frm_post.ShowDialog = Windows.Forms.DialogResult.OK Then
                state_ = frm_post.status
            Else
                Exit Sub
            End If

            ' Commits a cell still being edited into the items table, so the value typed last is
            ' part of the save.
            usr_sales1.DataGridView1.EndEdit()
            usr_sales1.DataGridView1.Refresh()
            If Save_Document(state_) Then
                Dim frm As New frmSalesRequest_Report
                frm.txtDocRefFrom.Text = txt_doc_ref.Text
                frm.txtDocRefTo.Text = txt_doc_ref.Text
                frm.MaskedTextBox1.Text = ""
                frm.MaskedTextBox2.Text = ""
                frm.Usr_document_status1.chk_all.Checked = True
                frm.btnPrint_Click(Me, New EventArgs)
                ' txt_doc_ref now holds the saved (possibly generated) reference. Reloading
                ' re-reads the status, which locks Save and Delete for "P" or "D", and reloads the
                ' lines with their new trn values.
                load_document(txt_doc_ref.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when cust_master has a row for the code. With Reset False it only checks
    ''' existence, as Check_Input does, and leaves every field as it is. With Reset True it clears
    ''' the contact fields and refills them. The currency then comes from the loaded header if there
    ''' is one, else the customer's own currency, else the default. Only SqlException is caught;
    ''' after it is shown the function falls through and returns False.
    ''' </summary>
    Public Function Get_Customer_Info(ByVal codee As String, ByVal Reset As Boolean) As Boolean
        Try
            If Reset = True Then
                txt_address.Text = ""
                txt_phone.Text = ""
                txt_mobile.Text = ""
                txt_cust_name.Text = ""
            End If
            Dim conn As SqlConnection = Code.GetConnection(60)
            Dim str As String = "SELECT        a.EMAIL, a.price_list, a.NAME, a.ADDRESS, a.TEL, a.MOBILE, a.CURR, a.Payterm, b.Rate, a.Shipping, a.CODE FROM            cust_master AS a LEFT OUTER JOIN                          Curr_Master AS b ON a.CURR = b.Code WHERE   a.code=@code"
            Dim comm As New SqlCommand(str, conn)
            comm.Parameters.AddWithValue("@code", If(codee, ""))
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter(comm)
            da.Fill(ds, "info")
            conn.Dispose()
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    With ds.Tables(0).Rows(0)
                        If Reset = True Then
                            txt_email.Text = mycon.IsNull(.Item("email"), "")
                            txt_address.Text = mycon.IsNull(.Item("address"), "")
                            txt_phone.Text = mycon.IsNull(.Item("tel"), "")
                            txt_mobile.Text = mycon.IsNull(.Item("mobile"), "")
                            txt_cust_code.Text = mycon.IsNull(.Item("code"), "")
                            txt_cust_name.Text = mycon.IsNull(.Item("name"), "")
                            ' A loaded document keeps its stored currency and rate, with 1 when
                            ' RATE is null. The rate is written after SelectedValue, so it
                            ' overrides the master rate set by the change handler.
                            If dst_doc.Tables(0).Rows.Count > 0 Then
                                cmb_currency.SelectedValue = mycon.IsNull(dst_doc.Tables(0).Rows(0)("curr"), mycon.IsNull(.Item("curr"), Code.Default_Currency_Code))
                                txt_rate.Text = mycon.IsNull(dst_doc.Tables(0).Rows(0)("rate"), 1)
                            Else
                                ' New document: only the currency is set here. The currency change
                                ' handler then fills the rate from the master row.
                                cmb_currency.SelectedValue = mycon.IsNull(.Item("curr"), Code.Default_Currency_Code)

                            End If

                        End If
                    End With
                    Return True
                End If
            End If
            Return False
        Catch sqex As SqlException
            Code.MsgBox(sqex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Runs on every keystroke. Each partial code triggers a lookup that blanks the contact fields
    ''' until the text matches a customer code exactly.
    ''' </summary>
    Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged
        usr_sales1.Supp_Cust_Code = txt_cust_code.Text
        Get_Customer_Info(txt_cust_code.Text, True)
    End Sub

    ''' <summary>
    ''' Opens the customer help list. Setting txt_cust_code raises TextChanged, which already
    ''' performs the lookup, and the explicit call afterwards runs it again after the name is set.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles txt_cust_code.DoubleClick
        Dim frm As New Cus_List_Help
        frm.Backoffice_mode = True
        frm.BringToFront()
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_cust_code.Text = frm.Selected_Customer.Cells("code").Value
            txt_cust_name.Text = frm.Selected_Customer.Cells("name").Value
            Get_Customer_Info(txt_cust_code.Text, True)
        End If
    End Sub
    ''' <summary>
    ''' Resets the form after a delete. dst_doc must not be Nothing; load_document creates it on
    ''' every call. Clearing its rows makes later currency and customer lookups treat the form as a
    ''' new document. Clearing txt_cust_code fires the customer lookup with an empty code.
    ''' </summary>
    Sub CLEARALL()
        txt_doc_ref.Text = ""
        doc_trn = 0
        dst_doc.Tables(0).Rows.Clear()
        txt_address.Text = ""
        txt_country.Text = ""
        txt_cust_code.Text = ""
        txt_cust_name.Text = ""
        txt_doc_date.Text = Format(Now, GlobalDatedFromat)
        txt_due_date.Text = Format(Now, GlobalDatedFromat)
        txt_mobile.Text = ""
        txt_other_ref.Text = ""
        txt_phone.Text = ""
        txt_rate.Text = 1
        txt_rmarks.Text = ""
        ' Blank lines are rebuilt by Fill_Grid in "SQ" mode. The publisher columns are then shown
        ' for this document type.
        usr_sales1.cmb_store.ComboBox.SelectedValue = Code.Default_Location_Code
        cmb_currency.SelectedValue = Code.Default_Currency_Code
        Button10.Enabled = True
        usr_sales1.doc_type = doc_type
        usr_sales1.Fill_Grid("", Nothing, True)
        usr_sales1.DataGridView1.Columns("publisher").Visible = True
        usr_sales1.DataGridView1.Columns("publisher_name").Visible = True
    End Sub
    ''' <summary>
    ''' The customer must exist in cust_master (checked without touching the fields) and the code
    ''' must not be empty. An unreadable document date is replaced with today instead of failing
    ''' validation. Any exception is shown and makes the function return False.
    ''' </summary>
    Function Check_Input() As Boolean
        Try
            If Not Get_Customer_Info(txt_cust_code.Text, False) Then
                Code.MsgBox("Please,select customer !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_cust_code.Focus()
                Return False
            ElseIf txt_cust_code.Text = "" Then
                Code.MsgBox("Please,select customer !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_cust_code.Focus()
                Return False
            End If
            If Not IsDate(txt_doc_date.Text) Then
                txt_doc_date.Text = Format(Now, GlobalDatedFromat)
            End If
            Return True
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Replaces dst_doc with the header matching both reference and document type. The adapter
    ''' table is named SO_IN_HEADER, but every reader uses index 0. When no row matches, the header
    ''' fields keep their current values and only the lines are reset through usr_sales1.Clear.
    ''' </summary>
    Sub load_document(ByVal doc As String)
        Try
            dst_doc = New DataSet
            Dim Conn As SqlConnection = Code.GetConnection(60)
            Dim str As String = "select * from SO_SO_HEADER where doc_ref=@doc_ref and doc_type=@doc_type;"

            Dim comm As New SqlCommand(str, Conn)
            comm.CommandType = CommandType.Text
            comm.Parameters.AddWithValue("@doc_ref", doc)
            comm.Parameters.AddWithValue("@doc_type", doc_type)
            Dim da As New SqlDataAdapter(comm)
            da.Fill(dst_doc, "SO_IN_HEADER")

            SqlConnection.ClearAllPools()
            Conn.Close()
            Conn.Dispose()
            comm.Dispose()
            da.Dispose()
            If dst_doc.Tables(0).Rows.Count > 0 Then
                With dst_doc.Tables(0).Rows(0)
                    ' Posted and delivered documents lock Save and Delete, with Delete reopened
                    ' for users holding delete_posted_so. Any other status enables both.
                    Select Case .Item("status")
                        Case "P", "D" 'posted 'Delivered
                            Button10.Enabled = False
                            Button1.Enabled = False
                            If Code.GetRights("delete_posted_so", False) = True Then
                                Button1.Enabled = True
                            End If
                        Case Else
                            Button10.Enabled = True
                            Button1.Enabled = True
                    End Select

                    doc_trn = .Item("trn")
                    txt_doc_ref.Text = .Item("doc_ref")
                    txt_other_ref.Text = mycon.IsNull(.Item("cust_ref"), "")

                    ' The currency is set before the rate. If FormLoaded is set, the change
                    ' handler and SetCurrency run, and SetCurrency sees the new dst_doc row and
                    ' keeps its stored rate. The explicit rate assignment then settles the value
                    ' either way.
                    cmb_currency.SelectedValue = mycon.IsNull(.Item("CURR"), Code.Default_Currency_Code)
                    txt_rate.Text = mycon.IsNull(.Item("RATE"), 1)
                    txt_doc_date.Text = Format(CDate(.Item("doc_date")), GlobalDatedFromat)
                    txt_due_date.Text = Format(CDate(.Item("DUEDATE")), GlobalDatedFromat)
                    txt_rmarks.Text = mycon.IsNull(.Item("ANAL1"), "")
                    usr_sales1.txt_disc_amt.Text = mycon.IsNull(.Item("DISC_AMT"), 0)
                    usr_sales1.txt_amt.Text = mycon.IsNull(.Item("TRAN_AMT"), 0)
                    usr_sales1.txt_net_amt.Text = mycon.IsNull(.Item("BASE_AMT"), 0)
                    ' Setting the code fires the customer lookup with Reset, which refills contact
                    ' fields from cust_master. The next lines overwrite name, phone, mobile and
                    ' address with the values stored on the document.
                    txt_cust_code.Text = .Item("CUST_CODE")
                    txt_cust_name.Text = .Item("CUST_NAME")
                    txt_phone.Text = .Item("TEL")
                    txt_mobile.Text = .Item("MOBILE")
                    txt_address.Text = .Item("ADDRESS")
                End With
            End If

            ' Passes whatever reference is in the box. That is the loaded reference when a header
            ' was found; for a new document the caller has already blanked it.
            usr_sales1.Clear(txt_doc_ref.Text, doc_type, True)


        Catch sqex As SqlException
            Code.MsgBox(sqex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only after commit. Steps in order: number a new document, insert or update the
    ''' header, delete and re-insert all detail lines, set the status and, for "P", create supplier
    ''' purchase requests. All steps run on one connection and transaction. Any exception shows a
    ''' message and returns False with nothing committed, because disposing an uncommitted
    ''' SqlTransaction rolls it back.
    ''' </summary>
    Public Function Save_Document(ByVal doc_status As String) As Boolean
        Dim doc_ref As String = txt_doc_ref.Text
        Dim cn As SqlConnection = Code.GetConnection(60)
        Dim comm As SqlCommand = cn.CreateCommand
        Dim str As String
        Try

            doc_Transactions = cn.BeginTransaction
            comm.Connection = cn
            comm = cn.CreateCommand
            ' SqlClient rejects commands on a connection with a pending local transaction unless
            ' the command carries that transaction.
            comm.Transaction = doc_Transactions
            ' A blank reference means a new document. Its number is generated inside the
            ' transaction, and txt_doc_ref shows it only after commit.
            If doc_ref = "" Then
                doc_ref = Code.Auto_Generate(comm, doc_type)
            End If

            ' Insert or update is decided by counting headers with this doc_ref only, regardless
            ' of document type. The UPDATE below is keyed the same way.
            str = "declare @counter int ;set @counter = (select count(*) from so_so_header where doc_ref=@doc_ref) ;"
            str += "if @counter=0  begin INSERT INTO [SO_SO_HEADER] ( " & _
                "    COMPANY, " & _
                "    DOC_REF, " & _
                "    DOC_TYPE, " & _
                "    DOC_DATE, " & _
                "    CUST_CODE, " & _
                "    CUST_NAME, " & _
                "    TEL, " & _
                "    MOBILE, " & _
                "    ADDRESS, " & _
                "    Term_code, " & _
                "    Price_code, " & _
                "    locn_code, " & _
                "    cust_ref, " & _
                "    cust_Date, " & _
                "    LPO_NO, " & _
                "    LPO_DATE, " & _
                "    CURR, " & _
                "    RATE, " & _
                "    CUST_AMT, " & _
                "    BASE_AMT, " & _
                "    DUEDATE, " & _
                "    TRAN_AMT, " & _
                "    DISC_AMT, " & _
                "    DISC_PER, " & _
                "    ANAL1, " & _
                "    ANAL2, " & _
                "    ANAL3, " & _
                "     " & _
                "    USR, " & _
                "    ROLE, " & _
                "     loc_curr, vat_amt   ) "

            str += "VALUES ( " & _
                "   @COMPANY, " & _
                "    @DOC_REF, " & _
                "    @DOC_TYPE, " & _
                "    @DOC_DATE, " & _
                "    @CUST_CODE, " & _
                "    @CUST_NAME, " & _
                "    @TEL, " & _
                "    @MOBILE, " & _
                "    @ADDRESS, " & _
                "    @Term_code, " & _
                "    @Price_code, " & _
                "    @locn_code, " & _
                "    @cust_ref, " & _
                "    @cust_Date, " & _
                "    @LPO_NO, " & _
                "    @LPO_DATE, " & _
                "    @CURR, " & _
                "    convert(decimal(20,6),@RATE), " & _
                "    convert(money,@CUST_AMT), " & _
                "    convert(money,@BASE_AMT), " & _
                "    @DUEDATE, " & _
                "    convert(money,@TRAN_AMT), " & _
                "    convert(decimal(20,3),@DISC_AMT), " & _
                "    convert(decimal(20,3),@DISC_PER), " & _
                "    @ANAL1, " & _
                "    @ANAL2, " & _
                "    @ANAL3, " & _
                "     " & _
                "    @USR, " & _
                "    @ROLE, " & _
                "     @loc_curr, @vat_amt) end "

            str += "if @counter>0  begin  UPDATE [SO_SO_HEADER] SET " & _
                "    COMPANY = @COMPANY, " & _
                "    DOC_TYPE = @DOC_TYPE, " & _
                "    DOC_DATE = @DOC_DATE, " & _
                "    CUST_CODE = @CUST_CODE, " & _
                "    CUST_NAME = @CUST_NAME, " & _
                "    TEL = @TEL, " & _
                "    MOBILE = @MOBILE, " & _
                "    ADDRESS = @ADDRESS, " & _
                "    Term_code = @Term_code, " & _
                "    Price_code = @Price_code, " & _
                "    locn_code = @locn_code, " & _
                "    cust_ref = @cust_ref, " & _
                "    cust_Date = @cust_Date, " & _
                "    LPO_NO = @LPO_NO, " & _
                "    LPO_DATE = @LPO_DATE, " & _
                "    CURR = @CURR, " & _
                "    RATE = @RATE, " & _
                "    CUST_AMT = @CUST_AMT, " & _
                "    BASE_AMT = @BASE_AMT, " & _
                "    DUEDATE = @DUEDATE, " & _
                "    TRAN_AMT = @TRAN_AMT, " & _
                "    DISC_AMT = @DISC_AMT, " & _
                "    DISC_PER = @DISC_PER, " & _
                "    ANAL1 = @ANAL1, " & _
                "    ANAL2 = @ANAL2, " & _
                "    ANAL3 = @ANAL3, " & _
                "   USR = @USR, " & _
                "    ROLE = @ROLE, loc_curr=@loc_curr, vat_amt=@vat_amt  Where  " & _
                "    DOC_REF = @DOC_REF end  "


            comm.Parameters.Clear()
            comm.CommandText = str
            comm.CommandType = CommandType.Text
            ' Company is the fixed code "01" on every save.
            comm.Parameters.AddWithValue("@COMPANY", "01")
            comm.Parameters.AddWithValue("@vat_amt", mycon.IsNull(usr_sales1.txt_vat.Text, 0))
            comm.Parameters.AddWithValue("@DOC_REF", doc_ref)
            comm.Parameters.AddWithValue("@DOC_TYPE", doc_type)
            ' DOC_DATE is sent as text formatted with GlobalDatedFromat, while cust_Date and
            ' LPO_DATE are sent as DateTime values from the same box.
            comm.Parameters.AddWithValue("@DOC_DATE", Format(CDate(txt_doc_date.Text), GlobalDatedFromat))
            comm.Parameters.AddWithValue("@CUST_CODE", txt_cust_code.Text)
            comm.Parameters.AddWithValue("@CUST_NAME", txt_cust_name.Text)
            comm.Parameters.AddWithValue("@TEL", txt_phone.Text)
            comm.Parameters.AddWithValue("@MOBILE", txt_mobile.Text)
            comm.Parameters.AddWithValue("@ADDRESS", txt_address.Text)
            comm.Parameters.AddWithValue("@Term_code", "")
            comm.Parameters.AddWithValue("@Price_code", usr_sales1.cmb_price_list.ComboBox.SelectedValue)
            comm.Parameters.AddWithValue("@locn_code", usr_sales1.cmb_store.ComboBox.SelectedValue)
            comm.Parameters.AddWithValue("@cust_ref", txt_other_ref.Text)
            comm.Parameters.AddWithValue("@cust_Date", CDate(txt_doc_date.Text))
            comm.Parameters.AddWithValue("@LPO_NO", "")
            comm.Parameters.AddWithValue("@LPO_DATE", CDate(txt_doc_date.Text))
            comm.Parameters.AddWithValue("@CURR", mycon.IsNull(cmb_currency.SelectedValue, Code.Default_Currency_Code))
            comm.Parameters.AddWithValue("@RATE", mycon.IsNull(txt_rate.Text, 1))
            ' Both customer and base amount take the net amount from usr_sales1. The rate is
            ' stored alongside but not applied here.
            comm.Parameters.AddWithValue("@CUST_AMT", mycon.IsNull(usr_sales1.txt_net_amt.Text, 0))
            comm.Parameters.AddWithValue("@BASE_AMT", mycon.IsNull(usr_sales1.txt_net_amt.Text, 0))
            ' If the due date text is not a valid date, the due date falls back to the document
            ' date.
            comm.Parameters.AddWithValue("@DUEDATE", If(IsDate(txt_due_date.Text), CDate(txt_due_date.Text), CDate(txt_doc_date.Text)))
            comm.Parameters.AddWithValue("@TRAN_AMT", mycon.IsNull(usr_sales1.txt_amt.Text, 0))
            ' The header discount amount is always stored as 0. Line discounts are stored per
            ' detail row below.
            comm.Parameters.AddWithValue("@DISC_AMT", 0D)
            comm.Parameters.AddWithValue("@DISC_PER", mycon.IsNull(usr_sales1.txt_disc_perc.Text, 0))
            comm.Parameters.AddWithValue("@ANAL1", txt_rmarks.Text)
            comm.Parameters.AddWithValue("@ANAL2", "")
            comm.Parameters.AddWithValue("@ANAL3", "")
            comm.Parameters.AddWithValue("@USR", usr_id)
            comm.Parameters.AddWithValue("@ROLE", role)

            comm.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
            comm.Parameters.AddWithValue("@TRN", doc_trn)
            comm.Parameters.AddWithValue("@loc_curr", Code.Default_Currency_Code)
            comm.ExecuteNonQuery()

            str = Nothing
            comm.Parameters.Clear()
            ' The lines are rebuilt from scratch on every save, together with the serial rows of
            ' this reference. Detail trn values therefore change after each save.
            comm.CommandText = "delete SO_SO_DETAIL where doc_ref=@doc_ref;delete so_in_serials where doc_ref=@doc_ref;"
            comm.CommandType = CommandType.Text
            comm.Parameters.AddWithValue("@doc_ref", doc_ref)
            comm.ExecuteNonQuery()

            ' Makes sure the items table has publisher and publisher_name columns. It also makes
            ' sure a companion items_supp table with the same schema exists in usr_sales1.dst_doc;
            ' it is created only once and emptied on every save. AcceptChanges marks all current
            ' item rows as unchanged.
            Dim itemsSupp As DataTable
            If Not usr_sales1.dst_doc.Tables.Contains("items_supp") Then
                If Not usr_sales1.dst_doc.Tables("items").Columns.Contains("publisher") Then
                    usr_sales1.dst_doc.Tables("items").Columns.Add("publisher", GetType(String))
                End If
                If Not usr_sales1.dst_doc.Tables("items").Columns.Contains("publisher_name") Then
                    usr_sales1.dst_doc.Tables("items").Columns.Add("publisher_name", GetType(String))
                End If
                usr_sales1.dst_doc.Tables("items").AcceptChanges()
                itemsSupp = usr_sales1.dst_doc.Tables("items").Copy
                itemsSupp.TableName = "items_supp"
                usr_sales1.dst_doc.Tables.Add(itemsSupp)
                itemsSupp.Dispose()
            End If
            usr_sales1.dst_doc.Tables("items_supp").Rows.Clear()
            ' Lines are written in ascending trn order so they keep their original sequence. Rows
            ' whose unit is empty or null, such as blank grid rows, are skipped.
            For Each row As DataRow In usr_sales1.dst_doc.Tables("items").Select("", "trn asc")

                If mycon.IsNull(row("unit"), "") <> "" Then
                    ' The line cost is the item's current AVG_COST from SC_MAST at save time, or 0
                    ' if missing. After the insert, @tran_trn receives the highest trn in
                    ' SO_SO_DETAIL.
                    str = "declare @cost decimal(18,6)  ;"
                    str += "SET @cost = (SELECT isnull(AVG_COST,0) FROM SC_MAST WHERE CODE=@ITEM_CODE);"
                    str += "insert into SO_SO_DETAIL (total_line_discount,barcode,item_cost,DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY, ITEM_FACTOR,DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT,ITEM_PRICE_FOR,ITEM_PRICE,disc_amt_loc, single_price,vat_amt,comment,local_price,taxHeaderID,taxPercentage,taxList,taxValues,vatCategory)  "
                    str += "values(@total_line_discount,@barcode,@cost,@DOC_REF,@LINE_TYPE,@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY, @factor,@DISC_AMT,@DISC_PERC,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,@disc_amt_loc, @LOC_TOT_AMT,@vat_amt,@comment,@local_price,@taxHeaderID,@taxPercentage,@taxList,@taxValues,@vatCategory);set @tran_trn = (select max(trn) from  SO_SO_DETAIL); "

                    comm.Parameters.Clear()
                    comm.CommandText = str
                    comm.CommandType = CommandType.Text
                    comm.Parameters.AddWithValue("@barcode", row("barcode"))
                    comm.Parameters.AddWithValue("@vat_amt", mycon.IsNull(row("vat_amt"), 0))
                    comm.Parameters.AddWithValue("@DOC_REF", doc_ref)
                    comm.Parameters.AddWithValue("@LINE_TYPE", "S")
                    comm.Parameters.AddWithValue("@LOCN_CODE", usr_sales1.cmb_store.ComboBox.SelectedValue)
                    comm.Parameters.AddWithValue("@ITEM_CODE", row("item_code"))
                    comm.Parameters.AddWithValue("@ITEM_DESCR", row("Name"))
                    comm.Parameters.AddWithValue("@ITEM_QTY", row("qty"))
                    comm.Parameters.AddWithValue("@ITEM_UNIT", row("unit"))
                    comm.Parameters.AddWithValue("@FACTOR", row("factor"))
                    comm.Parameters.AddWithValue("@ITEM_PRICE", row("price"))
                    ' Per-unit discount equals the line discount divided by the quantity. Example:
                    ' discount 10 on qty 4 stores 2.5 here and 10 in total_line_discount. A qty of
                    ' 0 stores 0 instead of dividing; a null qty counts as 1 for that check.
                    comm.Parameters.AddWithValue("@DISC_AMT", If(mycon.IsNull(row("qty"), 1) = 0, 0, row("discount") / row("qty")))
                    comm.Parameters.AddWithValue("@total_line_discount", row("discount"))
                    comm.Parameters.AddWithValue("@DISC_PERC", 0)
                    ' Local and foreign line totals both take Total, and single_price is also
                    ' bound to @LOC_TOT_AMT in the SQL.
                    comm.Parameters.AddWithValue("@LOC_TOT_AMT", mycon.IsNull(row("Total"), 0))
                    comm.Parameters.AddWithValue("@FOR_TOT_AMT", mycon.IsNull(row("Total"), 0))
                    comm.Parameters.AddWithValue("@ITEM_PRICE_FOR", row("price"))
                    comm.Parameters.AddWithValue("@USR", usr_id)
                    comm.Parameters.AddWithValue("@trn", mycon.IsNull(row("trn"), 0))

                    ' Declared InputOutput so the value set by the SQL above comes back on the
                    ' parameter. The size is needed for the output direction.
                    comm.Parameters.AddWithValue("@tran_trn", 0)
                    comm.Parameters("@tran_trn").Direction = ParameterDirection.InputOutput
                    comm.Parameters("@tran_trn").Size = 1000
                    comm.Parameters.AddWithValue("@disc_amt_loc", 0)
                    comm.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                    comm.Parameters.AddWithValue("@comment", row("comment"))
                    comm.Parameters.AddWithValue("@local_price", row("local_price"))
                    comm.Parameters.AddWithValue("@taxHeaderID", row("taxHeaderID"))
                    comm.Parameters.AddWithValue("@taxPercentage", row("taxPercentage"))
                    comm.Parameters.AddWithValue("@taxList", row("taxList"))
                    comm.Parameters.AddWithValue("@taxValues", row("taxValues"))
                    comm.Parameters.AddWithValue("@vatCategory", row("vatCategory"))


                    comm.ExecuteNonQuery()

                End If
            Next

            ' The status is written in its own statement after the lines. A Nothing status is
            ' stored as an empty string.
            comm.Parameters.Clear()
            comm.CommandText = "update SO_SO_header set status=@status where doc_ref=@doc_ref"
            comm.CommandType = CommandType.Text
            comm.Parameters.AddWithValue("@status", If(doc_status, ""))
            comm.Parameters.AddWithValue("@doc_ref", doc_ref)
            comm.ExecuteNonQuery()

            ' For posted documents, reads the just-inserted lines (visible inside the same
            ' transaction) joined to their linked suppliers. Inner joins drop items with no
            ' PO_SUPP_ITEM link. An item linked to several suppliers appears once per supplier.
            ' price is the first buy_price found in SO_sALES_DETAIL for the same item and barcode,
            ' or 0.
            If doc_status = "P" Then
                comm.Parameters.Clear()
                str = ""
                str += "SELECT   TOP (100) PERCENT isnull((SELECT  top(1)  buy_price FROM  SO_sALES_DETAIL  WHERE   (item_code = SO_SO_DETAIL.ITEM_CODE) AND (barcode = SO_SO_DETAIL.barcode)),0) AS price, PO_SUPP_ITEM.SUPP_CODE, vw_supplier_party.Name AS publisher_name, " & _
                                "                         SO_SO_DETAIL.barcode, SO_SO_DETAIL.LOCN_CODE, SO_SO_DETAIL.ITEM_CODE, SO_SO_DETAIL.ITEM_DESCR AS name, SO_SO_DETAIL.DOC_REF, " & _
                                "                         SO_SO_DETAIL.ITEM_QTY AS qty, SO_SO_DETAIL.ITEM_UNIT AS unit, SO_SO_DETAIL.ITEM_FACTOR AS factor, " & _
                                "                         SO_SO_DETAIL.DISC_AMT AS discount, SO_SO_DETAIL.LOC_TOT_AMT AS Total, SO_SO_DETAIL.TRN, SO_SO_DETAIL.vat_amt, SO_SO_DETAIL.comment, SO_SO_DETAIL.local_price, " & _
                                "                         SO_SO_DETAIL.DOC_REF AS from_doc_ref, Curr_Master.Rate, Curr_Master.Code AS curr_code FROM            dbo.vw_supplier_party INNER JOIN " & _
                                "                         PO_SUPP_ITEM ON vw_supplier_party.Code = PO_SUPP_ITEM.SUPP_CODE INNER JOIN " & _
                                "                         SO_SO_DETAIL ON PO_SUPP_ITEM.ITEM_CODE = SO_SO_DETAIL.ITEM_CODE LEFT OUTER JOIN " & _
                                "                         Curr_Master ON vw_supplier_party.Curr = Curr_Master.Code            where SO_SO_DETAIL.doc_ref=@doc_ref ;"
                comm.CommandText = str
                comm.CommandType = CommandType.Text
                comm.Parameters.AddWithValue("@doc_ref", doc_ref)
                Dim supp_dst As New DataSet
                Dim da As New SqlDataAdapter(comm)
                da.Fill(supp_dst, "supp")
                ' Reduces the lines to distinct supplier, name, currency and rate combinations.
                ' Example: lines A and B from supplier S1 and line C from S2 give two rows, so two
                ' purchase requests.
                Dim dtsuppcat As DataTable = supp_dst.Tables("supp").DefaultView.ToTable(True, "SUPP_CODE", "publisher_name", "curr_code", "RATE")
                For Each row As DataRow In dtsuppcat.Rows
                    If Not mycon.IsNull(row("SUPP_CODE"), "") = "" Then
                        Dim obj_pur_Request As New cls_purchase_supplier_request
                        ' Filters the view to this supplier's lines and copies them as distinct
                        ' rows into a table renamed "items", which Save receives as its item set.
                        supp_dst.Tables("supp").DefaultView.RowFilter = "SUPP_CODE='" & row("SUPP_CODE") & "'"
                        Dim itemsToSave As New DataSet
                        itemsToSave.Tables.Add(supp_dst.Tables("supp").DefaultView.ToTable(True))
                        itemsToSave.Tables(0).TableName = "items"
                        ' Save receives the same command and therefore runs inside this
                        ' transaction. This document's reference is passed as the source
                        ' reference, and the supplier's currency and rate are passed, with the
                        ' default code and 1 when null.
                        obj_pur_Request.Save(comm, "", "O", Format(CDate(txt_doc_date.Text), GlobalDatedFromat), row("SUPP_CODE"), mycon.IsNull(row("publisher_name"), ""), usr_sales1.cmb_store.ComboBox.SelectedValue, txt_other_ref.Text, 0, mycon.IsNull(usr_sales1.txt_amt.Text, 0), 0, 0, txt_rmarks.Text, 0, "", itemsToSave, doc_ref, usr_sales1.cmb_price_list.ComboBox.SelectedValue, mycon.IsNull(row("curr_code"), Code.Default_Currency_Code), mycon.IsNull(row("RATE"), 1))
                        itemsToSave.Dispose()
                    End If
                Next
                dtsuppcat.Dispose()
            End If
            ' Nothing is kept unless every step above succeeded; the commit happens only here.
            doc_Transactions.Commit()
            txt_doc_ref.Text = doc_ref


            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                    SqlConnection.ClearAllPools()
                End If

            End If
            cn.Dispose()
            comm.Dispose()

            GC.Collect()
            Return True
        Catch ex As Exception
            Try
                doc_Transactions.Dispose()
                Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch sqlex As SqlException
            End Try
        Finally
            ' Also runs after a successful commit and return.
            If Not IsNothing(doc_Transactions) Then
                doc_Transactions.Dispose()
            End If
            cn.Dispose()
            GC.Collect()
        End Try
    End Function

    ''' <summary>
    ''' Opens the find dialog for "SQ" documents. On OK it refreshes the salesman list and loads the
    ''' reference in the "Doc Ref" cell of the first selected row, so a row must be selected.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim frm As New frm_find_document
        frm.doc_type = doc_type
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            load_Sales_man()
            load_document(frm.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value)
        End If
    End Sub
    ''' <summary>
    ''' Builds a comma-separated list of the positive numeric trn values in the items table, or
    ''' Nothing when there are none. Example: trns 5, 0 and 7 give "5,7". AcceptChanges runs first,
    ''' so deleted rows are gone before the loop.
    ''' </summary>
    Function Get_Old_Trn() As String
        Try
            Dim strOld_trn As String
            Dim Old_trn As String
            usr_sales1.dst_doc.Tables("items").AcceptChanges()
            For Each dr As DataRow In usr_sales1.dst_doc.Tables("items").Rows
                If IsNumeric(dr("trn")) = True Then
                    If dr("trn") > 0 Then
                        If IsNothing(Old_trn) Then
                            Old_trn = dr("trn")
                        Else
                            Old_trn &= "," & dr("trn")
                        End If
                    End If
                End If
            Next
            strOld_trn = Old_trn
            Return strOld_trn
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Deletion is done by usr_sales1 with the reference and header dataset. The form is cleared
    ''' only if it reports success.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If usr_sales1.Delete_Document(txt_doc_ref.Text, dst_doc, False) = True Then
            CLEARALL()
        End If

    End Sub

    ''' <summary>
    ''' After usr_sales1 copies lines from another document, the source's customer and date are
    ''' taken over; the customer code fires the customer lookup. The source header discount is added
    ''' to the current one. Example: current 5 plus source 3 gives 8.
    ''' </summary>
    Private Sub usr_sales1_Copy_Finished(ByVal From_Doc As DataTable, ByVal Copied_Rows As List(Of DataRow)) Handles usr_sales1.Copy_Finished
        txt_cust_code.Text = From_Doc.Rows(0).Item("cust_code")
        usr_sales1.txt_disc_amt.Text = mycon.IsNull(From_Doc.Rows(0).Item("disc_amt"), 0) + mycon.IsNull(usr_sales1.txt_disc_amt.Text, 0)
        txt_doc_date.Text = From_Doc.Rows(0).Item("doc_date")
    End Sub

    ''' <summary>
    ''' Combines active sales users and sales representatives into one list. The second query
    ''' aliases its columns to match the first, so Merge lines them up. Fill names the result tables
    ''' "sales" and "sales1", and they are used by index.
    ''' </summary>
    Sub load_Sales_man()
        Try

            Dim Conn As SqlConnection = Code.GetConnection(60)
            Dim str As String = "select USER_ID,USER_NAME,img,comision from USERMAST where isnull(delflag,'N')<>'Y' and isnull(is_sales,0) = 'True' ;select code as USER_ID,name as USER_NAME ,convert(image,NULL) as img, comision from Sales_Repr ;"
            Dim comm As New SqlCommand(str, Conn)
            Dim dst As New DataSet
            Dim da As New SqlDataAdapter(comm)
            da.Fill(dst, "sales")

            dst.Tables(0).Merge(dst.Tables(1), True)
            ' The values follow the column order USER_ID, USER_NAME, img, comision, adding a
            ' "None" entry with id "0" for documents without a salesman.
            dst.Tables(0).Rows.Add("0", "None", Nothing, 0)
            dst.AcceptChanges()
            cmb_users.DataSource = dst.Tables(0)
            cmb_users.DisplayMember = "USER_NAME"
            cmb_users.ValueMember = "USER_ID"
            cmb_users.SelectedValue = 0


            SqlConnection.ClearAllPools()
            Conn.Close()
            Conn.Dispose()
            comm.Dispose()
        Catch sqex As SqlException
            Code.MsgBox(sqex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    ''' <summary>
    ''' After the salesman dialog closes, the list is rebuilt so a newly added person appears. The
    ''' selection returns to the initial value.
    ''' </summary>
    Private Sub btn_add_sales_man_Click(sender As Object, e As EventArgs) Handles btn_add_sales_man.Click
        Dim f As New Sales_Person
        f.ShowDialog()
        load_Sales_man()
    End Sub

    ''' <summary>
    ''' The line toolbar follows the Save button, so a posted or delivered document also locks line
    ''' editing.
    ''' </summary>
    Private Sub Button10_EnabledChanged(sender As Object, e As EventArgs) Handles Button10.EnabledChanged
        usr_sales1.ToolStrip1.Enabled = sender.Enabled
    End Sub


    ''' <summary>
    ''' Runs the same customer help flow as double-clicking the code box.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        TextBox4_DoubleClick(sender, New EventArgs)
    End Sub

    Private Sub cmb_currency_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' By this point FormLoaded is True. The handler is called directly so the rate and
    ''' usr_sales1.Currency_Rate are set even if reselecting the default did not change the value.
    ''' </summary>
    Private Sub Sales_Request_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        cmb_currency.SelectedValue = Code.Default_Currency_Code
        cmb_currency_SelectedValueChanged(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' Only for a saved document. ExportMode makes the report print go to ExportedStream. The
    ''' stream is attached as "&lt;ref&gt;.pdf" and the shared stream is cleared. ExportMode is
    ''' reset on both branches.
    ''' </summary>
    Private Sub btn_send_mail_Click(sender As Object, e As EventArgs) Handles btn_send_mail.Click
        If txt_doc_ref.Text <> "" Then
            Dim frm As New frm_send_email
            frm.txt_send_to.Text = txt_email.Text

            Dim rfm As New frmSalesRequest_Report
            ExportMode = True
            rfm.txtDocRefFrom.Text = txt_doc_ref.Text
            rfm.txtDocRefTo.Text = txt_doc_ref.Text
            rfm.btnPrint_Click(Me, New EventArgs)
            Dim att As New maxmail.MaxEmail.AttachedFile
            att.FileName = txt_doc_ref.Text & ".pdf"
            att.Data = ExportedStream
            ExportedStream = Nothing
            frm.Attachments.Add(att)
            frm.Show()
        Else
            Code.MsgBox("sorry, there is not selected document to send!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If
        ExportMode = False
    End Sub
End Class
