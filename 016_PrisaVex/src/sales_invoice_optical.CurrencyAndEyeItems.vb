' Drives the currency and item-picking parts of an optical sales invoice form. Load_Currency binds
' cmb_currency to the active rows of Curr_Master. When the form is shown, the default currency is
' selected and the change handler runs, copying that currency's rate into txt_rate, calling
' SetCurrency and passing the rate to usr_sales1. That handler only acts while Loaded is true. The
' other handlers open lookup dialogs for documents, terms, items and customer history and copy the
' chosen values back into the form.
Imports System.Data.SqlClient

Partial Public Class sales_invoice_optical
    Inherits MyFrmStyle

    Public Sub Load_Currency()
        Dim adp As SqlDataAdapter
        Dim cmd1 As SqlCommand
        Try
            Dim s1 As String
            ' The rate is converted in SQL to Default_Currency_Decimal places, so its text in
            ' txt_rate carries that scale: with 3 places, a rate of 3.75 reads "3.750". A NULL
            ' active flag counts as 0, so those currencies are left out.
            s1 = "select code,name,convert(decimal(18," & Default_Currency_Decimal & "),rate)as rate,acc_ref,curr_digit from Curr_Master where isnull(active,0)=1 ;"
            cmd1 = New SqlCommand(s1, Connect)
            Dim dst As New DataSet
            adp = New SqlDataAdapter(cmd1)
            adp.Fill(dst, "curr")
            cmb_currency.DataSource = dst.Tables("curr")
            ' With code as the ValueMember, SelectedValue holds a currency code, which is the form
            ' that document rows store in their CURR column.
            cmb_currency.ValueMember = "code"
            cmb_currency.DisplayMember = "name"
            cmd1.Dispose()
            adp.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            cmd1.Dispose()
            adp.Dispose()
        End Try

    End Sub
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim frm As New frm_find_document
        frm.doc_type = doc_type
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            load_document(frm.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value)
            ' This runs after load_document, so the decimal places come from the curr_digit of
            ' whatever currency is selected at that point, with Default_Currency_Decimal as the
            ' fallback argument.
            usr_sales1.SetCurrency_Decimal(CInt(mycon.IsNull(cmb_currency.SelectedItem("curr_digit"), Default_Currency_Decimal)))
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' CLEARALL runs only when Delete_Document returns True.
        If usr_sales1.Delete_Document(txt_doc_ref.Text, dst_doc, False) Then CLEARALL()
    End Sub

    Private Sub usr_sales1_Copy_Finished(From_Doc As DataTable, Copied_Rows As List(Of DataRow)) Handles usr_sales1.Copy_Finished
        Try
            Dim s_doc_type = From_Doc.Rows(0)("doc_type").ToString()
            ' A CAR_M source leaves the invoice header untouched. Any other source copies its
            ' customer, discount, remark, date, rate and currency.
            Select Case s_doc_type
                Case "CAR_M"
                Case Else
                    txt_cust_code.Text = From_Doc.Rows(0)("cust_code").ToString()

                    ' A DBNull or blank discount counts as 0, so discounts add up. A source value
                    ' of 5 plus an existing 2.5 gives "7.5", and "0.##" also shows 10 as "10".
                    ' Text that is not a number throws, and the Catch reports it.
                    Dim oldDiscAmt As Decimal = If(IsDBNull(From_Doc.Rows(0)("disc_amt")), 0D, Convert.ToDecimal(From_Doc.Rows(0)("disc_amt")))
                    Dim newDiscAmt As Decimal = If(String.IsNullOrWhiteSpace(usr_sales1.txt_disc_amt.Text), 0D, Convert.ToDecimal(usr_sales1.txt_disc_amt.Text))


                    usr_sales1.txt_disc_amt.Text = (oldDiscAmt + newDiscAmt).ToString("0.##")


                    Dim docRef As String = If(IsDBNull(From_Doc.Rows(0)("doc_ref")), "", CStr(From_Doc.Rows(0)("doc_ref")))

                    Dim docDateDisp As String = ""
                    If Not IsDBNull(From_Doc.Rows(0)("doc_date")) Then
                        docDateDisp = DateCultureHelper.FormatDisplay(CDate(From_Doc.Rows(0)("doc_date")))
                    End If

                    ' Each copied source adds one "ref Date: date" line to the remarks. Later
                    ' copies are appended on a new line instead of replacing the text.
                    Dim mtxt As String = docRef & " Date: " & docDateDisp
                    If String.IsNullOrWhiteSpace(txt_rmarks.Text) Then
                        txt_rmarks.Text = mtxt
                    Else : txt_rmarks.AppendText(vbCrLf & mtxt)
                    End If
                    ' The invoice date takes the source's date, or an empty string when that date
                    ' is null.
                    txt_doc_date.Text = docDateDisp
                    txt_rate.Text = From_Doc.Rows(0)("RATE").ToString()
                    ' Setting SelectedValue can raise cmb_currency_SelectedValueChanged. That
                    ' handler rewrites txt_rate through SetCurrency, so the rate copied on the
                    ' line above may be replaced.
                    cmb_currency.SelectedValue = From_Doc.Rows(0)("Curr").ToString()
            End Select
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub load_Sales_man()
    End Sub

    Private Sub btn_add_sales_man_Click(sender As Object, e As EventArgs) Handles btn_add_sales_man.Click
        Dim frm As New Sales_Person
        frm.ShowDialog()
        ' This call runs after the dialog closes, whatever the dialog's result.
        load_Sales_man()
    End Sub
    Private Sub Button10_EnabledChanged(sender As Object, e As EventArgs) Handles Button10.EnabledChanged
        ' The usr_sales1 toolbar follows Button10's enabled state. sender is late-bound here.
        usr_sales1.ToolStrip1.Enabled = sender.Enabled()
    End Sub
    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedValueChanged
        Try
            ' The Loaded flag keeps rate changes out while the form is still loading.
            If Loaded Then
                txt_rate.Text = cmb_currency.SelectedItem("rate").ToString
                SetCurrency()
                ' The rate is handed over as text and converted to the type of the Currency_Rate
                ' property.
                usr_sales1.Currency_Rate = txt_rate.Text
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Because of the ValueMember, SelectedValue is a code and not a DataRowView, so the body
    ''' normally runs. If the open document's CURR matches the selection, its stored RATE is kept.
    ''' For example, with a document at USD 3.70 and a master rate of 3.75, selecting USD keeps
    ''' 3.70, while any other currency takes the master rate. A null CURR is compared as
    ''' Default_Currency_Code. The Return means SetCurrency_Decimal is only reached here when no
    ''' document row exists.
    ''' </summary>
    Sub SetCurrency()
        If TryCast(cmb_currency.SelectedValue, DataRowView) Is Nothing Then
            If Not IsNothing(dst_doc) Then
                If Not IsNothing(dst_doc.Tables(0)) Then
                    If dst_doc.Tables(0).Rows.Count > 0 Then
                        If mycon.IsNull(dst_doc.Tables(0).Rows(0)("CURR"), Default_Currency_Code).ToString = cmb_currency.SelectedValue.ToString Then
                            txt_rate.Text = dst_doc.Tables(0).Rows(0)("RATE").ToString
                        Else
                            txt_rate.Text = cmb_currency.SelectedItem("rate").ToString
                        End If
                        Return
                    End If
                End If
            End If
            txt_rate.Text = cmb_currency.SelectedItem("rate").ToString


            usr_sales1.SetCurrency_Decimal(mycon.IsNull(cmb_currency.SelectedItem("curr_digit"), Default_Currency_Decimal))
        End If
    End Sub

    Private Sub cmb_currency2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedIndexChanged
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Button3 reuses the TextBox4 double-click behaviour.
        TextBox4_DoubleClick(sender, New EventArgs())
    End Sub

    Private Sub SALES_INVOICE_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        cmb_currency.SelectedValue = Default_Currency_Code
        ' The handler is called directly so the rate gets set even when the default was already
        ' selected and no change event fired. It is still gated by Loaded.
        cmb_currency_SelectedValueChanged(sender, New EventArgs)
    End Sub
    Private Sub btn_terms_Click(sender As Object, e As EventArgs) Handles btn_terms.Click
        Dim frm As New frm_bill_terms
        If Not IsNothing(dst_doc) Then
            If dst_doc.Tables.Count > 0 Then
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' Tables(1) is reduced to a single row holding the English and Arabic
                    ' conditions as RTF. The button caption then shows the chosen condition name.
                    dst_doc.Tables(1).Rows.Clear()
                    Dim dr = dst_doc.Tables(1).Rows.Add()
                    dr("condition_en_details") = frm.txt_en_cond.Rtf
                    dr("condition_ar_details") = frm.txt_ar_cond.Rtf
                    dr("name") = frm.ComboBox1.SelectedItem("condition_name").ToString
                    btn_terms.Text = dr("name").ToString
                End If
            End If
        End If
    End Sub
    Private Sub usr_sales1_Cust_Subb_Changed(e As String) Handles usr_sales1.Cust_Subb_Changed
        txt_cust_code.Text = e
    End Sub

    Private Sub txt_other_ref_Validated(sender As Object, e As EventArgs) Handles txt_other_ref.Validated
        ' The icon is hidden first so that a stale icon is cleared. It reappears only when
        ' Valid_Other_Ref returns True.
        pic_other_ref.Visible = False
        If Valid_Other_Ref(txt_other_ref.Text) Then pic_other_ref.Visible = True
    End Sub

    Private Sub pic_other_ref_Click(sender As Object, e As EventArgs) Handles pic_other_ref.Click
        MsgBox(Get_Used_Other_Ref(txt_other_ref.Text), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
    End Sub

    Private Sub btn_send_mail_Click(sender As Object, e As EventArgs) Handles btn_send_mail.Click
        If txt_doc_ref.Text <> "" Then
            Dim frm As New frm_send_email
            frm.txt_send_to.Text = txt_email.Text
            Dim frm_r = New frmSalesInvoice_Report()
            ' With ExportMode set, btnPrint_Click runs the report for the single reference range
            ' txt_doc_ref to txt_doc_ref. ExportedStream is then read as the PDF data for the
            ' attachment.
            ExportMode = True
            frm_r.txtDocRefFrom.Text = txt_doc_ref.Text
            frm_r.txtDocRefTo.Text = txt_doc_ref.Text
            frm_r.btnPrint_Click(Me, New System.EventArgs())
            Dim Att As New maxmail.MaxEmail.AttachedFile With {
            .FileName = txt_doc_ref.Text + ".pdf",
            .Data = ExportedStream
            }
            ' ExportedStream is cleared once attached, so the next export starts from Nothing.
            ExportedStream = Nothing
            frm.Attachments.Add(Att)
            frm.Show()
        Else
            MsgBox("sorry, there is not selected document to send!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If
        ' ExportMode is reset on both branches.
        ExportMode = False
    End Sub

    Private Sub Button10_CheckStateChanged(sender As Object, e As EventArgs) Handles Button10.CheckStateChanged

    End Sub
    Sub Clear_right()
        ' Only TextBoxes that are direct children of pnl_right are cleared. The control that has
        ' focus is skipped.
        For Each CTRL As Control In Me.pnl_right.Controls
            If TypeOf CTRL Is TextBox Then
                If Me.ActiveControl.Handle = CTRL.Handle Then
                    Continue For
                End If

                CTRL.Text = ""
            End If
        Next
    End Sub
    Sub Clear_left()
        For Each CTRL As Control In Me.pnl_left.Controls
            If TypeOf CTRL Is TextBox Then
                If Me.ActiveControl.Handle = CTRL.Handle Then
                    Continue For
                End If

                CTRL.Text = ""
            End If
        Next
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try

            Dim frm As New Items_HelpBarcode(True, Nothing, False)
            frm.Default_Price_List_code = Default_Price_List_code
            frm.BringToFront()
            frm.TXTFIND.Focus()
            If frm.ShowDialog = DialogResult.OK Then

                ' The right panel is cleared before filling it. Tag holds the item code, and Text
                ' holds the barcode.
                Clear_right()
                txt_item_right.Focus()
                txt_item_right.Tag = frm.DataGridView1.CurrentRow.Cells("code").Value
                txt_item_right.Text = frm.DataGridView1.CurrentRow.Cells("bar_code").Value.ToString
                txt_item_r_name.Text = frm.DataGridView1.CurrentRow.Cells("name").Value.ToString

            End If
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub txt_item_right_TextChanged(sender As Object, e As EventArgs) Handles txt_item_right.TextChanged

    End Sub

    Private Sub txt_item_right_DoubleClick(sender As Object, e As EventArgs) Handles txt_item_right.DoubleClick
        ' A double-click opens the same item picker as Button2.
        Button2_Click(sender, New EventArgs())
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Try

            Dim frm As New Items_HelpBarcode(True, Nothing, False)
            frm.Default_Price_List_code = Default_Price_List_code
            frm.BringToFront()
            frm.TXTFIND.Focus()
            If frm.ShowDialog = DialogResult.OK Then

                ' The same item-picking flow fills the left panel's fields, with the code in Tag.
                Clear_left()
                txt_item_left.Focus()
                txt_item_left.Tag = frm.DataGridView1.CurrentRow.Cells("code").Value
                txt_item_left.Text = frm.DataGridView1.CurrentRow.Cells("bar_code").Value.ToString
                txt_item_l_name.Text = frm.DataGridView1.CurrentRow.Cells("name").Value.ToString

            End If
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub txt_item_left_TextChanged(sender As Object, e As EventArgs) Handles txt_item_left.TextChanged

    End Sub

    Private Sub txt_item_left_DoubleClick(sender As Object, e As EventArgs) Handles txt_item_left.DoubleClick
        ' A double-click opens the left picker, as Button4 does.
        Button4_Click(sender, New EventArgs())
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The customer history dialog opens prefilled with the current customer code and name.
        Dim frm As New frm_opt_cust_history
        frm.txt_cust_code.Text = txt_cust_code.Text
        frm.txt_cust_name.Text = txt_cust_name.Text
        frm.ShowDialog()
    End Sub
End Class
