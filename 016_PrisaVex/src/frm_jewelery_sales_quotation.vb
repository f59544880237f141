' Runs a sales quotation screen: it loads, edits, saves, prints, emails and deletes documents of
' type "QU", keeping headers in SO_SO_HEADER, lines in SO_SO_DETAIL and terms in sc_doc_terms. The
' item grid, line totals and deletion are handled by the embedded usr_sales1 control, while this
' form owns the header fields and the customer. Load reads system parameters and calls
' load_document. The save button then runs Check_Input, asks the Post dialog for a status, runs
' Save_Document in one transaction, prints through Print_Invoice and reloads. Shared state is
' dst_doc (header and terms from load_document, read back by Save_Document) and doc_trn, where
' zero means insert and a positive value means update.
Imports GreenTech.Code
Imports GreenTech.mycon
Imports System.Data.SqlClient
Imports System.Text
Imports MaxMail

Public Class frm_jewelery_sales_quotation

    ''' <summary>
    ''' trn of the loaded header row. Zero sends Save_Document's batch down the INSERT branch and a
    ''' positive value down the UPDATE branch; CLEARALL resets it to zero.
    ''' </summary>
    Public Property doc_trn As Integer
    ''' <summary>
    ''' Document type used to filter loads, number new documents, tag saved rows and scope the find
    ''' dialog.
    ''' </summary>
    Public Property doc_type As String = "QU"
    ''' <summary>
    ''' When set to a non-empty ref, Save_Document writes the saved quotation ref into
    ''' cust_subscription_master.inv_doc_ref for that ref, inside the same transaction as the
    ''' document.
    ''' </summary>
    Public Property From_Healthy_Doc_Ref As String
    Public Property From_Dental_Appointment_Doc_Ref As String
    ''' <summary>
    ''' Document ref loaded when the form opens; the default empty string matches no header, so the
    ''' form opens blank.
    ''' </summary>
    Public Property Selected_Doc_ref As String = ""
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns True when some other header (a doc_ref different from the one on screen) already
    ''' carries this value as cust_ref, so True means "already used". If IsNull gives back an empty
    ''' string, the method returns False without querying. After an exception it shows the message
    ''' and yields the default False.
    ''' </summary>
    Function Valid_Other_Ref(other_ref As String) As Boolean
        Try
            If Not IsNull(other_ref, "") = "" Then
                ' Excluding the current doc_ref stops a document from counting its own cust_ref
                ' when it is checked again after saving.
                Dim st As String = "select cust_ref from SO_SO_HEADER where cust_ref=@other_ref and doc_ref <> @doc_ref"
                Dim cmd As New SqlCommand(st, Connect)
                cmd.Parameters.AddWithValue("@other_ref", other_ref)
                cmd.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
                Dim dt As New DataTable
                dt.Load(cmd.ExecuteReader)
                If dt.Rows.Count > 0 Then
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Builds a message that lists every header with this cust_ref, including the current document,
    ''' as one "Doc Ref. … Date :…" line per row. For empty input only the heading sentence is
    ''' returned.
    ''' </summary>
    Function Get_Used_Other_Ref(other_ref As String) As String
        Try
            Dim str As New StringBuilder
            If Not IsNull(other_ref, "") = "" Then
                Dim st As String = "select doc_ref,doc_date,cust_ref from SO_SO_HEADER where cust_ref=@other_ref"
                Dim cmd As New SqlCommand(st, Connect)
                cmd.Parameters.AddWithValue("@other_ref", other_ref)
                Dim dt As New DataTable
                dt.Load(cmd.ExecuteReader)
                For Each r As DataRow In dt.Rows
                    str.AppendLine("Doc Ref. " & r("doc_ref") & " Date :" & r("doc_date"))
                Next
            End If
            Return "This ref used in listed document before " & vbNewLine & str.ToString
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    Public Property Effect_Stock As String
    ''' <summary>
    ''' Set True only at the end of Load, so the customer Validated handler ignores events raised
    ''' while load_document fills the form.
    ''' </summary>
    Public Property Loaded As Boolean = False
    ''' <summary>
    ''' Copied into usr_sales1 so the grid applies the same stock rule as the form.
    ''' </summary>
    Public Property check_stock_before_sales As Boolean = False
    Private Sub dental_sales_invoice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        usr_sales1.btn_sales_return.Visible = True
        usr_sales1.btn_purchase.Visible = True
        usr_sales1.lbl_avg_cost.Visible = False
        usr_sales1.desc_avgcost.Visible = False
        ' Only the exact text "Yes" turns the stock block on; any other value, or a missing
        ' parameter mapped to "No", leaves it off.
        Dim block_sales_no_stock As String = IsNull(get_system_parameter_value("block_sales_no_stock"), "No")
        If block_sales_no_stock = "Yes" Then
            check_stock_before_sales = True
            usr_sales1.check_stock_before_sales = check_stock_before_sales
        Else
            check_stock_before_sales = False
            usr_sales1.check_stock_before_sales = check_stock_before_sales
        End If


        ' Today's date is set before load_document, so a blank document shows today while a loaded
        ' one overwrites it with its own date.
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        load_document(Selected_Doc_ref)

        ' Runs after load_document so usr_sales1 initialises against the document that was just
        ' loaded.
        usr_sales1.Init_Information()
        ' The receipt voucher link is enabled only when the user's pages table contains at least
        ' one of the two listed page ids.
        If dst_pages.Tables("pages").Select("page_id in ('260','398')").Length > 0 Then
            lbl_receipt_voucher.Enabled = True
        Else
            lbl_receipt_voucher.Enabled = False
        End If
        Loaded = True

    End Sub

    ''' <summary>
    ''' Starts a new document. If any grid row has isnew set, the user must confirm with Yes before
    ''' anything is cleared; after CLEARALL, load_document("") matches no header and resets the grid
    ''' for an empty ref.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        If usr_sales1.dst_doc.Tables(0).Select("isnew=TRUE", "").Length > 0 Then
            If Not MsgBox("you already have changes , are you sure want to clear !", "", MsgBoxStyle.YesNo, MsgBoxStyle.Question, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If
        CLEARALL()
        Button10.Enabled = True
        Button1.Enabled = True
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        load_document("")
    End Sub

    ''' <summary>
    ''' Prints the current quotation by giving the report the same ref as both the start and the end
    ''' of its range, with both date boxes set to the document date. Printing fires only when a ref
    ''' exists, but CDate on the date box runs first.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim f As New frm_jewllery_quotation_report()
        f.txtDocRefFrom.Text = txt_doc_ref.Text
        f.txtDocRefTo.Text = txt_doc_ref.Text
        f.MaskedTextBox1.Text = Format(CDate(txt_doc_date.Text), GlobalDatedFromat)
        f.MaskedTextBox2.Text = Format(CDate(txt_doc_date.Text), GlobalDatedFromat)
        f.Usr_document_status1.chk_all.Checked = True
        If txt_doc_ref.Text <> "" Then f.btnPrint_Click(Me, New EventArgs)
    End Sub
    ''' <summary>
    ''' Sums base_amt over the customer's 'CUS' rows in nl_act_tran. SUM with ISNULL always returns
    ''' one row, so a customer with no transactions gives 0; a Nothing code is sent as "".
    ''' </summary>
    Function Get_Total_Amt(Cust_code As String) As Decimal
        Dim cnn = New SqlConnection
        cnn = GetConnection(60)
        Dim str As String = "Select isnull(sum (base_amt),0) from nl_act_tran where act_type='CUS' and act_code=@act_code"
        Dim cmd As New System.Data.SqlClient.SqlCommand(str, cnn)
        cmd.Parameters.AddWithValue("@act_code", If(Cust_code, ""))
        Dim Reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
        If (Reader.HasRows) Then
            Reader.Read()
            Return Reader.Item(0)
        End If

    End Function
    ''' <summary>
    ''' Reads the customer's credit limit (a null crlimit becomes 0). If no customer row matches,
    ''' the function reaches its end without a Return and yields the Decimal default, 0.
    ''' </summary>
    Function Get_Cus_limit(Cust_code As String) As Decimal
        Dim cnn = New SqlConnection
        cnn = GetConnection(60)
        Dim str As String = "Select isnull(crlimit,0)  from Cust_master where code =@code"
        Dim cmd As New System.Data.SqlClient.SqlCommand(str, cnn)
        cmd.Parameters.AddWithValue("@code", If(Cust_code, ""))
        Dim Reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
        If (Reader.HasRows) Then
            Reader.Read()
            Return Reader.Item(0)
        End If

    End Function

    ''' <summary>
    ''' Chooses how to print from the saved status. "O" follows auto_print_open_sales_invoice and
    ''' "P" follows auto_print_sales. "Yes" prints at once with AutoPrint True; any other value
    ''' shows Print_Msg and prints with AutoPrint False only on Yes. Other statuses print nothing.
    ''' </summary>
    Sub Print_Invoice(st As String)
        Dim f As New Print_Msg
        Dim auto_print_sales As String = IsNull(get_system_parameter_value("auto_print_sales"), "No")
        Dim auto_print_open_sales_invoice As String = IsNull(get_system_parameter_value("auto_print_open_sales_invoice"), "No")
        Select Case st
            Case "O"
                If auto_print_open_sales_invoice = "Yes" Then
                    PrintInvoice(True)
                Else
                    If f.ShowDialog = Windows.Forms.DialogResult.Yes Then
                        PrintInvoice(False)
                    End If
                End If
            Case "P"
                If auto_print_sales = "Yes" Then
                    PrintInvoice(True)
                Else
                    If f.ShowDialog = Windows.Forms.DialogResult.Yes Then
                        PrintInvoice(False)
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Both date boxes are blanked so only the ref range (one document) limits the report. It must
    ''' run after Save_Document has written the new ref into txt_doc_ref.
    ''' </summary>
    Sub PrintInvoice(AutoPrint As Boolean)
        Dim f As New frm_jewllery_quotation_report

        f.AutoPrint = AutoPrint
        f.txtDocRefFrom.Text = txt_doc_ref.Text
        f.txtDocRefTo.Text = txt_doc_ref.Text
        f.MaskedTextBox1.Text = ""
        f.MaskedTextBox2.Text = ""
        f.Usr_document_status1.chk_all.Checked = True
        f.btnPrint_Click(Me, New EventArgs)
    End Sub
    ''' <summary>
    ''' Save button. The status starts as "O" and is replaced by the Post dialog's choice;
    ''' cancelling that dialog leaves before any database write.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Dim doc_status As String = "O"

        If Check_Input() = True Then
            Dim f As New Post(doc_type)

            If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                doc_status = f.status
            Else
                Exit Sub
            End If
            ' Printing uses the ref that Save_Document put on screen. The reload afterwards picks
            ' up the new header trn, so a second save updates the row instead of inserting
            ' another.
            If Save_Document(doc_status, Nothing) Then
                Print_Invoice(doc_status)
                load_document(txt_doc_ref.Text)

            End If
        End If

    End Sub
    ''' <summary>
    ''' Fires when focus leaves the customer code box. It is skipped while the form is loading and
    ''' when the box is empty; a code that fails the check is cleared and focus returns to the box.
    ''' </summary>
    Private Sub TextBox4_Validated(sender As Object, e As EventArgs) Handles txt_cust_code.Validated
        If Loaded = False Then
            Exit Sub
        End If
        If txt_cust_code.Text = "" Then
            Exit Sub
        End If

        Dim v As New Validation
        Dim bolValid As Boolean
        bolValid = v.valid_Entry("Cus", txt_cust_code.Text, "sc_mast", "NAME", "code")
        If Not bolValid Then
            MsgBox("Wrong Customer Number", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_cust_code.Text = ""
            txt_cust_code.Focus()
            Exit Sub
        Else
            ' The name from Code.supp_name is shown first; Get_Customer_Info with refill True then
            ' overwrites it from cust_master and also sets the grid's price list.
            txt_cust_name.Text = Code.supp_name

            Get_Customer_Info(txt_cust_code.Text, True)
        End If

    End Sub
    ''' <summary>
    ''' Looks up one customer and caches its DataRow in txt_cust_code.Tag, which the customer report
    ''' link later reads for acc_ref. Tag is cleared first, so a failed lookup leaves Nothing. With
    ''' refill True it also copies the name and price list. It returns True only when a row is
    ''' found; Check_Input calls it with refill False purely as an existence test. After a
    ''' SqlException it shows the message and yields False.
    ''' </summary>
    Function Get_Customer_Info(codee As String, refill As Boolean) As Boolean
        Try
            txt_cust_code.Tag = Nothing
            Dim cnn As SqlConnection = Code.GetConnection(60)
            ' The LEFT JOIN keeps customers that have no cl_patient_details row, and the nested
            ' select adds the account name for acc_ref.
            Dim str As String = "SELECT cust_master.CODE, cust_master.NAME, cust_master.CON_NAME AS [Contact Name], cust_master.DESG AS Desgnation, cust_master.TEL AS Phone, cust_master.MOBILE AS Mobile, cust_master.fax, 
                  cust_master.EMAIL AS [E-Mail], cust_master.ADDRESS, cust_master.Remark, cust_master.CURR AS Currancy, cust_master.Payterm AS [Pay Term], cust_master.trn, cust_master.AR_CODE AS [AR Code], 
                  cust_master.city, cust_master.country, cust_master.Shipping, cust_master.MOBILE2, cust_master.TEL2, cust_master.ID, cust_master.crlimit AS [Credite Limit], cust_master.cust_type, 
                  cust_master.price_list, cust_master.limitation_block, cust_master.acc_ref, cust_master.loyality, cust_master.cust_points, cust_master.vat_ref, cust_master.cust_group_code, cust_master.birthday, 
                  cust_master.gender, cust_master.body_weight, cust_master.physical_activity, cust_master.chronic_dis, ISNULL(cust_master.body_lenght, 0) AS body_lenght,
                      (SELECT ISNULL(acc_name, '') AS Expr1
                       FROM      acc_master
                       WHERE   (acc_ref = cust_master.acc_ref)) AS acc_name, cl_patient_details.ins_com_id, cl_patient_details.nationality_code, cl_patient_details.company_name, cl_patient_details.deduct_amt, 
                  cl_patient_details.deduct_perc
