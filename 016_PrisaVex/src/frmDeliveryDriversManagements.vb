' Runs a delivery-driver screen: the held bills for the branch appear as cards, and today's orders
' for the chosen driver appear in a grid with a non-paid total. On the first query, the form finds
' which driver column exists in Bill_Mast and caches its name in _driverColumnName. Every later
' assign, unassign and order query builds its SQL from that cached name. Both loaders fill cached
' DataTables that are then filtered locally, so the filter buttons and the status combo never go
' back to the database. Collecting runs the grid's non-paid bills one by one through
' BillPaymentProcessor on a single connection. Printing fills an HTML template and sends it to the
' POS thermal printer.
Imports LanriDex
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.IO
Imports System.Linq
Imports System.Text
Imports GreenTechPrint
Imports Newtonsoft.Json

''' <summary>
''' Nearly every action ends by calling LoadHeldBills and/or LoadDriverOrders, so both panels show
''' the database state after each change.
''' </summary>
Public Class frmDeliveryDriversManagements
    ''' <summary>
    ''' Holds the full held-bill result for the branch. ApplyHeldBillsFilter copies rows from it
    ''' into a new table for the cards and never changes it.
    ''' </summary>
    Private dtHeldBills As DataTable
    ''' <summary>
    ''' Holds today's orders for the selected driver with no status filter. Its DefaultView carries
    ''' the status filter and is what the grid binds to, while the totals and the print report read
    ''' every row of it.
    ''' </summary>
    Private dtDriverOrdersAll As DataTable
    ''' <summary>
    ''' Created on first use by RefreshPayCtx and then reused for each bill during a collection,
    ''' with CurrentBill and the related fields replaced for every bill.
    ''' </summary>
    Private _payCtx As BillPaymentProcessor.Context
    ''' <summary>
    ''' Stays empty until ResolveDriverColumnName finds a matching column. Once set, it is spliced
    ''' straight into the held-bill, order, assign and unassign SQL.
    ''' </summary>
    Private _driverColumnName As String = ""
    ''' <summary>
    ''' The order of this array is the priority: when several of these columns exist, the first one
    ''' listed wins.
    ''' </summary>
    Private ReadOnly _supportedDriverColumns As String() = {"driver_id", "delivery_driver_id", "deliveryDriverId"}

    ''' <summary>
    ''' The file name used under the report path. EnsureDriverSummaryTemplateFile keeps that file
    ''' identical to the embedded template below.
    ''' </summary>
    Private Const DriverSummaryTemplateFileName As String = "driver_summary_report_thermal.html"
    ''' <summary>
    ''' The [[ Name ]] placeholders and the Orders loop with alias o use the exact property names of
    ''' DriverSummaryPrintModel and DriverSummaryOrderRow, so renaming a property or a placeholder
    ''' on one side only leaves that field unfilled.
    ''' </summary>
    Private Shared ReadOnly DriverSummaryTemplate As String =
            "<!DOCTYPE html>
