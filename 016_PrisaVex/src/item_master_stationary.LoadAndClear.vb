' Backs the item master form: the load handler reads system parameters into shared fields, fills
' the lookup lists and, for the stationary business type, the extra book lookups, and then opens
' the form on a first item lookup. clearall resets the fields for a new entry using the defaults
' that load stored, so load must run first. check_Weighed_item uses the weight barcode length read
' at load to check the price list before saving. Update_Open_Stock posts the opening quantity on a
' command that the caller supplies.
Imports System.Data.SqlClient
Partial Public Class item_master_stationary
    Inherits MyFrmStyle

    Public Function Connect() As SqlConnection
        Return GetConnection(60)
    End Function
    ''' <summary>
    ''' Set at load from the "stockbarcodelength" parameter and falls back to 13 through IsNull when
    ''' the parameter has no value.
    ''' </summary>
    Public Property Stock_Barcode_Length As Integer
    ''' <summary>
    ''' Writes the opening quantity as a stock-take header plus one line on the caller's command, in
    ''' unit "PCS" with factor 1, at the default location. Errors are shown in a message box and then
    ''' rethrown, so the caller's save does not go on after a failure.
    ''' </summary>
    Sub Update_Open_Stock(cmd As SqlCommand, item_code As String, qty As Double, avg_code As Double, item_name As String)
        Try
            ' A read-only on-hand box means no opening stock may be posted, so the method returns
            ' without writing anything.
            If txt_on_hand.ReadOnly = True Then Exit Sub
            Dim doctype As String = "P"
            ' The document number comes from the caller's command, so it shares a connection with
            ' the header and line written below.
            Dim docno As String = Auto_Generate(cmd, "ST")
            Dim dst As New cl_stock_take
            dst.Save_Header(cmd, doctype, docno, Format(Now, GlobalDatedFromat), "ST", "", Default_Location_Code, "", "", usr_id)
            ' Quantity 10 gives one line of 10 "PCS" at factor 1; the cost comes from txt_avg_cost
            ' and falls back to 0.
            dst.Add_Item(cmd, doctype, Format(Now, GlobalDatedFromat), docno, "ST", item_code, qty, "PCS", 1, avg_code, item_name, "", item_code, 0, Default_Location_Code, IsNull(txt_avg_cost.Text, 0), False)
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
    Public Sub Item_Master_prod_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Keeps the designer from running the parameter and database lookups below.
        If Me.DesignMode = True Then Exit Sub
        LoadTaxHeaders(cmbTaxHeader)
        defaultitemclass = IsNull(get_system_parameter_value("default_item_master_class"), "Stocking")
        itemmastercodeformat = IsNull(get_system_parameter_value("itemmastercodeformat"), "000000")

        ' check_Weighed_item reads this limit; the default is 5 characters.
        Weight_Barcode_Length = IsNull(get_system_parameter_value("weightbarcodelength"), 5)
        Stock_Barcode_Length = IsNull(get_system_parameter_value("stockbarcodelength"), 13)
        ' Text drawn with this format is centred, sits at the bottom edge, and an overlong text is
        ' shortened with an ellipsis in the middle.
        frmt = New StringFormat
        frmt.Alignment = StringAlignment.Center
        frmt.LineAlignment = StringAlignment.Far
        frmt.Trimming = StringTrimming.EllipsisPath
        TabControl1.TabPages.Remove(tb_package)
        TabControl1.TabPages.Remove(tb_promotion)

        fill_unit_master()
        Button10.Enabled = False
        cmb_item_type.Text = defaultitemclass
        ' Binds to the second table of dst_units, which fill_unit_master must fill first.
        cmb_price_list.DataSource = dst_units.Tables(1)
        cmb_price_list.ValueMember = "price_code"
        cmb_price_list.DisplayMember = "name"
        cmb_price_list.SelectedValue = Default_Price_List_code
        ' DoEvents between the lookup loads lets the form repaint while each list fills.
        If Business_type = LanriDex.LanriDex.BusinessType.Stationary Then
            SplitContainer1.Panel1Collapsed = False
            Application.DoEvents()
            Load_Publisher()
            Application.DoEvents()
            Load_language()
            Application.DoEvents()
            Load_category()
            Application.DoEvents()
            Load_school()
            Application.DoEvents()
            Load_grade()
            Application.DoEvents()
            Load_subject()
            Application.DoEvents()
            Load_book_type()
            Application.DoEvents()
            Load_Auther()
        Else
            SplitContainer1.Panel1Collapsed = True

        End If
        find_item_by_item_code("0", False)
        Button1.Enabled = False
        txt_item_code.ReadOnly = False
        Set_OpenDialogFilter(OpenFileDialog3)
    End Sub
    Private Sub txt_group_code_DoubleClick(sender As Object, e As System.EventArgs) Handles txt_group_code.DoubleClick
        Using dd As New frm_select_item_group
            If dd.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The node Name is used as the group code and the node Text as its display name.
                txt_group_code.Text = dd.TreeView1.SelectedNode.Name
                txt_group_name.Text = dd.TreeView1.SelectedNode.Text
                Valid_Group_Code(txt_group_code.Text)
            End If
        End Using
    End Sub

    Private Sub TextBox15_Leave(sender As Object, e As EventArgs) Handles TextBox15.Leave
        ' An empty box is allowed; text such as "12a" is cleared and focus is sent back.
        If TextBox15.Text <> "" Then
            If IsNumeric(TextBox15.Text) = False Then
                MsgBox("Sorry Numaric Value Expected", "Numaric", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                TextBox15.Text = ""
                TextBox15.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike load, this enables Button10 and leaves Button1 disabled, ready for a new item.
    ''' </summary>
    Sub clearall()
        txt_avg_cost.ReadOnly = False
        Button1.Enabled = False
        Button10.Enabled = True
        cmb_item_type.Enabled = True
        txt_item_code.Text = ""
        txt_en_name.Text = ""
        txt_group_name.Text = ""
        txt_stock_price.Text = 0
        TextBox15.Text = ""

        txt_group_code.Text = Default_Group_Code
        txt_ar_name.Text = ""
        chk_status.Checked = False
        txt_on_hand.Text = 0
        ListBox1.Items.Clear()
        cmb_item_type.Text = defaultitemclass
        txt_avg_cost.Text = 0
        ' If reading the default VAT mode or selecting it throws, the tax header is left with no
        ' selection instead.
        Try
            cmbTaxHeader.SelectedValue = get_system_parameter_value("default_vat_mode")
        Catch ex As Exception
            cmbTaxHeader.SelectedValue = DBNull.Value
        End Try
        chk_saleable.Checked = True
        pic_logo.Image = Nothing
        chk_patch_ref.Checked = True
        chk_leasing.Checked = False
        cmb_publisher.SelectedValue = ""
        cmb_category.SelectedValue = "0"
        cmb_language.SelectedValue = "0"
        txt_ar_description.Text = ""
        txt_en_description.Text = ""


    End Sub

    ''' <summary>
    ''' Returns True for types that are not weighed and when no price list exists; otherwise one
    ''' barcode over the limit blocks the save.
    ''' </summary>
    Function check_Weighed_item() As Boolean
        Select Case cmb_item_type.Text
            Case "Weighed", "Weighed Assembly"
                If IsNothing(dt_price_list) = False Then
                    For Each row As DataRow In dt_price_list.Rows
                        ' Deleted rows are skipped because reading a field of a deleted row
                        ' throws.
                        If row.RowState = DataRowState.Deleted Then Continue For
                        ' With a limit of 5, the barcode "123456" has 6 characters, so it fails
                        ' the check.
                        If row("barcode").ToString.Length > Weight_Barcode_Length Then
                            MsgBox("Can not update Weighed item barcode more than " & Weight_Barcode_Length & " CHAR,please re-generate barcode", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Return False
                        End If
                    Next
                End If
        End Select
        Return True
    End Function
End Class
