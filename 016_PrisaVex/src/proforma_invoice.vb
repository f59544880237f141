' A Windows form for creating, loading, saving, deleting and printing documents of type "PI", each
' tied to a supplier and to a reference document picked from type "SQ". load_document reads one
' header row from po_po_header into dst_doc, fills the header boxes and hands the reference to
' usr_sales1, which holds the item lines in its own dst_doc. Saving runs Check_Input, takes a
' status from the Post dialog, sends the header fields and usr_sales1.dst_doc to
' cls_performa_invoice.Save, then prints and reloads the result. The selected currency sets
' txt_rate and the decimal digits used by usr_sales1, and FormLoaded keeps that handler idle until
' Bank_Load finishes.
Imports System.Data.SqlClient

Public Class proforma_invoice
    ''' <summary>
    ''' Transaction number of the loaded header, taken from its "trn" column in load_document and
    ''' reset to 0 by ClearAll.
    ''' </summary>
    Dim doc_trn As Integer
    ''' <summary>
    ''' Filters the header query and is passed to Post, frm_find_document and usr_sales1, so every
    ''' lookup on this form is limited to this type.
    ''' </summary>
    Public doc_type As String = "PI"
    Private cn_ As SqlConnection
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Creates the connection on first use and asks Code.GetConnection for a new one whenever the
    ''' cached one is not in the Open state; each read also clears all ADO.NET connection pools
    ''' before returning.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = Code.GetConnection(60)
            End If
            If Not cn_.State = ConnectionState.Open Then
                cn_ = Code.GetConnection(60)
            End If
            SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal Value As SqlConnection)
            cn_ = Value
        End Set

    End Property
    ''' <summary>
    ''' Binds the currency combo to active Curr_Master rows, with rate converted to
    ''' Code.Default_Currency_Decimal places, e.g. with 3 a rate of 1.23456 comes back as 1.235.
    ''' SetCurrency and ClearAll later read the rate and curr_digit columns through SelectedItem.
    ''' </summary>
    Public Sub Load_Currency()
        Dim da As SqlDataAdapter
        Dim cmd As SqlCommand
        Try
            ' The scale is concatenated into the text because the scale in a decimal(p,s) type
            ' must be a literal and cannot be a parameter.
            Dim sql_ As String = "select code,name,convert(decimal(18," & CStr(Code.Default_Currency_Decimal) & "),rate)as rate,acc_ref,curr_digit from Curr_Master where isnull(active,0)=1 ;"

            cmd = New SqlCommand(sql_, Me.Connect)
            Dim dst As New DataSet
            da = New SqlDataAdapter(cmd)
            da.Fill(dst, "curr")

            Me.cmb_currency.DataSource = dst.Tables("curr")
            Me.cmb_currency.ValueMember = "code"
            Me.cmb_currency.DisplayMember = "name"
            cmd.Dispose()
            da.Dispose()


        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            If cmd IsNot Nothing Then cmd.Dispose()
            If da IsNot Nothing Then da.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Set only at the end of Bank_Load, so the currency handler ignores the changes raised while
    ''' the combo is bound and filled during load.
    ''' </summary>
    Public Property FormLoaded As Boolean = False


    ''' <summary>
    ''' Currencies are bound first so that load_document can set SelectedValue. An empty reference
    ''' matches no header, so load_document("") only resets usr_sales1 to an empty document.
    ''' </summary>
    Private Sub Bank_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Load_Currency()
        txt_doc_date.Text = Format(Now.Date, Code.GlobalDatedFromat)
        load_document("")
        usr_sales1.Init_Information()

        FormLoaded = True
    End Sub
    ''' <summary>
    ''' Starts a new document: clears the header, re-enables save and delete, and reloads with an
    ''' empty reference so the item grid is emptied too.
    ''' </summary>
    Public Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click


        ClearAll()
        Button10.Enabled = True
        Button1.Enabled = True
        txt_doc_date.Text = Format(Now.Date, Code.GlobalDatedFromat)
        txt_doc_ref.Text = ""
        cmb_currency.SelectedValue = Code.Default_Currency_Code

        load_document("")
    End Sub


    ''' <summary>
    ''' Prints the current document by setting the report's from/to range to the same reference and
    ''' calling its print handler directly; the popup itself is never shown.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim pop_up As New Pop_proforma_invoice_Report
        pop_up.BringToFront()
        pop_up.txtDocRefFrom.Text = txt_doc_ref.Text
        pop_up.txtDocRefTo.Text = txt_doc_ref.Text
        pop_up.btnPrint_Click(Me, New System.EventArgs)

    End Sub

    ''' <summary>
    ''' Save. If the Post dialog is cancelled, nothing is saved; otherwise its status goes to Save.
    ''' EndEdit commits a cell still being edited, so usr_sales1.dst_doc holds the latest values.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        If Check_Input() Then
            Dim updating_status As String
            Dim Post As New Post(doc_type)
            If Post.ShowDialog = DialogResult.OK Then
                updating_status = Post.status
            Else
                Exit Sub
            End If
            usr_sales1.DataGridView1.EndEdit()
            usr_sales1.DataGridView1.Refresh()
            Dim obj As New cls_performa_invoice
            ' Uses a fresh connection from Code.GetConnection instead of Connect. CDbl throws if
            ' txt_rate is not numeric. On success obj.DocRef holds the stored reference, which is
            ' printed and then reloaded, so the form shows the stored values and the button state
            ' for the new status.
            If obj.Save(Code.GetConnection(60), Me.txt_doc_ref.Text, updating_status, Format(CDate(Me.txt_doc_date.Text), Code.GlobalDatedFromat), Me.txt_supp_code.Text, txt_supp_name.Text, CStr(usr_sales1.cmb_store.ComboBox.SelectedValue), txt_other_ref.Text, mycon.IsNull(usr_sales1.txt_net_amt.Text, 0), mycon.IsNull(usr_sales1.txt_net_amt.Text, 0), 0, mycon.IsNull(usr_sales1.txt_disc_perc.Text, 0), txt_rmarks.Text, 0, "", usr_sales1.dst_doc, "", CStr(usr_sales1.cmb_price_list.ComboBox.SelectedValue), CStr(Me.cmb_currency.SelectedValue), CDbl(txt_rate.Text), mycon.IsNull(txt_freight_amt.Text, 0), mycon.IsNull(txt_freight_perc.Text, 0), mycon.IsNull(txt_profit_margin.Text, 0)) Then
                txt_doc_ref.Text = obj.DocRef
                Dim POP_UP As New Pop_proforma_invoice_Report
                POP_UP.txtDocRefFrom.Text = txt_doc_ref.Text
                POP_UP.txtDocRefTo.Text = txt_doc_ref.Text
                POP_UP.MaskedTextBox1.Text = ""
                POP_UP.MaskedTextBox2.Text = ""
                POP_UP.Usr_document_status1.chk_all.Checked = True
                POP_UP.btnPrint_Click(Me, New System.EventArgs)
                load_document(Me.txt_doc_ref.Text)
            End If

        End If
    End Sub
    Private Sub TextBox4_Validated(sender As Object, e As EventArgs) Handles txt_supp_code.Validated

    End Sub

    ''' <summary>
    ''' Looks up the supplier joined to its currency row and returns True when a row is found. With
    ''' Reset, the contact fields are cleared first and then refilled from that row. After a
    ''' SqlException the message is shown and the function returns its default, False.
    ''' </summary>
    Public Function Get_Supplier_Info(codee As String, Reset As Boolean) As Boolean
        Dim sqlstr As String
        Dim cmd As SqlCommand
        Dim dst As DataSet
        Dim da As SqlDataAdapter
        Dim dr As DataRow
        Try
            If Reset Then

                txt_address.Text = ""
                txt_phone.Text = ""
                txt_mobile.Text = ""
                txt_supp_name.Text = ""
            End If
            sqlstr = "select a.name,a.address,a.tel,a.mobile,a.curr,a.payterm,b.rate,a.code from dbo.vw_supplier_party a,curr_master b where a.curr=b.code and a.code=@code"
            cmd = New SqlCommand(sqlstr, Me.Connect)
            cmd.Parameters.AddWithValue("@code", If(codee, ""))
            dst = New DataSet
            da = New SqlDataAdapter(cmd)
            da.Fill(dst, "info")
            If dst.Tables.Count > 0 Then
                If dst.Tables(0).Rows.Count > 0 Then
                    dr = dst.Tables(0).Rows(0)
                    If Reset Then
                        txt_address.Text = CStr(mycon.IsNull(dr("address"), ""))
                        txt_phone.Text = CStr(mycon.IsNull(dr("tel"), ""))
                        txt_mobile.Text = CStr(mycon.IsNull(dr("mobile"), ""))
                        ' When a header is loaded, its stored currency takes precedence. Otherwise
                        ' the supplier's currency is used, and if that is null, the default
                        ' currency.
                        If dst_doc.Tables(0).Rows.Count > 0 Then
                            Me.cmb_currency.SelectedValue = mycon.IsNull(dst_doc.Tables(0).Rows(0).Item("curr"), mycon.IsNull(dr("curr"), Code.Default_Currency_Code))
                        Else
                            Me.cmb_currency.SelectedValue = mycon.IsNull(dr("curr"), Code.Default_Currency_Code)
                        End If

                        txt_supp_code.Text = CStr(mycon.IsNull(dr("code"), ""))
                        txt_supp_name.Text = CStr(mycon.IsNull(dr("name"), ""))
                    End If
                    Return True
                Else
                    Return False

                End If
            Else
                Return False

            End If
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        Finally
            dst.Dispose()
            cmd.Dispose()
            da.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Runs on every change to the code, so each keystroke pushes the code to usr_sales1 and
    ''' repeats the lookup.
    ''' </summary>
    Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles txt_supp_code.TextChanged
        usr_sales1.Supp_Cust_Code = txt_supp_code.Text
        Get_Supplier_Info(txt_supp_code.Text, True)
    End Sub

    ''' <summary>
    ''' Supplier picker: the chosen row's code and name are copied, and the lookup then fills the
    ''' contact fields and the currency.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(sender As Object, e As EventArgs) Handles txt_supp_code.DoubleClick
        Dim pop_up As New Supp_List_Help
        pop_up.Backoffice_mode = True
        pop_up.BringToFront()
        If pop_up.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txt_supp_code.Text = CStr(mycon.IsNull(pop_up.Selected_Supplier.Cells("code").Value, ""))
            Me.txt_supp_name.Text = CStr(mycon.IsNull(pop_up.Selected_Supplier.Cells("name").Value, ""))
            Get_Supplier_Info(txt_supp_code.Text, True)
        End If
    End Sub
    ''' <summary>
    ''' Resets the header to defaults, gives usr_sales1 the doc type and the default currency's
    ''' decimal digits, and empties its grid through Fill_Grid.
    ''' </summary>
    Public Sub ClearAll()

        txt_doc_ref.Text = ""
        doc_trn = 0
        txt_address.Text = ""

        txt_country.Text = ""


        txt_supp_code.Text = ""
        txt_supp_name.Text = ""

        txt_doc_date.Text = Format(Now, Code.GlobalDatedFromat)

        txt_mobile.Text = ""
        txt_other_ref.Text = ""
        txt_phone.Text = ""
        txt_rmarks.Text = ""
        usr_sales1.cmb_store.ComboBox.SelectedValue = Code.Default_Location_Code
        Button10.Enabled = True
        cmb_currency.SelectedValue = Code.Default_Currency_Code
        usr_sales1.SetCurrency_Decimal(CInt(mycon.IsNull(cmb_currency.SelectedItem("curr_digit"), Code.Default_Currency_Decimal)))
        usr_sales1.doc_type = doc_type
        usr_sales1.Fill_Grid("", Nothing, True)

    End Sub
    ''' <summary>
    ''' The supplier code must pass Code.Is_Supplier, and a reference document must be chosen. A
    ''' missing reference opens the finder at once but still returns False, so Save must be pressed
    ''' again. An invalid date is replaced with today instead of being rejected.
    ''' </summary>
    Public Function Check_Input() As Boolean
        Try
            If Not Code.Is_Supplier(txt_supp_code.Text) Then
                Code.MsgBox("Please,select supplier!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_supp_code.Focus()
                Return False
            End If
            If txt_other_ref.Text = "" Then
                Code.MsgBox("Please,choose Purchase Request!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                btn_find_purchase_request_Click(Me, New EventArgs)
                Return False
            End If
            If Me.txt_supp_code.Text = "" Then
                Code.MsgBox("Please,select supplier!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_supp_code.Focus()
                Return False
            End If
            If Not IsDate(Me.txt_doc_date.Text) Then
                Me.txt_doc_date.Text = Format(Now, Code.GlobalDatedFromat)
            End If
            Return True

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Header of the loaded document, as one table at index 0 that has no rows when nothing is
    ''' loaded. Get_Supplier_Info and SetCurrency read it to keep the stored currency and rate, and
    ''' Button1_Click passes it to Delete_Document.
    ''' </summary>
    Private dst_doc As DataSet
    Private doc_Transactions As SqlTransaction
    ''' <summary>
    ''' Finds the header by reference and doc_type. Status P or D disables save and delete, and
    ''' delete comes back only with the "delete_posted_po" right. If no row matches, the header
    ''' boxes are left as they are, but usr_sales1.Clear still runs with the current txt_doc_ref and
    ''' the totals are recalculated.
    ''' </summary>
    Public Sub load_document(ByVal doc As String)

        Try
            Dim dr As DataRow

            dst_doc = New DataSet
            Dim sqlst_string As String = "select * from po_po_header where doc_ref=@doc_ref and doc_type=@doc_type;"
            Dim cmd As SqlCommand = New SqlCommand(sqlst_string, Me.Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
            da.Fill(dst_doc, "SO_IN_HEADER")
            cmd.Dispose()
            da.Dispose()

            If dst_doc.Tables(0).Rows.Count > 0 Then
                dr = dst_doc.Tables(0).Rows(0)
                Select Case dr("status")
                    Case "P", "D"
                        Me.Button10.Enabled = False
                        Me.Button1.Enabled = False
                        If Code.GetRights("delete_posted_po", False) Then
                            Me.Button1.Enabled = True
                        End If
                    Case Else
                        Me.Button10.Enabled = True
                        Me.Button1.Enabled = True
                End Select

                ' trn, doc_ref, doc_date, supp_CODE and supp_NAME are read with no null fallback,
                ' so the header row must hold values for them.
                doc_trn = dr("trn")
                txt_doc_ref.Text = dr("doc_ref")
                txt_other_ref.Text = CStr(mycon.IsNull(dr("supp_ref"), ""))
                ' After load, this raises the currency handler. Because dst_doc already holds this
                ' header, SetCurrency keeps the stored RATE.
                Me.cmb_currency.SelectedValue = mycon.IsNull(dr("CURR"), Code.Default_Currency_Code)

                txt_doc_date.Text = Format(CDate(dr("doc_date")), Code.GlobalDatedFromat)
                txt_rmarks.Text = CStr(mycon.IsNull(dr("ANAL1"), ""))
                usr_sales1.txt_disc_amt.Text = CStr(mycon.IsNull(dr("DISC_AMT"), 0))
                usr_sales1.txt_amt.Text = CStr(mycon.IsNull(dr("TRAN_AMT"), 0))
                usr_sales1.txt_net_amt.Text = CStr(mycon.IsNull(dr("BASE_AMT"), 0))
                txt_supp_code.Text = dr("supp_CODE")
                txt_supp_name.Text = CStr(dr("supp_NAME"))

                ' These run after supp_CODE because setting the code fires Get_Supplier_Info,
                ' which overwrites the contact boxes with master data. These lines put the
                ' document's own values back.
                txt_phone.Text = CStr(mycon.IsNull(dr("TEL"), ""))
                txt_mobile.Text = CStr(mycon.IsNull(dr("MOBILE"), ""))
                txt_address.Text = CStr(mycon.IsNull(dr("ADDRESS"), ""))
                txt_freight_amt.Text = CStr(mycon.IsNull(dr("freight_amt"), 0))
                txt_freight_perc.Text = CStr(mycon.IsNull(dr("freight_perc"), 0))
                txt_profit_margin.Text = CStr(mycon.IsNull(dr("profit_margin"), 0))
            End If
            usr_sales1.Clear(txt_doc_ref.Text, doc_type, True)
            usr_sales1.Update_amt()
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    ''' <summary>
    ''' Opens the document finder for this type and loads the first selected row's "Doc Ref".
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim fi As New frm_find_document
        fi.doc_type = doc_type
        If fi.ShowDialog() = Windows.Forms.DialogResult.OK Then
            load_document(CStr(fi.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value))
        End If

    End Sub
    ''' <summary>
    ''' Joins the positive numeric trn values of the item rows with commas, e.g. 5, 0 and 12 give
    ''' "5,12", and returns Nothing when there are none. AcceptChanges runs first, which drops rows
    ''' marked deleted and marks all the remaining rows of usr_sales1's table as unchanged.
    ''' </summary>
    Public Function Get_Old_Trn() As String
        Dim S As String
        Dim s_ As String
        Try
            usr_sales1.dst_doc.Tables("items").AcceptChanges()
            For Each dr As DataRow In usr_sales1.dst_doc.Tables("items").Rows
                If IsNumeric(dr("trn")) Then
                    If dr("trn") > 0 Then
                        If IsNothing(s_) Then
                            s_ = dr("trn")
                        Else
                            s_ = s_ & "," & dr("trn")
                        End If

                    End If
                End If
            Next
            S = s_
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
        Return S
    End Function

    ''' <summary>
    ''' Deletion is done by usr_sales1.Delete_Document. On success the header rows are cleared, so
    ''' SetCurrency no longer finds a stored currency, and the currency handler runs again to
    ''' refresh txt_rate and usr_sales1.Currency_Rate.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If usr_sales1.Delete_Document(txt_doc_ref.Text, dst_doc, False) Then
            dst_doc.Tables(0).Rows.Clear()
            ClearAll()
            cmb_currency_SelectedValueChanged(sender, New EventArgs())
        End If


    End Sub

    ''' <summary>
    ''' Returns the customer name of the so_so_header row with this reference, or "" when none is
    ''' found. After an exception it shows the message and returns Nothing.
    ''' </summary>
    Public Function Gte_customer_name(ByVal doc_ref As String) As String
        Dim dt As DataTable

        Try
            Dim sqlst As String = "select name from cust_master where code=(select cust_code from so_so_header where doc_ref=@doc_ref);"
            Dim cmd As New SqlCommand(sqlst, Me.Connect)

            cmd.CommandType = CommandType.Text

            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            dt = New DataTable

            dt.Load(cmd.ExecuteReader)
            If dt.Rows.Count > 0 Then
                Return CStr(dt.Rows(0).Item(0))
            Else
                Return ""
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Function

    ''' <summary>
    ''' Runs after usr_sales1 copies lines from another document, and takes the header values from
    ''' that document's first row. Item rows whose from_doc_ref equals txt_other_ref are then
    ''' pointed to the source's doc_ref. For example, if the source was posted from Y and its own
    ''' reference is X, lines tagged Y become X.
    ''' </summary>
    Private Sub usr_sales1_Copy_Finished(From_Doc As DataTable, Copied_Rows As List(Of DataRow)) Handles usr_sales1.Copy_Finished
        If From_Doc.Rows.Count > 0 Then
            txt_supp_code.Text = From_Doc.Rows(0).Item("supp_code")

            ' Discounts accumulate: a source discount of 10 plus a current 5 gives 15.
            usr_sales1.txt_disc_amt.Text = CStr(mycon.IsNull(From_Doc.Rows(0).Item("disc_amt"), 0) + mycon.IsNull(usr_sales1.txt_disc_amt.Text, 0))
            If From_Doc.Columns.Contains("Posted_from_doc_ref") Then
                txt_other_ref.Text = mycon.IsNull((From_Doc.Rows(0).Item("Posted_from_doc_ref")), "")
            End If


            txt_other_name.Text = Gte_customer_name(txt_other_ref.Text)
            txt_doc_date.Text = From_Doc.Rows(0).Item("doc_date")
            txt_rate.Text = From_Doc.Rows(0).Item("RATE")
            cmb_currency.SelectedValue = From_Doc.Rows(0).Item("Curr")
            Dim rows() As DataRow = usr_sales1.dst_doc.Tables("items").Select("from_doc_ref='" & txt_other_ref.Text & "'")
            For ii As Integer = 0 To rows.Length - 1
                Dim dr As DataRow = rows(ii)
                dr("from_doc_ref") = From_Doc.Rows(0).Item("doc_ref")
            Next
            For Each gr As DataGridViewRow In usr_sales1.DataGridView1.Rows

            Next


            usr_sales1.Update_amt()

        End If
    End Sub

    ''' <summary>
    ''' Mirrors the Save button's enabled state onto usr_sales1's toolbar, so when load_document
    ''' locks a posted document, its lines are locked as well.
    ''' </summary>
    Private Sub Button10_EnabledChanged(sender As Object, e As EventArgs) Handles Button10.EnabledChanged
        Me.usr_sales1.ToolStrip1.Enabled = sender.Enabled
    End Sub

    ''' <summary>
    ''' Freight percent and freight amount exclude each other. Minus signs are stripped, non-numeric
    ''' text becomes 0, and a nonzero percent zeroes the amount, e.g. "-5" becomes "5" and the
    ''' amount becomes 0.
    ''' </summary>
    Private Sub txt_freight_perc_Validated(sender As Object, e As EventArgs) Handles txt_freight_perc.Validated
        txt_freight_perc.Text = Replace(txt_freight_perc.Text, "-", "")

        If IsNumeric(txt_freight_perc.Text) Then
            If mycon.IsNull(txt_freight_perc.Text, 0) <> 0 Then
                txt_freight_amt.Text = 0
            End If
        Else
            txt_freight_perc.Text = 0
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of the percent handler: a nonzero amount zeroes the percent.
    ''' </summary>
    Private Sub txt_freight_amt_Validated(sender As Object, e As EventArgs) Handles txt_freight_amt.Validated
        txt_freight_amt.Text = Replace(txt_freight_amt.Text, "-", "")
        If IsNumeric(txt_freight_amt.Text) Then
            If mycon.IsNull(txt_freight_amt.Text, 0) <> 0 Then
                txt_freight_perc.Text = 0
            End If
        Else
            txt_freight_amt.Text = 0
        End If
    End Sub

    ''' <summary>
    ''' Picks a document of type "SQ". Its reference fills txt_other_ref, which Check_Input requires
    ''' before saving.
    ''' </summary>
    Private Sub btn_find_purchase_request_Click(sender As Object, e As EventArgs) Handles btn_find_purchase_request.Click
        Dim fi As New frm_find_document
        fi.doc_type = "SQ"
        If fi.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_other_ref.Text = CStr(fi.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value)
            txt_other_name.Text = CStr(fi.DataGridView1.SelectedRows(0).Cells("name").Value)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while SelectedValue is still a DataRowView, as it can be during binding. If the
    ''' loaded header's currency matches the selection, its stored RATE is kept, otherwise the
    ''' master rate is used. That branch exits early, so usr_sales1's decimal digits change only
    ''' when no header row is loaded.
    ''' </summary>
    Public Sub SetCurrency()

        If Not TypeOf cmb_currency.SelectedValue Is DataRowView Then
            If Not IsNothing(dst_doc) Then
                If Not IsNothing(dst_doc.Tables(0)) Then
                    If dst_doc.Tables(0).Rows.Count > 0 Then
                        If mycon.IsNull(dst_doc.Tables(0).Rows(0).Item("CURR"), Code.Default_Currency_Code) = cmb_currency.SelectedValue Then
                            txt_rate.Text = dst_doc.Tables(0).Rows(0).Item("RATE")
                        Else
                            txt_rate.Text = cmb_currency.SelectedItem("rate")
                        End If
                        Exit Sub
                    End If

                End If
            End If
            txt_rate.Text = cmb_currency.SelectedItem("rate")
            usr_sales1.SetCurrency_Decimal(CInt(mycon.IsNull(cmb_currency.SelectedItem("curr_digit"), Code.Default_Currency_Decimal)))
        End If
    End Sub

    ''' <summary>
    ''' Runs on every change. Resetting Text raises the event again, and that second pass finds
    ''' valid text, e.g. "-12" becomes "12" and "abc" becomes "0".
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles txt_profit_margin.TextChanged
        txt_profit_margin.Text = Replace(txt_profit_margin.Text, "-", "")
        If Not IsNumeric(txt_profit_margin.Text) Then
            txt_profit_margin.Text = 0
        End If
    End Sub

    ''' <summary>
    ''' Same as double-clicking the supplier code: opens the supplier picker.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        TextBox4_DoubleClick(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' txt_rate is first set to the master rate, SetCurrency may then replace it with the stored
    ''' one, and the final value goes to usr_sales1.
    ''' </summary>
    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedValueChanged
        If FormLoaded Then
            txt_rate.Text = cmb_currency.SelectedItem("rate")
            SetCurrency()
            Me.usr_sales1.Currency_Rate = txt_rate.Text

        End If
    End Sub

    Private Sub cmb_currency_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Runs after Load, once FormLoaded is True. The handler is called explicitly because assigning
    ''' the value that is already selected raises no change event.
    ''' </summary>
    Private Sub proforma_invoice_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        cmb_currency.SelectedValue = Code.Default_Currency_Code
        cmb_currency_SelectedValueChanged(sender, New EventArgs())
    End Sub
    Private Sub usr_sales1_Load(sender As Object, e As EventArgs) Handles usr_sales1.Load

    End Sub
    Private Sub txt_other_ref_TextChanged(sender As Object, e As EventArgs) Handles txt_other_ref.TextChanged

    End Sub
    Private Sub txt_supp_code_DragLeave(sender As Object, e As EventArgs) Handles txt_supp_code.DragLeave

    End Sub


End Class