<html>
<head>
<meta charset=""utf-8"" />
<style>
@page { size: 80mm auto; margin: 3mm 2.5mm; }
body{font-family:Tahoma,Arial,sans-serif;font-size:10.5px;margin:0;padding:0;color:#111;}
.page{width:72mm;margin:0 auto;box-sizing:border-box;}
.center{text-align:center;}
.title{font-size:15px;font-weight:700;line-height:1.2;margin-bottom:0.8mm;}
.company{font-size:11px;font-weight:700;line-height:1.25;margin-bottom:1.4mm;text-transform:uppercase;}
.rule{border-top:1px dashed #555;margin:1.8mm 0;}
.meta-table,.totals-table,.head-table,.kv-table{width:100%;border-collapse:collapse;table-layout:fixed;}
.meta-table td,.totals-table td,.kv-table td{padding:0.45mm 0;vertical-align:top;}
.meta-label,.totals-label,.kv-label{width:20mm;font-weight:700;white-space:nowrap;text-align:left;}
.meta-value,.totals-value,.kv-value{text-align:right;word-break:break-word;overflow-wrap:anywhere;}
.totals-value{font-weight:700;}
.order{page-break-inside:avoid;margin-bottom:1.2mm;}
.head-table td{padding:0;vertical-align:top;}
.bill{font-size:13px;font-weight:700;}
.amount{text-align:right;font-size:13px;font-weight:700;white-space:nowrap;}
.customer{font-size:12px;font-weight:700;line-height:1.25;margin:0.8mm 0 0.6mm 0;}
</style>
</head>
<body>
<div class=""page"">
  <div class=""center title"">Driver Summary</div>
  <div class=""center company"">[[ CompanyName ]]</div>
  <table class=""meta-table"">
    <tr><td class=""meta-label"">Driver</td><td class=""meta-value"">[[ DriverName ]]</td></tr>
    <tr><td class=""meta-label"">Date</td><td class=""meta-value"">[[ ReportDate ]]</td></tr>
    <tr><td class=""meta-label"">Status</td><td class=""meta-value"">[[ StatusFilter ]]</td></tr>
  </table>
  <div class=""rule""></div>
  <table class=""totals-table"">
    <tr><td class=""totals-label"">Orders</td><td class=""totals-value"">[[ OrdersCount ]]</td></tr>
    <tr><td class=""totals-label"">Total Net</td><td class=""totals-value"">[[ TotalNet ]]</td></tr>
    <tr><td class=""totals-label"">Total Paid</td><td class=""totals-value"">[[ TotalPaid ]]</td></tr>
    <tr><td class=""totals-label"">Balance</td><td class=""totals-value"">[[ TotalBalance ]]</td></tr>
  </table>
  <!--#each Orders as o-->
  <div class=""rule""></div>
  <div class=""order"">
    <table class=""head-table""><tr><td class=""bill"">Bill #[[ o.bill_no ]]</td><td class=""amount"">Net [[ o.net_amt ]]</td></tr></table>
    <div class=""customer"">[[ o.cust_name ]]</div>
    <table class=""kv-table"">
      <tr><td class=""kv-label"">Time</td><td class=""kv-value"">[[ o.sales_time ]]</td></tr>
      <tr><td class=""kv-label"">Status</td><td class=""kv-value"">[[ o.payment_status ]]</td></tr>
      <tr><td class=""kv-label"">Mobile</td><td class=""kv-value"">[[ o.cust_mobile ]]</td></tr>
      <tr><td class=""kv-label"">Address</td><td class=""kv-value"">[[ o.full_address ]]</td></tr>
      <tr><td class=""kv-label"">Paid</td><td class=""kv-value"">[[ o.paid_amt ]]</td></tr>
      <tr><td class=""kv-label"">Balance</td><td class=""kv-value"">[[ o.balance_amt ]]</td></tr>
    </table>
  </div>
  <!--#end each Orders-->
  <div class=""rule""></div>
</div>
</body>
</html>"

    ''' <summary>
    ''' Identifies one bill to collect. BranchCode is taken from Branch_Code when the list is built,
    ''' so every entry carries the current branch.
    ''' </summary>
    Private Class DriverBillRef
        Public Property BillNo As String
        Public Property BranchCode As String
    End Class

    ''' <summary>
    ''' Every value is a string that is already formatted, so the template only inserts text and
    ''' does no number or date formatting itself.
    ''' </summary>
    Private Class DriverSummaryPrintModel
        Public Property CompanyName As String
        Public Property DriverName As String
        Public Property ReportDate As String
        Public Property StatusFilter As String
        Public Property OrdersCount As String
        Public Property TotalNet As String
        Public Property TotalPaid As String
        Public Property TotalBalance As String
        Public Property Orders As List(Of DriverSummaryOrderRow)
    End Class

    ''' <summary>
    ''' The property names match the SQL column aliases and the o.* placeholders in the template
    ''' rather than .NET naming style.
    ''' </summary>
    Private Class DriverSummaryOrderRow
        Public Property bill_no As String
        Public Property sales_time As String
        Public Property cust_name As String
        Public Property cust_mobile As String
        Public Property full_address As String
        Public Property net_amt As String
        Public Property paid_amt As String
        Public Property balance_amt As String
        Public Property payment_status As String
    End Class
    ''' <summary>
    ''' Has a single member. CollectProcess and ExtractDriverBillsForCollection take it as a
    ''' parameter.
    ''' </summary>
    Private Enum PayMode
        AllInvoice
    End Enum
    ''' <summary>
    ''' Selects which held-bill cards are shown. Each member has its own button, and
    ''' UpdateHeldBillsFilterButtons highlights the active one.
    ''' </summary>
    Private Enum HeldBillsFilterMode
        All
        Assigned
        NonAssigned
    End Enum

    Private _heldBillsFilter As HeldBillsFilterMode = HeldBillsFilterMode.All

    Private Sub frmDeliveryDriversManagements_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'this is a delivery managment form
        'on the top panel we will choose the delivery driver
        'the driver orders are listed on a data grid view with a summary of the non paid total
        'the held bills are listed as cards next to it
        InitializeDriverOrdersGrid()
        ' Setting the index can raise SelectedIndexChanged before any orders are loaded.
        ' ApplyDriverOrderFilter handles a null table by clearing the grid and showing a zero
        ' total.
        cmbStatusFilter.SelectedIndex = 0
        LoadHeldBills()
        LoadDriverOrders()
    End Sub
#Region "Held Bills"
    ''' <summary>
    ''' Reloads the held-bill cards from the database and then applies the current filter mode.
    ''' Errors are shown in a message box instead of being thrown. If no connection is returned,
    ''' dtHeldBills stays Nothing and the cards keep their previous data.
    ''' </summary>
    Private Sub LoadHeldBills()
        dtHeldBills = Nothing
        Using con = GetConnection(60)
            If con Is Nothing Then Exit Sub
            Try
                ' The column is resolved here as well as in EnsureDriverStorageAvailable, so the
                ' held-bill query can join driver names as soon as the form opens.
                If String.IsNullOrWhiteSpace(_driverColumnName) Then
                    _driverColumnName = ResolveDriverColumnName(con)
                End If

                Dim heldBillsSql As String = GetHeldBillsSql()
                If String.IsNullOrWhiteSpace(heldBillsSql) Then Exit Sub

                dtHeldBills = New DataTable()
                Using cmd As New SqlCommand(heldBillsSql, con)
                    ' A CommandTimeout of zero lets the command wait with no time limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dtHeldBills)
                    End Using
                End Using
                ' Called only after a successful fill, so a failed query leaves the cards as they
                ' were.
                ApplyHeldBillsFilter()
            Catch ex As Exception
                MsgBox("Failed to load held bills: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Builds a copy of the held bills that matches _heldBillsFilter and hands it to the card list.
    ''' The button colours are updated first, so the highlight changes even when there is no data
    ''' yet.
    ''' </summary>
    Private Sub ApplyHeldBillsFilter()
        UpdateHeldBillsFilterButtons()
        If dtHeldBills Is Nothing Then Exit Sub

        'here we need to filter the the data table and call the HeldBillCardList1.SetData 
        Dim filteredRows As DataTable = dtHeldBills.Clone()
        Dim view As New DataView(dtHeldBills)
        Select Case _heldBillsFilter
            Case HeldBillsFilterMode.Assigned
                ' The driver_id alias exists in every result. With no driver column,
                ' GetHeldBillsSql emits a constant 0 under that name, so every card then counts as
                ' non-assigned.
                view.RowFilter = "driver_id > 0"
            Case HeldBillsFilterMode.NonAssigned
                ' Unassigned bills have the column set to NULL, but the SQL's ISNULL turns that
                ' into 0. The IS NULL test also covers rows where the value stays null.
                view.RowFilter = "driver_id IS NULL OR driver_id <= 0"
            Case Else
                view.RowFilter = ""
        End Select

        For Each rowView As DataRowView In view
            filteredRows.ImportRow(rowView.Row)
        Next
        HeldBillCardList1.SetData(filteredRows, 2)
    End Sub

    Private Sub UpdateHeldBillsFilterButtons()
        SetHeldBillsFilterButtonState(btnFilterAll, _heldBillsFilter = HeldBillsFilterMode.All)
        SetHeldBillsFilterButtonState(btnfilterAssined, _heldBillsFilter = HeldBillsFilterMode.Assigned)
        SetHeldBillsFilterButtonState(Button1, _heldBillsFilter = HeldBillsFilterMode.NonAssigned)
    End Sub

    ''' <summary>
    ''' UseVisualStyleBackColor is turned off for the active button because the WinForms visual
    ''' style would otherwise hide the custom BackColor.
    ''' </summary>
    Private Sub SetHeldBillsFilterButtonState(targetButton As Button, isActive As Boolean)
        If targetButton Is Nothing Then Exit Sub
        'if buttons are active change color to deep cyan
        targetButton.UseVisualStyleBackColor = Not isActive
        targetButton.BackColor = If(isActive, Color.FromArgb(0, 120, 215), SystemColors.Control)
        targetButton.ForeColor = If(isActive, Color.White, SystemColors.ControlText)
    End Sub

    ''' <summary>
    ''' Builds the held-bill query. The driver id, the driver name and the join to sys_driver_master
    ''' are added only when a driver column was resolved. Otherwise constant placeholders keep the
    ''' same column set, so the filter and the cards still find driver_id and driver_name.
    ''' </summary>
    Private Function GetHeldBillsSql() As String
        Dim driverIdSelect As String = "CAST(0 AS INT) AS driver_id, CAST('' AS VARCHAR(200)) AS driver_name,"
        Dim driverJoin As String = ""
        If Not String.IsNullOrWhiteSpace(_driverColumnName) Then
            driverIdSelect = "ISNULL(bm." & _driverColumnName & ",0) AS driver_id, ISNULL(dm.driver_en_name,'') AS driver_name,"
            driverJoin = "LEFT JOIN sys_driver_master dm ON bm." & _driverColumnName & " = dm.driver_id"
        End If

        ' OUTER APPLY with TOP 1 returns at most one address row per bill, and DISTINCT removes
        ' duplicate rows. The WHERE clause limits results to status 'H', non-cancelled bills of
        ' this branch whose order mode has modeRequireID 2, the same mode filter the driver-orders
        ' query uses.
        Return "
SELECT DISTINCT
       bm.bill_no,
       bm.branch_code,
       bm.stampdatetime AS sales_date,
       bm.pos_id,
       bm.loc_code,
       bm.shift_id,
       bm.amt,
       bm.net_amt,
       bm.disc_amt,
       bm.vat_amt,
       bm.cust_id,
       bm.orderMode,
       om.orderModeEnName AS order_mode_name,
       om.modeRequireID,
       ISNULL(cm.NAME,'') AS cust_name,
       ISNULL(cm.MOBILE,'') AS cust_mobile,
       " & driverIdSelect & "
       ISNULL(ca.full_address,'') AS full_address,
       sc.cityEnName,
       sc.cityArName
FROM Bill_Mast bm
JOIN OrderModesMaster om ON bm.orderMode = om.orderModeID
LEFT JOIN cust_master cm ON bm.Cust_Id = cm.CODE
" & driverJoin & "
OUTER APPLY (
    SELECT TOP 1 *
    FROM cust_address_master
    WHERE address_code = bm.addressCode
    ORDER BY address_code DESC
) ca
LEFT JOIN sysCityMaster sc ON ca.city = sc.cityID
WHERE bm.status = 'H'
  AND ISNULL(bm.Cancled,'N') <> 'Y'
  AND bm.branch_code = @branch_code
  AND om.modeRequireID = 2
ORDER BY bm.stampdatetime DESC;"

    End Function


#End Region
#Region "Driver Orders"
    ''' <summary>
    ''' Returns the first name in _supportedDriverColumns that exists in Bill_Mast, or "" when none
    ''' exists or the connection is not open.
    ''' </summary>
    Private Function ResolveDriverColumnName(con As SqlConnection) As String
        If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return ""

        Dim sbDriver As New StringBuilder()
        sbDriver.AppendLine("SELECT TOP 1 col_name")
        sbDriver.AppendLine("FROM (")
        ' Each branch of the UNION yields a row only when COL_LENGTH finds the column. The ord
        ' value then picks the earliest match. For example, if only delivery_driver_id and
        ' deliveryDriverId exist, their rows carry ord 2 and 3, and TOP 1 ORDER BY ord returns
        ' delivery_driver_id.
        For i As Integer = 0 To _supportedDriverColumns.Length - 1
            If i > 0 Then
                sbDriver.AppendLine("UNION ALL")
            End If
            sbDriver.AppendLine("    SELECT " & (i + 1).ToString() & " AS ord, '" & _supportedDriverColumns(i) & "' AS col_name")
            sbDriver.AppendLine("    WHERE COL_LENGTH('Bill_Mast','" & _supportedDriverColumns(i) & "') IS NOT NULL")
        Next
        sbDriver.AppendLine(") x")
        sbDriver.AppendLine("ORDER BY ord;")

        Using cmd As New SqlCommand(sbDriver.ToString(), con)
            cmd.CommandTimeout = 0
            Dim value = cmd.ExecuteScalar()
            ' ExecuteScalar returns Nothing when no column matched, which becomes "" here.
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Return value.ToString().Trim()
        End Using
    End Function

    ''' <summary>
    ''' Defines the grid columns by hand, with AutoGenerateColumns off. Only these nine columns
    ''' show, bound by DataPropertyName to the aliases in the LoadDriverOrders query. A new query
    ''' column will not appear unless a column is added here.
    ''' </summary>
    Private Sub InitializeDriverOrdersGrid()
        With dgvDriverOrders
            .AutoGenerateColumns = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .ReadOnly = True
            .RowHeadersVisible = False

            .EnableHeadersVisualStyles = False
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .ColumnHeadersHeight = 54
            .RowTemplate.Height = 48
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .ScrollBars = ScrollBars.Vertical
            .StandardTab = True

            .DefaultCellStyle.Font = New Font("Segoe UI", 11)
            .DefaultCellStyle.SelectionBackColor = Color.FromArgb(0, 120, 215)
            .DefaultCellStyle.SelectionForeColor = Color.White
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False

            .ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 11, FontStyle.Bold)
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            .RowsDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            .AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(245, 245, 245)
            .CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal

            .Columns.Clear()
            .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "bill_no", .HeaderText = "Bill No", .DataPropertyName = "bill_no", .Width = 90})
            ' The format string applies only because sales_date arrives as a DateTime from
            ' stampdatetime. The money columns below use three decimals, to match the
            ' DECIMAL(18,3) casts in the query.
            .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "sales_date", .HeaderText = "Time", .DataPropertyName = "sales_date", .Width = 145, .DefaultCellStyle = New DataGridViewCellStyle With {.Format = "dd/MMM/yyyy hh:mm tt"}})
            .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "cust_name", .HeaderText = "Customer", .DataPropertyName = "cust_name", .Width = 170})
            .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "cust_mobile", .HeaderText = "Mobile", .DataPropertyName = "cust_mobile", .Width = 125})
            .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "full_address", .HeaderText = "Address", .DataPropertyName = "full_address", .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
            .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "net_amt", .HeaderText = "Net", .DataPropertyName = "net_amt", .Width = 90, .DefaultCellStyle = New DataGridViewCellStyle With {.Format = "0.000"}})
            .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "paid_amt", .HeaderText = "Paid", .DataPropertyName = "paid_amt", .Width = 90, .DefaultCellStyle = New DataGridViewCellStyle With {.Format = "0.000"}})
            .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "balance_amt", .HeaderText = "Balance", .DataPropertyName = "balance_amt", .Width = 100, .DefaultCellStyle = New DataGridViewCellStyle With {.Format = "0.000"}})
            .Columns.Add(New DataGridViewTextBoxColumn With {.Name = "payment_status", .HeaderText = "Status", .DataPropertyName = "payment_status", .Width = 110})
        End With
    End Sub
    ''' <summary>
    ''' Shows frmChooseDeliveryDriver so the driver can be selected.
    ''' </summary>
    Private Function ChooseDriver() As Boolean
        ' Returns False when the dialog is cancelled or returns no driver. The current driver then
        ' stays unchanged and nothing is reloaded.
        Using chooseForm As New frmChooseDeliveryDriver()
            chooseForm.CurrentDriverId = GetSelectedDriverId()
            If chooseForm.ShowDialog() <> DialogResult.OK Then Return False
            If chooseForm.SelectedDriver Is Nothing Then Return False
            SetSelectedDriver(chooseForm.SelectedDriver)
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Updates the txtDriver display and cached id with the driver chosen from frmChooseDeliveryDriver.
    ''' </summary>
    Private Sub SetSelectedDriver(driver As frmChooseDeliveryDriver.DriverSelectResult)
        ' The driver id lives in txtDriver.Tag and the upper-cased name in txtDriver.Text. Every
        ' other method reads the selection from these two. The orders are always reloaded, so
        ' clearing the driver also empties the grid.
        If driver Is Nothing Then
            txtDriver.Text = "No driver"
            txtDriver.Tag = Nothing
        Else
            txtDriver.Text = driver.DriverEnName.ToUpperInvariant()
            txtDriver.Tag = driver.DriverID
        End If
        LoadDriverOrders()
    End Sub

    ''' <summary>
    ''' Checks txtDriver for an existing driver id so we avoid prompting the chooser again.
    ''' </summary>
    Private Function GetSelectedDriverId() As Integer
        ' A Tag that is missing, DBNull or not numeric gives 0, which the callers treat as no
        ' driver selected.
        If txtDriver.Tag Is Nothing OrElse IsDBNull(txtDriver.Tag) Then Return 0
        Dim id As Integer = 0
        Integer.TryParse(txtDriver.Tag.ToString(), id)
        Return id
    End Function

    ''' <summary>
    ''' Prompts with the chooser only when no positive id is cached. The chooser then reloads the
    ''' orders itself through SetSelectedDriver.
    ''' </summary>
    Private Function EnsureDriverSelected() As Boolean
        If GetSelectedDriverId() > 0 Then Return True
        Return ChooseDriver()
    End Function

    ''' <summary>
    ''' Must succeed before any SQL that splices _driverColumnName is built. It resolves the column
    ''' once if that has not happened yet, and warns the user when Bill_Mast has none of the
    ''' supported columns.
    ''' </summary>
    Private Function EnsureDriverStorageAvailable() As Boolean
        If Not String.IsNullOrWhiteSpace(_driverColumnName) Then Return True
        Using con = GetConnection(60)
            If con Is Nothing Then Return False
            _driverColumnName = ResolveDriverColumnName(con)
        End Using
        If String.IsNullOrWhiteSpace(_driverColumnName) Then
            MsgBox("Driver assignment requires a driver column in Bill_Mast. Expected one of: " & String.Join(", ", _supportedDriverColumns), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns True only when the UPDATE changes at least one Bill_Mast row of the current branch.
    ''' A blank bill number or a non-positive driver id returns False without touching the database.
    ''' </summary>
    Private Function AssignOrderToDriver(billNo As String, driverId As Integer) As Boolean
        If String.IsNullOrWhiteSpace(billNo) OrElse driverId <= 0 Then Return False
        Using con = GetConnection(60)
            If con Is Nothing Then Return False
            Dim sql As String = "UPDATE Bill_Mast SET " & _driverColumnName & " = @driver_id WHERE bill_no = @bill_no AND branch_code = @branch_code;"
            Using cmd As New SqlCommand(sql, con)
                cmd.CommandTimeout = 0
                cmd.Parameters.AddWithValue("@driver_id", driverId)
                cmd.Parameters.AddWithValue("@bill_no", billNo)
                cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
                Return cmd.ExecuteNonQuery() > 0
            End Using
        End Using
    End Function


    ''' <summary>
    ''' The grid is bound to the new empty table before the query runs, so stale orders disappear
    ''' even when a connection or column check exits early. In that case ApplyDriverOrderFilter is
    ''' not reached and the total keeps its last value.
    ''' </summary>
    Private Sub LoadDriverOrders()
        'this function will load the orders for the selected driver and the selected date (today)
        'it will load the orders that are paid and the orders that are not paid at the same time
        'if not selected (it may be filtered but we will still load all the orders in datatable and 
        'in the filter function we will filter the data table and then set the data source of the grid view
        'if there is no driver selected it will clear the grid
        dtDriverOrdersAll = New DataTable()
        ' Binding straight to the table here is replaced by its DefaultView in
        ' ApplyDriverOrderFilter once the load finishes.
        dgvDriverOrders.DataSource = dtDriverOrdersAll
        Dim selectedDriverId As Integer = GetSelectedDriverId()
        If selectedDriverId <= 0 Then
            'Clear the data grid view if no driver is selected by clearing the data source of the grid view (dtDriverOrdersAll is empty)
            UpdateTotalsSummary()
            Exit Sub
        End If
        'if a driver is selected proceed with loading the orders for that driver
        If Not EnsureDriverStorageAvailable() Then Exit Sub
        Using con = GetConnection(60)
            If con Is Nothing Then Exit Sub
            'send the query to the server to get the orders for the selected driver and the selected date (today) and orders (paid or not paid)
            Dim sql As String = "SELECT
    bm.bill_no,
    bm.stampdatetime AS sales_date,
    ISNULL(cm.name,'') AS cust_name,
    ISNULL(cm.mobile,'') AS cust_mobile,
    CAST(ISNULL(bm.net_amt,0) AS DECIMAL(18,3)) AS net_amt,
    CAST(ISNULL(pay.paid_amt,0) AS DECIMAL(18,3)) AS paid_amt,
    CAST(ISNULL(bm.net_amt,0) - ISNULL(pay.paid_amt,0) AS DECIMAL(18,3)) AS balance_amt,
    CASE
        WHEN ISNULL(pay.paid_amt,0) >= (ISNULL(bm.net_amt,0) - 0.005) OR ISNULL(bm.status,'') IN ('P','Cash') THEN 'Paid'
        ELSE 'Non Paid'
    END AS payment_status,
    ISNULL(ca.full_address,'') +
        CASE WHEN ISNULL(sc.cityEnName,'') = '' THEN '' ELSE CASE WHEN ISNULL(ca.full_address,'') = '' THEN sc.cityEnName ELSE ', ' + sc.cityEnName END END AS full_address
FROM Bill_Mast bm
INNER JOIN OrderModesMaster om ON bm.orderMode = om.orderModeID
LEFT JOIN cust_master cm ON bm.Cust_Id = cm.CODE
OUTER APPLY (
    SELECT TOP 1 *
    FROM cust_address_master
    WHERE address_code = bm.addressCode
    ORDER BY address_code DESC
) ca
LEFT JOIN sysCityMaster sc ON ca.city = sc.cityID
OUTER APPLY (
    SELECT SUM(ISNULL(p.PAYMENTGIVEN,0)) AS paid_amt
    FROM pos_bill_payment p
    WHERE p.bill_no = bm.bill_no AND p.branch_code = bm.branch_code
) pay
WHERE bm.branch_code = @branch_code
  AND ISNULL(bm.Cancled,'N') <> 'Y'
  AND om.modeRequireID = 2
  AND ISNULL(bm." & _driverColumnName & ",0) = @driver_id
  AND CONVERT(date, bm.stampdatetime) = CONVERT(date, GETDATE())
ORDER BY bm.stampdatetime DESC;"

            Using cmd As New SqlCommand(sql, con)
                cmd.CommandTimeout = 0
                cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
                cmd.Parameters.AddWithValue("@driver_id", selectedDriverId)
                Using da As New SqlDataAdapter(cmd)
                    'use the dataadapter to fill the data table with the results of the query
                    da.Fill(dtDriverOrdersAll)
                End Using
            End Using
        End Using
        ' Re-applies the combo's status filter to the new table, rebinds the grid and recomputes
        ' the total.
        ApplyDriverOrderFilter()
    End Sub

    ''' <summary>
    ''' The card's driver button assigns that bill to the selected driver, first prompting for a
    ''' driver if none is cached. Both panels are then reloaded, so the card shows its new driver,
    ''' and the order shows up in the grid only if it is dated today.
    ''' </summary>
    Private Sub HeldBillCardList1_DriverButtonClicked(sender As Object, e As DeliveryCard) Handles HeldBillCardList1.DriverButtonClicked
        Try
            If e Is Nothing OrElse String.IsNullOrWhiteSpace(e.BillNo) Then Exit Sub
            If Not EnsureDriverSelected() Then Exit Sub
            If Not EnsureDriverStorageAvailable() Then Exit Sub

            ' GetSelectedDriverId is read again here because EnsureDriverSelected may have just
            ' set it through the chooser.
            If AssignOrderToDriver(e.BillNo, GetSelectedDriverId()) Then
                MsgBox("Order " & e.BillNo & " assigned to " & txtDriver.Text, Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                LoadHeldBills()
                LoadDriverOrders()
            Else
                MsgBox("No order was updated for bill " & e.BillNo, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            MsgBox("Failed to assign driver: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The result is ignored because SetSelectedDriver already reloaded the orders when a
        ' driver was picked.
        ChooseDriver()
    End Sub

    Private Sub btnClearDriver_Click(sender As Object, e As EventArgs) Handles btnClearDriver.Click
        ' SetSelectedDriver(Nothing) empties the grid through LoadDriverOrders. The held bills are
        ' reloaded separately.
        SetSelectedDriver(Nothing)
        LoadHeldBills()
    End Sub
#End Region
#Region "Assignment Tools"
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        LoadHeldBills()
        LoadDriverOrders()
    End Sub

    Private Sub cmbStatusFilter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStatusFilter.SelectedIndexChanged
        ApplyDriverOrderFilter()
    End Sub

    ''' <summary>
    ''' Sets the row filter on the table's DefaultView instead of copying rows, so the same view
    ''' object is what ExtractDriverBillsForCollection later reads. The combo text is matched
    ''' case-insensitively. Any text other than Paid or Non Paid, such as an All entry, clears the
    ''' filter.
    ''' </summary>
    Private Sub ApplyDriverOrderFilter()
        If dtDriverOrdersAll Is Nothing Then
            dgvDriverOrders.DataSource = Nothing
            UpdateTotalsSummary()
            Exit Sub
        End If

        Dim dv As DataView = dtDriverOrdersAll.DefaultView

        Select Case Convert.ToString(cmbStatusFilter.Text).Trim().ToUpperInvariant()
            Case "PAID"
                dv.RowFilter = "payment_status = 'Paid'"
            Case "NON PAID"
                dv.RowFilter = "payment_status = 'Non Paid'"
            Case Else
                dv.RowFilter = ""
        End Select

        dgvDriverOrders.DataSource = dv
        ' The total is taken from the whole table, so the combo filter does not change it.
        UpdateTotalsSummary()
    End Sub

    ''' <summary>
    ''' Unassigns the order in the grid's current row by clearing the driver column for that bill
    ''' and branch, then reloads both panels. Because of the SQL's ISNULL, the bill then shows as
    ''' driver_id 0 under the non-assigned card filter.
    ''' </summary>
    Private Sub btnUnassign_Click(sender As Object, e As EventArgs) Handles btnUnassign.Click

        Try
            If dgvDriverOrders.CurrentRow Is Nothing Then
                MsgBox("Please select an order to unassign.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' Cells("bill_no") relies on the column name given in InitializeDriverOrdersGrid.
            Dim billNo As String = Convert.ToString(dgvDriverOrders.CurrentRow.Cells("bill_no").Value).Trim()
            If String.IsNullOrWhiteSpace(billNo) Then Exit Sub

            If Not EnsureDriverStorageAvailable() Then Exit Sub

            If UnassignOrderFromDriver(billNo) Then
                MsgBox("Order " & billNo & " unassigned from driver.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                LoadHeldBills()
                LoadDriverOrders()
            Else
                MsgBox("No order was updated for bill " & billNo, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            MsgBox("Failed to unassign driver: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Called only after EnsureDriverStorageAvailable, so _driverColumnName is set. It returns True
    ''' when at least one row changed.
    ''' </summary>
    Private Function UnassignOrderFromDriver(billNo As String) As Boolean
        If String.IsNullOrWhiteSpace(billNo) Then Return False
        Using con = GetConnection(60)
            If con Is Nothing Then Return False
            Dim sql As String = "UPDATE Bill_Mast SET " & _driverColumnName & " = NULL WHERE bill_no = @bill_no AND branch_code = @branch_code;"
            Using cmd As New SqlCommand(sql, con)
                cmd.CommandTimeout = 0
                cmd.Parameters.AddWithValue("@bill_no", billNo)
                cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
                Return cmd.ExecuteNonQuery() > 0
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The print buttons choose the status themselves, whatever the grid's combo filter is set to.
    ''' </summary>
    Private Sub btnPrintPaid_Click(sender As Object, e As EventArgs) Handles btnPrintPaid.Click
        PrintDriverReport("Paid")
    End Sub
    Private Sub btnPrintNonPaid_Click(sender As Object, e As EventArgs) Handles btnPrintNonPaid.Click
        PrintDriverReport("Non Paid")
    End Sub
#End Region
#Region "Pay and Summary note"
    ''' <summary>
    ''' CollectProcess collects the grid's visible non-paid orders.
    ''' </summary>
    Private Sub btnCollectAll_Click(sender As Object, e As EventArgs) Handles btnCollectAll.Click
        CollectProcess(PayMode.AllInvoice)
    End Sub

    ''' <summary>
    ''' Adds balance_amt over every Non Paid row of dtDriverOrdersAll, whatever the combo filter.
    ''' For example, balances 3.500 and 1.250 give "Total Non Paid: 4.750". A missing or empty table
    ''' gives 0.000.
    ''' </summary>
    Private Sub UpdateTotalsSummary()
        Dim totalNonPaid As Decimal = 0D

        If dtDriverOrdersAll IsNot Nothing AndAlso dtDriverOrdersAll.Rows.Count > 0 Then
            For Each row As DataRow In dtDriverOrdersAll.Rows
                If String.Equals(Convert.ToString(row("payment_status")).Trim(), "Non Paid", StringComparison.OrdinalIgnoreCase) Then
                    totalNonPaid += Convert.ToDecimal(mycon.IsNull(row("balance_amt"), 0D))
                End If
            Next
        End If

        lblTotalNonPaid.Text = "Total Non Paid: " & totalNonPaid.ToString("0.000")
    End Sub

    ''' <summary>
    ''' Prints today's orders for the selected driver that have the given status, sorted oldest
    ''' first, while the grid shows newest first. It stops with a message when no driver is
    ''' selected, no rows match or no printer name is configured.
    ''' </summary>
    Private Sub PrintDriverReport(statusFilter As String)
        If GetSelectedDriverId() <= 0 Then
            MsgBox("Please choose a driver first.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' An empty cache may only mean the orders were never loaded, so they are fetched once more
        ' before giving up.
        If dtDriverOrdersAll Is Nothing OrElse dtDriverOrdersAll.Rows.Count = 0 Then
            LoadDriverOrders()
        End If
        If dtDriverOrdersAll Is Nothing Then Exit Sub

        ' Single quotes are doubled so the status can sit inside the DataTable filter expression.
        ' The filter reads the full table, not the grid's view.
        Dim filteredRows = dtDriverOrdersAll.Select("payment_status = '" & statusFilter.Replace("'", "''") & "'", "sales_date ASC")

        If filteredRows.Length = 0 Then
            MsgBox("No " & statusFilter & " orders found for the selected driver today.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim printerName As String = GetThermalPrinterName()
        If String.IsNullOrWhiteSpace(printerName) Then
            MsgBox("Thermal printer name not found in POS settings.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim printModel As DriverSummaryPrintModel = BuildDriverSummaryPrintModel(filteredRows, statusFilter)

        ' The template file is refreshed first and then read back. If the report path is empty or
        ' the write fails, the embedded template is used instead.
        Dim templatePath As String = EnsureDriverSummaryTemplateFile()
        Dim templateHtml As String = DriverSummaryTemplate
        If Not String.IsNullOrWhiteSpace(templatePath) AndAlso File.Exists(templatePath) Then
            templateHtml = File.ReadAllText(templatePath, System.Text.Encoding.UTF8)
        End If

        ' HtmlTemplateEngine2.Render fills the placeholders from printModel. An empty result is
        ' treated as a failed render and nothing is printed.
        Dim renderedHtml As String = HtmlTemplateEngine2.Render(templateHtml, printModel)
        If String.IsNullOrWhiteSpace(renderedHtml) Then
            MsgBox("Failed to render driver summary HTML.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        WkHtmlToPdfPrinter.RenderAndPrint(renderedHtml, printerName, "", Nothing, False, 180000, 60000)
    End Sub

    ''' <summary>
    ''' Reads printer_name from the first Posmaster row of PosDataSet. A missing table, no rows, a
    ''' null value or any exception gives "".
    ''' </summary>
    Private Function GetThermalPrinterName() As String
        Try
            If PosDataSet Is Nothing OrElse Not PosDataSet.Tables.Contains("Posmaster") OrElse PosDataSet.Tables("Posmaster").Rows.Count = 0 Then
                Return ""
            End If
            Return Convert.ToString(mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0)("printer_name"), "")).Trim()
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Writes the embedded template to the report folder whenever the file is missing or its text
    ''' differs even slightly, creating the folder if needed. Edits made to the file on disk are
    ''' therefore replaced the next time a report is printed. It returns the path, or "" on an empty
    ''' report path or any error.
    ''' </summary>
    Private Function EnsureDriverSummaryTemplateFile() As String
        Try
            Dim reportDir As String = mycon.con().Report_Path
            If String.IsNullOrWhiteSpace(reportDir) Then Return ""
            If Not Directory.Exists(reportDir) Then Directory.CreateDirectory(reportDir)

            Dim templatePath As String = Path.Combine(reportDir, DriverSummaryTemplateFileName)
            Dim existingTemplate As String = ""
            If File.Exists(templatePath) Then
                existingTemplate = File.ReadAllText(templatePath, System.Text.Encoding.UTF8)
            End If
            If Not String.Equals(existingTemplate, DriverSummaryTemplate, StringComparison.Ordinal) Then
                File.WriteAllText(templatePath, DriverSummaryTemplate, System.Text.Encoding.UTF8)
            End If
            Return templatePath
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the print model from the rows that are already filtered. Blank text fields get
    ''' readable fallbacks. The totals are summed from the same rows, so they always agree with the
    ''' printed lines. For example, net values 5.000 and 7.250 give TotalNet "12.250".
    ''' </summary>
    Private Function BuildDriverSummaryPrintModel(rows() As DataRow, statusFilter As String) As DriverSummaryPrintModel
        Dim printModel As New DriverSummaryPrintModel With {
            .CompanyName = GetCompanyName(),
            .DriverName = DefaultThermalText(txtDriver.Text, "Driver"),
            .ReportDate = DateCultureHelper.FormatDisplay(DateTime.Now),
            .StatusFilter = DefaultThermalText(statusFilter, "All"),
            .Orders = New List(Of DriverSummaryOrderRow)()
        }

        For Each row As DataRow In rows
            printModel.Orders.Add(New DriverSummaryOrderRow With {
                .bill_no = Convert.ToString(row("bill_no")),
                .sales_time = DateCultureHelper.FormatDisplayDateTime(Convert.ToDateTime(row("sales_date"))),
                .cust_name = DefaultThermalText(Convert.ToString(row("cust_name")), "Walk-In Customer"),
                .cust_mobile = DefaultThermalText(Convert.ToString(row("cust_mobile")), "-"),
                .full_address = DefaultThermalText(Convert.ToString(row("full_address")), "No address provided"),
                .net_amt = FormatNumber3(row("net_amt")),
                .paid_amt = FormatNumber3(row("paid_amt")),
                .balance_amt = FormatNumber3(row("balance_amt")),
                .payment_status = DefaultThermalText(Convert.ToString(row("payment_status")), "-")
            })
        Next

        printModel.OrdersCount = printModel.Orders.Count.ToString()
        ' The query wraps net_amt, paid_amt and balance_amt in ISNULL, so Convert.ToDecimal gets
        ' no DBNull in these sums.
        printModel.TotalNet = FormatNumber3(rows.Sum(Function(r) Convert.ToDecimal(r("net_amt"))))
        printModel.TotalPaid = FormatNumber3(rows.Sum(Function(r) Convert.ToDecimal(r("paid_amt"))))
        printModel.TotalBalance = FormatNumber3(rows.Sum(Function(r) Convert.ToDecimal(r("balance_amt"))))
        Return printModel
    End Function

    ''' <summary>
    ''' Uses the company label of Old_Program.frmfirst when it is available. If it is missing or any
    ''' exception occurs, the branch code is printed instead.
    ''' </summary>
    Private Function GetCompanyName() As String
        Try
            If Old_Program.frmfirst IsNot Nothing AndAlso Old_Program.frmfirst.lbl_companyname IsNot Nothing Then
                Return Convert.ToString(Old_Program.frmfirst.lbl_companyname.Text).Trim()
            End If
        Catch
        End Try
        Return Branch_Code
    End Function

    ''' <summary>
    ''' Null or DBNull becomes 0, and every value gets exactly three decimals: 2.5 gives "2.500",
    ''' and null gives "0.000".
    ''' </summary>
    Private Function FormatNumber3(value As Object) As String
        Return Convert.ToDecimal(mycon.IsNull(value, 0D)).ToString("0.000")
    End Function

    ''' <summary>
    ''' Returns the fallback for null, empty or whitespace-only input, and the trimmed value
    ''' otherwise.
    ''' </summary>
    Private Function DefaultThermalText(value As String, fallback As String) As String
        If String.IsNullOrWhiteSpace(value) Then
            Return fallback
        End If
        Return value.Trim()
    End Function

    ''' <summary>
    ''' Collection runs in a fixed order. The bill list and the payment method are gathered before
    ''' the form is disabled, so cancelling either exits with nothing changed. The Finally block
    ''' re-enables the form and closes the progress window even after an early exit or an error.
    ''' Both panels reload only after the loop finishes.
    ''' </summary>
    Private Sub CollectProcess(_paymode As PayMode)
        Dim frmProgress As frmProgressCancel = Nothing
        Try
            Dim billsToCollect As List(Of DriverBillRef) = ExtractDriverBillsForCollection(_paymode)
            If billsToCollect Is Nothing OrElse billsToCollect.Count = 0 Then
                MsgBox("No non paid orders available to collect.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim selectedPayment As List(Of PaymentDetail) = GetSelectedPaymentList()
            If selectedPayment Is Nothing OrElse selectedPayment.Count = 0 Then
                Exit Sub
            End If

            ' The form is disabled while the loop runs on the UI thread, because DoEvents in the
            ' progress updates would otherwise let the user click other buttons mid-collection.
            Me.Enabled = False
            frmProgress = CreateCollectProgressForm(billsToCollect.Count)

            Dim successCount As Integer = 0
            Dim failCount As Integer = 0
            Dim isCancelled As Boolean = False

            ProcessDriverBills(billsToCollect, selectedPayment, frmProgress, successCount, failCount, isCancelled)
            ShowCollectAllResult(successCount, failCount, isCancelled)

            LoadDriverOrders()
            LoadHeldBills()

        Catch ex As Exception
            MsgBox("CollectProcess failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            Me.Enabled = True
            CloseProgressForm(frmProgress)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the view the grid is bound to, so the current status filter applies: with the combo on
    ''' Paid, nothing qualifies. A row is kept only when its status is Non Paid, its balance is
    ''' above zero and its bill number is not blank. Errors are reported, and the rows gathered so
    ''' far are returned.
    ''' </summary>
    Private Function ExtractDriverBillsForCollection(_paymode As PayMode) As List(Of DriverBillRef)
        Dim bills As New List(Of DriverBillRef)

        Try
            Dim dv As DataView = TryCast(dgvDriverOrders.DataSource, DataView)
            If dv Is Nothing Then
                If dtDriverOrdersAll Is Nothing Then Return bills
                dv = dtDriverOrdersAll.DefaultView
            End If

            For Each rowView As DataRowView In dv
                If rowView Is Nothing OrElse rowView.Row Is Nothing Then
                    Continue For
                End If

                Dim paymentStatus As String = Convert.ToString(rowView("payment_status")).Trim()
                Dim balanceAmt As Decimal = Convert.ToDecimal(mycon.IsNull(rowView("balance_amt"), 0D))

                If Not String.Equals(paymentStatus, "Non Paid", StringComparison.OrdinalIgnoreCase) Then
                    Continue For
                End If
                If balanceAmt <= 0D Then
                    Continue For
                End If

                Dim billNo As String = Convert.ToString(rowView("bill_no")).Trim()
                If String.IsNullOrWhiteSpace(billNo) Then
                    Continue For
                End If

                bills.Add(New DriverBillRef With {.BillNo = billNo, .BranchCode = Branch_Code})
            Next

        Catch ex As Exception
            MsgBox("ExtractDriverBillsForCollection failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

        Return bills
    End Function

    ''' <summary>
    ''' Shows the payment-method dialog and turns the chosen method into a one-line payment list.
    ''' The amounts stay unset here because ProcessSingleDriverBill fills them in for each bill.
    ''' Returns Nothing on cancel, when no method was chosen, or on error.
    ''' </summary>
    Private Function GetSelectedPaymentList() As List(Of PaymentDetail)
        Try
            Using payForm As New frmSelectPaymentMethod()
                If payForm.ShowDialog() <> DialogResult.OK Then
                    Return Nothing
                End If
                If payForm.SelectedPaymentMethod Is Nothing Then
                    MsgBox("Please select payment details.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return Nothing
                End If

                Dim result As New List(Of PaymentDetail)
                Dim selected As New PaymentDetail With {
                    .AccRef = payForm.SelectedPaymentMethod.AccRef,
                    .PAYMODETYPE = payForm.SelectedPaymentMethod.TranType,
                    .PaymentName = payForm.SelectedPaymentMethod.Name,
                    .PayMode = payForm.SelectedPaymentMethod.Code,
                    .ChargePerc = payForm.SelectedPaymentMethod.ChargePerc
                }

                result.Add(selected)
                Return result
            End Using
        Catch ex As Exception
            MsgBox("GetSelectedPaymentList failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Looks up the bill's balance in the cached table, which reflects the last load rather than
    ''' the database. It returns 0 when the table is empty, the bill is not found or any error
    ''' occurs, and the caller then falls back to the bill's net amount.
    ''' </summary>
    Private Function GetDriverOrderBalance(billNo As String) As Decimal
        Try
            If dtDriverOrdersAll Is Nothing OrElse dtDriverOrdersAll.Rows.Count = 0 Then
                Return 0D
            End If

            Dim safeBillNo As String = billNo.Replace("'", "''")
            Dim foundRows() As DataRow = dtDriverOrdersAll.Select("bill_no = '" & safeBillNo & "'")
            If foundRows Is Nothing OrElse foundRows.Length = 0 Then
                Return 0D
            End If

            Return Convert.ToDecimal(mycon.IsNull(foundRows(0)("balance_amt"), 0D))
        Catch
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' Shows the progress window modelessly with this form as owner. DoEvents lets it paint before
    ''' the blocking loop starts. Returns Nothing on failure, which the update and close helpers
    ''' accept.
    ''' </summary>
    Private Function CreateCollectProgressForm(maxValue As Integer) As frmProgressCancel
        Try
            Dim frmProgress As New frmProgressCancel()
            frmProgress.SetMaximum(maxValue)
            frmProgress.Show(Me)
            frmProgress.BringToFront()
            System.Windows.Forms.Application.DoEvents()
            Return frmProgress
        Catch ex As Exception
            MsgBox("CreateCollectProgressForm failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Pays every bill over one shared connection and reports the counts through its ByRef
    ''' arguments. A cancel request is checked before each bill, so the bill already being paid
    ''' always finishes. Bills left after a cancel are neither counted as succeeded nor as failed.
    ''' </summary>
    Private Sub ProcessDriverBills(billsToCollect As List(Of DriverBillRef),
                               selectedPayment As List(Of PaymentDetail),
                               frmProgress As frmProgressCancel,
                               ByRef successCount As Integer,
                               ByRef failCount As Integer,
                               ByRef isCancelled As Boolean)
        Try
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub

                For r As Integer = 0 To billsToCollect.Count - 1
                    If frmProgress IsNot Nothing AndAlso frmProgress.CancelRequested Then
                        isCancelled = True
                        Exit For
                    End If

                    ' ProcessSingleDriverBill catches its own exceptions, so one failing bill is
                    ' counted and the loop moves on to the next.
                    ProcessSingleDriverBill(billsToCollect(r), r, billsToCollect.Count, selectedPayment, con, frmProgress, successCount, failCount)
                Next

            End Using
        Catch ex As Exception
            MsgBox("ProcessDriverBills failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the bill, prepares _payCtx, sets the payment amount and calls Pay_Bill. Any missing
    ''' piece or exception adds one to failCount. Success means only that Pay_Bill returned without
    ''' throwing.
    ''' </summary>
    Private Function ProcessSingleDriverBill(billInfo As DriverBillRef,
                                         rowIndex As Integer,
                                         totalRows As Integer,
                                         selectedPayment As List(Of PaymentDetail),
                                         con As SqlConnection,
                                         frmProgress As frmProgressCancel,
                                         ByRef successCount As Integer,
                                         ByRef failCount As Integer) As Boolean
        Dim billNo As String = String.Empty

        Try
            If billInfo Is Nothing Then
                failCount += 1
                Return False
            End If

            billNo = billInfo.BillNo
            ' For the third of five bills, this shows "(3/5)", and the Finally block later shows
            ' "Processed 3 of 5" with the bar at 3.
            UpdateCollectProgress(frmProgress, rowIndex, "Processing bill " & billNo & " (" & (rowIndex + 1) & "/" & totalRows & ")")

            Dim billModel As BillMasterModel = POSBillReader.FillBillModel(con, billNo, billInfo.BranchCode)
            If billModel Is Nothing OrElse billModel.Bill Is Nothing Then
                failCount += 1
                Return False
            End If

            ' RefreshPayCtx clears CurrentBill before filling it, so if it fails, the check below
            ' sees Nothing and the bill counts as failed.
            RefreshPayCtx(billModel, True)

            If _payCtx Is Nothing OrElse _payCtx.CurrentBill Is Nothing Then
                failCount += 1
                Return False
            End If

            ' Pays the cached balance, so partial earlier payments are respected. For example, net
            ' 12.000 with 4.000 already paid gives a payment of 8.000. The bill's net amount is
            ' used only when the lookup returns zero or less.
            Dim paymentAmount As Decimal = GetDriverOrderBalance(billNo)
            If paymentAmount <= 0D Then
                paymentAmount = Convert.ToDecimal(mycon.IsNull(billModel.BillNetAmt, 0D))
            End If

            ' The same PaymentDetail object is reused for every bill, and its three amount fields
            ' are overwritten here before each hand-over.
            Dim selectedLine As PaymentDetail = selectedPayment.First()
            selectedLine.PaymentGiven = CDbl(paymentAmount)
            selectedLine.LcAmt = CDbl(paymentAmount)
            selectedLine.FcAmt = CDbl(paymentAmount)

            _payCtx.CurrentBill.PaymentList = PaymentDetail.CloneList(selectedPayment)
            ' The payment screen is turned off so Pay_Bill runs with no dialog for each bill.
            _payCtx.DisplayPaymentScreen = False
            BillPaymentProcessor.Pay_Bill(_payCtx, "P", False)

            successCount += 1
            Return True

        Catch
            failCount += 1
            Return False
        Finally
            ' Runs on success and on failure, so the bar always moves forward by one per bill.
            UpdateCollectProgress(frmProgress, rowIndex + 1, "Processed " & (rowIndex + 1) & " of " & totalRows)
        End Try
    End Function

    ''' <summary>
    ''' Does nothing once the window is gone. DoEvents keeps the window painted and lets its cancel
    ''' button set CancelRequested between bills.
    ''' </summary>
    Private Sub UpdateCollectProgress(frmProgress As frmProgressCancel, value As Integer, statusText As String)
        Try
            If frmProgress Is Nothing OrElse frmProgress.IsDisposed Then Exit Sub
            frmProgress.SetProgress(value, statusText)
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            MsgBox("UpdateCollectProgress failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Shows no message when the run was not cancelled and both counts are zero.
    ''' </summary>
    Private Sub ShowCollectAllResult(successCount As Integer,
                                 failCount As Integer,
                                 isCancelled As Boolean)
        Try
            If isCancelled Then
                MsgBox("Operation cancelled. Success: " & successCount & " , Failed: " & failCount, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ElseIf failCount > 0 Then
                MsgBox("Collected successfully: " & successCount & " , Failed: " & failCount, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ElseIf successCount > 0 Then
                MsgBox("Collected successfully: " & successCount, Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            MsgBox("ShowCollectAllResult failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the variable ByRef, so the caller's reference is set to Nothing as well. A window that
    ''' is already disposed is not closed again.
    ''' </summary>
    Private Sub CloseProgressForm(ByRef frmProgress As frmProgressCancel)
        Try
            If frmProgress Is Nothing Then Exit Sub
            If Not frmProgress.IsDisposed Then
                frmProgress.Close()
                frmProgress.Dispose()
            End If
            frmProgress = Nothing
        Catch ex As Exception
            MsgBox("CloseProgressForm failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the payment context and hands it Code.Get_Selected_Customer_info as its customer
    ''' lookup.
    ''' </summary>
    Private Sub InitPayProcessor()
        Try
            _payCtx = New BillPaymentProcessor.Context()
            _payCtx.Get_Selected_Customer_info = AddressOf Code.Get_Selected_Customer_info
        Catch ex As Exception
            MsgBox("InitPayProcessor failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub RefreshPayCtx(bill As LanriDex.BillMasterModel, printReceipt As Boolean)
        Try
            If _payCtx Is Nothing Then
                InitPayProcessor()
            End If
            _payCtx.CurrentBill = Nothing

            Dim orderMode As LanriDex.OrderModeModel = LanriDex.LanriDex.FindOrderModeByCode(CInt(mycon.IsNull(bill.Bill.orderMode, 0)))

            If orderMode Is Nothing Then
                orderMode = New LanriDex.OrderModeModel With {.priceListCode = Default_Price_List_code}
            End If

            Dim priceList As BillPaymentProcessor.Price_List = New BillPaymentProcessor.Price_List
            priceList.Code = If(String.IsNullOrWhiteSpace(orderMode.priceListCode), Default_Price_List_code, orderMode.priceListCode)

            _payCtx.CurrentBill = bill
            _payCtx.CurrentOrderMode = orderMode
            _payCtx.Selected_Price_List = priceList
            _payCtx.shift_id = CInt(mycon.IsNull(bill.Bill.ShiftId, 0))
            _payCtx.shift_date = Convert.ToString(mycon.IsNull(bill.Bill.SalesDate, ""))
            _payCtx.user_name = user_name
            _payCtx.selectedConnectionDetails = mycon.selectedConnectionDetails
        Catch ex As Exception
            MsgBox("RefreshPayCtx failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Each filter button sets the mode and re-filters the cached held bills without querying the
    ''' database again.
    ''' </summary>
    Private Sub btnfilterAssined_Click(sender As Object, e As EventArgs) Handles btnfilterAssined.Click
        _heldBillsFilter = HeldBillsFilterMode.Assigned
        ApplyHeldBillsFilter()
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        _heldBillsFilter = HeldBillsFilterMode.NonAssigned
        ApplyHeldBillsFilter()
    End Sub
    Private Sub btnFilterAll_Click(sender As Object, e As EventArgs) Handles btnFilterAll.Click
        _heldBillsFilter = HeldBillsFilterMode.All
        ApplyHeldBillsFilter()
    End Sub
End Class
