' Runs an item lookup dialog that fills DataGridView1 from a single SQL query and hands back the
' chosen item. On Shown it loads price lists into ComboBox1 and the group hierarchy into
' TreeView1. After that, every search input calls Find_Items: the search-column radio buttons, the
' text box, the supplier code, the row limit, the price list and the tree nodes. The Loaded flag
' gates Find_Items so that events raised while controls are being filled do not query early.
' Confirming copies the current row's code and name into Code.supp_code and Code.supp_name and
' sets DialogResult.OK.
Imports System.Windows.Forms
Imports System.Text
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.DataTable
Imports System.Math
Imports SolviLorConnections


''' <summary>
''' Lookup dialog for items. The user searches by text or picks a product group, optionally filtered
''' by price list, supplier code and record count, then selects one row. The row's code and name are
''' handed back through Code.
''' </summary>
Public Class Items_HelpBarcode

    Private ALl_item_status As Boolean
    ''' <summary>
    ''' When True, Find_Items adds a checkbox Select column, CheckBox1 is shown, and double-clicking
    ''' a row no longer confirms.
    ''' </summary>
    Private Multi_Select As Boolean = False
    ''' <summary>
    ''' A parenthesised SQL list of item type names; the constructor blanks out excluded types
    ''' within it.
    ''' </summary>
    Public Filter_Item_Types As String = "('Expiry Item','Stocking','Assembly','Weighed','Service','Specific id','Weighed Assembly','Package Item')"
    ''' <summary>
    ''' Appended verbatim after the supplier and price-list conditions and before ORDER BY. A WHERE
    ''' is always present by then, so the text must read as a continuation such as AND ....
    ''' </summary>
    Public Exception_Query As String
    ''' <summary>
    ''' When True, Find_Items keeps only rows whose SC_MAST.saleable is 1, treating NULL as 0.
    ''' </summary>
    Public Salesable As Boolean = False
    ''' <summary>
    ''' When False, Find_Items hides the buy price, average cost and last buy price columns.
    ''' </summary>
    Public Show_Buy_Price As Boolean = False
    ''' <summary>
    ''' Filled by filldata; filltree and addchild build the tree from copies of it.
    ''' </summary>
    Dim dst_groups As New DataSet

    ''' <summary>
    ''' When set, this price code overrides ComboBox1 in Find_Items; choosing a price list after
    ''' load also overwrites it.
    ''' </summary>
    Public Default_Price_List_code As String
    Public dst_items As New DataSet
    ''' <summary>
    ''' Switches Find_Items to a query whose RIGHT OUTER JOIN keeps SC_MAST rows even where no
    ''' barcode or price row joins; its WHERE conditions can still drop them.
    ''' </summary>
    Public Find_Item_Master As Boolean = False
    Public selected_price As String

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Each comma-separated piece of Exclude_Items_Types replaces itself in Filter_Item_Types with
    ''' ''. Passing 'Service' with its quotes turns that entry into an empty SQL string and keeps
    ''' the list well formed. Matching is plain substring replacement without trimming, so an
    ''' unquoted Weighed would also change 'Weighed Assembly'.
    ''' </summary>
    Sub New(ByVal All_Items As Boolean, Optional ByVal Exclude_Items_Types As String = Nothing, Optional ByVal Multi_Selection As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()

        ALl_item_status = All_Items


        Multi_Select = Multi_Selection


        ' Add any initialization after the InitializeComponent() call.
        If Not IsNothing(Exclude_Items_Types) Then

            Dim arr() As String = Exclude_Items_Types.Split(",")
            For Each s As String In arr

                Filter_Item_Types = Filter_Item_Types.Replace(s, "''")

            Next

        End If

    End Sub

    ''' <summary>
    ''' Reloads all SC_GROUPS rows into a fresh dst_groups, closes the connection, then rebuilds the
    ''' tree. A SqlException is shown in a message box and leaves the tree cleared.
    ''' </summary>
    Public Sub filldata()

        Try


            ' Cleared first so that repeated calls do not duplicate nodes.
            TreeView1.Nodes.Clear()

            Dim conn As Data.SqlClient.SqlConnection = Code.GetConnection
            Dim sql As String = "Select * From SC_GROUPS ORDER BY NAME"
            Dim cmd As New SqlCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            cmd.ExecuteNonQuery()
            dst_groups = New DataSet
            Dim da As New SqlDataAdapter
            da.SelectCommand = cmd
            da.Fill(dst_groups, "sc_groups")

            If Not IsNothing(conn) Then

                If conn.State = ConnectionState.Open Then
                    ' ClearAllPools empties every pooled SqlClient connection in the process, not
                    ' only this one.
                    SqlConnection.ClearAllPools()
                    conn.Close()
                End If

                conn.Dispose()
            End If

            cmd.Dispose()
            da.Dispose()

            filltree()

        Catch ex As SqlException

            MsgBox(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Adds a root node for each group whose PARENT is NULL, keyed by its code, then fills each
    ''' root's subtree through addchild. Node Name carries the group code that get_groups later
    ''' reads.
    ''' </summary>
    Public Function filltree()
        Try
            Dim dst As DataSet
            dst = dst_groups.Copy
            Dim pnts() As DataRow = dst.Tables(0).Select("[PARENT] is null")
            For Each parent_row In pnts
                Dim nd_p As TreeNode = TreeView1.Nodes.Add(parent_row("code").ToString, parent_row("name"))
                nd_p.Name = parent_row("code")

            Next
            ' A second pass over the roots, made only after all of them exist.
            Dim pnd As TreeNodeCollection = TreeView1.Nodes
            For Each nd As TreeNode In pnd
                addchild(nd.Name, nd)
            Next
            Return Nothing
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Recursively adds, under nd, each group whose PARENT equals the given code, then does the
    ''' same for each child. PARENT links must form a tree, since a cycle would recurse without end.
    ''' On Error Resume Next skips any failing step silently, for example a NULL code.
    ''' </summary>
    Public Sub addchild(ByVal parent As String, ByVal nd As TreeNode)
        On Error Resume Next
        Dim dst As DataSet
        dst = dst_groups.Copy
        If IsNothing(parent) Then
        Else
            ' Doubling apostrophes keeps codes like O'K valid inside the DataTable.Select filter
            ' string.
            Dim chds() As DataRow = dst.Tables(0).Select("[PARENT] ='" & parent.Replace("'", "''") & "'")
            For Each parent_row In chds
                Dim nd_p As TreeNode = nd.Nodes.Add(parent_row("code").ToString, parent_row("name"))
                addchild(parent_row("code"), nd_p)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns the node's own code plus the codes of all groups below it, quoted, with embedded
    ''' quotes doubled. For example, A with children B and O'K gives 'A','B','O''K'.
    ''' </summary>
    Public Function get_groups(ByVal n As TreeNode) As String
        get_groups = "'" & n.Name.Replace("'", "''") & "'"
        For Each nn As TreeNode In n.Nodes
            If IsNothing(get_groups) Then
                get_groups = "'" & nn.Name.Replace("'", "''") & "'"
            Else
                ' The recursive call returns the child's own code plus all its descendants, so the
                ' whole subtree is listed.
                get_groups = get_groups + "," + get_groups(nn)
            End If
        Next
    End Function

    ''' <summary>
    ''' Selecting a node searches that group and every group below it, and ignores the search text
    ''' and column.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        If Not IsNothing(e.Node.Name) Then
            Loaded = True
            Find_Items(get_groups(e.Node))
        End If
    End Sub

    ''' <summary>
    ''' Each call goes back to Code.GetConnection; Find_Items calls it once to test for Nothing and
    ''' again to build its command.
    ''' </summary>
    Public Function Connect() As Data.SqlClient.SqlConnection
        Connect = Code.GetConnection

    End Function

    ''' <summary>
    ''' Loads the price lists that have a non-empty name. Binding raises ComboBox1's selection
    ''' events, which search nothing while Loaded is False during Shown.
    ''' </summary>
    Public Sub load_price_list()
        Try
            Dim DST_price_list As New DataSet

            Dim sql4 As String = "select price_code,name  from  so_sales where name <> '' ;"
            Dim cmd4 As New SqlCommand(sql4, Me.Connect)
            cmd4.CommandType = CommandType.Text

            Dim da4 As New SqlDataAdapter(cmd4)
            da4.Fill(DST_price_list, "so_sales")

            ComboBox1.DataSource = DST_price_list.Tables(0)
            ComboBox1.DisplayMember = "name"
            ComboBox1.ValueMember = "price_code"
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Items_HelpBarcode_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    ''' <summary>
    ''' Alternates Enter in TXTFIND between searching and confirming. It starts at 1, so the first
    ''' Enter raises it to 2 and searches; the next Enter resets it to 1 and falls through to
    ''' btn_ok_Click. Any text change resets it, so new text searches before it can confirm.
    ''' </summary>
    Dim entercounter As Integer = 1
    Private Sub Items_HelpBarcode_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Keys typed in the row limit or supplier code box are left to those controls and are not
        ' redirected.
        If NumericUpDown1.Focused Then
            Exit Sub
        End If
        If txt_supp_code.Focused Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.Enter

                If TXTFIND.Focused Then

                    If entercounter >= 2 Then

                        entercounter = 1

                    Else

                        entercounter += 1
                        Button3_Click(CObj(sender), New EventArgs)

                        Exit Sub
                    End If


                End If

                btn_ok_Click(CObj(sender), New EventArgs)


            ' The arrow keys only move focus to the grid so the user can browse the rows.
            Case Keys.Up
                DataGridView1.Focus()
            Case Keys.Down

                DataGridView1.Focus()

            Case Keys.Escape

                DialogResult = DialogResult.Cancel

            ' Any other key sends focus to TXTFIND, so typing goes into the search box.
            Case Else

                TXTFIND.Focus()

        End Select


        Loaded = True

    End Sub

    ''' <summary>
    ''' Only toggles CheckBox1; the data loads in Shown.
    ''' </summary>
    Private Sub Items_Help_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            CheckBox1.Visible = Multi_Select

        Catch ex As SqlException

            MsgBox(ex.Message)

        End Try

    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        Try

            ' In multi-select mode a double-click does not confirm.
            If Multi_Select Then
                Exit Sub
            End If

            btn_ok_Click(CObj(sender), New EventArgs)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Builds one SELECT from the current inputs, runs it, and rebinds the grid. Group_code, when
    ''' given, must be a quoted comma list like the one get_groups returns. Any error shows the
    ''' message and stack trace, and the grid keeps whatever it last showed.
    ''' </summary>
    Public Sub Find_Items(Optional Group_code As String = Nothing)

        Try

            ' Prevents queries until Shown has finished loading, or until a handler has set
            ' Loaded.
            If Not Loaded Then

                Exit Sub

            End If

            If IsNothing(Connect) Then
                Exit Sub
            End If

            Dim sql As New StringBuilder()

            Dim topx As String
            ' A value of 0 means no limit; 50 produces SELECT DISTINCT TOP (50).
            If NumericUpDown1.Value <> 0 Then
                topx = "TOP (" & NumericUpDown1.Value & ")"
            Else
                topx = ""
            End If

            Dim parameters As New List(Of SqlParameter)

            sql.AppendLine("SELECT DISTINCT " & topx)

            If Multi_Select Then
                ' A constant bit taken from CheckBox1, so every returned row starts checked or
                ' unchecked together.
                sql.AppendLine("    CONVERT(BIT, " & If(CheckBox1.Checked, "1", "0") & ") AS [Select],")
            End If

            If Find_Item_Master Then
                sql.AppendLine("    SC_MAST.code, SC_MAST.NAME, SC_MAST.ON_HAND, SO_sALES_DETAIL.unit,")
                sql.AppendLine("    SO_sALES_DETAIL.buy_price, PO_SUPP_ITEM.SUPP_ITEM_CODE, SC_MAST.Stock_type,")
                sql.AppendLine("     ISNULL(SC_MAST.avg_cost, 0) AS avg_cost,")
                sql.AppendLine("    SO_sALES_DETAIL.Last_Buy_Price, ISNULL(SC_MAST.force_batch_ref, 0) AS force_batch_ref")
                sql.AppendLine("FROM SC_BAR_CODE")
                sql.AppendLine("    INNER JOIN SO_sALES_DETAIL ON SC_BAR_CODE.item_code = SO_sALES_DETAIL.item_code")
                sql.AppendLine("        AND SC_BAR_CODE.uom = SO_sALES_DETAIL.unit")
                sql.AppendLine("    RIGHT OUTER JOIN SC_MAST ON SC_BAR_CODE.item_code = SC_MAST.code")
                sql.AppendLine("    LEFT OUTER JOIN PO_SUPP_ITEM ON SC_MAST.code = PO_SUPP_ITEM.ITEM_CODE")
            Else
                sql.AppendLine("    SC_MAST.code, SC_MAST.NAME, SC_MAST.ON_HAND, SC_BAR_CODE.Bar_code,")
                sql.AppendLine("    SO_sALES_DETAIL.unit, SO_sALES_DETAIL.CUR_PRICE AS [Sell Price],")
                sql.AppendLine("    PO_SUPP_ITEM.SUPP_ITEM_CODE, SC_BAR_CODE.uom AS Unit, SO_sALES_DETAIL.Factor,")
                sql.AppendLine("    SC_MAST.Stock_type,  SO_sALES_DETAIL.buy_price,")
                sql.AppendLine("    ISNULL(SC_MAST.avg_cost, 0) AS avg_cost, SO_sALES_DETAIL.Last_Buy_Price,")
                sql.AppendLine("    ISNULL(SC_MAST.force_batch_ref, 0) AS force_batch_ref")
                sql.AppendLine("FROM SC_BAR_CODE")
                sql.AppendLine("    INNER JOIN SC_MAST ON SC_BAR_CODE.item_code = SC_MAST.code")
                sql.AppendLine("    INNER JOIN SO_sALES_DETAIL ON SC_BAR_CODE.item_code = SO_sALES_DETAIL.item_code")
                sql.AppendLine("        AND SC_BAR_CODE.Bar_code = SO_sALES_DETAIL.barcode")
                sql.AppendLine("    LEFT OUTER JOIN PO_SUPP_ITEM ON SC_MAST.code = PO_SUPP_ITEM.ITEM_CODE")
            End If

            ' A group search replaces the text condition; Group_code is spliced in as SQL text,
            ' already quoted by get_groups.
            If Not String.IsNullOrEmpty(Group_code) Then
                sql.AppendLine("WHERE SC_MAST.group_a IN (" & Group_code & ")")
            Else

                ' Scolumn is Nothing until a radio button is checked, which falls to Case Else and
                ' searches all four columns like "All". Because the text is wrapped in %, empty
                ' text matches every non-NULL value.
                Select Case Scolumn
                    Case "CODE"
                        sql.AppendLine("WHERE SC_MAST.code LIKE @SearchText")
                        parameters.Add(New SqlParameter("@SearchText", "%" & TXTFIND.Text & "%"))
                    Case "NAME"
                        sql.AppendLine("WHERE SC_MAST.NAME LIKE @SearchText")
                        parameters.Add(New SqlParameter("@SearchText", "%" & TXTFIND.Text & "%"))
                    Case "CAT", "suppcode"
                        sql.AppendLine("WHERE PO_SUPP_ITEM.SUPP_ITEM_CODE LIKE @SearchText")
                        parameters.Add(New SqlParameter("@SearchText", "%" & TXTFIND.Text & "%"))
                    Case "BAR"
                        sql.AppendLine("WHERE SC_BAR_CODE.Bar_code LIKE @SearchText")
                        parameters.Add(New SqlParameter("@SearchText", "%" & TXTFIND.Text & "%"))
                    Case "All"
                        sql.AppendLine("WHERE (SC_BAR_CODE.Bar_code LIKE @SearchText")
                        sql.AppendLine("   OR SC_MAST.NAME LIKE @SearchText")
                        sql.AppendLine("   OR SC_MAST.code LIKE @SearchText")
                        sql.AppendLine("   OR PO_SUPP_ITEM.SUPP_ITEM_CODE LIKE @SearchText)")
                        parameters.Add(New SqlParameter("@SearchText", "%" & TXTFIND.Text & "%"))
                    Case Else

                        sql.AppendLine("WHERE (SC_BAR_CODE.Bar_code LIKE @SearchText")
                        sql.AppendLine("   OR SC_MAST.NAME LIKE @SearchText")
                        sql.AppendLine("   OR SC_MAST.code LIKE @SearchText")
                        sql.AppendLine("   OR PO_SUPP_ITEM.SUPP_ITEM_CODE LIKE @SearchText)")
                        parameters.Add(New SqlParameter("@SearchText", "%" & TXTFIND.Text & "%"))
                End Select

            End If

            ' An exact supplier code match, added on top of whichever WHERE was chosen.
            If Not String.IsNullOrEmpty(txt_supp_code.Text) Then
                sql.AppendLine("AND PO_SUPP_ITEM.supp_Code = @SuppCode")
                parameters.Add(New SqlParameter("@SuppCode", txt_supp_code.Text))
            End If

            ' The stored price code wins; ComboBox1 is consulted only when none is set.
            If Not String.IsNullOrEmpty(Default_Price_List_code) Then
                sql.AppendLine("AND SO_sALES_DETAIL.Price_Code = @PriceCode")
                parameters.Add(New SqlParameter("@PriceCode", Default_Price_List_code))
            Else
                If ComboBox1.SelectedValue IsNot Nothing Then
                    sql.AppendLine("AND SO_sALES_DETAIL.Price_Code = @PriceCode")
                    parameters.Add(New SqlParameter("@PriceCode", ComboBox1.SelectedValue))
                End If
            End If

            If Not String.IsNullOrEmpty(Exception_Query) Then
                sql.AppendLine(Exception_Query)
            End If

            If Salesable Then

                sql.AppendLine("AND ISNULL(SC_MAST.saleable, 0) = 1")

            End If

            sql.AppendLine("ORDER BY SC_MAST.code")



            Using cmd As New SqlCommand(sql.ToString, Me.Connect)

                cmd.Parameters.AddRange(parameters.ToArray())
                Using da As New SqlDataAdapter(cmd)

                    ' Each search uses a new DataSet, so the grid regenerates its columns and the
                    ' formatting below has to be reapplied.
                    dst_items = New DataSet
                    da.Fill(dst_items, "SC_MAST")

                    DataGridView1.DataSource = dst_items
                    DataGridView1.DataMember = "SC_MAST"

                End Using

            End Using

            ' All columns are made read-only here; in multi-select mode Select is re-enabled
            ' below.
            For Each item As DataGridViewColumn In DataGridView1.Columns
                item.ReadOnly = True
            Next

            If Not Show_Buy_Price Then
                If DataGridView1.Columns.Contains("buy_price") Then DataGridView1.Columns("buy_price").Visible = False
                If DataGridView1.Columns.Contains("AVG_COST") Then DataGridView1.Columns("AVG_COST").Visible = False
                If DataGridView1.Columns.Contains("Last_Buy_Price") Then DataGridView1.Columns("Last_Buy_Price").Visible = False
            End If

            If Multi_Select Then

                If DataGridView1.Columns.Contains("Select") Then

                    DataGridView1.Columns("Select").Width = 40
                    DataGridView1.Columns("Select").DisplayIndex = 0
                    DataGridView1.Columns("Select").ReadOnly = False

                End If
            End If

            If DataGridView1.Columns.Contains("name") Then

                DataGridView1.Columns("name").Width = 250

            End If

            ' Only done when rows exist, because scrolling to row 0 of an empty grid fails.
            If Me.DataGridView1.Rows.Count > 0 Then
                Me.DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                Me.DataGridView1.FirstDisplayedScrollingRowIndex = 0
            End If

        Catch ex As Exception
            MsgBox($"Error: {ex.Message}{Environment.NewLine}{ex.StackTrace}")
        End Try

    End Sub

    Dim Loaded As Boolean = False
    Dim Scolumn As String
    ''' <summary>
    ''' Shared by the five search-column radio buttons. CheckedChanged also fires on the button
    ''' being unchecked, so only the newly checked one sets Scolumn and searches. An unknown name
    ''' leaves Scolumn unchanged.
    ''' </summary>
    Private Sub rn_CheckedChanged(sender As Object, e As EventArgs) Handles rc.CheckedChanged, rn.CheckedChanged, rd_supp_code.CheckedChanged, rdb.CheckedChanged, rd_all.CheckedChanged

        Dim rd As RadioButton = CType(sender, RadioButton)
        If rd.Checked Then
            Select Case rd.Name
                Case "rn"
                    Scolumn = "NAME"
                Case "rc"
                    Scolumn = "CODE"
                Case "rd_supp_code"
                    Scolumn = "suppcode"
                Case "rdb"
                    Scolumn = "BAR"
                Case "rd_all"
                    Scolumn = "All"
                Case Else

            End Select
            Find_Items()
        End If

    End Sub

    Private Sub btnclose_Click(sender As Object, e As EventArgs) Handles btnclose.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    End Sub

    ''' <summary>
    ''' Enter in the search box runs the search directly.
    ''' </summary>
    Private Sub TXTFIND_KeyDown(sender As Object, e As KeyEventArgs) Handles TXTFIND.KeyDown
        If e.KeyCode = Keys.Enter Then
            If TXTFIND.Focused Then
                Loaded = True

                Find_Items()
            End If

        End If
    End Sub

    ''' <summary>
    ''' While TXTFIND has focus, typing only resets entercounter and the search waits for Enter. A
    ''' text change made while it lacks focus searches at once.
    ''' </summary>
    Private Sub TXTFIND_TextChanged(sender As Object, e As EventArgs) Handles TXTFIND.TextChanged
        entercounter = 1
        If TXTFIND.Focused Then
            Return
        End If

        entercounter = 1
        Loaded = True

        Find_Items()
    End Sub

    ''' <summary>
    ''' Changing the row limit searches again; Loaded still gates it.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown1.ValueChanged

        Find_Items()

    End Sub

    ''' <summary>
    ''' EndEdit commits a pending checkbox edit before reading. The code and name come from
    ''' CurrentRow, not from the first selected row, and nothing is returned when no row is
    ''' selected.
    ''' </summary>
    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        Try
            Me.DataGridView1.EndEdit()

            Me.DataGridView1.Refresh()

            If DataGridView1.SelectedRows.Count > 0 Then
                Code.supp_code = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("code").Value
                Code.supp_name = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("name").Value
                DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Marking Enter handled stops the grid's default move to the next row.
    ''' </summary>
    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
        End If
    End Sub

    Private Sub Items_HelpBarcode_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged

    End Sub

    ''' <summary>
    ''' Order matters. Loaded stays False while the price list and tree load and ComboBox1 is set,
    ''' so none of those events search. Loaded is set True only at the end.
    ''' </summary>
    Private Sub Items_HelpBarcode_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Loaded = False

        Call load_price_list()

        Call filldata()

        ' Without a default code, the first price list is selected and a search falls back to
        ' ComboBox1's value.
        If IsNothing(Default_Price_List_code) Then

            ComboBox1.SelectedIndex = 0

        Else

            ComboBox1.SelectedValue = Default_Price_List_code

        End If

        TXTFIND.Focus()

        Loaded = True

    End Sub

    Private Sub DataGridView1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DataGridView1.KeyPress


        ' Keys typed in the grid are moved to TXTFIND: focus goes there and the key is replayed
        ' with SendKeys.
        TXTFIND.Focus()

        Dim keyText As String = e.KeyChar
        ' SendKeys reads + ^ % ~ ( ) { } [ ] as codes; braces make them plain text.
        If "+^%~(){}[]".Contains(keyText) Then keyText = "{" & keyText & "}"
        My.Computer.Keyboard.SendKeys(keyText)

    End Sub

    ''' <summary>
    ''' After load, a chosen price code is stored in Default_Price_List_code and a search runs. A
    ''' DataRowView value, which appears before ValueMember takes effect, is ignored.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

        If Loaded Then

            If IsNothing(ComboBox1.SelectedValue) Then

            Else

                If (TypeOf ComboBox1.SelectedValue Is DataRowView) Then

                Else
                    Default_Price_List_code = ComboBox1.SelectedValue
                    Find_Items()

                End If

            End If

        End If

    End Sub

    Private Sub ComboBox1_SelectedValueChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedValueChanged

    End Sub
    ''' <summary>
    ''' Sets every row's Select cell to the box's state. AcceptChanges then marks the rows of
    ''' dst_items as unchanged.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged

        If Me.DataGridView1.Rows.Count > 0 Then

            Me.DataGridView1.Refresh()

            Me.DataGridView1.EndEdit()

            For Each s As DataGridViewRow In DataGridView1.Rows

                s.Cells("Select").Value = CheckBox1.Checked


            Next

            Me.DataGridView1.Refresh()

            Me.DataGridView1.EndEdit()

            Me.dst_items.AcceptChanges()

        End If


    End Sub

    Private Sub txt_supp_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_supp_code.DoubleClick
    End Sub

    ''' <summary>
    ''' Every keystroke in the supplier code box reruns the search.
    ''' </summary>
    Private Sub txt_supp_code_TextChanged(sender As Object, e As EventArgs) Handles txt_supp_code.TextChanged


        Find_Items()

    End Sub

    Public Sub txt_supp_code_Validated(sender As Object, e As EventArgs) Handles txt_supp_code.Validated
    End Sub

    ''' <summary>
    ''' Also reached from the form's Enter handling when TXTFIND has focus; it sets Loaded so the
    ''' search runs even before Shown has completed.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles btn_find.Click

        Loaded = True

        Find_Items()


    End Sub
End Class
