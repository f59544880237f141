' Builds a weight summary of jewellery stock grouped by stock code, for either unsold items or
' items on status 'P' sales invoices within a date range. It shows the summary in a grid where
' only Rate can be edited, so the user can price each line. Load_Report fills a new DataSet,
' stores it in dst_report and binds the grid to it. A rate edit passes through CellParsing, then
' CellValueChanged recomputes that line, and Calculate_Total re-sums from dst_report. Mode and
' date changes reload the data, which discards typed rates. The other handlers open the details
' form with the same filter or export dst_report as XML.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Text
Imports DocumentFormat.OpenXml
Imports PrisaVex.Code

Public Class frm_Jewellery_summary_report
    ''' <summary>
    ''' Holds the last loaded result set, which both Calculate_Total and the XML export read, so it
    ''' is replaced on every reload.
    ''' </summary>
    Dim dst_report As New DataSet


    Public Sub Load_Report()
        Dim cn = Code.GetConnection(60)
        Dim dst As New DataSet
        Try
            If cn.State = ConnectionState.Closed Then
                cn.Open()
            End If
            Dim str As New StringBuilder

            str.AppendLine("SELECT sc_jewellery_details.code, jewellery_master.stock_name,")
            ' Rate and total_value are zero placeholders that give the user columns to fill in;
            ' for example, one code with qty rows 1.5 and 2.0 yields total_weight 3.5, Rate 0 and
            ' total_value 0.
            str.AppendLine("SUM(sc_jewellery_details.qty) AS total_weight, 0.000 AS Rate, 0.000 AS total_value")
            str.AppendLine("FROM sc_jewellery_details")
            str.AppendLine("INNER JOIN sc_jewelery_specifications ON sc_jewellery_details.item_code = sc_jewelery_specifications.product_no")
            str.AppendLine("INNER JOIN jewellery_master ON sc_jewellery_details.code = jewellery_master.stock_code")

            Dim cmd As New SqlCommand
            cmd.Connection = cn

            ' In sales mode both pickers pass only their date part, so each bound is midnight of
            ' the chosen day.
            If rd_sales.Checked Then
                str.AppendLine("WHERE sc_jewellery_details.item_code IN")
                str.AppendLine("(SELECT SO_IN_DETAIL.ITEM_CODE FROM SO_IN_HEADER")
                str.AppendLine("INNER JOIN SO_IN_DETAIL ON SO_IN_HEADER.DOC_REF = SO_IN_DETAIL.DOC_REF")
                str.AppendLine("WHERE SO_IN_HEADER.status = 'P' AND SO_IN_HEADER.DOC_DATE BETWEEN @FromDate AND @ToDate)")

                cmd.Parameters.AddWithValue("@FromDate", SqlDbType.DateTime).Value = DateTimePicker1.Value.Date
                cmd.Parameters.AddWithValue("@ToDate", SqlDbType.DateTime).Value = DateTimePicker2.Value.Date

            Else
                ' In stock mode, items whose sold_out flag is 0 or NULL are kept.
                str.AppendLine("WHERE sc_jewellery_details.item_code IN")
                str.AppendLine("(SELECT product_no FROM sc_jewelery_specifications WHERE ISNULL(sold_out, 0) = 0)")

            End If

            str.AppendLine("GROUP BY sc_jewellery_details.code, jewellery_master.stock_name")

            cmd.CommandText = str.ToString
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dst, "jewellery_report")
            ' The adapter holds this same command, so the second Fill runs the new text; the
            ' company query takes no parameters, so they are cleared first.
            cmd.Parameters.Clear()

            cmd.CommandText = "SELECT * FROM COMPANY_MASTER"
            da.Fill(dst, "COMPANY_MASTER")

            dst_report = dst
            ' Because the grid is bound to the DataTable, grid edits are written back to
            ' dst_report rows, which is what Calculate_Total sums.
            dg_items.DataSource = dst.Tables("jewellery_report")

            With dg_items
                .Columns("Rate").DefaultCellStyle.Format = Currency_Format
                .Columns("total_value").DefaultCellStyle.Format = Currency_Format
                ' Every column is locked and greyed first, then Rate alone is reopened with the
                ' grid's normal background, leaving it as the one editable column.
                For Each col As DataGridViewColumn In .Columns
                    col.ReadOnly = True
                    col.DefaultCellStyle.BackColor = Color.LightGray
                Next

                .Columns("Rate").ReadOnly = False
                .Columns("Rate").DefaultCellStyle.BackColor = .DefaultCellStyle.BackColor
            End With
            Calculate_Total()
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            ' The connection is closed and disposed whether or not the load succeeded.
            If cn IsNot Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try

    End Sub

    Private Sub frm_jewellery_summary_report_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        Load_Report()


    End Sub

    Private Sub dg_items_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dg_items.CellParsing
        If e.RowIndex = -1 Then Exit Sub
        Dim colName As String = dg_items.Columns(e.ColumnIndex).Name
        Select Case colName
            Case "Rate"
                ' Input that is non-numeric or negative becomes 1; for example, both "abc" and -5
                ' are stored as 1.
                If Not IsNumeric(e.Value) Then
                    e.Value = 1D
                End If
                If IsNumeric(e.Value) AndAlso e.Value < 0 Then
                    e.Value = 1D
                End If
            Case Else
        End Select

        ' Setting ParsingApplied marks the value as already parsed, so the substituted value is
        ' kept.
        e.ParsingApplied = True
    End Sub

    Private Sub dg_items_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dg_items.CellValueChanged


        If e.RowIndex = -1 Then Exit Sub
        If IsNothing(dg_items.CurrentCell) Then
            Exit Sub
        End If

        Dim dgr = dg_items.Rows(e.RowIndex)
        Dim colName = dg_items.Columns(e.ColumnIndex).Name

        ' This skips changes outside the current cell's column, such as the total_value write
        ' below, so that write does not re-enter this handler's logic.
        If e.ColumnIndex <> dg_items.CurrentCell.ColumnIndex Then
            Exit Sub
        End If

        Select Case colName
            Case "Rate"
                ' For example, a Rate of 250 with a total_weight of 3.5 gives a total_value of
                ' 875.
                dg_items.Rows(e.RowIndex).Cells("total_value").Value = dg_items.Rows(e.RowIndex).Cells("Rate").Value * dg_items.Rows(e.RowIndex).Cells("total_weight").Value
                Calculate_Total()
        End Select
    End Sub

    Sub Calculate_Total()

        Try
            ' Sums total_value over the first table; mycon.IsNull falls back to 0 when the sum is
            ' DBNull, and any exception leaves the text unchanged.
            txt_total_value.Text = mycon.IsNull(dst_report.Tables(0).Compute("sum(total_value)", ""), 0)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles rd_sales.CheckedChanged
        ' The date panel is shown only in sales mode; the reload that follows replaces dst_report.
        pnl_date_period.Visible = rd_sales.Checked
        Load_Report()
    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        ' Every date change queries the data again, even in stock mode, where the dates are not
        ' used.
        Load_Report()

    End Sub

    Private Sub DateTimePicker2_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker2.ValueChanged
        Load_Report()

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Opens the details form for all items, passing the same mode and dates.
        Dim frm = New frm_jewelery_details
        If rd_sales.Checked Then
            frm.Sold_out = True
        Else
            frm.Sold_out = False

        End If


        frm.From_date = DateTimePicker1.Value
        frm.To_Date = DateTimePicker2.Value
        frm.Show()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub dg_items_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg_items.CellContentClick

    End Sub

    Private Sub dg_items_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg_items.CellDoubleClick
        Try



            ' Uses the clicked row's stock code to filter the details form; any error here is
            ' ignored.
            Dim product_no As String = dg_items.CurrentRow.Cells("code").Value
            Dim frm = New frm_jewelery_details

            frm.Specific_stock_code = product_no

            If rd_sales.Checked Then
                frm.Sold_out = True
            Else
                frm.Sold_out = False

            End If


            frm.From_date = DateTimePicker1.Value
            frm.To_Date = DateTimePicker2.Value
            frm.Show()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        ' The default file name carries the current date and time.
        SaveFileDialog1.FileName = "Jewellery Items " & Format(Now, "dd MMMM yyyy hh m ss ")
        If IsNothing(dst_report) Then
            Exit Sub
        End If

        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Writes both tables, including entered rates and totals, to the chosen file.
            dst_report.WriteXml(SaveFileDialog1.FileName)
            MsgBox("Document Saved successfully", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If
    End Sub
End Class
