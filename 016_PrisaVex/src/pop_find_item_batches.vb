' Shows a dialog that lists the stock batches of one item that still have quantity on hand, so the
' user can pick one. The caller sets item_code and barcode before showing the form, and the Shown
' event then runs load_batches, which fills the "batches" table in dst_batches and binds it to the
' grid. ConfigureBatchGrid styles the grid and ApplyBatchFilter narrows the table's default view
' by the scanned batch text, then refreshes the on-hand total, the expiry colouring and the OK
' button. The Qty handlers keep an entered quantity between zero and the batch's on-hand amount,
' and btn_ok closes with OK only when a row is current.
Imports System.Data.SqlClient

Public Class pop_find_item_batches
    Inherits MyFrmStyle
    Public Property SingleBatch As Boolean
    Public doc_type As String
    Public Property barcode As String
    Public item_code As String
    ''' <summary>
    ''' Holds the single "batches" table, which is reused and cleared on each reload.
    ''' </summary>
    Public dst_batches As New DataSet
    ''' <summary>
    ''' The Qty cell the user last entered, or Nothing when focus is on any other column; write only
    ''' sends keys while it is set.
    ''' </summary>
    Private cl As DataGridViewCell

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Queries one row per batch with its summed on-hand quantity, its days until expiry and a zero
    ''' Qty column, then binds and formats the grid.
    ''' </summary>
    Public Sub load_batches()
        Try
            ' DATEDIFF gives days from today to expiry, so a batch that expired yesterday gets -1.
            ' HAVING drops batches whose summed stock is zero or less. Rows are ordered by
            ' earliest expiry, then by smaller stock, then by batch reference. The factor subquery
            ' yields NULL when no sales detail row matches the item and barcode.
            Dim sql As String =
                "SELECT DATEDIFF(D, GETDATE(), b.expire_date) AS expired, " &
                "b.expire_date, b.batch_ref, " &
                "CONVERT(decimal(18, 3), SUM(ISNULL(b.on_hand, 0))) AS on_hand, " &
                "(SELECT TOP (1) Factor FROM SO_sALES_DETAIL WHERE item_code = b.item_code AND barcode = @BARCODE) AS factor, " &
                "CONVERT(decimal(18, 3), 0.0) AS Qty, b.production_date, " &
                "sc_mast_pharmcy.manufacture, sc_mast_pharmcy.country, " &
                "sc_mast_pharmcy.end_user, sc_mast_pharmcy.item_description " &
                "FROM sc_batch_item_master b LEFT OUTER JOIN sc_mast_pharmcy ON b.item_code = sc_mast_pharmcy.item_code " &
                "WHERE b.item_code = @ITEM_CODE " &
                "GROUP BY b.item_code, b.expire_date, b.batch_ref, b.production_date, " &
                "sc_mast_pharmcy.manufacture, sc_mast_pharmcy.country, sc_mast_pharmcy.end_user, " &
                "sc_mast_pharmcy.item_description " &
                "HAVING SUM(ISNULL(b.on_hand, 0)) > 0 " &
                "ORDER BY b.expire_date, SUM(ISNULL(b.on_hand, 0)), b.batch_ref"

            ' Fill appends to an existing table of the same name, so clearing first makes a reload
            ' replace the rows instead of duplicating them.
            If dst_batches.Tables.Contains("batches") Then dst_batches.Tables("batches").Clear()

            Using cn As SqlConnection = GetConnection()
                Using cmd As New SqlCommand(sql, cn)
                    cmd.Parameters.Add("@ITEM_CODE", SqlDbType.VarChar, 50).Value = item_code
                    ' An empty or null barcode is sent as an empty string, so the parameter always
                    ' carries a value.
                    cmd.Parameters.Add("@BARCODE", SqlDbType.VarChar, 50).Value = If(String.IsNullOrEmpty(barcode), String.Empty, barcode)
                    Using adp As New SqlDataAdapter(cmd)
                        adp.Fill(dst_batches, "batches")
                    End Using
                End Using
            End Using
            ' The columns are generated only after binding, so ConfigureBatchGrid must run after
            ' this, and the filter then runs on the freshly loaded rows.
            DataGridView1.DataSource = dst_batches
            DataGridView1.DataMember = "batches"
            ConfigureBatchGrid()
            ApplyBatchFilter()
        Catch ex As Exception
            ' Any load error is shown in a message box instead of being thrown to the caller.
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub pop_choose_batch_ref_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.load_batches()
    End Sub
    ''' <summary>
    ''' Clicking a Qty cell opens the numeric pad dialog and writes its text into the cell. That
    ''' change also raises CellValueChanged, which caps the value at on_hand.
    ''' </summary>
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick

        If e.RowIndex <> -1 AndAlso Me.DataGridView1.Columns.Contains("Qty") Then

            Select Case e.ColumnIndex

                Case Me.DataGridView1.Columns("Qty").Index
                    Dim num As New frm_num_bad
                    If num.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Me.DataGridView1.Rows(e.RowIndex).Cells("qty").Value = num.TextBox1.Text
                        Me.DataGridView1.EndEdit()
                        ' Commits the change to the dataset, so the row has no pending edits
                        ' afterwards.
                        Me.dst_batches.AcceptChanges()
                    End If

                Case Else
                    cl = Nothing
            End Select

        End If

    End Sub

    Private Sub DataGridView1_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEnter


        If e.RowIndex <> -1 AndAlso Me.DataGridView1.Columns.Contains("Qty") Then
            Select Case e.ColumnIndex
                Case Me.DataGridView1.Columns("Qty").Index
                    ' Column lookup by name ignores case, so "QTY", "qty" and "Qty" all find the
                    ' same column.
                    Me.cl = Me.DataGridView1.Rows(e.RowIndex).Cells("QTY")
                Case Else
                    cl = Nothing
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Turns any non-numeric Qty text into 0 and any negative number into 0. For example, "abc"
    ''' becomes 0 and "-5" becomes 0, while "3.5" is kept.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        If e.RowIndex <> -1 AndAlso Me.DataGridView1.Columns.Contains("Qty") Then

            Select Case e.ColumnIndex


                Case Me.DataGridView1.Columns("Qty").Index

                    If Not IsNumeric(e.Value) Then
                        Dim n As Decimal
                        n = 0.0D
                        e.Value = n
                    End If

                    If IsNumeric(e.Value) Then

                        If e.Value < 0 Then
                            Dim n As Decimal
                            n = 0.0D
                            e.Value = n
                        End If
                    End If
            End Select

            ' This is set for every column once the Qty column exists. It tells the grid to take
            ' e.Value as final and to skip its own parsing.
            e.ParsingApplied = True
        End If
    End Sub

    ''' <summary>
    ''' Forwards the value as keystrokes to the focused control, but only while a Qty cell is
    ''' current. Any error here is ignored.
    ''' </summary>
    Public Sub write(value As Object)
        On Error Resume Next
        If Not IsNothing(cl) Then
            My.Computer.Keyboard.SendKeys(value.ToString())
        End If
    End Sub

    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If e.RowIndex <> -1 AndAlso Me.DataGridView1.Columns.Contains("Qty") AndAlso Me.DataGridView1.Columns.Contains("on_hand") Then

            Select Case e.ColumnIndex

                Case Me.DataGridView1.Columns("Qty").Index
                    ' When on_hand is 12.000 and the user enters 15, Qty is set to 12.000. The
                    ' second CellValueChanged that this raises finds the two values equal and
                    ' makes no change.
                    If Me.DataGridView1.Rows(e.RowIndex).Cells("Qty").Value > Me.DataGridView1.Rows(e.RowIndex).Cells("On_hand").Value Then
                        Me.DataGridView1.Rows(e.RowIndex).Cells("Qty").Value = Me.DataGridView1.Rows(e.RowIndex).Cells("On_hand").Value
                    End If

            End Select

        End If

    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        ' With no current row the click does nothing, and the dialog stays open.
        If Me.DataGridView1.CurrentRow IsNot Nothing Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    ''' <summary>
    ''' Rows are coloured one by one, so the colours are applied again after every rebind.
    ''' </summary>
    Private Sub DataGridView1_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles DataGridView1.DataBindingComplete
        ApplyExpiredRowStyle()
        btn_ok.Enabled = DataGridView1.CurrentRow IsNot Nothing
    End Sub

    Private Sub txtScanBatch_TextChanged(sender As Object, e As EventArgs) Handles txtScanBatch.TextChanged
        ApplyBatchFilter()
    End Sub

    ''' <summary>
    ''' Without a loaded table, the total shows 0.000 and OK is disabled.
    ''' </summary>
    Private Sub ApplyBatchFilter()
        If dst_batches Is Nothing OrElse Not dst_batches.Tables.Contains("batches") Then
            TextBox2.Text = "0.000"
            btn_ok.Enabled = False
            Return
        End If
        Dim filterText As String = If(txtScanBatch.Text, String.Empty).Trim()
        Dim bindingView As DataView = dst_batches.Tables("batches").DefaultView
        If filterText = String.Empty Then
            bindingView.RowFilter = String.Empty
        Else
            ' This is a substring match: typing "12" matches batch references such as "B120" and
            ' "X-12".
            bindingView.RowFilter = "batch_ref LIKE '%" & EscapeRowFilterLikeValue(filterText) & "%'"
        End If
        UpdateOnHandTotal()
        ApplyExpiredRowStyle()
        btn_ok.Enabled = DataGridView1.CurrentRow IsNot Nothing
    End Sub

    ''' <summary>
    ''' Each column step checks that the column exists, so a change to the query's column list does
    ''' not throw here.
    ''' </summary>
    Private Sub ConfigureBatchGrid()
        With DataGridView1
            .SuspendLayout()
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .AutoGenerateColumns = True
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .BackgroundColor = Color.White
            .BorderStyle = BorderStyle.FixedSingle
            .EnableHeadersVisualStyles = False
            .ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(243, 246, 249)
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(32, 39, 46)
            .ColumnHeadersDefaultCellStyle.SelectionBackColor = .ColumnHeadersDefaultCellStyle.BackColor
            .ColumnHeadersDefaultCellStyle.SelectionForeColor = .ColumnHeadersDefaultCellStyle.ForeColor
            .DefaultCellStyle.BackColor = Color.White
            .DefaultCellStyle.ForeColor = Color.FromArgb(32, 39, 46)
            .DefaultCellStyle.SelectionBackColor = Color.FromArgb(0, 120, 215)
            .DefaultCellStyle.SelectionForeColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
            .GridColor = Color.FromArgb(218, 225, 231)
            .RowTemplate.Height = 30
            .ResumeLayout()
        End With
        For Each col As DataGridViewColumn In DataGridView1.Columns
            col.ReadOnly = True
            col.DefaultCellStyle.BackColor = Color.White
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        SetColumnVisible("expired", False)
        SetColumnVisible("factor", False)
        SetColumnVisible("Qty", False)
        SetColumnVisible("end_user", False)
        SetColumnVisible("item_description", False)
        FormatGridColumn("batch_ref", "Batch Ref.", 130, 0)
        FormatGridColumn("expire_date", "Expiry Date", 120, 1)
        FormatGridColumn("on_hand", "Available Qty", 110, 2)
        FormatGridColumn("production_date", "Production Date", 125, 3)
        FormatGridColumn("manufacture", "Manufacturer", 160, 4)
        FormatGridColumn("country", "Country", 110, 5)
        If DataGridView1.Columns.Contains("expire_date") Then DataGridView1.Columns("expire_date").DefaultCellStyle.Format = GlobalDatedFromat
        If DataGridView1.Columns.Contains("production_date") Then DataGridView1.Columns("production_date").DefaultCellStyle.Format = GlobalDatedFromat
        If DataGridView1.Columns.Contains("on_hand") Then
            DataGridView1.Columns("on_hand").DefaultCellStyle.Format = "N3"
            DataGridView1.Columns("on_hand").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End If
    End Sub

    ''' <summary>
    ''' Under Fill sizing, FillWeight sets relative width, so a weight of 160 gets about 1.45 times
    ''' the width of a weight of 110.
    ''' </summary>
    Private Sub FormatGridColumn(columnName As String, headerText As String, fillWeight As Single, displayIndex As Integer)
        If Not DataGridView1.Columns.Contains(columnName) Then Return
        With DataGridView1.Columns(columnName)
            .HeaderText = headerText
            .FillWeight = fillWeight
            ' The clamp keeps DisplayIndex within range. With only four columns, a requested index
            ' of 5 becomes 3.
            .DisplayIndex = Math.Min(displayIndex, DataGridView1.Columns.Count - 1)
        End With
    End Sub

    Private Sub SetColumnVisible(columnName As String, visible As Boolean)
        If DataGridView1.Columns.Contains(columnName) Then DataGridView1.Columns(columnName).Visible = visible
    End Sub

    ''' <summary>
    ''' Each row first gets its alternating colour back and is then marked red when expired is 0 or
    ''' less. So -3 (expired) and 0 (expires today) turn red, 5 stays normal, and a missing expiry
    ''' date is never marked.
    ''' </summary>
    Private Sub ApplyExpiredRowStyle()
        If Not DataGridView1.Columns.Contains("expired") Then Return
        For Each row As DataGridViewRow In DataGridView1.Rows
            If row.IsNewRow Then Continue For
            row.DefaultCellStyle.BackColor = If(row.Index Mod 2 = 0, Color.White, Color.FromArgb(248, 250, 252))
            row.DefaultCellStyle.ForeColor = Color.FromArgb(32, 39, 46)
            If Not IsDBNull(row.Cells("expired").Value) AndAlso Convert.ToInt32(row.Cells("expired").Value) <= 0 Then
                row.DefaultCellStyle.BackColor = Color.FromArgb(255, 235, 238)
                row.DefaultCellStyle.ForeColor = Color.FromArgb(176, 0, 32)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sums on_hand over the filtered default view only, skipping nulls. For example, 10.5 plus
    ''' 2.25 shows as 12.750.
    ''' </summary>
    Private Sub UpdateOnHandTotal()
        Dim total As Decimal = 0D
        If dst_batches IsNot Nothing AndAlso dst_batches.Tables.Contains("batches") Then
            For Each drv As DataRowView In dst_batches.Tables("batches").DefaultView
                If Not IsDBNull(drv("on_hand")) Then total += Convert.ToDecimal(drv("on_hand"))
            Next
        End If
        TextBox2.Text = total.ToString("N3")
    End Sub

    ''' <summary>
    ''' Makes single quotes and wildcard characters in user input match literally inside the
    ''' RowFilter LIKE pattern. "[" is replaced first so that the brackets added by later
    ''' replacements are not escaped again. For example, "A*1" becomes "A[*]1" and "O'B" becomes
    ''' "O''B".
    ''' </summary>
    Private Function EscapeRowFilterLikeValue(value As String) As String
        Return value.Replace("'", "''").Replace("[", "[[]").Replace("%", "[%]").Replace("*", "[*]")
    End Function

End Class
