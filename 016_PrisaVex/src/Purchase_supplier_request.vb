' Drives a purchase supplier request form: a document header (supplier, dates, currency, rate,
' remarks) whose item grid, totals and store and price list pickers live in the embedded
' usr_sales1 control. load_document reads one header from po_po_header into dst_doc, fills the
' fields, and then has usr_sales1 load the lines. Get_Supplier_Info, SetCurrency and the delete
' button all read dst_doc afterwards. Saving runs Check_Input, asks for a posting status, and
' passes header fields plus usr_sales1.dst_doc to cls_purchase_supplier_request.Save, then prints
' and reloads. Currency events are ignored until FormLoaded is set at the end of Load, and the
' Shown handler then pushes the default currency and rate through once.
Imports System.Data.SqlClient
Public Class Purchase_supplier_request
    ''' <summary>
    ''' Trn key of the loaded header row; CLEARALL resets it to 0 for a new document.
    ''' </summary>
    Dim doc_trn As Integer
    ''' <summary>
    ''' Document type code that scopes header lookups, auto-numbering, the posting dialog, the find
    ''' dialog and the usr_sales1 grid.
    ''' </summary>
    Public doc_type As String = "PSR"
    ''' <summary>
    ''' Header dataset from the latest load_document call; it is replaced on every call, and its
    ''' first table is empty when no header matched.
    ''' </summary>
    Private dst_doc As DataSet
    Private doc_Transactions As SqlClient.SqlTransaction
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
    Public Property FormLoaded As Boolean = False
    ''' <summary>
    ''' The currency list is bound before load_document so a loaded header's CURR can be selected.
    ''' FormLoaded is set last, so currency change events fired during loading are ignored.
    ''' </summary>
    Private Sub Bank_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        txt_due_date.Text = Format(Now.Date, GlobalDatedFromat)
        txt_lpo_date.Text = Format(Now.Date, GlobalDatedFromat)
        Load_Currency()
        load_document("")
        usr_sales1.Init_Information()
        FormLoaded = True

    End Sub

    ''' <summary>
    ''' Starts a new document: clears every field, re-enables save and delete, and reloads with an
    ''' empty reference.
    ''' </summary>
    Public Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        CLEARALL()
        Button10.Enabled = True
        Button1.Enabled = True
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        txt_due_date.Text = Format(Now.Date, GlobalDatedFromat)
        txt_lpo_date.Text = Format(Now.Date, GlobalDatedFromat)
        load_document("")

    End Sub

    ''' <summary>
    ''' Prints the current document by giving the print form the same reference as both ends of its
    ''' range.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim pop As New Pop_Purchase_supplier_request
        pop.BringToFront()
        pop.txtDocRefFrom.Text = txt_doc_ref.Text
        pop.txtDocRefTo.Text = txt_doc_ref.Text
        pop.btnPrint_Click(Me, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Source document reference read from posted_from_doc_ref on load and written back on save.
    ''' </summary>
    Public Property Posted_From_Doc As String = ""
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click

        ' Check_Input may fill in the reference and date, so it runs before any values are read
        ' for saving.
        If Check_Input() Then
            Dim status As String
            Dim post As New Post(doc_type)
            ' The posting dialog supplies the status to save; cancelling it leaves without saving.
            If post.ShowDialog = Windows.Forms.DialogResult.OK Then
                status = post.status
            Else
                Exit Sub
            End If
            ' Ending the grid edit commits a cell still being typed into usr_sales1.dst_doc, so
            ' that value is included in the save.
            usr_sales1.DataGridView1.EndEdit()
            usr_sales1.DataGridView1.Refresh()
            Dim cls_psr As New cls_purchase_supplier_request
            If cls_psr.Save(
                Code.GetConnection(60),
                txt_doc_ref.Text, status,
                Format(CDate(txt_doc_date.Text), GlobalDatedFromat),
                txt_supp_code.Text,
                txt_supp_name.Text,
                usr_sales1.cmb_store.ComboBox.SelectedValue,
                txt_other_ref.Text,
                IsNull(usr_sales1.txt_net_amt.Text, 0),
                IsNull(usr_sales1.txt_net_amt.Text, 0), 0,
                IsNull(usr_sales1.txt_disc_perc.Text, 0), txt_rmarks.Text, 0, "",
                usr_sales1.dst_doc, Posted_From_Doc,
                usr_sales1.cmb_price_list.ComboBox.SelectedValue, cmb_currency.SelectedValue, txt_rate.Text) Then
                ' After a successful save the document is printed for its own reference with both
                ' date filters blank and all statuses checked. It is then reloaded from the
                ' database, which may disable editing if the saved status is posted.
                Dim pop As New Pop_Purchase_supplier_request
                pop.txtDocRefFrom.Text = txt_doc_ref.Text
                pop.txtDocRefTo.Text = txt_doc_ref.Text
                pop.MaskedTextBox1.Text = ""
                pop.MaskedTextBox2.Text = ""
                pop.Usr_document_status1.chk_all.Checked = True
                pop.btnPrint_Click(Me, New System.EventArgs)
                load_document(txt_doc_ref.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the supplier code. A blank code is allowed, while an unknown code is
    ''' cleared and refocused.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_supp_code.Validated
        If txt_supp_code.Text = "" Then
            Exit Sub
        End If
        Dim check As New Validation
        Dim valid As Boolean
        valid = check.valid_Entry("Supp", txt_supp_code.Text, "sc_mast", "NAME", "code")

        If valid = False Then
            Code.MsgBox("Wrong supplier code", "Invalid", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)

            txt_supp_code.Text = ""
            txt_supp_code.Focus()
            Exit Sub
        End If

        ' Get_Supplier_Info blanks this name first, so it stays empty if the supplier view returns
        ' no row.
        txt_supp_name.Text = Code.supp_name

        Get_Supplier_Info(txt_supp_code.Text)
    End Sub

    ''' <summary>
    ''' Fills supplier contact fields from the supplier view joined to curr_master, matching the
    ''' code exactly. It returns True when a row is found and False when none is. Currency priority:
    ''' a loaded header's curr wins, then the supplier's curr, then Default_Currency_Code.
    ''' </summary>
    Public Function Get_Supplier_Info(codee As String) As Boolean
        Try
            txt_address.Text = ""
            txt_phone.Text = ""
            txt_mobile.Text = ""
            txt_supp_name.Text = ""
            Dim str As String = "select a.name,a.address,a.tel,a.mobile,a.curr,a.payterm,b.rate,a.code from dbo.vw_supplier_party a,curr_master b where a.curr=b.code and a.code=@code"
            Dim cmd As New SqlCommand(str, Connect)
            cmd.Parameters.AddWithValue("@code", codee)
            Dim DS_INfo As New DataSet
            Dim da_INfo As New SqlDataAdapter(cmd)
            da_INfo.Fill(DS_INfo, "info")
            If DS_INfo.Tables.Count > 0 Then
                If DS_INfo.Tables(0).Rows.Count > 0 Then
                    Dim R As DataRow = DS_INfo.Tables(0).Rows(0)
                    DS_INfo.Dispose()
                    da_INfo.Dispose()
                    cmd.Dispose()
                    txt_address.Text = IsNull(R.Item("address"), "")
                    txt_phone.Text = IsNull(R.Item("tel"), "")
                    txt_mobile.Text = IsNull(R.Item("mobile"), "")
                    ' dst_doc must already be set by load_document; for a new document its table
                    ' has no rows, so the supplier's currency is used.
                    If dst_doc.Tables(0).Rows.Count > 0 Then
                        cmb_currency.SelectedValue = IsNull(dst_doc.Tables(0).Rows(0)("curr"), IsNull(R.Item("curr"), Default_Currency_Code))
                    Else
                        cmb_currency.SelectedValue = IsNull(R.Item("curr"), Default_Currency_Code)
                    End If

                    txt_supp_code.Text = IsNull(R.Item("code"), "")
                    txt_supp_name.Text = IsNull(R.Item("name"), "")
                    Return True
                End If
                DS_INfo.Dispose()
                da_INfo.Dispose()
                cmd.Dispose()
                Return False
            End If
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", , MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Keeps usr_sales1's supplier code in step with every keystroke; emptying the code also
    ''' empties the name and contact fields.
    ''' </summary>
    Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles txt_supp_code.TextChanged
        usr_sales1.Supp_Cust_Code = txt_supp_code.Text
        If txt_supp_code.Text = "" Then
            txt_supp_name.Text = ""
            txt_phone.Text = ""
            txt_mobile.Text = ""
            txt_address.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Opens the supplier list. Get_Supplier_Info runs even when the list is cancelled, refreshing
    ''' details for whatever code is already in the box.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_supp_code.DoubleClick
        Dim hlp As New PrisaVex.Supp_List_Help
        hlp.Backoffice_mode = True
        hlp.BringToFront()
        If hlp.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_supp_code.Text = IsNull(hlp.Selected_Supplier.Cells("code").Value, "")
            txt_supp_name.Text = IsNull(hlp.Selected_Supplier.Cells("name").Value, "")
        End If
        Get_Supplier_Info(txt_supp_code.Text)
    End Sub

    ''' <summary>
    ''' Pressing Space in the code box opens the same supplier list as a double-click.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_supp_code.KeyDown
        Select Case e.KeyCode
            Case Keys.Space
                Dim hlp As New PrisaVex.Supp_List_Help
                hlp.Backoffice_mode = True
                hlp.BringToFront()

                If hlp.ShowDialog = Windows.Forms.DialogResult.OK Then
                    txt_supp_code.Text = hlp.Selected_Supplier.Cells("code").Value
                    txt_supp_name.Text = hlp.Selected_Supplier.Cells("name").Value

                End If
                Get_Supplier_Info(txt_supp_code.Text)
        End Select

    End Sub

    ''' <summary>
    ''' Resets the header to a blank new document: trn 0, rate 1, default currency and store.
    ''' Setting usr_sales1.doc_type before Fill_Grid makes the empty grid use this form's document
    ''' type.
    ''' </summary>
    Public Sub CLEARALL()
        txt_doc_ref.Text = ""
        doc_trn = 0
        txt_address.Text = ""
        txt_country.Text = ""
        cmb_currency.SelectedValue = Default_Currency_Code
        txt_supp_code.Text = ""
        txt_supp_name.Text = ""
        txt_doc_date.Text = Format(Now, GlobalDatedFromat)
        txt_due_date.Text = Format(Now, GlobalDatedFromat)
        txt_lpo_date.Text = Format(Now, GlobalDatedFromat)
        txt_mobile.Text = ""
        txt_other_ref.Text = ""
        txt_phone.Text = ""
        txt_rate.Text = 1
        txt_rmarks.Text = ""
        txt_sales_man.Text = ""
        txt_sales_name.Text = ""
        usr_sales1.cmb_store.ComboBox.SelectedValue = Default_Location_Code
        Button10.Enabled = True
        usr_sales1.doc_type = Me.doc_type
        usr_sales1.Fill_Grid("", Nothing, True)

    End Sub

    ''' <summary>
    ''' Returns True only when a supplier is entered and recognised. It assigns a generated
    ''' reference when blank and replaces an unparseable document date with today. An exception
    ''' shows a message and, as a Function with no value set, returns False.
    ''' </summary>
    Public Function Check_Input() As Boolean
        Try

            If Not Is_Supplier(txt_supp_code.Text) Then
                Code.MsgBox("Please,select supplier!", , , MsgBoxStyle.Exclamation)
                txt_supp_code.Focus()
                Return False
            End If

            If txt_supp_code.Text = "" Then
                Code.MsgBox("Please,select supplier!", , , MsgBoxStyle.Exclamation)
                txt_supp_code.Focus()
                Return False
            End If


            If txt_doc_ref.Text = "" Then
                txt_doc_ref.Text = Auto_Generate(doc_type)
            End If


            If Not IsDate(txt_doc_date.Text) Then
                txt_doc_date.Text = Format(Now, GlobalDatedFromat)
            End If

            Return True
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)

        End Try
    End Function


    ''' <summary>
    ''' Picks a sales representative from the help list, taking code from column 0 and name from
    ''' column 1.
    ''' </summary>
    Private Sub TextBox24_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_sales_man.DoubleClick

        Dim FRM As New FrmHelp

        FRM.PosHelp("select code,name ", FrmHelp.Tables.Sales_Repr, 0, New String() {"code", "name"})

        If FRM.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_sales_man.Text = FRM.DataGridRow.Cells(0).Value
            txt_sales_name.Text = FRM.DataGridRow.Cells(1).Value
        End If
    End Sub

    ''' <summary>
    ''' Looks up the header by reference and doc_type. When no row matches, the header fields keep
    ''' their values, but the grid is still reset for the reference and supplier details are
    ''' refreshed.
    ''' </summary>
    Sub load_document(doc As String) ' doc=""if new doc
        Try
            dst_doc = New DataSet
            Dim str As String = "select * from po_po_header where doc_ref=@doc_ref and doc_type=@doc_type;"
            Dim cmd As New SqlClient.SqlCommand(str, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            Dim dataAdpt As New SqlClient.SqlDataAdapter(cmd)
            dataAdpt.Fill(dst_doc, "SO_IN_HEADER")
            cmd.Dispose()
            dataAdpt.Dispose()
            If dst_doc.Tables(0).Rows.Count > 0 Then
                With dst_doc.Tables(0).Rows(0)
                    Dim status = IsNull(.Item("status"), "o")
                    ' Status P or D locks saving and deleting; deleting is unlocked again only for
                    ' users holding the delete_posted_po right.
                    If status = "P" OrElse status = "D" Then
                        Button10.Enabled = False
                        Button1.Enabled = False
                        If GetRights("delete_posted_po", False) Then
                            Button1.Enabled = True
                        End If
                    End If

                    doc_trn = .Item("trn")
                    txt_doc_ref.Text = .Item("doc_ref")
                    txt_other_ref.Text = IsNull(.Item("supp_ref"), "")
                    cmb_currency.SelectedValue = IsNull(.Item("CURR"), Default_Currency_Code)
                    txt_doc_date.Text = Format(.Item("doc_date"), GlobalDatedFromat)
                    txt_due_date.Text = Format(.Item("DUEDATE"), GlobalDatedFromat)
                    ' Remarks are kept in the ANAL1 column.
                    txt_rmarks.Text = .Item("ANAL1")

                    usr_sales1.txt_disc_amt.Text = IsNull(.Item("DISC_AMT"), 0)
                    usr_sales1.txt_amt.Text = IsNull(.Item("TRAN_AMT"), 0)
                    usr_sales1.txt_net_amt.Text = IsNull(.Item("BASE_AMT"), 0)
                    txt_supp_code.Text = .Item("supp_CODE")
                    txt_supp_name.Text = .Item("supp_NAME")
                    txt_phone.Text = .Item("TEL")
                    txt_mobile.Text = .Item("MOBILE")
                    txt_address.Text = .Item("ADDRESS")
                    Posted_From_Doc = IsNull(.Item("posted_from_doc_ref"), "")

                End With
            End If

            ' The grid is loaded after the header fields, so it uses the reference just read, or
            ' the blank one for a new document.
            usr_sales1.Clear(txt_doc_ref.Text, doc_type, True)
            Get_Supplier_Info(txt_supp_code.Text)


        Catch ex As SqlException

            Code.MsgBox(ex.Message, "error", , MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the find dialog limited to this document type and loads the selected row's Doc Ref.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        Dim frm_find As New frm_find_document()

        frm_find.doc_type = doc_type

        If (frm_find.ShowDialog() = DialogResult.OK) Then

            load_document(frm_find.DataGridView1.SelectedRows.Item(0).Cells("Doc Ref").Value)

        End If

    End Sub

    ''' <summary>
    ''' Joins the positive numeric trn values of the item rows with commas, for example trn 5, 0, 12
    ''' gives "5,12". It returns Nothing when no row qualifies. AcceptChanges first commits pending
    ''' row changes, so deleted rows are dropped before the loop.
    ''' </summary>
    Function Get_Old_Trn() As String
        Try
            Dim Str_Trn As String
            usr_sales1.dst_doc.Tables("items").AcceptChanges()
            For Each R As DataRow In usr_sales1.dst_doc.Tables("items").Rows
                If IsNumeric(R.Item("trn")) Then
                    If R.Item("trn") > 0 Then
                        If IsNothing(Str_Trn) Then
                            Str_Trn = R.Item("trn")
                        Else
                            Str_Trn = Str_Trn & "," & R.Item("trn")
                        End If
                    End If
                End If
            Next

            Return Str_Trn
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)

        End Try
    End Function

    Private cn_ As SqlClient.SqlConnection

    ''' <summary>
    ''' Opens a connection from GetConnection(60) on first use, and again whenever the cached one is
    ''' not in the Open state.
    ''' </summary>
    Public Property Connect As SqlClient.SqlConnection

        Get


            If IsNothing(cn_) Then

                cn_ = GetConnection(60)
            End If

            If Not cn_.State = ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If


            SqlClient.SqlConnection.ClearAllPools()

            Return cn_


        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            cn_ = value
        End Set

    End Property

    ''' <summary>
    ''' Binds active currencies to the combo, with rate rounded to Default_Currency_Decimal places.
    ''' Each item is a DataRowView, so SelectedItem("rate") and SelectedItem("curr_digit") read
    ''' columns of this query.
    ''' </summary>
    Sub Load_Currency()
        Dim cmd As SqlCommand
        Dim da As SqlDataAdapter
        Try
            Dim str As String = "select code,name,convert(decimal(18," & Default_Currency_Decimal & "),rate)as rate,acc_ref,curr_digit from Curr_Master where isnull(active,0)=1 ;"
            cmd = New SqlCommand(str, Connect)
            Dim ds As New DataSet
            da = New SqlDataAdapter(cmd)
            da.Fill(ds, "curr")
            cmb_currency.DataSource = ds.Tables("curr")
            cmb_currency.ValueMember = "code"
            cmb_currency.DisplayMember = "name"
            cmd.Dispose()
            da.Dispose()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        Finally
            cmd.Dispose()
            da.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes through usr_sales1 using the loaded header dataset, and blanks the form only when
    ''' the delete succeeds.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If usr_sales1.Delete_Document(txt_doc_ref.Text, dst_doc, False) Then
            CLEARALL()
        End If



    End Sub

    ''' <summary>
    ''' Takes header values from the first row of the copied-from document. Its discount is added to
    ''' the current discount amount, so copying twice adds both discounts.
    ''' </summary>
    Private Sub usr_sales1_Copy_Finished(ByVal From_Doc As System.Data.DataTable, ByVal Copied_Rows As System.Collections.Generic.List(Of System.Data.DataRow)) Handles usr_sales1.Copy_Finished
        txt_supp_code.Text = From_Doc.Rows(0).Item("supp_code")
        usr_sales1.txt_disc_amt.Text = IsNull(From_Doc.Rows(0).Item("disc_amt"), 0) + IsNull(usr_sales1.txt_disc_amt.Text, 0)
        txt_other_ref.Text = From_Doc.Rows(0).Item("supp_ref")
        txt_doc_date.Text = From_Doc.Rows(0).Item("doc_date")
        txt_rate.Text = From_Doc.Rows(0).Item("RATE")
        cmb_currency.SelectedValue = From_Doc.Rows(0).Item("Curr")
    End Sub

    ''' <summary>
    ''' Locks the grid's toolbar whenever the save button is locked, for example on posted
    ''' documents.
    ''' </summary>
    Private Sub Button10_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.EnabledChanged
        usr_sales1.ToolStrip1.Enabled = sender.Enabled
    End Sub
    ''' <summary>
    ''' While the combo is still binding, SelectedValue can be a DataRowView, so nothing is done.
    ''' For a loaded header in the same currency its stored RATE is kept; otherwise the currency's
    ''' current rate is used. Only new documents change the grid's decimal places.
    ''' </summary>
    Sub SetCurrency()
        If TypeOf cmb_currency.SelectedValue Is DataRowView Then Exit Sub
        If Not IsNothing(dst_doc) AndAlso Not IsNothing(dst_doc.Tables(0)) AndAlso dst_doc.Tables(0).Rows.Count > 0 Then
            If IsNull(dst_doc.Tables(0).Rows(0).Item("CURR"), Default_Currency_Code) = cmb_currency.SelectedValue Then
                txt_rate.Text = dst_doc.Tables(0).Rows(0).Item("RATE")
            Else
                txt_rate.Text = cmb_currency.SelectedItem("rate")
            End If
        Else
            txt_rate.Text = cmb_currency.SelectedItem("rate")

            usr_sales1.SetCurrency_Decimal(IsNull(cmb_currency.SelectedItem("curr_digit"), Default_Currency_Decimal))
        End If
    End Sub

    ''' <summary>
    ''' Ignored until Load finishes. The combo's rate is set first, then SetCurrency may replace it
    ''' with the stored rate, and the final value is passed to the grid.
    ''' </summary>
    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedValueChanged
        If FormLoaded Then

            txt_rate.Text = cmb_currency.SelectedItem("rate")
            SetCurrency()
            usr_sales1.Currency_Rate = txt_rate.Text
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        TextBox4_DoubleClick(sender, New System.EventArgs)
    End Sub

    Private Sub cmb_currency_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Selecting the default currency may not raise SelectedValueChanged if it is already selected,
    ''' so the handler is called directly to apply the rate once loading is complete.
    ''' </summary>
    Private Sub Purchase_supplier_request_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        cmb_currency.SelectedValue = Default_Currency_Code
        cmb_currency_SelectedValueChanged(sender, New System.EventArgs)
    End Sub
End Class
