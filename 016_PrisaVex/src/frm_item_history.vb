' Shows the stock history of one item at one location and lets users with the right permission
' correct the unit cost or price of individual movements. Load_item_details is the hub: it reads
' the period, movement-type radio button and location from the controls, and builds one SQL batch
' from the Get_*_Query builders. It merges the result sets into a single grid table and reloads a
' per-location quantity summary. The period list has to be bound first, and the `loaded` flag
' keeps control events fired during setup from querying early. Cell edits and the bulk cost button
' write through UpdateCellValue and then call Load_item_details again to show the stored values.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Text

Public Class frm_item_history
    Inherits MyFrmStyle
    ''' <summary>
    ''' Stays False until the Load handler has bound the period, branch and location combos, so the
    ''' SelectedIndexChanged events raised during that binding do not run Load_item_details early.
    ''' </summary>
    Private loaded As Boolean = False

    ''' <summary>
    ''' Filled from GetRights during Load and checked by CellBeginEdit and Button2 before any cost
    ''' change is allowed; the False default blocks edits until rights are read.
    ''' </summary>
    Public Property allow_change_item_history_cost As Boolean = False

    Public Property Item_Code As String
        Get
            Return txt_item_code.Text
        End Get
        Set(value As String)
            txt_item_code.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Fills the period combo from sc_inv_calender; each row's id is the value, and a "month-year
    ''' TO month-year" text is the display.
    ''' </summary>
    Private Sub load_inventory_period()
        Try
            Dim dt As New DataTable()

            Using cn_load As SqlConnection = GetConnection(60)
                If cn_load Is Nothing Then Exit Sub

                ' MONTH is converted to varchar(2) with no padding, so March appears as "3" and
                ' not "03". The ordering by closed, yer, prd decides which period is first in the
                ' list and is therefore the default date filter.
                Dim sql As String =
"
SELECT  id,
        (CONVERT(varchar(2), MONTH(from_date)) + '-' + CONVERT(varchar(4), YEAR(from_date))
         + ' TO ' +
         CONVERT(varchar(2), MONTH(to_date)) + '-' + CONVERT(varchar(4), YEAR(to_date))) AS period,
        from_date,
        to_date,
        closed,
        yer,
        prd
