' Runs the form for entering, finding, saving, deleting, printing and e-mailing delivery notes,
' with document type "DT" by default. load_document reads the header and terms rows into dst_doc
' and resets the item lines held by usr_sales1. Saving always goes through Check_Input, then a
' posting status, then Save_Document, which hands dst_doc, the grid's dataset and the header
' fields to cls_sales_delivery. On a successful save the note is printed and reloaded.
' Posted_From_Doc_Ref and Current_Branch_Code carry state between copying, loading, clearing and
' saving.
Imports System.Data.SqlClient
Imports maxmail
Imports GreenTech_Connections.GreenTech
Imports PrisaVex.Code
Public Class DeliveryNote

    ''' <summary>
    ''' Reference of the source document this note was raised from. It is cleared by CLEARALL and
    ''' passed to the save. While it is non-empty, Get_Customer_Info never overwrites the customer
    ''' fields.
    ''' </summary>
    Public Posted_From_Doc_Ref As String
    ''' <summary>
    ''' Used as the doc_type filter when loading, and handed to the posting dialog, the find dialog
    ''' and usr_sales1.
    ''' </summary>
    Public Property doc_type As String = "DT"
    ''' <summary>
    ''' Set at load from the system parameter sales_delivery_Stock, and "No" when that parameter is
    ''' null.
    ''' </summary>
    Private Effect_Stock As String
    Private doc_Transactions As SqlTransaction

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Table 0 holds the header row from SO_so_HEADER and table 1 the terms rows from sc_doc_terms.
    ''' It is rebuilt by every load_document call, and code here uses the two tables by index, not
    ''' by name.
    ''' </summary>
    Public dst_doc As DataSet

    ''' <summary>
    ''' Loads with an empty reference so that dst_doc and the item lines exist before the user works
    ''' on a new note.
    ''' </summary>
    Private Sub Bank_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        load_document("")
        usr_sales1.Init_Information()
        Effect_Stock = mycon.IsNull(get_system_parameter_value("sales_delivery_Stock"), "No")
    End Sub

    ''' <summary>
    ''' Starts a new note. CLEARALL resets the header and re-enables save and delete, and the reload
    ''' then resets dst_doc and the item lines.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        CLEARALL()
        Button10.Enabled = True
        Button1.Enabled = True
        Me.txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        load_document("")
    End Sub

    ''' <summary>
    ''' Saves the current note. When the caller is one of the three sales invoice forms, it posts
    ''' with status "P" and skips both the Post dialog and the print-and-reload step. For any other
    ''' caller, the dialog chooses the status, and cancelling it saves nothing.
    ''' </summary>
    Public Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        If Check_Input() = False Then Return

        Dim post_status As String
        If sender.name = "SALES_INVOICE" OrElse sender.name = "SalesInvoice2" OrElse sender.name = "sales_invoice_optical" Then
            post_status = "P"
        Else
            Dim r As New Post(doc_type)
            If r.ShowDialog() = Windows.Forms.DialogResult.OK Then
                post_status = r.status
            Else
                Exit Sub
            End If
        End If

        ' Commits a cell still in edit mode so its value reaches usr_sales1.dst_doc before it is
        ' saved.
        usr_sales1.DataGridView1.EndEdit()
        usr_sales1.DataGridView1.Refresh()

        Dim status As cls_sales_delivery.DocumentStatus
        status = Me.Save_Document(post_status)
        If status.Status = True Then
            ' The box takes the reference returned by the save, so the print and reload below act
            ' on the stored document.
            Me.txt_doc_ref.Text = status.Doc_Ref
            If Not (sender.name = "SALES_INVOICE" OrElse sender.name = "SalesInvoice2" OrElse sender.name = "sales_invoice_optical") Then
                ' Prints the saved note: the report range starts and ends at this one reference,
                ' with both date boxes blank and every status included.
                Dim frm As New frmDeliveryNote_Report
                frm.txtDocRefFrom.Text = Me.txt_doc_ref.Text
                frm.txtDocRefTo.Text = Me.txt_doc_ref.Text
                frm.MaskedTextBox1.Text = ""
                frm.MaskedTextBox2.Text = ""
                frm.Usr_document_status1.chk_all.Checked = True
                frm.btnPrint_Click(Me, New EventArgs)

                ' The reload reapplies the button rules for the saved status, so a posted note
                ' comes back with saving locked.
                load_document(Me.txt_doc_ref.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when a cust_master row exists for the code and False when none does. The
    ''' e-mail, address, phones, code and name are copied into the form only when ClearCurrent is
    ''' True. Check_Input calls it without that flag, just to test that the customer exists.
    ''' </summary>
    Public Function Get_Customer_Info(ByVal codee As String, Optional ByVal ClearCurrent As Boolean = False) As Boolean
        Try
            ' A note raised from another document keeps the customer details it already has.
            If mycon.IsNull(Posted_From_Doc_Ref, "") <> "" Then
                ClearCurrent = False
            End If

            Using cnSt As SqlConnection = Code.GetConnection(60)
            Dim cmSt As SqlCommand
            Dim strSt As String = "SELECT        a.EMAIL, a.price_list, a.NAME, a.ADDRESS, a.TEL, a.MOBILE, a.CURR, a.Payterm, b.Rate, a.Shipping, a.CODE FROM            cust_master AS a LEFT OUTER JOIN                          Curr_Master AS b ON a.CURR = b.Code WHERE   a.code=@code"


            cmSt = New SqlCommand(strSt, cnSt)
            ' A null code is sent as an empty string, so the query still runs.
            cmSt.Parameters.AddWithValue("@code", If(codee, ""))


            Dim Ds As New DataSet
            Dim da As New SqlDataAdapter(cmSt)
            da.Fill(Ds, "info")
            If Ds.Tables.Count > 0 Then
                If Ds.Tables(0).Rows.Count > 0 Then
                    If ClearCurrent Then
                        With Ds.Tables(0).Rows(0)
                            Me.txt_email.Text = mycon.IsNull(.Item("email"), "")
                            txt_address.Text = mycon.IsNull(.Item("address"), "")
                            txt_cust_tel.Text = mycon.IsNull(.Item("tel"), "")
                            txt_mobile.Text = mycon.IsNull(.Item("mobile"), "")
                            Me.txt_cust_code.Text = mycon.IsNull(.Item("code"), "")
                            Me.txt_cust_name.Text = mycon.IsNull(.Item("name"), "")


                        End With
                    End If
                    Return True
                Else
                    Return False
                End If
            End If
            End Using
        Catch ex As SqlException

            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Each edit of the code first blanks the dependent fields. Calling Focus also moves input
    ''' focus to the box, and the lookup and the update of usr_sales1.Supp_Cust_Code run only when
    ''' that call returns True.
    ''' </summary>
    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_cust_code.TextChanged
        txt_cust_name.Text = ""
        txt_mobile.Text = ""
        txt_address.Text = ""
        txt_cust_tel.Text = ""
        If txt_cust_code.Focus Then
            Get_Customer_Info(txt_cust_code.Text, True)
            usr_sales1.Supp_Cust_Code = txt_cust_code.Text
        End If
    End Sub

    ''' <summary>
    ''' Opens the customer list. The lookup at the end runs even when the dialog is cancelled, which
    ''' refreshes the fields for whatever code is already in the box.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_cust_code.DoubleClick
        Dim custf As New Cus_List_Help
        custf.Backoffice_mode = True
        custf.BringToFront()
        If (custf.ShowDialog()) = Windows.Forms.DialogResult.OK Then
            ' Focus is set before the code changes, so the TextChanged handler's focus check
            ' passes and usr_sales1 receives the new code.
            txt_cust_code.Focus()
            txt_cust_code.Text = custf.Selected_Customer.Cells("code").Value
            txt_cust_name.Text = mycon.IsNull(custf.Selected_Customer.Cells("name").Value, "")
        End If

        ' Get Customer INfo :
        Get_Customer_Info(txt_cust_code.Text, True)
    End Sub

    ''' <summary>
    ''' Resets the header to a new-note state: login branch, no source document, default store and
    ''' saving enabled. It does not touch the item lines, and Button16 reloads them afterward.
    ''' </summary>
    Public Sub CLEARALL()
        Current_Branch_Code = Branch_Code
        Posted_From_Doc_Ref = ""
        Me.txt_doc_ref.Text = ""
        Me.txt_cust_code.Text = ""
        Me.txt_cust_name.Text = ""
        Me.txt_doc_date.Text = Format(Now, GlobalDatedFromat)
        Me.txt_other_ref.Text = ""
        Me.txt_rmarks.Text = ""
        Me.usr_sales1.cmb_store.ComboBox.SelectedValue = Default_Location_Code
        Me.Button10.Enabled = True
        usr_sales1.doc_type = doc_type
    End Sub

    ''' <summary>
    ''' Returns True only when the customer exists and every expiry-type line passes its checks. The
    ''' separate empty-code check follows the database lookup, so a blank code is rejected even if
    ''' the lookup finds a row for it.
    ''' </summary>
    Public Function Check_Input() As Boolean
        Try

            If Not Get_Customer_Info(txt_cust_code.Text) Then
                MsgBox("Please,Select customer !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_cust_code.Focus()
                Return False
            End If

            If Me.txt_cust_code.Text = "" Then
                MsgBox("Please,Select customer !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_cust_code.Focus()
                Return False
            End If

            ' A date that cannot be read is replaced with today's date without a message, instead
            ' of blocking the save.
            If Not IsDate(Me.txt_doc_date.Text) Then
                Me.txt_doc_date.Text = Format(Now, GlobalDatedFromat)
            End If

            ' Check Expire Items Details
            Dim r_expire As DataRow() = usr_sales1.dst_doc.Tables("items").Select("stock_type='ExpiryItem'")
            ' Every line with stock_type ExpiryItem needs a valid expire_date.
            For Each rx As DataRow In r_expire
                If Not IsDate(rx.Item("expire_date")) Then
                    MsgBox("Please,enter expire date for expire items!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False
                End If
                ' A null force_batch_ref counts as 0. A line with the flag set fails when
                ' batch_ref is null or empty.
                If mycon.IsNull(rx.Item("force_batch_ref"), 0) AndAlso mycon.IsNull(rx.Item("batch_ref"), "") = "" Then
                    MsgBox("Please,enter batch ref for expire items!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False
                End If
            Next

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Runs both queries in one batch. Fill names the two result sets SO_IN_HEADER and
    ''' SO_IN_HEADER1, which the rest of the form reads as Tables(0) and Tables(1).
    ''' </summary>
    Public Sub load_document(ByVal doc As String)
        Try
            dst_doc = New DataSet
            Dim cn As SqlConnection = Code.GetConnection(60)
            Dim strSt As String = "select * from SO_so_HEADER where doc_ref=@doc_ref and doc_type=@doc_type;"
            strSt &= "select * from sc_doc_terms where doc_ref=@doc_ref and doc_type=@doc_type;"
            Dim cmd As New SqlCommand(strSt, cn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dst_doc, "SO_IN_HEADER")

            SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose()
            cmd.Dispose()
            da.Dispose()

            If dst_doc.Tables(0).Rows.Count > 0 Then
                With dst_doc.Tables(0).Rows(0)
                    ' Status P or D locks saving and deleting. Delete is switched back on only for
                    ' users with the delete_posted_dt right. Changing Button10.Enabled also
                    ' switches the item toolstrip through Button10_EnabledChanged.
                    Select Case .Item("status")
                        Case "P", "D"
                            Button10.Enabled = False
                            Button1.Enabled = False

                            If Code.GetRights("delete_posted_dt", False) Then
                                Button1.Enabled = True
                            End If
                        Case Else
                            Button10.Enabled = True
                            Button1.Enabled = True
                    End Select

                    ' A null branch falls back to the login branch.
                    Current_Branch_Code = mycon.IsNull(.Item("branch_code"), Branch_Code)
                    txt_doc_ref.Text = (.Item("doc_ref"))
                    Me.txt_other_ref.Text = .Item("cust_ref")
                    txt_doc_date.Text = Format(CDate(.Item("doc_date")), GlobalDatedFromat)
                    txt_rmarks.Text = .Item("ANAL1")
                    usr_sales1.txt_disc_amt.Text = .Item("DISC_AMT")
                    usr_sales1.txt_amt.Text = .Item("TRAN_AMT")
                    usr_sales1.txt_net_amt.Text = .Item("BASE_AMT")
                    Me.txt_cust_code.Text = .Item("CUST_CODE")
                    Me.txt_cust_name.Text = .Item("CUST_NAME")
                    txt_emp_code.Text = mycon.IsNull(.Item("emp_code"), "")
                    Me.txt_cust_tel.Text = .Item("TEL")
                    Me.txt_mobile.Text = .Item("MOBILE")
                    Me.txt_address.Text = .Item("ADDRESS")


                    txt_lpo.Text = mycon.IsNull(.Item("lpo_ref"), "")

                End With
            End If

            If dst_doc.Tables(1).Rows.Count > 0 Then
                With dst_doc.Tables(1).Rows(0)
                    ' A null terms name shows as 1 on the button.
                    btn_terms.Text = mycon.IsNull(.Item("name"), 1)
                End With
            End If
            ' Resets the item lines in usr_sales1 for the same reference and type, after the
            ' header fields are filled.
            usr_sales1.Clear(doc, doc_type, True)

        Catch exx As SqlException
            MsgBox(exx.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Holds the branch of the loaded note, or the login branch after CLEARALL, and Save_Document
    ''' falls back to Branch_Code when it is null.
    ''' </summary>
    Public Property Current_Branch_Code As String

    ''' <summary>
    ''' Builds a cls_sales_delivery over dst_doc and passes the header fields, totals and the grid's
    ''' dataset to Save. The store code and its acc_ref come from the selected store item. The
    ''' currency is always the default currency at rate 1, and one amount argument is always 0.
    ''' </summary>
    Public Function Save_Document(ByVal doc_status As String) As cls_sales_delivery.DocumentStatus
        Dim sls As New cls_sales_delivery(dst_doc)

        Return sls.Save(Code.GetConnection(60), Me.txt_doc_ref.Text, doc_status,
                        Me.txt_doc_date.Text, Me.txt_cust_code.Text, Me.txt_cust_name.Text,
              usr_sales1.cmb_store.SelectedItem.item("code"), Me.txt_other_ref.Text,
              mycon.IsNull(usr_sales1.txt_net_amt.Text, 0), mycon.IsNull(usr_sales1.txt_amt.Text, 0), 0,
            mycon.IsNull(usr_sales1.txt_disc_perc.Text, 0), Me.txt_rmarks.Text,
            mycon.IsNull(usr_sales1.txt_vat.Text, 0),
            mycon.IsNull(usr_sales1.cmb_store.SelectedItem.item("acc_ref"), ""),
                          usr_sales1.dst_doc,
                          usr_sales1.cmb_price_list.ComboBox.SelectedValue, Posted_From_Doc_Ref,
                          txt_emp_code.Text, txt_mobile.Text, txt_address.Text, txt_cust_tel.Text, mycon.IsNull(Current_Branch_Code, Branch_Code), txt_lpo.Text,
                          Code.Default_Currency_Code, 1
                                            )
    End Function

    ''' <summary>
    ''' Loads the row picked in the find dialog by its "Doc Ref" cell.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim frm As New frm_find_document
        frm.doc_type = doc_type
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            load_document(frm.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value)
        End If
    End Sub

    ''' <summary>
    ''' The header is cleared only when usr_sales1 reports that the delete succeeded.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If usr_sales1.Delete_Document(txt_doc_ref.Text, dst_doc, False) Then
            CLEARALL()
        End If
    End Sub

    ''' <summary>
    ''' Runs after usr_sales1 copies lines in from another document, and reads the customer,
    ''' discount and date from that document's first row. For a GRN source, copied lines are
    ''' repriced from the sales order the GRN refers to. For example, a source disc_amt of 5 with 10
    ''' already in the discount box leaves 15.
    ''' </summary>
    Private Sub usr_sales1_Copy_Finished(ByVal From_Doc As DataTable, ByVal Copied_Rows As List(Of DataRow)) Handles usr_sales1.Copy_Finished
        If From_Doc.Columns.Contains("cust_code") Then
            Me.txt_cust_code.Text = From_Doc.Rows(0)("cust_code")
        End If

        Select Case CStr(From_Doc.Rows(0).Item("doc_type"))
            Case "GRN"
                Dim grn_gr As DataTable = GetGRNDetails(From_Doc.Rows(0).Item("doc_ref"))
                Dim rst As DataRow()

                Dim rw2 As DataRow

                ' Only lines with a non-empty barcode are considered.
                For Each rw2 In usr_sales1.dst_doc.Tables("items").Select("barcode<>''")

                    ' Lines with no from_trn, or with no receipt details, keep the prices already in the grid.
                    If mycon.IsNull(rw2.Item("from_trn"), "") = "" OrElse grn_gr Is Nothing Then

                    Else
                        ' from_trn is joined into the filter without quotes, so it matches the
                        ' numeric trn of the order line it came from.
                        rst = grn_gr.Select("trn=" & rw2.Item("from_trn"))

                        If rst.Length > 0 Then
                            ' The order line's price, local price and total line discount replace
                            ' the values on the copied line.
                            rw2.Item("price") = rst(0).Item("ITEM_PRICE")
                            rw2.Item("local_price") = rst(0).Item("local_price")
                            rw2.Item("discount") = rst(0).Item("total_line_discount")
                        End If
                        rst = Nothing
                    End If
                Next
        End Select
        usr_sales1.txt_disc_amt.Text = mycon.IsNull(From_Doc.Rows(0).Item("disc_amt"), 0) + mycon.IsNull(usr_sales1.txt_disc_amt.Text, 0)
        Me.txt_doc_date.Text = From_Doc.Rows(0).Item("doc_date")
    End Sub

    ''' <summary>
    ''' Returns the so_so_detail rows of the document named in the GRN header's supp_ref. On any
    ''' error it shows the message and returns Nothing, and Copy_Finished then keeps the copied
    ''' prices.
    ''' </summary>
    Public Function GetGRNDetails(ByVal grn_ref As String) As DataTable
        Try
            Dim sqlQuery As String = "select * from so_so_detail where doc_ref = (select supp_ref from po_grn_header where po_grn_header.doc_ref=@doc_ref) ;"
            Using cn As SqlConnection = Code.GetConnection(60)
                Dim cmd As New SqlClient.SqlCommand(sqlQuery, cn)
                cmd.Parameters.AddWithValue("@doc_ref", grn_ref)
                Dim dt As New DataTable
                dt.Load(cmd.ExecuteReader)
                Return dt
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Keeps the item toolstrip in step with the save button, so a locked note's lines cannot be
    ''' changed through it.
    ''' </summary>
    Private Sub Button10_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.EnabledChanged
        usr_sales1.ToolStrip1.Enabled = sender.Enabled
    End Sub

    ''' <summary>
    ''' Setting the code fires the name lookup, and the name from the picked row is then written
    ''' over its result.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim frm As New pop_find_employee
        If frm.ShowDialog = DialogResult.OK Then
            Me.txt_emp_code.Text = mycon.IsNull(frm.DataGridView1.SelectedRows(0).Cells("emp_no").Value, "")
            Me.txt_emp_name.Text = mycon.IsNull(frm.DataGridView1.SelectedRows(0).Cells("fullname").Value, "")
        End If
    End Sub

    Private Sub txt_emp_code_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_emp_code.DoubleClick
        Me.Button2_Click(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' The report form is always prepared, but it prints only when a reference is present.
    ''' </summary>
    Private Sub btn_print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_print.Click

        Dim frm As New frmDeliveryNote_Report
        frm.txtDocRefFrom.Text = Me.txt_doc_ref.Text
        frm.txtDocRefTo.Text = Me.txt_doc_ref.Text
        frm.MaskedTextBox1.Text = ""
        frm.MaskedTextBox2.Text = ""
        frm.Usr_document_status1.chk_all.Checked = True

        If Me.txt_doc_ref.Text <> "" Then
            frm.btnPrint_Click(Me, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Shares the customer picker with a double-click on the code box.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        TextBox4_DoubleClick(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' Works only after load_document has built dst_doc. On OK, every existing terms row is
    ''' replaced by one row holding the English and Arabic conditions as RTF and the selected
    ''' condition name.
    ''' </summary>
    Private Sub btn_terms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_terms.Click
        Dim frmTerms As New frm_bill_terms
        If Not IsNothing(dst_doc) AndAlso dst_doc.Tables.Count > 0 AndAlso frmTerms.ShowDialog = Windows.Forms.DialogResult.OK Then
            dst_doc.Tables(1).Rows.Clear()
            With dst_doc.Tables(1).Rows.Add
                .Item("condition_en_details") = frmTerms.txt_en_cond.Rtf
                .Item("condition_ar_details") = frmTerms.txt_ar_cond.Rtf
                .Item("name") = frmTerms.ComboBox1.SelectedItem.item("condition_name")
                btn_terms.Text = .Item("name")
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns the fullname of the matching HR_EMPLOYEE row, or Nothing when no row matches or the
    ''' query fails.
    ''' </summary>
    Public Function Get_Emp_name(ByVal empcode As String) As String
        Try
            Dim strSt As String = "select * from HR_EMPLOYEE where emp_no=@emp_no"
            Using cn As SqlConnection = GetConnection(60)
                Dim cm As New SqlCommand(strSt, cn)
                cm.CommandType = CommandType.Text
                cm.Parameters.AddWithValue("@emp_no", If(empcode, ""))
                Dim dt As New DataTable
                dt.Load(cm.ExecuteReader)

                If dt.Rows.Count > 0 Then
                    Return dt.Rows(0)("fullname")
                Else
                    Return Nothing
                End If
            End Using
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Runs one query per text change, and an unknown code leaves the name blank.
    ''' </summary>
    Private Sub txt_emp_code_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_emp_code.TextChanged
        txt_emp_name.Text = mycon.IsNull(Get_Emp_name(txt_emp_code.Text), "")
    End Sub

    ''' <summary>
    ''' Runs the report with the shared ExportMode flag set, then attaches the shared ExportedStream
    ''' as "&lt;reference&gt;.pdf" and resets it to Nothing so a later send cannot reuse it.
    ''' </summary>
    Private Sub btn_send_mail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_send_mail.Click
        If txt_doc_ref.Text <> "" Then
            Dim frm As New frm_send_email
            Dim rptfrm As New frmDeliveryNote_Report

            frm.txt_send_to.Text = txt_email.Text
            ExportMode = True
            rptfrm.txtDocRefFrom.Text = txt_doc_ref.Text
            rptfrm.txtDocRefTo.Text = txt_doc_ref.Text
            rptfrm.btnPrint_Click(Me, New EventArgs)

            Dim Att As MaxEmail.AttachedFile
            Att.FileName = txt_doc_ref.Text & ".pdf"
            Att.Data = ExportedStream
            ExportedStream = Nothing
            frm.Attachments.Add(Att)

            frm.Show()
        Else
            MsgBox("sorry, there is not selected document to send!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If
        ' Reached on both branches, so the flag never stays set after this handler.
        ExportMode = False
    End Sub
End Class
