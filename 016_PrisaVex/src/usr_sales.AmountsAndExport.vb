' Recalculates line amounts in the document grid, totals the lines into the header boxes, and
' exports a document's saved detail lines. UpdateRowValues recomputes one row from whichever field
' was edited, working forward from price or backward from an entered total. Update_Row_QTY
' recomputes a row from quantity, price and discount and also fills lineRounding and local_price,
' and Update_Row_TRN finds a row by its TRN and hands it to it. Update_amt sums every row into
' txt_amt, txt_vat and txt_net_amt, subtracting R and P lines and applying the manual discount
' amount. GetDocumentType classifies doc_type and toggles the VAT mode controls, and Export uses
' doc_type to choose the detail table it loads for Doc_ref.
Imports System.Data.SqlClient
Imports System.Globalization

Partial Public Class usr_sales
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Recomputes Net_Price, Vat_Amt and Total for one row according to which field the user
    ''' changed, and sets the row's line rounding through SetLineRoundingValue.
    ''' </summary>
    Private Sub UpdateRowValues(ByVal selectedRow As DataGridViewRow, ByVal fieldName As Cash_Main.FeildName)
        ' This Try has only a Finally, so exceptions from the UnitPrice, Discount and NetPrice
        ' branches reach the caller; only the Qty branch catches its own errors.
        Try

            ' Val reads only the leading numeric part of the cell's text, so a blank or
            ' non-numeric cell counts as zero instead of throwing.
            Dim taxPercentage As Decimal = CDec(Val(mycon.IsNull(selectedRow.Cells("TaxPercentage").Value, Decimal.Zero)))
            Dim qty As Decimal = CDec(Val(mycon.IsNull(selectedRow.Cells("Qty").Value, Decimal.Zero)))
            Dim unitPrice As Decimal = CDec(Val(mycon.IsNull(selectedRow.Cells("Price").Value, Decimal.Zero)))
            Dim discount As Decimal = CDec(Val(mycon.IsNull(selectedRow.Cells("Discount").Value, Decimal.Zero)))
            Dim netPrice As Decimal = CDec(Val(mycon.IsNull(selectedRow.Cells("Total").Value, Decimal.Zero)))
            ' Rows with zero or negative quantity are left untouched here.
            If qty <= 0 Then Exit Sub

            Select Case fieldName
                ' Forward calculation, for example qty 3, price 10, discount 5 and tax 5%: net
                ' 25.00, VAT 1.25, total 26.25.
                Case Cash_Main.FeildName.Qty
                    Try
                        Dim lineNetRounded As Decimal = RoundCurrencyAmount((qty * unitPrice) - discount)
                        Dim lineVatRounded As Decimal = RoundCurrencyAmount(lineNetRounded * (taxPercentage / 100))
                        selectedRow.Cells("Vat_Amt").Value = lineVatRounded
                        selectedRow.Cells("Net_Price").Value = lineNetRounded
                        selectedRow.Cells("Total").Value = RoundCurrencyAmount(lineNetRounded + lineVatRounded)
                        ' Amounts are derived straight from the price, so there is no rounding
                        ' difference to carry.
                        SetLineRoundingValue(selectedRow, 0D)
                    Catch ex As Exception
                        Code.MsgBox("CalcLineTotals: " & ex.Message, MsgBoxStyle.Critical, "CalcLineTotals", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End Try
                Case Cash_Main.FeildName.UnitPrice, Cash_Main.FeildName.Discount
                    ' A discount larger than quantity times price is cleared in the cell as well,
                    ' so the net cannot go below zero because of the discount.
                    If discount > (qty * unitPrice) Then
                        discount = 0
                        selectedRow.Cells("Discount").Value = 0
                    End If

                    Dim lineNetRounded As Decimal = RoundCurrencyAmount((qty * unitPrice) - discount)
                    Dim lineVatRounded As Decimal = RoundCurrencyAmount(lineNetRounded * (taxPercentage / 100))
                    Dim lineTotalRounded As Decimal = RoundCurrencyAmount(lineNetRounded + lineVatRounded)

                    selectedRow.Cells("Net_Price").Value = lineNetRounded
                    selectedRow.Cells("Vat_Amt").Value = lineVatRounded
                    selectedRow.Cells("Total").Value = lineTotalRounded
                    SetLineRoundingValue(selectedRow, 0D)

                ' Backward calculation: the entered figure is read from the Total cell and treated
                ' as the VAT-inclusive line total.
                Case Cash_Main.FeildName.NetPrice
                    Dim lineTotalRounded As Decimal = RoundCurrencyAmount(netPrice)
                    ' The discount is checked against the rounded entered total rather than
                    ' against quantity times price.
                    If discount > lineTotalRounded Then
                        discount = 0
                        selectedRow.Cells("Discount").Value = 0D
                    End If

                    ' VAT is taken as the difference between total and net, so net plus VAT equals
                    ' the entered total exactly; the unit price is then solved from the net,
                    ' quantity and discount.
                    Dim lineNetRounded As Decimal = CalculateGrossFromEnteredTotal(lineTotalRounded, taxPercentage)
                    Dim lineVatRounded As Decimal = RoundCurrencyAmount(lineTotalRounded - lineNetRounded)
                    unitPrice = CalculateUnitPriceFromRoundedGross(lineNetRounded, qty, discount)

                    selectedRow.Cells("Price").Value = unitPrice
                    selectedRow.Cells("Net_Price").Value = lineNetRounded
                    selectedRow.Cells("Vat_Amt").Value = lineVatRounded
                    selectedRow.Cells("Total").Value = lineTotalRounded
                    ' Because the derived price may not reproduce the net exactly, the gap is
                    ' stored as line rounding; for example, net 10.00 with qty 3 and a derived
                    ' price of 3.33 gives 9.99, so the rounding is 0.01.
                    Dim rawLineTotal As Decimal = RoundCurrencyAmount((qty * unitPrice) - discount)
                    SetLineRoundingValue(selectedRow, lineNetRounded - rawLineTotal)

            End Select
        Finally

        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the header totals from every grid row and applies the manual discount amount.
    ''' </summary>
    Public Sub Update_amt()
        Try
            If DataGridView1 Is Nothing OrElse DataGridView1.Columns Is Nothing Then
                Exit Sub
            End If

            Dim lineTypeColumnPresent As Boolean = DataGridView1.Columns.Contains("LINE_TYPE")
            Dim netPriceColumnPresent As Boolean = DataGridView1.Columns.Contains("net_price")
            Dim totalColumnPresent As Boolean = DataGridView1.Columns.Contains("Total")
            Dim vatColumnPresent As Boolean = DataGridView1.Columns.Contains("vat_amt")

            ' If any of the four columns is missing, the method exits without changing the header
            ' boxes.
            If Not lineTypeColumnPresent OrElse Not netPriceColumnPresent OrElse Not totalColumnPresent OrElse Not vatColumnPresent Then
                Exit Sub
            End If

            Dim lineTypeColumnIndex As Integer = DataGridView1.Columns("LINE_TYPE").Index
            Dim netPriceColumnIndex As Integer = DataGridView1.Columns("net_price").Index
            Dim totalColumnIndex As Integer = DataGridView1.Columns("Total").Index
            Dim vatColumnIndex As Integer = DataGridView1.Columns("vat_amt").Index

            Dim manualDiscountValue As Decimal = 0D
            Dim manualDiscountPercentage As Decimal = 0D
            Dim parsedDecimalValue As Decimal

            ' Both discount boxes are parsed with the current culture; unparsable text becomes
            ' zero.
            If Not Decimal.TryParse(mycon.IsNull(txt_disc_amt.Text, "0").ToString(), NumberStyles.Any, CultureInfo.CurrentCulture, parsedDecimalValue) Then
                parsedDecimalValue = 0D
            End If
            manualDiscountValue = parsedDecimalValue

            If Not Decimal.TryParse(mycon.IsNull(txt_disc_perc.Text, "0").ToString(), NumberStyles.Any, CultureInfo.CurrentCulture, parsedDecimalValue) Then
                parsedDecimalValue = 0D
            End If
            manualDiscountPercentage = parsedDecimalValue

            ' The parsed values are written back, so an invalid entry in either box is shown as 0.
            If txt_disc_amt IsNot Nothing Then
                txt_disc_amt.Text = manualDiscountValue.ToString(CultureInfo.CurrentCulture)
            End If
            If txt_disc_perc IsNot Nothing Then
                txt_disc_perc.Text = manualDiscountPercentage.ToString(CultureInfo.CurrentCulture)
            End If

            Dim invoiceTotalBeforeManualDiscount As Decimal = 0D
            Dim invoiceNetBeforeManualDiscount As Decimal = 0D
            Dim invoiceVatAmount As Decimal = 0D

            For Each dataGridRow As DataGridViewRow In DataGridView1.Rows
                If dataGridRow Is Nothing OrElse dataGridRow.IsNewRow Then Continue For

                ' A row with no line type defaults to "S" and is added to the totals.
                Dim lineTypeValue As String = CStr(mycon.IsNull(dataGridRow.Cells(lineTypeColumnIndex).Value, "S"))
                Dim lineNetPriceValue As Decimal = 0D
                Dim lineTotalValue As Decimal = 0D
                Dim lineVatValue As Decimal = 0D

                Dim gridCellValue As Object

                gridCellValue = dataGridRow.Cells(netPriceColumnIndex).Value
                If Not Decimal.TryParse(mycon.IsNull(gridCellValue, 0).ToString(), NumberStyles.Any, CultureInfo.CurrentCulture, lineNetPriceValue) Then
                    lineNetPriceValue = 0D
                End If

                gridCellValue = dataGridRow.Cells(totalColumnIndex).Value
                If Not Decimal.TryParse(mycon.IsNull(gridCellValue, 0).ToString(), NumberStyles.Any, CultureInfo.CurrentCulture, lineTotalValue) Then
                    lineTotalValue = 0D
                End If

                gridCellValue = dataGridRow.Cells(vatColumnIndex).Value
                If Not Decimal.TryParse(mycon.IsNull(gridCellValue, 0).ToString(), NumberStyles.Any, CultureInfo.CurrentCulture, lineVatValue) Then
                    lineVatValue = 0D
                End If

                ' R and P lines reduce the totals; an S line with total 100 and an R line with
                ' total 30 give 70.
                If lineTypeValue = "R" OrElse lineTypeValue = "P" Then
                    invoiceNetBeforeManualDiscount -= lineNetPriceValue
                    invoiceTotalBeforeManualDiscount -= lineTotalValue
                    invoiceVatAmount -= lineVatValue
                Else
                    invoiceNetBeforeManualDiscount += lineNetPriceValue
                    invoiceTotalBeforeManualDiscount += lineTotalValue
                    invoiceVatAmount += lineVatValue
                End If
            Next

            ' A discount amount above the invoice total clears both discount boxes. The percentage
            ' is only shown in its box; the totals use only the amount.
            If manualDiscountValue > invoiceTotalBeforeManualDiscount Then
                manualDiscountValue = 0D
                manualDiscountPercentage = 0D
                If txt_disc_amt IsNot Nothing Then txt_disc_amt.Text = "0"
                If txt_disc_perc IsNot Nothing Then txt_disc_perc.Text = "0"
            End If

            If txt_amt IsNot Nothing Then
                ' txt_amt shows the summed pre-VAT amounts, and txt_net_amt shows the
                ' VAT-inclusive total minus the discount, e.g. 70 − 5 = 65.
                txt_amt.Text = Format(invoiceNetBeforeManualDiscount, Code.Currency_Format)
            End If
            If txt_vat IsNot Nothing Then
                txt_vat.Text = Format(invoiceVatAmount, Code.Currency_Format)
            End If
            If txt_net_amt IsNot Nothing Then
                txt_net_amt.Text = Format(invoiceTotalBeforeManualDiscount - manualDiscountValue, Code.Currency_Format)
            End If

            invoiceTotalBeforeManualDiscount = 0D
            invoiceNetBeforeManualDiscount = 0D
            invoiceVatAmount = 0D
            manualDiscountValue = 0D
            manualDiscountPercentage = 0D

        Catch ex As Exception
            Code.MsgBox("Update_amt: " & ex.Message, MsgBoxStyle.Critical, "Update_amt", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Finds the first grid row whose TRN cell equals the given value and recalculates it; if no
    ''' row matches, it returns without a message.
    ''' </summary>
    Public Sub Update_Row_TRN(ByVal TRN As Integer)

        Try
            If DataGridView1 Is Nothing Then Return
            If Not DataGridView1.Columns.Contains("TRN") Then Return

            Dim row_TRN = DataGridView1.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(x) x.Cells("TRN").Value = TRN)

            If row_TRN Is Nothing Then Return

            Update_Row_QTY(row_TRN.Index)

        Catch ex As Exception
            Code.MsgBox("Update_Row_QTY(TRN): " & ex.Message, MsgBoxStyle.Critical, "Update_Row_QTY(TRN)", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Recalculates one row's VAT, net, total, line rounding and local price from its quantity,
    ''' price, discount and tax rate.
    ''' </summary>
    Public Sub Update_Row_QTY(indx As Integer)
        Try
            'get DB Connection object 
            Using conx As SqlConnection = GetConnection(60)
                If conx Is Nothing Then Return
            End Using

            If DataGridView1 Is Nothing Then Return
            If indx < 0 OrElse indx >= DataGridView1.Rows.Count Then Return

            Dim row As DataGridViewRow = DataGridView1.Rows(indx)
            If row Is Nothing Then Return

            Dim columnExists As Func(Of String, Boolean) = Function(columnName) DataGridView1.Columns.Contains(columnName)
            ' Rows with no item code, such as blank lines, are skipped.
            If Not columnExists("item_code") OrElse row.Cells("item_code").Value Is Nothing OrElse String.IsNullOrWhiteSpace(Convert.ToString(row.Cells("item_code").Value)) Then Exit Sub

            ' Empty cells read as zero; non-numeric text makes CDec throw, which the handler at
            ' the end reports.
            Dim readDecimal As Func(Of String, Decimal) = Function(columnName) CDec(mycon.IsNull(row.Cells(columnName).Value, 0D))
            Dim writeValue As Action(Of String, Object) = Sub(columnName, value) row.Cells(columnName).Value = value

            Dim rowQty As Decimal = readDecimal("Qty")
            Dim unitPrice As Decimal = readDecimal("price")
            Dim discount As Decimal = readDecimal("Discount")
            Dim taxRate As Decimal = readDecimal("taxPercentage")
            ' A currency rate of zero is treated as 1, so local_price equals the price in that
            ' case.
            Dim rate As Decimal = If(Currency_Rate = 0, 1D, CDec(Currency_Rate))

            If Not columnExists("qty") OrElse Not IsNumeric(row.Cells("qty").Value) Then
                writeValue("qty", 0D)
            End If

            writeValue("Discount", discount)

            ' A zero quantity clears all amounts and refreshes the header totals; the non-zero
            ' path below does not call Update_amt.
            If rowQty = 0D Then
                writeValue("vat_amt", 0D)
                writeValue("Net_Price", 0D)
                writeValue("Total", 0D)
                If columnExists("lineRounding") Then
                    writeValue("lineRounding", 0D)
                End If
                If columnExists("local_price") Then
                    writeValue("local_price", If(rate = 0, 0D, unitPrice / rate))
                End If
                Update_amt()
                Exit Sub
            End If

            ' A negative price is treated as zero, and a discount outside the range 0 to quantity
            ' times price is ignored.
            If unitPrice < 0 Then unitPrice = 0D

            Dim grossBeforeDiscount As Decimal = rowQty * unitPrice
            If discount < 0 OrElse discount > grossBeforeDiscount Then
                discount = 0
            End If

            Dim netAmount As Decimal = RoundCurrencyAmount(grossBeforeDiscount - discount)
            If netAmount < 0 Then netAmount = 0D

            Dim vatAmount As Decimal = RoundCurrencyAmount(netAmount * (taxRate / 100D))
            Dim totalAmount As Decimal = RoundCurrencyAmount(netAmount + vatAmount)
            ' The expected total uses the unrounded net with the rounded VAT, so lineRounding
            ' holds only the rounding applied to the net and to the final total; when no rounding
            ' takes place it is zero.
            Dim expectedTotalWithoutLineRounding As Decimal = (rowQty * unitPrice) - discount + vatAmount
            Dim lineRounding As Decimal = RoundCurrencyAmount(totalAmount - expectedTotalWithoutLineRounding)

            writeValue("vat_amt", vatAmount)
            writeValue("Net_Price", netAmount)
            writeValue("Total", totalAmount)
            If columnExists("lineRounding") Then
                writeValue("lineRounding", lineRounding)
            End If
            If columnExists("local_price") Then
                writeValue("local_price", If(rate = 0, 0D, unitPrice / rate))
            End If
            ' Commits the grid's current cell edit after the calculated values are written.
            DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)

        Catch ex As Exception
            Code.MsgBox("Update_Row_QTY: " & ex.Message, MsgBoxStyle.Critical, "Update_Row_QTY", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Property CurrentDocumentMode As DocumentType

    ''' <summary>
    ''' Classifies doc_type as Sales or Purchase and shows the VAT mode label and combo for those
    ''' types. Any other code hides them and returns the enum's default value, so a call also
    ''' changes visibility.
    ''' </summary>
    Public Function GetDocumentType() As DocumentType
        GetDocumentType = Nothing
        lbl_vat_mode.Visible = True
        cmb_vat_mode.Visible = True

        Select Case doc_type
            Case "SO", "QU", "DT", "SR", "CN", "CAR_M", "IN", "DN"
                Return DocumentType.Sales
            Case "PO", "PINV", "PR", "PSR", "GRN", "SQ"
                Return DocumentType.Purchase
            Case Else
                lbl_vat_mode.Visible = False
                cmb_vat_mode.Visible = False
        End Select

    End Function
    ''' <summary>
    ''' Lets the user choose an .xls path, then reads the current document's detail lines from the
    ''' database and passes them with the path to frm_export_item_master. Cancelling the save dialog
    ''' does nothing.
    ''' </summary>
    Public Sub Export()
        Dim select_query As String

        Try
            Dim saveDialog As SaveFileDialog
            saveDialog = New SaveFileDialog()

            saveDialog.Filter = "Excel File|*.xls"

            saveDialog.Title = "Save an Excel File"

            If saveDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then

                Dim conx As SqlConnection = GetConnection(60)
                ' The detail table depends on doc_type. The IN, SR, CN, DN, GRN, purchase and PR
                ' queries also return lineRounding, but the others do not. An unlisted code leaves
                ' the query unset, so the command fails and the handler shows the error.
                Select Case doc_type
                    Case "IN", "SR", "CN", "DN"
                        select_query = _
                             "Select     DOC_REF, LOCN_CODE, ITEM_CODE, ITEM_DESCR, ITEM_QTY, ITEM_UNIT, ITEM_FACTOR, ITEM_PRICE, DISC_AMT, DISC_PERC, LOC_TOT_AMT, FOR_TOT_AMT, ITEM_PRICE_FOR, ITEM_COST,   disc_Amt_loc, single_price, vat_amt, barcode, comment,lineRounding FROM         SO_in_DETAIL  where doc_ref=@doc_ref ;"

                    Case "DT"
                        select_query = "SELECT     DOC_REF, LOCN_CODE, ITEM_CODE, ITEM_DESCR, ITEM_QTY, ITEM_UNIT, ITEM_FACTOR, ITEM_PRICE, DISC_AMT, DISC_PERC, LOC_TOT_AMT, FOR_TOT_AMT, ITEM_PRICE_FOR, ITEM_COST, " & _
                "                       disc_Amt_loc, single_price, vat_amt, barcode, comment FROM         SO_DT_DETAIL      where so_DT_detail.doc_ref=@doc_ref ;"
                    Case "SO", "QU", "SQ"
                        select_query = "SELECT     DOC_REF, LOCN_CODE, ITEM_CODE, ITEM_DESCR, ITEM_QTY, ITEM_UNIT, ITEM_FACTOR, ITEM_PRICE, DISC_AMT, DISC_PERC, LOC_TOT_AMT, FOR_TOT_AMT, ITEM_PRICE_FOR, ITEM_COST, " & _
                        "                       disc_Amt_loc, single_price, vat_amt, barcode, comment FROM         SO_SO_DETAIL      where doc_ref=@doc_ref ;"

                    Case "GRN"
                        select_query = _
                             "SELECT     DOC_REF, LOCN_CODE, ITEM_CODE, ITEM_DESCR, ITEM_QTY, ITEM_UNIT, ITEM_FACTOR, ITEM_PRICE, DISC_AMT, DISC_PERC, LOC_TOT_AMT, FOR_TOT_AMT, ITEM_PRICE_FOR, ITEM_COST,   disc_Amt_loc, single_price, vat_amt, barcode, comment,lineRounding FROM         po_grn_detail  where doc_ref=@doc_ref ;"
                    Case "PINV", "PO", "PSR", "PI"
                        select_query = _
                             "SELECT     DOC_REF, LOCN_CODE, ITEM_CODE, ITEM_DESCR, ITEM_QTY, ITEM_UNIT, ITEM_FACTOR, ITEM_PRICE, DISC_AMT, DISC_PERC, LOC_TOT_AMT, FOR_TOT_AMT, ITEM_PRICE_FOR, ITEM_COST,   disc_Amt_loc, single_price, vat_amt, barcode, comment,lineRounding FROM         PO_PO_DETAIL  where doc_ref=@doc_ref ;"

                    Case "PR"
                        select_query = _
                             "SELECT     DOC_REF, LOCN_CODE, ITEM_CODE, ITEM_DESCR, ITEM_QTY, ITEM_UNIT, ITEM_FACTOR, ITEM_PRICE, DISC_AMT, DISC_PERC, LOC_TOT_AMT, FOR_TOT_AMT, ITEM_PRICE_FOR, ITEM_COST,   disc_Amt_loc, single_price, vat_amt, barcode, comment,lineRounding FROM         PO_PR_DETAIL  where doc_ref=@doc_ref;"
                    Case "LT"
                        select_query = _
                             "SELECT     DOC_REF, LOCN_CODE, ITEM_CODE, ITEM_DESCR, ITEM_QTY, ITEM_UNIT, ITEM_FACTOR, ITEM_PRICE, DISC_AMT, DISC_PERC, LOC_TOT_AMT, FOR_TOT_AMT, ITEM_PRICE_FOR, ITEM_COST,   disc_Amt_loc, single_price, vat_amt, barcode, comment FROM         SC_TRLN  where doc_ref=@doc_ref;"

                    Case "DI"
                        select_query = _
                             "SELECT     DOC_REF, LOCN_CODE, ITEM_CODE, ITEM_DESCR, ITEM_QTY, ITEM_UNIT, ITEM_FACTOR, ITEM_PRICE, DISC_AMT, DISC_PERC, LOC_TOT_AMT, FOR_TOT_AMT, ITEM_PRICE_FOR, ITEM_COST,   disc_Amt_loc, single_price, vat_amt, barcode, comment FROM         SC_TRLN  where doc_ref=@doc_ref;"
                End Select

                Dim sqlCmdRead As New SqlCommand(select_query, conx)
                ' A null Doc_ref is sent as an empty string.
                sqlCmdRead.Parameters.AddWithValue("@doc_ref", If(Doc_ref, String.Empty))

                Dim dst_export As New DataTable("AIT Export")
                dst_export.Load(sqlCmdRead.ExecuteReader)
                ' The connection is closed once the rows are loaded into the DataTable, before the
                ' export dialog opens.
                conx.Close()
                Dim dlg As New frm_export_item_master()
                dlg.Text = "AIT Export"
                dlg.ProcessMode = frm_export_item_master.Process_Mode.Export
                dlg.dst_items = dst_export
                dlg.filepath = saveDialog.FileName
                ' The success message appears only when the export dialog returns OK.
                If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Code.MsgBox("Export Process Completed Successfully ", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If
            End If


        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
