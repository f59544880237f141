' Builds a jewellery sales dashboard. Apply queries invoice lines of doc type IN whose header
' status is 'P' (a null status counts as 'O') and joins them to jewellery specifications and
' users, filtered either by one item code or by the picker date range. It loads the rows into
' SalesRow objects, writes sales, purchase and VAT totals to the summary controls and binds the
' list to the grid. The TextChanged handlers then shorten those numbers in place to K/M/B form,
' and the grid paints each line type as a coloured dot. Apply runs from the Apply button and on
' every item code change, and double-clicking a row opens that invoice.
Imports System.Data.SqlClient
Imports System.Globalization

Public Class Dash_Board_Jewellery
    ''' <summary>
    ''' Property names match the SQL aliases, and AutoGenerateColumns turns them into grid column
    ''' names, so the Columns.Contains lookups in Apply, CellPainting and CellDoubleClick depend on
    ''' them staying in step.
    ''' </summary>
    Private Class SalesRow
        Public Property InvoiceDate As Date
        Public Property Invoice_No As String
        Public Property ItemCode As String
        Public Property ItemName As String
        Public Property CustCode As String
        Public Property CustName As String
        Public Property VAT As Decimal
        Public Property NetAmount As Decimal
        Public Property LINE_TYPE As String
        Public Property User_Name As String
    End Class

    ''' <summary>
    ''' The picker value is rendered with the shared date format and sent to SQL as a string. Apply
    ''' also compares the two results to decide whether to hide the date column.
    ''' </summary>
    Public Function FromDate() As String
        Return Format(dt_dash_from_date.Value, GlobalDatedFromat)
    End Function

    Public Function ToDate() As String
        Return Format(dt_dash_to_date.Value, GlobalDatedFromat)
    End Function

    ''' <summary>
    ''' Truncates toward zero and adds a magnitude suffix, so 2500 gives "2K", 3400000 gives "3M"
    ''' and 250 gives "250". Negative values use their absolute size, so -2500 gives "-2K".
    ''' </summary>
    Public Function Format_Amount(vl As Double) As String
        Dim vl_show As String

        If IsNumeric(vl) Then
            If Math.Abs(vl) > 1000 And Math.Abs(vl) < 1000000 Then
                If Math.Abs(vl) > 1000 Then vl_show = Fix(vl / 1000) & "K"
            ElseIf Math.Abs(vl) > 1000000 Then
                If Math.Abs(vl) > 1000 Then vl_show = Fix(vl / 1000000) & "M"
            Else
                vl_show = Fix(vl)
            End If
        End If
        Return vl_show
    End Function

    ''' <summary>
    ''' Reloads the whole dashboard in one pass: query, map into SalesRow, aggregate, bind, then
    ''' format the grid columns. Any exception at any step is shown in a message box, and the
    ''' controls keep their earlier values.
    ''' </summary>
    Public Sub Apply()
        Try
            Using con_DB As SqlConnection = GetConnection(60)
                ' A missing connection ends the refresh silently, leaving the previous figures on
                ' screen.
                If con_DB Is Nothing Then Exit Sub
                Dim query As String
                ' NULLIF turns a zero exchange rate into NULL, so VAT and NetAmount come back NULL
                ' instead of raising a divide-by-zero error. The reader below maps those NULLs to
                ' 0.
                query =
        "SELECT 
    SO_IN_HEADER.DOC_DATE AS InvoiceDate,
    SO_IN_DETAIL.DOC_REF AS Invoice_No,
    SO_IN_DETAIL.ITEM_CODE AS ItemCode,
    SO_IN_DETAIL.ITEM_DESCR AS ItemName,
    SO_IN_HEADER.CUST_CODE AS CustCode,
    SO_IN_HEADER.CUST_NAME AS CustName,
    (SO_IN_DETAIL.vat_amt / NULLIF(SO_IN_HEADER.RATE,0)) AS VAT,
    (SO_IN_DETAIL.FOR_TOT_AMT / NULLIF(SO_IN_HEADER.RATE,0)) AS NetAmount,
    ISNULL(SO_IN_DETAIL.LINE_TYPE, 'S') AS LINE_TYPE,
    UserMast.User_Name
