' Runs an item lookup dialog. The user either picks a group in a tree, or types text and chooses
' which item fields to search, and matching items appear in a grid. filldata loads SC_GROUPS into
' dst_groups and fills TreeViewFast1. Find_Items builds one SQL query from the tree selection, the
' search box, the SearchFilter flags and the row limit, binds the result to DataGridView1 and sets
' which columns are visible. The shared Loaded flag blocks searches while the form is being set
' up. On OK the code and name of the current row are written to Code.supp_code and Code.supp_name,
' and the dialog closes.
Imports System.ComponentModel
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports CrystalDecisions.CrystalReports.Engine
Imports GreenTechConnections.GreenTechSQL
Imports GreenTechDatabaseManager.Factories
Imports GreenTechDatabaseManager.Interfaces
Imports GreenTechDatabaseManager.Models
Imports LanriDex.LanriDex
Imports LanriDex.LanriDexVariables
Imports LanriDex.GreenTechTools
Imports GreenTechPrint
Imports GreenTechTreeViewList.TreeViewFast.Controls
Imports PrisaVex.TreeViewFast.Entities
Imports zxing
Imports MaxBootstrapWinFormsControls
Imports System.Text

Public Class Items_HelpBarcode
    Inherits MyFrmStyle
    ''' <summary>
    ''' Holds the search options that Find_Items reads. Each Boolean set to True adds its own
    ''' clause, and the clauses are joined with AND, so setting both ItemCode and Barcode means a
    ''' row must match on both. For Unit, PublisherCode and AuthorCode, the value "0" turns that
    ''' filter off.
    ''' </summary>
    Public Class SearchFilter
        Public Property Any As Boolean = True
        Public Property ItemCode As Boolean
        Public Property Barcode As Boolean
        Public Property Item_Name As Boolean
        Public Property ListOfBarcode As Boolean
        Public Property ListOfSupplierCode As Boolean
        Public Property Change_Price_List As Boolean
        Public Property PriceList As String
        Public Property Unit As String
        Public Property SupplierCode As String
        Public Property PublisherCode As String
        Public Property AuthorCode As String
    End Class
    Public Property SelectedFilter As SearchFilter
    Dim ALl_item_status As Boolean
    Public Property Multi_Select As Boolean = False
    Public Property valid_ok As Boolean

    Public Property Filter_Item_Types As String = "('Optical(Power)','Kids_Booking','Booking','ExpiryItem','Stocking','Assembly','Weighed','Service','Specific id','Weighed Assembly','Package Item','Gold','Pearls','Stone','Silver','Diamonds','Set (Package)','Non')"
    Public Property Exception_Query As String
    Public Salesable As Boolean = True
    Public Property Show_Buy_Price As Boolean = False
    Public Property Doc_type As String
    Public POSMode As Boolean = False
    ''' <summary>
    ''' In POS mode, each row whose cells are painted is set to 35 pixels high. Header cells have
    ''' RowIndex -1 and are skipped.
    ''' </summary>
    Private Sub DataGridView1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        If POSMode Then
            If e.RowIndex > -1 Then
                DataGridView1.Rows(e.RowIndex).Height = 35
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only initializes the components. It sets none of the fields that the other constructor
    ''' fills, including SelectedFilter.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
    Dim dst_groups As New DataSet()
    Private ReadOnly MyRandom As New Random(DateTime.Now.Millisecond)
    ''' <summary>
    ''' All_Items True lets inactive items through, because Find_Items adds the active-only clause
    ''' only when ALl_item_status is False. The filter starts as "Any", with the default price list,
    ''' unit "0" (all units) and a price list the user may change.
    ''' </summary>
    Public Sub New(All_Items As Boolean, Optional Exclude_Items_Types As String = Nothing, Optional Multi_Selection As Boolean = False)
        ' Add any initialization after the InitializeComponent() call.
        InitializeComponent()
        ALl_item_status = All_Items
        Multi_Select = Multi_Selection
        Default_Price_List_code = Code.Default_Price_List_code
        SelectedFilter = New SearchFilter()
        With SelectedFilter
            .Any = True
            .PriceList = Default_Price_List_code
            .Unit = "0"
            .Change_Price_List = True
        End With
    End Sub

    Public Property Default_Price_List_code As String
    ''' <summary>
    ''' Forwards to SelectedFilter, so SelectedFilter must exist before this property is used.
    ''' Button3_Click_1 uses the value to enable or disable the price list combo in the filter
    ''' dialog.
    ''' </summary>
    Public Property Change_Price_List As Boolean
        Get
            Return SelectedFilter.Change_Price_List
        End Get
        Set(ByVal value As Boolean)
            SelectedFilter.Change_Price_List = value
        End Set
    End Property
    ''' <summary>
    ''' Loads every group into dst_groups, with the columns renamed to the shape that GetGroups
    ''' expects. parent_id holds the parent's code only when that parent row exists in SC_GROUPS,
    ''' and otherwise it is NULL.
    ''' </summary>
    Public Sub filldata()
        Try
            Dim list As List(Of Account_Info)
            Using conQuery = GetConnection(60)
                TreeViewFast1.Nodes.Clear()


                Dim sqlFillgroup As String = "SELECT code AS id, code AS acc_ref, name AS acc_name, parent AS parent_acc_ref, code, (SELECT SC_GROUPS_2.code FROM SC_GROUPS SC_GROUPS_2 WHERE SC_GROUPS_2.code = SC_GROUPS.PARENT) AS parent_id FROM SC_GROUPS ORDER BY id"


                Using cmd As New SqlClient.SqlCommand(sqlFillgroup, conQuery)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        dst_groups = New DataSet
                        da.Fill(dst_groups, "sc_groups")
                    End Using
                End Using
            End Using

            If dst_groups.Tables.Count > 0 Then
                ' The values are positional: id 0, empty acc_ref, acc_name, parent_acc_ref and
                ' code, and a NULL parent_id. GetGroups reads that NULL with -1 as its fallback
                ' value.
                dst_groups.Tables(0).Rows.Add(0, "", "", "", "", DBNull.Value)
            End If
            list = GetGroups()
            LoadFast(list)
        Catch ex As Exception
            MsgBox("filldata: " & ex.Message, "filldata", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a child node under nd for each group whose parent_acc_ref equals parent, then recurses
    ''' on that child. The node Name is acc_ref, the text is acc_name and Tag is the DataRow. The
    ''' groups must form a tree, because a cycle in the parent references would recurse without end.
    ''' Quotes are doubled so the value stays inside the DataTable.Select literal.
    ''' </summary>
    Public Sub addchild(ByVal parent As String, ByVal nd As TreeNode)
        Try
            If String.IsNullOrEmpty(parent) Then Return

            Dim expression As String = "parent_acc_ref = '" & parent.Replace("'", "''") & "'"
            Dim childRows As DataRow() = dst_groups.Tables(0).Select(expression)

            For Each dr As DataRow In childRows
                Dim acc_ref As String = mycon.IsNull(dr("acc_ref"), "")
                Dim acc_name As String = mycon.IsNull(dr("acc_name"), "")

                Dim child As TreeNode = nd.Nodes.Add(acc_ref, acc_name)
                child.Tag = dr
                child.Text = acc_name

                ' Recursively add grandchildren
                addchild(acc_ref, child)
            Next

        Catch ex As Exception
            MsgBox("addchild: " & ex.Message, "addchild", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Converts each dst_groups row into an Account_Info. Convert.ToInt32 needs numeric group
    ''' codes. A code that is not a number throws, the catch shows a message, and only the rows
    ''' converted before it are returned.
    ''' </summary>
    Public Function GetGroups() As List(Of Account_Info)
        Dim EmployeeList As New List(Of Account_Info)()
        Try

            For Each dr As DataRow In dst_groups.Tables(0).Rows
                EmployeeList.Add(New Account_Info() With {
                            .ID = Convert.ToInt32(mycon.IsNull(dr("id"), 0)),
                            .Parent_id = Convert.ToInt32(mycon.IsNull(dr("parent_id"), -1)),
                            .Account_Name = mycon.IsNull(dr("acc_name"), "").ToString(),
                            .acc_ref = mycon.IsNull(dr("acc_ref"), "").ToString(),
                            .Parent_acc_ref = mycon.IsNull(dr("parent_acc_ref"), "").ToString()
                        })
            Next

        Catch ex As Exception
            MsgBox("GetGroups: " & ex.Message, "GetGroups", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
        Return EmployeeList
    End Function

    Private Sub LoadFast(ByVal employees As IEnumerable(Of Account_Info))
        Try
            If employees Is Nothing Then
                MsgBox("LoadFast: No data to load.", "LoadFast", MsgBoxStyle.Exclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            Dim st = DateTime.Now
            ' Builds the tree from the flat list, linking rows by ID and Parent_id and showing
            ' Account_Name as the text.
            TreeViewFast1.LoadItems(employees, Function(x) x.ID, Function(x) x.Parent_id, Function(x) x.Account_Name)

            ' Compute elapsed time
            Dim ts = DateTime.Now.Subtract(st)
            Application.DoEvents()

        Catch ex As Exception
            MsgBox("LoadFast: " & ex.Message, "LoadFast", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the node and all groups below it as a quoted SQL list. For node "10" with children
    ''' "11" and "12" it gives '10','11','12', and a child's own subgroups follow it.
    ''' </summary>
    Public Function get_groups(n As TreeNode) As String
        Try
            If n Is Nothing Then Return ""

            ' Use StringBuilder for efficient string construction
            Dim sb As New StringBuilder()

            ' Include the current node's name
            sb.Append("'" & n.Name.Replace("'", "''") & "'")

            ' Append each child node with its subgroups
            For Each child As TreeNode In n.Nodes
                ' The result goes straight into the SC_MAST.group_a IN (...) clause in Find_Items.
                ' That is why each name is wrapped in quotes and any quote inside a name is
                ' doubled.
                sb.Append("," & get_groups(child))
            Next

            Return sb.ToString()
        Catch ex As Exception
            MsgBox("get_groups: " & ex.Message, "get_groups", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return ""
        End Try
    End Function
    Private Sub TreeViewFast1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewFast1.AfterSelect
        ' Selecting a group lists the items of that group and of every subgroup below it. Because
        ' Group_code is passed in, Find_Items skips the typed search text.
        If Not IsNothing(e.Node.Name) Then
            Loaded = True
            Find_Items(get_groups(e.Node))
        End If
    End Sub
    Public Property Selected_Price As String
        Get
            Return SelectedFilter.PriceList
        End Get
        Set(ByVal value As String)
            SelectedFilter.PriceList = value
        End Set
    End Property
    ''' <summary>
    ''' Counts Enter presses in the search box. The first press searches, and the next press
    ''' confirms the selection. Typing resets the count to 1.
    ''' </summary>
    Dim entercounter As Integer = 1
    ''' <summary>
    ''' Example with the search box focused: when entercounter is 1, Enter runs the search and sets
    ''' it to 2. The next Enter sets it back to 1 and falls through to btn_ok. When the row limit
    ''' box has focus, keys are ignored so that typing digits does not move focus. Any key other
    ''' than Enter, Up, Down or Escape moves focus to the search box.
    ''' </summary>
    Private Sub Items_HelpBarcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If NumericUpDown1.Focused Then Exit Sub
        Select Case e.KeyCode
            Case Keys.Return
                If TXTFIND.Focused Then
                    If entercounter > 1 Then
                        entercounter = 1
                    Else
                        entercounter += 1
                        Button3_Click(sender, New EventArgs)
                        Exit Sub
                    End If
                End If
                If btn_ok.Enabled Then btn_ok_Click(sender, New EventArgs)
            Case Keys.Up
                DataGridView1.Focus() 'Up
            Case Keys.Down
                DataGridView1.Focus() 'Down
            Case Keys.Escape
                ' Setting DialogResult closes the form when it is shown as a dialog.
                Me.DialogResult = DialogResult.Cancel
            Case Else
                TXTFIND.Focus()
        End Select
        Loaded = True
    End Sub

    Private Sub Items_Help_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The select-all check box only makes sense with the [Select] column, which Find_Items
            ' adds only in multi-select mode.
            CheckBox1.Visible = Multi_Select
            If POSMode Then
                TreeViewFast1.Font = New Font("tahoma", 12, FontStyle.Regular)
            End If
        Catch sqlexc1 As SqlClient.SqlException
            MsgBox(sqlexc1.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        Try
            ' In multi-select mode a double-click only toggles check boxes, so it must not confirm
            ' and close the dialog.
            If Multi_Select Then Exit Sub
            If btn_ok.Enabled Then
                btn_ok_Click(sender, New EventArgs)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Property Exactly_Value As Boolean = False
    ''' <summary>
    ''' Splits the text on whitespace. One word gives one LIKE clause. Several words give one clause
    ''' per word joined with AND, so every word must appear somewhere in the name columns, in any
    ''' order. Example: "red pen" becomes (clause(red) AND clause(pen)), which matches an item named
    ''' "Pen Red Gel".
    ''' </summary>
    Private Function BuildItemTextSearchClause(ByVal searchText As String) As String
        Dim searchTokens() As String = searchText.Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)

        If searchTokens.Length <= 1 Then
            Return BuildSingleItemTextLikeClause(searchText)
        End If

        Dim clauses As New List(Of String)()
        For Each searchToken As String In searchTokens
            Dim normalizedToken As String = searchToken.Trim()
            If normalizedToken <> String.Empty Then
                clauses.Add(BuildSingleItemTextLikeClause(normalizedToken))
            End If
        Next

        If clauses.Count = 0 Then
            Return BuildSingleItemTextLikeClause(searchText)
        End If

        Return "(" & String.Join(" AND ", clauses.ToArray()) & ")"
    End Function

    ''' <summary>
    ''' Matches when any of the four name columns contains the text. ISNULL turns a NULL column into
    ''' an empty string so the OR still evaluates. The text is placed inside LIKE as is, so % or _
    ''' typed by the user act as wildcards. The caller has already doubled single quotes.
    ''' </summary>
    Private Function BuildSingleItemTextLikeClause(ByVal searchText As String) As String
        Return "(" & _
            String.Format("ISNULL(CONVERT(NVARCHAR(MAX), SC_MAST.[NAME]), N'') LIKE N'%{0}%' OR ", searchText) & _
            String.Format("ISNULL(CONVERT(NVARCHAR(MAX), SC_MAST.[DESCR]), N'') LIKE N'%{0}%' OR ", searchText) & _
            String.Format("ISNULL(CONVERT(NVARCHAR(MAX), SC_MAST.ar_descr), N'') LIKE N'%{0}%' OR ", searchText) & _
            String.Format("ISNULL(CONVERT(NVARCHAR(MAX), SC_MAST.ar_long_descr), N'') LIKE N'%{0}%')", searchText)
    End Function

    ''' <summary>
    ''' The exact-value match of the item's names against the @find parameter.
    ''' </summary>
    Private Const ExactItemTextClause As String = "(" &
        "CONVERT(NVARCHAR(MAX), SC_MAST.[NAME]) = @find OR " &
        "CONVERT(NVARCHAR(MAX), SC_MAST.[DESCR]) = @find OR " &
        "CONVERT(NVARCHAR(MAX), SC_MAST.ar_descr) = @find OR " &
        "CONVERT(NVARCHAR(MAX), SC_MAST.ar_long_descr) = @find)"

    Public dst_items As New DataSet
    Public Find_Item_Master As Boolean = False
    ''' <summary>
    ''' Does nothing until Loaded is True, so ValueChanged and TextChanged events during setup
    ''' cannot start a query. Group_code is a quoted list from get_groups. When it is given, only
    ''' the group filter applies and the typed text is ignored.
    ''' </summary>
    Public Sub Find_Items(Optional ByVal Group_code As String = Nothing)
        Try
            If Loaded = False Then
                Exit Sub
            End If

            Dim sql_String As New Text.StringBuilder

            ' Example: a row limit of 30 gives "SELECT DISTINCT TOP (30)". A value of 0 adds no
            ' limit.
            Dim Top_Count As String = If(NumericUpDown1.Value > 0, $"TOP ({NumericUpDown1.Value})", "")

            sql_String.AppendLine($"SELECT DISTINCT {Top_Count}")

            If Multi_Select Then
                ' The check box column starts at the state of the select-all box. Its ReadOnly
                ' flag is cleared again further down, after every column has been made read-only.
                sql_String.AppendLine($"CONVERT(BIT, {If(CheckBox1.Checked, "1", "0")}) AS [Select],")
            End If

            If Find_Item_Master Then
                sql_String.AppendLine("
                SC_MAST.code,
                SO_sALES_DETAIL.barcode AS bar_code,
                SC_MAST.NAME,
                SC_MAST.ar_descr,
                ISNULL((SELECT TOP 1 qty FROM sc_qty WHERE locn IN (@inv_code) AND sc_qty.item_code = SO_sALES_DETAIL.item_code), 0) AS ON_HAND,
                SO_sALES_DETAIL.cur_price AS Sales_Price,
                SO_sALES_DETAIL.buy_price AS [Buy Price],
                SC_MAST.Stock_type,
                ISNULL((SELECT TOP 1 avg_cost FROM SC_QTY AS SC_QTY_2 WHERE item_code = SC_MAST.code AND LOCN IN (@inv_code)), 0) AS avg_cost,
                ISNULL(SC_MAST.force_batch_ref, 0) AS force_batch_ref,
                0 AS buy_price,
                0 AS Last_Buy_Price,
                SC_MAST.taxHeaderID
                FROM SC_MAST
                LEFT OUTER JOIN SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code
                LEFT OUTER JOIN PO_SUPP_ITEM ON SC_MAST.code = PO_SUPP_ITEM.ITEM_CODE
            ")
            Else
                ' Returns one row per item barcode, unit and price. Any barcode description is
                ' appended to both names. DISTINCT removes the duplicates that the PO_SUPP_ITEM
                ' join creates when an item has several suppliers, because no supplier column is
                ' selected.
                sql_String.AppendLine("
                SC_MAST.code,
                SO_sALES_DETAIL.barcode AS bar_code,
                (SC_MAST.NAME + ' ' + ISNULL(SC_BAR_CODE.descr,'')) AS NAME,
                (SC_MAST.ar_descr + ' ' + ISNULL(SC_BAR_CODE.descr,'')) AS ar_descr,
                CONVERT(DECIMAL(18,2), (
                    SELECT TOP 1 QTY FROM SC_QTY WHERE item_code = SC_MAST.code AND LOCN IN (@inv_code)
                ) / SO_sALES_DETAIL.Factor, 0) AS ON_HAND,
                SO_sALES_DETAIL.unit,")
                ' The unit name follows Selected_language. This is a different setting from
                ' default_language_master_id, which decides the visible name column further down.
                If Selected_language = Language.Arabic Then
                    sql_String.AppendLine("(select arName from sc_unit where sc_unit.code=SO_sALES_DETAIL.unit) as unitName,")
                Else
                    sql_String.AppendLine("(select enName from sc_unit where sc_unit.code=SO_sALES_DETAIL.unit) as unitName,")
                End If


                sql_String.AppendLine("  SO_sALES_DETAIL.CUR_PRICE AS [Sell Price],
                SO_sALES_DETAIL.Factor,
                SC_MAST.Stock_type,
                SC_MAST.taxHeaderID,
                SO_sALES_DETAIL.buy_price,
                ISNULL(SO_sALES_DETAIL.last_buy_price, 0) AS last_buy_price,
                ISNULL(SC_MAST.force_batch_ref, 0) AS force_batch_ref,
                ISNULL((SELECT TOP 1 avg_cost FROM SC_QTY AS SC_QTY_2 WHERE item_code = SC_MAST.code AND LOCN IN (@inv_code)), 0) AS avg_cost,
                SC_BAR_CODE.descr
                FROM SC_BAR_CODE
                INNER JOIN SO_sALES_DETAIL ON SC_BAR_CODE.item_code = SO_sALES_DETAIL.item_code AND SC_BAR_CODE.Bar_code = SO_sALES_DETAIL.barcode AND SC_BAR_CODE.uom = SO_sALES_DETAIL.unit
                RIGHT OUTER JOIN SC_MAST ON SO_sALES_DETAIL.item_code = SC_MAST.code
                LEFT OUTER JOIN PO_SUPP_ITEM ON SC_MAST.code = PO_SUPP_ITEM.ITEM_CODE
            ")
            End If


            Dim Where_Clauses As New List(Of String)

            If String.IsNullOrWhiteSpace(Group_code) Then
                If String.IsNullOrWhiteSpace(TXTFIND.Text) Then
                Else
                    Dim searchText = TXTFIND.Text.Trim().Replace("'", "''")
                    ' Exact mode compares with the @find parameter. Otherwise the quote-escaped
                    ' text goes straight into LIKE patterns. Example in LIKE mode with "Any" and
                    ' the text "12": a row matches when its barcode, a name, its code or a
                    ' supplier code contains "12".
                    If Exactly_Value Then
                        If SelectedFilter.ItemCode Then Where_Clauses.Add("SC_MAST.code = @find")
                        If SelectedFilter.Item_Name Then Where_Clauses.Add(ExactItemTextClause)
                        If SelectedFilter.Barcode Then Where_Clauses.Add("SO_sALES_DETAIL.barcode = @find")
                        If SelectedFilter.ListOfSupplierCode Then Where_Clauses.Add("PO_SUPP_ITEM.SUPP_ITEM_CODE = @find")
                        If SelectedFilter.Any Then Where_Clauses.Add($"(SO_sALES_DETAIL.barcode = @find OR {ExactItemTextClause} OR SC_MAST.code = @find OR PO_SUPP_ITEM.SUPP_ITEM_CODE = @find)")
                        ' Matches items that have any barcode equal to the text, or whose code
                        ' equals it, even when the barcode shown on the row is a different one.
                        If SelectedFilter.ListOfBarcode Then Where_Clauses.Add("SC_MAST.code IN (SELECT item_code FROM SC_BAR_CODE WHERE bar_code = @find OR item_code = @find)")
                    Else
                        If SelectedFilter.ItemCode Then Where_Clauses.Add($"SC_MAST.code LIKE N'%{searchText}%'")
                        If SelectedFilter.Item_Name Then Where_Clauses.Add(BuildItemTextSearchClause(searchText))
                        If SelectedFilter.Barcode Then Where_Clauses.Add($"SO_sALES_DETAIL.barcode LIKE N'%{searchText}%'")
                        If SelectedFilter.ListOfSupplierCode Then Where_Clauses.Add($"PO_SUPP_ITEM.SUPP_ITEM_CODE LIKE N'%{searchText}%'")
                        If SelectedFilter.Any Then Where_Clauses.Add($"({$"SO_sALES_DETAIL.barcode LIKE N'%{searchText}%'"} OR {BuildItemTextSearchClause(searchText)} OR {$"SC_MAST.code LIKE N'%{searchText}%'"} OR {$"PO_SUPP_ITEM.SUPP_ITEM_CODE LIKE N'%{searchText}%'"})")
                        If SelectedFilter.ListOfBarcode Then Where_Clauses.Add($"SC_MAST.code IN (SELECT item_code FROM SC_BAR_CODE WHERE bar_code LIKE N'%{searchText}%' OR item_code LIKE N'%{searchText}%')")
                    End If
                End If
            End If

            ' An empty price list in the filter falls back to the default price list set in the
            ' constructor.
            Dim Price_Code As String = If(String.IsNullOrEmpty(SelectedFilter.PriceList), Default_Price_List_code, SelectedFilter.PriceList)
            ' This is true for every row with a non-null code, so it does not narrow the result.
            Where_Clauses.Add("SC_MAST.code = SC_MAST.code")
            Where_Clauses.Add("SO_sALES_DETAIL.Price_Code = @price_code")

            If Not String.IsNullOrWhiteSpace(Group_code) Then Where_Clauses.Add($"SC_MAST.group_a IN ({Group_code})")
            If Not ALl_item_status Then Where_Clauses.Add($"ISNULL(SC_MAST.active, 0) = 1")
            If Not String.IsNullOrWhiteSpace(SelectedFilter.SupplierCode) Then Where_Clauses.Add("PO_SUPP_ITEM.supp_Code = @supp_code")
            If mycon.IsNull(SelectedFilter.Unit, "0") <> "0" Then Where_Clauses.Add("SO_sALES_DETAIL.unit = @unit")
            If mycon.IsNull(SelectedFilter.PublisherCode, "0") <> "0" Then Where_Clauses.Add("SC_MAST.supp_code = @pub_code")
            If mycon.IsNull(SelectedFilter.AuthorCode, "0") <> "0" Then Where_Clauses.Add("SC_MAST.code IN (SELECT item_code FROM sc_mast_stationary WHERE auther = @auth_code)")
            ' Exception_Query is a raw SQL condition supplied by the caller. It is added with AND
            ' like the other clauses.
            If Not String.IsNullOrWhiteSpace(Exception_Query) Then Where_Clauses.Add(Exception_Query)

            If Where_Clauses.Count > 0 Then
                sql_String.AppendLine("WHERE " & String.Join(vbCrLf & "AND ", Where_Clauses))
            End If

            sql_String.AppendLine("ORDER BY SC_MAST.code")

            Using cmd_items As New SqlClient.SqlCommand(sql_String.ToString(), GetConnection(60))
                ' All seven parameters are always added, even when the query does not use them.
                ' @inv_code is one value, so IN (@inv_code) matches a single location.
                cmd_items.Parameters.AddWithValue("@inv_code", Default_Location_Code)
                cmd_items.Parameters.AddWithValue("@price_code", If(Price_Code, ""))
                cmd_items.Parameters.AddWithValue("@supp_code", If(SelectedFilter.SupplierCode, ""))
                cmd_items.Parameters.AddWithValue("@unit", If(SelectedFilter.Unit, ""))
                cmd_items.Parameters.AddWithValue("@pub_code", If(SelectedFilter.PublisherCode, ""))
                cmd_items.Parameters.AddWithValue("@auth_code", If(SelectedFilter.AuthorCode, ""))
                ' The exact-value search compares with the trimmed search text.
                cmd_items.Parameters.AddWithValue("@find", TXTFIND.Text.Trim())
                dst_items = New DataSet

                Using Da_Pos_Groups As New SqlClient.SqlDataAdapter(cmd_items)
                    Da_Pos_Groups.Fill(dst_items, "SC_mast")
                End Using
            End Using


            ' Binds to the "SC_mast" table that Fill just created. Columns are generated from the
            ' SELECT list, so their names follow the aliases above.
            DataGridView1.DataSource = dst_items
            DataGridView1.DataMember = "SC_mast"


            For Each dc As DataGridViewColumn In DataGridView1.Columns
                dc.ReadOnly = True
            Next
            ' Column lookups by name ignore case, so "AVG_COST" finds avg_cost. Every column named
            ' here must be produced by both SELECT branches, except "Buy Price", which is looked
            ' up only in item master mode.
            If Show_Buy_Price = False Then
                DataGridView1.Columns("buy_price").Visible = False
                DataGridView1.Columns("AVG_COST").Visible = False
                DataGridView1.Columns("Last_Buy_Price").Visible = False
                If Find_Item_Master Then DataGridView1.Columns("Buy Price").Visible = False
            End If

            DataGridView1.Columns("force_batch_ref").Visible = False
            If Multi_Select Then
                With DataGridView1.Columns("Select")
                    .Width = 40
                    .DisplayIndex = 0
                    ' Makes the check box column editable again after the loop above set every
                    ' column to read-only.
                    .ReadOnly = Not Multi_Select
                End With
            End If
            If DataGridView1.Rows.Count > 0 Then
                DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                DataGridView1.FirstDisplayedScrollingRowIndex = 0
            End If
            ' When the language id is 1, the name column shows. Any other value shows ar_descr
            ' instead.
            Select Case default_language_master_id
                Case 1
                    DataGridView1.Columns("ar_descr").Visible = False
                    With DataGridView1
                        .Columns("name").Visible = True
                        .Columns("name").Width = 250
                    End With
                Case Else
                    DataGridView1.Columns("ar_descr").Visible = True
                    DataGridView1.Columns("ar_descr").Width = 250
                    DataGridView1.Columns("name").Visible = False
            End Select
            DataGridView1.Columns("bar_code").Visible = True
            DataGridView1.Columns("ON_HAND").DefaultCellStyle.Format = Qty_Format
        Catch sqlexc1 As SqlClient.SqlException
            ' Collects the number, line, message and procedure of each SQL error into one message
            ' box.
            Dim sqlerrmsg As String = ""
            For Each error1 As SqlClient.SqlError In sqlexc1.Errors
                sqlerrmsg &= "Error Code: " & error1.Number & vbNewLine & _
                             "Line Number: " & error1.LineNumber & vbNewLine & _
                             "Message: " & error1.Message & vbNewLine & _
                             "Procedure: " & error1.Procedure & vbNewLine & vbNewLine
            Next
            MsgBox("Find_Items (SQL):" & vbNewLine & sqlerrmsg, MsgBoxStyle.Critical, "Find_Items", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            MsgBox("Find_Items: " & ex.Message, MsgBoxStyle.Critical, "Find_Items", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnclose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the item master form that matches Business_type. It compares the sc_mast row counts
    ''' before and after, so valid_ok is True only when the count changed. The lookup then closes.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim valid As New Validation()
        Dim count = valid.return_count("sc_mast")
        Select Case Business_type
            Case BusinessType.Pharmacy_Medical
                Dim pharmacy As New Item_Master_Pharmacy
                pharmacy.ShowDialog()
            Case BusinessType.Stationary
                Dim re = New item_master_stationary
                re.ShowDialog()
            Case Else
                Dim re = New Item_Master_prod
                re.ShowDialog()
        End Select

        If count <> valid.return_count("sc_mast") Then
            valid_ok = True
        Else
            valid_ok = False
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter in the search box starts a search directly.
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
    ''' Turns Find_Items on. Items_HelpBarcode_Shown sets it to False during setup, and every search
    ''' trigger sets it to True.
    ''' </summary>
    Public Loaded As Boolean = False

    ''' <summary>
    ''' A search starts only when the text changes while the box is not focused, for example when it
    ''' is set from code. Typing does not search, and the reset count makes the next Enter search.
    ''' </summary>
    Private Sub TXTFIND_TextChanged(sender As Object, e As EventArgs) Handles TXTFIND.TextChanged
        entercounter = 1
        If Not TXTFIND.Focused Then
            entercounter = 1
            Loaded = True
            Find_Items()
        End If
    End Sub
    ''' <summary>
    ''' Runs the search again with the new row limit. During Shown this exits at once because Loaded
    ''' is still False.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown1.ValueChanged
        Find_Items()
    End Sub
    Private Sub btn_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_ok.Click
        Try
            ' EndEdit commits a pending check box edit before the dialog result is set.
            Me.DataGridView1.EndEdit()
            DataGridView1.Refresh()
            If DataGridView1.SelectedRows.Count > 0 Then
                ' Reads the current row, not the selected rows. This needs both a selected row and
                ' the "code" and "name" columns, which both SELECT branches provide.
                Code.supp_code = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("code").Value
                Code.supp_name = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("name").Value
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Marks Enter as handled, so the grid does not move down a row when Enter is pressed.
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The order matters: Loaded goes to False before the tree and the row limit are filled, so
    ''' setting NumericUpDown1.Value does not start a query. 30 is the value passed for a missing
    ''' finditemcount setting. Loaded is set to True only at the end.
    ''' </summary>
    Private Sub Items_HelpBarcode_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Loaded = False
        filldata()
        NumericUpDown1.Value = CInt(mycon.IsNull(get_system_parameter_value("finditemcount"), 30))
        TXTFIND.Focus()
        Loaded = True
    End Sub

    ''' <summary>
    ''' Forwards the typed character to the search box, so typing over the grid keeps editing the
    ''' search. SendKeys reads +, ^, %, ~, braces and parentheses as codes, so these go in braces.
    ''' </summary>
    Private Sub DataGridView1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridView1.KeyPress
        Me.TXTFIND.Focus()
        Code.SendKeyAsText(e.KeyChar)
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If DataGridView1.Rows.Count > 0 Then
            DataGridView1.Refresh()
            ' Commits any cell being edited, so that the loop's values are not overwritten by a
            ' pending edit.
            DataGridView1.EndEdit()
            For Each r As DataGridViewRow In DataGridView1.Rows
                r.Cells("Select").Value = CheckBox1.Checked
            Next
            DataGridView1.Refresh()
            DataGridView1.EndEdit()
            ' Accepts the changes so the rows no longer count as modified in dst_items after the
            ' bulk check or uncheck.
            dst_items.AcceptChanges()
        End If
    End Sub

    ''' <summary>
    ''' Handles the find button. Items_HelpBarcode_KeyDown also calls it on the first Enter in the
    ''' search box.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        Loaded = True
        Find_Items()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog filled from SelectedFilter. The price list can be changed only when
    ''' Change_Price_List is True. On OK the choices are copied back and the search runs again, and
    ''' nothing changes on Cancel.
    ''' </summary>
    Private Sub Button3_Click_1(sender As Object, e As EventArgs) Handles Button3.Click
        Dim Find_Filter As New frm_find_item_filter()
        Find_Filter.btn_any.Checked = SelectedFilter.Any
        Find_Filter.btn_barcode.Checked = SelectedFilter.Barcode
        Find_Filter.btn_item_code.Checked = SelectedFilter.ItemCode
        Find_Filter.btn_item_name.Checked = SelectedFilter.Item_Name
        Find_Filter.btn_list_of_barcode.Checked = SelectedFilter.ListOfBarcode
        Find_Filter.btn_list_of_supp_code.Checked = SelectedFilter.ListOfSupplierCode
        Find_Filter.cmb_price_list.SelectedValue = SelectedFilter.PriceList
        Find_Filter.cmb_units.SelectedValue = SelectedFilter.Unit
        Find_Filter.txt_supp_code.Text = SelectedFilter.SupplierCode
        Find_Filter.txt_pub_code.Text = SelectedFilter.PublisherCode
        Find_Filter.txt_auth_code.Text = SelectedFilter.AuthorCode
        Find_Filter.cmb_price_list.Enabled = Change_Price_List
        If Find_Filter.ShowDialog = DialogResult.OK Then
            With SelectedFilter
                SelectedFilter.Any = Find_Filter.btn_any.Checked
                SelectedFilter.Barcode = Find_Filter.btn_barcode.Checked
                SelectedFilter.ItemCode = Find_Filter.btn_item_code.Checked
                SelectedFilter.Item_Name = Find_Filter.btn_item_name.Checked
                SelectedFilter.ListOfBarcode = Find_Filter.btn_list_of_barcode.Checked
                SelectedFilter.ListOfSupplierCode = Find_Filter.btn_list_of_supp_code.Checked
                SelectedFilter.PriceList = Find_Filter.cmb_price_list.SelectedValue
                SelectedFilter.Unit = Find_Filter.cmb_units.SelectedValue
                SelectedFilter.SupplierCode = Find_Filter.txt_supp_code.Text
                SelectedFilter.PublisherCode = Find_Filter.txt_pub_code.Text
                SelectedFilter.AuthorCode = Find_Filter.txt_auth_code.Text
                Selected_Price = SelectedFilter.PriceList
            End With
            Find_Items()
        End If
    End Sub

End Class
