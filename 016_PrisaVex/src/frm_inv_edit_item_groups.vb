''' <summary>
''' Lets a user find items by group or search text, tick several of them, and then apply bulk
''' changes to the ticked rows: move them to another group, attach or detach a supplier, or
''' overwrite flags such as tax header, saleable and active. On Shown the form fills the price-list
''' combo and the group table, builds the group tree from PARENT links, sets the row limit and only
''' then sets Loaded, so control events raised during setup run no search. Find_Items is the one
''' search routine; tree selection, the search radio buttons, the find box, the row-count box, the
''' supplier box and the price list all lead into it, and it replaces dst_items. Each bulk action
''' then picks the ticked rows from dst_items with "Select=1". The nested progress window shows
''' status for the bulk flag update and can cancel it between steps.
''' </summary>
Public Class frm_inv_edit_item_groups
    ''' <summary>
    ''' When False, Find_Items keeps only items whose sc_mast.active is null or not 1.
    ''' </summary>
    Dim ALl_item_status As Boolean = True
    Dim Multi_Select As Boolean = True
    ''' <summary>
    ''' A ready-made SQL list of quoted stock types, appended after "Stock_type in" by Find_Items.
    ''' The constructor can blank out entries of this list.
    ''' </summary>
    Public Filter_Item_Types As String = "('Kids_Booking','Booking','ExpiryItem','Stocking','Assembly','Weighed','Service','Specific id','Weighed Assembly','Package Item')"
    ''' <summary>
    ''' Appended as-is to the WHERE clause after the stock-type filter, so the text must bring its
    ''' own leading space and AND/OR connector.
    ''' </summary>
    Public Exception_Query As String
    ''' <summary>
    ''' When True, Find_Items adds a condition so that only items with sc_mast.saleable = 1 are
    ''' returned.
    ''' </summary>
    Public Salesable As Boolean = False
    ''' <summary>
    ''' Unless True, the buy_price, avg_cost and Last_Buy_Price columns are hidden after each
    ''' search.
    ''' </summary>
    Public Show_Buy_Price As Boolean = False
    ''' <summary>
    ''' Holds the SC_GROUPS rows ordered by name; filltree and addchild build the tree from copies
    ''' of it.
    ''' </summary>
    Dim dst_groups As New DataSet
    ''' <summary>
    ''' When set, Find_Items uses this price list instead of the combo; choosing a price list in the
    ''' combo after load writes the new choice back here.
    ''' </summary>
    Public Default_Price_List_code As String
    ''' <summary>
    ''' Replaced by every search. The bulk actions read its first table, and they depend on the
    ''' Select column, which exists only when Multi_Select is True.
    ''' </summary>
    Public dst_items As New DataSet
    ''' <summary>
    ''' Chooses the query shape in Find_Items: True reads SC_MAST through a right outer join to
    ''' barcode and sales detail rows; False uses inner joins, so only items with a matching barcode
    ''' and sales detail row appear, and it adds Bar_code, sell price and factor columns.
    ''' </summary>
    Public Find_Item_Master As Boolean = True
    Public selected_price As String
    ''' <summary>
    ''' Counts Enter presses in the find box for the form's KeyDown handler: the first press
    ''' searches, the next one runs btn_ok_Click. Changing the text resets it to 1.
    ''' </summary>
    Dim entercounter As Integer = 1
    ''' <summary>
    ''' Gate for Find_Items: while False, every search request returns at once. Shown clears it
    ''' during setup, and most user-driven handlers set it back to True.
    ''' </summary>
    Dim Loaded As Boolean = False
    ''' <summary>
    ''' The column that the search text is matched against, set by rn_CheckedChanged to CODE, NAME,
    ''' CAT, BAR or All.
    ''' </summary>
    Dim Scolumn As String

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' All_Items feeds ALl_item_status, and Multi_Selection controls the tick column and the
    ''' select-all checkbox. Exclude_Items_Types is a comma-separated list of values to blank out of
    ''' Filter_Item_Types.
    ''' </summary>
    Public Sub New(ByVal All_Items As Boolean, Optional ByVal Exclude_Items_Types As String = Nothing, Optional ByVal Multi_Selection As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()
        ALl_item_status = All_Items
        Multi_Select = Multi_Selection
        If Not IsNothing(Exclude_Items_Types) Then
            ' For example, passing "'Service','Booking'" splits into 'Service' and 'Booking', and
            ' each of those quoted entries becomes '' in the list, so items of those types no
            ' longer match.
            Dim exs = Exclude_Items_Types.Split(",")
            For Each ex In exs
                Filter_Item_Types = Filter_Item_Types.Replace(ex, "''")
            Next
        End If
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Reloads every group from SC_GROUPS into dst_groups and rebuilds TreeView1 from it. Only SQL
    ''' errors are caught and shown.
    ''' </summary>
    Public Sub filldata()
        Try

            Me.TreeView1.Nodes.Clear()
            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim sql As String
            sql = "Select * From SC_GROUPS ORDER BY NAME"
            Dim cmd As New SqlClient.SqlCommand(sql, cn)
            cmd.CommandType = CommandType.Text

            cmd.ExecuteNonQuery()

            ' A fresh DataSet is used so that a reload does not add the group rows a second time
            ' to the previous table.
            dst_groups = New DataSet()
            Dim da As New SqlClient.SqlDataAdapter()
            da.SelectCommand = cmd
            da.Fill(dst_groups, "sc_groups")

            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            ' The command and adapter are released before filltree, which works only on the
            ' dataset in memory.
            cmd.Dispose()
            da.Dispose()
            filltree()


        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Adds one root node for each group with a null PARENT, using the group code as the node key
    ''' and Name, and then attaches the descendants of each root. Other errors are caught and shown
    ''' here.
    ''' </summary>
    Public Sub filltree()

        Try
            Dim tmpdst As DataSet = dst_groups.Copy
            Dim tmpdrs() As DataRow = (tmpdst.Tables(0).Select("[PARENT] is null"))

            For Each dr As DataRow In tmpdrs

                Dim ndd As TreeNode
                ndd = Me.TreeView1.Nodes.Add(dr("code").ToString, dr("name").ToString)
                ndd.Name = dr("code").ToString
            Next
            ' Children are attached only after all roots exist, and each root starts a recursive
            ' descent through addchild.
            For Each nd As TreeNode In Me.TreeView1.Nodes
                addchild(nd.Name, nd)
            Next


        Catch ex As Exception

            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Recursively adds, under nd, every group whose PARENT equals the parent code, depth first.
    ''' Each call copies dst_groups again.
    ''' </summary>
    Sub addchild(ByVal parent As String, ByVal nd As TreeNode)
        ' Any error on a row is ignored, and processing carries on with the next statement.
        On Error Resume Next
        Dim tmpdst As DataSet = dst_groups.Copy
        If Not IsNothing(parent) Then
            ' Single quotes are doubled for the DataTable filter expression; for example, parent
            ' O'Neil becomes [PARENT] ='O''Neil'.
            Dim tmpdrs() As DataRow = (tmpdst.Tables(0).Select("[PARENT] ='" & parent.Replace("'", "''") & "'"))


            For Each dr As DataRow In tmpdrs
                ' Lets the form process pending messages while a deep or wide tree is being built.
                Application.DoEvents()
                Dim nd2 As TreeNode
                nd2 = nd.Nodes.Add(dr("code").ToString, dr("name"))
                addchild(dr("code"), nd2)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns the quoted code of n followed by the codes of all its descendants in pre-order, for
    ''' use in an SQL IN list. For a node A with child B (which has child C) and child D, the result
    ''' is 'A','B','C','D'.
    ''' </summary>
    Function get_groups(ByVal n As TreeNode) As String
        Dim s As String = "'" & n.Name.Replace("'", "''") & "'"
        For Each x As TreeNode In n.Nodes
            If IsNothing(s) Then
                s = "'" & x.Name.Replace("'", "''") & "'"
            Else
                s = s & "," & get_groups(x)
            End If
        Next
        Return s
    End Function
    ''' <summary>
    ''' Selecting a group searches that group together with all its subgroups, ignoring the search
    ''' text.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect

        If Not IsNothing(e.Node.Name) Then
            ' Loaded is forced on so that the search is not skipped.
            Loaded = True
            Find_Items(get_groups(e.Node))
        End If
    End Sub
    ''' <summary>
    ''' All database work in Find_Items and load_price_list goes through this wrapper with the same
    ''' argument of 60.
    ''' </summary>
    Function Connect() As SqlClient.SqlConnection
        Return GetConnection(60)
    End Function
    ''' <summary>
    ''' Binds the price-list combo to so_sales rows with a non-empty name, showing name and
    ''' returning price_code. Setting DataSource raises SelectedIndexChanged, which is ignored
    ''' because Shown keeps Loaded False while this runs.
    ''' </summary>
    Sub load_price_list()
        Try
            Dim get_item_status As New DataSet
            Dim strsql As String = "select price_code,name  from  so_sales where name <> '';"
            Dim UOM As New SqlClient.SqlCommand(strsql, Me.Connect)
            UOM.CommandType = CommandType.Text
            Dim da As New SqlClient.SqlDataAdapter(UOM)
            da.Fill(get_item_status, "so_sales")
            Me.ComboBox1.DataSource = get_item_status.Tables(0)
            Me.ComboBox1.DisplayMember = "name"
            Me.ComboBox1.ValueMember = "price_code"

        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Items_HelpBarcode_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    ''' <summary>
    ''' Form-level keys: Up and Down move focus to the grid, Escape cancels, and any other key sends
    ''' focus to the find box so that typing anywhere goes into the search.
    ''' </summary>
    Private Sub Items_HelpBarcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Keys typed in the row-count box or the supplier box are left alone, so the final focus
        ' change does not pull them away.
        If Me.NumericUpDown1.Focused Then Exit Sub
        If Me.txt_supp_code.Focused Then Exit Sub
        Select Case e.KeyCode

            Case Keys.Enter
                ' For example, with entercounter at 1, an Enter in the find box makes it 2 and
                ' searches. A second Enter sees 2, resets it to 1 and falls through to
                ' btn_ok_Click.
                If Me.TXTFIND.Focused = True Then
                    If entercounter < 2 Then
                        entercounter = entercounter + 1
                        Me.Button3_Click(sender, New EventArgs)
                        Exit Sub
                    Else
                        entercounter = 1
                    End If
                End If
                Me.btn_ok_Click(sender, New EventArgs)

            Case Keys.Up
                Me.DataGridView1.Focus()
            Case Keys.Down
                Me.DataGridView1.Focus()
            Case Keys.Escape
                ' Setting DialogResult closes the form when it is shown as a modal dialog.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Case Else
                Me.TXTFIND.Focus()
        End Select
        Loaded = True
    End Sub

    Private Sub Items_Help_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The select-all checkbox is shown only in multi-select mode, the only mode in which
            ' the query has a Select column.
            Me.CheckBox1.Visible = Multi_Select

        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        Try

            ' In multi-select mode a double-click does nothing. Otherwise it takes the same path
            ' as the OK button.
            If Me.Multi_Select = True Then Exit Sub
            Me.btn_ok_Click(sender, New EventArgs)

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the item query from fragments, runs it into a new dst_items and binds it to the grid.
    ''' Search text, supplier code and price code are passed as parameters, while the group list,
    ''' the stock-type list and Exception_Query are concatenated into the SQL text. Errors are shown
    ''' and the connection is disposed in Finally.
    ''' </summary>
    Public Sub Find_Items(Optional ByVal Group_code As String = Nothing)
        Dim cn As SqlClient.SqlConnection = Nothing
        Try
            If Loaded = False Then Exit Sub


            cn = Connect()
            If IsNothing(cn) Then Exit Sub


            Dim oksql As String
            Dim toprecord As String = ""
            Dim price_code As String

            ' For example, a value of 30 gives "SELECT distinct TOP (30)". Zero leaves out the
            ' limit, so every matching row comes back.
            If NumericUpDown1.Value <> 0 Then
                toprecord = "TOP (" & NumericUpDown1.Value & ")"
            End If
            oksql = "SELECT    distinct  " & toprecord & ""
            ' A constant bit column named Select gives the grid its tick boxes. New results start
            ' all ticked or all unticked according to CheckBox1.
            If Multi_Select = True Then
                If CheckBox1.Checked = True Then
                    oksql = oksql & " convert(bit,1) as [Select], "

                Else
                    oksql = oksql & " convert(bit,0) as [Select], "
                End If

            End If
            If Find_Item_Master = True Then
                oksql = oksql & "        SC_MAST.code, SC_MAST.NAME, SC_MAST.ON_HAND," & _
                                 "SO_sALES_DETAIL.unit,SO_sALES_DETAIL.buy_price, PO_SUPP_ITEM.SUPP_ITEM_CODE, SC_MAST.Stock_type," & _
                                "                           SC_MAST.taxHeaderID,isnull(sc_mast.avg_cost ,0) as avg_cost,SO_sALES_DETAIL.Last_Buy_Price,isnull(sc_mast.force_batch_ref,0) as force_batch_ref " & _
                    "FROM            SC_BAR_CODE INNER JOIN                          SO_sALES_DETAIL ON SC_BAR_CODE.item_code = SO_sALES_DETAIL.item_code AND SC_BAR_CODE.uom = SO_sALES_DETAIL.unit RIGHT OUTER JOIN                          SC_MAST ON SC_BAR_CODE.item_code = SC_MAST.code LEFT OUTER JOIN                          PO_SUPP_ITEM ON SC_MAST.code = PO_SUPP_ITEM.ITEM_CODE  "


            Else
                oksql = oksql & "     SC_MAST.code, SC_MAST.NAME, SC_MAST.ON_HAND, SC_BAR_CODE.Bar_code,SO_sALES_DETAIL.unit," & _
                " SO_sALES_DETAIL.CUR_PRICE AS [Sell Price], PO_SUPP_ITEM.SUPP_ITEM_CODE," & _
                             "                           SC_BAR_CODE.uom AS Unit, SO_sALES_DETAIL.Factor, SC_MAST.Stock_type, SC_MAST.taxHeaderID, SO_sALES_DETAIL.buy_price ,isnull(sc_mast.avg_cost ,0) as avg_cost,SO_sALES_DETAIL.Last_Buy_Price,isnull(sc_mast.force_batch_ref,0) as force_batch_ref " & _
                    " FROM SC_BAR_CODE INNER JOIN " & _
                    "  SC_MAST ON SC_BAR_CODE.item_code = SC_MAST.code INNER JOIN " & _
                    "  SO_sALES_DETAIL ON SC_BAR_CODE.item_code = SO_sALES_DETAIL.item_code AND " & _
                    "SC_BAR_CODE.Bar_code = SO_sALES_DETAIL.barcode LEFT OUTER JOIN " & _
                    " PO_SUPP_ITEM ON SC_MAST.code = PO_SUPP_ITEM.ITEM_CODE    "

            End If


            ' Text search applies only when no group is given. The group branch adds an
            ' always-true condition so that the " and ..." clauses that follow still have a WHERE
            ' to join.
            If IsNothing(Group_code) Then
                Select Case Scolumn
                    Case "CODE"
                        ' The search text is wrapped in % on the server, so any substring matches;
                        ' for example, find "12" matches code "A1200".
                        oksql = oksql & "  where code like N'%' + @find + N'%' "

                    Case "NAME"
                        oksql = oksql & " where name like N'%' + @find + N'%' "

                    Case "CAT"
                        oksql = oksql & " where  SUPP_ITEM_CODE like N'%' + @find + N'%' "

                    Case "BAR"
                        oksql = oksql & " where  bar_code like N'%' + @find + N'%' "

                    Case "suppcode"

                        oksql = oksql & " where  SUPP_ITEM_CODE like N'%' + @find + N'%' "

                    Case "All"
                        oksql = oksql & " where  ((bar_code like N'%' + @find + N'%' or name like N'%' + @find + N'%' or code like N'%' + @find + N'%')  or ( SUPP_ITEM_CODE like N'%' + @find + N'%' )) "


                End Select
            Else
                oksql = oksql & " where SC_MAST.code=SC_MAST.code "

            End If
            ' When a supplier code is typed, only items linked to that supplier in PO_SUPP_ITEM
            ' are kept.
            If txt_supp_code.Text <> "" Then
                oksql = oksql & " and (PO_SUPP_ITEM.supp_Code=@supp_code) "

            End If

            ' Both branches add the same price-list condition; only the source of the code
            ' differs. Concatenating "" turns a missing combo value into an empty string.
            If Not IsNothing(Default_Price_List_code) Then
                oksql = oksql & " and SO_sALES_DETAIL.Price_Code=@price_code"
                price_code = Default_Price_List_code
            Else
                oksql = oksql & " and SO_sALES_DETAIL.Price_Code=@price_code"
                price_code = Me.ComboBox1.SelectedValue & ""
            End If
            If Not IsNothing(Group_code) Then
                ' Group_code is the quoted list built by get_groups, for example 'A','B','C'.
                oksql = oksql & " and (sc_mast.group_a in (" & Group_code & "))"
            End If
            If ALl_item_status = False Then
                oksql = oksql & " and (isnull(sc_mast.active,0) <> 1)"
            End If
            oksql = oksql & " and (sc_mast.Stock_type in " & Filter_Item_Types & ")"
            If Not IsNothing(Exception_Query) Then
                oksql = oksql & Exception_Query
            End If
            If Salesable = True Then
                oksql = oksql & " and (isnull(sc_mast.saleable,0) = 1)"
            End If
            oksql = oksql & "order by SC_MAST.code"
            Dim Cmd As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand(oksql, cn)
            ' All three parameters are added whichever conditions were built; the text search and
            ' supplier parameters are simply unused when their conditions are absent.
            Cmd.Parameters.AddWithValue("@find", Me.TXTFIND.Text)
            Cmd.Parameters.AddWithValue("@supp_code", txt_supp_code.Text)
            Cmd.Parameters.AddWithValue("@price_code", price_code)
            dst_items = New System.Data.DataSet
            Dim da As System.Data.SqlClient.SqlDataAdapter = New System.Data.SqlClient.SqlDataAdapter()
            da.SelectCommand = Cmd
            da.Fill(dst_items, "SC_mast")
            ' The grid columns are generated from the new table, so every column setting below has
            ' to be applied again after each search.
            Me.DataGridView1.DataMember = "SC_mast"
            Me.DataGridView1.DataSource = Me.dst_items
            ' Every column becomes read-only first, and then only the Select column is made
            ' editable again.
            For Each col As DataGridViewColumn In Me.DataGridView1.Columns
                col.ReadOnly = True
            Next
            If Me.Show_Buy_Price <> True Then
                Me.DataGridView1.Columns.Item("buy_price").Visible = False
                Me.DataGridView1.Columns.Item("AVG_COST").Visible = False
                DataGridView1.Columns.Item("Last_Buy_Price").Visible = False
            End If

            If Multi_Select = True Then
                Me.DataGridView1.Columns.Item("Select").Width = 40
                Me.DataGridView1.Columns.Item("Select").DisplayIndex = 0
                Me.DataGridView1.Columns.Item("Select").ReadOnly = False
            End If

            ' The grid is scrolled to the top only when it has rows, because setting the first
            ' displayed row on an empty grid throws.
            If Me.DataGridView1.Rows.Count > 0 Then
                Me.DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                Me.DataGridView1.FirstDisplayedScrollingRowIndex = 0
            End If
            If Me.DataGridView1.Columns.Contains("name") Then
                Me.DataGridView1.Columns.Item("name").Width = 250
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            ' The connection is disposed whether or not the search succeeded.
            If Not IsNothing(cn) Then cn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the radio button that is being unchecked as well as the one being
    ''' checked; only the checked sender sets Scolumn and searches. The sender is identified by
    ''' comparing window handles.
    ''' </summary>
    Private Sub rn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rn.CheckedChanged, rc.CheckedChanged, rdb.CheckedChanged, rd_all.CheckedChanged, rd_supp_code.CheckedChanged
        If sender.checked = True Then
            Select Case sender.HANDLE
                Case rn.Handle
                    Scolumn = "NAME"
                Case rc.Handle

                    Scolumn = "CODE"
                Case rd_supp_code.Handle
                    ' The rd_supp_code button maps to CAT, which matches SUPP_ITEM_CODE.
                    Scolumn = "CAT"
                Case rdb.Handle
                    Scolumn = "BAR"
                Case rd_supp_code.Handle
                    Scolumn = "suppcode"
                Case rd_all.Handle
                    Scolumn = "All"

            End Select
            Find_Items(Nothing)
        End If
    End Sub

    Private Sub btnclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnclose.Click

        Me.Close()

    End Sub
    ''' <summary>
    ''' Set by Button1_Click: True when the count for sc_mast differs after the item master dialog
    ''' closes, False when it is the same.
    ''' </summary>
    Public Property valid_ok() As Boolean

    ''' <summary>
    ''' Takes a count for sc_mast, opens the item master form that fits PrisaVex.Business_type as a
    ''' modal dialog, then compares the count again to set valid_ok before closing this form.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim valid As New Validation
        Dim recordcount As Integer = valid.return_count("sc_mast")

        Select Case (PrisaVex.Business_type)

            Case LanriDex.LanriDex.BusinessType.Pharmacy_Medical
                Dim fm As New Item_Master_Pharmacy()
                fm.ShowDialog()
            Case LanriDex.LanriDex.BusinessType.Stationary
                Dim fm As New item_master_stationary()
                fm.ShowDialog()
            Case Else
                Dim fm As New Item_Master_prod()
                fm.ShowDialog()

        End Select
        If recordcount = valid.return_count("sc_mast") Then
            valid_ok = False
        Else
            valid_ok = True
        End If
        Me.Close()

    End Sub



    ''' <summary>
    ''' Enter in the find box always runs a search here; the form's KeyDown handler applies its own
    ''' Enter counting on top of this.
    ''' </summary>
    Private Sub TXTFIND_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TXTFIND.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Me.TXTFIND.Focused = True Then
                Loaded = True
                Find_Items(Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Typing in the focused box only resets the Enter counter. Text that changes while the box is
    ''' not focused starts a search at once.
    ''' </summary>
    Private Sub TXTFIND_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTFIND.TextChanged
        entercounter = 1
        If TXTFIND.Focused = False Then
            entercounter = 1
            Loaded = True
            Find_Items(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Gated by Loaded, so the value set during Shown runs no search.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        Find_Items(Nothing)
    End Sub

    ''' <summary>
    ''' Moves every ticked item to the group chosen in frm_select_item_group, using the Name of the
    ''' node selected there. Codes are quoted with doubled single quotes and joined into an IN list;
    ''' for example, A1 and B'2 give 'A1','B''2'.
    ''' </summary>
    Private Sub btn_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ok.Click
        Try
            Dim cc As String
            Dim drs() As DataRow = dst_items.Tables(0).Select("Select=1")

            If Not drs.Length > 0 Then
                MsgBox("There is no selected items to update ", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            Dim fp As New frm_select_item_group
            If fp.ShowDialog = Windows.Forms.DialogResult.OK Then
                For Each dr As DataRow In drs
                    ' cc starts as Nothing, so the first code is written without a leading comma.
                    If IsNothing(cc) Then
                        cc = "'" & dr("code").ToString.Replace("'", "''") & "'"
                    Else
                        cc = cc & ",'" & dr("code").ToString.Replace("'", "''") & "'"
                    End If
                Next
                Dim cn As SqlClient.SqlConnection = GetConnection(60)
                Dim SQL As String = "update sc_mast set group_a=@group_a" & " where code in (" & cc & ")"
                Dim CMd As New SqlClient.SqlCommand(SQL, cn)
                CMd.Parameters.AddWithValue("@group_a", fp.TreeView1.SelectedNode.Name)
                CMd.ExecuteNonQuery()
                MsgBox("Successfully Update Group For Selected Items", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If


        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    ''' <summary>
    ''' Marking Enter as handled stops the grid from moving the current cell down a row.
    ''' </summary>
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The order of steps matters. Loaded is cleared first, so filling the price list, choosing its
    ''' entry and setting the row count raise no searches, and it is set again only at the end.
    ''' </summary>
    Private Sub Items_HelpBarcode_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Loaded = False
        load_price_list()
        filldata()

        If IsNothing(Default_Price_List_code) Then
            Me.ComboBox1.SelectedIndex = 0
        Else
            Me.ComboBox1.SelectedValue = Default_Price_List_code
        End If

        ' The finditemcount system parameter, passed through mycon.IsNull with 30 as the fallback
        ' argument, sets the TOP limit.
        Me.NumericUpDown1.Value = CInt(mycon.IsNull(get_system_parameter_value("finditemcount"), 30))
        Me.TXTFIND.Focus()
        Loaded = True
    End Sub


    ''' <summary>
    ''' A character typed on the grid is forwarded to the find box, so the user can keep typing a
    ''' search while browsing rows.
    ''' </summary>
    Private Sub DataGridView1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridView1.KeyPress

        TXTFIND.Focus()
        Code.SendKeyAsText(e.KeyChar)

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If Loaded = True Then
            If Not IsNothing(ComboBox1.SelectedValue) Then
                ' While the combo is being bound, SelectedValue can still be a DataRowView instead
                ' of a price code, and that case is skipped.
                If Not TypeOf Me.ComboBox1.SelectedValue Is DataRowView Then
                    Default_Price_List_code = Me.ComboBox1.SelectedValue
                    Find_Items(Nothing)
                End If

            End If
        End If

    End Sub

    Private Sub ComboBox1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedValueChanged


    End Sub

    ''' <summary>
    ''' Sets the Select cell of every grid row to the checkbox state. EndEdit commits the edits to
    ''' dst_items, and AcceptChanges then marks those rows unchanged; the ticks stay visible to the
    ''' "Select=1" filters.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If Me.DataGridView1.Rows.Count > 0 Then

            Me.DataGridView1.Refresh()
            Me.DataGridView1.EndEdit()
            For Each dr As DataGridViewRow In DataGridView1.Rows
                dr.Cells("Select").Value = CheckBox1.Checked
            Next
            Me.DataGridView1.Refresh()
            Me.DataGridView1.EndEdit()
            dst_items.AcceptChanges()
        End If
    End Sub

    ''' <summary>
    ''' Picking a supplier fills the code and name boxes; setting the code raises TextChanged, which
    ''' re-runs the search with the supplier filter.
    ''' </summary>
    Private Sub txt_supp_code_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_supp_code.DoubleClick
        Dim dd As New Supp_List_Help()
        dd.Backoffice_mode = True
        dd.BringToFront()
        If dd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txt_supp_code.Text = dd.DataGridView1.CurrentRow.Cells("code").Value
            Me.txt_supp_name.Text = dd.DataGridView1.CurrentRow.Cells("name").Value
        End If
    End Sub

    Private Sub txt_supp_code_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_supp_code.TextChanged
        Find_Items(Nothing)
    End Sub

    ''' <summary>
    ''' A supplier code rejected by valid_Entry is cleared, which raises TextChanged and searches
    ''' again without the supplier filter.
    ''' </summary>
    Public Sub txt_supp_code_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_supp_code.Validated
        If txt_supp_code.Text <> "" Then
            Dim valid As New Validation
            Dim zz As Boolean = valid.valid_Entry("Supp", txt_supp_code.Text, "sc_mast", "NAME", "code")
            If zz = False Then
                MsgBox("Wrong supplier code", "Invalid", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_supp_code.Text = ""
            Else
                txt_supp_name.Text = supp_name
            End If
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handles btn_find; the Button3 control's click runs Button3_Click_1.
    ''' The Enter counter in the form's KeyDown also calls this method to search.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_find.Click
        Loaded = True
        Find_Items(Nothing)
    End Sub

    ''' <summary>
    ''' Links the chosen supplier to every ticked item in PO_SUPP_ITEM. One command runs for each
    ''' item on the same connection.
    ''' </summary>
    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            Dim drs() As DataRow = dst_items.Tables(0).Select("Select=1")

            If Not drs.Length > 0 Then
                MsgBox("There is no selected items to update ", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            Dim dd As New Supp_List_Help()
            dd.Backoffice_mode = True
            dd.BringToFront()
            If dd.ShowDialog = Windows.Forms.DialogResult.OK Then

                Dim cn As SqlClient.SqlConnection = GetConnection(60)
                For Each dr As DataRow In drs
                    ' The insert runs only when the item-supplier pair has no row yet, so
                    ' repeating the action adds no duplicate links.
                    Dim SQL As String = "declare @counter int ;set @counter = (select count(item_code) from PO_SUPP_ITEM where item_code=@item_code and supp_code=@supp_code);"
                    SQL = SQL & "if @counter = 0  begin insert into PO_SUPP_ITEM (supp_code,item_code)  values (@supp_code,@item_code)  end  ;"
                    Dim CMd As New SqlClient.SqlCommand(SQL, cn)
                    CMd.Parameters.AddWithValue("@supp_code", dd.DataGridView1.CurrentRow.Cells("code").Value)
                    CMd.Parameters.AddWithValue("@item_code", dr("code"))
                    CMd.ExecuteNonQuery()
                Next
                MsgBox("Successfully Update Supplier For Selected Items", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If


        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    ''' <summary>
    ''' Overwrites tax header, saleable, open price, both sales blocks, active and force batch
    ''' reference on every ticked item with the values chosen in frm_inv_multi_apply. The codes are
    ''' sent in one bulk copy to a temp table, and a single joined UPDATE is run.
    ''' </summary>
    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim prog As frmProgress = Nothing
        Try
            If dst_items Is Nothing OrElse dst_items.Tables.Count = 0 Then
                MsgBox("There is no selected items to update ", MsgBoxStyle.Critical, "Button2_Click_1", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim drs() As DataRow = dst_items.Tables(0).Select("Select=1")

            If drs.Length = 0 Then
                MsgBox("There is no selected items to update ", MsgBoxStyle.Critical, "Button2_Click_1", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim fp As New frm_inv_multi_apply
            If fp.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

            prog = New frmProgress("Updating items")
            prog.Show(Me)
            prog.SetStatus("Preparing item list...")
            Application.DoEvents()

            Dim dtCodes As New DataTable("Codes")
            dtCodes.Columns.Add("code", GetType(String))

            ' Codes are de-duplicated without regard to case, because a distinct query can still
            ' return the same code on several rows and the temp table's primary key would reject
            ' the repeat. For example, rows with ab1 and AB1 send one code.
            Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each dr As DataRow In drs
                If prog.IsCancelled Then
                    prog.Close()
                    Exit Sub
                End If

                Dim itemCode As String = CStr(dr("code"))

                If Not seen.Contains(itemCode) Then
                    seen.Add(itemCode)
                    dtCodes.Rows.Add(itemCode)
                End If
            Next

            If dtCodes.Rows.Count = 0 Then
                prog.Close()
                Exit Sub
            End If

            ' The temp table exists only for this connection's session, so creating it, bulk
            ' copying into it and the UPDATE must all use this same connection.
            Using cn As SqlClient.SqlConnection = GetConnection(60)

                If cn Is Nothing Then
                    prog.Close()
                    Exit Sub
                End If

                prog.SetStatus("Creating temp table...")
                Application.DoEvents()

                ' COLLATE DATABASE_DEFAULT gives the temp column the database collation instead of
                ' tempdb's, so the join with sc_mast.code does not hit a collation conflict. A
                ' code longer than 50 characters makes the bulk copy fail.
                Using cmdCreate As New SqlClient.SqlCommand("
CREATE TABLE #Codes (
    code nvarchar(50) COLLATE DATABASE_DEFAULT PRIMARY KEY
);", cn)
                    ' A timeout of 0 removes the limit, so large selections are not cut off.
                    cmdCreate.CommandTimeout = 0
                    cmdCreate.ExecuteNonQuery()
                End Using

                prog.SetStatus("Sending item list...")
                Application.DoEvents()

                Using bulk As New SqlClient.SqlBulkCopy(cn)
                    bulk.BulkCopyTimeout = 0
                    bulk.DestinationTableName = "#Codes"
                    bulk.ColumnMappings.Add("code", "code")
                    bulk.WriteToServer(dtCodes)
                End Using

                ' This is the last cancel check; once the UPDATE starts, it runs to completion.
                If prog.IsCancelled Then
                    prog.Close()
                    Exit Sub
                End If

                prog.SetStatus("Applying updates...")
                Application.DoEvents()

                ' Each joined item gets the same value in every listed column, whatever it held
                ' before, and modifiy_date is set to the server's current time.
                Using cmd As New SqlClient.SqlCommand("SET NOCOUNT ON;
UPDATE s
   SET s.modifiy_date = GETDATE(),
       s.taxHeaderID   = @taxHeaderID,
       s.saleable      = @saleable,
       s.open_price    = @open_price,
       s.sales_less_stock = @sales_less_stock,
       s.sales_less_cost  = @sales_less_cost,
       s.active        = @active,
       s.force_batch_ref = @force_batch_ref
FROM dbo.sc_mast AS s WITH (UPDLOCK)
JOIN #Codes AS c ON c.code = s.code;", cn)

                    cmd.CommandTimeout = 0

                    ' With no tax header selected, the column is set to NULL.
                    cmd.Parameters.Add("@taxHeaderID", SqlDbType.NVarChar, 50).Value _
                        = If(fp.cmbTaxHeader.SelectedValue, DBNull.Value)

                    cmd.Parameters.Add("@saleable", SqlDbType.Bit).Value = fp.chk_saleable_item.Checked
                    cmd.Parameters.Add("@open_price", SqlDbType.Bit).Value = fp.chk_open_price.Checked
                    cmd.Parameters.Add("@sales_less_stock", SqlDbType.Bit).Value = fp.chk_blk_sal_less_stock.Checked
                    cmd.Parameters.Add("@sales_less_cost", SqlDbType.Bit).Value = fp.chk_blk_sale_les_buyprice.Checked
                    cmd.Parameters.Add("@active", SqlDbType.Bit).Value = If(fp.chk_active.Checked, 1, 0)
                    cmd.Parameters.Add("@force_batch_ref", SqlDbType.Bit).Value = fp.chk_force_enter_patch.Checked

                    cmd.ExecuteNonQuery()
                End Using

            End Using

            prog.Close()
            MsgBox("Successfully Update Selected Items", MsgBoxStyle.Information, "Button2_Click_1", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        Catch ex As Exception
            If prog IsNot Nothing AndAlso Not prog.IsDisposed Then prog.Close()
            MsgBox("Button2_Click_1: " & ex.Message, MsgBoxStyle.Critical, "Button2_Click_1", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' A small modeless window with a label, a marquee bar and a Cancel button. Cancel only sets
    ''' IsCancelled, so the caller must poll it between steps. ControlBox is off, so the window
    ''' cannot be closed from its title bar.
    ''' </summary>
    Friend Class frmProgress
        Inherits Form
        Private ReadOnly p As ProgressBar
        Private ReadOnly lbl As Label
        Private ReadOnly btnCancel As Button
        Public Property IsCancelled As Boolean

        Public Sub New(title As String)
            Me.Text = title
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.ControlBox = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Width = 420 : Me.Height = 150

            lbl = New Label() With {.Left = 12, .Top = 12, .Width = 380, .AutoSize = False}
            p = New ProgressBar() With {.Left = 12, .Top = 40, .Width = 380, .Style = ProgressBarStyle.Marquee}
            btnCancel = New Button() With {.Text = "Cancel", .Left = 160, .Top = 80, .Width = 100}
            AddHandler btnCancel.Click, Sub() IsCancelled = True

            Controls.Add(lbl) : Controls.Add(p) : Controls.Add(btnCancel)
        End Sub

        ''' <summary>
        ''' When called from a thread other than the one that created the window, the text update is
        ''' queued onto the window's thread with BeginInvoke; otherwise the label is set directly.
        ''' </summary>
        Public Sub SetStatus(text As String)
            If Me.IsHandleCreated AndAlso Me.InvokeRequired Then
                Me.BeginInvoke(DirectCast(Sub() lbl.Text = text, MethodInvoker))
            Else
                lbl.Text = text
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Deletes the chosen supplier's PO_SUPP_ITEM link for every ticked item. Items with no such
    ''' link are left unchanged, and one command runs for each item.
    ''' </summary>
    Private Sub btn_remove_supplier_Click(sender As Object, e As EventArgs) Handles btn_remove_supplier.Click
        Try
            Dim drs() As DataRow = dst_items.Tables(0).Select("Select=1")

            If Not drs.Length > 0 Then
                MsgBox("There is no selected items to update ", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            Dim dd As New Supp_List_Help()
            dd.Backoffice_mode = True
            dd.BringToFront()
            If dd.ShowDialog = Windows.Forms.DialogResult.OK Then

                Dim cn As SqlClient.SqlConnection = GetConnection(60)
                For Each dr As DataRow In drs

                    Dim SQL As String = "delete PO_SUPP_ITEM where item_code=@item_code and supp_code=@supp_code ;"

                    Dim CMd As New SqlClient.SqlCommand(SQL, cn)
                    CMd.Parameters.AddWithValue("@supp_code", dd.DataGridView1.CurrentRow.Cells("code").Value)
                    CMd.Parameters.AddWithValue("@item_code", dr("code"))
                    CMd.ExecuteNonQuery()
                Next
                MsgBox("Successfully Update Supplier For Selected Items", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If


        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub

End Class
