' Fills the stationery item master form from the current row of dst_item's sc_mast table, and
' keeps an in-memory price list of barcoded units with a derived unit buy price. It also looks up
' group names in sc_groups and counts an item's uses in sales, purchase and stock tables before a
' delete. The lookup combo boxes (publisher, author, category, school, grade, subject) are loaded
' here, each with an added "Non" row. Creating a new item runs in a fixed order: clear the form,
' load an empty item, take a new code, add a first price row, then resolve the group.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Partial Public Class item_master_stationary
    Inherits MyFrmStyle
    Public Sub refreshdata()

        If dst_item.Tables("sc_mast").Rows.Count > 0 Then
            ' no_row is Position + 1, and every read below uses no_row - 1, so the row shown is
            ' the one at the binding position; for example, position 0 gives no_row 1 and reads
            ' Rows(0).
            Dim no_row As Integer = Me.BindingContext(dst_item.Tables("sc_mast")).Position + 1

            If IsDBNull(dst_item.Tables("sc_mast").Rows(no_row - 1)(0)) = False Then
                txt_item_code.Text = dst_item.Tables("sc_mast").Rows(no_row - 1)(0)
            Else
                txt_item_code.Text = ""
            End If
            If IsDBNull(dst_item.Tables("sc_mast").Rows(no_row - 1)(1)) = False Then
                txt_en_name.Text = dst_item.Tables("sc_mast").Rows(no_row - 1)(1)
            Else
                txt_en_name.Text = ""
            End If
            If IsDBNull(dst_item.Tables("sc_mast").Rows(no_row - 1)(4)) = False Then
                txt_group_code.Text = dst_item.Tables("sc_mast").Rows(no_row - 1)(4)
                ' The group code text is already non-empty here, so calling the Leave handler
                ' directly goes on to Valid_Group_Code and refills txt_group_name from the
                ' database.
                TextBox18_Leave(txt_group_code, New System.EventArgs())
            Else
                txt_group_code.Text = ""
                txt_group_name.Text = ""
            End If
            If IsDBNull(dst_item.Tables("sc_mast").Rows(no_row - 1)(11)) = False Then
                txt_stock_price.Text = dst_item.Tables("sc_mast").Rows(no_row - 1)("stocking price")
            Else
                txt_stock_price.Text = ""
            End If
            If IsDBNull(dst_item.Tables("sc_mast").Rows(no_row - 1)(21)) = False Then
                TextBox15.Text = dst_item.Tables("sc_mast").Rows(no_row - 1)(21)
            Else
                TextBox15.Text = ""
            End If
            If IsDBNull(dst_item.Tables("sc_mast").Rows(no_row - 1)(25)) = False Then
                chk_status.Checked = dst_item.Tables("sc_mast").Rows(no_row - 1)(25)
            Else
                chk_status.Checked = False
            End If

            ' From here on, each null field passes a default to mycon.IsNull: an empty string for
            ' text and False for check boxes.
            cmb_item_type.Text = mycon.IsNull(dst_item.Tables("sc_mast").Rows(no_row - 1)("stock type"), "")
            txt_ar_name.Text = mycon.IsNull(dst_item.Tables("sc_mast").Rows(no_row - 1)("ar_descr"), "")
            chk_open_price.Checked = mycon.IsNull(dst_item.Tables("sc_mast").Rows(no_row - 1)("open_price"), False)
            txt_on_hand.Text = (String.Format(Qty_Format))

            chk_saleable.Checked = mycon.IsNull(dst_item.Tables("sc_mast").Rows(no_row - 1)("saleable"), False)
            chk_patch_ref.Checked = mycon.IsNull(dst_item.Tables("sc_mast").Rows(no_row - 1)("force_batch_ref"), False)
            cmbTaxHeader.SelectedValue = dst_item.Tables("sc_mast").Rows(no_row - 1)("taxHeaderID")
            chk_leasing.Checked = mycon.IsNull(dst_item.Tables("sc_mast").Rows(no_row - 1)("leasing"), False)
            chk_blk_sale_les_buyprice.Checked = mycon.IsNull(dst_item.Tables("sc_mast").Rows(no_row - 1)("sales_less_cost"), False)
            chk_blk_sal_less_stock.Checked = mycon.IsNull(dst_item.Tables("sc_mast").Rows(no_row - 1)("sales_less_stock"), False)
            ' A null supplier code becomes "", which is the value of the "Non" row that
            ' Load_Publisher adds, so the combo lands on that row.
            cmb_publisher.SelectedValue = mycon.IsNull(dst_item.Tables("sc_mast").Rows(no_row - 1)("supp_code"), "")
            txt_product_type.Text = mycon.IsNull(dst_item.Tables("sc_mast").Rows(no_row - 1)("product_type_en"), "")
            txt_ar_description.Text = mycon.IsNull(dst_item.Tables("sc_mast").Rows(no_row - 1)("ar_long_descr"), "")
            txt_ar_name.Text = mycon.IsNull(dst_item.Tables("sc_mast").Rows(no_row - 1)("ar_descr"), "")
            txt_en_description.Text = mycon.IsNull(dst_item.Tables("sc_mast").Rows(no_row - 1)("Long Description"), "")

            If dst_item.Tables.Count > 0 Then
                If dst_item.Tables("images").Rows.Count > 0 Then
                    ' Only the first row of the images table is used, and its Base64 text is
                    ' decoded into a picture; when there is no row or the value is null, pic_logo
                    ' keeps whatever image it already had.
                    Dim dt_image = dst_item.Tables("images").Rows(0)
                    If Not IsNothing(dt_image("item_image")) Then
                        If Not IsDBNull(dt_image("item_image")) Then
                            pic_logo.Image = LanriDex.LanriDex.Base64ToImage(CStr(dt_image("item_image")))

                        End If

                    End If

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' ADD MORE PRICE CODES TO PRICE_LIST TABLE
    ''' </summary>
    Sub add_new_price_list_record(barcode As String, Barcode_type As String, factor As Double, buy_price As Double, name As String)
        ' Nothing is done while dt_price_list is Nothing. A barcode type that is empty or Nothing
        ' is stored as "In-House".
        If IsNothing(dt_price_list) = False Then
            If (mycon.IsNull(Barcode_type, "") = "") Then
                Barcode_type = "In-House"
            End If

            ' The row is added to the table first and its fields are filled afterwards.
            Dim new_row As DataRow = dt_price_list.Rows.Add

            If dg_price_list.Rows.Count >= 1 Then
                ' When the grid already has rows, the buy_price argument is not used. The price is
                ' the unit cost of the row with the highest factor; for example, a row with factor
                ' 12 and buy_price 24 gives 24 / 12 = 2. A null factor counts as 1.
                Dim last_record As DataRow() = dt_price_list.Select("", "factor desc")
                If last_record.Length > 0 Then
                    new_row("factor") = factor
                    new_row("buy_price") = mycon.IsNull(last_record(0)("buy_price"), 0) / mycon.IsNull(last_record(0)("factor"), 1)
                End If

            Else
                ' This branch runs when the grid is empty, and it uses the passed factor and buy
                ' price unchanged.
                new_row("factor") = factor
                new_row("buy_price") = buy_price
            End If

            new_row("barcode") = barcode

            new_row("barcode_type") = Barcode_type
            new_row("unit") = "PCS"
            new_row("caption") = name
            new_row("calories") = 0
            new_row("fat") = 0
            new_row("carbs") = 0
            new_row("protein") = 0
            ' AcceptChanges on the whole dst_item dataset marks every row in its tables as
            ' Unchanged, including the row just added, so the row state no longer shows that it is
            ' new.
            dst_item.AcceptChanges()

            DataGridView1.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Builds a first price row for a new item without arguments. The barcode is generated from the
    ''' current item type, the factor is 1 and no caption is set.
    ''' </summary>
    Sub add_new_price_list_record()


        If IsNothing(dt_price_list) = False Then
            Dim barcode As String
            Dim Barcode_type As String
            Select Case cmb_item_type.Text
                ' The weighed item types take a barcode of Weight_Barcode_Length; every other type
                ' uses Stock_Barcode_Length.
                Case "Weighed", "Weighed Assembly"
                    barcode = Generate_Barcode(Connect, cmb_item_type.Text, Weight_Barcode_Length)
                Case Else
                    barcode = Generate_Barcode(Connect, cmb_item_type.Text, Stock_Barcode_Length)
            End Select


            Dim factor As Double
            Dim buy_price As Double
            Barcode_type = "In-House"

            factor = 1

            Dim new_row As DataRow = dt_price_list.Rows.Add

            If dg_price_list.Rows.Count >= 1 Then
                ' Same derivation as in the overload above: the highest-factor row's buy_price
                ' divided by its factor, with a null factor counted as 1.
                Dim last_record As DataRow() = dt_price_list.Select("", "factor desc")
                If last_record.Length > 0 Then
                    new_row("factor") = factor
                    new_row("buy_price") = mycon.IsNull(last_record(0)("buy_price"), 0) / mycon.IsNull(last_record(0)("factor"), 1)
                End If

            Else
                new_row("factor") = factor
                ' buy_price is never assigned in this overload, so on an empty grid the row gets
                ' the Double default of 0.
                new_row("buy_price") = buy_price
            End If

            new_row("barcode") = barcode

            new_row("barcode_type") = Barcode_type
            new_row("unit") = "PCS"
            new_row("calories") = 0
            new_row("fat") = 0
            new_row("carbs") = 0
            new_row("protein") = 0

            dst_item.AcceptChanges()
            DataGridView1.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Returns the price_code column of the first price_list row that matches barcode, unit and
    ''' barcode type. When no row matches, or an error is shown, the function ends without a Return
    ''' and yields the Decimal default 0.
    ''' </summary>
    Public Function Get_Row_Price(barcode As String, price_code As String, unit As String, barcode_type As String) As Decimal
        Try
            Dim row() As DataRow = dst_item.Tables("price_list").Select("barcode='" + barcode + "' and unit='" + unit + "' and barcode_type='" + barcode_type + "'")
            If row.Length > 0 Then
                Return CDec(row(0)(price_code))

            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", vbCritical, vbExclamation, vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Starts a new item. The form is cleared and an empty item is loaded before a new code is
    ''' taken for Branch_Code. The first price row is added after that, so its barcode length
    ''' follows whatever item type the cleared form shows.
    ''' </summary>
    Public Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        txt_on_hand.ReadOnly = False
        txt_item_code.[ReadOnly] = False


        clearall()
        find_item_by_item_code("", False)
        txt_item_code.Text = LanriDex.LanriDex.Get_New_Inv_Item_Code(Branch_Code)

        txt_item_code.[ReadOnly] = False
        add_new_price_list_record()
        Valid_Group_Code(txt_group_code.Text)

        txt_item_code.[ReadOnly] = False

        txt_en_name.Focus()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If IsNothing(dst_item) = False Then
            If txt_item_code.Text <> "" Then
                Dim supp As New PO_SUPP_POP
                ' The dialog works on a copy. Only an OK result replaces dst_item with the
                ' dialog's dataset, so a cancel leaves the form's data as it was.
                supp.dst_item = dst_item.Copy
                If supp.ShowDialog = Windows.Forms.DialogResult.OK Then
                    dst_item = supp.dst_item
                End If
            End If
        End If

    End Sub

    Private Sub TextBox18_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_group_code.Leave
        ' An empty code clears the name without a database call.
        If txt_group_code.Text <> "" Then
            Valid_Group_Code(txt_group_code.Text)
        Else
            txt_group_name.Text = ""
        End If
    End Sub

    Sub Valid_Group_Code(ByVal Group_Code As String)
        Dim sql As String
        Dim con As SqlClient.SqlConnection = Nothing
        Dim sc As SqlClient.SqlCommand = Nothing
        Try

            ' The name is cleared first, so a code with no match in sc_groups leaves it empty.
            txt_group_name.Text = ""
            con = GetConnection(60)

            sql = "select name  from sc_groups where code=@code"
            sc = New SqlClient.SqlCommand(sql, con)
            ' A Nothing code is sent as "" to the parameterised query.
            sc.Parameters.AddWithValue("@code", If(Group_Code, ""))

            Dim dt As New DataTable
            dt.Load(sc.ExecuteReader)
            If dt.Rows.Count > 0 Then
                txt_group_name.Text = dt.Rows(0)("name")
            End If
            con.Close()
            con.Dispose()
            sc.Dispose()
            dt.Dispose()
        Catch sqlexc As SqlException

            ' Only a SqlException is caught and shown; any other exception goes up to the caller.
            MsgBox(sqlexc.Message, "error", vbOKOnly, vbCritical, vbOKOnly)

        Finally
            ' The Finally block disposes the command and connection again. A second Dispose on
            ' these objects has no further effect, and it covers the path where the query throws.
            If sc IsNot Nothing Then sc.Dispose()
            If con IsNot Nothing Then con.Dispose()
        End Try
    End Sub
    Private Sub txt_item_code_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_item_code.GotFocus
        ' Saves the code as it was before the user edits it.
        old_item_code = txt_item_code.Text


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try

            ' The usage check runs first. When it returns True (the item is used and not cleared
            ' for delete, or the check failed), the delete stops there.
            If CheckUsed_Accont(txt_item_code.Text, True, True) Then Exit Sub

            ' If a used item was already confirmed in the usage check, the user is asked again
            ' here. The rights check follows, and only then does Delete_Item run.
            If MsgBox("Are You Sure You Want Delete This Record?", "", vbYesNo, vbExclamation, vbOKOnly) = vbYes Then


                If GetRights(Rights.allow_delete_item_master_Permanently, True) = True Then

                    If Not Delete_Item(txt_item_code.Text) Then Exit Sub
                    clearall()
                    ' After a delete the form is cleared and item code "0" is loaded.
                    find_item_by_item_code("0", False)
                    MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, vbExclamation, vbOKOnly)
                End If
            End If
        Catch sqlexc As SqlException
            MsgBox(sqlexc.Message, "error", vbOKOnly, vbCritical, vbOKOnly)

        End Try
    End Sub

    ''' <summary>
    ''' Returns False when no table refers to the item, or when the user confirms the delete and
    ''' GetRights allows it. It returns True when the item is used, and when show_msg is off a used
    ''' item returns True with no prompt.
    ''' </summary>
    Public Function CheckUsed_Accont(ByVal item_code As String, ByVal show_msg As Boolean, ByVal chek_permision As Boolean) As Boolean
        Try
            Dim acc_info As String = Nothing


            Dim con As SqlConnection = Connect()
            Dim sql As String
            ' sql starts as Nothing, and VB string concatenation treats that as empty. The batch
            ' holds twelve SELECTs, each returning one row with a count and a label.
            sql += "select count(*) as counter,'POS Bill' as used from Transactions where item_code=@item_code;"
            sql += "select count(*) as counter,'Purchase Order' as used from po_po_detail where item_code=@item_code;"
            sql += "select count(*) as counter,'Goods Receipt Note' as used from po_grn_detail where item_code=@item_code;"
            sql += "select count(*) as counter,'Purchase Return'  as used from po_pr_detail where item_code=@item_code;"
            ' Sales detail rows are told apart by their header's doc_type: SO and QU for so_so,
            ' IN, CM and CR for so_in. Stock rows use ST and SA in sc_stDL.
            sql += "select count(*) as counter,'Sales Order'  as used  from so_so_detail where item_code=@item_code and doc_ref in  (select doc_ref from so_so_header where so_so_header.doc_ref=so_so_detail.doc_ref and  doc_type = 'SO');"
            sql += "select count(*) as counter,'Quotation'  as used  from so_so_detail where item_code=@item_code and doc_ref in  (select doc_ref from so_so_header where so_so_header.doc_ref=so_so_detail.doc_ref and  doc_type = 'QU');"
            sql += "select count(*) as counter,'Sales Invoice'  as used  from so_in_detail where item_code=@item_code and doc_ref in  (select doc_ref from so_in_header where so_in_header.doc_ref=so_in_detail.doc_ref and  doc_type = 'IN');"
            sql += "select count(*) as counter,'Cash Memo'  as used  from so_in_detail where item_code=@item_code and doc_ref in  (select doc_ref from so_in_header where so_in_header.doc_ref=so_in_detail.doc_ref and  doc_type = 'CM');"
            sql += "select count(*) as counter,'Cash Memo Return'  as used  from so_in_detail where item_code=@item_code and doc_ref in  (select doc_ref from so_in_header where so_in_header.doc_ref=so_in_detail.doc_ref and  doc_type = 'CR');"

            sql += "select count(*) as counter,'Package Item'  as used  from sc_packages_items where item_code=@item_code;"

            sql += "select count(*) as counter,'Stock Take'  as used  from sc_stDL where item=@item_code and doc_type = 'ST';"
            sql += "select count(*) as counter,'Stock Adjustment'  as used  from sc_stDL where item=@item_code and doc_type = 'SA';"
            Dim sc As New SqlCommand(sql, con)
            sc.Parameters.AddWithValue("@item_code", item_code)
            Dim dst As New DataSet
            Dim da As New SqlDataAdapter(sc)
            da.Fill(dst)
            ' Fill puts each SELECT into its own table. The tables are merged into the first one
            ' so that a single loop can read every count.
            For Each dt As DataTable In dst.Tables
                dst.Tables(0).Merge(dt, True)
            Next

            For Each row As DataRow In dst.Tables(0).Rows
                If row("counter") > 0 Then

                    ' Each non-zero count adds a line such as "Purchase Order  3 Record". acc_info
                    ' stays Nothing only when every count is zero.
                    acc_info = String.Concat(acc_info, row("used"), "  ", row("counter"), " Record", vbNewLine)

                End If
            Next
            If IsNothing(acc_info) Then
                Return False
            Else


                If show_msg Then
                    If chek_permision Then
                        If MsgBox("Its Already Used :" + vbNewLine + acc_info + "  ,Are you sure want to delete it?", "", vbYesNo, vbExclamation, vbOKOnly) = vbYes Then
                            ' A Yes answer plus delete rights returns False, which lets the caller
                            ' go on to delete a used item.
                            If mycon.IsNull(GetRights(Rights.allow_delete_item_master_Permanently, True), 0) Then
                                Return False
                            End If

                        End If

                    Else

                        MsgBox("Its Already Used :" + vbNewLine + acc_info, Nothing, Nothing, vbExclamation, vbOKOnly)
                    End If
                End If
                Return True

            End If

        Catch ex As Exception
            ' After an exception the function returns True, so the caller stops as for a used
            ' item.
            MsgBox(ex.Message, "Error", vbCritical, vbExclamation, vbOKOnly)
            Return True

        End Try
    End Function
    Private Sub TextBox18_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_group_code.Validated
        ' WinForms raises Validated after Leave, so leaving the field runs the group lookup a
        ' second time. Here an empty code is looked up too, after the name has been cleared.
        Valid_Group_Code(txt_group_code.Text)
        If txt_group_code.Text <> "" Then

        End If

    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_item_code.KeyPress
        ' Blocks typed spaces (character code 32) in the item code.
        If Asc(e.KeyChar) = 32 Then
            e.Handled = True
        End If
    End Sub


    Private Sub TextBox15_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox15.KeyPress
        ' Lets through only character codes 45 to 57, which are '-', '.', '/' and the digits 0 to
        ' 9. Backspace (8) is then let through again so that editing still works.
        If (Asc(e.KeyChar) < 45 _
                    Or Asc(e.KeyChar) > 57) Then
            e.Handled = True
        End If

        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If
    End Sub


