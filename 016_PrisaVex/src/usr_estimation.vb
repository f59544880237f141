''' <summary>
''' Shows an estimation document's item lines in a grid and turns them into a quotation.
''' Publisher-currency, local-currency, freight, quotation and profit columns appear as colour bands
''' keyed to five toolbar labels. DocType, and Order_Curr_Format for formatting, must be set before
''' SetDataSource runs. SetDataSource binds the items table through bs, fills header fields from the
''' first row of dst_Document's first table, works out freight per line for PI documents and calls
''' SetGridFormat, which ends by calling Update_Total to build the Total row. A typed quotation
''' percentage is normalised in CellParsing, then CellValueChanged derives that line's quotation
''' prices and profit and re-sums the last grid row.
''' </summary>
Public Class usr_estimation

    ''' <summary>
    ''' Window handle of the hosting control whose title Filter rewrites with the match count; it
    ''' must be set before Filter is called.
    ''' </summary>
    Public Property ParentHandle As IntPtr
    Public Property Name As String
    Public Property DocType As String
    Public Property Rate As Double
    ''' <summary>
    ''' Format string for the publisher-currency price columns; SetGridFormat reads it, so it has to
    ''' be set before SetDataSource reaches that call.
    ''' </summary>
    Public Property Order_Curr_Format As String
    Public Property bs As BindingSource
    Public Property dst_Document As DataSet
    ''' <summary>
    ''' Reads the Status column of the first row in the dataset's first table. It returns "O" when
    ''' no dataset is bound or that table is empty, so an unsaved document counts as open.
    ''' </summary>
    Public Function Status() As String
        If Not IsNothing(dst_Document) Then
            If dst_Document.Tables(0).Rows.Count > 0 Then
                Return dst_Document.Tables(0).Rows(0)("Status")
            End If
        End If
        Return "O"
    End Function

    Public Sub SetGridFormat()

        ' Bookkeeping columns are hidden; every column named here must exist in the bound table,
        ' or the lookup throws.
        DataGridView1.Columns("TRN").Visible = False
        DataGridView1.Columns("CURR").Visible = False
        DataGridView1.Columns("RATE").Visible = False
        DataGridView1.Columns("SUPP_ref").Visible = False
        DataGridView1.Columns("DOC_REF").Visible = False
        DataGridView1.Columns("Curr_digit").Visible = False

        DataGridView1.Columns("item_code").HeaderText = "ISBN"
        DataGridView1.Columns("item_descr").HeaderText = "ISBN Name"
        DataGridView1.Columns("item_qty").HeaderText = "QTY"

        ' Each price band takes the back colour of its legend label, so the labels work as a
        ' colour key and as jump buttons through ScrollGrid.
        DataGridView1.Columns("item_price").DefaultCellStyle.BackColor = lbl_publisher.BackColor
        DataGridView1.Columns("item_price").HeaderText = "Item Price"


        DataGridView1.Columns("p_disc_amt").DefaultCellStyle.BackColor = lbl_publisher.BackColor
        DataGridView1.Columns("p_disc_amt").HeaderText = "Discount"

        DataGridView1.Columns("p_total_price").DefaultCellStyle.BackColor = lbl_publisher.BackColor
        DataGridView1.Columns("p_total_price").HeaderText = "Total Price"


        DataGridView1.Columns("p_net_price").DefaultCellStyle.BackColor = lbl_publisher.BackColor
        DataGridView1.Columns("p_net_price").HeaderText = "Net Price"

        DataGridView1.Columns("p_unit_cost").DefaultCellStyle.BackColor = lbl_publisher.BackColor
        DataGridView1.Columns("p_unit_cost").HeaderText = "Unit Cost"


        ' Publisher-side amounts use the order's currency format, while the l_, fr_, q_ and profit
        ' columns below use Currency_Format.
        DataGridView1.Columns("item_price").DefaultCellStyle.Format = Order_Curr_Format
        DataGridView1.Columns("p_disc_amt").DefaultCellStyle.Format = Order_Curr_Format
        DataGridView1.Columns("p_total_price").DefaultCellStyle.Format = Order_Curr_Format
        DataGridView1.Columns("p_net_price").DefaultCellStyle.Format = Order_Curr_Format
        DataGridView1.Columns("p_unit_cost").DefaultCellStyle.Format = Order_Curr_Format

        DataGridView1.Columns("l_item_price").DefaultCellStyle.Format = Currency_Format
        DataGridView1.Columns("l_item_price").HeaderText = "Item Price"

        DataGridView1.Columns("l_disc_amt").DefaultCellStyle.Format = Currency_Format
        DataGridView1.Columns("l_disc_amt").HeaderText = "Discount"

        DataGridView1.Columns("l_total_price").DefaultCellStyle.Format = Currency_Format
        DataGridView1.Columns("l_total_price").HeaderText = "Total Price"

        DataGridView1.Columns("l_net_price").DefaultCellStyle.Format = Currency_Format
        DataGridView1.Columns("l_net_price").HeaderText = "Net Price"

        DataGridView1.Columns("l_unit_cost").DefaultCellStyle.Format = Currency_Format
        DataGridView1.Columns("l_unit_cost").HeaderText = "Unit Cost"

        DataGridView1.Columns("l_item_price").DefaultCellStyle.BackColor = lbl_local.BackColor
        DataGridView1.Columns("l_disc_amt").DefaultCellStyle.BackColor = lbl_local.BackColor
        DataGridView1.Columns("l_total_price").DefaultCellStyle.BackColor = lbl_local.BackColor
        DataGridView1.Columns("l_net_price").DefaultCellStyle.BackColor = lbl_local.BackColor
        DataGridView1.Columns("l_unit_cost").DefaultCellStyle.BackColor = lbl_local.BackColor

        'Freight Color

        DataGridView1.Columns("fr_perc").DefaultCellStyle.BackColor = lbl_freight_color.BackColor
        DataGridView1.Columns("fr_perc").HeaderText = "Freight Percentage"


        DataGridView1.Columns("fr_value").DefaultCellStyle.BackColor = lbl_freight_color.BackColor
        DataGridView1.Columns("fr_value").HeaderText = "Freight Value"


        DataGridView1.Columns("fr_amt").DefaultCellStyle.BackColor = lbl_freight_color.BackColor
        DataGridView1.Columns("fr_amt").HeaderText = "Net Price"

        DataGridView1.Columns("fr_unit_cost").DefaultCellStyle.BackColor = lbl_freight_color.BackColor
        DataGridView1.Columns("fr_unit_cost").HeaderText = "Unit Cost"


        DataGridView1.Columns("fr_perc").DefaultCellStyle.Format = Currency_Format
        DataGridView1.Columns("fr_value").DefaultCellStyle.Format = Currency_Format
        DataGridView1.Columns("fr_amt").DefaultCellStyle.Format = Currency_Format
        DataGridView1.Columns("fr_unit_cost").DefaultCellStyle.Format = Currency_Format

        'Quotation Color

        DataGridView1.Columns("q_perc").DefaultCellStyle.BackColor = lbl_quotation.BackColor
        DataGridView1.Columns("q_perc").HeaderText = "Profit Percentage"


        DataGridView1.Columns("q_unit_price").DefaultCellStyle.BackColor = lbl_quotation.BackColor
        DataGridView1.Columns("q_unit_price").HeaderText = "Unit Price"


        DataGridView1.Columns("q_net_price").DefaultCellStyle.BackColor = lbl_quotation.BackColor
        DataGridView1.Columns("q_net_price").HeaderText = "Net Price"

        ' The quotation percentage is the only column unlocked here, and only while Status is "O";
        ' any other status greys it out and keeps it read-only.
        If Status() = "O" Then
            DataGridView1.Columns("q_perc").ReadOnly = False
        Else
            DataGridView1.Columns("q_perc").ReadOnly = True
            DataGridView1.Columns("q_perc").DefaultCellStyle.BackColor = Color.LightGray
        End If


        ' q_perc holds a divisor factor such as 0.8 rather than money, so it gets a plain
        ' two-decimal format instead of a currency one.
        DataGridView1.Columns("q_perc").DefaultCellStyle.Format = "0.00"
        DataGridView1.Columns("q_unit_price").DefaultCellStyle.Format = Currency_Format
        DataGridView1.Columns("q_net_price").DefaultCellStyle.Format = Currency_Format

        'Profit
        DataGridView1.Columns("u_profit").DefaultCellStyle.Format = Currency_Format
        DataGridView1.Columns("u_profit").HeaderText = "Profit Per Unit"

        DataGridView1.Columns("total_profit").DefaultCellStyle.Format = Currency_Format
        DataGridView1.Columns("total_profit").HeaderText = "Total Profit"

        DataGridView1.Columns("u_profit").DefaultCellStyle.BackColor = lbl_profit.BackColor
        DataGridView1.Columns("total_profit").DefaultCellStyle.BackColor = lbl_profit.BackColor


        ' Totals are rebuilt last so the Total row reflects the freight and quotation values
        ' written before formatting.
        Update_Total()

    End Sub
    ''' <summary>
    ''' Makes the five legend labels visible; the Main document type never calls this, so its labels
    ''' stay in their designer state.
    ''' </summary>
    Public Sub SetButtons()
        lbl_publisher.Visible = True
        lbl_local.Visible = True
        lbl_freight_color.Visible = True
        lbl_quotation.Visible = True
        lbl_profit.Visible = True
    End Sub
    ''' <summary>
    ''' A non-Nothing fl becomes the BindingSource filter. With matches, the parent title becomes,
    ''' for example, "(3) Estimation" when Text is "Estimation". With no matches, the parent title
    ''' is left unchanged. Passing Nothing clears the filter and restores the plain title.
    ''' </summary>
    Public Sub Filter(fl As String)

        If Not IsNothing(fl) Then
            bs.Filter = fl
            If bs.List.Count > 0 Then
                Control.FromHandle(ParentHandle).Text = "(" & bs.List.Count & ")" & " " & Text
            End If
        Else
            bs.RemoveFilter()
            Control.FromHandle(ParentHandle).Text = Text
        End If
        ' Rebinding fires DataSourceChanged, which restyles the Total row.
        DataGridView1.DataSource = bs.List
    End Sub
    ''' <summary>
    ''' Binds the "items" table and configures the grid by DocType, which must already be set. PI
    ''' and ES read header fields from row 0 of the first table, so that table needs at least one
    ''' row. An unrecognised DocType only binds, and the method returns True on every path that does
    ''' not throw.
    ''' </summary>
    Public Function SetDataSource(ByVal dst_doc As DataSet) As Boolean
        dst_Document = dst_doc
        bs = New BindingSource(dst_doc, "items")
        DataGridView1.DataSource = bs.List
        Select Case DocType
            Case "LowPrice"
                ' Publisher_code is swapped for the readable Publisher column, placed just after
                ' the quantity column.
                DataGridView1.Columns("Publisher_code").Visible = False
                DataGridView1.Columns("Publisher").Visible = True
                DataGridView1.Columns("Publisher").DisplayIndex = DataGridView1.Columns("item_qty").Index + 1
                lbl_currency.Text = Default_Currency_Code & "  " & Currency(1, False)
                ' Every column is locked and made unsortable. Sorting would move the Total row
                ' away from the last position that CellValueChanged writes to.
                For Each column As DataGridViewColumn In DataGridView1.Columns
                    column.ReadOnly = True
                    column.SortMode = DataGridViewColumnSortMode.NotSortable
                Next
                SetGridFormat()
                SetButtons()

            Case "PI", "ES"
                DataGridView1.Columns("Publisher_code").Visible = False
                DataGridView1.Columns("Publisher").Visible = True
                DataGridView1.Columns("Publisher").DisplayIndex = DataGridView1.Columns("item_qty").Index + 1
                btn_doc_info.Visible = True
                lbl_currency.Visible = True
                SetButtons()
                ' Rate and the header text boxes come from the first row of the document's first
                ' table; the freight maths below reads these text boxes back.
                Rate = mycon.IsNull(dst_Document.Tables(0).Rows(0)("rate"), 1)
                lbl_currency.Text = dst_Document.Tables(0).Rows(0)("curr") & " / " & Currency(dst_Document.Tables(0).Rows(0)("rate"), False)

                txt_amt.Text = mycon.IsNull(dst_Document.Tables(0).Rows(0)("supp_amt"), 0)
                txt_curr.Text = mycon.IsNull(dst_Document.Tables(0).Rows(0)("CURR"), "")
                txt_description.Text = mycon.IsNull(dst_Document.Tables(0).Rows(0)("anal1"), "")
                txt_disc.Text = mycon.IsNull(dst_Document.Tables(0).Rows(0)("disc_amt"), "")
                txt_doc_date.Text = mycon.IsNull(dst_Document.Tables(0).Rows(0)("doc_date"), "")
                txt_doc_ref.Text = mycon.IsNull(dst_Document.Tables(0).Rows(0)("doc_ref"), "")
                txt_freight_amt.Text = mycon.IsNull(dst_Document.Tables(0).Rows(0)("freight_amt"), 0)
                txt_freight_perc.Text = mycon.IsNull(dst_Document.Tables(0).Rows(0)("freight_perc"), 0)
                For Each column As DataGridViewColumn In DataGridView1.Columns
                    column.ReadOnly = True
                    column.SortMode = DataGridViewColumnSortMode.NotSortable
                Next

                ' Freight is spread across lines only for PI documents. ES documents keep whatever
                ' freight values the rows already carry.
                If DocType = "PI" Then
                    ' Percentage freight is applied to local net price. For example, with
                    ' l_net_price 200, freight 10% and qty 4, fr_value is 20, fr_amt is 220 and
                    ' fr_unit_cost is 55.
                    If txt_freight_perc.Text > 0 Then
                        For Each R As DataRow In dst_Document.Tables("items").Rows
                            ' DoEvents lets the window process pending messages between rows so
                            ' the UI keeps repainting during long documents.
                            Application.DoEvents()
                            R("fr_perc") = txt_freight_perc.Text
                            R("fr_value") = R("l_net_price") * (txt_freight_perc.Text / 100)
                            R("fr_amt") = R("l_net_price") + R("fr_value")
                            R("fr_unit_cost") = R("fr_amt") / R("item_qty")
                        Next
                    End If
                    ' A fixed freight amount is shared out by each line's share of the supplier
                    ' amount. For example, p_net_price 250 of supp_amt 1000 gives x = 0.25, so
                    ' fr_perc is 25 and a freight of 80 gives fr_value 20. This loop runs after
                    ' the percentage loop, so when both header values are positive its figures are
                    ' the ones kept.
                    If txt_freight_amt.Text > 0 Then
                        For Each R As DataRow In dst_Document.Tables("items").Rows
                            Application.DoEvents()
                            Dim x As Double = R("p_net_price") / CDbl(txt_amt.Text)
                            R("fr_perc") = x * 100
                            R("fr_value") = txt_freight_amt.Text * x
                            R("fr_amt") = R("l_net_price") + R("fr_value")
                            R("fr_unit_cost") = R("fr_amt") / R("item_qty")
                        Next
                    End If
                    ' With no freight at all, the freight-inclusive amount is just the local net
                    ' price, so the quotation maths still has an fr_amt to divide.
                    If txt_freight_perc.Text = 0 AndAlso txt_freight_amt.Text = 0 Then
                        For Each R As DataRow In dst_Document.Tables("items").Rows
                            Application.DoEvents()

                            R("fr_perc") = 0
                            R("fr_value") = 0
                            R("fr_amt") = R("l_net_price")
                            R("fr_unit_cost") = mycon.IsNull(R("fr_amt"), 0) / mycon.IsNull(R("item_qty"), "")
                        Next
                    End If
                End If
                SetGridFormat()

            Case "Main"
                For Each column As DataGridViewColumn In DataGridView1.Columns
                    column.ReadOnly = True
                    column.SortMode = DataGridViewColumnSortMode.NotSortable
                Next
        End Select
        ' Commits any pending cell edit and refreshes the editing cell, so the grid shows the
        ' freight values written straight into the rows.
        DataGridView1.EndEdit()
        DataGridView1.RefreshEdit()
        Return True
    End Function


    ''' <summary>
    ''' Recomputes one line's quotation figures whenever its q_perc changes, but only for rows with
    ''' a positive quantity. The cells it writes also raise this event, but they are not q_perc, so
    ''' the Select below ignores them and no loop occurs.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged

        Try
            If e.RowIndex = -1 Then Return
            Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
            Select Case DocType
                Case "PI", "LowPrice", "ES"
                    If mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("item_qty").Value, 0) > 0 Then
                        Select Case e.ColumnIndex
                            Case DataGridView1.Columns("q_perc").Index
                                ' q_perc is used as a divisor. For example, fr_amt 220 with q_perc
                                ' 0.8 gives q_net_price 275, so total_profit is 55. With qty 4,
                                ' u_profit is that profit passed through Currency and divided by
                                ' 4.
                                DataGridView1.Rows(e.RowIndex).Cells("q_net_price").Value = DataGridView1.Rows(e.RowIndex).Cells("fr_amt").Value / DataGridView1.Rows(e.RowIndex).Cells("q_perc").Value
                                DataGridView1.Rows(e.RowIndex).Cells("q_unit_price").Value = DataGridView1.Rows(e.RowIndex).Cells("fr_unit_cost").Value / DataGridView1.Rows(e.RowIndex).Cells("q_perc").Value
                                DataGridView1.Rows(e.RowIndex).Cells("total_profit").Value = DataGridView1.Rows(e.RowIndex).Cells("q_net_price").Value - DataGridView1.Rows(e.RowIndex).Cells("fr_amt").Value
                                DataGridView1.Rows(e.RowIndex).Cells("u_profit").Value = Currency(DataGridView1.Rows(e.RowIndex).Cells("total_profit").Value, False) / DataGridView1.Rows(e.RowIndex).Cells("item_qty").Value

                                ' --- Total

                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells("u_profit").Value = CType(bs.List, DataView).ToTable.Compute("sum(u_profit)", "item_descr<>'Total'")
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells("total_profit").Value = CType(bs.List, DataView).ToTable.Compute("sum(total_profit)", "item_descr<>'Total'")
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells("q_perc").Value = CType(bs.List, DataView).ToTable.Compute("avg(q_perc)", "item_descr<>'Total'")
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells("q_unit_price").Value = CType(bs.List, DataView).ToTable.Compute("sum(q_unit_price)", "item_descr<>'Total'")
                                DataGridView1.Rows(DataGridView1.Rows.Count - 1).Cells("q_net_price").Value = CType(bs.List, DataView).ToTable.Compute("sum(q_net_price)", "item_descr<>'Total'")

                        End Select
                    End If
            End Select

        Catch ex As Exception
            ' Any failure in the recalculation is caught and its stack trace shown, so a bad cell
            ' does not end the edit with an unhandled exception.
            Code.MsgBox(ex.StackTrace.ToString, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try


    End Sub

    ''' <summary>
    ''' Converts the typed text before the grid stores it. Setting ParsingApplied tells the grid the
    ''' value is already converted, so its own parsing is skipped.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        If e.RowIndex = -1 Then Return
        Select Case DocType
            Case "PI", "LowPrice", "ES"
                Select Case e.ColumnIndex
                    Case DataGridView1.Columns("q_unit_price").Index,
                        DataGridView1.Columns("q_net_price").Index
                        ' A quotation price that is not numeric, or is negative, is replaced with
                        ' 1.
                        If Not IsNumeric(e.Value) Then
                            e.Value = 1D
                        End If
                        If IsNumeric(e.Value) AndAlso e.Value < 0 Then
                            e.Value = 1D
                        End If
                    Case DataGridView1.Columns("q_perc").Index
                        ' A percent value is read as a margin and turned into a divisor. For
                        ' example, "20%" gives (100 - 20) / 100 = 0.8. "0%" or below gives 1, and
                        ' "100%" or more is set to 100.
                        If mycon.IsNull(e.Value, "").ToString.Contains("%") Then
                            Dim n As Decimal = If(IsNumeric(e.Value.ToString.Replace("%", "")), CDec(e.Value.ToString.Replace("%", "")), 0D)
                            Select Case n
                                Case Is <= 0
                                    e.Value = 1D
                                Case Is < 100
                                    e.Value = (100 - n) / 100
                                Case Is >= 100
                                    e.Value = 100
                            End Select
                        Else
                            ' Without a percent sign the number is taken as the divisor itself;
                            ' non-numeric text becomes 0 and a negative number becomes 1.
                            If Not IsNumeric(e.Value) Then
                                e.Value = 0D
                            End If
                            If IsNumeric(e.Value) AndAlso e.Value < 0 Then
                                e.Value = 1D
                            End If
                        End If

                End Select
                e.ParsingApplied = True
        End Select

    End Sub

    ''' <summary>
    ''' Finds or creates the row whose item_descr is "Total" in the dataset's second table, then
    ''' refills it from aggregates. Every Compute excludes that row, so running this again gives the
    ''' same totals: lines of 100 and 150 total 250 each time, never 500. q_perc is averaged and all
    ''' other columns are summed.
    ''' </summary>
    Public Sub Update_Total()

        Dim smy_row As DataRow
        Dim total_row = dst_Document.Tables(1).Select("item_descr='Total'")
        If total_row.Length = 0 Then
            ' The new row is appended at the end, which is where the totals code expects it.
            smy_row = dst_Document.Tables(1).Rows.Add()
        Else
            smy_row = total_row(0)
        End If
        smy_row("item_descr") = "Total"
        smy_row("p_disc_amt") = dst_Document.Tables(1).Compute("sum(p_disc_amt)", "item_descr<>'Total'")
        smy_row("p_total_price") = dst_Document.Tables(1).Compute("sum(p_total_price)", "item_descr<>'Total'")
        smy_row("p_net_price") = dst_Document.Tables(1).Compute("sum(p_net_price)", "item_descr<>'Total'")
        smy_row("p_unit_cost") = dst_Document.Tables(1).Compute("sum(p_unit_cost)", "item_descr<>'Total'")

        smy_row("l_disc_amt") = dst_Document.Tables(1).Compute("sum(l_disc_amt)", "item_descr<>'Total'")
        smy_row("l_total_price") = dst_Document.Tables(1).Compute("sum(l_total_price)", "item_descr<>'Total'")
        smy_row("l_net_price") = dst_Document.Tables(1).Compute("sum(l_net_price)", "item_descr<>'Total'")
        smy_row("l_unit_cost") = dst_Document.Tables(1).Compute("sum(l_unit_cost)", "item_descr<>'Total'")

        smy_row("fr_perc") = dst_Document.Tables(1).Compute("sum(fr_perc)", "item_descr<>'Total'")
        smy_row("fr_value") = dst_Document.Tables(1).Compute("sum(fr_value)", "item_descr<>'Total'")
        smy_row("fr_amt") = dst_Document.Tables(1).Compute("sum(fr_amt)", "item_descr<>'Total'")
        smy_row("fr_unit_cost") = dst_Document.Tables(1).Compute("sum(fr_unit_cost)", "item_descr<>'Total'")

        smy_row("q_perc") = dst_Document.Tables(1).Compute("avg(q_perc)", "item_descr<>'Total'")
        smy_row("q_unit_price") = dst_Document.Tables(1).Compute("sum(q_unit_price)", "item_descr<>'Total'")
        smy_row("q_net_price") = dst_Document.Tables(1).Compute("sum(q_net_price)", "item_descr<>'Total'")

        smy_row("u_profit") = dst_Document.Tables(1).Compute("sum(u_profit)", "item_descr<>'Total'")
        smy_row("total_profit") = dst_Document.Tables(1).Compute("sum(total_profit)", "item_descr<>'Total'")

        ' Runs the grid's DataSourceChanged handler by hand, because no rebind happened here to
        ' restyle a newly added Total row.
        DataGridView1.Columns("trn").Visible = False
        total_row = Nothing
        DataGridView1_DataSourceChanged(DataGridView1, EventArgs.Empty)
    End Sub

    Public Function GetUsr() As usr_estimation
        Return Me
    End Function


    ''' <summary>
    ''' Toggles the document-info panel; its button is made visible only for PI and ES documents.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles btn_doc_info.Click
        If pnl_info.Visible = True Then
            pnl_info.Visible = False
        Else
            pnl_info.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Refuses edits on the Total row, so its aggregates can only change through the totals code.
    ''' </summary>
    Private Sub DataGridView1_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit

        If DataGridView1.Rows(e.RowIndex).Cells("item_descr").Value = "Total" Then
            e.Cancel = True

        End If
    End Sub

    ''' <summary>
    ''' Restyles the Total row after each rebind, because styles on grid rows do not survive a
    ''' change of data source. The Contains check covers grids bound to data without an item_descr
    ''' column.
    ''' </summary>
    Private Sub DataGridView1_DataSourceChanged(sender As Object, e As EventArgs) Handles DataGridView1.DataSourceChanged
        If DataGridView1.Rows.Count > 0 Then
            ' The row whose item_descr is "Total" is styled as the Total row.
            For Each r As DataGridViewRow In DataGridView1.Rows
                If DataGridView1.Columns.Contains("item_descr") AndAlso mycon.IsNull(r.Cells("item_descr").Value, "").ToString = "Total" Then
                    r.DefaultCellStyle.BackColor = Color.Red
                    r.DefaultCellStyle.ForeColor = Color.Yellow
                    r.DefaultCellStyle.Font = New Font("arial", 10, FontStyle.Bold)
                End If
            Next
            DataGridView1.EndEdit()
        End If
    End Sub
    ''' <summary>
    ''' Scrolls to the first column of the band matching the clicked legend label, compared by
    ''' control name. Any exception, such as a missing column, is swallowed so a click never shows
    ''' an error.
    ''' </summary>
    Public Sub ScrollGrid(sender As ToolStripButton)
        Try
            Select Case sender.Name
                Case lbl_publisher.Name
                    DataGridView1.FirstDisplayedScrollingColumnIndex = DataGridView1.Columns("item_price").Index
                Case lbl_local.Name
                    DataGridView1.FirstDisplayedScrollingColumnIndex = DataGridView1.Columns("l_item_price").Index
                Case lbl_freight_color.Name
                    DataGridView1.FirstDisplayedScrollingColumnIndex = DataGridView1.Columns("fr_perc").Index
                Case lbl_quotation.Name
                    DataGridView1.FirstDisplayedScrollingColumnIndex = DataGridView1.Columns("q_perc").Index
                Case lbl_profit.Name
                    DataGridView1.FirstDisplayedScrollingColumnIndex = DataGridView1.Columns("u_profit").Index
            End Select
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Each of the five legend labels forwards its click to ScrollGrid, which picks the target band
    ''' from the sender.
    ''' </summary>
    Private Sub lbl_publisher_Click(sender As Object, e As EventArgs) Handles lbl_publisher.Click
        ScrollGrid(sender)
    End Sub

    Private Sub lbl_local_Click(sender As Object, e As EventArgs) Handles lbl_local.Click
        ScrollGrid(sender)
    End Sub

    Private Sub lbl_freight_color_Click(sender As Object, e As EventArgs) Handles lbl_freight_color.Click
        ScrollGrid(sender)
    End Sub

    Private Sub lbl_quotation_Click(sender As Object, e As EventArgs) Handles lbl_quotation.Click
        ScrollGrid(sender)
    End Sub

    Private Sub lbl_profit_Click(sender As Object, e As EventArgs) Handles lbl_profit.Click
        ScrollGrid(sender)
    End Sub
End Class
