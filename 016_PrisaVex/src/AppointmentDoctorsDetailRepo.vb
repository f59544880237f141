' Holds one appointment service line and keeps its money fields consistent, and loads saved lines
' into a bound grid. In AppointmentDetailRow, setting qty, unit_price, discount_amount or
' taxPercentage clamps the value, rounds it with RoundMoney and then calls RecalcInternal, which
' rebuilds tax_amount and net_amount and raises PropertyChanged for the UI. Setting net_amount
' goes the other way: it back-solves unit_price and tax from a VAT-inclusive total without calling
' RecalcInternal. The module builds the services grid columns once, binds a DataTable to it, and
' reads rows from dbo.cl_appointment_details by document and branch in trn order.
Imports System.Data.SqlClient

''' <summary>
''' Line model that raises PropertyChanged, so a bound grid sees derived values (tax, net) change as
''' soon as an input property is set.
''' </summary>
<DebuggerDisplay("{item_code} {descr} Qty={qty} Price={unit_price} Disc={discount_amount} Tax={tax_amount} Net={net_amount}")>
Public Class AppointmentDetailRow
    Implements ComponentModel.INotifyPropertyChanged

    Public Property doc_ref As String
    Public Property branch_code As String

    Public Property item_code As String
    Public Property descr As String
    Public Property barcode As String
    Public Property unit_cost As Decimal

    ' ✅ NEW
    Public Property user_id As String   ' doctor/staff id
    Public Property itemUnit As String

    Public Property salesManID As String
    Public Property SalesManName As String
    Public Property salesManComPerc As Decimal
    Public Property salesManComAmt As Decimal
    Public Property factor As Integer

    ' NEW: multi-servers
    Private _serverList As List(Of SelectedSalesRep)

    ''' <summary>
    ''' The list starts as Nothing; members that read it call EnsureServers first, so they see an
    ''' empty list rather than Nothing.
    ''' </summary>
    Public Property serverList As List(Of SelectedSalesRep)
        Get
            Return _serverList
        End Get
        Set(value As List(Of SelectedSalesRep))
            _serverList = value
        End Set
    End Property

    ''' <summary>Ensure _serverList is never nothing.</summary>
    Public Sub EnsureServers()
        If serverList Is Nothing Then serverList = New List(Of SelectedSalesRep)()
    End Sub

    ''' <summary>Pretty display string.</summary>
    Public Function ServersSummary(Optional ByVal showPerc As Boolean = True, Optional ByVal showAmt As Boolean = True) As String
        EnsureServers()
        ' With no servers the summary is empty, not a dangling separator.
        If serverList.Count = 0 Then Return String.Empty
        Dim parts As New List(Of String)
        For Each s In serverList
            Dim p As String = s.Name
            ' Zero or negative percent and amount are left out, e.g. Name "A", 5%, 2.5 gives "A
            ' (5%) 2.5".
            If showPerc AndAlso s.CommissionPerc > 0D Then p &= " (" & s.CommissionPerc.ToString("0.##") & "%)"
            If showAmt AndAlso s.CommissionAmt > 0D Then p &= " " & s.CommissionAmt.ToString("0.###")
            parts.Add(p)
        Next
        Return String.Join(", ", parts)
    End Function


    ' Sum stored line commissions (never recompute from header)
    Public Function TotalServersCommission() As Decimal
        ' Only adds the CommissionAmt already stored on each server and rounds the total to
        ' currency decimals.
        EnsureServers()
        Dim t As Decimal = 0D
        For Each s In serverList
            t += s.CommissionAmt
        Next
        Return RoundMoney(t)
    End Function

    '--- NEW (put in Model class) ---
    Public Property taxHeaderID As Integer
    ''' <summary>
    ''' A negative rate is treated as 0; an unchanged value skips the recalculation and event.
    ''' </summary>
    Public Property taxPercentage As Decimal
        Get
            Return _taxPercentage
        End Get
        Set(value As Decimal)
            If value < 0D Then value = 0D
            If _taxPercentage <> value Then
                _taxPercentage = value
                RecalcInternal()
                OnChanged("taxPercentage")
            End If
        End Set
    End Property

    Public Property taxList As String
    Public Property taxValues As String
    Public Property vatCategory As String
    Public Property fromTrn As Integer

    Private _qty As Decimal
    Public Property qty As Decimal
        Get
            Return _qty
        End Get
        Set(value As Decimal)
            ' Negative quantities become 0, and an equal value raises no event.
            If value < 0D Then value = 0D
            If _qty <> value Then
                _qty = value
                ' The discount is clamped before recalculating so it never exceeds the new base,
                ' e.g. qty 2→1 at price 10 with discount 15 leaves discount 10.
                ClampDiscountToBase()
                RecalcInternal()
                OnChanged("qty")
            End If
        End Set
    End Property

    Private _unit_price As Decimal
    Public Property unit_price As Decimal
        Get
            Return _unit_price
        End Get
        Set(value As Decimal)
            ' Same clamp-then-recalc order as qty.
            If value < 0D Then value = 0D
            If _unit_price <> value Then
                _unit_price = value
                ClampDiscountToBase()
                RecalcInternal()
                OnChanged("unit_price")
            End If
        End Set
    End Property

    Private _discountAmt As Decimal
    Public Property discount_amount As Decimal
        Get
            Return _discountAmt
        End Get
        Set(value As Decimal)
            If value < 0D Then value = 0D
            value = RoundMoney(value)
            ' The cap is the rounded qty × price, so a discount can bring the line to zero but
            ' never below it.
            Dim Base As Decimal = RoundMoney(_qty * _unit_price)
            If value > Base Then value = Base
            If _discountAmt <> value Then
                _discountAmt = value
                RecalcInternal()
                OnChanged("discount_amount")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Accepts either a fixed amount or a percentage ending in "%"; returns False only when the
    ''' text will not parse or an exception is caught, and True otherwise, including when nothing
    ''' changed.
    ''' </summary>
    Public Function ApplyDiscountInput(input As String) As Boolean
        Try
            ' Nothing is treated as an empty string.
            Dim s As String = If(input, "").Trim()
            Dim Base As Decimal = RoundMoney(_qty * _unit_price)
            ' With no base to discount, any existing discount is reset to 0 and the input is
            ' ignored.
            If Base <= 0D Then
                If _discountAmt <> 0D Then
                    _discountAmt = 0D
                    RecalcInternal()
                    OnChanged("discount_amount")
                End If
                Return True
            End If
            Dim newAmt As Decimal
            If s.EndsWith("%", StringComparison.Ordinal) Then
                Dim p As Decimal
                Dim body = s.Substring(0, s.Length - 1).Trim()
                ' Current culture is tried first, then invariant, so both "2,5" and "2.5" can
                ' parse depending on the machine's settings.
                If Not Decimal.TryParse(body, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, p) _
               AndAlso Not Decimal.TryParse(body, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, p) Then
                    Return False
                End If
                If p < 0D Then p = 0D
                ' The percentage applies to the rounded base, e.g. "10%" on qty 5 × 10 gives 5.
                newAmt = RoundMoney(Base * p / 100D)
            Else
                Dim amt As Decimal
                If Not Decimal.TryParse(s, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, amt) _
               AndAlso Not Decimal.TryParse(s, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, amt) Then
                    Return False
                End If
                If amt < 0D Then amt = 0D
                newAmt = RoundMoney(amt)
            End If
            ' Both branches are capped at the base, e.g. "80" on a base of 50 gives 50.
            If newAmt > Base Then newAmt = Base
            If _discountAmt <> newAmt Then
                _discountAmt = newAmt
                RecalcInternal()
                OnChanged("discount_amount")
            End If
            Return True
        Catch ex As Exception
            MsgBox("ApplyDiscountInput: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Private _taxAmount As Decimal
    Private _netAmount As Decimal
    Private _taxPercentage As Decimal

    ''' <summary>
    ''' Set only by RecalcInternal and the net_amount setter.
    ''' </summary>
    Public ReadOnly Property tax_amount As Decimal
        Get
            Return _taxAmount
        End Get
    End Property

    ''' <summary>
    ''' The setter treats the value as a VAT-inclusive total and back-solves unit_price from it,
    ''' keeping qty and discount as they are.
    ''' </summary>
    Public Property net_amount As Decimal
        Get
            Return _netAmount
        End Get
        Set(value As Decimal)
            Try
                If value < 0D Then value = 0D
                value = RoundMoney(value)

                ' header % (0 => no VAT inside the grid amount)
                Dim pct As Decimal = Math.Max(0D, _taxPercentage)
                ' With 5% the divisor is 1.05, so a total of 21 gives a pre-VAT line of 20.
                Dim rate As Decimal = pct / 100D
                Dim divisor As Decimal = 1D + rate
                Dim baseLine As Decimal = If(divisor > 0D, RoundMoney(value / divisor), 0D)

                ' discount
                Dim gross As Decimal = RoundMoney(_discountAmt + baseLine)

                ' unit price
                Dim unit As Decimal = If(_qty > 0D, RoundMoney(gross / _qty), 0D)
                ' The discount is added to the pre-VAT line to get the gross and then subtracted
                ' again, e.g. net 21, 5%, qty 2, discount 3: gross 23, unit 11.5, netAfterDisc 20,
                ' VAT 1.
                Dim netAfterDisc As Decimal = RoundMoney(gross - _discountAmt)
                If netAfterDisc < 0D Then netAfterDisc = 0D

                Dim vatAmt As Decimal = RoundMoney(netAfterDisc * rate)

                Dim changed As Boolean = False
                ' The backing fields are written directly, so the qty, unit_price and discount
                ' setters and their recalculation are bypassed.
                If _unit_price <> unit Then _unit_price = unit : OnChanged("unit_price") : changed = True
                If _taxAmount <> vatAmt Then _taxAmount = vatAmt : OnChanged("tax_amount") : OnChanged("vat_amt") : changed = True
                If _netAmount <> value Then _netAmount = value : OnChanged("net_amount") : changed = True

                ' IMPORTANT: no RecalcInternal() here (prevents 20→20 bounce).
            Catch ex As Exception
                MsgBox("net_amount: " & ex.Message, MsgBoxStyle.Critical, "net_amount", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Alias of tax_amount, matching the grid column name; the net_amount setter raises change
    ''' events for both names.
    ''' </summary>
    Public ReadOnly Property vat_amt As Decimal
        Get
            Return _taxAmount
        End Get
    End Property

    ''' <summary>
    ''' Alias of net_amount; setting it runs the same back-solve.
    ''' </summary>
    Public Property net_price As Decimal
        Get
            Return _netAmount
        End Get
        Set(value As Decimal)
            net_amount = value
        End Set
    End Property

    ''' <summary>
    ''' Set while RecalcInternal runs, so a PropertyChanged handler that writes a property back
    ''' cannot start a nested recalculation.
    ''' </summary>
    Dim _isRecalc As Boolean = False
    Private Sub RecalcInternal()
        If _isRecalc Then Return                 ' prevents re-entrancy loops
        _isRecalc = True
        Try
            ' 1) Base amount before discount
            Dim baseAmt As Decimal = RoundMoney(_qty * _unit_price)

            ' 2) Discount clamp
            Dim discounted As Decimal = baseAmt - _discountAmt
            ' Guards against a discount larger than the base, since clamping is done by other
            ' members.
            If discounted < 0D Then discounted = 0D

            ' 3) VAT on discounted amount
            Dim rate As Decimal = _taxPercentage / 100D
            ' VAT is charged after the discount, e.g. 2 × 10 with discount 3 at 5% gives 17 and
            ' VAT 0.85.
            Dim vat As Decimal = RoundMoney(discounted * rate)

            ' 4) Assign directly — DO NOT base on _netAmount
            _taxAmount = vat
            ' The net is rebuilt from the inputs every time, so 17 + 0.85 gives 17.85.
            _netAmount = RoundMoney(discounted + _taxAmount)

            OnChanged("tax_amount")
            OnChanged("net_amount")
        Finally
            _isRecalc = False
        End Try
    End Sub


    ' keep discount within base (qty * unit_price)
    Private Sub ClampDiscountToBase()
        ' Compares against the same rounded base that the discount_amount setter uses.
        Dim baseAmt As Decimal = RoundMoney(_qty * _unit_price)
        If _discountAmt > baseAmt Then _discountAmt = baseAmt : OnChanged("discount_amount")
    End Sub

    ''' <summary>
    ''' Keeps the configured decimals between 0 and 6, and uses 3 if reading the setting throws.
    ''' </summary>
    Private Shared Function CurrencyDecimals() As Integer
        Try
            Return Math.Max(0, Math.Min(6, Code.Default_Currency_Decimal))
        Catch
            Return 3
        End Try
    End Function
    ''' <summary>
    ''' Half values round away from zero, e.g. 1.005 at 2 decimals gives 1.01.
    ''' </summary>
    Private Shared Function RoundMoney(ByVal x As Decimal) As Decimal
        Return Math.Round(x, CurrencyDecimals(), MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' Raised with the property's name, so bindings refresh that column only.
    ''' </summary>
    Private Sub OnChanged(ByVal prop As String)
        RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(prop))
    End Sub

    ' INotifyPropertyChanged
    Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged

End Class

Public Module AppointmentDetailsRepo


    ''' <summary>
    ''' Builds the columns only when the grid has none, so repeated calls keep any existing layout.
    ''' </summary>
    Public Sub EnsureServicesGridSchema(dg As DataGridView)
        Try
            If dg Is Nothing Then Exit Sub
            If dg.Columns.Count > 0 Then Exit Sub
            dg.RowHeadersVisible = False
            dg.EditMode = DataGridViewEditMode.EditOnEnter
            dg.SelectionMode = DataGridViewSelectionMode.CellSelect

            dg.Columns.Clear()

            dg.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "item_code", .HeaderText = "Code", .Width = 90})
            dg.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "descr", .HeaderText = "Description", .Width = 220})
            dg.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "barcode", .HeaderText = "Barcode", .Width = 120})
            dg.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "qty", .HeaderText = "Qty", .Width = 70, .DefaultCellStyle = New DataGridViewCellStyle() With {.Format = "0.###"}})
            dg.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "unit_price", .HeaderText = "Unit Price", .Width = 90, .DefaultCellStyle = New DataGridViewCellStyle() With {.Format = "0.###"}})
            dg.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "unit_cost", .HeaderText = "Unit Cost", .Width = 90, .DefaultCellStyle = New DataGridViewCellStyle() With {.Format = "0.######"}})
            dg.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "vat_mode", .HeaderText = "VAT billModel", .Width = 70})
            dg.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "vat_amt", .HeaderText = "VAT Amt", .Width = 80, .DefaultCellStyle = New DataGridViewCellStyle() With {.Format = "0.###"}})
            dg.Columns.Add(New DataGridViewTextBoxColumn() With {.Name = "amt_before_vat", .HeaderText = "Net Before VAT", .Width = 110, .DefaultCellStyle = New DataGridViewCellStyle() With {.Format = "0.###"}})
            ' DataPropertyName equals the column name, so cells bind by name to DataTable columns
            ' called item_code, descr and so on.
            For Each c As DataGridViewColumn In dg.Columns
                c.DataPropertyName = c.Name
            Next

            ' Added after the binding loop, so the Remove button column stays unbound.
            Dim btn As New DataGridViewButtonColumn() With {.Name = "Remove", .HeaderText = "", .Text = "Remove", .UseColumnTextForButtonValue = True, .Width = 70}
            dg.Columns.Add(btn)
            ' The empty table mirrors the bound columns and their types, so the grid shows the
            ' right columns before any data is loaded.
            Dim dTable As New DataTable()
            dTable.Columns.Add("item_code", GetType(String))
            dTable.Columns.Add("descr", GetType(String))
            dTable.Columns.Add("barcode", GetType(String))
            dTable.Columns.Add("qty", GetType(Decimal))
            dTable.Columns.Add("unit_price", GetType(Decimal))
            dTable.Columns.Add("unit_cost", GetType(Decimal))
            dTable.Columns.Add("vat_mode", GetType(Integer))
            dTable.Columns.Add("vat_amt", GetType(Decimal))
            dTable.Columns.Add("amt_before_vat", GetType(Decimal))


            ' Callers such as BindServicesToGrid replace this placeholder with real data.
            dg.DataSource = dTable

        Catch ex As Exception
            MsgBox("EnsureServicesGridSchema: " & ex.Message, MsgBoxStyle.Critical, "EnsureServicesGridSchema", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Ensures the schema first so a table with the SELECT's column names lands in the prepared
    ''' columns.
    ''' </summary>
    Public Sub BindServicesToGrid(dg As DataGridView, ByVal dt As DataTable)
        Try
            If dg Is Nothing Then Exit Sub
            EnsureServicesGridSchema(dg)
            dg.DataSource = dt
        Catch ex As Exception
            MsgBox("BindServicesToGrid: " & ex.Message, MsgBoxStyle.Critical, "BindServicesToGrid", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens its own connection for a one-off read, disposes it with Using, and returns an empty
    ''' table when no connection is obtained or an error occurs.
    ''' </summary>
    Public Function LoadAppointmentDetails(ByVal docRef As String, ByVal branchCode As String) As DataTable
        Try
            Using con = Code.GetConnection(60)
                If con Is Nothing Then Return New DataTable()
                Return LoadAppointmentDetails(con, Nothing, docRef, branchCode)
            End Using
        Catch ex As Exception
            MsgBox("LoadAppointmentDetails: " & ex.Message, MsgBoxStyle.Critical, "LoadAppointmentDetails", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return New DataTable()
        End Try
    End Function


    ''' <summary>
    ''' Lets a caller read inside an open connection and transaction; tran may be Nothing.
    ''' </summary>
    Public Function LoadAppointmentDetails(ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal docRef As String, ByVal branchCode As String) As DataTable
        Dim dt As New DataTable()
        Try
            If con Is Nothing Then Return dt
            ' Parameters keep docRef and branchCode out of the SQL text, and trn ordering returns
            ' lines in their stored sequence.
            Using cmd As New SqlCommand("
SELECT item_code, descr, barcode, qty, unit_price, unit_cost, vat_mode, vat_amt, amt_before_vat
FROM dbo.cl_appointment_details 
WHERE doc_ref = @doc AND branch_code = @br
ORDER BY trn;", con, tran)

                ' In ADO.NET a timeout of 0 means the command waits without limit.
                cmd.CommandTimeout = 0
                cmd.Parameters.AddWithValue("@doc", docRef)
                cmd.Parameters.AddWithValue("@br", branchCode)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        Catch ex As Exception
            MsgBox("LoadAppointmentDetails(con,tran): " & ex.Message, MsgBoxStyle.Critical, "LoadAppointmentDetails", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

        ' Errors are shown in a message box and the table is still returned, so callers never see
        ' an exception from this method.
        Return dt
    End Function


End Module
