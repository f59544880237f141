' A picker that loads active drivers from the database into a grid, lets the user narrow the list
' around CurrentDriverId, and hands the chosen row back through SelectedDriver with DialogResult
' OK. Load calls LoadDrivers, which fills dtDrivers and then ApplyFilter. ApplyFilter wraps that
' table in a DataView, rebinds the grid through BindGrid and restyles the buttons. The three
' filter buttons only change _filterMode and rerun ApplyFilter. Double-click, Enter and the Choose
' button all go through SelectDriver. CurrentDriverId must be set before Load for preselection and
' the filters to use it.
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D

Public Class frmChooseDeliveryDriver

    ''' <summary>
    ''' Result returned to the caller.
    ''' One selected driver row.
    ''' </summary>
    Public Class DriverSelectResult
        Public Property DriverID As Integer
        Public Property Mobile As String
        Public Property DriverEnName As String
        Public Property DriverArName As String
    End Class

    ''' <summary>
    ''' Driver to preselect and the pivot of both narrowing filters; zero or less means none, so
    ''' SelectedDriverOnly shows no rows and OtherDrivers shows every row.
    ''' </summary>
    Public Property CurrentDriverId As Integer

    Private Enum DriverFilterMode
        AllDrivers = 0
        SelectedDriverOnly = 1
        OtherDrivers = 2
    End Enum

    ''' <summary>
    ''' Unfiltered result of LoadDrivers; it stays Nothing when no connection is obtained, and
    ''' ApplyFilter then binds an empty table instead.
    ''' </summary>
    Private dtDrivers As DataTable
    Private _filterMode As DriverFilterMode = DriverFilterMode.AllDrivers
    ''' <summary>
    ''' Nothing until SelectDriver runs, so after Cancel SelectedDriver returns Nothing.
    ''' </summary>
    Private _selectedDriver As DriverSelectResult
    ''' <summary>
    ''' The form owns these fonts and shares them across every button and grid cell; the Disposed
    ''' handler releases them.
    ''' </summary>
    Private ReadOnly _buttonFont As New Font("Segoe UI Semibold", 9.5F)
    Private ReadOnly _cellFont As New Font("Segoe UI", 10.5F)
    Private ReadOnly _headerFont As New Font("Segoe UI", 10.5F, FontStyle.Bold)

    Public ReadOnly Property SelectedDriver As DriverSelectResult
        Get
            Return _selectedDriver
        End Get
    End Property

    Private Sub frmChooseDeliveryDriver_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadDrivers()
    End Sub

    Private Sub frmChooseDeliveryDriver_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        _buttonFont.Dispose()
        _cellFont.Dispose()
        _headerFont.Dispose()
    End Sub

    Private Sub LoadDrivers()
        Using conn = Code.GetConnection(60)
            ' Without a connection the grid is left unbound and no error is shown.
            If conn Is Nothing Then Exit Sub

            Dim sql As String = "
SELECT driver_id, mobile, is_active, remarks, driver_en_name, driver_ar_name
FROM sys_driver_master
WHERE is_active = 1
ORDER BY driver_en_name
"

            Using cmd As New SqlCommand(sql, conn)
                ' A timeout of zero lets the query run with no time limit.
                cmd.CommandTimeout = 0

                Using da As New SqlDataAdapter(cmd)
                    dtDrivers = New DataTable()
                    da.Fill(dtDrivers)
                    ApplyFilter()
                End Using
            End Using
        End Using
    End Sub

    Private Sub ApplyFilter()
        ' Guards the case where LoadDrivers exited early, so filter clicks still bind something.
        Dim dt As DataTable = If(dtDrivers, New DataTable())
        Dim dv As New DataView(dt)

        Select Case _filterMode
            Case DriverFilterMode.SelectedDriverOnly
                ' With CurrentDriverId 7 the filter is "driver_id = 7"; with 0 it is "1 = 0",
                ' which matches no row.
                dv.RowFilter = If(CurrentDriverId > 0, "driver_id = " & CurrentDriverId.ToString(), "1 = 0")
            Case DriverFilterMode.OtherDrivers
                ' An empty filter with no current driver means every loaded driver is listed.
                dv.RowFilter = If(CurrentDriverId > 0, "driver_id <> " & CurrentDriverId.ToString(), "")
            Case Else
                dv.RowFilter = ""
        End Select

        BindGrid(dv)
        UpdateFilterButtons()
    End Sub

    ''' <summary>
    ''' Columns are rebuilt on each call; with AutoGenerateColumns off, only these four show, and
    ''' the hidden driver_id column is still read by name in SelectCurrentDriverRow and
    ''' SelectDriver.
    ''' </summary>
    Private Sub BindGrid(src As Object)
        With dgvDrivers
            .AutoGenerateColumns = False
            .DataSource = src

            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .ReadOnly = True
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .RowHeadersVisible = False
            .RowTemplate.Height = 50
            .EnableHeadersVisualStyles = False
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .ColumnHeadersHeight = 48
            .DefaultCellStyle.Font = _cellFont
            .DefaultCellStyle.SelectionBackColor = Color.FromArgb(17, 95, 156)
            .DefaultCellStyle.SelectionForeColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(246, 249, 252)
            .ColumnHeadersDefaultCellStyle.Font = _headerFont
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .RowsDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal

        End With

        With dgvDrivers.Columns
            ' Clearing first keeps repeated filter changes from stacking duplicate columns.
            .Clear()
            .Add(New DataGridViewTextBoxColumn() With {.Name = "driver_id", .DataPropertyName = "driver_id", .Visible = False})
            .Add(New DataGridViewTextBoxColumn() With {.Name = "driver_en_name", .HeaderText = "Driver (EN)", .DataPropertyName = "driver_en_name", .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
            .Add(New DataGridViewTextBoxColumn() With {.Name = "driver_ar_name", .HeaderText = "Driver (AR)", .DataPropertyName = "driver_ar_name", .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
            .Add(New DataGridViewTextBoxColumn() With {.Name = "mobile", .HeaderText = "Mobile", .DataPropertyName = "mobile", .Width = 120})
        End With

        ' Runs after the columns exist because it looks cells up by column name.
        SelectCurrentDriverRow()
    End Sub

    Private Sub SelectCurrentDriverRow()
        If dgvDrivers Is Nothing OrElse dgvDrivers.Rows.Count = 0 Then Return
        Dim currentId As Integer = CurrentDriverId

        ' With no current driver the first row is only highlighted; CurrentCell is left as the
        ' grid set it.
        If currentId <= 0 Then
            If dgvDrivers.Rows.Count > 0 Then
                dgvDrivers.Rows(0).Selected = True
            End If
            Return
        End If

        For Each row As DataGridViewRow In dgvDrivers.Rows
            If row Is Nothing OrElse row.IsNewRow Then Continue For

            Dim driverId As Integer = 0
            ' Parsing the string form leaves 0 for DBNull or unparsable values, so such rows never
            ' match a positive id.
            Integer.TryParse(Convert.ToString(row.Cells("driver_id").Value), driverId)

            If driverId = currentId Then
                row.Selected = True
                ' Setting CurrentCell moves CurrentRow, which SelectDriver reads and the Choose
                ' button state follows; Selected alone only highlights.
                dgvDrivers.CurrentCell = row.Cells("driver_en_name")
                Exit For
            End If
        Next
    End Sub

    Private Sub dgvDrivers_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDrivers.CellDoubleClick
        SelectDriver()
    End Sub

    Private Sub dgvDrivers_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvDrivers.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Suppressing the key stops the grid's own Enter handling from moving to the next row
            ' before the choice is read.
            e.SuppressKeyPress = True
            SelectDriver()
        End If
    End Sub

    Private Sub SelectDriver()
        ' CurrentRow is Nothing when the grid is empty, for example under SelectedDriverOnly with
        ' no current driver.
        If dgvDrivers.CurrentRow Is Nothing Then Exit Sub

        Dim row As DataGridViewRow = dgvDrivers.CurrentRow

        _selectedDriver = New DriverSelectResult() With {
            .DriverID = CInt(row.Cells("driver_id").Value),
            .Mobile = row.Cells("mobile").Value.ToString(),
            .DriverEnName = row.Cells("driver_en_name").Value.ToString(),
            .DriverArName = row.Cells("driver_ar_name").Value.ToString()
        }

        ' Setting OK before closing is what tells a ShowDialog caller that SelectedDriver holds a
        ' choice.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub dgvDrivers_SelectionChanged(sender As Object, e As EventArgs) Handles dgvDrivers.SelectionChanged
        ' Keeps Choose disabled while there is no row for SelectDriver to read.
        btnChoose.Enabled = (dgvDrivers.CurrentRow IsNot Nothing)
    End Sub

    Private Sub btnFilterAll_Click(sender As Object, e As EventArgs) Handles btnFilterAll.Click
        _filterMode = DriverFilterMode.AllDrivers
        ApplyFilter()
    End Sub

    Private Sub btnFilterSelected_Click(sender As Object, e As EventArgs) Handles btnFilterSelected.Click
        _filterMode = DriverFilterMode.SelectedDriverOnly
        ApplyFilter()
    End Sub

    Private Sub btnFilterOthers_Click(sender As Object, e As EventArgs) Handles btnFilterOthers.Click
        _filterMode = DriverFilterMode.OtherDrivers
        ApplyFilter()
    End Sub

    Private Sub UpdateFilterButtons()
        StyleFilterButton(btnFilterAll, _filterMode = DriverFilterMode.AllDrivers)
        StyleFilterButton(btnFilterSelected, _filterMode = DriverFilterMode.SelectedDriverOnly)
        StyleFilterButton(btnFilterOthers, _filterMode = DriverFilterMode.OtherDrivers)

        ' The action buttons are restyled on every filter change too, which also recomputes their
        ' rounded regions.
        StyleActionButton(btnChoose, Color.FromArgb(17, 95, 156), Color.White)
        StyleActionButton(btnCancel, Color.FromArgb(228, 232, 236), Color.FromArgb(60, 70, 80))
        btnChoose.FlatAppearance.BorderSize = 0
        btnCancel.FlatAppearance.BorderSize = 0

    End Sub

    ''' <summary>
    ''' The active filter gets a filled green face with no border; inactive ones are white with a
    ''' 2-pixel grey border.
    ''' </summary>
    Private Sub StyleFilterButton(btn As Button, isActive As Boolean)
        If btn Is Nothing Then Exit Sub

        If isActive Then
            StyleActionButton(btn, Color.FromArgb(27, 123, 92), Color.White)
            btn.FlatAppearance.BorderSize = 0
        Else
            StyleActionButton(btn, Color.White, Color.FromArgb(49, 63, 79))
            btn.FlatAppearance.BorderSize = 2
            btn.FlatAppearance.BorderColor = Color.FromArgb(205, 214, 224)
        End If
    End Sub

    Private Sub StyleActionButton(btn As Button, backColor As Color, foreColor As Color)
        If btn Is Nothing Then Exit Sub

        btn.FlatStyle = FlatStyle.Flat
        btn.BackColor = backColor
        btn.ForeColor = foreColor
        btn.Font = _buttonFont
        ApplyRoundedRegion(btn, 18)
    End Sub

    Private Sub ApplyRoundedRegion(ctrl As Control, radius As Integer)
        ' A zero-sized control would give an empty path, so it keeps its current region.
        If ctrl Is Nothing OrElse ctrl.Width <= 0 OrElse ctrl.Height <= 0 Then Exit Sub

        Using path As New GraphicsPath()
            Dim rect As New Rectangle(0, 0, ctrl.Width, ctrl.Height)
            ' Each corner arc sits in a square of twice the radius; for a 120×40 button with
            ' radius 18, d is 36 and the arcs start at x 0 or 84 and y 0 or 4.
            Dim d As Integer = radius * 2
            path.AddArc(rect.X, rect.Y, d, d, 180, 90)
            path.AddArc(rect.Right - d, rect.Y, d, d, 270, 90)
            path.AddArc(rect.Right - d, rect.Bottom - d, d, d, 0, 90)
            path.AddArc(rect.X, rect.Bottom - d, d, d, 90, 90)
            path.CloseFigure()
            ' The previous region is disposed before it is replaced, so repeated restyling does
            ' not leave old regions behind.
            If ctrl.Region IsNot Nothing Then ctrl.Region.Dispose()
            ctrl.Region = New Region(path)
        End Using
    End Sub

    ''' <summary>
    ''' The region is a fixed pixel shape, so each resize of these five buttons must rebuild it to
    ''' match the new size.
    ''' </summary>
    Private Sub FilterButtons_Resize(sender As Object, e As EventArgs) Handles btnFilterAll.Resize,
                                                                             btnFilterSelected.Resize,
                                                                             btnFilterOthers.Resize,
                                                                             btnChoose.Resize,
                                                                             btnCancel.Resize
        ApplyRoundedRegion(TryCast(sender, Control), 18)
    End Sub

    Private Sub btnChoose_Click(sender As Object, e As EventArgs) Handles btnChoose.Click
        SelectDriver()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' On a modal form, setting DialogResult closes it without calling Close; SelectedDriver is
        ' left unchanged.
        DialogResult = DialogResult.Cancel
    End Sub

End Class
