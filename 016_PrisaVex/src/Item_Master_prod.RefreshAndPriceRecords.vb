' Binds the current sc_mast row of the item dataset to the form's controls, adds rows to the price
' list, looks up group names and checks whether an item may be deleted. refreshdata reads the row
' at the binding position of sc_mast in dst_item and pushes its fields into text boxes, check
' boxes, combos and the picture box, calling the group lookup so the group name follows the code.
' The new-item button clears the form, assigns a generated item code, then calls the parameterless
' add_new_price_list_record to seed one price row with a generated barcode. Deletion runs
' CheckUsed_Accont, then a rights check, then Delete_Item. fill_unit_master loads the unit and
' sales lookups into dst_units, and Get_Old_Price_Trn collects the trn ids held in price_list.
Imports System.Data.SqlClient
Imports PrisaVex.Code

Partial Public Class Item_Master_prod
    Inherits PrisaVex.MyFrmStyle

#Region " GLOBAL PROCEDURES  "

    ''' <summary>
    ''' Copies the sc_mast row at the binding position into the controls and returns without a
    ''' message when the connection, dataset, table or rows are missing; any exception is shown in a
    ''' message box.
    ''' </summary>
    Private Sub refreshdata()
        Try
            ' The connection is only opened to confirm the database is reachable and is disposed
            ' at once, because no query in this method runs on it.
            Using cn As SqlConnection = Code.GetConnection(60)
                If cn Is Nothing Then Exit Sub
            End Using
            Dim ds As DataSet = dst_item
            If ds Is Nothing OrElse ds.Tables Is Nothing Then Exit Sub
            Dim mast As DataTable = ds.Tables("sc_mast")
            If mast Is Nothing OrElse mast.Rows.Count = 0 Then Exit Sub
            Dim cm As CurrencyManager = BindingContext(mast)
            ' Position is -1 when the binding list has no current item, so clamping to 0 falls
            ' back to the first row; the next line returns when the position is past the last row.
            Dim idx As Integer = Math.Max(0, cm.Position)
            If idx >= mast.Rows.Count Then Exit Sub
            Dim r As DataRow = mast.Rows(idx)
            'BINDING
            txt_item_code.Text = If(IsDBNull(r(0)), "", Convert.ToString(r(0)))
            txt_en_name.Text = If(IsDBNull(r(1)), "", Convert.ToString(r(1)))
            If Not IsDBNull(r("Group_a")) Then
                txt_group_code.Text = Convert.ToString(r("Group_a"))
                ' For a non-empty code, the Leave handler and the direct call each query
                ' sc_groups, and both clear and then refill txt_group_name.
                TextBox18_Leave(Me.txt_group_code, EventArgs.Empty)
                Valid_Group_Code(txt_group_code.Text)
            Else
                txt_group_code.Clear()
            End If
            Dim stockPrice As Double = Convert.ToDouble(mycon.IsNull(r("stocking price"), 0R))
            txt_stock_price.Text = Format(stockPrice, Code.Currency_Format)
            ' Column 21 is read only when the table has more than 21 columns, so a narrower
            ' sc_mast clears TextBox15 instead of throwing.
            If mast.Columns.Count > 21 AndAlso Not IsDBNull(r(21)) Then
                Me.TextBox15.Text = Convert.ToString(r(21))
            Else
                Me.TextBox15.Clear()
            End If

            Dim status As String = CStr(mycon.IsNull(r("status"), "0")).Trim()
            ' Status is checked for "1" or for "true" in any case after trimming, so "True "
            ' checks the box while "0", "yes" or a null left as "0" clears it.
            chk_status.Checked = (status = "1") OrElse status.Equals("true", StringComparison.OrdinalIgnoreCase)
            ' The stock type text goes into SelectedValue, so it selects an entry only when the
            ' combo's values are those same strings.
            cmb_item_type.SelectedValue = Convert.ToString(mycon.IsNull(r("stock type"), ""))

            txt_ar_name.Text = Convert.ToString(mycon.IsNull(r("ar_descr"), ""))
            chk_open_price.Checked = Convert.ToBoolean(mycon.IsNull(r("open_price"), False))

            Dim hand As Double = Convert.ToDouble(mycon.IsNull(r("on_hand"), 0R))
            txt_on_hand.Text = Format(hand, Code.Qty_Format)
            chk_saleable.Checked = Convert.ToBoolean(mycon.IsNull(r("saleable"), False))
            chk_patch_ref.Checked = Convert.ToBoolean(mycon.IsNull(r("force_batch_ref"), False))
            chk_leasing.Checked = Convert.ToBoolean(mycon.IsNull(r("leasing"), False))
            chk_blk_sale_les_buyprice.Checked = Convert.ToBoolean(mycon.IsNull(r("sales_less_cost"), False))
            chk_blk_sal_less_stock.Checked = Convert.ToBoolean(mycon.IsNull(r("sales_less_stock"), False))
            txt_ar_description.Text = Convert.ToString(mycon.IsNull(r("ar_long_descr"), ""))
            txt_en_description.Text = Convert.ToString(mycon.IsNull(r("Long Description"), ""))

            ' A null tax header or modifier group sets SelectedIndex to -1 so the combo shows no
            ' selection instead of keeping the previous item's value.
            If Not IsDBNull(r("taxHeaderID")) Then
                cmbTaxHeader.SelectedValue = r("taxHeaderID")
            Else
                cmbTaxHeader.SelectedIndex = -1
            End If
            If Not IsDBNull(r("modifire_group_id")) Then
                cmbModifires.SelectedValue = r("modifire_group_id")
            Else
                cmbModifires.SelectedIndex = -1
            End If

            ' The picture comes from the first row of the optional images table, and when that
            ' table is absent or empty the picture box keeps its current image.
            Dim t As DataTable = Nothing
            If ds.Tables.Contains("images") Then
                t = ds.Tables("images")
            End If

            If t IsNot Nothing AndAlso t.Rows.Count > 0 Then
                Dim row As DataRow = t.Rows(0)

                If row IsNot Nothing AndAlso Not IsDBNull(row("item_image")) AndAlso row("item_image") IsNot Nothing Then
                    Dim img As Image = Nothing

                    ' The old image is disposed only after the new one is assigned, so the
                    ' PictureBox never holds a disposed image; if conversion fails, the old image
                    ' stays shown.
                    Try
                        ' Convert base64 string -> Image
                        img = LanriDex.LanriDex.Base64ToImage(CStr(row("item_image")))

                        ' Assign & dispose old image safely
                        Dim oldImg As Image = pic_logo.Image
                        pic_logo.Image = img

                        If oldImg IsNot Nothing AndAlso oldImg IsNot img Then
                            oldImg.Dispose()
                        End If

                    Catch ex As Exception
                        ' If conversion failed, avoid leaking the new image
                        If img IsNot Nothing Then img.Dispose()
                    End Try
                Else
                    ' Clear picturebox if item_image is null or not present
                    If pic_logo.Image IsNot Nothing Then
                        ' The current image is disposed before its reference is cleared, so the
                        ' control does not keep drawing a disposed bitmap.
                        pic_logo.Image.Dispose()
                        pic_logo.Image = Nothing
                    End If
                End If
            End If

        Catch ex As Exception
            ' The message carries the method name, and controls already set before the failure
            ' keep their new values.
            Code.MsgBox("refreshdata: " & ex.Message, MsgBoxStyle.Critical, "refreshdata", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a price-list row for a given barcode, type, factor and name. A blank type becomes
    ''' "In-House" and a factor of zero or less becomes 1, and the cost is taken from the existing
    ''' row with the largest factor, or from buy_price when the table is empty.
    ''' </summary>
    Private Sub add_new_price_list_record(barcode As String, Barcode_type As String, factor As Double, buy_price As Double, name As String)
        Try
            ' The connection is only checked for availability, because every change in this method
            ' is made in memory on dt_price_list.
            Using cnn As SqlConnection = Code.GetConnection(60)
                If cnn Is Nothing Then Exit Sub
                If dt_price_list Is Nothing Then Exit Sub

                ' 1) نوع الباركود
                Dim itemType As String = If(String.IsNullOrWhiteSpace(Barcode_type), "In-House", Barcode_type)

                ' 2) المعامل (فاكتور)
                Dim factorX As Decimal = If(factor <= 0, 1D, CDec(factor))

                ' 3) سعر الشراء الوحدوي
                Dim itemcost As Decimal = 0D

                ' Unit cost comes from the row with the largest factor, as buy_price / factor, and
                ' the new row costs that times its own factor. For example, a factor 12 row with
                ' buy_price 60 gives 5, so 10 for a new factor 2 row. A zero factor gives 0.
                If dt_price_list.Rows.Count > 0 Then
                    ' An empty filter selects every row, and sorting by factor descending puts the
                    ' largest factor in rows(0); a null factor there counts as 1 and a null buy
                    ' price as 0.
                    Dim rows As DataRow() = dt_price_list.Select("", "factor DESC")
                    If rows IsNot Nothing AndAlso rows.Length > 0 Then
                        Dim lastFactor As Decimal = If(IsDBNull(rows(0)("factor")), 1D, CDec(rows(0)("factor")))
                        Dim lastBuyPrice As Decimal = If(IsDBNull(rows(0)("buy_price")), 0D, CDec(rows(0)("buy_price")))
                        itemcost = If(lastFactor = 0D, 0D, lastBuyPrice / lastFactor * factorX)
                    End If
                Else
                    ' Only for the first row is buy_price used as given, not scaled by factorX, so
                    ' buy_price 40 with factor 6 stores 40.
                    itemcost = CDec(buy_price)
                End If

                ' 4) بناء الـ DataRow وإضافته إلى dt_price_list
                Dim nr As DataRow = dt_price_list.NewRow()
                nr("factor") = factorX
                nr("buy_price") = itemcost
                nr("barcode") = If(barcode, String.Empty)
                nr("barcode_type") = itemType

                ' Optional columns are written only when present, so the same code works with
                ' price_list schemas that lack unit, caption or the nutrition columns, which get
                ' 0.
                If dt_price_list.Columns.Contains("unit") Then
                    nr("unit") = "PCS"
                End If
                If dt_price_list.Columns.Contains("caption") Then
                    nr("caption") = If(name, String.Empty)
                End If

                If dt_price_list.Columns.Contains("calories") Then
                    nr("calories") = 0
                End If
                If dt_price_list.Columns.Contains("fat") Then
                    nr("fat") = 0
                End If
                If dt_price_list.Columns.Contains("carbs") Then
                    nr("carbs") = 0
                End If
                If dt_price_list.Columns.Contains("protein") Then
                    nr("protein") = 0
                End If
                dt_price_list.Rows.Add(nr)

                ' AcceptChanges marks this row and every other pending edit in dt_price_list as
                ' unchanged, so a later GetChanges or adapter update no longer sees them as
                ' changes.
                dt_price_list.AcceptChanges()

                ' 5) تحديث الجرد
                If dg_price_list IsNot Nothing Then dg_price_list.Refresh()
                ' Refresh only repaints the grids; it does not rebind them to the table.
                If DataGridView1 IsNot Nothing Then DataGridView1.Refresh()

            End Using
        Catch ex As Exception
            Code.MsgBox("add_new_price_list_record: " & ex.Message, MsgBoxStyle.Critical, "add_new_price_list_record", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' يملأ جدول dt_price_list بسطر جديد مع توليد باركود جديد
    ''' مرة وحدة فقط في عملية الإضافة، وما يرجّعش الباركود لواجهة المستخدم.
    ''' </summary>
    Private Sub add_new_price_list_record()
        Try
            Using cn As SqlConnection = Code.GetConnection(60)
                ' Unlike the other overload, this one also requires an open connection, because
                ' Generate_Barcode is given that connection.
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Exit Sub
                If dt_price_list Is Nothing Then Exit Sub

                ' 1) نوع الصنف الحالي
                Dim itemType As String = ""
                If cmb_item_type IsNot Nothing Then
                    ' With no selection, the type matches neither weighed name, so the stock
                    ' barcode length is used.
                    itemType = CStr(cmb_item_type.SelectedValue)
                End If

                ' 2) تحديد طول الباركود من الديفولت
                Dim useWeightBarcode As Boolean =
                    String.Equals(itemType, "Weighed", StringComparison.OrdinalIgnoreCase) OrElse
                    String.Equals(itemType, "Weighed Assembly", StringComparison.OrdinalIgnoreCase)

                ' "Weighed" and "Weighed Assembly", compared without case, take
                ' Weight_Barcode_Length; every other type, including none, takes
                ' Stock_Barcode_Length.
                Dim barcodeLen As Integer =
                    If(useWeightBarcode, Weight_Barcode_Length, Stock_Barcode_Length)

                ' 3) توليد الباركود
                Dim newBarcode As String = Code.Generate_Barcode(cn, barcodeLen, Code.Branch_Code)

                ' 4) قيمة الـ factor الافتراضية = 1
                Dim factorX As Decimal = 1D

                ' 5) pseudo buy_price من آخر سطر في dt_price_list
                Dim itemcost As Decimal = 0D
                If dt_price_list.Rows.Count > 0 Then
                    Dim rows As DataRow() = dt_price_list.Select("", "factor DESC")
                    If rows IsNot Nothing AndAlso rows.Length > 0 Then
                        Dim lastFactor As Decimal = If(IsDBNull(rows(0)("factor")), 1D, CDec(rows(0)("factor")))
                        Dim lastBuyPrice As Decimal = If(IsDBNull(rows(0)("buy_price")), 0D, CDec(rows(0)("buy_price")))
                        ' The new row has factor 1, so the unit cost is not scaled: a
                        ' largest-factor row with factor 12 and buy price 60 gives 5. An empty
                        ' table leaves the cost at 0.
                        itemcost = If(lastFactor = 0D, 0D, lastBuyPrice / lastFactor)
                    End If
                End If

                ' 6) سطر جديد فقط بعد تطبيق القوانين السابقة
                Dim nr As DataRow = dt_price_list.NewRow()
                nr("factor") = factorX
                nr("buy_price") = itemcost
                nr("barcode") = newBarcode
                ' Barcode type and unit are fixed here, and unit is written without a Contains
                ' check, so price_list needs a unit column or the Catch reports the error.
                nr("barcode_type") = "In-House"
                nr("unit") = "PCS"

                If dt_price_list.Columns.Contains("calories") Then nr("calories") = 0
                If dt_price_list.Columns.Contains("fat") Then nr("fat") = 0
                If dt_price_list.Columns.Contains("carbs") Then nr("carbs") = 0
                If dt_price_list.Columns.Contains("protein") Then nr("protein") = 0

                ' No AcceptChanges follows here, so the row stays in the Added state in
                ' dt_price_list.
                dt_price_list.Rows.Add(nr)
            End Using

            ' 7) تحديث الجرد فقط (بدون Refreshdata)
            If dg_price_list IsNot Nothing Then dg_price_list.Refresh()

        Catch ex As Exception
            Code.MsgBox("Add_New_Price_List_Record: " & ex.Message, MsgBoxStyle.Critical, "Add_New_Price_List_Record", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the price_code column of the first price_list row matching barcode, unit and barcode
    ''' type. With no match, the function keeps its default result of 0, and after a caught
    ''' exception it also returns 0.
    ''' </summary>
    Public Function Get_Row_Price(ByVal barcode As String, ByVal price_code As String, ByVal unit As String, ByVal barcode_type As String) As Decimal
        Try
            Dim ds_unit As DataSet
            Dim row() As DataRow

            ds_unit = dst_item
            row = ds_unit.Tables("price_list").Select("barcode='" & barcode & "' and unit='" & unit & "' and barcode_type='" & barcode_type & "'")
            If row.Length > 0 Then
                ' Assigning to the function name sets the return value, and the cell is converted
                ' to Decimal; a null cell raises an invalid cast that the Catch reports.
                Get_Row_Price = row(0).Item(price_code)
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function


    ''' <summary>
    ''' Unlocks the code and on-hand fields, clears the form, loads an empty item, then assigns a
    ''' generated code and seeds one price row before focusing the English name.
    ''' </summary>
    Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        txt_on_hand.ReadOnly = False
        txt_item_code.ReadOnly = False
        clearall()
        find_item_by_item_code("", False)
        txt_item_code.Text = LanriDex.LanriDex.Get_New_Inv_Item_Code(Code.Branch_Code)
        txt_item_code.ReadOnly = False
        ' The price row is added after clearall, and its barcode length depends on the item type
        ' the combo holds at that moment.
        add_new_price_list_record()
        Valid_Group_Code(txt_group_code.Text)
        txt_item_code.ReadOnly = False
        txt_en_name.Focus()

    End Sub

    ''' <summary>
    ''' The supplier popup edits a copy of dst_item, so its changes reach the form only on OK, when
    ''' the copy replaces dst_item entirely; any other result discards them.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If IsNothing(dst_item) = False Then
            If txt_item_code.Text <> "" Then
                Dim PO_SUPP_POP1 As New PO_SUPP_POP
                PO_SUPP_POP1.dst_item = dst_item.Copy
                If PO_SUPP_POP1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    dst_item = PO_SUPP_POP1.dst_item
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty code clears the group name without querying the database.
    ''' </summary>
    Private Sub TextBox18_Leave(sender As Object, e As EventArgs) Handles txt_group_code.Leave
        If txt_group_code.Text <> "" Then
            Valid_Group_Code(txt_group_code.Text)
        Else
            txt_group_name.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' Clears the group name, then fills it from sc_groups using a parameterized code, sending a
    ''' null code as an empty string; with no match the name stays blank. Only SqlException is
    ''' caught here, so other errors reach the caller.
    ''' </summary>
    Public Sub Valid_Group_Code(ByVal Group_Code As String)
        Try
            Dim StrSql As String
            Dim SqlCn As SqlConnection
            Dim SqlCm As SqlCommand
            Dim TS As DataTable

            txt_group_name.Text = ""
            SqlCn = Code.GetConnection(60)
            Using SqlCn
                StrSql = "select name  from sc_groups where code=@code"
                SqlCm = New SqlCommand(StrSql, SqlCn)
                Using SqlCm
                    SqlCm.Parameters.AddWithValue("@code", If(Group_Code, String.Empty))
                    TS = New DataTable
                    TS.Load(SqlCm.ExecuteReader)
                    If TS.Rows.Count > 0 Then
                        ' When several groups share a code, the name of the first returned row is
                        ' used.
                        txt_group_name.Text = TS.Rows(0).Item("name")
                    End If
                    TS.Dispose()
                End Using
            End Using
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    ''' <summary>
    ''' Deletes only when CheckUsed_Accont returns False, the user confirms, the permanent-delete
    ''' right is granted and Delete_Item succeeds; after that the form is cleared and reloaded with
    ''' item code "0".
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim uaa As String
        Try
            If CheckUsed_Accont(txt_item_code.Text, True, True) = True Then
                Exit Sub
            Else
                If Code.MsgBox("Are You Sure You Want Delete This Record?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                    If Code.GetRights(Code.Rights.allow_delete_item_master_Permanently, True) = True Then
                        If Not Delete_Item(Me.txt_item_code.Text) Then Exit Sub
                        clearall()
                        find_item_by_item_code("0", False)
                        Code.MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End If
                End If
            End If
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True to block deletion and False to allow it. An item with no references returns
    ''' False; a used item returns True unless show_msg and chek_permision are both set and the user
    ''' confirms while holding the permanent-delete right. A missing connection or any exception
    ''' also returns True.
    ''' </summary>
    Public Function CheckUsed_Accont(item_code As String, show_msg As Boolean, chek_permision As Boolean) As Boolean
        Try
            Using cn As SqlConnection = Code.GetConnection(60)
                If cn Is Nothing Then Return True

                ' Each branch emits a row only when its count is positive, because of HAVING; the
                ' sales branches pick the document kind through the header's doc_type (SO, QU, IN,
                ' CM, CR), and stock rows match on column item with doc_type ST or SA.
                Using cm As New SqlCommand("SELECT COUNT(*) AS counter, 'POS Bill'            AS used FROM Transactions    WHERE item_code=@item_code HAVING COUNT(*)>0
 UNION ALL
 SELECT COUNT(*)               , 'Purchase Order'        FROM po_po_detail     WHERE item_code=@item_code HAVING COUNT(*)>0
 UNION ALL
 SELECT COUNT(*)               , 'Goods Receipt Note'    FROM po_grn_detail    WHERE item_code=@item_code HAVING COUNT(*)>0
 UNION ALL
 SELECT COUNT(*)               , 'Purchase Return'       FROM po_pr_detail     WHERE item_code=@item_code HAVING COUNT(*)>0
 UNION ALL
 SELECT COUNT(*)               , 'Sales Order'           FROM so_so_detail     WHERE item_code=@item_code
    AND doc_ref IN (SELECT doc_ref FROM so_so_header WHERE so_so_header.doc_ref=so_so_detail.doc_ref AND doc_type='SO')
 HAVING COUNT(*)>0
 UNION ALL
 SELECT COUNT(*)               , 'Sales Quote'           FROM so_so_detail     WHERE item_code=@item_code
    AND doc_ref IN (SELECT doc_ref FROM so_so_header WHERE so_so_header.doc_ref=so_so_detail.doc_ref AND doc_type='QU')
 HAVING COUNT(*)>0
 UNION ALL
 SELECT COUNT(*)               , 'Sales Invoice'         FROM so_in_detail     WHERE item_code=@item_code
    AND doc_ref IN (SELECT doc_ref FROM so_in_header WHERE so_in_header.doc_ref=so_in_detail.doc_ref AND doc_type='IN')
 HAVING COUNT(*)>0
 UNION ALL
 SELECT COUNT(*)               , 'Cash Memo'             FROM so_in_detail     WHERE item_code=@item_code
    AND doc_ref IN (SELECT doc_ref FROM so_in_header WHERE so_in_header.doc_ref=so_in_detail.doc_ref AND doc_type='CM')
 HAVING COUNT(*)>0
 UNION ALL
 SELECT COUNT(*)               , 'Cash Memo Return'      FROM so_in_detail     WHERE item_code=@item_code
    AND doc_ref IN (SELECT doc_ref FROM so_in_header WHERE so_in_header.doc_ref=so_in_detail.doc_ref AND doc_type='CR')
 HAVING COUNT(*)>0
 UNION ALL
 SELECT COUNT(*)               , 'Package Item'          FROM sc_packages_items WHERE item_code=@item_code HAVING COUNT(*)>0
 UNION ALL
 SELECT COUNT(*)               , 'Stock Take'            FROM sc_stDL          WHERE item=@item_code AND doc_type='ST' HAVING COUNT(*)>0
 UNION ALL
 SELECT COUNT(*)               , 'Stock Adjustment'      FROM sc_stDL          WHERE item=@item_code AND doc_type='SA' HAVING COUNT(*)>0;", cn)

                    cm.CommandType = CommandType.Text
                    ' A timeout of 0 means no limit, so a slow count over large transaction tables
                    ' waits rather than failing.
                    cm.CommandTimeout = 0

                    Dim pItem = cm.Parameters.Add("@item_code", SqlDbType.NVarChar, 50)
                    pItem.Value = item_code

                    Dim sb As New System.Text.StringBuilder(256)
                    Dim result As String

                    ' CloseConnection closes cn when the reader is disposed, and the outer Using
                    ' then disposes it as well.
                    Using dr = cm.ExecuteReader(CommandBehavior.CloseConnection)
                        While dr.Read()
                            Dim count As Integer = If(dr.IsDBNull(0), 0, dr.GetInt32(0))
                            If count > 0 Then
                                Dim usedName As String = If(dr.IsDBNull(1), "", dr.GetString(1))
                                ' Each used source adds one line such as "POS Bill  3 Record", so
                                ' the text is empty only when no count is positive.
                                sb.Append(usedName).Append("  ").Append(count).Append(" Record").AppendLine()
                            End If
                        End While
                    End Using

                    result = sb.ToString()

                    If String.IsNullOrEmpty(result) Then
                        Return False
                    End If

                    If show_msg Then
                        If chek_permision Then
                            Dim res = Code.MsgBox("Its Already Used :" & Environment.NewLine &
                                                  result & "Are you sure want to delete it?",
                                         Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly)
                            If res = MsgBoxResult.Yes Then
                                ' The rights result passes through mycon.IsNull and CBool, and a
                                ' false value keeps the block by returning True.
                                Dim can_delete As Boolean = CBool(mycon.IsNull(Code.GetRights(Code.Rights.allow_delete_item_master_Permanently, True), 0))
                                If can_delete Then
                                    Return False
                                Else
                                    Return True
                                End If
                            Else
                                Return True
                            End If
                        Else
                            Code.MsgBox("Its Already Used :" & Environment.NewLine & result,
                                        Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Return True
                        End If
                    Else
                        Return True
                    End If
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("CheckUsed_Accont: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' The group lookup runs even for an empty code, in which case it only clears the group name.
    ''' </summary>
    Private Sub TextBox18_Validated(sender As Object, e As EventArgs) Handles txt_group_code.Validated
        Valid_Group_Code(txt_group_code.Text)
        If txt_group_code.Text <> "" Then
        End If
    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_item_code.KeyPress
        ' Character 32 is the space, so spaces typed into the item code are discarded; pasted text
        ' does not pass through this handler.
        If Asc(e.KeyChar) = 32 Then
            e.Handled = True
        End If
    End Sub


    Private Sub TextBox15_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox15.KeyPress
        ' Only codes 45 to 57 pass, which are '-', '.', '/' and the digits; backspace, code 8, is
        ' then allowed again.
        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Holds the unit, sales and barcode-type lookup tables that fill_unit_master builds.
    ''' </summary>
    Public Property dst_units() As DataSet

    ''' <summary>
    ''' Runs both queries in one batch; the adapter names the results "unit" and "unit1", a fixed
    ''' barcode table is added, and the table at index 1, the so_sales result, is renamed
    ''' "pricelist".
    ''' </summary>
    Public Sub fill_unit_master()
        Try
            ' ---------- 1) إحضار أسماء الوحدات + الـ Sales ----------
            Dim query As String = "SELECT * FROM sc_unit WHERE ISNULL(active,1) = 1; SELECT * FROM so_sales WHERE ISNULL(active,1) = 1;"

            Using cnn As SqlConnection = Code.GetConnection(60)
                Using cm As New SqlCommand(query, cnn)
                    cm.CommandType = CommandType.Text
                    ' Each call replaces dst_units with a new DataSet rather than adding to the
                    ' old one.
                    dst_units = New DataSet
                    Using da As New SqlDataAdapter(cm)
                        da.Fill(dst_units, "unit")

                    End Using
                End Using


            End Using
            ' ---------- 2) إنشاء جدول نوع الباركود بشكل ثابت ----------
            Dim dtBarcode As New DataTable("barcode")
            dtBarcode.Columns.Add("name", GetType(String))

            ' "In-House" here is the same default barcode type that the price-list code writes
            ' into new rows.
            dtBarcode.Rows.Add("In-House")
            dtBarcode.Rows.Add("Supplier")
            dtBarcode.Rows.Add("Matrix")

            dst_units.Tables.Add(dtBarcode)
            ' If the batch returned only the unit result, index 1 would be the barcode table, and
            ' that table would be renamed instead.
            If dst_units.Tables.Count > 1 Then
                dst_units.Tables(1).TableName = "pricelist"
            End If
        Catch ex As Exception
            Code.MsgBox("fill_unit_master: " & ex.Message, MsgBoxStyle.Critical, "fill_unit_master", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
#Region "Remove_old_Trans"
    ''' <summary>
    ''' Builds a comma-separated list of the positive numeric trn values in price_list, so rows with
    ''' trn 5, null, 0 and 9 give "5,9". Any exception shows a message and returns an empty string.
    ''' </summary>
    Public Function Get_Old_Price_Trn() As String
        Try
            ' Safety
            If dst_item Is Nothing OrElse Not dst_item.Tables.Contains("price_list") Then
                Return String.Empty
            End If

            Dim sb As New Text.StringBuilder(128)

            ' AcceptChanges removes rows marked Deleted from every table, so the loop never reads
            ' a deleted row, but it also accepts all other pending edits in dst_item.
            dst_item.AcceptChanges()

            For Each r As DataRow In dst_item.Tables("price_list").Rows

                Dim v = r("trn")

                If v IsNot Nothing AndAlso IsNumeric(v) Then
                    ' CInt rounds, so 3.6 becomes 4, and a value beyond the Integer range throws
                    ' and returns an empty string through the Catch.
                    Dim tid As Integer = CInt(v)
                    If tid > 0 Then
                        If sb.Length > 0 Then sb.Append(",")
                        sb.Append(tid)
                    End If
                End If
            Next

            Return sb.ToString()

        Catch ex As Exception
            Code.MsgBox("Get_Old_Price_Trn: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return String.Empty
        End Try
    End Function

#End Region


End Class
