' Turns pasted tab-separated lines of item code, serial number and optional buy price into sales
' document lines, and declares helper types, enums and delegates. ImportSerialItems shows the
' paste dialog, ParseImportList turns the text into ImportSerialItem records, and the records are
' grouped by item code without regard to case. For each code, Get_Item_Details loads the item from
' the database, the item name gets the joined serials, and AddItem adds one line whose quantity is
' the group size. Then one row per pasted line goes into dst_doc's "serial" table, tied to that
' line through its TRN value.
Imports MaxBootstrapWinFormsControls
Imports WinForms_Database
Imports System.Drawing.Drawing2D
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Web.Script.Serialization
Imports System.Data.SqlClient
Partial Public Class usr_sales
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Skips blank lines, lines with fewer than two fields and lines with a blank code. The serial
    ''' may be empty. The price is parsed with invariant culture, and a missing or unparsable price
    ''' becomes 0. Example: "A1\tSN5\t12.50" gives A1/SN5/12.50, while "A1\tSN6\tabc" gives price 0.
    ''' </summary>
    Private Function ParseImportList(lines() As String) As List(Of ImportSerialItem)
        Dim list As New List(Of ImportSerialItem)
        If lines Is Nothing OrElse lines.Length = 0 Then Return list
        For Each ln In lines
            If String.IsNullOrWhiteSpace(ln) Then Continue For
            ' StringSplitOptions.None keeps empty fields, so columns stay in place: "A1\t\t5"
            ' splits to ("A1","","5"), which gives an empty serial and price 5.
            Dim parts() As String = ln.Split(vbTab.ToCharArray(), StringSplitOptions.None)
            If parts.Length < 2 Then Continue For
            Dim code = IsNull(parts(0), "").ToString.Trim
            If String.IsNullOrWhiteSpace(code) Then Continue For
            Dim sn = IsNull(parts(1), "").ToString.Trim
            Dim price As Decimal = 0D
            If parts.Length >= 3 Then
                Dim p As Decimal
                If Decimal.TryParse(IsNull(parts(2), "").ToString.Trim, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, p) Then
                    price = p
                End If
            End If
            list.Add(New ImportSerialItem With {.ItemCode = code, .SerialNo = sn, .BuyPrice = price})
        Next
        Return list
    End Function

    ''' <summary>
    ''' Blank serials are dropped, and repeats are removed without regard to case, keeping the first
    ''' spelling: SN1, sn1, SN2 gives "SN1 - SN2". With no serial left it returns an empty string,
    ''' so the caller keeps the bare name.
    ''' </summary>
    Private Function JoinSerials(serials As IEnumerable(Of ImportSerialItem)) As String
        Dim arr = serials.Where(Function(s) Not String.IsNullOrWhiteSpace(s.SerialNo)) _
                         .Select(Function(s) s.SerialNo) _
                         .Distinct(StringComparer.OrdinalIgnoreCase) _
                         .ToArray
        If arr.Length = 0 Then Return String.Empty
        Return String.Join(" - ", arr)
    End Function

    Private Sub ImportSerialItems(sender As Object, e As EventArgs) Handles ImportSerialItemsToolStripMenuItem.Click
        Try

            Using fm As New frm_bulk_promotion
                fm.lbl_format.Text = "ItemCode[TAB]SerialNo.[TAB]BuyPrice"
                ' The dialog's format label is set to the expected column layout. Any result other
                ' than OK leaves the document untouched.
                If Not fm.ShowDialog = DialogResult.OK Then Exit Sub

                Dim parsed = ParseImportList(fm.RichTextBox1.Lines)
                If parsed Is Nothing OrElse parsed.Count = 0 Then Exit Sub

                ' Codes keep the order in which they first appear. Because the filter below also
                ' ignores case, "a1" and "A1" become one document line.
                Dim itemCodes = parsed.Select(Function(x) x.ItemCode).Distinct(StringComparer.OrdinalIgnoreCase).ToList

                For Each itemCode In itemCodes

                    Dim grp = parsed.Where(Function(x) String.Equals(x.ItemCode, itemCode, StringComparison.OrdinalIgnoreCase)).ToList
                    If grp.Count = 0 Then Continue For


                    Dim lastPrice As Decimal = 0D
                    ' The last pasted line with a positive price wins: prices 10, 0, 12 give 12.
                    ' If every price is 0, the stored buy price is kept.
                    Dim lastWithPrice = grp.LastOrDefault(Function(s) s.BuyPrice > 0D)
                    If lastWithPrice IsNot Nothing Then lastPrice = lastWithPrice.BuyPrice


                    ' Nothing comes back when the code is not in sc_mast or the lookup failed.
                    ' That code's serials are then skipped with no further message.
                    Dim det = Get_Item_Details(itemCode)
                    If det Is Nothing Then Continue For

                    If Not String.IsNullOrEmpty(det.Item_Name) Then
                        Dim baseName = det.Item_Name
                        ' Any existing "Serial No.[...]" tail is cut off first, so "Phone Serial
                        ' No.[X]" becomes "Phone" and then "Phone Serial No.[SN1 - SN2]".
                        Dim tagPos = baseName.IndexOf("Serial No.[", StringComparison.OrdinalIgnoreCase)
                        If tagPos >= 0 Then baseName = baseName.Substring(0, tagPos).TrimEnd()

                        Dim serialsJoined = JoinSerials(grp)
                        det.Item_Name = If(String.IsNullOrEmpty(serialsJoined), baseName, baseName & " Serial No.[" & serialsJoined & "]")
                    End If


                    If lastPrice > 0D Then
                        det.Buy_Price = CDbl(lastPrice)
                    End If

                    ' The stock type is overwritten whatever the item master holds.
                    det.stock_type = "Specific id"
                    Dim r As DataRow = Nothing
                    With det
                        ' The quantity counts every pasted line of the group, including lines with
                        ' blank or repeated serials. So it can be larger than the number of
                        ' serials shown in the name.
                        r = AddItem(grp.Count, .Barcode, itemCode, .Item_Name, .Unit, .Factor, .sales_price, .avg_cost,
                               .Buy_Price, .Last_Buy_Price, .stock_type, .taxHeaderID, .force_batch_ref, "S")
                    End With
                    If r Is Nothing Then Continue For


                    ' One serial row is written per pasted line. Each row is marked selected and
                    ' new and carries the TRN of the line that AddItem returned, which ties the
                    ' serials to that document line.
                    For Each g In grp
                        Dim sr = dst_doc.Tables("serial").Rows.Add
                        sr("Select") = "True"
                        sr("code") = g.SerialNo
                        sr("Status") = "new"
                        sr("trn") = r("TRN")
                        sr("doc_ref") = "0"
                        sr("item_code") = det.Item_code
                    Next
                    ' AcceptChanges sets the new serial rows to RowState Unchanged.
                    dst_doc.Tables("serial").AcceptChanges()

                Next

                ' This runs only after every code group is processed, so the grid and amounts are
                ' refreshed once for the whole import.
                dst_doc.AcceptChanges()
                DataGridView1.EndEdit()
                DataGridView1.Refresh()
                Update_amt()
            End Using
        Catch ex As Exception
            ' An exception stops the remaining codes. Lines and serial rows already added for
            ' earlier codes stay in dst_doc.
            MsgBox("ImportSerialItems: " & ex.Message, vbCritical, "ImportSerialItems")
        End Try
    End Sub
    ''' <summary>
    ''' Returns Nothing for an empty code, a missing connection, no sc_mast row, or an exception
    ''' (which is reported first). Prices, barcode, unit and factor come from a single
    ''' so_sales_detail row picked by OUTER APPLY. When the item has no such row, prices default to
    ''' 0, factor to 1, and barcode and unit to "". Stock is the sum of qty over sc_qty rows, and
    ''' avg_cost is their largest value.
    ''' </summary>
    Public Function Get_Item_Details(item_code As String) As itemDetails
        If String.IsNullOrEmpty(item_code) Then Return Nothing
        Try
            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing Then Return Nothing
                Using cmd As New SqlCommand("SET NOCOUNT ON;
    SELECT 
        ISNULL(sd.cur_price, 0)           AS sales_price,
        ISNULL(q.on_hand, 0)              AS on_hand,
        ISNULL(q.avg_cost, 0)             AS avg_cost,
        ISNULL(sd.last_buy_price, 0)      AS last_buy_price,
        ISNULL(sd.factor, 1)              AS factor,
        ISNULL(sd.buy_price, 0)           AS buy_price,
        ISNULL(sd.tag_price, 0)           AS tag_price,
        sd.barcode           AS barcode,
        sd.unit           AS unit,
        ISNULL(m.force_batch_ref, 0)      AS force_batch_ref,
        ISNULL(m.stock_type, N'Stocking') AS stock_type,
        CASE WHEN m.code IS NULL THEN 0 ELSE 1 END AS is_item,
        ISNULL(m.name, N'')               AS name,
        ISNULL(m.taxHeaderID, 0)          AS taxHeaderID,
        ISNULL(th.taxPercentage, 0)       AS taxPercentage,
        ISNULL(th.taxList, N'')           AS taxList,
        ISNULL(th.taxValues, N'')         AS taxValues,
        ISNULL(th.vatCategory, N'')       AS vatCategory,
        ISNULL(m.group_a, N'')            AS groupCode,
        ISNULL(g.name, N'')               AS groupName
    FROM sc_mast AS m 
    LEFT JOIN sys_tax_header AS th  ON th.id = m.taxHeaderID
    LEFT JOIN sc_Groups AS g  ON g.code = m.group_a
    OUTER APPLY (
        SELECT TOP (1)
            cur_price, last_buy_price, factor, buy_price, tag_price, barcode,unit
        FROM so_sales_detail 
        WHERE item_code = @item_code
        ORDER BY CASE WHEN price_code = @price_list THEN 0 ELSE 1 END, factor
    ) AS sd
    OUTER APPLY (
        SELECT
            SUM(ISNULL(qty,0)) AS on_hand,
            MAX(ISNULL(avg_cost,0)) AS avg_cost
        FROM sc_qty 
        WHERE item_code = @item_code
    ) AS q
    WHERE m.code = @item_code;", conn)
                    ' A timeout of 0 lets the query run without a time limit.
                    cmd.CommandTimeout = 0
                    ' The code is passed as a parameter, not concatenated into the SQL. With no
                    ' price list selected, @price_list is "", so the factor alone orders the price
                    ' rows.
                    cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = item_code
                    ' Of the item's price rows, those of the document's price list come first, then the
                    ' smallest unit, as each pasted serial is one piece.
                    cmd.Parameters.Add("@price_list", SqlDbType.VarChar, 50).Value = If(cmb_price_list.ComboBox.SelectedValue, "")
                    ' SingleRow means only the first returned row is read.
                    Using dr = cmd.ExecuteReader(CommandBehavior.SingleRow)
                        If Not dr.Read() Then Return Nothing
                        ' Every column gets a default for DBNull. is_item is always 1 here,
                        ' because the WHERE clause requires m.code to match.
                        Return New itemDetails With {
                            .Item_code = item_code,
                            .Unit = IsNull(dr("unit"), "").ToString(),
                            .Barcode = IsNull(dr("barcode"), "").ToString(),
                            .Factor = If(IsDBNull(dr("factor")), 1, CInt(dr("factor"))),
                            .Buy_Price = If(IsDBNull(dr("buy_price")), 0D, CDec(dr("buy_price"))),
                            .avg_cost = If(IsDBNull(dr("avg_cost")), 0D, CDec(dr("avg_cost"))),
                            .tag_price = If(IsDBNull(dr("tag_price")), 0D, CDec(dr("tag_price"))),
                            .sales_price = If(IsDBNull(dr("sales_price")), 0D, CDec(dr("sales_price"))),
                            .on_hand = If(IsDBNull(dr("on_hand")), 0D, CDec(dr("on_hand"))),
                            .Last_Buy_Price = If(IsDBNull(dr("last_buy_price")), 0D, CDec(dr("last_buy_price"))),
                            .Item_Name = If(IsDBNull(dr("name")), "", CStr(dr("name"))),
                            .stock_type = If(IsDBNull(dr("stock_type")), "", CStr(dr("stock_type"))),
                            .taxHeaderID = If(IsDBNull(dr("taxHeaderID")), 0, CInt(dr("taxHeaderID"))),
                            .taxList = If(IsDBNull(dr("taxList")), "", CStr(dr("taxList"))),
                            .taxPercentage = If(IsDBNull(dr("taxPercentage")), 0D, CDec(dr("taxPercentage"))),
                            .taxValues = If(IsDBNull(dr("taxValues")), "", CStr(dr("taxValues"))),
                            .vatCategory = If(IsDBNull(dr("vatCategory")), "", CStr(dr("vatCategory"))),
                            .force_batch_ref = If(IsDBNull(dr("force_batch_ref")), False, CBool(dr("force_batch_ref"))),
                            .IS_Item = (If(IsDBNull(dr("is_item")), 0, CInt(dr("is_item"))) > 0),
                            .GroupCode = If(IsDBNull(dr("groupCode")), "", CStr(dr("groupCode"))),
                            .GroupName = If(IsDBNull(dr("groupName")), "", CStr(dr("groupName")))
                        }
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' The message is shown before returning Nothing, so the caller only sees a skipped
            ' item.
            MsgBox("Get_Item_Details: " & ex.Message, vbCritical, "Get_Item_Details")
            Return Nothing
        End Try
    End Function
    Private Sub btn_package_details_Click_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub cmb_price_list_Disposed(sender As Object, e As EventArgs) Handles cmb_price_list.Disposed

    End Sub

    ''' <summary>
    ''' The constructor converts each argument with CStr or CDbl. If one conversion fails, a message
    ''' appears, earlier properties keep their values and later ones stay at defaults. selling_price
    ''' and vat are never set here.
    ''' </summary>
    Public Class NonItems
        Public Sub New(_itemcode As Object, _qty As Object, _supp_code As Object, _item_name As Object, _batch_ref As Object, _Expiredate As Object, _BuyPrice As Object)
            Try
                ItemCode = CStr(_itemcode)
                Qty = CDbl(_qty)
                Supp_Code = CStr(_supp_code)
                item_name = CStr(_item_name)
                Batch_Ref = CStr(_batch_ref)
                ExpireDate = CStr(_Expiredate)
                BuyPrice = CDbl(_BuyPrice)
            Catch ex As Exception
                MsgBox("Wrong Imported Format")
            End Try
        End Sub
        Public Property ItemCode As String
        Public Property Qty As Double
        Public Property item_name As String
        Public Property Batch_Ref As String
        Public Property ExpireDate As String
        Public Property BuyPrice As Double
        Public Property selling_price As Double
        Public Property vat As Boolean
        Public Property Supp_Code As String
    End Class

    ''' <summary>
    ''' One parsed pasted line. BuyPrice 0 means no usable price was given.
    ''' </summary>
    Private Class ImportSerialItem
        Public Property ItemCode As String
        Public Property SerialNo As String
        Public Property BuyPrice As Decimal
    End Class

    ''' <summary>
    ''' The explicit values make After_VAT convert to 0 and Before_Vat to 1.
    ''' </summary>
    Public Enum CommisionMethod As Integer
        After_VAT = 0
        Before_Vat = 1
    End Enum

    Public Delegate Sub Copy_FinishedEventHandler(From_Doc As DataTable, Copied_Rows As List(Of DataRow))

    ''' <summary>
    ''' The members convert to the integers 0 through 4 in the order they are declared.
    ''' </summary>
    Public Enum CostMethod As Integer
        Average_Cost = 0
        Buy_Price = 1
        FIFO = 2
        Moving_Average = 3
        Batch_Cost_FEFO = 4
    End Enum

    Public Delegate Sub Cust_Subb_ChangedEventHandler(e As String)

    ''' <summary>
    ''' Sales converts to 0 and Purchase to 1.
    ''' </summary>
    Public Enum DocumentType As Integer
        Sales = 0
        Purchase = 1
    End Enum

    Public Delegate Sub ImportFromPOSBillEventHandler(d As DataSet)
    Public Delegate Sub NetAmountChangedEventHandler(e As String)
    Public Delegate Sub RefreshGridEventHandler()

End Class