FROM sc_inv_calender
ORDER BY closed, yer, prd;
"

                Using cmd_load As New SqlCommand(sql, cn_load)
                    cmd_load.CommandType = CommandType.Text
                    cmd_load.CommandTimeout = 0

                    ' CloseConnection closes the connection as soon as the reader is disposed; the
                    ' outer Using then only disposes it.
                    Using dr As SqlDataReader = cmd_load.ExecuteReader(CommandBehavior.CloseConnection)
                        dt.Load(dr)
                    End Using
                End Using
            End Using

            ' Assigning DataSource raises the combo's SelectedIndexChanged before ValueMember is
            ' set; Load_item_details returns at once here because `loaded` is still False.
            cmb_period.DataSource = dt
            cmb_period.ValueMember = "id"
            cmb_period.DisplayMember = "period"

        Catch ex As Exception
            MsgBox("load_inventory_period: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' When set before the form is shown, Load selects this period after the first history load,
    ''' and the resulting SelectedIndexChanged reloads the history for it.
    ''' </summary>
    Public Property Selected_Period As String = Nothing

    ''' <summary>
    ''' The order matters: periods, rights and branches are loaded and a default location is picked
    ''' while `loaded` is False, so none of them triggers a query. Only then does one explicit load
    ''' run.
    ''' </summary>
    Private Sub frm_item_history_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            load_inventory_period()
            allow_change_item_history_cost = GetRights("allow_change_item_history_cost", False)
            load_branches(cmb_branch, False)
            If Not String.IsNullOrEmpty(Default_Location_Code) Then
                ' Setting the location here raises SelectedIndexChanged, but the handler skips the
                ' reload because `loaded` is not yet True.
                cmb_inventory.SelectedValue = Default_Location_Code
            End If
            loaded = True
            Load_item_details()
            ' This runs after the first load, so a caller-supplied period causes a second load
            ' with that period's dates.
            If Selected_Period IsNot Nothing Then
                cmb_period.SelectedValue = Selected_Period
            End If
        Catch ex As Exception
            MsgBox("frm_item_history_Load: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Reservation reversals (RESREV); the stored quantity is negated for display, while net_amt
    ''' still uses the stored sign.
    ''' </summary>
    Function Get_Reserved_Query() As String
        Get_Reserved_Query = "select DOC_REF ,DOC_DATE," & _
     "qty*-1 as qty " & _
     ",(price*qty) as net_amt,DOC_TYPE,cus_supp,(select name from cust_master where code=cus_supp) " & _
     " as Name,cost as UnitCost,price as UnitPrice,trn from sc_tran where locn_code=@locn_code and item=@item_code and (doc_date between isnull(convert(datetime,@fromdate),doc_date) and isnull(convert(datetime,@todate),doc_date) )and doc_type in ('RESREV');"
    End Function

    ''' <summary>
    ''' Four SELECTs, each a separate result set. Outgoing sales rows are forced negative with
    ''' ABS(QTY) * -1, and their document reference and customer name come from the sales-order or
    ''' sales-invoice header joined on DOC_REF.
    ''' </summary>
    Function Get_Sales_Query() As String
        Get_Sales_Query = "SELECT SO_SO_HEADER.from_doc_ref AS DOC_REF, " & _
            "SC_TRAN.DOC_DATE, ABS(SC_TRAN.QTY) * - 1 AS qty, SC_TRAN.PRICE * SC_TRAN.QTY AS net_amt, " & _
            "SO_SO_HEADER.DOC_TYPE, SC_TRAN.CUS_SUPP as cus_supp," & _
            "SO_SO_HEADER.CUST_NAME AS Name, SC_TRAN.COST AS UnitCost, SC_TRAN.PRICE AS UnitPrice," & _
            "SC_TRAN.trn " & _
            "FROM     SC_TRAN INNER JOIN SO_SO_HEADER ON SC_TRAN.DOC_REF = SO_SO_HEADER.DOC_REF " & _
            "where SC_TRAN.locn_code=@locn_code and SC_TRAN.item=@item_code and " & _
            "(SC_TRAN.doc_date between isnull(convert(datetime,@fromdate),SC_TRAN.doc_date) and " & _
            "isnull(convert(datetime,@todate),SC_TRAN.doc_date) ) " & _
            "and SC_TRAN.doc_type in ('DT','PN','CM','BS','IN');"
        ' Same movement types as the first SELECT, joined to SO_IN_HEADER, so a DOC_REF found in
        ' both headers appears twice.
        Get_Sales_Query &= "SELECT SO_IN_HEADER.DOC_REF, SC_TRAN.DOC_DATE, ABS(SC_TRAN.QTY) * - 1 AS qty," & _
           " SC_TRAN.PRICE * SC_TRAN.QTY AS net_amt, SO_IN_HEADER.DOC_TYPE, SC_TRAN.CUS_SUPP as cus_supp," & _
           "SO_IN_HEADER.CUST_NAME AS Name, SC_TRAN.COST AS UnitCost, SC_TRAN.PRICE AS UnitPrice,SC_TRAN.trn " & _
           "FROM     SC_TRAN INNER JOIN SO_IN_HEADER ON SC_TRAN.DOC_REF = SO_IN_HEADER.DOC_REF" & _
           " where SC_TRAN.locn_code=@locn_code and SC_TRAN.item=@item_code" & _
           " and (SC_TRAN.doc_date between isnull(convert(datetime,@fromdate),SC_TRAN.doc_date) and " & _
           "isnull(convert(datetime,@todate),SC_TRAN.doc_date) ) " & _
           "and SC_TRAN.doc_type in ('DT','PN','CM','BS','IN');"
        ' Return-type documents keep their stored quantity sign, and the customer name is looked
        ' up from cust_master by cus_supp.
        Get_Sales_Query &= "select DOC_REF ,DOC_DATE,qty," & _
     "(price*qty) as net_amt,DOC_TYPE,cus_supp,(select name from cust_master where code=cus_supp) " & _
     " as Name,cost as UnitCost,price as UnitPrice,trn from sc_tran where locn_code=@locn_code and item=@item_code and (doc_date between isnull(convert(datetime,@fromdate),doc_date) and isnull(convert(datetime,@todate),doc_date) )and doc_type in ('SR','PC','CR','CN');"
        ' Catches PN movements that have no sales-order or sales-invoice header, which the joins
        ' above would drop. Name repeats the cus_supp code, and net_amt is negated to match the
        ' negated qty; e.g. QTY 2 at PRICE 5 shows qty -2 and net_amt -10.
        Get_Sales_Query &= "select  distinct doc_ref AS DOC_REF,doc_date as DOC_DATE,QTY*-1 AS qty,(-1*QTY*PRICE) AS net_amt,cus_supp,CUS_SUPP AS Name,cost as UnitCost ,price as UnitPrice , DOC_TYPE ,trn" & _
            " from sc_tran where item=@item_code and LOCN_CODE=@locn_code" & _
            " and (DOC_DATE BETWEEN ISNULL(CONVERT(datetime, @fromdate), DOC_DATE) " & _
            "AND ISNULL(CONVERT(datetime, @todate), DOC_DATE)) and DOC_TYPE='PN'  " & _
            " and not exists (select 1 from SO_SO_HEADER where SO_SO_HEADER.DOC_REF = sc_tran.doc_ref)" & _
            " and not exists (select 1 from SO_IN_HEADER where SO_IN_HEADER.DOC_REF = sc_tran.doc_ref) "
    End Function


    ''' <summary>
    ''' Distribution (DISN) rows with a negated quantity and an empty Name, since no party lookup is
    ''' made.
    ''' </summary>
    Function Get_distribute_Query() As String
        Return "select DOC_REF ,DOC_DATE," & _
             "qty*-1 as qty " & _
             ",(price*qty) as net_amt,DOC_TYPE,cus_supp,('') " & _
             " as Name,cost as UnitCost,price as UnitPrice,trn from sc_tran where locn_code=@locn_code and item=@item_code and (doc_date between isnull(convert(datetime,@fromdate),doc_date) and isnull(convert(datetime,@todate),doc_date) )and doc_type in ('DISN');"
    End Function
    ''' <summary>
    ''' Three result sets: incoming stock types keep their sign, DI and LO rows are negated, and
    ''' CAR_M rows use the same negated layout as the PN fallback in the sales query. Names come
    ''' from vw_supplier_party.
    ''' </summary>
    Function Get_Inventory_Query() As String
        Get_Inventory_Query = "select DOC_REF ,DOC_DATE,qty," & _
            "(price*qty) as net_amt,DOC_TYPE,cus_supp,(select name from dbo.vw_supplier_party where code=cus_supp) " & _
            " as Name,cost as UnitCost,price as UnitPrice,trn from sc_tran where locn_code=@locn_code and item=@item_code and (doc_date between isnull(convert(datetime,@fromdate),doc_date) and isnull(convert(datetime,@todate),doc_date) )and doc_type in ('LT','SA','ST','LI','OB');"
        Get_Inventory_Query &= "select DOC_REF ,DOC_DATE," & _
            "qty*-1 as qty " & _
            ",(price*qty) as net_amt,DOC_TYPE,cus_supp,(select name from dbo.vw_supplier_party where code=cus_supp) " & _
            " as Name ,cost as UnitCost,price as UnitPrice,trn from sc_tran where locn_code=@locn_code and item=@item_code and (doc_date between isnull(convert(datetime,@fromdate),doc_date) and isnull(convert(datetime,@todate),doc_date) )and doc_type in ('DI','LO');"
        ' DISTINCT removes duplicate rows that share every selected value, which only happens when
        ' the whole row matches.
        Get_Inventory_Query &= "select  distinct doc_ref " & _
            "AS DOC_REF,doc_date as DOC_DATE,QTY*-1 AS qty,(" & _
            "-1*QTY*PRICE) AS net_amt,cus_supp,CUS_SUPP AS Name,cost as UnitCost ,price as UnitPrice , DOC_TYPE ,trn" & _
            " from sc_tran where item=@item_code and LOCN_CODE=@locn_code and (DOC_DATE BETWEEN ISNULL(CONVERT(datetime, @fromdate), DOC_DATE) " & _
            "AND ISNULL(CONVERT(datetime, @todate), DOC_DATE)) and DOC_TYPE='CAR_M'  "
    End Function

    ''' <summary>
    ''' Returns Nothing, so StringBuilder.AppendLine adds just an empty line to the batch and no
    ''' result set is produced.
    ''' </summary>
    Function Get_Pos_Sales_Query() As String
        Return Nothing
    End Function

    ''' <summary>
    ''' Purchase returns (PR) are shown with a negated quantity, since stock leaves with them.
    ''' </summary>
    Function Get_Purchase_Return_Query() As String
        Get_Purchase_Return_Query = "select DOC_REF ,DOC_DATE," & _
            "qty*-1  as qty " & _
            ",(price*qty) as net_amt,DOC_TYPE,cus_supp,(select name from dbo.vw_supplier_party " & _
            "where code=cus_supp)  as Name,cost as UnitCost,price as UnitPrice,trn " & _
            " from sc_tran where locn_code=@locn_code and item=@item_code and (doc_date between isnull(convert(datetime,@fromdate),doc_date) and isnull(convert(datetime,@todate),doc_date) )and doc_type in ('PR');"
    End Function

    ''' <summary>
    ''' Replacement (RPL) rows keep their stored quantity sign.
    ''' </summary>
    Function Get_Purchase_Replacement_Query() As String
        Get_Purchase_Replacement_Query = "select DOC_REF ,DOC_DATE," & _
            "qty as qty" & _
            ",(price*qty) as net_amt,DOC_TYPE,cus_supp,(select name from dbo.vw_supplier_party " & _
            "where code=cus_supp) as Name,cost as UnitCost,price as UnitPrice,trn" & _
            " from sc_tran where locn_code=@locn_code and item=@item_code and (doc_date between isnull(convert(datetime,@fromdate),doc_date) and isnull(convert(datetime,@todate),doc_date)) and doc_type='RPL';"
    End Function

    ''' <summary>
    ''' GRN and PINV rows keep their stored quantity, so receipts show as positive movements.
    ''' </summary>
    Function Get_Purchase_Invoice_Query() As String
        Get_Purchase_Invoice_Query = "select DOC_REF ,DOC_DATE," & _
            "qty," & _
            "(price*qty) as net_amt,DOC_TYPE,cus_supp,(select name from dbo.vw_supplier_party " & _
            "where code=cus_supp)  as Name,cost as UnitCost,price as UnitPrice,trn " & _
            "from sc_tran where locn_code=@locn_code and item=@item_code and (doc_date between " & _
            "isnull(convert(datetime,@fromdate),doc_date)" & _
            " and isnull(convert(datetime,@todate),doc_date)" & _
            " )and doc_type in ('GRN','PINV');"
    End Function
    Function Get_Grn_Query() As String
        Return Nothing
    End Function
    ''' <summary>
    ''' Holds the DataSet from the latest load; its first table contains every merged history row.
    ''' </summary>
    Public Property dst_filter As DataSet
    ''' <summary>
    ''' Builds the batch from the selected movement type, runs it with the item, date range and
    ''' location as parameters, merges every result set into one table, binds it, then loads the
    ''' per-location quantity and average-cost summary for the item.
    ''' </summary>
    Sub Load_item_details()
        Try
            ' This guard covers every caller, including the period combo handler, which does not
            ' check `loaded` itself.
            If Not loaded Then Exit Sub
            Dim drv As DataRowView = TryCast(cmb_period.SelectedItem, DataRowView)
            Dim from_p As String = ""
            Dim to_p As String = ""
            ' With no period row selected, both dates stay empty and become NULL in the batch, so
            ' the date filter matches every row.
            If drv IsNot Nothing Then
                If Not IsDBNull(drv("from_date")) Then
                    from_p = Format(CDate(drv("from_date")), GlobalDatedFromat)
                End If
                If Not IsDBNull(drv("to_date")) Then
                    to_p = Format(CDate(drv("to_date")), GlobalDatedFromat)
                End If
            End If
            Dim cmd As New StringBuilder(2048)


            ' The SQL runs these first so empty-string parameters become NULL. In the queries,
            ' ISNULL(CONVERT(datetime, NULL), doc_date) then turns the BETWEEN into doc_date
            ' BETWEEN doc_date AND doc_date, which is true for any non-null date.
            cmd.AppendLine("IF @fromdate = '' SET @fromdate = NULL;")
            cmd.AppendLine("IF @todate = ''  SET @todate  = NULL;")
            cmd.AppendLine("IF @locn_code = '' SET @locn_code = NULL;")
            ' The checked radio button chooses which query builders are appended; "all" appends
            ' every builder, and the other four append their group only.
            If rd_all.Checked Then
                cmd.AppendLine(Get_Grn_Query())
                cmd.AppendLine(Get_Purchase_Invoice_Query())
                cmd.AppendLine(Get_Purchase_Return_Query())
                cmd.AppendLine(Get_Purchase_Replacement_Query())
                cmd.AppendLine(Get_Pos_Sales_Query())
                cmd.AppendLine(Get_Inventory_Query())
                cmd.AppendLine(Get_Reserved_Query())
                cmd.AppendLine(Get_Sales_Query())
                cmd.AppendLine(Get_distribute_Query())
            ElseIf rd_purchase.Checked Then
                cmd.AppendLine(Get_Grn_Query())
                cmd.AppendLine(Get_Purchase_Invoice_Query())
                cmd.AppendLine(Get_Purchase_Return_Query())
                cmd.AppendLine(Get_Purchase_Replacement_Query())
            ElseIf rd_sales.Checked Then
                cmd.AppendLine(Get_Sales_Query())
                cmd.AppendLine(Get_Pos_Sales_Query())
            ElseIf rd_inventory.Checked Then
                cmd.AppendLine(Get_Inventory_Query())
                cmd.AppendLine(Get_Reserved_Query())
            ElseIf rd_distribute.Checked Then

                cmd.AppendLine(Get_distribute_Query())
            End If


            Dim sql As String = cmd.ToString()
            Dim ds As New DataSet()
            Dim summary_dt As New DataTable()
            ' Both the history batch and the summary run on this one connection.
            Using cn_load As SqlConnection = GetConnection(60)
                If cn_load Is Nothing Then Exit Sub
                Using cmd_load As New SqlCommand(sql, cn_load)
                    cmd_load.CommandType = CommandType.Text
                    cmd_load.CommandTimeout = 0
                    cmd_load.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = Item_Code
                    ' The dates are sent as text in GlobalDatedFromat and converted by SQL
                    ' Server's CONVERT(datetime, ...), so that format must be one the server can
                    ' parse.
                    cmd_load.Parameters.Add("@fromdate", SqlDbType.VarChar, 50).Value = from_p
                    cmd_load.Parameters.Add("@todate", SqlDbType.VarChar, 50).Value = to_p
                    Dim location_ As Object = cmb_inventory.SelectedValue
                    If location_ Is Nothing Then
                        location_ = ""
                    End If
                    cmd_load.Parameters.Add("@locn_code", SqlDbType.VarChar, 50).Value = location_


                    Using da As SqlDataAdapter = New SqlDataAdapter(cmd_load)
                        ' Each SELECT in the batch fills its own table, named history, history1,
                        ' history2 and so on.
                        da.Fill(ds, "history")
                    End Using
                End Using
                ' Merge matches columns by name, so the SELECTs that put DOC_TYPE last still line
                ' up, and a column that is only in a later table is added to the first.
                If ds.Tables.Count > 1 Then
                    For ik As Integer = 1 To ds.Tables.Count - 1
                        ds.Tables(0).Merge(ds.Tables(ik), True)
                    Next
                End If
                ' Binding the DataView lets the search box filter with RowFilter and the grid sort
                ' without another query.
                DataGridView1.DataSource = ds.Tables(0).DefaultView
                init_datagrid()
                ' The summary ignores the period, location and movement-type filters and lists the
                ' item's quantity and avg_cost at every location that has an SC_QTY row.
                Using cmd_load As New SqlCommand(
                                "
SELECT  SC_LOC.Name,
        SC_QTY.QTY,
        SC_QTY.avg_cost
FROM    SC_LOC
        INNER JOIN SC_QTY ON SC_LOC.Code = SC_QTY.LOCN
WHERE   SC_QTY.item_code = @item_code;
", cn_load)
                    cmd_load.CommandType = CommandType.Text
                    cmd_load.CommandTimeout = 0
                    cmd_load.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = Item_Code

                    ' A data adapter leaves an already open connection open, so this second
                    ' command can run on it; the reader is disposed before the connection.
                    Using dr As SqlDataReader =
                                    cmd_load.ExecuteReader(CommandBehavior.Default)
                        summary_dt.Load(dr)
                    End Using
                End Using

            End Using
            dg_summary.DataSource = summary_dt
            dst_filter = ds


        Catch ex As Exception
            MsgBox("Load_item_details: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Hides the doc_type and trn columns, applies the quantity and currency formats, and fixes the
    ''' column order. It makes every column read-only except UnitCost and UnitPrice, then sorts by
    ''' date. Each step first checks that the column exists, because the merged table's columns
    ''' depend on which queries ran.
    ''' </summary>
    Private Sub init_datagrid()
        Try
            Dim dataGrid As DataGridView = DataGridView1
            If dataGrid Is Nothing OrElse dataGrid.Columns.Count = 0 Then Return

            Dim hasColumn As Func(Of String, Boolean) = Function(colName As String) dataGrid.Columns.Contains(colName)

            ' Hide specific columns if they exist
            If hasColumn("doc_type") Then dataGrid.Columns("doc_type").Visible = False
            If hasColumn("trn") Then dataGrid.Columns("trn").Visible = False

            ' Apply format settings if exist
            If hasColumn("qty") Then dataGrid.Columns("qty").DefaultCellStyle.Format = Qty_Format
            If hasColumn("net_amt") Then dataGrid.Columns("net_amt").DefaultCellStyle.Format = Currency_Format
            If hasColumn("UnitCost") Then dataGrid.Columns("UnitCost").DefaultCellStyle.Format = Currency_Format
            If hasColumn("UnitPrice") Then dataGrid.Columns("UnitPrice").DefaultCellStyle.Format = Currency_Format

            ' Set DisplayIndex for visible columns
            If hasColumn("DOC_REF") Then dataGrid.Columns("DOC_REF").DisplayIndex = 0
            If hasColumn("DOC_DATE") Then dataGrid.Columns("DOC_DATE").DisplayIndex = 1
            If hasColumn("qty") Then dataGrid.Columns("qty").DisplayIndex = 2
            If hasColumn("UnitPrice") Then dataGrid.Columns("UnitPrice").DisplayIndex = 3
            If hasColumn("UnitCost") Then dataGrid.Columns("UnitCost").DisplayIndex = 4
            If hasColumn("net_amt") Then dataGrid.Columns("net_amt").DisplayIndex = 5
            If hasColumn("Name") Then dataGrid.Columns("Name").DisplayIndex = 6
            If hasColumn("cus_supp") Then dataGrid.Columns("cus_supp").DisplayIndex = 7

            If hasColumn("DOC_TYPE") Then dataGrid.Columns("DOC_TYPE").DisplayIndex = 8

            ' Make all columns read-only (ReadOnly = True)
            For Each col As DataGridViewColumn In dataGrid.Columns
                col.ReadOnly = True
            Next

            ' Allow certain columns to be editable
            If hasColumn("UnitCost") Then dataGrid.Columns("UnitCost").ReadOnly = False
            ' Leaving these two columns writable lets editing start at all; CellBeginEdit then
            ' decides per row and column whether the edit is kept.
            If hasColumn("UnitPrice") Then dataGrid.Columns("UnitPrice").ReadOnly = False
            ' The sort is applied to the bound DataView, so rows from different result sets mix in
            ' date order.
            If hasColumn("DOC_DATE") Then dataGrid.Sort(dataGrid.Columns("DOC_DATE"), ListSortDirection.Ascending)
        Catch ex As Exception
            MsgBox("init_datagrid: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all five radio buttons. Checking one raises CheckedChanged for the button
    ''' being cleared and for the one being checked, so reloading only for the checked one runs a
    ''' single query.
    ''' </summary>
    Private Sub rd_all_CheckedChanged(sender As Object, e As EventArgs) Handles rd_all.CheckedChanged, rd_distribute.CheckedChanged, rd_inventory.CheckedChanged, rd_purchase.CheckedChanged, rd_sales.CheckedChanged
        Try
            Dim cb As RadioButton = TryCast(sender, RadioButton)

            If cb IsNot Nothing AndAlso cb.Checked Then
                Load_item_details()
            End If
        Catch ex As Exception
            MsgBox("rd_*_CheckedChanged: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the location combo for the chosen branch.
    ''' </summary>
    Private Sub cmb_branch_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_branch.SelectedValueChanged
        Try
            Dim branch_code As String = ""
            ' During binding, SelectedValue can still be a DataRowView before ValueMember applies;
            ' such values are skipped, so no location list is loaded for them.
            If cmb_branch.SelectedValue IsNot Nothing AndAlso TypeOf cmb_branch.SelectedValue IsNot DataRowView Then

                branch_code = Convert.ToString(cmb_branch.SelectedValue).Trim

            End If
            ' load_Inventory rebinds cmb_inventory, and its SelectedIndexChanged reloads the
            ' history once `loaded` is True.
            If branch_code <> "" Then
                load_Inventory(cmb_inventory, branch_code, False)
            End If
        Catch ex As Exception
            MsgBox("cmb_branch_SelectedValueChanged: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub cmb_inventory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_inventory.SelectedIndexChanged
        Try
            If loaded Then
                Load_item_details()
            End If
        Catch ex As Exception
            MsgBox("cmb_inventory_SelectedIndexChanged: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the item lookup dialog and, after OK with a selected row, copies its code and name
    ''' into this form and reloads the history for that item.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Using frm_find As New Items_HelpBarcode(True, Nothing, False)
                frm_find.Exactly_Value = False
                frm_find.POSMode = True
                frm_find.Salesable = True
                frm_find.Find_Item_Master = False
                Dim dr As DialogResult = frm_find.ShowDialog()

                If dr = DialogResult.OK Then
                    If frm_find.DataGridView1 IsNot Nothing AndAlso
                       frm_find.DataGridView1.SelectedRows IsNot Nothing AndAlso
                       frm_find.DataGridView1.SelectedRows.Count > 0 Then

                        Dim row_as_dict As DataGridViewRow = frm_find.DataGridView1.SelectedRows(0)

                        If row_as_dict IsNot Nothing Then
                            ' Writing Item_Code sets the text box, which Load_item_details reads
                            ' next.
                            Item_Code = Convert.ToString(row_as_dict.Cells("code").Value)
                            txt_item_name.Text = Convert.ToString(row_as_dict.Cells("name").Value)
                            Load_item_details()
                        End If
                    Else
                        MsgBox("No item selected.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End If

                End If
            End Using
        Catch ex As Exception
            MsgBox("Button1_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Filters the bound view as the user types, matching the text anywhere in the document
    ''' reference, the party code or the name.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        Try

            Dim txt_filter As String = TextBox1.Text.Trim
            Dim drv As DataView = TryCast(DataGridView1.DataSource, DataView)
            If drv Is Nothing Then
                Return
            End If
            ' Doubling single quotes keeps the text inside the quoted LIKE pattern; e.g. O'Neil
            ' becomes O''Neil.
            txt_filter = txt_filter.Replace("'", "''")

            ' Convert(..., 'System.String') lets LIKE also run against columns that are not stored
            ' as text.
            Dim filterExpression As String =
            "(Convert(doc_ref, 'System.String') LIKE '%" & txt_filter & "%' " &
            " OR Convert(cus_supp, 'System.String') LIKE '%" & txt_filter & "%' " &
            " OR Convert(Name, 'System.String') LIKE '%" & txt_filter & "%')"
            drv.RowFilter = filterExpression
            ' Reapplies the grid formatting and date sort after the filter changes the view.
            init_datagrid()
        Catch ex As Exception
            MsgBox("TextBox1_TextChanged: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        ' Not used for now

    End Sub


    ''' <summary>
    ''' Decides whether an edit may start: the user needs the cost right, and the row's doc_type
    ''' must be in an allowed group. For some groups only one of the two price columns may change.
    ''' </summary>
    Private Sub DataGridView1_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        Try
            If Not allow_change_item_history_cost Then
                e.Cancel = True
                Return
            End If
            Dim dataGrid As DataGridView = DataGridView1
            If dataGrid Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
                e.Cancel = True
                Return
            End If

            Dim row As DataGridViewRow = dataGrid.Rows(e.RowIndex)
            If row Is Nothing Then
                e.Cancel = True
                Return
            End If

            ' ===== DOC_TYPE value =====
            Dim doc_type As String = ""
            If dataGrid.Columns.Contains("doc_type") Then
                Dim val = row.Cells("doc_type").Value
                If val IsNot Nothing AndAlso Not val Is DBNull.Value Then
                    doc_type = Convert.ToString(val).Trim
                End If
            End If

            ' ===== Column indexes =====
            Dim unitcost_idx As Integer = If(
            dataGrid.Columns.Contains("UnitPrice"),
            dataGrid.Columns("UnitPrice").Index,
            -1)

            ' The names are crossed: unitcost_idx holds the UnitPrice column index and
            ' unitsell_idx holds the UnitCost index. The cases below rely on this.
            Dim unitsell_idx As Integer = If(
            dataGrid.Columns.Contains("UnitCost"),
            dataGrid.Columns("UnitCost").Index,
            -1)

            Dim allow_edit As Boolean = False

            ' When doc_type is hidden or missing, it stays empty and falls to Case Else, so no
            ' edit is allowed.
            Select Case doc_type

                Case "LT", "ST", "LI", "LO", "PC", "PN", "bill", "OB"
                    allow_edit = True

                ' Here the index compared is UnitPrice's, so UnitPrice is blocked and UnitCost
                ' stays editable.
                Case "DT", "SR", "IN"
                    ' فقط UnitCost
                    allow_edit = True
                    If e.ColumnIndex = unitcost_idx Then allow_edit = False


                ' The index compared here is UnitCost's, so UnitCost is blocked and UnitPrice
                ' stays editable.
                Case "GRN", "PINV"
                    ' فقط UnitPrice
                    allow_edit = True
                    If e.ColumnIndex = unitsell_idx Then allow_edit = False
                ' Reservation, distribution, CAR_M, PR, RPL and the other sales types land here
                ' and cannot be edited.
                Case Else

                    allow_edit = False


            End Select


            If Not allow_edit Then
                e.Cancel = True
            End If

        Catch ex As Exception
            ' Any error also cancels the edit, so a cell is never left in edit mode after a
            ' failure.
            e.Cancel = True
            MsgBox("DataGridView1_CellBeginEdit: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Runs after an edit is committed. It checks the row type and edited column again, sends the
    ''' new value to the database and reloads the history so the grid shows the stored figures.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(sender As Object,
                                           e As DataGridViewCellEventArgs) _
    Handles DataGridView1.CellValueChanged
        Try
            Dim dataGrid As DataGridView = DataGridView1
            If dataGrid Is Nothing Then Return

            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            If e.RowIndex >= dataGrid.Rows.Count Then Return

            Dim row As DataGridViewRow = dataGrid.Rows(e.RowIndex)
            If row Is Nothing Then Return

            ' --- Check required columns ---
            If Not dataGrid.Columns.Contains("doc_type") Then Return
            If Not dataGrid.Columns.Contains("trn") Then Return
            If Not dataGrid.Columns.Contains("UnitCost") Then Return
            If Not dataGrid.Columns.Contains("UnitPrice") Then Return

            ' --- Get doc_type value ---
            Dim doc_type As String = ""
            Dim val As Object = row.Cells("doc_type").Value
            If val IsNot Nothing AndAlso Not val Is DBNull.Value Then
                doc_type = Convert.ToString(val).Trim
            End If

            ' --- Allow only these doc types ---
            If doc_type <> "LT" AndAlso
           doc_type <> "ST" AndAlso
           doc_type <> "LI" AndAlso
           doc_type <> "LO" AndAlso
           doc_type <> "DT" AndAlso
          doc_type <> "IN" AndAlso
           doc_type <> "SR" AndAlso
           doc_type <> "PC" AndAlso
           doc_type <> "PN" AndAlso
           doc_type <> "bill" AndAlso
           doc_type <> "OB" AndAlso
           doc_type <> "GRN" AndAlso
           doc_type <> "PINV" Then
                Return
            End If

            ' --- Update only allowed columns ---
            Dim unitcost_idx As Integer = dataGrid.Columns("UnitCost").Index
            Dim unitsell_idx As Integer = dataGrid.Columns("UnitPrice").Index

            ' Only UnitCost or UnitPrice edits are saved; a change to any other column returns
            ' without writing.
            If e.ColumnIndex <> unitcost_idx AndAlso
               e.ColumnIndex <> unitsell_idx Then
                Return
            End If

            ' --- Read values safely ---
            Dim Trn As Integer = 0
            Dim cost As Decimal = 0D
            Dim unitcost As Decimal = 0D
            Dim unitsell As Decimal = 0D

            Dim vTrn As Object = row.Cells("trn").Value
            If vTrn IsNot Nothing AndAlso Not vTrn Is DBNull.Value Then
                Trn = Convert.ToInt32(vTrn)
            End If

            ' This is the value just typed, whichever of the two columns was edited, and it is
            ' what UpdateCellValue receives as new_value.
            Dim chk As Object = row.Cells(e.ColumnIndex).Value
            If chk IsNot Nothing AndAlso Not chk Is DBNull.Value Then
                cost = Convert.ToDecimal(chk)
            End If

            Dim vCost As Object = row.Cells("UnitCost").Value
            If vCost IsNot Nothing AndAlso Not vCost Is DBNull.Value Then
                unitcost = Convert.ToDecimal(vCost)
            End If

            Dim vSell As Object = row.Cells("UnitPrice").Value
            If vSell IsNot Nothing AndAlso Not vSell Is DBNull.Value Then
                unitsell = Convert.ToDecimal(vSell)
            End If
            ' A fresh connection is opened for the write, separate from the one used for loading.
            Using cn_update As SqlConnection = GetConnection(60)
                If cn_update Is Nothing Then Exit Sub

                UpdateCellValue(
                cn_update,
                CDbl(cost),
                CDbl(unitsell),
                CDbl(unitcost),
                Trn,
                doc_type
            )
            End Using
            ' Reloading replaces the DataSource, which discards any local edits and shows the
            ' values as stored.
            Load_item_details()

        Catch ex As Exception
            MsgBox("DataGridView1_CellValueChanged: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Calls the stored procedure update_item_master_history for one movement, identified by trn
    ''' and doc_type, at the selected location and the item in the text box. Errors are shown and
    ''' not rethrown, so callers go on to reload and, in the bulk loop, to the next row.
    ''' </summary>
    Sub UpdateCellValue(cn As SqlConnection, new_value As Double, UnitPrice As Double, UnitCost As Double, trn As Integer, doc_type As String)
        Try

            Dim sql As String = "update_item_master_history"

            Using cmd As New SqlCommand(sql, cn)
                cmd.CommandType = CommandType.StoredProcedure


                cmd.Parameters.AddWithValue("@inv_code", cmb_inventory.SelectedValue)
                ' new_value is sent as both @avg_cost and @UnitCost; UnitPrice goes to @UnitPrice,
                ' and the user id goes to @USR.
                cmd.Parameters.AddWithValue("@avg_cost", new_value)
                cmd.Parameters.AddWithValue("@UnitPrice", UnitPrice)
                cmd.Parameters.AddWithValue("@UnitCost", new_value)
                cmd.Parameters.AddWithValue("@item_code", txt_item_code.Text)
                cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                cmd.Parameters.AddWithValue("@trn", trn)
                cmd.Parameters.AddWithValue("@USR", usr_id)


                cmd.ExecuteNonQuery()


            End Using

        Catch ex As Exception
            ' Because the error is handled here, Button2's loop keeps processing the remaining
            ' rows after one row fails.
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try

    End Sub

    ''' <summary>
    ''' Each period change reloads with that period's date range; during setup the `loaded` guard
    ''' inside Load_item_details stops the query.
    ''' </summary>
    Private Sub cmb_period_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_period.SelectedIndexChanged

        Load_item_details()
    End Sub

    ''' <summary>
    ''' Sets one new unit cost on every selected row of an allowed type. It needs the cost right and
    ''' the current cell to be in UnitCost. The value must be numeric and above zero; a cancelled
    ''' InputBox returns an empty string and is reported as an invalid number.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            If Not allow_change_item_history_cost Then
                MsgBox("You are not allowed to change cost.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If
            Dim dataGrid As DataGridView = DataGridView1
            If dataGrid Is Nothing OrElse dataGrid.CurrentCell Is Nothing Then
                Return
            End If
            If Not dataGrid.Columns.Contains("UnitCost") Then
                Return
            End If
            Dim currentColumnName As String = dataGrid.Columns(dataGrid.CurrentCell.ColumnIndex).Name
            ' The name test ignores case, so the current cell must be in the UnitCost column
            ' whatever its exact spelling.
            If Not String.Equals(currentColumnName, "UnitCost", StringComparison.OrdinalIgnoreCase) Then Return
            Dim input_qty As String = InputBox("Enter new Unit Cost value", "Update cost")
            If Not IsNumeric(input_qty) Then

                MsgBox("Invalid number.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            Dim new_unit_cost As Decimal = Convert.ToDecimal(input_qty)

            ' Zero and negative costs are refused before any row is touched.
            If new_unit_cost <= 0 Then
                MsgBox("Value must be greater than zero.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If
            If dataGrid.SelectedCells Is Nothing OrElse dataGrid.SelectedCells.Count = 0 Then
                MsgBox("No cells selected.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            Using cn_update As SqlConnection = GetConnection(60)
                If cn_update Is Nothing Then Exit Sub




                ' Several selected cells can belong to one row; the set makes sure each row is
                ' updated once.
                Dim processedRows As New HashSet(Of Integer)()

                For Each Cell As DataGridViewCell In dataGrid.SelectedCells
                    Dim rowIndex As Integer = Cell.RowIndex
                    If rowIndex < 0 Then Continue For
                    If processedRows.Contains(rowIndex) Then Continue For
                    processedRows.Add(rowIndex)

                    Dim row As DataGridViewRow = dataGrid.Rows(rowIndex)
                    If row Is Nothing Then Continue For
                    Dim doc_type As String = ""
                    If dataGrid.Columns.Contains("doc_type") Then
                        Dim val = row.Cells("doc_type").Value
                        If val IsNot Nothing AndAlso Not val Is DBNull.Value Then
                            doc_type = Convert.ToString(val).Trim
                        End If
                    End If
                    ' These are the types whose UnitCost CellBeginEdit lets a user edit. Other rows
                    ' in the selection are skipped without a message.
                    If doc_type <> "LT" AndAlso
                  doc_type <> "ST" AndAlso
                  doc_type <> "LI" AndAlso
                  doc_type <> "LO" AndAlso
                  doc_type <> "PC" AndAlso
                      doc_type <> "PN" AndAlso
                  doc_type <> "DT" AndAlso
              doc_type <> "IN" AndAlso
               doc_type <> "SR" AndAlso doc_type <> "bill" AndAlso
               doc_type <> "OB" Then
                        Continue For ' ⬅️ يسمح بتجاهل الخلية والانتقال إلى الخلية التالية في المجموعة المحددة
                    End If

                    ' In this loop, cost reads the UnitCost cell and unitcost reads the UnitPrice
                    ' cell.
                    Dim Trn As Integer = 0
                    Dim cost As Decimal = 0D
                    Dim unitcost As Decimal = 0D
                    If dataGrid.Columns.Contains("trn") Then
                        Dim vTrn As Object = row.Cells("trn").Value
                        If vTrn IsNot Nothing AndAlso Not vTrn Is DBNull.Value Then
                            Trn = Convert.ToInt32(vTrn)
                        End If
                    End If

                    If dataGrid.Columns.Contains("UnitCost") Then
                        Dim chk As Object = row.Cells("UnitCost").Value
                        If chk IsNot Nothing AndAlso Not chk Is DBNull.Value Then
                            cost = Convert.ToDecimal(chk)
                        End If

                    End If
                    If dataGrid.Columns.Contains("UnitPrice") Then
                        Dim vCost As Object = row.Cells("UnitPrice").Value
                        If vCost IsNot Nothing AndAlso Not vCost Is DBNull.Value Then
                            unitcost = Convert.ToDecimal(vCost)
                        End If
                    End If

                    ' The typed cost goes in as new_value, the row's current UnitPrice as
                    ' UnitPrice, and its current UnitCost as UnitCost; e.g. entering 7 on a row
                    ' with price 10 sends @avg_cost 7, @UnitCost 7 and @UnitPrice 10.
                    UpdateCellValue(
                   cn_update,
                Convert.ToDouble(new_unit_cost),
                Convert.ToDouble(unitcost),
                Convert.ToDouble(cost),
                Trn, doc_type)

                Next

            End Using

            ' A single reload after the loop shows every updated row, instead of reloading once
            ' per row.
            Load_item_details()

        Catch ex As Exception
            MsgBox("Button2_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    Private Sub Button1_Click_1(sender As Object, e As EventArgs)

    End Sub
End Class
