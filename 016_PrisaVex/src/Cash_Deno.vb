' Runs a shift's opening cash count form: local cash by denomination, foreign currency, other
' payments, and a summary tab. It builds the row grids at runtime and totals each row into three
' boxes: TextBox19 for local cash, TextBox9 for foreign currency and TextBox11 for other payments.
' RefreshSelectedTotal mirrors the active tab's total into txt_total_amt. Local cash is written as
' a single float row and then read back to confirm the stored amount. init_shift finds, or
' creates, the open day and shift for this POS before counting starts.
Imports System.Data.SqlClient
Imports SolviLor
Partial Public Class Cash_Deno
    Inherits MyFrmStyle

    ''' <summary>
    ''' Filled by init_shift: shift_id and shift_time come from the open shift row, and shift_date
    ''' comes from the open day row.
    ''' </summary>
    Dim shift_id As Integer
    Dim shift_date As String
    Dim shift_time As String
    ''' <summary>
    ''' manualSummaryTotalEntry marks a hand-typed summary total. syncingManualSummaryTotal makes
    ''' RefreshSelectedTotal return early while that total is copied into TextBox19.
    ''' </summary>
    Private manualSummaryTotalEntry As Boolean
    Private syncingManualSummaryTotal As Boolean
    ''' <summary>
    ''' Column widths for the six-column denomination grid: 170 + 28 + 140 + 28 + 220 = 586, which
    ''' is the minimum width set in ConfigureRowsGridColumns.
    ''' </summary>
    Private Const DenominationLabelColumnWidth As Single = 170
    Private Const RowOperatorColumnWidth As Single = 28
    Private Const RowQuantityColumnWidth As Single = 140
    ''' <summary>
    ''' Foreign currency state read by validation: the CURR_MASTER table and the container that
    ''' holds the VAL&lt;n&gt; amount boxes.
    ''' </summary>
    Private pDataset As DataSet
    Private txtctrl As Control
    ''' <summary>
    ''' Local cash state read by validation2 and ClearLocalCashDenominationInputs: denom_MASTER
    ''' rows, the container of VALC&lt;n&gt; amount boxes, and the container of Cash&lt;n&gt;
    ''' quantity boxes.
    ''' </summary>
    Private cashdataset As DataSet
    Private cashtxtctrl As Control
    Private ParentControlcash As Control
    Private dformat As String
    Private Float_ID As String

    ''' <summary>
    ''' Loops until it has a shift or decides it cannot get one. Each pass opens a new connection
    ''' and queries the open day and the open shift. If both exist, it stores them and returns True.
    ''' If a day is open but no shift is, it may create a shift once and then re-query. If no day is
    ''' open, it may create a day once and then re-query. When creation is not allowed, it leaves
    ''' the loop and still returns True with the fields unchanged. An exception shows a message and
    ''' returns False.
    ''' </summary>
    Public Function init_shift(ByVal can_open_new_shift As Boolean) As Boolean

        Dim cn As SqlConnection = Nothing
        Try

            Dim shift_cmd As SqlCommand
            Dim shift_dataset As DataSet
            Dim shift_sql As String
            Dim can_open_new_day As Boolean

            Dim shift_roww As DataRow
            Dim shift_opened_for_branch As Boolean = False
            Dim day_opened As Boolean = False

            Do

                ' Every pass gets its own connection, so the one from the previous pass is
                ' disposed first.
                If cn IsNot Nothing Then cn.Dispose()
1:              cn = GetConnection(60)

                ' A false or null multi_user_per_shift flag adds the user_id filter, so only this
                ' user's open shift counts. Otherwise any open shift on the POS is accepted.
                can_open_new_day = mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0)("multi_user_per_shift"), 0)
                If Not can_open_new_day Then
                    shift_sql = "select * from DAY_END_MASTER where pos_id=@pos_id and status<>'C';select top(1) user_id,Shiftid,shift_date,tstart from shift_master where pos_id=@pos_id and status<>'C' and user_id=@user_id"
                Else
                    shift_sql = "select * from DAY_END_MASTER where pos_id=@pos_id and status<>'C';select top(1) user_id,Shiftid,shift_date,tstart from shift_master where pos_id=@pos_id and status<>'C' "
                End If

                shift_cmd = New SqlCommand(shift_sql, cn)
                ' Appending "" turns a Nothing id into an empty string, so AddWithValue always
                ' receives a value.
                shift_cmd.Parameters.AddWithValue("@pos_id", pos_id & "")
                shift_cmd.Parameters.AddWithValue("@user_id", usr_id & "")

                shift_dataset = New DataSet
                Dim da As New SqlDataAdapter(shift_cmd)

                ' The batch returns two result sets, filled as tables "shift_master" and
                ' "shift_master1". Tables(0) holds open day rows and Tables(1) holds the open
                ' shift row.
                da.Fill(shift_dataset, "shift_master")


                If shift_dataset.Tables.Count > 0 Then

                    If shift_dataset.Tables(0).Rows.Count > 0 Then

                        ' The open day's date, formatted with GlobalDatedFromat, is also the date
                        ' given to any shift created in the next step.
                        shift_date = Format(CDate(shift_dataset.Tables(0).Rows(0)("day_end_date")), GlobalDatedFromat)
                        If shift_dataset.Tables(1).Rows.Count > 0 Then
                            shift_roww = shift_dataset.Tables(1).Rows(0)
                            shift_id = shift_roww("Shiftid")
                            shift_time = shift_roww("tstart")
                            Exit Do
                        Else
                            If can_open_new_shift Then

                                ' If a shift was created in an earlier pass and the re-query still
                                ' finds none, the method returns False instead of looping forever.
                                If shift_opened_for_branch Then Return False
                                Generate_New_Shift(cn, usr_id, pos_id, shift_date, Now)
                                shift_opened_for_branch = True
                                Continue Do
                            Else
                                Exit Do
                            End If

                        End If

                    Else
                        If can_open_new_shift Then
                            ' The same one-attempt guard applies to day creation. Without it, a
                            ' day insert that never shows up in the query would loop forever.
                            If day_opened Then Return False
                            Generate_Day(cn, usr_id, pos_id)
                            day_opened = True
                        Else
                            Exit Do
                        End If

                    End If


                Else

                    ' This branch runs only when the fill produced no result sets at all.
                    MsgBox("Please,Call your administrator", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False

                End If
            Loop

2:          cn.Close()
            cn.Dispose()
            shift_cmd.Dispose()
            shift_dataset.Dispose()
            GC.Collect()

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            If cn IsNot Nothing Then cn.Dispose()
        End Try
    End Function
    Function Generate_New_Shift(ByVal cn As SqlClient.SqlConnection, ByVal userid As String, ByVal posid As String, ByVal shiftdate As Object, ByVal shifttime As String) As Boolean

        Try

            Dim cmd As SqlClient.SqlCommand
            Dim sql As String
            sql = "insert_shift"

            cmd = New SqlClient.SqlCommand(sql, cn)


            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@Shift_id", 0)
            cmd.Parameters(0).SqlDbType = SqlDbType.Int
            cmd.Parameters(0).Direction = ParameterDirection.Output
            cmd.Parameters.AddWithValue("@user_id", userid)
            cmd.Parameters.AddWithValue("@pos_id", posid)
            cmd.Parameters.AddWithValue("@shift_date", shiftdate)
            ' Only the time of day is sent, as HH:mm:ss, so shifttime must be a string CDate can
            ' parse. init_shift passes Now.
            cmd.Parameters.AddWithValue("@Tstart", Format(CDate(shifttime), "HH:mm:ss"))

            cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
            cmd.ExecuteNonQuery()
            Return cmd.Parameters("@Shift_id").Value

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            cn.Close()
            cn.Dispose()
            GC.Collect()

        End Try
        Return False
    End Function
    ''' <summary>
    ''' Wires the TextBox1_GotFocus handler to every control placed on a tab page, whether it is
    ''' added at design time or at runtime.
    ''' </summary>
    Private Sub TabPage1_ControlAdded(sender As Object, e As ControlEventArgs) Handles TabPage1.ControlAdded
        If DesignMode Then Exit Sub
        AddHandler e.Control.GotFocus, AddressOf TextBox1_GotFocus
    End Sub

    ''' <summary>
    ''' Docks the main containers so the form resizes with its window. The minimum sizes stop the
    ''' grids and CashKeys1 from shrinking until they become unusable.
    ''' </summary>
    Private Sub ApplyResponsiveShellLayout()
        MinimumSize = New Size(940, 640)
        AutoScroll = False

        MainLayout.Dock = DockStyle.Fill
        GroupBox2.Dock = DockStyle.Fill
        TabControl1.Dock = DockStyle.Fill
        Panel1.Dock = DockStyle.Fill
        GroupBox1.Dock = DockStyle.Left
        ActionFlowPanel.Dock = DockStyle.Right

        CashKeys1.AutoSize = False
        CashKeys1.Dock = DockStyle.Fill
        CashKeys1.MinimumSize = New Size(280, 260)
    End Sub

    ''' <summary>
    ''' The payment tab is recognised by its root name, ignoring case. Every other root gets the
    ''' denomination layout.
    ''' </summary>
    Private Function IsPaymentRowsRoot(rootName As String) As Boolean
        Return String.Equals(rootName, "OtherPaymentsRowsRoot", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Payment grids get a 220 px label column, a 220 px amount column and a filler column, for a
    ''' minimum of 440. Denomination grids use label, ×, quantity, = and amount columns, then a
    ''' filler column.
    ''' </summary>
    Private Sub ConfigureRowsGridColumns(rowsGrid As TableLayoutPanel, rootName As String)
        rowsGrid.ColumnStyles.Clear()

        If IsPaymentRowsRoot(rootName) Then
            rowsGrid.ColumnCount = 3

            rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 220))
            rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 220))
            rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            rowsGrid.MinimumSize = New Size(440, 0)
        Else
            rowsGrid.ColumnCount = 6

            rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, DenominationLabelColumnWidth))
            rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, RowOperatorColumnWidth))
            rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, RowQuantityColumnWidth))
            rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, RowOperatorColumnWidth))
            rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 220))
            rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            rowsGrid.MinimumSize = New Size(586, 0)
        End If
    End Sub

    ''' <summary>
    ''' Reuses or creates the named TableLayoutPanel on the tab, empties it, and rebuilds it as one
    ''' row: a scrolling Panel, plus a 310 px CashKeys1 column when requested. The scrolling Panel
    ''' hosts an auto-sizing body grid, which is returned so AddDenominationRow and AddPaymentRow
    ''' can fill it. A second call discards the rows already built.
    ''' </summary>
    Private Function PrepareRowsGrid(tabPage As TabPage, rootName As String, includeNumberPad As Boolean) As TableLayoutPanel
        Dim rowsGrid = TryCast(tabPage.Controls(rootName), TableLayoutPanel)
        If rowsGrid Is Nothing Then
            rowsGrid = New TableLayoutPanel()
            rowsGrid.Name = rootName
            rowsGrid.Dock = DockStyle.Fill
            rowsGrid.Margin = New Padding(0)
            rowsGrid.Padding = New Padding(12)
            tabPage.Controls.Add(rowsGrid)
        End If

        rowsGrid.SuspendLayout()
        rowsGrid.Controls.Clear()
        rowsGrid.ColumnStyles.Clear()
        rowsGrid.RowStyles.Clear()
        rowsGrid.RowCount = 1

        If includeNumberPad Then
            rowsGrid.ColumnCount = 2
            rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 310))
        Else
            rowsGrid.ColumnCount = 1
            rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        End If

        rowsGrid.RowStyles.Add(New RowStyle(SizeType.Percent, 100))

        Dim rowsHost As New Panel()
        rowsHost.Name = rootName & "Scroll"
        rowsHost.Dock = DockStyle.Fill
        rowsHost.AutoScroll = True
        rowsHost.Padding = New Padding(12)
        rowsGrid.Controls.Add(rowsHost, 0, 0)

        Dim rowsBody As New TableLayoutPanel()
        rowsBody.Name = rootName & "Rows"
        rowsBody.AutoSize = True
        rowsBody.AutoSizeMode = AutoSizeMode.GrowAndShrink
        ' This five-column setting is replaced right away, because ConfigureRowsGridColumns sets
        ' either 3 or 6 columns.
        rowsBody.ColumnCount = 5
        rowsBody.RowCount = 0
        rowsBody.Dock = DockStyle.Top
        rowsBody.GrowStyle = TableLayoutPanelGrowStyle.AddRows
        rowsBody.Margin = New Padding(0)
        rowsBody.Padding = New Padding(0)
        ConfigureRowsGridColumns(rowsBody, rootName)
        rowsHost.Controls.Add(rowsBody)

        If includeNumberPad Then
            CashKeys1.AutoSize = False
            CashKeys1.Dock = DockStyle.Fill
            CashKeys1.Margin = New Padding(10, 12, 12, 12)
            CashKeys1.MinimumSize = New Size(280, 260)
            ' A control has only one parent, so adding CashKeys1 here moves it out of any grid
            ' that held it before.
            rowsGrid.Controls.Add(CashKeys1, 1, 0)
        End If

        rowsGrid.ResumeLayout()
        rowsGrid.BringToFront()

        Return rowsBody
    End Function

    ''' <summary>
    ''' rowIndex must be the next free row. RowCount becomes rowIndex + 1 and each call appends one
    ''' 38 px row style. Controls go in columns 0–4, leaving column 5 as filler. The amount box is
    ''' read-only because it is computed from the quantity.
    ''' </summary>
    Private Sub AddDenominationRow(grid As TableLayoutPanel, rowIndex As Integer, label As Label, multiplyLabel As Label, qtyBox As TextBox, equalsLabel As Label, amountBox As TextBox)
        grid.RowCount = rowIndex + 1
        grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 38))

        ConfigureRowLabel(label, ContentAlignment.MiddleLeft)
        ConfigureRowLabel(multiplyLabel, ContentAlignment.MiddleCenter)
        ConfigureRowLabel(equalsLabel, ContentAlignment.MiddleCenter)
        ConfigureRowTextBox(qtyBox, HorizontalAlignment.Center, False)
        ConfigureRowTextBox(amountBox, HorizontalAlignment.Right, True)

        grid.Controls.Add(label, 0, rowIndex)
        grid.Controls.Add(multiplyLabel, 1, rowIndex)
        grid.Controls.Add(qtyBox, 2, rowIndex)
        grid.Controls.Add(equalsLabel, 3, rowIndex)
        grid.Controls.Add(amountBox, 4, rowIndex)
    End Sub

    ''' <summary>
    ''' In the three-column payment grid the label sits in column 0 and the amount in column 1. In a
    ''' six-column grid the label spans columns 0–1 and the amount spans columns 2–4. The payment
    ''' amount stays editable.
    ''' </summary>
    Private Sub AddPaymentRow(grid As TableLayoutPanel, rowIndex As Integer, label As Label, amountBox As TextBox)
        grid.RowCount = rowIndex + 1
        grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 38))

        ConfigureRowLabel(label, ContentAlignment.MiddleLeft)
        ConfigureRowTextBox(amountBox, HorizontalAlignment.Right, False)

        If grid.ColumnCount = 3 Then
            grid.Controls.Add(label, 0, rowIndex)
            grid.Controls.Add(amountBox, 1, rowIndex)
        Else
            grid.Controls.Add(label, 0, rowIndex)
            grid.SetColumnSpan(label, 2)
            grid.Controls.Add(amountBox, 2, rowIndex)
            grid.SetColumnSpan(amountBox, 3)
        End If
    End Sub

    Private Sub ConfigureRowLabel(label As Label, alignment As ContentAlignment)
        label.AutoSize = False
        label.AutoEllipsis = True
        label.Dock = DockStyle.Fill
        label.Margin = New Padding(0, 3, 4, 3)
        label.TextAlign = alignment
        ' Each call builds a bold font from the label's current font.
        label.Font = New Font(label.Font, FontStyle.Bold)
    End Sub

    Private Sub ConfigureRowTextBox(textBox As TextBox, alignment As HorizontalAlignment, readOnlyValue As Boolean)
        textBox.Dock = DockStyle.Fill
        textBox.Margin = New Padding(4, 5, 4, 5)
        textBox.MinimumSize = New Size(90, 26)
        textBox.TextAlign = alignment
        textBox.ReadOnly = readOnlyValue
        textBox.BackColor = Color.White
        textBox.BorderStyle = BorderStyle.FixedSingle
        textBox.Font = New Font(textBox.Font, FontStyle.Bold)
        ' Read-only amount boxes leave the tab order, so Tab moves only between the editable
        ' inputs.
        If readOnlyValue Then textBox.TabStop = False
    End Sub

    ''' <summary>
    ''' Gives a row input a yellow highlight on focus and restores white on Leave.
    ''' </summary>
    Private Sub AttachRowInputHandlers(textBox As TextBox)
        AddHandler textBox.GotFocus, AddressOf RowInput_GotFocus
        AddHandler textBox.Leave, AddressOf RowInput_Leave
    End Sub

    Private Sub RowInput_GotFocus(sender As Object, e As EventArgs)
        Dim textBox = TryCast(sender, TextBox)
        If textBox Is Nothing Then Exit Sub

        ' A blank or zero value is fully selected so typing replaces it. Any other value gets the
        ' caret at its end so typing appends.
        textBox.BackColor = Color.FromArgb(255, 248, 210)
        If IsDefaultZeroRowInput(textBox.Text) Then
            textBox.SelectAll()
        Else
            textBox.SelectionStart = textBox.TextLength
            textBox.SelectionLength = 0
        End If
    End Sub

    Private Sub RowInput_Leave(sender As Object, e As EventArgs)
        Dim textBox = TryCast(sender, TextBox)
        ' Read-only boxes are not reset on Leave.
        If textBox Is Nothing OrElse textBox.ReadOnly Then Exit Sub
        textBox.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' "" or "0.00" returns True. "5" returns False. "abc" fails to parse and returns False.
    ''' </summary>
    Private Function IsDefaultZeroRowInput(value As String) As Boolean
        If String.IsNullOrWhiteSpace(value) Then Return True

        Dim quantity As Decimal
        Return Decimal.TryParse(value, quantity) AndAlso quantity = 0D
    End Function

    ''' <summary>
    ''' Tabs 0–2 show that tab's own total. Tab 3 copies all three totals into the summary boxes and
    ''' adds them. For example, 100 + 20 + 5 gives 125.
    ''' </summary>
    Private Sub RefreshSelectedTotal()
        If syncingManualSummaryTotal Then Exit Sub

        Select Case TabControl1.SelectedIndex
            Case 0
                Label6.Text = "Total Cash"
                txt_total_amt.Text = TextBox19.Text
            Case 1
                Label6.Text = "Total Foreign Currency"
                txt_total_amt.Text = TextBox9.Text
            Case 2
                Label6.Text = "Total Other Payments"
                txt_total_amt.Text = TextBox11.Text
            Case 3
                TextBox1.Text = TextBox19.Text
                TextBox2.Text = TextBox9.Text
                TextBox3.Text = TextBox11.Text
                Label6.Text = "Summary Total"
                txt_total_amt.Text = Currency(
                    CDec(mycon.IsNull(TextBox19.Text, 0)) +
                    CDec(mycon.IsNull(TextBox9.Text, 0)) +
                    CDec(mycon.IsNull(TextBox11.Text, 0)), False)
        End Select
    End Sub

    ''' <summary>
    ''' Resets Cash&lt;i&gt; to "0" and VALC&lt;i&gt; to a zero amount for each denom_MASTER row.
    ''' Indexes follow the table's row order, so each named control must exist.
    ''' </summary>
    Private Sub ClearLocalCashDenominationInputs()
        If cashdataset.Tables.Contains("denom_MASTER") AndAlso ParentControlcash IsNot Nothing AndAlso cashtxtctrl IsNot Nothing Then
            For i = 0 To cashdataset.Tables("denom_MASTER").Rows.Count - 1
                ParentControlcash.Controls("Cash" & i).Text = "0"
                cashtxtctrl.Controls("VALC" & i).Text = Currency(0, False)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies a hand-typed summary total into the local cash total, one time only. The sync flag
    ''' makes any RefreshSelectedTotal call during the write return early, so it cannot overwrite
    ''' txt_total_amt. Both flags are cleared in Finally, even if the write throws.
    ''' </summary>
    Private Sub ApplyManualSummaryTotalToLocalCash()
        If Not manualSummaryTotalEntry Then Exit Sub
        If Not IsNumeric(mycon.IsNull(txt_total_amt.Text, 0)) Then Exit Sub

        syncingManualSummaryTotal = True
        Try
            TextBox19.Text = Currency(CDec(mycon.IsNull(txt_total_amt.Text, 0)), False)
        Finally
            syncingManualSummaryTotal = False
            manualSummaryTotalEntry = False
        End Try
    End Sub

    ''' <summary>
    ''' A null value goes through mycon.IsNull with a default of 0, and unparseable text also gives
    ''' 0. "12.50" returns 12.50 and "abc" returns 0.
    ''' </summary>
    Private Function DecimalValue(value As Object) As Decimal
        Dim amount As Decimal
        If Decimal.TryParse(Convert.ToString(mycon.IsNull(value, 0)), amount) Then Return amount
        Return 0D
    End Function

    ''' <summary>
    ''' The entered float is the sum of the three tab totals, with blank or non-numeric totals
    ''' counted as 0.
    ''' </summary>
    Private Function GetEnteredFloatAmount() As Decimal
        Return DecimalValue(TextBox19.Text) + DecimalValue(TextBox9.Text) + DecimalValue(TextBox11.Text)
    End Function

    ''' <summary>
    ''' Sums AMT over every Float_Master row for this float and shift. It returns 0 when either key
    ''' is blank, or after showing a message on an error.
    ''' </summary>
    Private Function GetSavedFloatAmount() As Decimal
        If String.IsNullOrWhiteSpace(Float_ID) OrElse String.IsNullOrWhiteSpace(shifttxt.Text) Then Return 0D

        Try
            Using cn = GetConnection(60)
                Using cmd = New SqlCommand("SELECT ISNULL(SUM(ISNULL(AMT, 0)), 0) FROM Float_Master WHERE float_id = @float_id AND shift_id = @shift_id", cn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@float_id", Float_ID)
                    cmd.Parameters.AddWithValue("@shift_id", shifttxt.Text)
                    Return DecimalValue(cmd.ExecuteScalar())
                End Using
            End Using
        Catch ex As Exception
            MsgBox("GetSavedFloatAmount: " & ex.Message, "GetSavedFloatAmount", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' Checks for an existing row with the same float, shift, float type and currency code. A blank
    ''' key or an error gives False, which leads to an insert.
    ''' </summary>
    Private Function FloatRowExists(floatType As String, currencyCode As String) As Boolean
        If String.IsNullOrWhiteSpace(Float_ID) OrElse String.IsNullOrWhiteSpace(shifttxt.Text) Then Return False

        Try
            Using cn = GetConnection(60)
                Using cmd = New SqlCommand("SELECT COUNT(1) FROM Float_Master WHERE float_id = @float_id AND shift_id = @shift_id AND float_Type = @float_type AND code = @code", cn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@float_id", Float_ID)
                    cmd.Parameters.AddWithValue("@shift_id", shifttxt.Text)
                    cmd.Parameters.AddWithValue("@float_type", floatType)
                    cmd.Parameters.AddWithValue("@code", currencyCode)
                    Return Convert.ToInt32(cmd.ExecuteScalar()) > 0
                End Using
            End Using
        Catch ex As Exception
            MsgBox("FloatRowExists: " & ex.Message, "FloatRowExists", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes only the local cash total. It updates the existing default-currency row of type "C",
    ''' or inserts one if none exists. QTY and AMT both carry the whole amount with RATE 1, so one
    ''' row stands for all denominations. Zero or negative cash writes nothing.
    ''' </summary>
    Private Sub SaveOrUpdateDefaultLocalFloat()
        Dim cashAmount = DecimalValue(TextBox19.Text)
        If cashAmount <= 0D Then Exit Sub

        Try
            Dim updateOnly As Boolean = FloatRowExists("C", Default_Currency_Code)
            Dim sql As String = If(updateOnly, "[dbo].[Float_Master_Update]", "Float_Master_Insert")

            Using cn = GetConnection(60)
                Using cmd = New SqlCommand(sql, cn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.AddWithValue("@User_id", cid.Text)
                    cmd.Parameters.AddWithValue("@User_Name", cname.Text)
                    cmd.Parameters.AddWithValue("@Pos_id", pid.Text)
                    cmd.Parameters.AddWithValue("@Shift_id", shifttxt.Text)
                    cmd.Parameters.AddWithValue("@ddate", dformat)
                    cmd.Parameters.AddWithValue("@code", Default_Currency_Code)
                    cmd.Parameters.AddWithValue("@QTY", cashAmount)
                    cmd.Parameters.AddWithValue("@RATE", 1D)
                    cmd.Parameters.AddWithValue("@AMT", cashAmount)
                    cmd.Parameters.AddWithValue("@Float_Type", "C")
                    cmd.Parameters.AddWithValue("@Float_Id", Float_ID)
                    cmd.Parameters.AddWithValue("@Total_amt", TextBox19.Text)
                    cmd.Parameters.AddWithValue("@LBLNAME", Default_Currency_Code)
                    cmd.Parameters.AddWithValue("@TXTQNAME", Default_Currency_Code)
                    cmd.Parameters.AddWithValue("@txtamtname", Default_Currency_Code)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox("SaveOrUpdateDefaultLocalFloat: " & ex.Message, "SaveOrUpdateDefaultLocalFloat", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a stored sum within half a cent of the expected amount. For an expected 150.00, a
    ''' stored 149.996 differs by 0.004 and passes, while 149.99 differs by 0.01 and fails. A
    ''' non-positive expected amount skips the check.
    ''' </summary>
    Private Function ValidateSavedFloatAmount(expectedAmount As Decimal) As Boolean
        If expectedAmount <= 0D Then Return True

        Dim savedAmount = GetSavedFloatAmount()
        If Math.Abs(savedAmount - expectedAmount) < 0.005D Then Return True

        MsgBox("Cashier in amount was not saved. Please review the entered cash amount and save again.", "Cashier In", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Return False
    End Function

    ''' <summary>
    ''' Handles a foreign currency input named FTXT&lt;n&gt;. n indexes the CURR_MASTER row, the
    ''' entered value divided by that row's column 3 goes into VAL&lt;n&gt;, and all VAL boxes are
    ''' summed into TextBox9. For example, 100 with column 3 equal to 4 puts 25 in VAL2 for FTXT2.
    ''' Non-numeric input is reset to 0 and refocused.
    ''' </summary>
    Sub validation(ByVal sender As Object, ByVal e As System.EventArgs)

        If IsNumeric(CType(sender, Windows.Forms.TextBox).Text) = False Then
            MsgBox("Must be Numeric", "Numaric", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            CType(sender, Windows.Forms.TextBox).Text = 0
            CType(sender, Windows.Forms.TextBox).Focus()
        Else
            Dim i As Integer
            Dim sum As Double = 0

            Dim Sender_Name As Integer = CInt(CType(sender, Windows.Forms.TextBox).Name.Replace("FTXT", Nothing))
            If pDataset.Tables.Contains("CURR_MASTER") AndAlso pDataset.Tables("CURR_MASTER").Rows.Count > 0 Then
                ' Column 3 of row n is the divisor, so it must be nonzero.
                CType(txtctrl.Controls("VAL" & Sender_Name), TextBox).Text = Currency(CType(sender, Windows.Forms.TextBox).Text / pDataset.Tables("CURR_MASTER").Rows(Sender_Name)(3), False)

                For i = 0 To pDataset.Tables("CURR_MASTER").Rows.Count - 1

                    ' Every VAL<i> box from 0 to the row count minus 1 must exist and hold numeric
                    ' text, because its text is converted implicitly in the sum.
                    sum = sum + CType(txtctrl.Controls("VAL" & i), TextBox).Text

                Next
            End If
            ' If CURR_MASTER is missing or empty, the sum stays 0 and TextBox9 is set to zero.
            TextBox9.Text = Currency(sum, False)
        End If

    End Sub

    ''' <summary>
    ''' Handles a local cash quantity named Cash&lt;n&gt;. The quantity times column 2 of
    ''' denom_MASTER row n goes into VALC&lt;n&gt;, and all VALC boxes are summed into TextBox19.
    ''' For example, Cash0 = 3 with column 2 equal to 50 gives 150.
    ''' </summary>
    Sub validation2(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNumeric(CType(sender, Windows.Forms.TextBox).Text) = False Then
            MsgBox("Must be Numeric", "Numaric", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            CType(sender, Windows.Forms.TextBox).Text = 0
            CType(sender, Windows.Forms.TextBox).Focus()
        Else

            Dim i As Integer
            Dim sum As Double = 0

            Dim Sender_Name As Integer = CInt(CType(sender, Windows.Forms.TextBox).Name.Replace("Cash", Nothing))
            If cashdataset.Tables.Contains("denom_MASTER") AndAlso cashdataset.Tables("denom_MASTER").Rows.Count > 0 Then
                CType(cashtxtctrl.Controls("VALC" & Sender_Name), TextBox).Text = Currency(CType(sender, Windows.Forms.TextBox).Text * cashdataset.Tables("denom_MASTER").Rows(Sender_Name)(2), False)

                For i = 0 To cashdataset.Tables("denom_MASTER").Rows.Count - 1

                    sum = sum + CType(cashtxtctrl.Controls("VALC" & i), TextBox).Text
                Next
            End If

            TextBox19.Text = Currency(sum, False)
        End If
    End Sub

    ''' <summary>
    ''' Runs each time a control is added to the form and rewires every tab page. Removing the
    ''' handler before adding it keeps a page from receiving duplicate ControlAdded handlers.
    ''' </summary>
    Private Sub Cash_Deno_ControlAdded(sender As Object, e As ControlEventArgs) Handles Me.ControlAdded
        If DesignMode Then Exit Sub
        For Each tb As TabPage In TabControl1.TabPages
            RemoveHandler tb.ControlAdded, AddressOf TabPage1_ControlAdded
            AddHandler tb.ControlAdded, AddressOf TabPage1_ControlAdded
        Next
    End Sub
End Class