#Region "cateogory"
    Dim _dst_units As DataSet
    ''' <summary>
    ''' Plain get/set over _dst_units.
    ''' </summary>
    Public Property dst_units() As DataSet
        Get
            Return _dst_units
        End Get
        Set(ByVal value As DataSet)
            _dst_units = value
        End Set
    End Property

    Public Sub Load_Publisher()

        Try


            Dim sql As String = "select publusher_code,name from sc_stationary_publisher;"
            Dim sc As SqlClient.SqlCommand
            ' Connect() supplies the connection for the adapter.
            sc = New SqlClient.SqlCommand(sql, Connect)
            sc.CommandType = CommandType.Text
            Dim dst As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(sc)
            da.Fill(dst, "unit")
            sc.Dispose()
            da.Dispose()
            ' Appends a placeholder row with code "" and name "Non", then selects it, so a new or
            ' empty item shows "Non".
            dst.Tables(0).Rows.Add("", "Non")
            cmb_publisher.DataSource = dst.Tables(0)
            cmb_publisher.DisplayMember = "name"
            cmb_publisher.ValueMember = "publusher_code"
            cmb_publisher.SelectedValue = ""
        Catch ex As Exception
            MsgBox(ex.Message, "Error", vbCritical, vbExclamation, vbOKOnly)

        End Try
    End Sub
    Public Sub Load_Auther()

        Try


            Dim sql As String = "select author_code,name  from sc_stationary_author;"
            Dim sc As SqlClient.SqlCommand
            sc = New SqlClient.SqlCommand(sql, Connect)
            sc.CommandType = CommandType.Text
            Dim dst As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(sc)
            da.Fill(dst, "auther")
            sc.Dispose()
            da.Dispose()
            ' Rows.Add with a single value fills only the first column, author_code, so this row's
            ' name is left empty. Unlike the other loaders, no SelectedValue is set here.
            dst.Tables(0).Rows.Add("Non")
            cmb_author.DataSource = dst.Tables(0)
            cmb_author.DisplayMember = "name"
            cmb_author.ValueMember = "author_code"
        Catch ex As Exception
            MsgBox(ex.Message, "Error", vbCritical, vbExclamation, vbOKOnly)

        End Try
    End Sub
    Public Sub Load_category()

        Try


            Dim sql As String = "select sc_category_id, sc_category_en_name, sc_category_ar_name from sc_stationary_categories ;"
            Dim sc As SqlClient.SqlCommand
            sc = New SqlClient.SqlCommand(sql, Connect)
            sc.CommandType = CommandType.Text
            Dim dst As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(sc)
            da.Fill(dst, "unit")
            sc.Dispose()
            da.Dispose()
            ' The placeholder has id "0" and is selected at load time, so "0" stands for no
            ' category.
            dst.Tables(0).Rows.Add("0", "Non")
            cmb_category.DataSource = dst.Tables(0)
            cmb_category.DisplayMember = "sc_category_en_name"
            cmb_category.ValueMember = "sc_category_id"
            cmb_category.SelectedValue = "0"
        Catch ex As Exception
            MsgBox(ex.Message, "Error", vbCritical, vbExclamation, vbOKOnly)

        End Try
    End Sub
    Public Sub Load_school()

        Try


            Dim sql As String = "select school_id, school_en_name, school_ar_name from sc_stationary_school ;"
            Dim sc As SqlClient.SqlCommand
            sc = New SqlClient.SqlCommand(sql, Connect)
            sc.CommandType = CommandType.Text
            Dim dst As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(sc)
            da.Fill(dst, "school")
            sc.Dispose()
            da.Dispose()
            ' Same placeholder pattern: school id "0" named "Non", selected at load time.
            dst.Tables(0).Rows.Add("0", "Non")
            cmb_school.DataSource = dst.Tables(0)
            cmb_school.DisplayMember = "school_en_name"
            cmb_school.ValueMember = "school_id"
            cmb_school.SelectedValue = "0"
        Catch ex As Exception
            MsgBox(ex.Message, "Error", vbCritical, vbExclamation, vbOKOnly)

        End Try
    End Sub
    Public Sub Load_grade()

        Try


            Dim sql As String = "select id, name_en, name_ar, school_id from sc_stationary_grade ;"
            Dim sc As SqlClient.SqlCommand
            sc = New SqlClient.SqlCommand(sql, Connect)
            sc.CommandType = CommandType.Text
            Dim dst As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(sc)
            da.Fill(dst, "grade")
            sc.Dispose()
            da.Dispose()
            ' The placeholder fills only id and name_en, so its school_id stays null.
            dst.Tables(0).Rows.Add("0", "Non")
            cmb_grade.DataSource = dst.Tables(0)
            cmb_grade.DisplayMember = "name_en"
            cmb_grade.ValueMember = "id"
            cmb_grade.SelectedValue = "0"
        Catch ex As Exception
            MsgBox(ex.Message, "Error", vbCritical, vbExclamation, vbOKOnly)

        End Try
    End Sub
    Public Sub Load_subject()

        Try


            Dim sql As String = "select id, name_en, name_ar from sc_stationary_subject ;"
            Dim sc As SqlClient.SqlCommand
            sc = New SqlClient.SqlCommand(sql, Connect)
            sc.CommandType = CommandType.Text
            Dim dst As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(sc)
            da.Fill(dst, "sc_stationary_subject")
            sc.Dispose()
            da.Dispose()
            ' Subject placeholder "0"/"Non", selected by default like the other lookups.
            dst.Tables(0).Rows.Add("0", "Non")
            cmb_subject.DataSource = dst.Tables(0)
            cmb_subject.DisplayMember = "name_en"
            cmb_subject.ValueMember = "id"
            cmb_subject.SelectedValue = "0"
        Catch ex As Exception
            MsgBox(ex.Message, "Error", vbCritical, vbExclamation, vbOKOnly)

        End Try
    End Sub

#End Region


End Class
