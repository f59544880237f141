' Loads the current item row into the form's controls, adds rows to the item's price list, and
' guards item deletion by counting where the item is used across transaction tables. refreshdata
' reads the row at the binding position of dst_item's sc_mast table and calls the group-code Leave
' handler, which runs Valid_Group_Code to fill the group name from the database. The new-item
' button clears the form, assigns a new item code and then adds a first price-list row whose
' barcode is generated from the current item type. Deletion runs CheckUsed_Accont, a confirmation
' prompt, a rights check and Delete_Item in that order, and any of them can stop it.
' fill_unit_master builds dst_units with unit, pricelist and a fixed barcode-type table.
Imports System.Data.SqlClient
Imports LanriDex
Partial Public Class Item_Master_Pharmacy
    Inherits PrisaVex.MyFrmStyle

#Region "properities"

    ''' <summary>
    ''' Copies the columns of the sc_mast row at the current BindingContext position into the
    ''' controls, turning DBNull into empty text or an unchecked box; when sc_mast has no rows,
    ''' nothing is changed.
    ''' </summary>
    Sub refreshdata()

        If dst_item.Tables("sc_mast").Rows.Count > 0 Then
            ' ind is the position plus one and every read uses ind - 1, so the row read is exactly
            ' the binding position; for example, position 0 gives ind 1 and reads Rows(0).
            Dim ind As Integer = Me.BindingContext(dst_item.Tables("sc_mast")).Position + 1
            If Not IsDBNull(dst_item.Tables("sc_mast").Rows(ind - 1).Item(0)) Then
                txt_item_code.Text = dst_item.Tables("sc_mast").Rows(ind - 1).Item(0)
            Else
                txt_item_code.Text = ""
            End If
            If Not IsDBNull(dst_item.Tables("sc_mast").Rows(ind - 1).Item(1)) Then
                txt_item_name.Text = dst_item.Tables("sc_mast").Rows(ind - 1).Item(1)
            Else
                txt_item_name.Text = ""
            End If
            If Not IsDBNull(dst_item.Tables("sc_mast").Rows(ind - 1).Item(2)) Then
                TextBox3.Text = dst_item.Tables("sc_mast").Rows(ind - 1).Item(2)
            Else
                TextBox3.Text = ""
            End If

            If Not IsDBNull(dst_item.Tables("sc_mast").Rows(ind - 1).Item(4)) Then
                txt_group_code.Text = dst_item.Tables("sc_mast").Rows(ind - 1).Item(4)
                ' Calling the Leave handler directly reuses its lookup, so txt_group_name matches
                ' the loaded code without waiting for focus to leave the box.
                TextBox18_Leave(txt_group_code, New System.EventArgs())
            Else
                txt_group_code.Text = ""
                txt_group_name.Text = ""
            End If

            If Not IsDBNull(dst_item.Tables("sc_mast").Rows(ind - 1).Item(11)) Then

                txt_stock_price.Text = dst_item.Tables("sc_mast").Rows(ind - 1).Item("stocking price")
            Else
                txt_stock_price.Text = ""
            End If

            If Not IsDBNull(dst_item.Tables("sc_mast").Rows(ind - 1).Item(21)) Then
                TextBox15.Text = dst_item.Tables("sc_mast").Rows(ind - 1).Item(21)
            Else
                TextBox15.Text = ""
            End If

            If Not IsDBNull(dst_item.Tables("sc_mast").Rows(ind - 1).Item(25)) Then
                chk_status.Checked = dst_item.Tables("sc_mast").Rows(ind - 1).Item(25)
            Else
                chk_status.Checked = False
            End If

            ' From here on, each field passes a fallback of empty text or False to mycon.IsNull
            ' instead of using an explicit IsDBNull branch as above.
            cmb_item_type.Text = mycon.IsNull(dst_item.Tables("sc_mast").Rows(ind - 1).Item("stock type"), "")
            txt_ar_description.Text = mycon.IsNull(dst_item.Tables("sc_mast").Rows(ind - 1).Item("ar_descr"), "")
            chk_open_price.Checked = mycon.IsNull(dst_item.Tables("sc_mast").Rows(ind - 1).Item("open_price"), False)
            txt_on_hand.Text = mycon.IsNull(dst_item.Tables("sc_mast").Rows(ind - 1).Item("on_hand"), "")
            chk_saleable.Checked = mycon.IsNull(dst_item.Tables("sc_mast").Rows(ind - 1).Item("saleable"), False)
            chk_patch_ref.Checked = mycon.IsNull(dst_item.Tables("sc_mast").Rows(ind - 1).Item("force_batch_ref"), False)
            cmbTaxHeader.SelectedValue = dst_item.Tables("sc_mast").Rows(ind - 1).Item("taxHeaderID")
            chk_leasing.Checked = mycon.IsNull(dst_item.Tables("sc_mast").Rows(ind - 1).Item("leasing"), False)
            chk_blk_sale_les_buyprice.Checked = mycon.IsNull(dst_item.Tables("sc_mast").Rows(ind - 1).Item("sales_less_cost"), False)
            chk_blk_sal_less_stock.Checked = mycon.IsNull(dst_item.Tables("sc_mast").Rows(ind - 1).Item("sales_less_stock"), False)
            If dst_item.Tables.Count > 0 Then
                ' Only the first row of the images table is read, and its item_image text is
                ' decoded from Base64 into pic_logo.
                If dst_item.Tables("images").Rows.Count > 0 Then
                    Dim dr As DataRow = dst_item.Tables("images").Rows(0)
                    If Not IsNothing(dr("item_image")) AndAlso Not IsDBNull(dr("item_image")) Then
                        pic_logo.Image = LanriDex.LanriDex.Base64ToImage(dr("item_image"))
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Appends a price-list row for a given barcode; an empty barcode type becomes In-House, the
    ''' same value listed first in the barcode table built by fill_unit_master.
    ''' </summary>
    Public Sub add_new_price_list_record(ByVal barcode As String, ByVal Barcode_type As String, factor As Double, buy_price As Double, ByVal name As String)
        If Not IsNothing(dt_price_list) Then
            If mycon.IsNull(Barcode_type, "") = "" Then
                Barcode_type = "In-House"
            End If
            ' Rows.Add() with no arguments appends the row to dt_price_list at once, before the
            ' grid row count below is checked.
            Dim dr As DataRow = dt_price_list.Rows.Add()
            If dg_price_list.Rows.Count >= 1 Then
                Dim rows() As DataRow = dt_price_list.Select("", "factor desc")
                If rows.Length > 0 Then
                    dr("factor") = factor
                    ' When the grid already has rows, the buy_price argument is not used; the
                    ' price becomes a per-unit price taken from the row with the highest factor,
                    ' e.g. buy_price 24 with factor 12 gives 2.
                    dr("buy_price") = mycon.IsNull(rows(0)("buy_price"), 0) / mycon.IsNull(rows(0)("factor"), 1)
                End If
            Else
                dr("factor") = factor
                dr("buy_price") = buy_price
            End If
            dr("barcode") = barcode
            dr("barcode_type") = Barcode_type
            dr("unit") = "PCS"
            dr("caption") = name
            dr("calories") = 0
            dr("fat") = 0
            dr("carbs") = 0
            dr("protein") = 0
            ' AcceptChanges marks every row of dst_item as Unchanged, so the new row carries no
            ' Added state for any update that is driven by row state.
            dst_item.AcceptChanges()
            DataGridView1.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Overload that generates the barcode itself and always sets the barcode type to In-House,
    ''' leaving caption unset.
    ''' </summary>
    Public Sub add_new_price_list_record()
        If Not IsNothing(dt_price_list) Then
            Dim new_barcode As String

            Select Case cmb_item_type.Text
                ' Weighed item types get a barcode of Weight_Barcode_Length, and every other type
                ' gets one of Stock_Barcode_Length.
                Case "Weighed", "Weighed Assembly"
                    new_barcode = Code.Generate_Barcode(Connect, cmb_item_type.Text, Weight_Barcode_Length)

                Case Else
                    new_barcode = Code.Generate_Barcode(Connect, cmb_item_type.Text, Stock_Barcode_Length)
            End Select

            Dim factor As Double = 1
            ' An uninitialised Double is 0, so the first row of an empty list gets a buy price of
            ' 0.
            Dim buy_price As Double
            Dim dr As DataRow = dt_price_list.Rows.Add()
            If dg_price_list.Rows.Count >= 1 Then
                Dim rows() As DataRow = dt_price_list.Select("", "factor desc")
                If rows.Length > 0 Then
                    dr("factor") = factor
                    dr("buy_price") = mycon.IsNull(rows(0)("buy_price"), 0) / mycon.IsNull(rows(0)("factor"), 1)
                End If
            Else
                dr("factor") = factor
                dr("buy_price") = buy_price
            End If
            dr("barcode") = new_barcode
            dr("barcode_type") = "In-House"
            dr("unit") = "PCS"
            dr("calories") = 0
            dr("fat") = 0
            dr("carbs") = 0
            dr("protein") = 0
            dst_item.AcceptChanges()
            DataGridView1.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Returns the column named by price_code from the first price_list row that matches barcode,
    ''' unit and barcode type; with no match, or after the error message, the function ends without
    ''' Return and yields 0.
    ''' </summary>
    Function Get_Row_Price(ByVal barcode As String, ByVal price_code As String, ByVal unit As String, barcode_type As String) As Decimal
        Try
            Dim rows() As DataRow = dst_item.Tables("price_list").Select("barcode='" & barcode & "' and unit='" & unit & "' and barcode_type='" & barcode_type & "'")
            If rows.Length > 0 Then
                Return rows(0).Item(price_code)
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Starts a new item; the new code is written only after clearall and find_item_by_item_code
    ''' have run, so it is the value left in the box.
    ''' </summary>
    Public Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        'new item
        txt_on_hand.ReadOnly = False
        txt_item_code.ReadOnly = False

        clearall()
        find_item_by_item_code("", False)

        txt_item_code.Text = LanriDex.LanriDex.Get_New_Inv_Item_Code(Code.Branch_Code)

        txt_item_code.ReadOnly = False


        ' The generated barcode depends on cmb_item_type.Text as it stands after the reset above.
        add_new_price_list_record()
        Valid_Group_Code((txt_group_code.Text))
        txt_item_code.ReadOnly = False
        txt_item_name.Focus()


    End Sub

    ''' <summary>
    ''' The dialog works on a copy of dst_item, and only an OK result replaces dst_item with the
    ''' dialog's dataset, so a cancel leaves the form's data as it was.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If Not IsNothing(dst_item) Then
            If txt_item_code.Text = "" Then Exit Sub

            Dim pp As New PO_SUPP_POP
            pp.dst_item = dst_item.Copy
            If pp.ShowDialog = Windows.Forms.DialogResult.OK Then
                dst_item = pp.dst_item
            End If
        End If
    End Sub

    Private Sub TextBox18_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_group_code.Leave
        If txt_group_code.Text <> "" Then
            Valid_Group_Code((txt_group_code.Text))
        Else
            txt_group_name.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Clears the group name first, so an unknown code leaves it blank; the code is passed as a
    ''' parameter, with Nothing turned into an empty string. Only SqlException is caught.
    ''' </summary>
    Sub Valid_Group_Code(ByVal Group_Code As String)
        Dim Conn As SqlConnection = Nothing
        Dim Comm As SqlCommand = Nothing
        Try
            txt_group_name.Text = ""
            Conn = GetConnection(60)
            Dim Sql_Statment As String = "select name  from sc_groups where code=@code"
            Comm = New SqlCommand(Sql_Statment, Conn)
            Comm.Parameters.AddWithValue("@code", If(Group_Code, ""))
            Dim Tb As New DataTable
            Tb.Load(Comm.ExecuteReader)
            If Tb.Rows.Count > 0 Then
                txt_group_name.Text = Tb.Rows(0).Item("name")
            End If

            Conn.Close()

            Conn.Dispose()
            Comm.Dispose()
            Tb.Dispose()
        Catch myerror As SqlException
            Code.MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            If Comm IsNot Nothing Then Comm.Dispose()
            If Conn IsNot Nothing Then Conn.Dispose()
        End Try
    End Sub

    Private Sub txt_item_code_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_item_code.GotFocus
        ' Keeps the item code as it was when the box received focus.
        old_item_code = txt_item_code.Text
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' before delete the item We must check if this item used in any operation.
        Try

            ' True from the usage check means stop; when it returns False after the user confirms,
            ' the user is asked again below and rights are checked a second time.
            If CheckUsed_Accont(txt_item_code.Text, True, True) = True Then Exit Sub

            '----------------------------------------
            If Code.MsgBox("Are You Sure You Want Delete This Record?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Exit Sub
            If GetRights(Rights.allow_delete_item_master_Permanently, True) = False Then
                Exit Sub
            End If
            If Not Delete_Item(txt_item_code.Text) Then Exit Sub

            clearall()
            ' After a successful delete the form is cleared and reloaded with item code "0".
            find_item_by_item_code("0", False)

            Code.MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        Catch myerror As SqlException
            Code.MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    'before delete the item We must check if this item used in any operation. 
    ' if item used, then this item will not delete
    Public Function CheckUsed_Accont(ByVal item_code As String, Optional ByVal show_msg As Boolean = True, Optional ByVal chek_permision As Boolean = True) As Boolean
        ' Returns True to block deletion and False to allow it. It sends one batch of count
        ' queries, all sharing @item_code, and each query returns one row with a count and a usage
        ' label; sales documents are told apart by the doc_type of their header table.
        Try

            Dim msg As String = Nothing


            Dim Connect As SqlConnection = Me.Connect()

            Dim sql_str As String

            sql_str += "select count(*) as counter,'POS Bill' as used from Transactions where item_code=@item_code;"
            '-----------------------------------------------------------------
            sql_str += "select count(*) as counter,'Purchase Order' as used from po_po_detail where item_code=@item_code;"
            sql_str += "select count(*) as counter,'Goods Receipt Note' as used from po_grn_detail where item_code=@item_code;"
            sql_str += "select count(*) as counter,'Purchase Return'  as used from po_pr_detail where item_code=@item_code;"
            '------------------------------------------------------------------------------
            sql_str += "select count(*) as counter,'Sales Order'  as used  from so_so_detail where item_code=@item_code and doc_ref in  (select doc_ref from so_so_header where so_so_header.doc_ref=so_so_detail.doc_ref and  doc_type = 'SO');"
            sql_str += "select count(*) as counter,'Quotation'  as used  from so_so_detail where item_code=@item_code and doc_ref in  (select doc_ref from so_so_header where so_so_header.doc_ref=so_so_detail.doc_ref and  doc_type = 'QU');"

            sql_str += "select count(*) as counter,'Sales Invoice'  as used  from so_in_detail where item_code=@item_code and doc_ref in  (select doc_ref from so_in_header where so_in_header.doc_ref=so_in_detail.doc_ref and  doc_type = 'IN');"
            sql_str += "select count(*) as counter,'Cash Memo'  as used  from so_in_detail where item_code=@item_code and doc_ref in  (select doc_ref from so_in_header where so_in_header.doc_ref=so_in_detail.doc_ref and  doc_type = 'CM');"
            sql_str += "select count(*) as counter,'Cash Memo Return'  as used  from so_in_detail where item_code=@item_code and doc_ref in  (select doc_ref from so_in_header where so_in_header.doc_ref=so_in_detail.doc_ref and  doc_type = 'CR');"

            sql_str += "select count(*) as counter,'Package Item'  as used  from sc_packages_items where item_code=@item_code;"

            'stock
            sql_str += "select count(*) as counter,'Stock Take'  as used  from sc_stDL where item=@item_code and doc_type = 'ST';"
            sql_str += "select count(*) as counter,'Stock Adjustment'  as used  from sc_stDL where item=@item_code and doc_type = 'SA';"

            Dim comm As New SqlClient.SqlCommand(sql_str, Connect)
            With comm.Parameters
                .AddWithValue("@item_code", item_code)
            End With

            Dim data_s As New DataSet
            Dim data_a As New SqlClient.SqlDataAdapter(comm)
            data_a.Fill(data_s)
            For Each tb As DataTable In data_s.Tables
                ' Merging every result table into table 0 lets one loop read all counts; table 0
                ' itself is also visited by this loop.
                data_s.Tables(0).Merge(tb, True)
            Next
            For Each dr As DataRow In data_s.Tables(0).Rows
                ' Only non-zero counts are added, e.g. "Purchase Order  3 Record"; if none are
                ' found, msg stays Nothing and the function returns False.
                If dr("counter") > 0 Then
                    msg += dr("used") & "  " & dr("counter") & " Record" & vbNewLine
                End If
            Next
            If IsNothing(msg) Then
                Return False
            End If
            ' With show_msg False the function returns True silently; with chek_permision False it
            ' only shows the list and returns True. Otherwise it returns False only when the user
            ' answers Yes and holds the permanent-delete right.
            If show_msg = True Then
                If chek_permision = True Then
                    If Code.MsgBox("Its Already Used :" & vbNewLine & msg & "  ,Are you sure want to delete it?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                        Dim have_permision As Boolean = GetRights(Rights.allow_delete_item_master_Permanently, True)
                        If have_permision = True Then
                            Return False
                        Else
                            Return True
                        End If
                    Else
                        Return True

                    End If
                Else
                    Code.MsgBox("Its Already Used :" & vbNewLine & msg, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If

            End If

            Return True

        Catch ex As Exception
            ' Any failure returns True, so an error while counting blocks the deletion.
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return True
        End Try
    End Function


    Private Sub TextBox18_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_group_code.Validated
        Valid_Group_Code((txt_group_code.Text))
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_item_code.KeyPress
        ' Rejects the space key, so item codes cannot contain spaces.
        If Asc(e.KeyChar) = Keys.Space Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox15_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox15.KeyPress
        ' Only character codes 45 to 57 pass, that is '-', '.', '/' and the digits 0 to 9;
        ' Backspace (code 8) is then allowed again by the next check.
        If ((Asc(e.KeyChar) < 45) Or (Asc(e.KeyChar) > Keys.D9)) Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = Keys.Back Then
            e.Handled = False
        End If
    End Sub
#Region "units"
    Dim _dst_units As DataSet
    ''' <summary>
    ''' Loads active units and active sales rows in one batch, where a null active value counts as
    ''' active. The adapter names the first result "unit" and the second "unit1", and the second is
    ''' renamed "pricelist" below.
    ''' </summary>
    Public Sub fill_unit_master()
        Try
            Dim sql_str As String
            sql_str = "select * from sc_unit where isnull(active,1) =1 ;select * from so_sales where isnull(active,1) = 1 ;"
            'isnull(active,1) = 1 means when active is null or active = 1
            Dim comm As New SqlClient.SqlCommand(sql_str, Connect)
            comm.CommandType = CommandType.Text
            dst_units = New DataSet
            Dim da_unit As New SqlClient.SqlDataAdapter(comm)
            da_unit.Fill(dst_units, "unit")

            ' The barcode table is added after Fill, so Tables(1) is still the second query result
            ' when it is renamed.
            dst_units.Tables.Add("barcode")
            dst_units.Tables("barcode").Columns.Add("name", GetType(String))
            dst_units.Tables("barcode").Rows.Add("In-House")
            dst_units.Tables("barcode").Rows.Add("Supplier")
            dst_units.Tables("barcode").Rows.Add("Matrix")
            comm.Dispose()
            da_unit.Dispose()

            dst_units.Tables(1).TableName = "pricelist"
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Property dst_units As DataSet
        Get
            Return _dst_units
        End Get
        Set(ByVal value As DataSet)
            _dst_units = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Builds a comma-separated list of the positive numeric trn values in price_list, e.g. values
    ''' 5, 0 and 12 give "5,12". It returns Nothing when there are no such values or after an error.
    ''' AcceptChanges runs first and commits any pending row edits in dst_item.
    ''' </summary>
    Function Get_Old_Price_Trn() As String
        Try
            dst_item.AcceptChanges()
            Dim Trns As String
            For Each dr As DataRow In dst_item.Tables("price_list").Rows
                If IsNumeric(dr("trn")) = True Then
                    If dr("trn") > 0 Then
                        If IsNothing(Trns) Then
                            Trns = dr("trn")
                        Else
                            Trns = Trns & "," & dr("trn")

                        End If
                    End If
                End If
            Next
            Return Trns
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
End Class
