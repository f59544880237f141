' Records a build-assembly document: the user picks a finished item, enters the quantity built and
' lists component lines in the embedded usr_sales1 control. load_document reads the header and
' terms rows for a reference with doc_type "BS" into dst_doc and fills the header fields, then has
' usr_sales1 reload the lines. Save_Document passes that same dst_doc and the field values to
' cls_build_assembly. After a successful save with status "P", Button10_Click builds and saves a
' goods received note for the assembled item through a goods_rec_note form that is never shown.
' Documents with status "P" or "D" disable saving, and deletion is disabled unless the user has a
' delete right.
Imports GTMessageBox
Public Class frm_build_assembly

    Dim doc_trn As Integer
    ''' <summary>
    ''' Document type used for header queries, auto-numbering, the find dialog and the usr_sales1
    ''' line control.
    ''' </summary>
    Dim doc_type As String = "BS"
    Dim Format1 As Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture
    ''' <summary>
    ''' Header dataset, replaced on every load_document; Save_Document builds cls_build_assembly
    ''' from it and Button1 passes it to Delete_Document, so a load must run before either.
    ''' </summary>
    Dim dst_doc As DataSet

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hides the price list, store, copy button, two labels and Panel2 of the shared line control,
    ''' then loads an empty document so dst_doc exists before any save.
    ''' </summary>
    Private Sub Bank_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        usr_sales1.cmb_price_list.Visible = False
        usr_sales1.cmb_store.Visible = False
        usr_sales1.btn_copy.Visible = False
        usr_sales1.ToolStripLabel2.Visible = False
        usr_sales1.ToolStripLabel1.Visible = False
        usr_sales1.Panel2.Visible = False

        Me.load_document("")
        Me.usr_sales1.Init_Information()

    End Sub

    ''' <summary>
    ''' CLEARALL has just emptied txt_doc_ref, so the If always takes a fresh reference;
    ''' load_document("") queries an empty doc_ref, which normally finds no header row and leaves
    ''' the generated reference in place.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ' clear all control
        Me.CLEARALL()
        Me.Button10.Enabled = True
        Me.Button1.Enabled = True

        Me.txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        If txt_doc_ref.Text = "" Then txt_doc_ref.Text = Auto_Generate(doc_type)
        Me.load_document("")
    End Sub

    ''' <summary>
    ''' Drives the report form without showing it, setting both ends of the range to the current
    ''' reference so only this document is printed.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Dim frm As New frmbuild_assembly_report
        frm.BringToFront()
        frm.txtDocRefFrom.Text = txt_doc_ref.Text
        frm.txtDocRefTo.Text = txt_doc_ref.Text
        frm.btnPrint_Click(Me, New EventArgs)
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        If Check_Input() Then
            Dim doc_status As String
            ' sender.name is late-bound: when another form calls this handler with a sender named
            ' SALES_INVOICE or SalesInvoice2, the status is forced to "P" without a dialog;
            ' otherwise the Post dialog supplies it, and cancelling exits before anything is
            ' saved.
            Select Case sender.name
                Case "SALES_INVOICE", "SalesInvoice2"
                    doc_status = "P"
                Case Else
                    Dim frm_post As New Post(doc_type)
                    If frm_post.ShowDialog = Windows.Forms.DialogResult.OK Then
                        doc_status = frm_post.status
                    Else
                        Exit Sub
                    End If
            End Select
            ' Commits any cell still being edited so the last typed value is in usr_sales1.dst_doc
            ' when Save_Document reads it.
            Me.usr_sales1.DataGridView1.EndEdit()
            Me.usr_sales1.DataGridView1.Refresh()

            Dim doc As cls_build_assembly.DocumentStatus = Me.Save_Document(doc_status)
            ' The goods received note is created only when the save reports success and the status
            ' is "P"; a draft save skips it.
            If doc.Status AndAlso doc_status = "P" Then
                Dim frm_grn As New goods_rec_note
                ' Loading an empty GRN creates its dst_doc tables so the header row added next
                ' lands at index 0.
                frm_grn.load_document("", False)
                frm_grn.Posted_From_Doc_Ref = txt_doc_ref.Text
                Dim doc_ref As String = Auto_Generate("GRN")
                frm_grn.dst_doc.Tables(0).Rows.Add()
                frm_grn.dst_doc.Tables(0).Rows(0).Item("doc_ref") = doc_ref
                frm_grn.dst_doc.Tables(0).Rows(0).Item("doc_date") = Format(CDate(Me.txt_doc_date.Text), GlobalDatedFromat)
                frm_grn.dst_doc.Tables(0).Rows(0).Item("doc_type") = "GRN"
                frm_grn.dst_doc.Tables(0).Rows(0).Item("status") = "P"
                frm_grn.dst_doc.Tables(0).Rows(0).Item("from_doc_ref") = doc.Doc_Ref


                ' The supplier fields briefly hold the assembled item; both are overwritten by the
                ' cash supplier values further down.
                frm_grn.txt_supp_code.Text = txt_item_code.Text
                frm_grn.txt_doc_date.Text = txt_doc_date.Text
                frm_grn.txt_other_ref.Text = txt_other_ref.Text
                frm_grn.txt_rmarks.Text = txt_rmarks.Text

                frm_grn.txt_supp_name.Text = txt_item_name.Text
                usr_sales1.dst_doc.AcceptChanges()
                frm_grn.usr_sales1.fill_unit_master("")

                frm_grn.usr_sales1.cmb_price_list.ComboBox.SelectedValue = usr_sales1.cmb_price_list.ComboBox.SelectedValue
                frm_grn.usr_sales1.cmb_store.ComboBox.SelectedValue = usr_sales1.cmb_store.ComboBox.SelectedValue
                frm_grn.usr_sales1.txt_amt.Text = usr_sales1.txt_amt.Text
                frm_grn.usr_sales1.txt_disc_amt.Text = usr_sales1.txt_disc_amt.Text
                frm_grn.usr_sales1.txt_disc_perc.Text = usr_sales1.txt_disc_perc.Text
                frm_grn.usr_sales1.txt_net_amt.Text = usr_sales1.txt_net_amt.Text
                frm_grn.usr_sales1.txt_vat.Text = usr_sales1.txt_vat.Text
                ' Adds one empty line and accepts it so grid row 0 exists before its cells are
                ' written.
                frm_grn.usr_sales1.dst_doc.Tables("items").Rows.Add()
                frm_grn.usr_sales1.DataGridView1.EndEdit()
                frm_grn.usr_sales1.dst_doc.AcceptChanges()

                ' The barcode comes from txt_item_code and item_code from txt_other_ref, matching
                ' how btn_find_Click fills those boxes from the item lookup.
                frm_grn.usr_sales1.DataGridView1.Rows(0).Cells("barcode").Value = txt_item_code.Text
                frm_grn.usr_sales1.DataGridView1.Rows(0).Cells("item_code").Value = txt_other_ref.Text
                frm_grn.usr_sales1.DataGridView1.Rows(0).Cells("name").Value = txt_item_name.Text
                frm_grn.usr_sales1.DataGridView1.Rows(0).Cells("qty").Value = txt_qty.Text
                frm_grn.usr_sales1.DataGridView1.Rows(0).Cells("Discount").Value = 0
                frm_grn.usr_sales1.DataGridView1.Rows(0).Cells("Factor").Value = 1
                frm_grn.usr_sales1.DataGridView1.Rows(0).Cells("unit").Value = "PCS"
                ' Unit price is the net amount spread over the built quantity, e.g. net 150 and
                ' qty 3 give price 50 while net_price and total both stay 150; Check_Input has
                ' already rejected a qty of zero or less.
                frm_grn.usr_sales1.DataGridView1.Rows(0).Cells("price").Value = CDec(usr_sales1.txt_net_amt.Text) / CDec(txt_qty.Text)
                frm_grn.usr_sales1.DataGridView1.Rows(0).Cells("net_price").Value = CDec(usr_sales1.txt_net_amt.Text)
                frm_grn.usr_sales1.DataGridView1.Rows(0).Cells("total").Value = CDec(usr_sales1.txt_net_amt.Text)
                frm_grn.usr_sales1.DataGridView1.Rows(0).Cells("vat_amt").Value = 0
                frm_grn.usr_sales1.dst_doc.AcceptChanges()

                ' Currencies are loaded before cmb_currency is set, so the default currency code
                ' can be selected.
                frm_grn.Load_Currency()


                ' The note is booked against the supplier code held in the CASH_SUPP system
                ' parameter, at rate 1 in the default currency.
                frm_grn.txt_supp_code.Text = get_system_parameter_value("CASH_SUPP")
                frm_grn.txt_supp_name.Text = "Bulding Assembly Process"
                frm_grn.cmb_currency.SelectedValue = Default_Currency_Code
                frm_grn.txt_rate.Text = 1

                ' Saves the GRN by calling its save handler directly, with this form as sender.
                frm_grn.Button10_Click(Me, New EventArgs)

            End If
            ' Shows the reference returned by the save; outside the invoice callers, the document
            ' is reloaded so the buttons reflect its new status.
            txt_doc_ref.Text = doc.Doc_Ref
            Select Case sender.name
                Case "SALES_INVOICE", "SalesInvoice2"
                Case Else
                    load_document(txt_doc_ref.Text)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Resets the header fields, the store and the line grid for a new document; txt_qty,
    ''' txt_item_code and txt_item_name are left as they were.
    ''' </summary>
    Public Sub CLEARALL()
        txt_sales_price.Text = 0
        txt_doc_ref.Text = ""
        doc_trn = 0
        txt_doc_date.Text = Format(Now, GlobalDatedFromat)
        txt_other_ref.Text = ""
        txt_rmarks.Text = ""
        usr_sales1.cmb_store.ComboBox.SelectedValue = Default_Location_Code
        Me.Button10.Enabled = True

        usr_sales1.doc_type = doc_type
        usr_sales1.Fill_Grid("", Nothing, True)
    End Sub

    ''' <summary>
    ''' Returns True only when every check passes; as side effects it assigns a missing reference
    ''' and replaces an invalid date with today.
    ''' </summary>
    Public Function Check_Input() As Boolean
        Try
            ' The quantity must be numeric and greater than zero, since it is saved as the built
            ' quantity and divides the net amount when the GRN is created.
            If Not IsNumeric(mycon.IsNull(txt_qty.Text, "")) Then
                MsgBox("Please, enter QTY you build it!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_qty.Focus()
                Return False
            End If
            If mycon.IsNull(txt_qty.Text, 0) <= 0 Then
                MsgBox("Please, enter QTY more than zero value !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_qty.Focus()
                Return False
            End If
            If txt_doc_ref.Text = "" Then txt_doc_ref.Text = Auto_Generate(doc_type)
            If Not IsDate(txt_doc_date.Text) Then txt_doc_date.Text = Format(Now, GlobalDatedFromat)
            ' check the input information
            Dim rows() As DataRow = usr_sales1.dst_doc.Tables("items").Select("stock_type='ExpiryItem'")
            For Each row As DataRow In rows
                If Not IsDate(row("expire_date")) Then
                    MsgBox("Please,enter expire date for expire items!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False
                End If
                If CBool(row("force_batch_ref")) Then
                    If mycon.IsNull(row("batch_ref"), "") = "" Then
                        MsgBox("Please,enter batch ref for expire items!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Return False
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Exit Function leaves the default Boolean value, so an exception here returns False
            ' and the save is skipped.
            Exit Function
        End Try
    End Function


    ''' <summary>
    ''' Both SELECTs run in one batch; Fill names the first result SO_IN_HEADER and the second
    ''' SO_IN_HEADER1, and the code reads them by index 0 and 1.
    ''' </summary>
    Sub load_document(ByVal doc As String)
        Try

            dst_doc = New DataSet
            Dim cn As SqlClient.SqlConnection = GetConnection(60)

            Dim sql As String = "select * from SO_so_HEADER where doc_ref=@doc_ref and doc_type=@doc_type;"
            sql += "select * from sc_doc_terms where doc_ref=@doc_ref and doc_type=@doc_type;"
            Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(sql, cn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dst_doc, "SO_IN_HEADER")
            SqlClient.SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose()
            cmd.Dispose()
            da.Dispose()

            If dst_doc.Tables(0).Rows.Count > 0 Then
                With dst_doc.Tables(0).Rows(0)
                    ' Posted ("P") or "D" documents cannot be saved again and can be deleted only
                    ' with the delete_posted_assembly_document right; any other status enables
                    ' both buttons.
                    Select Case .Item("status")
                        Case "P", "D"
                            Me.Button10.Enabled = False
                            Me.Button1.Enabled = False
                            If GetRights("delete_posted_assembly_document", False) Then Me.Button1.Enabled = True
                        Case Else
                            Me.Button10.Enabled = True
                            Me.Button1.Enabled = True
                    End Select
                    txt_doc_ref.Text = .Item("doc_ref")
                    txt_other_ref.Text = .Item("cust_ref")
                    txt_doc_date.Text = Format(CDate(.Item("doc_date")), GlobalDatedFromat)
                    ' Header columns are reused for assembly data: MOBILE holds the built
                    ' quantity, ANAL1 the remarks, CUST_CODE and CUST_NAME the item, and lpo_ref
                    ' the sales price.
                    txt_qty.Text = mycon.IsNull(.Item("MOBILE"), 0)
                    txt_rmarks.Text = .Item("ANAL1")
                    usr_sales1.txt_disc_amt.Text = .Item("DISC_AMT")
                    usr_sales1.txt_amt.Text = .Item("TRAN_AMT")
                    usr_sales1.txt_net_amt.Text = .Item("BASE_AMT")
                    txt_item_code.Text = .Item("CUST_CODE")
                    txt_item_name.Text = .Item("CUST_NAME")

                    txt_other_ref.Text = mycon.IsNull(.Item("cust_ref"), "")
                    txt_sales_price.Text = mycon.IsNull(.Item("lpo_ref"), 0)
                End With
            End If
            If dst_doc.Tables(1).Rows.Count > 0 Then
                With dst_doc.Tables(1).Rows(0)
                End With
            End If

            ' Reloads the component lines for the same reference, or an empty grid when doc is
            ' empty.
            usr_sales1.Clear(doc, doc_type, True)

        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Function Save_Document(doc_status As String) As cls_build_assembly.DocumentStatus

        Dim cls_so As New cls_build_assembly(Me.dst_doc)
        ' Arguments are positional; the store code and acc_ref come from the selected store row,
        ' and the amount fields go through mycon.IsNull with 0 as the default.
        Return cls_so.Save(GetConnection(60), txt_doc_ref.Text, doc_status,
                        txt_doc_date.Text,
                        txt_item_code.Text,
                        txt_item_name.Text,
                        usr_sales1.cmb_store.SelectedItem("code"),
                        txt_other_ref.Text, mycon.IsNull(usr_sales1.txt_net_amt.Text, 0), mycon.IsNull(usr_sales1.txt_amt.Text, 0),
                        mycon.IsNull(usr_sales1.txt_disc_amt.Text, 0), mycon.IsNull(usr_sales1.txt_disc_perc.Text, 0),
                        txt_rmarks.Text, mycon.IsNull(usr_sales1.txt_vat.Text, 0), mycon.IsNull(usr_sales1.cmb_store.SelectedItem("acc_ref"), ""),
                        usr_sales1.dst_doc, usr_sales1.cmb_price_list.ComboBox.SelectedValue, "", "",
                        txt_qty.Text, "", "", Branch_Code, txt_sales_price.Text)

    End Function

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        Dim frm As New frm_find_document()
        ' The form is cleared before the dialog opens, so cancelling also leaves it empty.
        CLEARALL()
        frm.doc_type = doc_type
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            load_document(frm.DataGridView1.SelectedRows().Item(0).Cells("Doc Ref").Value)
        End If
    End Sub

    ''' <summary>
    ''' Joins the positive numeric trn values of the line rows with commas, e.g. rows 12, 0 and 15
    ''' give "12,15"; it returns Nothing when no row qualifies or an error occurs.
    ''' </summary>
    Public Function Get_Old_Trn() As String
        Dim old_trn As String
        Dim old_trn1 As String
        Dim r As DataRow
        Try
            usr_sales1.dst_doc.Tables("items").AcceptChanges()
            For Each r In usr_sales1.dst_doc.Tables("items").Rows
                If IsNumeric(r.Item("trn")) Then
                    If r.Item("trn") > 0 Then
                        If IsNothing(old_trn1) Then
                            old_trn1 = r.Item("trn")
                        Else
                            old_trn1 = old_trn1 + "," & r.Item("trn")
                        End If
                    End If
                End If
            Next
            old_trn = old_trn1
            Return old_trn
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Function
        End Try
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The form is cleared only when usr_sales1 reports that the delete succeeded.
        If usr_sales1.Delete_Document(txt_doc_ref.Text, dst_doc, False) Then
            CLEARALL()
        End If
    End Sub

    ''' <summary>
    ''' The line toolbar follows the save button, so lines of posted documents cannot be edited.
    ''' </summary>
    Private Sub Button10_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.EnabledChanged
        usr_sales1.ToolStrip1.Enabled = sender.Enabled
    End Sub

    ''' <summary>
    ''' Fills the item fields from the selected lookup row: barcode into txt_item_code, item code
    ''' into txt_other_ref and the sell price into txt_sales_price.
    ''' </summary>
    Private Sub btn_find_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        Try
            Dim frm As New Items_HelpBarcode(True, Nothing, False)
            frm.Default_Price_List_code = Default_Price_List_code
            frm.BringToFront()
            frm.TXTFIND.Focus()
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                txt_item_code.Text = ""
                txt_item_name.Text = ""
                txt_item_code.Text = frm.DataGridView1.CurrentRow.Cells("bar_code").Value
                txt_item_name.Text = frm.DataGridView1.CurrentRow.Cells("name").Value
                txt_other_ref.Text = frm.DataGridView1.CurrentRow.Cells("code").Value
                txt_sales_price.Text = frm.DataGridView1.CurrentRow.Cells("Sell Price").Value

            End If
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking the item code opens the same item lookup.
    ''' </summary>
    Private Sub txt_item_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_item_code.DoubleClick
        btn_find_Click(sender, New EventArgs)
    End Sub

    Private Sub txt_item_code_TextChanged(sender As Object, e As EventArgs) Handles txt_item_code.TextChanged

    End Sub
End Class