FROM     cust_master LEFT OUTER JOIN
                  cl_patient_details ON cust_master.CODE = cl_patient_details.cust_code    where code=@code;"
            Dim cmd As New System.Data.SqlClient.SqlCommand(str, cnn)
            cmd.Parameters.AddWithValue("@code", If(codee, ""))
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter(cmd)

            da.Fill(ds, "info")
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then

                    Dim dr As DataRow = ds.Tables(0).Rows(0)
                    txt_cust_code.Tag = dr
                    If refill = True Then
                        txt_cust_name.Text = IsNull(dr("name"), "")
                        ' A customer without its own price list falls back to
                        ' Default_Price_List_code.
                        usr_sales1.Default_Price_List_code = IsNull(dr("price_list"), Default_Price_List_code)

                    End If
                    Return True
                End If
            End If

            Return False
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Function
    ''' <summary>
    ''' Opens the customer picker. Get_Customer_Info runs whether or not a customer was picked, so
    ''' cancelling just re-reads the code already in the box.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick
        Dim hlp As New Cus_List_Help

        hlp.Backoffice_mode = True
        hlp.BringToFront()
        Dim x As DialogResult = hlp.ShowDialog()
        If x = Windows.Forms.DialogResult.OK Then
            txt_cust_code.Text = IsNull(hlp.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = IsNull(hlp.Selected_Customer.Cells("name").Value, "")
        End If
        Get_Customer_Info(txt_cust_code.Text, True)
    End Sub

    ''' <summary>
    ''' Resets header state for a new document. doc_trn goes to 0 so the next save inserts, and the
    ''' branch returns to the session's Branch_Code. usr_sales1 receives doc_type before Fill_Grid
    ''' empties the grid.
    ''' </summary>
    Sub CLEARALL()

        Current_Branch_Code = Branch_Code
        txt_doc_ref.Text = ""
        doc_trn = 0
        txt_cust_code.Text = ""
        txt_cust_name.Text = ""

        txt_cust_code.Tag = Nothing
        txt_doc_date.Text = Format(Now, Code.GlobalDatedFromat)

        txt_rmarks.Text = ""

        usr_sales1.cmb_store.ComboBox.SelectedValue = Default_Location_Code

        Button10.Enabled = True
        usr_sales1.doc_type = doc_type
        usr_sales1.Fill_Grid("", Nothing, True)

    End Sub
    ''' <summary>
    ''' Lazily creates the shared connection and replaces it whenever it is not open.
    ''' Valid_Other_Ref, Get_Used_Other_Ref and get_doc_acc_info run their queries on it; every read
    ''' of the property also clears all connection pools.
    ''' </summary>
    Public Property Connect As SqlConnection
        Get

            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            System.Data.SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(value As SqlConnection)
            cn_ = value
        End Set
    End Property
    Dim cn_ As SqlConnection

    ''' <summary>
    ''' Checks the document before saving: the customer must exist in cust_master, and an unparsable
    ''' date is silently replaced with today rather than rejected. Each ExpiryItem line needs an
    ''' expire date, plus a batch ref when force_batch_ref is set. Any exception shows its message
    ''' and yields False.
    ''' </summary>
    Function Check_Input() As Boolean
        Try
            If Not Get_Customer_Info(txt_cust_code.Text, False) Then
                MsgBox("Please,select customer !", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                txt_cust_code.Focus()
                Return False
            End If
            If txt_cust_code.Text = "" Then
                MsgBox("Please,select customer !", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                txt_cust_code.Focus()
                Return False
            End If
            If Not IsDate(txt_doc_date.Text) Then
                txt_doc_date.Text = Format(Now, Code.GlobalDatedFromat)
            End If
            ' Focusing the grid, sending Enter and ending the edit pushes the cell being typed
            ' into dst_doc, so both the checks below and Save_Document see the last value entered.
            usr_sales1.DataGridView1.Focus()
            SendKeys.Send("{Enter}")
            usr_sales1.DataGridView1.CommitEdit(DataGridViewDataErrorContexts.LeaveControl)
            usr_sales1.DataGridView1.EndEdit()
            usr_sales1.DataGridView1.Refresh()
            ' Only lines whose stock_type is 'ExpiryItem' are checked; other lines pass without
            ' any date or batch.
            Dim rows() As DataRow = usr_sales1.dst_doc.Tables("items").Select("stock_type='ExpiryItem'")
            For Each dr As DataRow In rows
                If Not IsDate(dr("expire_date")) Then
                    MsgBox("Please,enter expire date for expire items!", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Return False
                End If
                ' CBool on a null force_batch_ref throws, and the Catch turns that into a message
                ' with a False result.
                If CBool(dr("force_batch_ref")) = True AndAlso IsNull(dr("batch_ref"), "") = "" Then
                    MsgBox("Please,enter batch ref for expire items!", "Error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Return False
                End If
            Next
            Return True

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    Public Property Change_Payment_Method_Time As Integer

    ''' <summary>
    ''' Branch stamped on the saved header and terms. load_document takes it from the header,
    ''' falling back to the session Branch_Code.
    ''' </summary>
    Public Property Current_Branch_Code As String = Nothing
    ''' <summary>
    ''' Loads one header and its terms into dst_doc with a two-statement batch. The adapter names
    ''' the first result SO_SO_HEADER and the second SO_SO_HEADER1, so the code reads them by index
    ''' 0 and 1. A ref with no match leaves the header fields as they were, which is why callers run
    ''' CLEARALL first. Posted ("P") or "D" documents lock saving and deleting unless the user holds
    ''' the delete_posted_IN right.
    ''' </summary>
    Sub load_document(doc As String)
        Try
            dst_doc = New DataSet
            Dim cnn As SqlConnection = GetConnection(60)
            ' DATEDIFF(HH, …) counts hour boundaries crossed: a modification at 10:50 read at
            ' 13:10 gives time_limit 3.
            Dim str_dst = "select *,Datediff(HH,modifiy_date,getdate()) as time_limit from SO_SO_HEADER where doc_ref = @doc_ref and doc_type=@doc_type;"
            str_dst += "select * from sc_doc_terms where doc_ref = @doc_ref and doc_type=@doc_type;"
            Dim cmd As New System.Data.SqlClient.SqlCommand(str_dst, cnn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            Dim da As New System.Data.SqlClient.SqlDataAdapter(cmd)
            da.Fill(dst_doc, "SO_SO_HEADER")
            Data.SqlClient.SqlConnection.ClearAllPools()
            cnn.Close()
            cnn.Dispose()
            cmd.Dispose()
            da.Dispose()

            ' Fields are copied only when a header exists; a null status counts as "O".
            If dst_doc.Tables(0).Rows.Count > 0 Then
                Dim dr As DataRow = dst_doc.Tables(0).Rows(0)
                Button1.Enabled = True
                Dim st As Object = IsNull(dr("status"), "O")


                If st = "P" OrElse st = "D" Then
                    Button10.Enabled = False
                    Button1.Enabled = False
                    If GetRights("delete_posted_IN", False) = True Then
                        Button1.Enabled = True
                    End If
                End If
                Current_Branch_Code = IsNull(dr("branch_code"), Branch_Code)

                doc_trn = dr("trn")
                txt_doc_ref.Text = dr("doc_ref")
                txt_doc_date.Text = Format(CDate(dr("doc_date")), Code.GlobalDatedFromat)

                ' ANAL1 holds the remarks, the same column Save_Document fills from txt_rmarks.
                txt_rmarks.Text = dr("ANAL1")
                usr_sales1.txt_vat.Text = IsNull(dr("vat_amt"), 0)
                usr_sales1.txt_disc_amt.Text = dr("DISC_AMT")
                usr_sales1.txt_amt.Text = IsNull(dr("TRAN_AMT"), 0)
                usr_sales1.txt_net_amt.Text = IsNull(dr("BASE_AMT"), 0)
                txt_cust_code.Text = dr("CUST_CODE")
                txt_cust_name.Text = dr("CUST_NAME")
                txt_lpo.Text = IsNull(dr("lpo_ref"), "")

            End If

            ' The grid is reset for this ref even when no header was found. The customer lookup
            ' uses refill False so the saved customer name is not overwritten; it only refreshes
            ' the cached row in Tag.
            usr_sales1.Clear(txt_doc_ref.Text, doc_type, True)
            Get_Customer_Info(txt_cust_code.Text, False)
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try


    End Sub
    ''' <summary>
    ''' Holds one payment line: an account with its type and name, and an amount in a currency at a
    ''' rate.
    ''' </summary>
    Structure Payment
        Public Property Acc_Code As String
        Public Property Acc_ref As String
        Public Property acc_type As String
        Public Property amt As Double
        Public Property Currency_code As String
        Public Property acc_name As String
        Public Property Rate As Double
    End Structure

    Function Save_Document(doc_status As String, frm_payment As frm_multi_payment_screen) As Boolean
        Dim doc_ref As String = txt_doc_ref.Text
        Dim cnn As SqlConnection = GetConnection(60)
        Dim cmd As SqlCommand = cnn.CreateCommand()
        Dim str As String
        Try
            doc_Transactions = cnn.BeginTransaction()
            cmd.Connection = cnn

            cmd = cnn.CreateCommand
            cmd.Transaction = doc_Transactions
            ' Auto_Generate receives the transactional command, so a generated number belongs to
            ' the same transaction as the rows that use it.
            If doc_ref = "" Then
                doc_ref = Auto_Generate(cmd, doc_type)
            End If

            'header**********************
            str += "if @trn=0  begin INSERT INTO [SO_SO_HEADER] (lpo_ref, " &
                "    COMPANY, " &
                "    DOC_REF, " &
                "    DOC_TYPE, " &
                "    DOC_DATE, " &
                "    CUST_CODE, " &
                "    CUST_NAME, " &
                "    TEL, " &
                "    MOBILE, " &
                "    ADDRESS, " &
                "    Term_code, " &
                "    Price_code, " &
                "    locn_code, " &
                "    cust_ref, " &
                "    cust_Date, " &
                "    LPO_NO, " &
                "    LPO_DATE, " &
                "    CURR, " &
                "    RATE, " &
                "    CUST_AMT, " &
                "    BASE_AMT, " &
                "    DUEDATE, " &
                "    TRAN_AMT, " &
                "    DISC_AMT, " &
                "    DISC_PER, " &
                "    ANAL1, " &
                "    ANAL2, " &
                "    ANAL3, " &
                "    USR, " &
                "    ROLE, " &
                "    CREATE_DATE, loc_curr,vat_amt ,branch_code,status) "
            ' RATE and the amount parameters are converted on the server to decimal or money
            ' before insert.
            str += "VALUES (@lpo_ref, " &
                "  @COMPANY, " &
                "    @DOC_REF, " &
                "    @DOC_TYPE, " &
                "    @DOC_DATE, " &
                "    @CUST_CODE, " &
                "    @CUST_NAME, " &
                "    @TEL, " &
                "    @MOBILE, " &
                "    @ADDRESS, " &
                "    @Term_code, " &
                "    @Price_code, " &
                "    @locn_code, " &
                "    @cust_ref, " &
                "    @cust_Date, " &
                "    @LPO_NO, " &
                "    @LPO_DATE, " &
                "    @CURR, " &
                "    convert(decimal(20,6),@RATE), " &
                "    convert(money,@CUST_AMT), " &
                "    convert(money,@BASE_AMT), " &
                "    @DUEDATE, " &
                "    convert(money,@TRAN_AMT), " &
                "    convert(decimal(20,3),@DISC_AMT), " &
                "    convert(decimal(20,3),@DISC_PER), " &
                "    @ANAL1, " &
                "    @ANAL2, " &
                "    @ANAL3, " &
                "    @USR, " &
                "    @ROLE, " &
                "    @CREATE_DATE, @loc_curr,@vat_amt,@branch_code,@doc_status) end ;"

            ' The update matches on DOC_REF alone and never sets CREATE_DATE, so the first save's
            ' creation date is kept.
            str += "if @trn > 0 begin " &
                " UPDATE [SO_SO_HEADER] SET " &
                " lpo_ref=@lpo_ref,  " &
                "  COMPANY = @COMPANY, " &
                "    DOC_TYPE = @DOC_TYPE, " &
                "    DOC_DATE = @DOC_DATE, " &
                "    CUST_CODE = @CUST_CODE, " &
                "    CUST_NAME = @CUST_NAME, " &
                "    TEL = @TEL, " &
                "    MOBILE = @MOBILE, " &
                "   ADDRESS = @ADDRESS, " &
                "    Term_code = @Term_code, " &
                "    Price_code = @Price_code, " &
                "    locn_code = @locn_code, " &
                "    cust_ref = @cust_ref, " &
                "    cust_Date = @cust_Date, " &
                "    LPO_NO = @LPO_NO, " &
                "    LPO_DATE = @LPO_DATE, " &
                "    CURR = @CURR, " &
                "    RATE = @RATE, " &
                "    CUST_AMT = @CUST_AMT, " &
                "    BASE_AMT = @BASE_AMT, " &
                "    DUEDATE = @DUEDATE, " &
                "    TRAN_AMT = @TRAN_AMT, " &
                "    DISC_AMT = @DISC_AMT, " &
                "    DISC_PER = @DISC_PER, " &
                "    ANAL1 = @ANAL1, " &
                "    ANAL2 = @ANAL2, " &
                "    ANAL3 = @ANAL3, " &
                "   USR = @USR, " &
                "    ROLE = @ROLE, loc_curr=@loc_curr ,vat_amt=@vat_amt,branch_code=@branch_code,status=@doc_status " &
                " Where  " &
                "    DOC_REF = @DOC_REF end ;"

            ' Terms are deleted by ref, type and branch, and then only the first row of
            ' dst_doc.Tables(1) is inserted back, so at most one terms row is kept per document.
            str += "delete from sc_doc_terms where doc_ref=@doc_ref and doc_type=@doc_type and branch_code=@branch_code;"
            If dst_doc.Tables(1).Rows.Count > 0 Then
                str += "insert into sc_doc_terms  (doc_ref, doc_type, condition_en_details, condition_ar_details, name, branch_code) values (@doc_ref, @doc_type, @condition_en_details, @condition_ar_details, @name, @branch_code) ;"
            End If
            Dim doc_sys_date As String = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
            cmd.Parameters.Clear()
            cmd.CommandText = str
            cmd.CommandType = CommandType.Text

            cmd.Parameters.AddWithValue("@doc_status", doc_status)
            ' Company "01", the default currency and rate 1 are always written, so every quotation
            ' is stored in the default currency.
            cmd.Parameters.AddWithValue("@COMPANY", "01")
            cmd.Parameters.AddWithValue("@lpo_ref", txt_lpo.Text)
            cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
            cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
            cmd.Parameters.AddWithValue("@DOC_DATE", doc_sys_date)
            cmd.Parameters.AddWithValue("@CUST_CODE", txt_cust_code.Text)
            cmd.Parameters.AddWithValue("@CUST_NAME", txt_cust_name.Text)

            cmd.Parameters.AddWithValue("@TEL", "")
            cmd.Parameters.AddWithValue("@MOBILE", "")
            cmd.Parameters.AddWithValue("@ADDRESS", "")
            cmd.Parameters.AddWithValue("@Term_code", "")
            cmd.Parameters.AddWithValue("@Price_code", usr_sales1.cmb_price_list.ComboBox.SelectedValue)
            cmd.Parameters.AddWithValue("@locn_code", usr_sales1.cmb_store.ComboBox.SelectedValue)
            cmd.Parameters.AddWithValue("@cust_ref", "")
            cmd.Parameters.AddWithValue("@cust_Date", CDate(txt_doc_date.Text))
            cmd.Parameters.AddWithValue("@LPO_NO", "")
            cmd.Parameters.AddWithValue("@LPO_DATE", CDate(txt_doc_date.Text))
            cmd.Parameters.AddWithValue("@CURR", Code.Default_Currency_Code)
            cmd.Parameters.AddWithValue("@RATE", 1)
            ' CUST_AMT and BASE_AMT both start from the on-screen net amount; the recompute batch
            ' after the lines are written replaces them.
            cmd.Parameters.AddWithValue("@CUST_AMT", IsNull(usr_sales1.txt_net_amt.Text, 0))
            cmd.Parameters.AddWithValue("@BASE_AMT", IsNull(usr_sales1.txt_net_amt.Text, 0))
            cmd.Parameters.AddWithValue("@DUEDATE", CDate(txt_doc_date.Text))
            cmd.Parameters.AddWithValue("@TRAN_AMT", IsNull(usr_sales1.txt_amt.Text, 0))
            cmd.Parameters.AddWithValue("@DISC_AMT", IsNull(usr_sales1.txt_disc_amt.Text, 0))
            cmd.Parameters.AddWithValue("@DISC_PER", IsNull(usr_sales1.txt_disc_perc.Text, 0))
            cmd.Parameters.AddWithValue("@ANAL1", txt_rmarks.Text)
            cmd.Parameters.AddWithValue("@ANAL2", "")
            cmd.Parameters.AddWithValue("@ANAL3", "")
            cmd.Parameters.AddWithValue("@USR", usr_id)
            cmd.Parameters.AddWithValue("@ROLE", role)
            ' CREATE_DATE is sent as text with a two-digit day, the full month name and a
            ' four-digit year, each separated by a slash.
            cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
            cmd.Parameters.AddWithValue("@TRN", doc_trn)
            cmd.Parameters.AddWithValue("@loc_curr", Code.Default_Currency_Code)
            cmd.Parameters.AddWithValue("@sales_perc", 0)
            cmd.Parameters.AddWithValue("@vat_amt", IsNull(usr_sales1.txt_vat.Text, 0))
            cmd.Parameters.AddWithValue("@branch_code", IsNull(Current_Branch_Code, Branch_Code))
            ' The three terms parameters are always bound, as DBNull when there is no terms row,
            ' even though the insert is only in the batch when a row exists.
            If dst_doc.Tables(1).Rows.Count > 0 Then
                cmd.Parameters.AddWithValue("@condition_en_details", dst_doc.Tables(1).Rows(0)("condition_en_details"))
                cmd.Parameters.AddWithValue("@condition_ar_details", dst_doc.Tables(1).Rows(0)("condition_ar_details"))
                cmd.Parameters.AddWithValue("@name", dst_doc.Tables(1).Rows(0)("name"))
            Else
                cmd.Parameters.AddWithValue("@condition_en_details", DBNull.Value)
                cmd.Parameters.AddWithValue("@condition_ar_details", DBNull.Value)
                cmd.Parameters.AddWithValue("@name", DBNull.Value)

            End If

            cmd.ExecuteNonQuery()
            str = Nothing
            ' A Nothing ref compares equal to "" in Visual Basic, so the link update is skipped
            ' both for Nothing and for an empty string.
            If Not From_Healthy_Doc_Ref = "" Then
                cmd.Parameters.Clear()
                cmd.CommandText = "update cust_subscription_master set inv_doc_ref=@doc_ref where doc_ref=@healthy_doc_ref ;"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@healthy_doc_ref", From_Healthy_Doc_Ref)
                cmd.ExecuteNonQuery()
            End If


            cmd.Parameters.Clear()
            ' Lines and serials are rewritten from scratch on every save. Batch transactions are
            ' removed only while their status is 'O' (null counts as 'O'); rows in any other
            ' status stay.
            cmd.CommandText = "delete SO_SO_DETAIL where doc_ref=@doc_ref;delete so_in_serials where doc_ref=@doc_ref;delete from sc_batch_item_trans where doc_ref=@doc_ref and isnull(status,'O') = 'O' ;"
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.ExecuteNonQuery()

            Dim trn As Integer

            ' Lines are written in ascending TRN order, which sets the order of their new identity
            ' values.
            For Each dr As DataRow In usr_sales1.dst_doc.Tables("items").Select("", "TRN asc")

                ' Grid rows with an empty unit are skipped, so blank rows are never saved.
                If IsNull(dr("unit"), "") <> "" Then
                    str = ""
                    str = "insert into SO_SO_DETAIL (from_trn,from_doc_ref,total_line_discount,barcode,vat_amt,DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY, ITEM_FACTOR,DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT,ITEM_PRICE_FOR,ITEM_PRICE,disc_amt_loc, single_price,comment,local_price,taxHeaderID,taxPercentage,taxList,taxValues,vatCategory)  "
                    ' SCOPE_IDENTITY passes the new detail identity back through @tran_trn.
                    ' single_price receives the same value as LOC_TOT_AMT.
                    str += " values(@from_trn,@from_doc_ref,@total_line_discount,@barcode,@vat_amt,@DOC_REF,@LINE_TYPE,@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY, @factor,@DISC_AMT,@DISC_PERC,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,@disc_amt_loc, @LOC_TOT_AMT,@comment,@local_price,@taxHeaderID,@taxPercentage,@taxList,@taxValues,@vatCategory);Set @tran_trn = (Select SCOPE_IDENTITY()); "


                    cmd.Parameters.Clear()
                    cmd.CommandText = str
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@barcode", dr("barcode"))
                    cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                    cmd.Parameters.AddWithValue("@LINE_TYPE", IsNull(dr("LINE_TYPE"), "S"))
                    cmd.Parameters.AddWithValue("@LOCN_CODE", usr_sales1.cmb_store.ComboBox.SelectedValue)
                    cmd.Parameters.AddWithValue("@ITEM_CODE", dr("item_code"))
                    cmd.Parameters.AddWithValue("@ITEM_DESCR", dr("Name"))
                    cmd.Parameters.AddWithValue("@ITEM_QTY", IsNull(dr("qty"), 1))
                    cmd.Parameters.AddWithValue("@ITEM_UNIT", IsNull(dr("unit"), "PCS"))
                    cmd.Parameters.AddWithValue("@FACTOR", IsNull(dr("factor"), 1))
                    cmd.Parameters.AddWithValue("@ITEM_PRICE", dr("price"))
                    ' Per-unit discount is the line discount divided by qty: discount 10 on qty 4
                    ' gives 2.5, while total_line_discount keeps 10. A qty of 0 gives 0 instead of
                    ' dividing by zero.
                    cmd.Parameters.AddWithValue("@DISC_AMT", If(IsNull(dr("qty"), 1) = 0, 0, IsNull(dr("discount"), 0) / IsNull(dr("qty"), 1)))
                    cmd.Parameters.AddWithValue("@total_line_discount", IsNull(dr("discount"), 0))

                    cmd.Parameters.AddWithValue("@DISC_PERC", 0)
                    Dim loc_tot_amt As Double = Currency(IsNull(dr("Total"), 0), False)
                    cmd.Parameters.AddWithValue("@LOC_TOT_AMT", Currency(IsNull(dr("Total"), 0), False))
                    cmd.Parameters.AddWithValue("@FOR_TOT_AMT", Currency(IsNull(dr("Total"), 0), False))
                    cmd.Parameters.AddWithValue("@ITEM_PRICE_FOR", IsNull(dr("price"), 0))

                    cmd.Parameters.AddWithValue("@USR", usr_id)
                    cmd.Parameters.AddWithValue("@trn", IsNull(dr("trn"), 0))
                    cmd.Parameters.AddWithValue("@tran_trn", 0)
                    ' @tran_trn has to be InputOutput with a size so the value set by the batch
                    ' can be read back after ExecuteNonQuery.
                    cmd.Parameters("@tran_trn").Direction = ParameterDirection.InputOutput
                    cmd.Parameters("@tran_trn").Size = 1000
                    cmd.Parameters.AddWithValue("@disc_amt_loc", 0)
                    cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                    cmd.Parameters.AddWithValue("@vat_amt", IsNull(dr("vat_amt"), 0))
                    cmd.Parameters.AddWithValue("@comment", dr("comment"))
                    cmd.Parameters.AddWithValue("@local_price", IsNull(dr("local_price"), 0))
                    cmd.Parameters.AddWithValue("@taxHeaderID", dr("taxHeaderID"))
                    cmd.Parameters.AddWithValue("@taxPercentage", dr("taxPercentage"))
                    cmd.Parameters.AddWithValue("@taxList", dr("taxList"))
                    cmd.Parameters.AddWithValue("@taxValues", dr("taxValues"))
                    cmd.Parameters.AddWithValue("@vatCategory", dr("vatCategory"))
                    cmd.Parameters.AddWithValue("@from_doc_ref", IsNull(dr("from_doc_ref"), ""))
                    cmd.Parameters.AddWithValue("@from_trn", dr("from_trn"))
                    cmd.ExecuteNonQuery()
                    trn = cmd.Parameters("@tran_trn").Value

                End If
            Next

            cmd.Parameters.Clear()
            str = ""
            ' Header totals are rebuilt from the saved lines. First BASE_AMT, TRAN_AMT, CUST_AMT
            ' and vat_amt are set to the sums over 'S' lines (a null LINE_TYPE counts as 'S'),
            ' then the 'R' and 'P' lines are subtracted. For example, S lines of 100 and 50 with
            ' an R line of 20 give BASE_AMT 130. The set statements must run before the
            ' subtractions.
            str += "update SO_SO_HEADER set BASE_AMT = isnull((select sum(for_tot_amt)  from SO_SO_DETAIL where SO_SO_DETAIL.doc_ref=SO_SO_HEADER.doc_ref and isnull(SO_SO_DETAIL.LINE_TYPE,'S')='S'),0) where SO_SO_HEADER.doc_ref=@doc_ref;"
            str += "update SO_SO_HEADER set TRAN_AMT =isnull((select  sum(ITEM_PRICE_FOR*item_qty)  from SO_SO_DETAIL where SO_SO_DETAIL.doc_ref=SO_SO_HEADER.doc_ref and isnull(SO_SO_DETAIL.LINE_TYPE,'S')='S'),0)  where SO_SO_HEADER.doc_ref=@doc_ref;"
            str += "update SO_SO_HEADER set CUST_AMT =isnull((select  sum(for_tot_amt)  from SO_SO_DETAIL where SO_SO_DETAIL.doc_ref=SO_SO_HEADER.doc_ref and isnull(SO_SO_DETAIL.LINE_TYPE,'S')='S'),0)  where SO_SO_HEADER.doc_ref=@doc_ref;"
            str += "update SO_SO_HEADER set vat_amt =isnull((select  sum(vat_amt)  from SO_SO_DETAIL where SO_SO_DETAIL.doc_ref=SO_SO_HEADER.doc_ref and isnull(SO_SO_DETAIL.LINE_TYPE,'S')='S'),0)  where SO_SO_HEADER.doc_ref=@doc_ref;"

            str += "update SO_SO_HEADER set BASE_AMT = isnull(BASE_AMT,0)-isnull((select sum(for_tot_amt)  from SO_SO_DETAIL where SO_SO_DETAIL.doc_ref=SO_SO_HEADER.doc_ref and isnull(SO_SO_DETAIL.LINE_TYPE,'S') in ('R','P')),0)  where SO_SO_HEADER.doc_ref=@doc_ref;"
            str += "update SO_SO_HEADER set TRAN_AMT =isnull(TRAN_AMT,0)-isnull((select  sum(ITEM_PRICE_FOR*item_qty)  from SO_SO_DETAIL where SO_SO_DETAIL.doc_ref=SO_SO_HEADER.doc_ref and isnull(SO_SO_DETAIL.LINE_TYPE,'S') in ('R','P') ),0)  where SO_SO_HEADER.doc_ref=@doc_ref;"
            str += "update SO_SO_HEADER set CUST_AMT =isnull(CUST_AMT,0)-isnull((select  sum(for_tot_amt)  from SO_SO_DETAIL where SO_SO_DETAIL.doc_ref=SO_SO_HEADER.doc_ref and isnull(SO_SO_DETAIL.LINE_TYPE,'S') in ('R','P') ),0)  where SO_SO_HEADER.doc_ref=@doc_ref;"
            str += "update SO_SO_HEADER set vat_amt =isnull(vat_amt,0)-isnull((select  sum(vat_amt)  from SO_SO_DETAIL where SO_SO_DETAIL.doc_ref=SO_SO_HEADER.doc_ref and isnull(SO_SO_DETAIL.LINE_TYPE,'S') in ('R','P') ) ,0) where SO_SO_HEADER.doc_ref=@doc_ref;"

            cmd.CommandText = str
            cmd.CommandType = CommandType.Text
            ' SQL Server parameter names are case-insensitive, so "@doc_Ref" serves the "@doc_ref"
            ' used in the batch.
            cmd.Parameters.AddWithValue("@doc_Ref", doc_ref)



            cmd.ExecuteNonQuery()

            ' The screen ref changes only after a successful commit, so a failed save of a new
            ' document leaves txt_doc_ref empty.
            doc_Transactions.Commit()
            txt_doc_ref.Text = doc_ref

            Return True
        Catch ex As Exception
            ' The transaction is disposed without Commit, and disposing an uncommitted
            ' SqlTransaction rolls back every statement of this save.
            Try
                doc_Transactions.Dispose()
                MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch sqlex As SqlException

            End Try
        Finally
            ' Runs on both success and failure: the connection is closed and pools cleared when it
            ' is open, then the connection, command and transaction are disposed.
            If Not IsNothing(cnn) Then
                If (cnn.State = ConnectionState.Open) Then
                    cnn.Close()
                    cnn.ClearAllPools()
                End If
            End If
            cnn.Dispose()
            cmd.Dispose()
            GC.Collect()
            If Not IsNothing(doc_Transactions) Then doc_Transactions.Dispose()
            GC.Collect()
        End Try
    End Function


    ''' <summary>
    ''' Opens the document finder limited to this doc_type and loads the chosen row's "Doc Ref",
    ''' then resets the grid's currency decimals to the default currency's.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim f As New frm_find_document
        f.doc_type = Me.doc_type


        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.load_document(f.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value)
            usr_sales1.SetCurrency_Decimal(Code.Default_Currency_Decimal)
        End If
    End Sub

    ''' <summary>
    ''' Returns the positive numeric trn values of the grid lines joined by commas: trns 5, 0 and 7
    ''' give "5,7". With no such line it returns Nothing. AcceptChanges runs first, so pending row
    ''' states in the grid's items table are committed.
    ''' </summary>
    Function Get_Old_Trn() As String
        Try
            usr_sales1.dst_doc.Tables("items").AcceptChanges()
            Dim trn As String
            For Each r As DataRow In usr_sales1.dst_doc.Tables("items").Rows
                If IsNumeric(r("trn")) Then
                    If r("trn") > 0 Then
                        If IsNothing(trn) Then
                            trn = r("trn")
                        Else
                            trn += "," & r("trn")
                        End If

                    End If
                End If
            Next
            Return trn
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Deletion is handled by usr_sales1 with the loaded header dataset; the form is cleared only
    ''' when it reports success.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If usr_sales1.Delete_Document(txt_doc_ref.Text, dst_doc, False) Then
            CLEARALL()
        End If
    End Sub

    ''' <summary>
    ''' Runs after usr_sales1 copies lines from another document. A source of type "CAR_M" changes
    ''' nothing. Otherwise, when rows were copied, each gets a new trn from GenerateTranID, the
    ''' source's customer is taken, its discount is added to the current one (5 plus 3 gives 8), and
    ''' "ref Date:date" is appended to the remarks on a new line.
    ''' </summary>
    Private Sub usr_sales1_Copy_Finished(From_Doc As DataTable, Copied_Rows As List(Of DataRow)) Handles usr_sales1.Copy_Finished
        Try
            Select Case CStr(From_Doc.Rows(0)("doc_type"))
                Case "CAR_M"
                Case Else
                    If Copied_Rows.Count > 0 Then
                        For Each r As DataRow In Copied_Rows
                            r("trn") = usr_sales1.GenerateTranID
                        Next
                        txt_cust_code.Text = From_Doc.Rows(0)("cust_code")
                        usr_sales1.txt_disc_amt.Text = IsNull(From_Doc.Rows(0)("disc_amt"), 0) + IsNull(usr_sales1.txt_disc_amt.Text, 0)
                        If txt_rmarks.Text = "" Then
                            txt_rmarks.Text = From_Doc.Rows(0)("doc_ref") & " Date:" & From_Doc.Rows(0)("doc_date")
                        Else
                            txt_rmarks.Text += vbNewLine & From_Doc.Rows(0)("doc_ref") & " Date:" & From_Doc.Rows(0)("doc_date")
                        End If
                    End If

            End Select
        Catch ex As Exception
            MsgBox(ex, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' The grid's toolbar follows the save button, so a posted document, where load_document
    ''' disables saving, also locks line editing.
    ''' </summary>
    Private Sub Button10_EnabledChanged(sender As Object, e As EventArgs) Handles Button10.EnabledChanged
        usr_sales1.ToolStrip1.Enabled = sender.Enabled

    End Sub


    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        TextBox4_DoubleClick(sender, New EventArgs)
    End Sub

    Private Sub usr_sales1_Cust_Subb_Changed(e As String) Handles usr_sales1.Cust_Subb_Changed
        txt_cust_code.Text = e
    End Sub

    ''' <summary>
    ''' Runs frmSalesInvoice_Report for the current ref with Code.ExportMode set, then attaches
    ''' ExportedStream as "&lt;ref&gt;.pdf" and clears the shared stream. ExportMode is reset at the
    ''' end in both branches.
    ''' </summary>
    Private Sub btn_send_mail_Click(sender As Object, e As EventArgs) Handles btn_send_mail.Click
        If txt_doc_ref.Text <> "" Then
            Dim f As New frm_send_email()
            Dim rpt As New frmSalesInvoice_Report
            Code.ExportMode = True
            rpt.txtDocRefFrom.Text = txt_doc_ref.Text
            rpt.txtDocRefTo.Text = txt_doc_ref.Text
            rpt.btnPrint_Click(Me, New EventArgs)
            Dim attachment As MaxEmail.AttachedFile
            attachment.FileName = txt_doc_ref.Text & ".pdf"
            attachment.Data = ExportedStream
            ExportedStream = Nothing
            f.Attachments.Add(attachment)
            f.Show()
        Else
            MsgBox("sorry, there is not selected document to send!", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If
        Code.ExportMode = False
    End Sub

    Private Sub usr_sales1_Load(sender As Object, e As EventArgs) Handles usr_sales1.Load

    End Sub
    ''' <summary>
    ''' The customer code is filled in after Show, so the voucher form is already open when it
    ''' receives the value.
    ''' </summary>
    Private Sub lbl_receipt_voucher_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_receipt_voucher.LinkClicked
        Dim f As New frm_receipt_voucher()
        f.Show()
        f.txt_customer.Text = txt_cust_code.Text
    End Sub

    ''' <summary>
    ''' Opens the account report for the customer, taking acc_ref from the row cached in
    ''' txt_cust_code.Tag when one exists. Any exception here is swallowed without a message.
    ''' </summary>
    Private Sub lbl_customer_report_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_customer_report.LinkClicked
        Try
            Dim rep As New frm_account_journal_summary_report
            rep.txt_code.Text = txt_cust_code.Text
            rep.txt_name.Text = txt_cust_name.Text
            If Not IsNothing(txt_cust_code.Tag) Then rep.txt_acc_ref.Text = txt_cust_code.Tag("acc_ref")
            rep.Show()
            rep.Load_report(rep.txt_acc_ref.Text)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Opens the customer editor on a cleared form; if a code is present when it closes, that
    ''' customer is adopted and looked up.
    ''' </summary>
    Private Sub lbl_add_new_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_add_new.LinkClicked
        Dim c As New Cust
        c.Load_From_Another = True
        c.Load_From_Another_Clear = True
        c.ShowDialog()
        If c.txt_code.Text <> "" Then
            txt_cust_code.Text = c.txt_code.Text
            Get_Customer_Info(txt_cust_code.Text, True)
        End If
    End Sub

    ''' <summary>
    ''' The customer whose code equals the CASH_CUS system parameter cannot be edited from here; any
    ''' other customer is edited and then looked up again.
    ''' </summary>
    Private Sub lbl_edit_customer_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_edit_customer.LinkClicked
        If txt_cust_code.Text <> get_system_parameter_value("CASH_CUS") Then
            Dim c As New Cust
            c.Load_From_Another = True
            c.txt_code.Text = txt_cust_code.Text
            c.Load_Customer_Data(txt_cust_code.Text)
            c.ShowDialog()
            Get_Customer_Info(txt_cust_code.Text, True)
        Else
            MsgBox("can not edit cash customer information!", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If
    End Sub

    ''' <summary>
    ''' A POS bill import takes the customer from cust_id in the first row of its first table; a
    ''' missing row raises an exception, which is shown as a message.
    ''' </summary>
    Private Sub usr_sales1_ImportFromPOSBill(d As DataSet) Handles usr_sales1.ImportFromPOSBill
        Try
            txt_cust_code.Text = IsNull(d.Tables(0).Rows(0)("cust_id"), "")
            Get_Customer_Info(txt_cust_code.Text, True)

        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Returns one row with the accounting tran_ref of the document (from_doc_type 'IN') and of the
    ''' receipt voucher ('RV'). The SELECT has no FROM, so a row always comes back, with null
    ''' columns when nothing matches. If a subquery matches more than one header, SQL Server raises
    ''' an error that the Catch shows before returning Nothing.
    ''' </summary>
    Function get_doc_acc_info(doc_ref As String, receipt_voucher As String) As DataRow
        Try
            Dim st As String = "select (select tran_ref from acc_tran_header where from_doc_ref=@doc_ref and from_doc_type='IN') as doc_tran_ref,(select tran_ref from acc_tran_header where from_doc_ref=@receipt_voucher and from_doc_type='RV') as receipt_acc_ref"
            Dim cmd As New SqlCommand(st, Connect)
            cmd.Parameters.AddWithValue("@doc_ref", If(doc_ref, ""))
            cmd.Parameters.AddWithValue("@receipt_voucher", If(receipt_voucher, ""))
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0)
            End If
            Return Nothing
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Table 0 is the loaded header and table 1 its terms. It is filled by load_document and read
    ''' by Save_Document and by usr_sales1 when deleting.
    ''' </summary>
    Private dst_doc As DataSet
    ''' <summary>
    ''' Transaction of the save in progress. It is created in Save_Document and disposed in its
    ''' Finally block.
    ''' </summary>
    Private doc_Transactions As SqlTransaction
End Class
