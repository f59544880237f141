' Loads the currency list for this form, keeps the exchange-rate box in step with the chosen
' currency and the loaded document, and connects buttons and links to other forms for finding
' documents, customers, receipt vouchers, reports, mail and printing. A document picked in the
' find dialog is loaded through load_document and can be reopened through
' usr_sales1.Delete_Document, which enables Button10; Button10's enabled state then switches the
' sales control's toolbar on or off. Changing the payment method looks up the document's latest
' accounting transaction and rewrites both the header's payment account and the matching
' transaction lines. RefreshGrid, raised by the sales control, checks store stock and refuses
' prices below a recorded tag price, returning False when either check fails. The currency
' handlers depend on the Loaded flag and read the saved CURR and RATE from the first row of
' dst_doc.Tables(0).
Imports PrisaVex.Code
Imports PrisaVex.mycon
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports System.Data.SqlClient
Imports maxmail

Partial Public Class frm_credit_note_deleted
    Inherits PrisaVex.MyFrmStyle

#Region " load- fills "
    ''' <summary>
    ''' Binds cmb_currency to the active Curr_Master rows, with code as the value and name as the
    ''' text. SetCurrency and the selection handler later read the extra rate and curr_digit columns
    ''' from SelectedItem. The rate is converted in SQL to Code.Default_Currency_Decimal decimal
    ''' places, so with 3 places a stored 3.6725 arrives already rounded to 3.673.
    ''' </summary>
    Public Sub Load_Currency()
        Dim cmd As SqlCommand
        Dim da As SqlDataAdapter
        Try
            ' A null active flag counts as inactive, so that currency is left out of the list.
            Dim qur As String = "select code,name,convert(decimal(18," & Code.Default_Currency_Decimal & "),rate)as rate,acc_ref,curr_digit from Curr_Master where isnull(active,0)=1 ;"
            cmd = New SqlCommand(qur, Connect)
            Dim dst As New DataSet
            da = New SqlDataAdapter(cmd)
            da.Fill(dst, "curr")
            cmb_currency.DataSource = dst.Tables("curr")
            cmb_currency.ValueMember = "code"
            cmb_currency.DisplayMember = "name"
            cmd.Dispose()
            da.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        Finally
            cmd.Dispose()
            da.Dispose()
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Opens the find dialog for this form's doc_type and, on OK, loads the "Doc Ref" of the first
    ''' selected row, which needs a row to be selected. Display decimals go back to the default
    ''' after loading. When the dialog asks to reopen, a successful Delete_Document call with True
    ''' enables Button10, and that in turn enables the sales toolbar.
    ''' </summary>
    Private Sub Button9_Click(sender As System.Object, e As System.EventArgs) Handles Button9.Click
        Dim frm As New frm_find_document
        frm.doc_type = doc_type
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            load_document(frm.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value)
            usr_sales1.SetCurrency_Decimal(Code.Default_Currency_Decimal)
            If frm.Re_Open Then
                If usr_sales1.Delete_Document(txt_doc_ref.Text, dst_doc, True) Then
                    Button10.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Calls Delete_Document with False and clears the whole form only when it reports success.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        If usr_sales1.Delete_Document(txt_doc_ref.Text, dst_doc, False) Then
            CLEARALL()
        End If
    End Sub

    ''' <summary>
    ''' Copies header fields from the first row of the source document into this form. Copies whose
    ''' source doc_type is CAR_M leave the header unchanged. The source doc_ref goes into txt_lpo,
    ''' and the source discount is combined with the amount already in the discount box instead of
    ''' replacing it.
    ''' </summary>
    Private Sub usr_sales1_Copy_Finished(From_Doc As System.Data.DataTable, Copied_Rows As System.Collections.Generic.List(Of System.Data.DataRow)) Handles usr_sales1.Copy_Finished
        Try
            Dim from_doc_type As String
            from_doc_type = From_Doc.Rows(0).Item("doc_type")
            Select Case from_doc_type
                Case "CAR_M"
                    Exit Sub
            End Select
            txt_lpo.Text = From_Doc.Rows(0).Item("doc_ref")
            txt_cust_code.Text = From_Doc.Rows(0).Item("cust_code")
            usr_sales1.txt_disc_amt.Text = IsNull(From_Doc.Rows(0).Item("disc_amt"), 0) + IsNull(usr_sales1.txt_disc_amt.Text, 0)
            txt_rate.Text = From_Doc.Rows(0).Item("RATE")
            cmb_currency.SelectedValue = From_Doc.Rows(0).Item("Curr")
            txt_doc_date.MaskedTextBox1.Text = From_Doc.Rows(0).Item("doc_date")
            txt_doc_date.MaskedTextBox1.SelectAll()
        Catch ex As Exception
            MsgBox(ex, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
#Region "load - fills"
    Public Sub load_Sales_man()
    End Sub
#End Region

    Private Sub btn_add_sales_man_Click(sender As System.Object, e As System.EventArgs) Handles btn_add_sales_man.Click
        Dim s As New Sales_Person
        s.ShowDialog()
        load_Sales_man()
    End Sub

    ''' <summary>
    ''' The sales control's toolbar mirrors Button10: it is enabled only while a reopened document
    ''' has Button10 enabled.
    ''' </summary>
    Private Sub Button10_EnabledChanged(sender As Object, e As System.EventArgs) Handles Button10.EnabledChanged
        usr_sales1.ToolStrip1.Enabled = sender.Enabled
    End Sub

    ''' <summary>
    ''' Does nothing until the form is loaded and the selected item is a row with a non-null rate.
    ''' The list rate is written first, then SetCurrency may replace it with the document's saved
    ''' rate. Only the final text that parses as a Double is passed to usr_sales1.Currency_Rate.
    ''' Errors are discarded.
    ''' </summary>
    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles cmb_currency.SelectedValueChanged
        Try
            If Loaded = False Then Exit Sub
            Dim drv As DataRowView = TryCast(cmb_currency.SelectedItem, DataRowView)
            If drv Is Nothing Then Exit Sub
            If IsDBNull(drv.Item("rate")) Then Exit Sub
            txt_rate.Text = drv.Item("rate").ToString()
            SetCurrency()

            Dim curr_rate As Double
            If Double.TryParse(txt_rate.Text, curr_rate) Then
                usr_sales1.Currency_Rate = curr_rate
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Picks the rate to show. When a document with header rows is loaded, it keeps the document's
    ''' saved RATE if the document's currency (null counts as the default code) matches the
    ''' selection, and otherwise uses the list rate. Both of those paths exit before the decimal
    ''' digits are set. With no document rows, it applies the list rate and the currency's
    ''' curr_digit, falling back to the default decimals when that is null.
    ''' </summary>
    Sub SetCurrency()
        If Loaded = False Then Exit Sub
        ' Exits while SelectedValue is still a whole bound row rather than a currency code, which
        ' can happen while the list is being bound.
        If TryCast(cmb_currency.SelectedValue, DataRowView) IsNot Nothing Then Exit Sub
        If Not IsNothing(dst_doc) Then
            If Not IsNothing(dst_doc.Tables(0)) Then
                If dst_doc.Tables(0).Rows.Count > 0 Then
                    ' Example: a document saved in a currency at 3.70 while the list holds 3.75
                    ' shows 3.70 when that currency is selected, and shows the list rate of any
                    ' other currency picked.
                    If mycon.IsNull(dst_doc.Tables(0).Rows(0).Item("CURR"), Code.Default_Currency_Code) = cmb_currency.SelectedValue Then
                        txt_rate.Text = dst_doc.Tables(0).Rows(0).Item("RATE")
                        Exit Sub
                    Else
                        txt_rate.Text = cmb_currency.SelectedItem("rate")
                    End If
                    Exit Sub
                End If
            End If
        End If
        txt_rate.Text = cmb_currency.SelectedItem("rate")
        usr_sales1.SetCurrency_Decimal(mycon.IsNull(cmb_currency.SelectedItem("curr_digit"), Code.Default_Currency_Decimal))

    End Sub

    Private Sub cmb_currency2_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmb_currency.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Reuses the TextBox4 double-click handler so that both actions behave the same way.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        TextBox4_DoubleClick(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Selects the default currency and then calls the change handler directly, so the rate and
    ''' Currency_Rate are applied even when setting SelectedValue raises no change.
    ''' </summary>
    Private Sub SALES_INVOICE_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        cmb_currency.SelectedValue = Code.Default_Currency_Code
        cmb_currency_SelectedValueChanged(sender, New System.EventArgs)
        usr_sales1.btn_copy.Visible = False
    End Sub

    ''' <summary>
    ''' Replaces whatever terms row is in dst_doc.Tables(1) with a single row. The row holds the
    ''' English and Arabic conditions as RTF plus the chosen condition name, and the button caption
    ''' then shows that name.
    ''' </summary>
    Private Sub btn_terms_Click(sender As System.Object, e As System.EventArgs) Handles btn_terms.Click
        Dim f As New frm_bill_terms
        If Not IsNothing(dst_doc) Then
            If dst_doc.Tables.Count > 0 Then
                If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                    dst_doc.Tables(1).Rows.Clear()
                    Dim r As DataRow = dst_doc.Tables(1).Rows.Add()
                    r.Item("condition_en_details") = f.txt_en_cond.Rtf
                    r.Item("condition_ar_details") = f.txt_ar_cond.Rtf
                    r.Item("name") = f.ComboBox1.SelectedItem("condition_name")
                    btn_terms.Text = r.Item("name")
                End If
            End If
        End If
    End Sub

    Private Sub usr_sales1_Cust_Subb_Changed(e As System.String) Handles usr_sales1.Cust_Subb_Changed
        txt_cust_code.Text = e
    End Sub

    ''' <summary>
    ''' The icon is hidden first and shown again only when Valid_Other_Ref returns True for the
    ''' entered text. Clicking it shows whatever text Get_Used_Other_Ref returns.
    ''' </summary>
    Private Sub txt_other_ref_Validated(sender As Object, e As System.EventArgs) Handles txt_other_ref.Validated
        pic_other_ref.Visible = False
        If Valid_Other_Ref(txt_other_ref.Text) Then
            pic_other_ref.Visible = True
        End If
    End Sub

    Private Sub pic_other_ref_Click(sender As System.Object, e As System.EventArgs) Handles pic_other_ref.Click
        MsgBox(Get_Used_Other_Ref(txt_other_ref.Text), , , MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' With Code.ExportMode set, it runs the report's print routine for this single document and
    ''' takes the result from Code.ExportedStream. The result is attached as, for example, CN-10.pdf
    ''' for document CN-10, and the shared stream is cleared so it is not reused. ExportMode is
    ''' reset on both branches.
    ''' </summary>
    Private Sub btn_send_mail_Click(sender As System.Object, e As System.EventArgs) Handles btn_send_mail.Click

        If txt_doc_ref.Text <> "" Then
            Dim frm As New frm_send_email
            Dim rprt As New frmSalesInvoice_Report
            Code.ExportMode = True
            rprt.txtDocRefFrom.Text = txt_doc_ref.Text
            rprt.txtDocRefTo.Text = txt_doc_ref.Text
            rprt.btnPrint_Click(Me, New EventArgs)
            Dim attache_file As New MaxEmail.AttachedFile()
            attache_file.FileName = txt_doc_ref.Text & ".pdf"
            attache_file.Data = Code.ExportedStream
            Code.ExportedStream = Nothing
            frm.Attachments.Add(attache_file)
            frm.Show()
        Else
            MsgBox("sorry, there is not selected document to send!", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End If
        Code.ExportMode = False
    End Sub

    Private Sub usr_sales1_Load(sender As System.Object, e As System.EventArgs) Handles usr_sales1.Load

    End Sub

    ''' <summary>
    ''' Opens the customer form already loaded with the current code and waits for it to close, then
    ''' reloads customer info so any edits show here.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs)
        Dim frm As New Cust
        frm.Load_From_Another = True
        frm.txt_code.Text = txt_cust_code.Text
        frm.Load_Customer_Data(txt_cust_code.Text)
        frm.ShowDialog()
        Get_Customer_Info(txt_cust_code.Text, True)
    End Sub

    ''' <summary>
    ''' The voucher form is shown before its customer box is filled.
    ''' </summary>
    Private Sub lbl_receipt_voucher_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbl_receipt_voucher.LinkClicked
        Dim rv As New frm_receipt_voucher
        rv.Show()
        rv.txt_customer.Text = txt_cust_code.Text
    End Sub

    ''' <summary>
    ''' The account reference is taken from txt_cust_code.Tag only when a Tag is set. The report
    ''' loads after the form is shown, using whatever account reference ends up in its box.
    ''' </summary>
    Private Sub lbl_customer_report_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbl_customer_report.LinkClicked
        Try
            Dim f As New frm_account_journal_summary_report
            f.txt_code.Text = txt_cust_code.Text
            f.txt_name.Text = txt_cust_name.Text
            If Not IsNothing(txt_cust_code.Tag) Then
                f.txt_acc_ref.Text = txt_cust_code.Tag("acc_ref")
            End If
            f.Show()
            f.Load_report(f.txt_acc_ref.Text)
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a blank customer form. The returned code is adopted and its info reloaded only when
    ''' the form's code box is not empty after it closes.
    ''' </summary>
    Private Sub lbl_add_new_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbl_add_new.LinkClicked
        Dim f As New Cust
        f.Load_From_Another = True
        f.Load_From_Another_Clear = True
        f.ShowDialog()
        If f.txt_code.Text <> "" Then
            txt_cust_code.Text = f.txt_code.Text
            Get_Customer_Info(txt_cust_code.Text, True)
        End If
    End Sub
    ''' <summary>
    ''' The customer whose code matches the CASH_CUS system parameter cannot be edited from here.
    ''' </summary>
    Private Sub lbl_edit_customer_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbl_edit_customer.LinkClicked
        If txt_cust_code.Text <> Code.get_system_parameter_value("CASH_CUS") Then
            Dim f As New Cust
            f.Load_From_Another = True
            f.txt_code.Text = txt_cust_code.Text
            f.Load_Customer_Data(txt_cust_code.Text)
            f.ShowDialog()
            Get_Customer_Info(txt_cust_code.Text, True)
        Else
            MsgBox("can not edit cash customer information!", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End If

    End Sub


    ''' <summary>
    ''' Takes cust_id from the first row of the imported bill's first table, using an empty code
    ''' when it is null, and reloads the customer details.
    ''' </summary>
    Private Sub usr_sales1_ImportFromPOSBill(d As System.Data.DataSet) Handles usr_sales1.ImportFromPOSBill
        Try
            txt_cust_code.Text = mycon.IsNull(d.Tables(0).Rows(0).Item("cust_id"), "")
            Get_Customer_Info(txt_cust_code.Text, True)
        Catch ex As Exception
            MsgBox(ex.Message, , , MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Returns one row with two columns. doc_tran_ref is the highest tran_ref posted from this
    ''' document as type CN, and receipt_acc_ref is the highest posted from the receipt voucher as
    ''' type RV. A subquery with no match yields NULL, so a row still comes back when neither
    ''' exists. Connection failures and errors return Nothing, and errors are also shown in a
    ''' message.
    ''' </summary>
    Public Function get_doc_acc_info(ByVal doc_ref As String, ByVal receipt_voucher As String) As DataRow
        ' The document reference is required. A blank one returns Nothing without touching the database.
        If String.IsNullOrWhiteSpace(doc_ref) Then Return Nothing
        Try
            ' Uses its own connection from Code.GetConnection rather than the form's shared
            ' Connect.
            Using conn As SqlConnection = Code.GetConnection(60)
                If conn Is Nothing Then Return Nothing
                Using cmd As New SqlCommand("
SELECT
    (SELECT TOP (1) tran_ref
     FROM acc_tran_header WITH (NOLOCK)
     WHERE from_doc_ref=@doc_ref AND from_doc_type='CN'
     ORDER BY tran_ref DESC) AS doc_tran_ref,
    (SELECT TOP (1) tran_ref
     FROM acc_tran_header WITH (NOLOCK)
     WHERE from_doc_ref=@receipt_voucher AND from_doc_type='RV'
     ORDER BY tran_ref DESC) AS receipt_acc_ref;", conn)
                    ' A timeout of 0 lets the query run with no time limit.
                    cmd.CommandTimeout = 0
                    With cmd.Parameters
                        .Add("@doc_ref", SqlDbType.VarChar, 50).Value = doc_ref.Trim()
                        ' A Nothing receipt voucher is sent as an empty string, so only the CN
                        ' lookup can match.
                        .Add("@receipt_voucher", SqlDbType.VarChar, 50).Value = If(receipt_voucher, "").Trim()
                    End With
                    Using dt As New DataTable
                        Using rdr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
                            dt.Load(rdr)
                        End Using
                        If dt.Rows.Count > 0 Then Return dt.Rows(0)
                    End Using
                End Using
            End Using
            Return Nothing
        Catch ex As Exception
            MsgBox("get_doc_acc_info failed: " & ex.Message, doc_ref, receipt_voucher, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Refused while Button10 is enabled, that is, while a reopened document is being edited. The
    ''' dialog is loaded with the document's payment account, its customer code and that customer's
    ''' account reference, with apostrophes in the reference doubled.
    ''' </summary>
    Private Sub btn_change_payment_method_Click(sender As System.Object, e As System.EventArgs) Handles btn_change_payment_method.Click
        Try
            If Button10.Enabled = True Then Exit Sub
            Dim frm As New frm_change_payment_method
            frm.txt_cust_code.Text = txt_cust_code.Text
            frm.txt_cust_name.Text = txt_cust_name.Text
            Dim qur As String = "select payment_acc_ref,cust_code,(select acc_ref from cust_master where code=cust_code) as cust_acc_ref,'' as receipt_voucher from SO_IN_HEADER where doc_ref='" & txt_doc_ref.Text.Replace("'", "''") & "'"
            frm.Load_doc_info(txt_doc_ref.Text, qur)
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                'get doc acc info
                Dim row As DataRow = get_doc_acc_info(txt_doc_ref.Text, frm.old_receipt_voucher)
                If IsNothing(row) = False Then
                    Dim doc_tran_ref As String = row.Item("doc_tran_ref").ToString()
                    Dim cust_acc_ref As String = frm.cust_acc_ref
                    Dim old_payment_acc_ref As String
                    ' A payment value of "0" stands for the customer's own account. The old side
                    ' then uses cust_acc_ref, and the new side uses the account typed into the
                    ' dialog.
                    If frm.old_payment_method = "0" Then
                        old_payment_acc_ref = cust_acc_ref
                    Else
                        old_payment_acc_ref = frm.old_payment_method
                    End If
                    Dim new_payment_acc_ref As String
                    If frm.cmb_payment.SelectedValue = "0" Then
                        new_payment_acc_ref = frm.txt_acc_ref.Text
                    Else
                        new_payment_acc_ref = frm.cmb_payment.SelectedValue
                    End If
                    ' Both statements run in one batch. Example: with old "0", customer account
                    ' C100 and new account 1200, the header gets 1200, and only the lines of
                    ' doc_tran_ref whose account is C100 are moved to 1200. A NULL doc_tran_ref
                    ' becomes an empty string, which the second update then matches against.
                    qur = "update so_in_header set payment_acc_ref=@new_payment_acc_ref where doc_ref=@doc_ref ;"
                    qur &= " update acc_trans_master set acc_ref= @new_payment_acc_ref where tran_ref=@doc_tran_ref and acc_ref=@old_payment_acc_ref"
                    Dim cmd As New SqlCommand(qur, Connect)
                    cmd.Parameters.AddWithValue("@new_payment_acc_ref", If(new_payment_acc_ref, ""))
                    cmd.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
                    cmd.Parameters.AddWithValue("@doc_tran_ref", If(doc_tran_ref, ""))
                    cmd.Parameters.AddWithValue("@old_payment_acc_ref", If(old_payment_acc_ref, ""))
                    cmd.ExecuteNonQuery()
                    cmb_payment.SelectedValue = frm.cmb_payment.SelectedValue
                    txt_cust_code.Text = frm.txt_cust_code.Text
                    txt_cust_name.Text = frm.txt_cust_name.Text
                    MsgBox("Payment Method Changed", "", MsgBoxStyle.Information, MsgBoxStyle.Exclamation)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Runs up to two checks, chosen by check_stock_before_sales and block_sale_less_tag_price. It
    ''' returns False as soon as one fails and True otherwise. When no command is passed in, a new
    ''' one is created on the form's Connect.
    ''' </summary>
    Public Function RefreshGrid(cmd As SqlCommand) As Boolean
        Try
            Dim sqlQuery As String = Nothing
            If IsNothing(cmd) Then cmd = New SqlCommand(sqlQuery, Connect)
            If check_stock_before_sales Then
                Dim dtItems As DataTable = usr_sales1.dst_doc.Tables("items").DefaultView.ToTable(True, "item_code")
                dtItems.Columns.Add("qty", GetType(Double))
                dtItems.Columns.Add("item_name", GetType(String))
                Dim itemCodes As String = Nothing
                For Each row As DataRow In dtItems.Rows
                    Dim itemRows As DataRow() = usr_sales1.dst_doc.Tables("items").Select("item_code='" & row("item_code").ToString().Replace("'", "''") & "'")
                    For Each itemRow In itemRows
                        ' Totals each distinct item in base units as qty times factor, with a
                        ' missing factor counting as 1, and builds a quoted IN list. With no items
                        ' the list becomes '' so the query stays valid.
                        row("qty") = IsNull(row("qty"), 0) + (IsNull(itemRow("qty"), 0) * IsNull(itemRow("factor"), 1))
                        row("item_name") = IsNull(itemRow("Name"), 0)
                    Next
                    If IsNothing(itemCodes) Then itemCodes = "'" & row("item_code").ToString().Replace("'", "''") & "'" Else itemCodes = itemCodes.ToString() & ",'" & row("item_code").ToString().Replace("'", "''") & "'"
                Next
                ' Reads stock only for the store selected in the sales control.
                sqlQuery = "select item_code,qty from sc_qty  where item_code in (" & If(itemCodes, "''") & ") and locn='" & usr_sales1.cmb_store.ComboBox.SelectedValue.ToString.Replace("'", "''") & "'"
                cmd.Parameters.Clear()
                cmd.CommandText = sqlQuery
                Dim dtSCQty As New DataTable
                dtSCQty.Load(cmd.ExecuteReader())
                'Check Quantites
                For Each rowItem As DataRow In usr_sales1.dst_doc.Tables("items").Select("", "TRN asc")
                    If IsNull(rowItem("unit"), "").ToString() = "" Then Continue For
                    Dim rowSCQTY As DataRow() = dtSCQty.Select("item_code='" & rowItem("item_code").ToString().Replace("'", "''") & "'")
                    If rowSCQTY.Length > 0 Then
                        rowItem("AvailableQty") = (IsNull(rowSCQTY(0)("qty"), 0) / IsNull(rowItem("factor"), 1)) - IsNull(rowItem("qty"), 0)
                        rowSCQTY(0)("qty") = rowItem("AvailableQty") * IsNull(rowItem("factor"), 1)
                    Else
                        ' An item with no stock row in the store shows its whole quantity as
                        ' negative, so it always fails the check.
                        rowItem("AvailableQty") = -1 * (IsNull(rowItem("qty"), 0) * IsNull(rowItem("factor"), 1))
                    End If
                Next
                usr_sales1.DataGridView1.Columns("AvailableQty").Visible = True
                usr_sales1.DataGridView1.Columns("AvailableQty").ReadOnly = True
                usr_sales1.DataGridView1.Columns("AvailableQty").DefaultCellStyle.BackColor = Color.LightGray
                ' Places the read-only AvailableQty column just before qty in the grid.
                usr_sales1.DataGridView1.Columns("AvailableQty").DisplayIndex = usr_sales1.DataGridView1.Columns("qty").DisplayIndex() - 1
                If usr_sales1.dst_doc.Tables("items").Select("AvailableQty<0", "TRN asc").Length > 0 Then
                    MsgBox("sorry,you do not have stock for some items !", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
                    usr_sales1.DataGridView1.Refresh()
                    Return False
                End If
            End If
            If block_sale_less_tag_price = True Then
                Dim sqlValues As String = Nothing
                sqlQuery = "DECLARE @items TABLE (name NVARCHAR(MAX) NOT NULL, barcode VARCHAR(50) NOT NULL, price DEC(18,3) ,tag_price DEC(18,3) ,TRN int );"
                If usr_sales1.dst_doc.Tables("items").Columns.Contains("TagPrice") = False Then usr_sales1.dst_doc.Tables("items").Columns.Add("TagPrice", GetType(Boolean))
                For Each row As DataRow In usr_sales1.dst_doc.Tables("items").Rows
                    If row("barcode").ToString.Length > 0 Then
                        row("TagPrice") = False
                        ' Unit price in the base currency is net_price divided by qty and by
                        ' Currency_Rate, with a null qty counting as 1. Example: net 30, qty 3,
                        ' rate 1 gives 10.
                        Dim subbPrice As Double = IsNull(row("net_price"), 0) / IsNull(row("qty"), 1) / usr_sales1.Currency_Rate
                        ' Lines without a barcode are left out. Tag price is the first
                        ' so_sales_detail row for the barcode, and without an ORDER BY that is
                        ' whichever matching row the server returns.
                        sqlQuery = sqlQuery & "insert into @items (name,barcode,price,tag_price,TRN) values  " & _
                                            "(N'" & row("name").ToString().Replace("'", "''") & "',N'" & row("barcode").ToString().Replace("'", "''") & "'," & subbPrice & "," & _
                                                "(select top(1) tag_price from so_sales_detail where barcode=N'" & row("barcode").ToString().Replace("'", "''") & "')," & _
                                                row("TRN").ToString() & ");"
                    End If
                Next
                ' Only lines with a positive tag price and a unit price below it come back, and
                ' each is flagged through its TRN.
                sqlQuery = sqlQuery & "select * from @items where isnull(tag_price,0) > 0 and price < tag_price  ;"
                cmd.Parameters.Clear()
                cmd.CommandText = sqlQuery
                Dim dtDiffPrice As New DataTable
                dtDiffPrice.Load(cmd.ExecuteReader())
                For Each row As DataRow In dtDiffPrice.Rows
                    Dim SubbRow As DataRow() = usr_sales1.dst_doc.Tables("items").Select("trn=" & row("trn").ToString())
                    SubbRow(0)("TagPrice") = True
                Next
                usr_sales1.DataGridView1.Columns("TagPrice").Visible = False
                If dtDiffPrice.Rows.Count > 0 Then
                    MsgBox("Sorry,you do not sell less than tag price !", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
                    usr_sales1.DataGridView1.Refresh()
                    ' Rolls back and disposes doc_Transactions, when one exists, before refusing
                    ' the sale.
                    If Not IsNothing(doc_Transactions) Then
                        doc_Transactions.Rollback()
                        doc_Transactions.Dispose()

                    End If
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, , , MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The result is not used here. Any message comes from RefreshGrid itself.
    ''' </summary>
    Private Sub usr_sales1_RefreshGrid() Handles usr_sales1.RefreshGrid
        RefreshGrid(Nothing)
    End Sub

    ''' <summary>
    ''' Prints this document directly, with both date bounds set to its date, all statuses selected,
    ''' option index 2 and automatic printing. The date is converted before the reference is
    ''' checked, so the date box must hold a valid date even when nothing gets printed.
    ''' </summary>
    Private Sub ToolStripButton1_Click_1(sender As System.Object, e As System.EventArgs) Handles btn_print_thermall.Click
        Dim f As New frmSalesInvoice_Report
        f.txtDocRefFrom.Text = txt_doc_ref.Text
        f.txtDocRefTo.Text = txt_doc_ref.Text
        f.MaskedTextBox1.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
        f.MaskedTextBox2.Text = Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat)
        f.Usr_document_status1.chk_all.Checked = True
        f.ComboBox1.SelectedIndex = 2
        f.AutoPrint = True
        If txt_doc_ref.Text <> "" Then f.btnPrint_Click(Me, New EventArgs)
        f.Dispose()
    End Sub

    Private Sub Button15_Click_1()

    End Sub

End Class
