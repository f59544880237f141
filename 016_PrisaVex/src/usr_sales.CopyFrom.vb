' Copies lines from an existing sales, purchase or job document into the document being edited,
' and keeps the price-list, store and currency settings of the sales control in step. Copy_From
' maps a document type to its header table, loads the header, lines and serials (plus package and
' optical sets for some types), and appends the chosen lines to dst_doc. It then appends their
' serials and packages, accepts the changes, and recalculates quantities, formats and amounts.
' fill_unit_master fills dst_data and binds the price-list and store combos, which
' Default_Price_List_code then reads and writes. Currency_Format is set by SetCurrency_Decimal and
' applied to the grid and the total textboxes.
Imports LanriDex.LanriDex
Imports System.Data
Imports System.Data.SqlClient
Imports GreenTech.Common
Imports TreeListView
Imports GreenTechTaxManager
Imports System.Drawing.Printing

Partial Public Class usr_sales
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reads and writes the combo's SelectedValue, so it only maps to a price_code after
    ''' fill_unit_master has bound the combo with ValueMember "price_code"; before that, setting it
    ''' selects nothing.
    ''' </summary>
    Public Property Default_Price_List_code As String
        Set(value As String)
            cmb_price_list.ComboBox.SelectedValue = value

        End Set
        Get
            Return cmb_price_list.ComboBox.SelectedValue
        End Get
    End Property
    Public Event Rate_Changed()
    Public Property Currency_Rate As Double
        Set(value As Double)
            rate = value
            ' The event is raised on every assignment, even when the rate is unchanged, so
            ' handlers run each time.
            RaiseEvent Rate_Changed()
        End Set
        Get
            Return rate
        End Get
    End Property

    ' Add the Currency_Format property
    ' Usage: SetCurrencyFormat(3) → "0.000"
    Public Function SetCurrencyFormat(ByVal Digit As Integer) As String
        ' zeros starts as Nothing, so Digit 0 or less skips the loop and returns just "0."; Digit
        ' 2 gives "0" then "00", returning "0.00".
        Dim zeros As String = Nothing

        For i As Integer = 1 To Digit
            If IsNothing(zeros) Then
                zeros = "0"
            Else
                zeros = zeros + "0"
            End If
        Next

        Return "0." & zeros
    End Function

    ' Usage: SetCurrency_Decimal(3)

    Public Sub SetCurrency_Decimal(ByVal vl As Integer)
        Try
            ' make sure formatting is applied in grid
            Currency_Format = SetCurrencyFormat(vl)

            ' Formatting is applied only when the grid has displayed columns; before that, only
            ' Currency_Format is updated, and the columns pick it up on a later call.
            If DataGridView1.Columns.GetColumnCount(DataGridViewElementStates.Displayed) > 0 Then
                ' Apply to columns
                DataGridView1.Columns("Net_Price").DefaultCellStyle.Format = Currency_Format
                DataGridView1.Columns("Discount").DefaultCellStyle.Format = Currency_Format
                DataGridView1.Columns("Vat_Amt").DefaultCellStyle.Format = Currency_Format
                DataGridView1.Columns("qty").DefaultCellStyle.Format = Qty_Format
                DataGridView1.Columns("Total").DefaultCellStyle.Format = Currency_Format
                DataGridView1.Columns("Vat_Amt").HeaderText = "VAT"
                ' Format top textboxes
                txt_amt.Text = Format(CDbl(mycon.IsNull(txt_amt.Text, 0)), Currency_Format)
                txt_disc_amt.Text = Format(CDbl(mycon.IsNull(txt_disc_amt.Text, 0)), Currency_Format)
                txt_disc_perc.Text = Format(CDbl(mycon.IsNull(txt_disc_perc.Text, 0)), Currency_Format)
                txt_net_amt.Text = Format(CDbl(mycon.IsNull(txt_net_amt.Text, 0)), Currency_Format)
                txt_vat.Text = Format(CDbl(mycon.IsNull(txt_vat.Text, 0)), Currency_Format)

            End If

        Catch ex As Exception
            MsgBox($"Error in SetCurrency_Decimal: {ex.Message}", MsgBoxStyle.Critical)
        End Try

    End Sub

    Public Property dst_doc As DataSet
        Get
            If Not IsNothing(dstdoc) Then
                If dstdoc.Tables.Count > 0 Then
                    Dim rr() As DataRow = dstdoc.Tables(0).Select("item_code=''")
                End If
            End If
            Return dstdoc
        End Get
        Set(value As DataSet)
            dstdoc = value
        End Set
    End Property

    Public Property dst_data As DataSet
    Public Property Cost_Method As CostMethod
    ''' <summary>
    ''' Runs three queries in one batch: the units for the item's bar codes, all price lists from
    ''' so_sales, and all stock locations. Only the first result depends on item_code.
    ''' </summary>
    Public Sub fill_unit_master(ByVal item_code As String)

        Try

            Dim strSQL As String

            ' Skipped in the designer, where no database connection is wanted.
            If Me.DesignMode Then Return
            Using conn As SqlConnection = GetConnection(60)
                ' Without a connection the method exits silently, leaving dst_data and the combos
                ' as they were.
                If conn Is Nothing Then Exit Sub


                strSQL = "SELECT DISTINCT uom AS code, 
                                    (SELECT descr FROM sc_unit WHERE code = uom) AS descr  
                                 FROM sc_bar_code 
                                 WHERE item_code = @item_code;
                                 SELECT * FROM so_sales;
                                 SELECT code, name, acc_ref FROM sc_loc;"


                Using cmd As New SqlCommand(strSQL, conn)
                    cmd.CommandType = Data.CommandType.Text

                    cmd.Parameters.AddWithValue("@item_code", SqlDbType.VarChar).Value = item_code

                    ' A fresh DataSet on every call replaces the previous one, so the combos below
                    ' are rebound to new tables.
                    dst_data = New DataSet
                    Using Dar As New SqlDataAdapter(cmd)
                        Dar.Fill(dst_data, "unit")
                    End Using
                End Using
            End Using
            ' Fill with the name "unit" yields tables named unit, unit1 and unit2 in result order;
            ' renaming by position gives the names the bindings below use.
            dst_data.Tables(0).TableName = "unit"
            dst_data.Tables(1).TableName = "price"
            dst_data.Tables(2).TableName = "loc"
            ' The price combo needs "name" and "price_code" columns, which come from the SELECT *
            ' on so_sales.
            cmb_price_list.ComboBox.DataSource = dst_data.Tables("price")
            cmb_price_list.ComboBox.DisplayMember = "name"
            cmb_price_list.ComboBox.ValueMember = "price_code"

            cmb_store.ComboBox.DataSource = dst_data.Tables("loc")
            cmb_store.ComboBox.DisplayMember = "name"
            cmb_store.ComboBox.ValueMember = "code"

        Catch ex As Exception
            MsgBox("fill_unit_master: " & ex.Message, MsgBoxStyle.Critical, "fill_unit_master")
        End Try

    End Sub

    ''' <summary>
    ''' Selected is a comma-separated list of source trn values; when it is Nothing, every line is
    ''' copied. Tran_type is written into each copied line's Line_Type.
    ''' </summary>
    Public Sub Copy_From(ByVal docref As String, ByVal doctype As String, Optional ByVal Selected As String = Nothing, Optional ByVal Tran_type As String = "S")

        If Me.DesignMode Then Return

        Dim lineTable, serialTable, masterTable As String
        ' Only masterTable is passed on to the query; an unknown doctype returns before any
        ' database work.
        Select Case doctype

            Case "CAR_M"

                lineTable = "vehicle_job_order_detail"
                serialTable = "so_in_serials"
                masterTable = "vehicle_job_order_master"

            Case "IN", "SR", "CN", "DN"

                lineTable = "SO_in_DETAIL"
                serialTable = "so_in_serials"
                masterTable = "so_in_header"

            Case "DT"

                lineTable = "SO_DT_DETAIL"
                serialTable = "so_in_serials"
                masterTable = "SO_SO_HEADER"

            Case "SO", "QU", "SQ"

                lineTable = "SO_SO_DETAIL"
                serialTable = "so_in_serials"
                masterTable = "so_so_header"

            Case "GRN"

                lineTable = "po_grn_detail"
                serialTable = "po_grn_serials"
                masterTable = "po_grn_header"

            Case "PR"

                lineTable = "pO_pr_detail"
                serialTable = "po_grn_serials"
                masterTable = "pO_pr_HEADER"

            Case "PINV", "PO", "PSR", "PI"

                lineTable = "PO_PO_DETAIL"
                serialTable = "po_grn_serials"
                masterTable = "po_po_header"

            Case Else

                Return

        End Select


        Dim dst As New DataSet

        Try
            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing Then Exit Sub

                Dim strSQL = GetFillQuery(docref, doctype, masterTable)

                Using cmd As New SqlCommand(strSQL, conn)

                    Using dad As New SqlDataAdapter(cmd)

                        ' Fill names the result sets copy, copy1 and so on, so the renames below
                        ' rely on the query returning the header first, then lines, then serials.
                        dad.Fill(dst, "copy")

                        ' Rename and split tables
                        dst.Tables(0).TableName = "header"

                        ' The IN/SR/CN/DN family expects five result sets and GRN four, while the
                        ' others expect three; if fewer come back, the index throws and the Catch
                        ' ends the copy.
                        Select Case doctype
                            Case "CAR_M"
                                dst.Tables(1).TableName = "items"
                                dst.Tables(2).TableName = "serial"
                            Case "IN", "SR", "CN", "DN"
                                dst.Tables(1).TableName = "items"
                                dst.Tables(2).TableName = "serial"
                                dst.Tables(3).TableName = "package"
                                dst.Tables(4).TableName = "optical"
                            Case "GRN"
                                dst.Tables(1).TableName = "items"
                                dst.Tables(2).TableName = "serial"
                                dst.Tables(3).TableName = "optical"
                            Case Else
                                dst.Tables(1).TableName = "items"
                                dst.Tables(2).TableName = "serial"
                        End Select


                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("YourFunctionName: " & ex.Message, MsgBoxStyle.Critical, "YourFunctionName")
            Exit Sub
        End Try


        ' Workshop documents may have no lines and still go on to raise Copy_Finished with the
        ' header; every other business type stops when there are no lines.
        Select Case Business_type
            Case BusinessType.Workshop

            Case Else
                If dst.Tables("items").Rows.Count = 0 Then
                    MsgBox("There is no items to import ! ...")
                    Exit Sub
                End If
        End Select

        Dim selectedItems As New List(Of DataRow)

        Dim selectedRows() As DataRow

        ' For example, Selected "3,5" builds the filter "trn in (3,5)"; an empty filter returns
        ' all rows.
        If Not IsNothing(Selected) Then

            selectedRows = dst.Tables("items").Select("trn in (" & Selected & ")")
        Else
            selectedRows = dst.Tables("items").Select("")
        End If

        For Each DR As DataRow In selectedRows

            If Not IsNothing(Tran_type) Then
                ' The source row is changed before the copy, so the new line carries this
                ' Line_Type and the isnew flag.
                DR("Line_Type") = Tran_type
            End If

            DR("isnew") = True

            Select Case Business_type
                Case BusinessType.Retail
                    '"can not return item already in the stock"

                    If mycon.IsNull(DR("AvailableQty"), 0) = 1 AndAlso (Tran_type = "R") Then
                        MsgBox("can not return item already in the stock " & "barcode :" & mycon.IsNull(DR("Barcode"), "") & "  Name Is  " & mycon.IsNull(DR("Name"), ""), "", MsgBoxStyle.Critical, MsgBoxStyle.Critical)
                        Continue For
                    End If
            End Select

            ' A new row is appended, and only columns present in both tables are filled; the rest
            ' keep their defaults.
            Dim drn = dst_doc.Tables("items").Rows.Add()
            For Each dc As DataColumn In dst_doc.Tables(0).Columns
                If dst.Tables("items").Columns.Contains(dc.ColumnName) Then

                    drn(dc.ColumnName) = DR(dc.ColumnName)

                End If
            Next
            selectedItems.Add(drn)
        Next

        ' Only the serials and package lines of the imported lines are copied; each is tied to its
        ' line by that line's trn.
        For Each dr As DataRow In dst.Tables("serial").Rows
            ' The lookup reads trn from the newly added rows, so trn must be among the copied
            ' columns for any serial to match.
            If Not selectedItems.Exists(Function(x) x("trn").ToString() = dr("trn").ToString()) Then Continue For
            Dim Drv As DataRow = dst_doc.Tables("serial").Rows.Add()
            For Each dc As DataColumn In dst.Tables("serial").Columns
                If dst_doc.Tables("serial").Columns.Contains(dc.ColumnName) Then
                    Drv(dc.ColumnName) = dr(dc.ColumnName)

                End If
            Next
        Next
        ' Only the invoice-family query yields a package set; packages link to lines through
        ' package_trn rather than trn.
        If dst.Tables.Contains("package") Then
            For Each dr As DataRow In dst.Tables("package").Rows
                If Not selectedItems.Exists(Function(x) x("trn").ToString() = dr("package_trn").ToString()) Then Continue For
                Dim Drv As DataRow = dst_doc.Tables("package").Rows.Add()
                For Each dc As DataColumn In dst.Tables("package").Columns
                    If dst_doc.Tables("package").Columns.Contains(dc.ColumnName) Then
                        Drv(dc.ColumnName) = dr(dc.ColumnName)

                    End If
                Next
            Next
        End If


        ' After AcceptChanges the added rows report Unchanged, so the isnew column, not RowState,
        ' marks them as new.
        dst_doc.AcceptChanges()


        For Each r As DataGridViewRow In DataGridView1.Rows
            ' Quantities are recomputed for every grid row after the import.
            Update_Row_QTY(r.Index)
        Next

        ' Re-applies the default decimal format to the grid and the totals, then Update_amt
        ' refreshes the amounts.
        SetCurrency_Decimal(Default_Currency_Decimal)
        Update_amt()

        ' Listeners get a detached copy of the source header together with the new rows just added
        ' to dst_doc.
        RaiseEvent Copy_Finished(dst.Tables("header").Copy, selectedItems)

    End Sub

End Class
