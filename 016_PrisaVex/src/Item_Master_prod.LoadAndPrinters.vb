' Code for the item master form covering its start-up setup, the kitchen-printer tree, the
' modifier-group list, a few field handlers, resetting the form and checking weighed-item
' barcodes. On load, system parameters are read into form fields, combo boxes are bound, and the
' printer tree is built. loadPrinter prepares the shared ImageList and calls LoadPrintersTree,
' which marks each printer with the "on" or "off" icon. NodeMouseClick flips those icons.
' SaveItemPrinters rewrites an item's printer links inside a connection and transaction that the
' caller supplies. clearall and check_Weighed_item read the defaults and barcode length that the
' load handler stored.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Web.ModelBinding
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports SolviLorDatabaseManager
Imports MaxMail.Community.Mail.Rfc822

Partial Public Class Item_Master_prod
    Inherits MyFrmStyle

    Sub Item_Master_prod_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' Skips all database work while the form is open in the designer, where connections
            ' and system parameters are not available.
            If Me.DesignMode OrElse LicenseManager.UsageMode = LicenseUsageMode.Designtime Then
                Exit Sub
            End If

            LoadItemTypes()
            fill_unit_master()

            LoadTaxHeaders(cmbTaxHeader)

            ' The second argument of each IsNull call is the fallback used for that system
            ' parameter: "Stocking", "000000", 5, 13 and 0.
            defaultitemclass = IsNull(get_system_parameter_value("default_item_master_class"), "Stocking").ToString

            itemmastercodeformat = IsNull(get_system_parameter_value("itemmastercodeformat"), "000000").ToString

            Weight_Barcode_Length = IsNull(get_system_parameter_value("weightbarcodelength"), 5)

            Stock_Barcode_Length = IsNull(get_system_parameter_value("stockbarcodelength"), 13)
            defultTaxHeader = IsNull(get_system_parameter_value("default_vat_mode"), 0)

            ' A numeric default tax header is selected as is; any other value selects 0 instead.
            If IsNumeric(defultTaxHeader) Then
                cmbTaxHeader.SelectedValue = defultTaxHeader
            Else
                cmbTaxHeader.SelectedValue = 0
            End If


            ' Centred horizontally, placed at the bottom of its rectangle, and trimmed with a
            ' path-style ellipsis when the text is too long.
            frmt = New StringFormat With {
                     .Alignment = StringAlignment.Center,
                     .LineAlignment = StringAlignment.Far,
                     .Trimming = StringTrimming.EllipsisPath
                 }
            ' These tab pages are taken out of the tab control, so the user never sees them on
            ' this form.
            TabControl1.TabPages.Remove(tb_package)
            TabControl1.TabPages.Remove(tb_promotion)
            Button10.Enabled = False
            cmb_item_type.SelectedValue = defaultitemclass
            ' This reads dst_units.Tables(1), so dst_units must already hold at least two tables
            ' by this point.
            cmb_price_list.DataSource = dst_units.Tables(1)
            cmb_price_list.ValueMember = "price_code"
            cmb_price_list.DisplayMember = "name"
            cmb_price_list.SelectedValue = Default_Price_List_code
            find_item_by_item_code("0", False)
            Button1.Enabled = False
            txt_item_code.ReadOnly = False
            Set_OpenDialogFilter(OpenFileDialog3)
            ' The integer 0 becomes the string "0", so every printer is listed and is marked
            ' against item code "0".
            loadPrinter(0)
            LoadModifiers()
        Catch ex As Exception
            MsgBox("Item_Master_prod_Load: " & ex.Message, MsgBoxStyle.Critical, "Item_Master_prod_Load")
        End Try
    End Sub

    Private Sub EnableTreeViewDoubleBuffer(tv As TreeView)
        Try
            ' A missing or disposed tree is left alone, because reading Handle below would fail on
            ' it.
            If tv Is Nothing OrElse tv.IsDisposed Then
                Exit Sub
            End If

            ' DoubleBuffered is a non-public property of Control, so it is set through reflection.
            ' Any failure here is ignored so the native message below is still sent.
            Try
                Dim pi As PropertyInfo = GetType(Control).GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic)
                If pi IsNot Nothing Then
                    pi.SetValue(tv, True, Nothing)
                End If
            Catch
            End Try


            ' Reading tv.Handle creates the native window if it does not exist yet, and the
            ' message is then sent straight to that control.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then SendMessage(tv.Handle, &H1100 + 44, IntPtr.Zero, CType(4, IntPtr))

        Catch ex As Exception
            MsgBox("EnableTreeViewDoubleBuffer: " & ex.Message, MsgBoxStyle.Critical, "EnableTreeViewDoubleBuffer")
        End Try
    End Sub
    Public Sub loadPrinter(itemCode As String)
        Try


            ' Clearing the list first keeps repeated calls from adding the "on" and "off" keys
            ' twice. LoadPrintersTree and NodeMouseClick use exactly these two keys.
            ImageList1.Images.Clear()
            ImageList1.ImageSize = New Drawing.Size(24, 24) ' size you like
            ImageList1.Images.Add("on", My.Resources.toggle_on)
            ImageList1.Images.Add("off", My.Resources.toggle_off)

            TreeView1.ShowLines = True
            TreeView1.ShowPlusMinus = True
            TreeView1.ItemHeight = 26
            TreeView1.ImageList = ImageList1
            TreeView1.HideSelection = False

            EnableTreeViewDoubleBuffer(TreeView1)

            LoadPrintersTree(itemCode)

        Catch ex As Exception
            MsgBox("loadPrinter: " & ex.Message, MsgBoxStyle.Critical, "loadPrinter")
        End Try
    End Sub
    Private Sub LoadPrintersTree(itemCode As String)
        Dim dt As New DataTable
        Using con = GetConnection(60)

            ' Returns every printer, sorted by name. The selected column is 1 when a link row
            ' exists for this item code and 0 otherwise.
            Using cmd As New SqlClient.SqlCommand("
SELECT 
    m.pos_kitchen_printer_id,
    m.pos_kitchen_printer_name,
    CASE WHEN EXISTS (
        SELECT 1
        FROM pos_kitchen_printer_items i
        WHERE i.pos_kitchen_printer_id = m.pos_kitchen_printer_id
          AND i.item_code = @itemCode
    ) THEN 1 ELSE 0 END AS selected
FROM pos_kitchen_printer_master m
ORDER BY m.pos_kitchen_printer_name;", con)
                cmd.Parameters.Add("@itemCode", SqlDbType.NVarChar, 50).Value = itemCode
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        ' The tree is cleared only after the query succeeds. If the query throws, the error
        ' reaches loadPrinter's handler and the old nodes stay in place.
        TreeView1.BeginUpdate()
        TreeView1.Nodes.Clear()

        For Each r As DataRow In dt.Rows

            Dim iconKey As String = If(CInt(r("selected")) = 1, "on", "off")
            Dim item As New Windows.Forms.TreeNode(r("pos_kitchen_printer_name").ToString())
            ' Tag holds the printer id as an Integer, and ImageKey is the only place the tree
            ' records whether the printer is selected.
            item.Tag = CInt(r("pos_kitchen_printer_id"))
            item.ImageKey = iconKey
            item.SelectedImageKey = iconKey

            Dim nodes As TreeNode
            nodes = item
            TreeView1.Nodes.Add(nodes)
        Next

        TreeView1.EndUpdate()
    End Sub
    Private Sub TreeView1_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        Try
            Dim node = e.Node
            ' toggle icon
            If node.ImageKey = "off" Then
                node.ImageKey = "on"
                node.SelectedImageKey = "on"
            Else
                node.ImageKey = "off"
                node.SelectedImageKey = "off"
            End If
        Catch ex As Exception
            MsgBox("TreeView1_NodeMouseClick: " & ex.Message, "TreeView1_NodeMouseClick", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Removes every existing link for the item, then inserts one row per id, all inside the
    ''' caller's transaction. An empty list leaves the item with no printers. The rethrow in the
    ''' Catch block lets the caller roll back both steps together.
    ''' </summary>
    Private Sub SaveItemPrinters(con As SqlClient.SqlConnection, tx As SqlClient.SqlTransaction, itemCode As String, selectedPrinterIds As List(Of Integer))
        Try


            ' clear old
            Using cmd As New SqlClient.SqlCommand("
                DELETE FROM pos_kitchen_printer_items 
                WHERE item_code = @itemCode;", con, tx)
                cmd.Parameters.Add("@itemCode", SqlDbType.NVarChar, 50).Value = itemCode
                cmd.ExecuteNonQuery()
            End Using

            ' insert new
            For Each pid In selectedPrinterIds
                Using cmd As New SqlClient.SqlCommand("
                    INSERT INTO pos_kitchen_printer_items(item_code, pos_kitchen_printer_id) 
                    VALUES (@itemCode, @pid);", con, tx)
                    cmd.Parameters.Add("@itemCode", SqlDbType.NVarChar, 50).Value = itemCode
                    cmd.Parameters.AddWithValue("@pid", Data.SqlDbType.Int).Value = pid
                    cmd.ExecuteNonQuery()
                End Using
            Next

        Catch
            Throw
        End Try
    End Sub
    Private Sub LoadModifiers()
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                ' If no connection is returned, the method exits quietly and the combo box keeps
                ' its previous binding.
                If con Is Nothing Then
                    Return
                End If
                Dim qry As String = "SELECT modifire_group_id, modifire_group_en_name, modifire_group_ar_name FROM pos_modifier_groups ORDER BY modifire_group_en_name"
                Using cmd As New SqlClient.SqlCommand(qry, con)
                    Using da2 As New SqlClient.SqlDataAdapter(cmd)
                        Dim dtGroups As New DataTable()
                        da2.Fill(dtGroups)


                        cmbModifires.DataSource = dtGroups
                        cmbModifires.DisplayMember = "modifire_group_en_name"
                        cmbModifires.ValueMember = "modifire_group_id"

                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("LoadModifiers: " & ex.Message, MsgBoxStyle.Critical, "LoadModifiers")
        End Try
    End Sub
    Private Sub txt_group_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_group_code.DoubleClick
        Using FRM As New frm_select_item_group
            If FRM.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The chosen node's Name is used as the group code and its Text as the group name.
                ' Valid_Group_Code then checks the code that was placed in the box.
                txt_group_code.Text = FRM.TreeView1.SelectedNode.Name
                txt_group_name.Text = FRM.TreeView1.SelectedNode.Text
                Valid_Group_Code(txt_group_code.Text)
            End If
        End Using
    End Sub
    Private Sub TextBox15_Leave(sender As Object, e As EventArgs) Handles TextBox15.Leave
        ' An empty box is accepted. A non-numeric entry is cleared and focus goes back to the box.
        If TextBox15.Text <> "" Then
            If Not IsNumeric(TextBox15.Text) Then
                MsgBox("Sorry Numaric Value Expected", "Numaric", MessageBoxButtons.OK)
                TextBox15.Text = ""
                TextBox15.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Puts the form into new-item state: Button10 is enabled, Button1 is disabled, and the
    ''' defaults read at load time are restored.
    ''' </summary>
    Sub clearall()
        txt_avg_cost.ReadOnly = True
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
        chk_status.Checked = True
        txt_on_hand.Text = 0
        ListBox1.Items.Clear()
        cmb_item_type.SelectedValue = defaultitemclass
        Avg_Cost = 0
        Try
            ' If the stored default tax header cannot be selected, tax header 1 is selected
            ' instead.
            cmbTaxHeader.SelectedValue = defultTaxHeader
        Catch ex As Exception
            cmbTaxHeader.SelectedValue = 1
        End Try
        chk_saleable.Checked = True
        pic_logo.Image = Nothing
        chk_patch_ref.Checked = True
        chk_leasing.Checked = False
        txt_ar_description.Text = ""
        txt_en_description.Text = ""
    End Sub

    ''' <summary>
    ''' Only the Weighed and Weighed Assembly types are checked. For example, with a length of 5, a
    ''' barcode "123456" has 6 characters, so the user is warned and the check returns False. No
    ''' selection, or any other type, returns True.
    ''' </summary>
    Function check_Weighed_item() As Boolean
        If Not IsNothing(cmb_item_type.SelectedValue) Then
            Select Case cmb_item_type.SelectedValue.ToString
                Case "Weighed", "Weighed Assembly"
                    If Not IsNothing(dt_price_list) Then
                        For Each dr As DataRow In dt_price_list.Rows
                            ' Rows marked as deleted are skipped, because reading their field
                            ' values throws an exception.
                            If dr.RowState = DataRowState.Deleted Then Continue For
                            If dr.Item("barcode").ToString.Length > Weight_Barcode_Length Then
                                MsgBox("Can not update Weighed item barcode more than " & Weight_Barcode_Length & " CHAR,please re-generate barcode")
                                Return False
                            End If

                        Next
                    End If
                Case Else

            End Select

        End If

        Return True
    End Function
End Class
