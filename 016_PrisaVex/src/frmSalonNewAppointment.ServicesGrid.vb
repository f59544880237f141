' Loads, shows and edits the service lines of a salon appointment on the form.
' LoadAppointmentDetailList reads the detail lines and their servers in one batch and joins them
' by trn into a BindingList held in _svcList. The Load handler runs InitServicesGrid, then
' LoadServicesIntoGrid, then WireServiceTotals, which reads that list back from the grid and
' recalculates totals whenever a row is added, removed or changed. Clicking the Salesman column
' opens a rep picker, fills in commission amounts from percents and writes the servers back to the
' bound row, saving them at once when the save button is disabled.
#Region "Imports"

Imports System.Data.SqlClient
Imports System.ComponentModel


Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports maxmail
Imports MaxPlusZatcaCore
#End Region

Partial Public Class frmSalonNewAppointment
    Inherits MyFrmStyle


#Region "Load Lines from Database into Local list "
    ''' <summary>
    ''' Never returns Nothing: a missing connection, a missing first result set or any exception all
    ''' give an empty list, and an exception also shows a message first.
    ''' </summary>
    Public Function LoadAppointmentDetailList(ByVal docRef As String) As BindingList(Of AppointmentDetailRow)
        Try


            ' If GetConnection hands back Nothing, the caller gets an empty list without any query
            ' being run.
            Using con = Code.GetConnection(60)
                If con Is Nothing Then
                    Return New BindingList(Of AppointmentDetailRow)()
                End If

                ' The batch returns two result sets in this order: the detail lines first, then
                ' the servers, whose fromTrn matches a detail's trn. ISNULL on doc_ref means
                ' server rows with a NULL doc_ref match only when docRef is empty.
                Dim sql As String =
    "SET NOCOUNT ON;

-- 1) details
SELECT d.trn,
       d.doc_ref,
       d.branch_code,
       d.item_code,
       d.descr,
       d.barcode,
       d.qty,
       d.unit_price,
       d.unit_cost,
       d.user_id,
       d.taxHeaderID,
       d.taxPercentage,
       d.taxList,
       d.taxValues,
       d.vatCategory,
       d.taxAmount,
       d.discountAmout,
       d.netAmount,
       d.itemUnit,
       d.salesManID,
       d.salesManComPerc,
       d.salesManComAmt,
       ISNULL(u.name,'') AS SalesManName
FROM dbo.cl_appointment_details AS d
LEFT JOIN dbo.sales_repr AS u
    ON u.code = d.salesManID
WHERE d.doc_ref = @docRef;

-- 2) servers per detail line (fromTrn = detail.trn)
SELECT s.fromTrn,
       s.salesManID      AS code,
       ISNULL(sr.name,'') AS name,
       s.salesManID      AS salesManID,
       ISNULL(s.salesManComPerc,0) AS perc,
       ISNULL(s.salesManComAmt,0)  AS amt
FROM dbo.cl_appointment_details_serveres s
LEFT JOIN dbo.sales_repr sr
    ON sr.code = s.salesManID
