' A patient history window that gathers one patient's profile, invoices, payments, appointments
' and service lines from a single SQL batch and shows them in grids and text boxes.
' Load_Patient_Info fills the window, and txt_code then holds the current patient code that the
' click handlers and links pass on to other forms. Clicks on grid cells open invoice, check-in,
' check-out and print screens for the clicked row. The patient finder button is the in-form way to
' change patient and reload. The Load event turns the receipt voucher link on or off from a user
' right.
Imports System.Data.SqlClient
Imports LanriDex

Public Class frm_dental_patient_historical

    ''' <summary>
    ''' Fills the header fields, photo and grids for one patient code. A blank or whitespace-only
    ''' code returns at once and leaves the window as it was.
    ''' </summary>
    Public Sub Load_Patient_Info(ByVal patient_code As String)

        Dim Function_Name As String = "Load_Patient_Info"

        If String.IsNullOrWhiteSpace(patient_code) Then Exit Sub

        Try
            ' The Using block closes the connection on every exit path. If the helper returns
            ' Nothing, the method exits with no message and changes nothing on screen.
            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing Then Exit Sub

                ' The batch returns five result sets in a fixed order (info, payment, receipt,
                ' app, services). The table names assigned after Fill depend on that position, so
                ' reordering or inserting a SELECT shifts every name. In the payment set, Paid
                ' sums only payments whose payment_class is not 'Credit'. Balance is BASE_AMT
                ' minus Paid: an invoice of 100 with 30 cash and 50 Credit shows Paid 30 and
                ' Balance 70. Age is the year difference less one when this year's birthday is
                ' still to come, so December 2000 gives 0 in January 2001. The photo is the img row with
                ' the highest id, read as a Base64 string.
                Dim SQL As String = "/* 0) info */" & vbCrLf &
                                "SELECT" & vbCrLf &
                                "    nat.Name AS nation," & vbCrLf &
                                "    c.CODE, c.NAME, c.TEL, c.MOBILE, c.birthday," & vbCrLf &
                                "    DATEDIFF(YEAR, c.birthday, GETDATE()) - CASE WHEN DATEADD(YEAR, DATEDIFF(YEAR, c.birthday, GETDATE()), c.birthday) > GETDATE() THEN 1 ELSE 0 END AS age," & vbCrLf &
                                "    (SELECT TOP (1) img FROM cust_master_images WHERE code = c.code ORDER BY id DESC) AS img" & vbCrLf &
                                "FROM cust_master c" & vbCrLf &
                                "LEFT JOIN cl_patient_details p ON p.cust_code = c.CODE" & vbCrLf &
                                "LEFT JOIN HR_NAT_MASTER nat ON nat.code = p.nationality_code" & vbCrLf &
                                "WHERE c.code = @patient_code;" & vbCrLf & vbCrLf &
                                "/* 1) payment (with Paid + Balance computed in SQL) */" & vbCrLf &
                                "WITH paid AS (" & vbCrLf &
                                "    SELECT" & vbCrLf &
                                "        pmt.doc_ref," & vbCrLf &
                                "        SUM(CASE WHEN ISNULL(pmt.payment_class,'') <> 'Credit' THEN ISNULL(pmt.amount,0) ELSE 0 END) AS paid_amt" & vbCrLf &
                                "    FROM cl_sales_invoice_payment pmt" & vbCrLf &
                                "    GROUP BY pmt.doc_ref" & vbCrLf &
                                ")" & vbCrLf &
                                "SELECT" & vbCrLf &
                                "    ap.doc_ref AS App_Ref," & vbCrLf &
                                "    h.Doc_ref," & vbCrLf &
                                "    h.Doc_date," & vbCrLf &
                                "    h.BASE_AMT AS Amount," & vbCrLf &
                                "    am.Acc_name," & vbCrLf &
                                "    CAST(ISNULL(pd.paid_amt,0) AS DECIMAL(18,3)) AS Paid," & vbCrLf &
                                "    CAST(ISNULL(h.BASE_AMT,0) - ISNULL(pd.paid_amt,0) AS DECIMAL(18,3)) AS Balance," & vbCrLf &
                                "    h.status" & vbCrLf &
                                "FROM SO_IN_HEADER h" & vbCrLf &
                                "LEFT JOIN cl_appointment_master ap ON ap.inv_doc_ref = h.DOC_REF" & vbCrLf &
                                "LEFT JOIN acc_master am ON am.acc_ref = h.payment_acc_ref" & vbCrLf &
                                "LEFT JOIN paid pd ON pd.doc_ref = h.DOC_REF" & vbCrLf &
                                "WHERE ISNULL(h.status,'') <> 'D'" & vbCrLf &
                                "  AND h.CUST_CODE = @patient_code;" & vbCrLf & vbCrLf &
                                "/* 2) receipt */" & vbCrLf &
                                "SELECT" & vbCrLf &
                                "    am.acc_name," & vbCrLf &
                                "    pmt.doc_ref," & vbCrLf &
                                "    pmt.cheque_date," & vbCrLf &
                                "    pmt.cheque_ref," & vbCrLf &
                                "    pmt.bank_name," & vbCrLf &
                                "    pmt.tran_type," & vbCrLf &
                                "    pmt.user_code," & vbCrLf &
                                "    pmt.pos_id," & vbCrLf &
                                "    pmt.stampdatetime," & vbCrLf &
                                "    pmt.payment_code," & vbCrLf &
                                "    pmt.payment_class," & vbCrLf &
                                "    pmt.amount," & vbCrLf &
                                "    pmt.branch_code," & vbCrLf &
                                "    pmt.id," & vbCrLf &
                                "    pmt.payment_acc_ref" & vbCrLf &
                                "FROM cl_sales_invoice_payment pmt" & vbCrLf &
                                "LEFT JOIN acc_master am ON am.acc_ref = pmt.payment_acc_ref" & vbCrLf &
                                "WHERE pmt.doc_ref IN (SELECT DOC_REF FROM SO_IN_HEADER WHERE cust_code = @patient_code);" & vbCrLf & vbCrLf &
                                "/* 3) app */" & vbCrLf &
                                "SELECT" & vbCrLf &
                                "    doc_ref," & vbCrLf &
                                "    app_time," & vbCrLf &
                                "    checked_in," & vbCrLf &
                                "    dr_checked_in AS [DR-CheckIn]," & vbCrLf &
                                "    dr_checked_out AS DRCheckOut," & vbCrLf &
                                "    inv_doc_ref," & vbCrLf &
                                "    (SELECT TOP (1) u.User_Name FROM usermast u WHERE u.user_id = cl_appointment_master.user_id) AS User_Name," & vbCrLf &
                                "    status," & vbCrLf &
                                "    branch_code" & vbCrLf &
                                "FROM cl_appointment_master" & vbCrLf &
                                "WHERE patient_code = @patient_code;" & vbCrLf & vbCrLf &
                                "/* 4) services */" & vbCrLf &
                                "SELECT" & vbCrLf &
                                "    h.DOC_REF," & vbCrLf &
                                "    h.DOC_DATE," & vbCrLf &
                                "    d.ITEM_DESCR AS Service," & vbCrLf &
                                "    d.ITEM_QTY AS Qty," & vbCrLf &
                                "    d.ITEM_PRICE AS Price," & vbCrLf &
                                "    (ISNULL(d.DISC_AMT,0) * ISNULL(d.ITEM_QTY,0)) AS Discount," & vbCrLf &
                                "    d.LOC_TOT_AMT AS Total" & vbCrLf &
                                "FROM SO_IN_DETAIL d" & vbCrLf &
                                "INNER JOIN SO_IN_HEADER h ON h.DOC_REF = d.DOC_REF" & vbCrLf &
                                "WHERE h.CUST_CODE = @patient_code" & vbCrLf &
                                "ORDER BY d.trn;"

                ' In ADO.NET a CommandTimeout of 0 means no time limit, so a slow batch waits
                ' rather than failing. The parameter is trimmed, so " P001 " queries P001, but
                ' txt_code still shows the untrimmed argument.
                Using cmd As New SqlCommand(SQL, conn) With {.CommandTimeout = 0}
                    cmd.Parameters.Add("@patient_code", SqlDbType.VarChar).Value = patient_code.Trim()

                    ' Fill opens and closes the closed connection itself and adds one table per
                    ' result set, named Table, Table1 and so on, in batch order.
                    Using da As New SqlDataAdapter(cmd)
                        Using ds As New DataSet()
                            da.Fill(ds)
                            ' Each rename is guarded by a table count, so a batch that returns
                            ' fewer sets does not throw. Any block below whose table name is
                            ' missing is then skipped.
                            If ds.Tables.Count > 0 Then ds.Tables(0).TableName = "info"
                            If ds.Tables.Count > 1 Then ds.Tables(1).TableName = "payment"
                            If ds.Tables.Count > 2 Then ds.Tables(2).TableName = "receipt"
                            If ds.Tables.Count > 3 Then ds.Tables(3).TableName = "app"
                            If ds.Tables.Count > 4 Then ds.Tables(4).TableName = "services"

                            ' Only the first info row is used. If the code matches no cust_master
                            ' row, the header fields and photo keep whatever they showed before.
                            If ds.Tables.Contains("info") AndAlso ds.Tables("info").Rows.Count > 0 Then
                                Dim r As DataRow = ds.Tables("info").Rows(0)

                                txt_code.Text = patient_code
                                txt_patient_name.Text = Convert.ToString(r("NAME"))
                                txt_nationality.Text = Convert.ToString(If(r.IsNull("nation"), "", r("nation")))
                                ' Age comes from SQL and is NULL when birthday is NULL, so that
                                ' case shows 0.
                                txt_age.Text = Convert.ToString(If(r.IsNull("age"), 0, r("age")))

                                ' The newest stored image comes back as Base64 text and is decoded
                                ' by the LanriDex helper. A missing or blank value sets the
                                ' picture to Nothing, which clears a previous patient's photo.
                                Dim imgb64 As String = Convert.ToString(If(r.IsNull("img"), "", r("img")))
                                If Not String.IsNullOrWhiteSpace(imgb64) Then
                                    PictureBox1.Image = LanriDex.LanriDex.Base64ToImage(imgb64)
                                Else
                                    PictureBox1.Image = Nothing
                                End If
                            End If

                            If ds.Tables.Contains("payment") Then
                                ' Each grid binds to the shared DataSet with DataMember picking
                                ' its table. Columns are generated during binding, so the formats
                                ' and hidden flags below can only be applied afterwards, and each
                                ' is guarded with Contains.
                                dg_payment.DataSource = ds
                                dg_payment.DataMember = "payment"

                                If dg_payment.Columns.Contains("Amount") Then dg_payment.Columns("Amount").DefaultCellStyle.Format = Currency_Format
                                If dg_payment.Columns.Contains("Paid") Then dg_payment.Columns("Paid").DefaultCellStyle.Format = Currency_Format
                                If dg_payment.Columns.Contains("Balance") Then dg_payment.Columns("Balance").DefaultCellStyle.Format = Currency_Format
                                ' status is only hidden in the grid, not removed from the table,
                                ' because the Compute filter below still needs it.
                                If dg_payment.Columns.Contains("status") Then dg_payment.Columns("status").Visible = False

                                ' Header total balance (from computed Balance, only Posted)
                                Dim total_balance = ds.Tables("payment").Compute("SUM(Balance)", "status='P'")
                                txt_total_balance.Text = Currency(If(IsDBNull(total_balance), 0, total_balance), False)
                            End If

                            If ds.Tables.Contains("app") Then
                                dg_appointment.DataSource = ds
                                dg_appointment.DataMember = "app"
                                ' branch_code is hidden, but the cell still exists, and the
                                ' check-in and check-out handlers read it from the selected row.
                                If dg_appointment.Columns.Contains("branch_code") Then
                                    dg_appointment.Columns("branch_code").Visible = False
                                End If
                            End If

                            If ds.Tables.Contains("services") Then
                                dg_services.DataSource = ds
                                dg_services.DataMember = "services"
                            End If

                        End Using
                    End Using
                End Using
            End Using

        Catch ex As Exception
            MsgBox(Function_Name & " failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Acts only on clicks in the DOC_REF column. Header-row and row-header clicks give an index of
    ''' -1 and are ignored.
    ''' </summary>
    Private Sub dg_services_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg_services.CellClick
        Try
            If e.RowIndex <= -1 OrElse e.ColumnIndex <= -1 Then Exit Sub
            Dim Selected_Row As DataGridViewRow = dg_services.CurrentRow
            Select Case dg_services.Columns(e.ColumnIndex).Name
                Case "DOC_REF"

                    ' Opens the invoice form for the clicked service line's document. Three of its
                    ' buttons are disabled before it is shown.
                    Dim frm_so As New dental_sales_invoice

                    frm_so.Button16.Enabled = False
                    frm_so.Button1.Enabled = False
                    frm_so.Button9.Enabled = False
                    ' IsNull falls back to "" when the cell is empty, so Selected_Doc_ref is never
                    ' Nothing.
                    frm_so.Selected_Doc_ref = IsNull(dg_services.Rows(e.RowIndex).Cells("DOC_REF").Value, "")

                    ' This handler does not assign From_Dental_Appointment_Doc_Ref, so txt_lpo
                    ' receives whatever value the new invoice form already holds.
                    frm_so.txt_lpo.Text = frm_so.From_Dental_Appointment_Doc_Ref
                    frm_so.txt_lpo.Enabled = False

                    frm_so.txt_cust_code.Text = txt_code.Text
                    ' Uses the patient code loaded into txt_code, so a patient must have been
                    ' loaded for the invoice to get a customer.
                    frm_so.Get_Customer_Info(txt_code.Text, True)

                    ' Modal. This window's grids are not reloaded afterwards, so changes made on
                    ' the invoice appear only after Load_Patient_Info runs again.
                    frm_so.ShowDialog()


            End Select
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Dispatches on the column names produced by the appointment SELECT aliases: inv_doc_ref,
    ''' DR-CheckIn and DRCheckOut. Renaming an alias in the SQL silently disables its branch here.
    ''' </summary>
    Private Sub dg_appointment_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg_appointment.CellClick

        Try
            If e.RowIndex <= -1 OrElse e.ColumnIndex <= -1 Then Exit Sub

            Dim Selected_Row As DataGridViewRow = dg_appointment.CurrentRow

            Select Case dg_appointment.Columns(e.ColumnIndex).Name
                Case "inv_doc_ref"

                    Dim frm_so As New dental_sales_invoice
                    ' Set before the doc refs and text fields, because txt_lpo below copies this
                    ' appointment reference. This is where it differs from the services handler.
                    frm_so.From_Dental_Appointment_Doc_Ref = IsNull(dg_appointment.Rows(e.RowIndex).Cells("doc_ref").Value, "")
                    frm_so.Button16.Enabled = False
                    frm_so.Button1.Enabled = False
                    frm_so.Button9.Enabled = False
                    frm_so.Selected_Doc_ref = IsNull(dg_appointment.Rows(e.RowIndex).Cells("inv_doc_ref").Value, "")


                    frm_so.txt_lpo.Text = frm_so.From_Dental_Appointment_Doc_Ref
                    frm_so.txt_lpo.Enabled = False

                    frm_so.txt_cust_code.Text = txt_code.Text
                    frm_so.Get_Customer_Info(txt_code.Text, True)

                    frm_so.ShowDialog()

                Case "DR-CheckIn"
                    ' The check-in form gets the patient name and code from this window, and the
                    ' appointment doc_ref and branch_code from the clicked row. After a cell
                    ' click, CurrentRow is that clicked row.
                    Dim DT As New frm_dental_patient_history

                    DT.lbl_patient_name.Text = txt_patient_name.Text
                    DT.patient_code = txt_code.Text
                    DT.doc_ref = IsNull(Selected_Row.Cells("doc_ref").Value, "")
                    DT.branch_code = IsNull(Selected_Row.Cells("branch_code").Value, "")
                    DT.ShowDialog()

                Case "DRCheckOut"
                    ' Mirrors the check-in branch with the check-out form and passes the same four
                    ' values.
                    Dim DT As New frm_dental_patient_check_out

                    DT.lbl_patient_name.Text = txt_patient_name.Text
                    DT.patient_code = txt_code.Text
                    DT.doc_ref = IsNull(Selected_Row.Cells("doc_ref").Value, "")
                    DT.branch_code = IsNull(Selected_Row.Cells("branch_code").Value, "")
                    DT.ShowDialog()
            End Select

        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Only the row index is checked, so a double-click on any cell or on the row header of an
    ''' invoice row prints that invoice.
    ''' </summary>
    Private Sub dg_payment_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg_payment.CellDoubleClick
        Try
            If e.RowIndex <= -1 Then Exit Sub
            Dim Selected_Row As DataGridViewRow = dg_payment.CurrentRow

            ' The report form is never shown. Its fields are set so the range starts and ends at
            ' this one invoice reference, the two masked date boxes are cleared, and all document
            ' statuses are checked, so only the reference range limits the output.
            Dim NR As New frmSalesInvoice_Report
            NR.txtDocRefFrom.Text = IsNull(dg_payment.Rows(e.RowIndex).Cells("doc_ref").Value, "")
            NR.txtDocRefTo.Text = IsNull(dg_payment.Rows(e.RowIndex).Cells("doc_ref").Value, "")
            NR.MaskedTextBox1.Text = ""
            NR.MaskedTextBox2.Text = ""
            NR.Usr_document_status1.chk_all.Checked = True

            ' Calls the report form's print handler directly, passing this form as sender, and
            ' then closes the report form.
            NR.btnPrint_Click(Me, New System.EventArgs)
            NR.Close()


        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the receipt voucher form without a modal wait. Show runs that form's Load before
    ''' txt_customer is filled with the current patient code.
    ''' </summary>
    Private Sub lbl_receipt_voucher_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_receipt_voucher.LinkClicked
        Dim frm As New frm_receipt_voucher
        frm.Show()
        frm.txt_customer.Text = Me.txt_code.Text
    End Sub

    ''' <summary>
    ''' The receipt voucher link is enabled exactly when GetRights grants post_salesinv.
    ''' </summary>
    Private Sub frm_dental_patient_historical_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If GetRights(Rights.post_salesinv, False) = False Then
            lbl_receipt_voucher.Enabled = False
        Else
            lbl_receipt_voucher.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the patient finder in Backoffice_mode. On OK it copies the chosen row's code and name,
    ''' then reloads the whole window for that code. If an info row is found, the reload overwrites
    ''' the name with the database value.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        Dim finder As New pop_dental_find_pateint
        finder.Backoffice_mode = True
        finder.BringToFront()
        If finder.ShowDialog = DialogResult.OK Then
            txt_code.Text = IsNull(finder.Selected_Customer.Cells("code").Value, "")
            txt_patient_name.Text = IsNull(finder.Selected_Customer.Cells("name").Value, "")
            Call Load_Patient_Info(txt_code.Text)
        End If
    End Sub

    ''' <summary>
    ''' Opens the dental customer form for the current patient, with Load_From_Another set and
    ''' nationalities loaded before it is shown. This window is not refreshed after that dialog
    ''' closes.
    ''' </summary>
    Private Sub lbl_edit_customer_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_edit_customer.LinkClicked
        Dim Form As New frm_cust_master_dental
        Form.Load_From_Another = True
        Form.Load_Nationality()
        Form.txt_code.Text = txt_code.Text
        Form.Selected_Patient_Code = txt_code.Text

        Form.ShowDialog()
    End Sub
End Class
