''' <summary>
''' Prints one document, selected by a short type code, by filling in the matching report form in
''' code and triggering its print handler. The caller must set PRINTREF before calling printvoucher.
''' Each branch creates a new form, puts PRINTREF into both ends of the form's range, blanks the two
''' masked boxes, usually ticks the status control's all option, and then calls btnPrint_Click
''' directly. The form is never shown by this code.
''' </summary>
Public Class PrintClass
    ''' <summary>
    ''' Shared input read by every branch of printvoucher; whatever value it holds, including an
    ''' empty or stale one, is passed through unchanged.
    ''' </summary>
    Public PRINTREF As String
    ''' <summary>
    ''' doctype is matched against the literal codes below. A code with no matching Case falls
    ''' through the Select, so the method returns without creating a form or printing.
    ''' </summary>
    Public Sub printvoucher(ByVal doctype As String)
        Select Case doctype

            Case "GRN"
                Dim frmGRNRP As New frmGoodsReceiptNote_Report
                ' Setting From and To to the same reference limits the range to one document; for
                ' example, PRINTREF "GRN001" gives the range GRN001 to GRN001.
                frmGRNRP.txtDocRefFrom.Text = PRINTREF
                frmGRNRP.txtDocRefTo.Text = PRINTREF
                ' Both masked boxes are blanked, so the reference range is the only value filled
                ' in before printing.
                frmGRNRP.MaskedTextBox1.Text = ""
                frmGRNRP.MaskedTextBox2.Text = ""
                ' Ticks the status control's all option, whatever state the new form starts in.
                frmGRNRP.Usr_document_status1.chk_all.Checked = True
                ' Calls the handler directly with Me as sender and an empty EventArgs, so
                ' btnPrint_Click must be reachable from outside each report form. Printing runs
                ' synchronously on the calling thread before this method returns.
                frmGRNRP.btnPrint_Click(Me, New System.EventArgs())
                Exit Sub

            Case "PO"
                ' Same pattern as the GRN branch: a fresh form, a one-reference range, blank
                ' masked boxes, all statuses, then print.
                Dim frmRP As New Pop_Purchase_Order_Report
                frmRP.txtDocRefFrom.Text = PRINTREF
                frmRP.txtDocRefTo.Text = PRINTREF
                frmRP.MaskedTextBox1.Text = ""
                frmRP.MaskedTextBox2.Text = ""
                frmRP.Usr_document_status1.chk_all.Checked = True
                frmRP.btnPrint_Click(Me, New System.EventArgs())
                Exit Sub

            Case "PSR"
                Dim frmRP As New Pop_Purchase_supplier_request
                frmRP.txtDocRefFrom.Text = PRINTREF
                frmRP.txtDocRefTo.Text = PRINTREF
                frmRP.MaskedTextBox1.Text = ""
                frmRP.MaskedTextBox2.Text = ""
                frmRP.Usr_document_status1.chk_all.Checked = True
                frmRP.btnPrint_Click(Me, New System.EventArgs())
                Exit Sub

            Case "PR"
                Dim frmPurchaseReturn_Report As New frmPurchaseReturn_Report
                frmPurchaseReturn_Report.txtDocRefFrom.Text = PRINTREF
                frmPurchaseReturn_Report.txtDocRefTo.Text = PRINTREF
                frmPurchaseReturn_Report.MaskedTextBox1.Text = ""
                frmPurchaseReturn_Report.MaskedTextBox2.Text = ""
                frmPurchaseReturn_Report.Usr_document_status1.chk_all.Checked = True
                frmPurchaseReturn_Report.btnPrint_Click(Me, New System.EventArgs())
                Exit Sub

            Case "SO"
                ' Sales order branch; apart from the form type it matches the GRN branch step for
                ' step.
                Dim frmRP As New frmSalesOrder_Report
                frmRP.txtDocRefFrom.Text = PRINTREF
                frmRP.txtDocRefTo.Text = PRINTREF
                frmRP.MaskedTextBox1.Text = ""
                frmRP.MaskedTextBox2.Text = ""
                frmRP.Usr_document_status1.chk_all.Checked = True
                frmRP.btnPrint_Click(Me, New System.EventArgs())
                Exit Sub

            Case "SQ"
                Dim frmRP As New frmSalesRequest_Report
                frmRP.txtDocRefFrom.Text = PRINTREF
                frmRP.txtDocRefTo.Text = PRINTREF
                frmRP.MaskedTextBox1.Text = ""
                frmRP.MaskedTextBox2.Text = ""
                frmRP.Usr_document_status1.chk_all.Checked = True
                frmRP.btnPrint_Click(Me, New System.EventArgs())
                Exit Sub

            Case "QU"
                ' QU and QT both create frmQuote_Report with identical settings, so either code
                ' gives the same printout.
                Dim frmRP As New frmQuote_Report
                frmRP.txtDocRefFrom.Text = PRINTREF
                frmRP.txtDocRefTo.Text = PRINTREF
                frmRP.MaskedTextBox1.Text = ""
                frmRP.MaskedTextBox2.Text = ""
                frmRP.Usr_document_status1.chk_all.Checked = True
                frmRP.btnPrint_Click(Me, New System.EventArgs())
                Exit Sub

            Case "IN"
                Dim frmInvoiceSalesRP As New frmSalesInvoice_Report
                frmInvoiceSalesRP.txtDocRefFrom.Text = PRINTREF
                frmInvoiceSalesRP.txtDocRefTo.Text = PRINTREF
                frmInvoiceSalesRP.MaskedTextBox1.Text = ""
                frmInvoiceSalesRP.MaskedTextBox2.Text = ""
                frmInvoiceSalesRP.Usr_document_status1.chk_all.Checked = True
                frmInvoiceSalesRP.btnPrint_Click(Me, New System.EventArgs())
                Exit Sub

            Case "SR"
                Dim frmInvoiceSalesReturnRP As New frmSalesReturn_Report
                frmInvoiceSalesReturnRP.txtDocRefFrom.Text = PRINTREF
                frmInvoiceSalesReturnRP.txtDocRefTo.Text = PRINTREF
                frmInvoiceSalesReturnRP.MaskedTextBox1.Text = ""
                frmInvoiceSalesReturnRP.MaskedTextBox2.Text = ""
                frmInvoiceSalesReturnRP.Usr_document_status1.chk_all.Checked = True
                frmInvoiceSalesReturnRP.btnPrint_Click(Me, New System.EventArgs())
                Exit Sub

            Case "SA"
                ' The SA branch differs from the others. It writes PRINTREF into txtAcc_CodeFrom
                ' and txtAcc_CodeTo rather than document reference boxes, and it sets no status
                ' control before printing.
                Dim frmStockAdustmentRP As New frmStockAdustment_Report
                frmStockAdustmentRP.txtAcc_CodeFrom.Text = PRINTREF
                frmStockAdustmentRP.txtAcc_CodeTo.Text = PRINTREF
                frmStockAdustmentRP.MaskedTextBox1.Text = ""
                frmStockAdustmentRP.MaskedTextBox2.Text = ""
                frmStockAdustmentRP.btnPrint_Click(Me, New System.EventArgs())
                Exit Sub
            Case "QT"
                Dim frmRP As New frmQuote_Report
                frmRP.txtDocRefFrom.Text = PRINTREF
                frmRP.txtDocRefTo.Text = PRINTREF
                frmRP.MaskedTextBox1.Text = ""
                frmRP.MaskedTextBox2.Text = ""
                frmRP.Usr_document_status1.chk_all.Checked = True
                frmRP.btnPrint_Click(Me, New System.EventArgs())
                Exit Sub

            Case "DT"
                Dim frmDeliveryNoteRP As New frmDeliveryNote_Report
                frmDeliveryNoteRP.txtDocRefFrom.Text = PRINTREF
                frmDeliveryNoteRP.txtDocRefTo.Text = PRINTREF
                frmDeliveryNoteRP.MaskedTextBox1.Text = ""
                frmDeliveryNoteRP.MaskedTextBox2.Text = ""
                frmDeliveryNoteRP.Usr_document_status1.chk_all.Checked = True
                frmDeliveryNoteRP.btnPrint_Click(Me, New System.EventArgs())
                Exit Sub

            Case "PI"
                ' Proforma invoice branch and last Case. An unlisted code reaches End Select with
                ' nothing done.
                Dim frmRP As New Pop_proforma_invoice_Report
                frmRP.txtDocRefFrom.Text = PRINTREF
                frmRP.txtDocRefTo.Text = PRINTREF
                frmRP.MaskedTextBox1.Text = ""
                frmRP.MaskedTextBox2.Text = ""
                frmRP.Usr_document_status1.chk_all.Checked = True
                frmRP.btnPrint_Click(Me, New System.EventArgs())
                Exit Sub
        End Select

    End Sub
End Class