WHERE ISNULL(s.doc_ref,'') = @docRef;"

                Using cmd As New SqlCommand(sql, con)
                    ' A timeout of 0 lets the batch run with no time limit.
                    cmd.CommandTimeout = 0
                    ' A Nothing docRef is sent as an empty string, so the query still runs.
                    cmd.Parameters.Add("@docRef", SqlDbType.VarChar, 50).Value = If(docRef, "")

                    Dim ds As New DataSet()
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(ds)
                    End Using

                    ' Tables arrive in the order of the SELECTs, so index 0 holds the details and
                    ' index 1 holds the servers.
                    Dim dt As DataTable = If(ds.Tables.Count > 0, ds.Tables(0), Nothing)
                    Dim dtSrv As DataTable = If(ds.Tables.Count > 1, ds.Tables(1), Nothing)

                    Dim list As New BindingList(Of AppointmentDetailRow)()
                    If dt Is Nothing Then Return list

                    ' Build a map from detail trn -> created row, so servers attach correctly
                    Dim byTrn As New Dictionary(Of Integer, AppointmentDetailRow)()

                    ' 1) Map rows
                    For Each r As DataRow In dt.Rows
                        Dim d As New AppointmentDetailRow()

                        ' TryCast yields Nothing for DBNull, so NULL text columns become "". The
                        ' Convert.ToString calls below also turn DBNull into "".
                        d.doc_ref = If(TryCast(r("doc_ref"), String), "")
                        d.branch_code = If(TryCast(r("branch_code"), String), "")
                        d.item_code = If(TryCast(r("item_code"), String), "")
                        d.descr = If(TryCast(r("descr"), String), "")
                        d.barcode = If(TryCast(r("barcode"), String), "")
                        ' Numeric columns go through mycon.IsNull with a fallback of 0, and the
                        ' result is converted to the target type.
                        d.unit_cost = SafeDecObj(r("unit_cost"))
                        d.user_id = Convert.ToString(r("user_id"))
                        d.taxHeaderID = SafeIntObj(r("taxHeaderID"))
                        d.taxList = Convert.ToString(r("taxList"))
                        d.taxValues = Convert.ToString(r("taxValues"))
                        d.vatCategory = Convert.ToString(r("vatCategory"))
                        d.itemUnit = Convert.ToString(r("itemUnit"))
                        ' Numbers
                        d.qty = SafeDecObj(r("qty"))
                        d.unit_price = SafeDecObj(r("unit_price"))
                        d.taxPercentage = SafeDecObj(r("taxPercentage"))

                        ' The source column is spelled discountAmout but fills the discount_amount
                        ' property.
                        d.discount_amount = SafeDecObj(r("discountAmout"))

                        ' Salesman
                        d.salesManID = Convert.ToString(r("salesManID"))
                        d.salesManComPerc = SafeDecObj(r("salesManComPerc"))
                        d.salesManComAmt = SafeDecObj(r("salesManComAmt"))
                        d.SalesManName = Convert.ToString(r("SalesManName"))

                        ' Numeric/identity
                        If Not r.IsNull("netAmount") Then
                            ' Runs only when netAmount is not NULL. A NULL leaves net_amount at
                            ' whatever the new AppointmentDetailRow starts with.
                            d.net_amount = SafeDecObj(r("netAmount"))
                        End If

                        ' Store the appointment detail trn and initialize the servers bucket
                        d.fromTrn = CInt(r("trn"))
                        d.serverList = New List(Of SelectedSalesRep)()

                        list.Add(d)

                        ' Index for servers join
                        Dim trnId As Integer = SafeIntObj(r("trn"))
                        ' Rows with trn 0 or below are not indexed and receive no servers. With
                        ' duplicate trn values, only the first row gets the servers.
                        If trnId > 0 AndAlso Not byTrn.ContainsKey(trnId) Then
                            byTrn.Add(trnId, d)
                        End If
                    Next

                    ' 2) Attach servers
                    If dtSrv IsNot Nothing AndAlso dtSrv.Rows.Count > 0 AndAlso byTrn.Count > 0 Then
                        For Each sr As DataRow In dtSrv.Rows.Cast(Of DataRow)()
                            Dim fromTrn As Integer = SafeIntObj(sr("fromTrn"))
                            Dim row As AppointmentDetailRow = Nothing
                            ' A server row whose fromTrn matches no detail is dropped. For
                            ' example, a server with fromTrn 15 is added only to the detail whose
                            ' trn is 15.
                            If fromTrn > 0 AndAlso byTrn.TryGetValue(fromTrn, row) AndAlso row IsNot Nothing Then
                                row.serverList.Add(New SelectedSalesRep() With {
            .Code = Convert.ToString(sr("code")),
            .SalesManID = Convert.ToString(sr("salesManID")),
            .Name = Convert.ToString(sr("name")),
            .CommissionPerc = SafeDecObj(sr("perc")),
            .CommissionAmt = SafeDecObj(sr("amt"))
        })
                            End If
                        Next
                    End If

                    Return list
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("LoadAppointmentDetailList: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
            Return New BindingList(Of AppointmentDetailRow)()
        End Try
    End Function

    ''' <summary>
    ''' Both helpers delegate to mycon.IsNull with 0 as the fallback and rely on implicit conversion
    ''' to the return type.
    ''' </summary>
    Private Function SafeDecObj(v As Object) As Decimal
        Return mycon.IsNull(v, 0)
    End Function
    Private Function SafeIntObj(v As Object) As Integer
        Return mycon.IsNull(v, 0)
    End Function


#End Region

#Region "Init and Load Grid Appointment Detail"

    ''' <summary>
    ''' Rebuilds the columns and binds a fresh, empty list. This replaces _svcList, so handlers
    ''' wired on the previous list stop seeing changes to the grid.
    ''' </summary>
    Public Sub InitServicesGrid()
        Try
            ' Columns for view (ROBUST: create them if missing)
            EnsureServicesGridSchemaSafe(Me.dgServices)


            ' IMPORTANT: data binding will populate; no AutoGenerateColumns
            Me.dgServices.AutoGenerateColumns = False

            ' Reset any previous source
            Me.dgServices.DataSource = Nothing

            ' Create BindingList<T>
            Dim bs As New BindingSource()
            ' _svcList is the one list shared by AddServiceToGrid, GetCurrentRows,
            ' WireServiceTotals and the ListChanged handler.
            _svcList = New BindingList(Of AppointmentDetailRow)()

            ' Bind list to grid via BindingSource
            bs.DataSource = _svcList
            Me.dgServices.DataSource = bs

        Catch ex As Exception
            Code.MsgBox("InitServicesGrid: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the columns again and replaces _svcList with the loaded lines. It then overwrites
    ''' each Salesman cell with the servers summary, because the database value holds only one
    ''' salesman name.
    ''' </summary>
    Public Sub LoadServicesIntoGrid(docRef As String)
        Try
            EnsureServicesGridSchemaSafe(Me.dgServices)

            _svcList = LoadAppointmentDetailList(docRef)
            Dim bs As New BindingSource()
            bs.DataSource = _svcList

            Me.dgServices.AutoGenerateColumns = False
            Me.dgServices.DataSource = bs

            'update sales man summary 

            RefreshServersSummaries()
        Catch ex As Exception
            Code.MsgBox("LoadServicesIntoGrid: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Writes ServersSummary(True, True) into the SalesManName cell of every row. Rows with no
    ''' AppointmentDetailRow behind them are skipped.
    ''' </summary>
    Private Sub RefreshServersSummaries()
        Try
            For Each row As DataGridViewRow In dgServices.Rows
                Dim doc = TryCast(row.DataBoundItem, AppointmentDetailRow)
                If doc Is Nothing Then Continue For
                row.Cells("SalesManName").Value = doc.ServersSummary(True, True)
            Next
        Catch ex As Exception
            Code.MsgBox("RefreshServersSummaries: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub EnsureServicesGridSchemaSafe(dg As DataGridView)
        Try
            If dg Is Nothing Then Exit Sub
            ' Clears all columns first, so calling this from both InitServicesGrid and
            ' LoadServicesIntoGrid does not duplicate columns.
            dg.Columns.Clear()
            dg.RowHeadersVisible = False
            dg.SelectionMode = DataGridViewSelectionMode.CellSelect
            dg.AllowUserToAddRows = False

            ' Each column's Name equals its property name, which lets later code read cells by
            ' names such as "qty" and "net_amount".
            AddCol(dg, "descr", "Description", 220, GetType(String), False)
            Dim colQty = AddCol(dg, "qty", "Qty", 70, GetType(Decimal), True)
            ' N3 shows three decimals, so a quantity of 2.5 displays as 2.500.
            colQty.DefaultCellStyle.Format = "N3"
            Dim colUp = AddCol(dg, "unit_price", "Unit Price", 90, GetType(Decimal), True)
            colUp.DefaultCellStyle.Format = "N3"
            AddCol(dgServices, "discount_amount", "Discount", 90, GetType(Decimal), True)

            AddCol(dgServices, "tax_amount", "Tax", 80, GetType(Decimal), False)
            AddCol(dgServices, "net_amount", "Net", 100, GetType(Decimal), True)
            ' These hidden columns hold the first server's id and commission, and the click
            ' handler writes into them.
            AddCol(dg, "salesManID", "SalesManID", 1, GetType(String), False).Visible = False
            AddCol(dg, "salesManComPerc", "Com %", 1, GetType(Decimal), False).Visible = False
            AddCol(dg, "salesManComAmt", "Com Amt", 1, GetType(Decimal), False).Visible = False

            ' Salesman link column

            Dim linkCol As New DataGridViewLinkColumn
            ' The click handler and RefreshServersSummaries both find this column by the name
            ' "SalesManName".
            linkCol.Name = "SalesManName"
            linkCol.HeaderText = "Salesman"
            linkCol.DataPropertyName = "SalesManName"            ' uses AppointmentDetailRow.SalesManName
            linkCol.Width = 140
            ' Set once the column is in the grid: Mono's setter reads the grid.
            dg.Columns.Add(linkCol)
            linkCol.TrackVisitedState = False

            ' Wire once
            RemoveHandler dg.CellClick, AddressOf dgServices_CellContentClick
            AddHandler dg.CellClick, AddressOf dgServices_CellContentClick


        Catch ex As Exception
            Code.MsgBox("EnsureServicesGridSchemaSafe: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub dgServices_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
        Try
            Dim dg = DirectCast(sender, DataGridView)
            ' Header clicks (row index -1) and clicks outside the Salesman column are ignored.
            If e.RowIndex < 0 Then Exit Sub
            If dg.Columns(e.ColumnIndex).Name <> "SalesManName" Then Exit Sub

            Dim row = dg.Rows(e.RowIndex)
            Dim doc = TryCast(row.DataBoundItem, AppointmentDetailRow)

            ' cell values
            Dim q As Decimal = Convert.ToDecimal(If(row.Cells("qty").Value, 0D))
            Dim price As Decimal = Convert.ToDecimal(If(row.Cells("unit_price").Value, 0D))
            Dim disc As Decimal = Convert.ToDecimal(If(row.Cells("discount_amount").Value, 0D))
            Dim taxA As Decimal = Convert.ToDecimal(If(row.Cells("tax_amount").Value, 0D))
            Dim netA As Decimal = Convert.ToDecimal(If(row.Cells("net_amount").Value, 0D))

            ' line total for %→amount fallback (Net is safest)
            Dim lineTotal As Decimal = netA

            Dim dlg As New frm_backoffice_sales_man()
            ' The row's current servers are preselected in the dialog. A row with no bound item or
            ' no server list starts with an empty selection.
            dlg.InitialSelectedReps = If(doc IsNot Nothing AndAlso doc.serverList IsNot Nothing,
                                     doc.serverList,
                                     New List(Of SelectedSalesRep)())
            dlg.txt_trans_amt.Text = Code.Currency(lineTotal)
            ' Only an OK result changes anything. Cancelling leaves the row, its servers and the
            ' database untouched.
            If dlg.ShowDialog() = DialogResult.OK Then
                Dim chosen = dlg.SelectedReps
                DistributeOrComputeCommission(chosen, lineTotal)

                ' 1) Update the bound object and mirror to cells
                If doc IsNot Nothing Then
                    doc.EnsureServers()
                    doc.serverList.Clear()
                    ' The row's server list is replaced wholesale by the dialog's selection.
                    doc.serverList.AddRange(chosen)

                    ' Only the first chosen server is mirrored into the hidden columns. An empty
                    ' selection clears the id to DBNull and zeros both commission cells.
                    If chosen.Count > 0 Then
                        row.Cells("salesManID").Value = chosen(0).Code
                        row.Cells("salesManComPerc").Value = chosen(0).CommissionPerc
                        row.Cells("salesManComAmt").Value = chosen(0).CommissionAmt
                    Else
                        row.Cells("salesManID").Value = DBNull.Value
                        row.Cells("salesManComPerc").Value = 0D
                        row.Cells("salesManComAmt").Value = 0D
                    End If
                End If

                ' 2) Write the servers summary into the salesman column
                Dim summary = If(doc IsNot Nothing, doc.ServersSummary(True, True),
                             BuildServersSummary(chosen))   ' fallback if the row has no bound item
                row.Cells("SalesManName").Value = summary

                ' 3) Keep total commission in its own column (if present)
                If dg.Columns.Contains("TotalServersCommission") Then
                    Dim total As Decimal = If(doc Is Nothing, chosen.Sum(Function(x) x.CommissionAmt), doc.TotalServersCommission())
                    row.Cells("TotalServersCommission").Value = total
                End If

                ' With the save button disabled, the server list of every row is written to the
                ' database at once, using the form's DocRef and branch. Otherwise it is left for
                ' the normal save.
                If btnSaveAppointment.Enabled = False Then
                    ' update DB
                    SaveServerList(Me.DocRef, Code.Branch_Code, Me.dgServices)
                End If
                dg.InvalidateRow(e.RowIndex)
            End If


        Catch ex As Exception
            Code.MsgBox("dgServices_CellContentClick: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a text summary of servers. A server with 10% and 20 shows as "Name (10%) 20", with
    ''' servers separated by ", ". A zero percent or zero amount is left out, and an empty or
    ''' Nothing list gives "".
    ''' </summary>
    Private Function BuildServersSummary(list As List(Of SelectedSalesRep)) As String
        Try
            If list Is Nothing OrElse list.Count = 0 Then Return ""
            Dim parts As New List(Of String)
            For Each s As SelectedSalesRep In list
                Dim name = s.Name
                ' "0.##" trims trailing zeros, so 12.50 shows as 12.5. Amounts use up to three
                ' decimals.
                If s.CommissionPerc > 0 Then name &= " (" & s.CommissionPerc.ToString("0.##") & "%)"
                If s.CommissionAmt > 0 Then name &= " " & s.CommissionAmt.ToString("0.###")
                parts.Add(name)
            Next
            Return String.Join(", ", parts)
        Catch ex As Exception
            Code.MsgBox("BuildServersSummary: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Changes the items in place and never adds, removes or merges servers. An empty or Nothing
    ''' list is left alone.
    ''' </summary>
    Private Sub DistributeOrComputeCommission(list As List(Of SelectedSalesRep), lineTotal As Decimal)
        Try
            If list Is Nothing OrElse list.Count = 0 Then Exit Sub

            Dim hasAmt = list.Any(Function(x) x.CommissionAmt > 0D)
            Dim hasPct = list.Any(Function(x) x.CommissionPerc > 0D)

            If hasPct Then
                ' compute amount from percent if amount is 0
                For Each s In list
                    ' Only servers with no amount but a positive percent get a computed amount. An
                    ' amount the user typed is kept as it is.
                    If s.CommissionAmt <= 0D AndAlso s.CommissionPerc > 0D Then
                        ' Result is rounded to three decimals, midpoints away from zero. For
                        ' example, a line total of 12.345 at 10% gives 1.2345, which rounds to
                        ' 1.235.
                        s.CommissionAmt = Math.Round(lineTotal * (s.CommissionPerc / 100D), 3, MidpointRounding.AwayFromZero)
                    End If
                Next
            ElseIf hasAmt Then

            End If
            ' Note: we do NOT merge servers; they may carry different amounts or percents
        Catch ex As Exception
            Code.MsgBox("DistributeOrComputeCommission: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Name and DataPropertyName are both set to prop, so each column binds to the property of the
    ''' same name. Read-only columns get a WhiteSmoke background.
    ''' </summary>
    Private Function AddCol(dg As DataGridView,
                            prop As String,
                            header As String,
                            width As Integer,
                            t As Type,
                            editable As Boolean) As DataGridViewTextBoxColumn
        Dim c As New DataGridViewTextBoxColumn() With {
        .Name = prop,
        .HeaderText = header,
        .DataPropertyName = prop,
        .ValueType = t,
        .[ReadOnly] = Not editable
    }
        ' Requested widths below the column's minimum width, such as the width of 1 used for
        ' hidden columns, are raised to that minimum.
        c.Width = Math.Max(width, c.MinimumWidth)
        If Not editable Then
            c.DefaultCellStyle.BackColor = System.Drawing.Color.WhiteSmoke
        End If
        dg.Columns.Add(c)
        Return c
    End Function

    Public Sub AddServiceToGrid(itm As itemDetails, qty As Decimal)
        Try
            If itm Is Nothing Then Exit Sub
            ' A zero or negative quantity is treated as 1.
            If qty <= 0D Then qty = 1D

            ' Ensure the binding list exists; init grid if needed
            If _svcList Is Nothing Then InitServicesGrid()

            ' Try to update quantity if the same item already exists (typical for services),
            ' otherwise add a new row.
            Dim existing = _svcList.FirstOrDefault(Function(r) r.item_code = itm.Item_code)
            If existing IsNot Nothing Then
                existing.qty += qty
                Exit Sub
            End If

            ' Default server: the staff member of this appointment
            Dim serverList = New List(Of SelectedSalesRep)

            ' The appointment's staff member becomes the only default server, with a commission
            ' percent but no amount, so an amount is filled in only if the dialog is later
            ' confirmed.
            Dim SalesRep = New SelectedSalesRep

            With SalesRep
                .Code = StaffInfo.Id
                .SalesManID = StaffInfo.Id
                .Name = StaffInfo.Name
                .CommissionPerc = StaffInfo.salesManComPerc

            End With
            serverList.Add(SalesRep)

            ' Negative price, cost and tax percent are clamped to 0. The tax and net amounts are
            ' not set here.
            Dim row As New AppointmentDetailRow() With {
            .doc_ref = DocRef,
            .branch_code = Code.Branch_Code,
            .item_code = itm.Item_code,
            .descr = itm.Item_Name,
            .barcode = itm.Barcode,
            .qty = qty,
            .unit_price = Math.Max(0D, itm.sales_price),
            .unit_cost = Math.Max(0D, itm.avg_cost),
            .user_id = Code.usr_id,
            .taxHeaderID = itm.taxHeaderID,
            .taxPercentage = Math.Max(0D, itm.taxPercentage),
            .taxList = itm.taxList,
            .taxValues = itm.taxValues,
            .vatCategory = itm.vatCategory,
            .itemUnit = itm.Unit,
            .salesManID = StaffInfo.Id,
            .SalesManName = StaffInfo.Name,
            .salesManComPerc = StaffInfo.salesManComPerc,
            .serverList = serverList,
            .factor = itm.Factor
        }

            ' Because the grid is bound through a BindingSource, the new row appears at once. If
            ' WireServiceTotals has run, adding it also hooks its PropertyChanged event and
            ' recalculates totals.
            _svcList.Add(row)

        Catch ex As Exception
            Code.MsgBox("AddServiceToGrid: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

    Private Sub frmSalonNewAppointment_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Order matters: WireServiceTotals reads the list back from the grid's data source, so
            ' it must run after LoadServicesIntoGrid has bound the loaded list.
            InitServicesGrid()
            LoadServicesIntoGrid(DocRef)
            ' Bubble line-totals to invoice totals
            WireServiceTotals()
        Catch ex As Exception
            Code.MsgBox("frmSalonNewAppointment_Load: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

#Region "Services Grid - Totals"
    ''' <summary>
    ''' Returns a new list, so adding to or removing from it does not affect the grid. The row
    ''' objects themselves are shared with the grid.
    ''' </summary>
    Public Function GetCurrentRows() As List(Of AppointmentDetailRow)
        Try
            If _svcList Is Nothing Then Return New List(Of AppointmentDetailRow)()
            Return _svcList.ToList()
        Catch ex As Exception
            Code.MsgBox("GetCurrentRows: " & ex.Message, MsgBoxStyle.Critical)
            Return New List(Of AppointmentDetailRow)()
        End Try
    End Function

    Public Sub WireServiceTotals()
        Try
            ' Accepts a grid bound either through a BindingSource or straight to a BindingList.
            ' Anything else leaves _svcList Nothing and wires nothing.
            Dim bs = TryCast(Me.dgServices.DataSource, BindingSource)
            _svcList = If(bs Is Nothing,
                      TryCast(Me.dgServices.DataSource, BindingList(Of AppointmentDetailRow)),
                      TryCast(bs.DataSource, BindingList(Of AppointmentDetailRow)))

            If _svcList Is Nothing Then Exit Sub

            ' List-level: item added/removed
            AddHandler _svcList.ListChanged, AddressOf SvcList_ListChanged

            ' Row-level: hook existing rows
            For Each r In _svcList
                AddHandler r.PropertyChanged, AddressOf SvcItem_PropertyChanged
            Next

            ' Initial roll-up
            UpdateInvoiceTotals()
        Catch ex As Exception
            Code.MsgBox("WireServiceTotals: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub SvcList_ListChanged(sender As Object, e As ListChangedEventArgs)
        Try
            ' Only newly added rows get their PropertyChanged handler here, after a bounds check
            ' on NewIndex. Every kind of list change, including removals and resets, recalculates
            ' the totals.
            If e.ListChangedType = ListChangedType.ItemAdded AndAlso e.NewIndex >= 0 AndAlso e.NewIndex < _svcList.Count Then
                AddHandler _svcList(e.NewIndex).PropertyChanged, AddressOf SvcItem_PropertyChanged
            End If
            UpdateInvoiceTotals()
        Catch ex As Exception
            Code.MsgBox("SvcList_ListChanged: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub


#End Region


End Class