FROM sc_jewelery_specifications
INNER JOIN SO_IN_DETAIL ON sc_jewelery_specifications.product_no = SO_IN_DETAIL.ITEM_CODE
INNER JOIN SO_IN_HEADER ON SO_IN_DETAIL.DOC_REF = SO_IN_HEADER.DOC_REF
INNER JOIN UserMast ON SO_IN_HEADER.USR = UserMast.User_Id
WHERE SO_IN_HEADER.doc_type IN ('IN')
  AND ISNULL(SO_IN_HEADER.status,'O') = 'P'"

                ' Records which filter was appended, so that the matching parameters are added and
                ' the date column is only hidden in date-range mode.
                Dim blnvl As Boolean = False

                ' An item code replaces the date filter instead of narrowing it, so item mode
                ' shows that item's lines across all dates.
                If Not String.IsNullOrWhiteSpace(txt_item_code.Text) Then
                    query &= " AND sc_jewelery_specifications.item_code = @item_code"
                    blnvl = True
                Else
                    query &= " AND SO_IN_HEADER.doc_date BETWEEN CONVERT(datetime,@fromdate) AND CONVERT(datetime,@todate)"
                End If
                Using Command As New SqlCommand(query, con_DB)
                    Command.CommandType = CommandType.Text
                    ' A timeout of 0 lets the query run without a time limit.
                    Command.CommandTimeout = 0
                    If blnvl Then
                        Dim p0 = Command.Parameters.Add("@item_code", SqlDbType.VarChar, 100)
                        p0.Value = txt_item_code.Text.Trim()
                    Else
                        ' Dates go in as varchar and SQL CONVERT parses them. They must therefore
                        ' be in a form the server can read under the GlobalDatedFromat setting.
                        Dim p1 = Command.Parameters.Add("@fromdate", SqlDbType.VarChar, 30)
                        p1.Value = FromDate()
                        Dim p2 = Command.Parameters.Add("@todate", SqlDbType.VarChar, 30)
                        p2.Value = ToDate()
                    End If
                    ' Read the rows
                    Dim dt As New List(Of SalesRow)()
                    Using reader = Command.ExecuteReader()
                        While reader.Read()
                            Dim r As New SalesRow()
                            ' Reads by ordinal, so these indexes must follow the SELECT column
                            ' order.
                            r.InvoiceDate = If(reader.IsDBNull(0), Date.MinValue, reader.GetDateTime(0))
                            r.Invoice_No = If(reader.IsDBNull(1), String.Empty, reader.GetString(1))
                            r.ItemCode = If(reader.IsDBNull(2), String.Empty, reader.GetString(2))
                            r.ItemName = If(reader.IsDBNull(3), String.Empty, reader.GetString(3))
                            r.CustCode = If(reader.IsDBNull(4), String.Empty, reader.GetString(4))
                            r.CustName = If(reader.IsDBNull(5), String.Empty, reader.GetString(5))
                            ' Convert.ToDecimal accepts whatever numeric type the division returns
                            ' from the server.
                            r.VAT = If(reader.IsDBNull(6), 0D, Convert.ToDecimal(reader.GetValue(6), CultureInfo.InvariantCulture))
                            r.NetAmount = If(reader.IsDBNull(7), 0D, Convert.ToDecimal(reader.GetValue(7), CultureInfo.InvariantCulture))
                            r.LINE_TYPE = If(reader.IsDBNull(8), "S", reader.GetString(8)) ' default S if null
                            r.User_Name = If(reader.IsDBNull(9), String.Empty, reader.GetString(9)) ' user name
                            dt.Add(r)
                        End While
                    End Using

                    ' ---- Aggregate totals separately for sales and purchases ----
                    Dim total_sales_amount As Decimal = 0D
                    Dim total_sales_count As Integer = 0
                    Dim total_vat_amount As Decimal = 0D
                    Dim total_purchase_amount As Decimal = 0D
                    Dim total_purchase_count As Integer = 0

                    ' VAT is summed over every row. Net amounts are split by line type: S and R
                    ' count as sales, P as purchases, and any other type adds only its VAT.
                    ' Example: S 100, R 50 and P 30 give sales 150 (#2) and purchases 30 (#1).
                    For Each x In dt
                        total_vat_amount += x.VAT
                        If x.LINE_TYPE IsNot Nothing AndAlso (x.LINE_TYPE.Equals("S", StringComparison.OrdinalIgnoreCase) OrElse x.LINE_TYPE.Equals("R", StringComparison.OrdinalIgnoreCase)) Then
                            total_sales_amount += x.NetAmount
                            total_sales_count += 1
                        ElseIf x.LINE_TYPE IsNot Nothing AndAlso x.LINE_TYPE.Equals("P", StringComparison.OrdinalIgnoreCase) Then
                            total_purchase_amount += x.NetAmount
                            total_purchase_count += 1
                        End If
                    Next

                    lbl_sales_count.Text = "#" & total_sales_count.ToString(CultureInfo.InvariantCulture)
                    ' Setting these texts raises the TextChanged handlers below, which rewrite
                    ' them into the short K/M/B form.
                    btn_total_sales.Text = total_sales_amount.ToString("###,###", CultureInfo.InvariantCulture)
                    btn_vat_amount.Text = total_vat_amount.ToString("###,###", CultureInfo.InvariantCulture)

                    lbl_purchase_count.Text = "#" & total_purchase_count.ToString(CultureInfo.InvariantCulture)
                    btn_purchase_amount.Text = total_purchase_amount.ToString("###,###", CultureInfo.InvariantCulture)

                    DataGridView1.AutoGenerateColumns = True
                    ' Binding the List regenerates the columns from SalesRow properties, so the
                    ' column tweaks that follow must be reapplied after every bind.
                    DataGridView1.DataSource = dt
                    If DataGridView1.Columns.Contains("LINE_TYPE") Then
                        With DataGridView1.Columns("LINE_TYPE")
                            .HeaderText = "billModel"
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                            ' The column is kept narrow because CellPainting draws only a 22-pixel
                            ' dot in it.
                            .Width = Math.Max(.MinimumWidth, 30)
                        End With
                    End If

                    ' If same date then don`t show date in grid
                    If Not blnvl AndAlso FromDate() = ToDate() Then
                        ' In date-range mode with the same from and to day, every row shares one
                        ' date, so the column is hidden.
                        If DataGridView1.Columns.Contains("InvoiceDate") Then
                            DataGridView1.Columns("InvoiceDate").Visible = False
                        End If
                    End If

                    ' --- formatting numeric columns in DataGridView ---
                    Dim decimals As Integer = Default_Currency_Decimal ' use Code module setting for decimal places
                    Dim numFmt As String = "N" & decimals.ToString(CultureInfo.InvariantCulture)

                    If DataGridView1.Columns.Contains("VAT") Then
                        DataGridView1.Columns("VAT").DefaultCellStyle.Format = numFmt
                    End If

                    If DataGridView1.Columns.Contains("NetAmount") Then
                        DataGridView1.Columns("NetAmount").DefaultCellStyle.Format = numFmt
                    End If
                End Using
            End Using
        Catch ex As Exception
            ' Errors from the connection, the query, row mapping or grid setup all end here.
            MsgBox("Apply: " & ex.Message, vbCritical, "Apply", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_dash_apply_Click(sender As Object, e As EventArgs) Handles btn_dash_apply.Click
        Apply()
    End Sub

    ''' <summary>
    ''' Only purely numeric text is rewritten. Text that already starts with "#", as Apply writes
    ''' it, is not numeric and is left unchanged.
    ''' </summary>
    Private Sub lbl_invoice_count_TextChanged(sender As Object, e As EventArgs) Handles lbl_sales_count.TextChanged
        If IsNumeric(lbl_sales_count.Text) Then
            ' Example: "2500" becomes "#2K", and "800" becomes "#800".
            If lbl_sales_count.Text > 1000 Then
                lbl_sales_count.Text = "#" & Fix(lbl_sales_count.Text / 1000) & "K"
            Else
                lbl_sales_count.Text = "#" & lbl_sales_count.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the input unchanged when it is not numeric. Otherwise the value is truncated and
    ''' scaled: "1500" gives "1K", "2500000" gives "2M", "3000000000" gives "3B", and "750.9" gives
    ''' "750".
    ''' </summary>
    Public Function ValueFormat(vl As String) As String
        ValueFormat = vl
        If IsNumeric(vl) Then
            ValueFormat = Fix(vl)
            ' The bounds are exclusive at 1000, so exactly 1000 stays "1000".
            If vl > 1000 And vl < 1000000 Then
                ValueFormat = Fix(vl / 1000) & "K"
            End If
            If vl >= 1000000 And vl < 1000000000 Then
                ValueFormat = Fix(vl / 1000000) & "M"
            End If
            If vl >= 1000000000 Then
                ValueFormat = Fix(vl / 1000000000) & "B"
            End If
        End If
        Return ValueFormat
    End Function

    Private Sub lbl_total_sales_TextChanged(sender As Object, e As EventArgs) Handles btn_total_sales.TextChanged
        ' Assigning Text inside its own TextChanged raises the event again. A result such as "12K"
        ' is not numeric, so that second pass returns it unchanged.
        btn_total_sales.Text = ValueFormat(btn_total_sales.Text)
    End Sub

    Private Sub btn_total_expenses_TextChanged(sender As Object, e As EventArgs) Handles btn_expenses_amount.TextChanged
        btn_expenses_amount.Text = ValueFormat(btn_expenses_amount.Text)
    End Sub

    Private Sub btn_purchase_amount_TextChanged(sender As Object, e As EventArgs) Handles btn_purchase_amount.TextChanged
        btn_purchase_amount.Text = ValueFormat(btn_purchase_amount.Text)
    End Sub

    Private Sub btn_vat_amount_TextChanged(sender As Object, e As EventArgs) Handles btn_vat_amount.TextChanged
        btn_vat_amount.Text = ValueFormat(btn_vat_amount.Text)
    End Sub

    Private Sub lbl_purchase_count_TextChanged(sender As Object, e As EventArgs) Handles lbl_purchase_count.TextChanged
        ' Follows the same rule as the sales count: numeric text over 1000 gets "#" and a K
        ' suffix, and text already marked with "#" is left alone.
        If IsNumeric(lbl_purchase_count.Text) Then
            If lbl_purchase_count.Text > 1000 Then
                lbl_purchase_count.Text = "#" & Fix(lbl_purchase_count.Text / 1000) & "K"
            Else
                lbl_purchase_count.Text = "#" & lbl_purchase_count.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same shortening rule as the other count labels.
    ''' </summary>
    Private Sub lbl_expense_count_TextChanged(sender As Object, e As EventArgs) Handles lbl_expense_count.TextChanged
        If IsNumeric(lbl_expense_count.Text) Then
            If lbl_expense_count.Text > 1000 Then
                lbl_expense_count.Text = "#" & Fix(lbl_expense_count.Text / 1000) & "K"
            Else
                lbl_expense_count.Text = "#" & lbl_expense_count.Text
            End If
        End If
    End Sub
    Private Sub CaptureScreen()
    End Sub

    Private Sub btn_dash_print_Click(sender As Object, e As EventArgs) Handles btn_dash_print.Click
        Try
            CaptureScreen()
            Dim printDialog1 As New PrintDialog
            printDialog1.Document = PrintDocument1
            printDialog1.PrinterSettings = PrintDocument1.PrinterSettings
            printDialog1.AllowSomePages = True
            ' Landscape is set before the dialog opens, so it applies to the page the user prints
            ' from this dialog.
            PrintDocument1.DefaultPageSettings.Landscape = True
            If printDialog1.ShowDialog = DialogResult.OK Then
                PrintDocument1.PrinterSettings = printDialog1.PrinterSettings
                PrintDocument1.Print()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private _memoryImage As Bitmap

    ''' <summary>
    ''' Renders the entire form into a page-sized bitmap and then draws it across the full page
    ''' bounds, so the output is a picture of the form at page dimensions.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Draw the control onto the page
        Using bmp As New Bitmap(e.PageBounds.Width, e.PageBounds.Height)
        Me.DrawToBitmap(bmp, e.PageBounds)
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        e.Graphics.DrawImage(bmp, e.PageBounds)
        End Using
    End Sub

    Private Sub DataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        Try
            ' This passes for every cell except the top-left corner. For the LINE_TYPE header,
            ' RowIndex is -1, so Rows(-1) throws, the empty Catch swallows it, e.Handled stays
            ' False and the header is painted normally.
            If e.ColumnIndex <> -1 Or e.RowIndex <> -1 Then
                If DataGridView1.Columns.Contains("LINE_TYPE") = True Then
                    If DataGridView1.Columns("LINE_TYPE").Index = e.ColumnIndex Then
                        ' The 22x22 dot is inset 2 pixels from the cell corner, which fits inside
                        ' the 30-pixel column set in Apply.
                        Dim r As New Rectangle(e.CellBounds.X + 2, e.CellBounds.Y + 2, 22, 22)
                        Dim fgBrush As New SolidBrush(Color.Green)
                        Dim bgBrush As New SolidBrush(e.CellStyle.BackColor)
                        Dim rBrush As New SolidBrush(Color.Blue)
                        Dim brrBrush As New SolidBrush(Color.Red)
                        Try
                            e.Graphics.FillRectangle(bgBrush, e.CellBounds)
                            ' R is drawn red, P blue, and anything else, including the S default,
                            ' green.
                            Dim cellTypeValue = mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("LINE_TYPE").Value, "")
                            If cellTypeValue = "R" Then
                                e.Graphics.FillEllipse(brrBrush, r)
                            ElseIf cellTypeValue = "P" Then
                                e.Graphics.FillEllipse(rBrush, r)
                            Else
                                e.Graphics.FillEllipse(fgBrush, r)
                            End If
                            ' Marking the event handled stops the grid from painting the letter
                            ' itself, so only the dot shows.
                            e.Handled = True
                        Catch
                        Finally
                            bgBrush.Dispose()
                            fgBrush.Dispose()
                            rBrush.Dispose()
                            brrBrush.Dispose()
                        End Try
                    End If
                End If
            End If
        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim frm_new_invioce As New SalesInvoice2
        Call frm_new_invioce.Show()
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Try
            Dim doc As String
            ' Double-clicking a header gives RowIndex -1, so this lookup throws and the outer
            ' Catch ignores the click.
            doc = DataGridView1.Rows(e.RowIndex).Cells("Invoice_No").Value
            Dim frm_new_invioce As New SalesInvoice2
            Call frm_new_invioce.Show()
            Try
                ' The form is shown before the document loads. If loading fails, the empty form is
                ' closed and the error is shown.
                Call frm_new_invioce.load_document(doc)
            Catch ex As Exception
                frm_new_invioce.Close()
                MessageBox.Show(ex.Message)
            End Try
        Catch
            Return
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' When a row is picked, setting txt_item_code raises its TextChanged handler, which reruns
        ' Apply with the item filter.
        Using frm As New frm_find_jewllery_item()
        If frm.ShowDialog() = DialogResult.OK Then
            If frm.Grid.SelectedRows.Count > 0 Then
                txt_item_code.Text = frm.Grid.SelectedRows(0).Cells("product_no").Value
                txt_item_name.Text = mycon.IsNull(frm.Grid.SelectedRows(0).Cells("name").Value, "")
            End If
        End If
        End Using
    End Sub

    ''' <summary>
    ''' Apply runs on every keystroke. Clearing the box returns the dashboard to the date-range
    ''' query and also clears the item name.
    ''' </summary>
    Private Sub txt_item_code_TextChanged(sender As Object, e As EventArgs) Handles txt_item_code.TextChanged
        If txt_item_code.Text = "" Then
            txt_item_name.Text = ""
        End If
        Apply()
    End Sub

    Private Sub txt_item_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_item_code.DoubleClick
        ' Double-clicking the code box opens the same item finder as Button3.
        Button3_Click(sender, New System.EventArgs())
    End Sub
End Class
