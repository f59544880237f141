' Records a cashier's closing cash-out for an open shift: local cash counted by denomination,
' foreign currency converted by rate, and other payment methods, each on its own tab beside a
' summary tab. On load, init_shift finds the open day and shift. The Fill routines then build one
' named row of boxes per database row, and fillall restores a saved collection through the control
' names stored with each record. Leave handlers total each tab into TextBox19, TextBox9 and
' TextBox11, and RefreshSelectedTotal mirrors the active total into txt_total_amt. Saving inserts
' or updates, checks the stored sum, then marks the collection and shift closed.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports LanriDex

''' <summary>
''' Controls built at runtime are found again only by name. Row h is lbl h, FTXT h and VAL h on the
''' foreign tab; lblc h, Cash h and VALC h on the cash tab; and lblo h and pay h on the
''' other-payments tab. Here h is the index of the DataTable row that produced the row. Saved
''' records keep these names, so renaming a control or changing the suffix breaks reloading.
''' </summary>
Public Class Collection_Master

    ''' <summary>
    ''' Docks the static containers so the form scales with its size. Load calls this first, before
    ''' FillCash moves CashKeys1 into the cash grid, where PrepareRowsGrid sets the same docking and
    ''' size again and adds a margin.
    ''' </summary>
    Private Sub ApplyResponsiveShellLayout()
        MinimumSize = New Size(940, 640)
        AutoScroll = False

        NewPanel1.Dock = DockStyle.Fill
        MainLayout.Dock = DockStyle.Fill
        GroupBox2.Dock = DockStyle.Fill
        TabControl1.Dock = DockStyle.Fill
        ActionFooterPanel.Dock = DockStyle.Fill
        GroupBox1.Dock = DockStyle.Left
        ActionFlowPanel.Dock = DockStyle.Right

        CashKeys1.AutoSize = False
        CashKeys1.Dock = DockStyle.Fill
        CashKeys1.MinimumSize = New Size(300, 280)
    End Sub

    ''' <summary>
    ''' Case-insensitive match against the identifier name of OtherPaymentsRowsRoot. Only that root
    ''' gets the three-column payment layout; every other root name gets the six-column denomination
    ''' layout.
    ''' </summary>
    Private Function IsPaymentRowsRoot(rootName As String) As Boolean
        Return String.Equals(rootName, NameOf(OtherPaymentsRowsRoot), StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Fixed-width columns hold the content and a final 100 percent column absorbs leftover width,
    ''' so rows stay left-aligned as the form widens. MinimumSize is the sum of the fixed widths, so
    ''' the grid never shrinks below its content columns: 170+28+140+28+220 = 586 pixels for
    ''' denominations and 220+220 = 440 for payments.
    ''' </summary>
    Private Sub ConfigureRowsGridColumns(rowsGrid As TableLayoutPanel, rootName As String)
        rowsGrid.ColumnStyles.Clear()

        If IsPaymentRowsRoot(rootName) Then
            rowsGrid.ColumnCount = 3
            rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, PaymentLabelColumnWidth))
            rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, PaymentAmountColumnWidth))
            rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            rowsGrid.MinimumSize = New Size(CInt(PaymentLabelColumnWidth + PaymentAmountColumnWidth), 0)
            Exit Sub
        End If

        ' The column order matches AddDenominationRow: label, "X", quantity, "=", amount, then the
        ' filler column.
        rowsGrid.ColumnCount = 6
        rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, DenominationLabelColumnWidth))
        rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, RowOperatorColumnWidth))
        rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, RowQuantityColumnWidth))
        rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, RowOperatorColumnWidth))
        rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, RowAmountColumnWidth))
        rowsGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        rowsGrid.MinimumSize = New Size(CInt(DenominationLabelColumnWidth + RowOperatorColumnWidth + RowQuantityColumnWidth + RowOperatorColumnWidth + RowAmountColumnWidth), 0)
    End Sub

    ''' <summary>
    ''' Reuses the TableLayoutPanel already on the tab under rootName, or creates one. It then
    ''' empties and rebuilds it, so running a Fill routine again replaces the old rows instead of
    ''' stacking new ones. It returns the inner rows grid, which callers keep as ParentControl,
    ''' ParentControlcash or ParentControlother and search by control name. The optional 330-pixel
    ''' second column holds the CashKeys1 keypad.
    ''' </summary>
    Private Function PrepareRowsGrid(tabPage As TabPage, rootName As String, includeNumberPad As Boolean) As TableLayoutPanel
        Dim mainGrid = TryCast(tabPage.Controls(rootName), TableLayoutPanel)
        If mainGrid Is Nothing Then
            mainGrid = New TableLayoutPanel()
            mainGrid.Name = rootName
            mainGrid.Dock = DockStyle.Fill
            mainGrid.Margin = New Padding(0)
            mainGrid.Padding = New Padding(12)
            tabPage.Controls.Add(mainGrid)
        End If

        ' Layout stays suspended through the clear and add steps below and runs once at
        ' ResumeLayout.
        mainGrid.SuspendLayout()
        ' Clearing drops the previous scroll panel and rows grid, and also CashKeys1 if it was
        ' placed here before; the keypad is added again below when requested.
        mainGrid.Controls.Clear()
        mainGrid.ColumnStyles.Clear()
        mainGrid.RowStyles.Clear()
        mainGrid.RowCount = 1
        If includeNumberPad Then
            mainGrid.ColumnCount = 2
            mainGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            mainGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 330))
        Else
            mainGrid.ColumnCount = 1
            mainGrid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        End If
        mainGrid.RowStyles.Add(New RowStyle(SizeType.Percent, 100))

        ' The scroll panel gives the rows their own scrollbar. The rows grid inside is top-docked
        ' and auto-sized, so it grows by one row at a time and scrolls once it is taller than the
        ' tab.
        Dim scrollPanel As New Panel()
        scrollPanel.Name = rootName & "Scroll"
        scrollPanel.Dock = DockStyle.Fill
        scrollPanel.AutoScroll = True
        scrollPanel.Padding = New Padding(12)
        mainGrid.Controls.Add(scrollPanel, 0, 0)

        Dim rowsGrid As New TableLayoutPanel()
        rowsGrid.Name = rootName & "Rows"
        rowsGrid.AutoSize = True
        rowsGrid.AutoSizeMode = AutoSizeMode.GrowAndShrink
        ' This initial count of 5 is replaced by ConfigureRowsGridColumns with 3 or 6.
        rowsGrid.ColumnCount = 5
        rowsGrid.RowCount = 0
        rowsGrid.Dock = DockStyle.Top
        rowsGrid.GrowStyle = TableLayoutPanelGrowStyle.AddRows
        rowsGrid.Margin = New Padding(0)
        rowsGrid.Padding = New Padding(0)
        ConfigureRowsGridColumns(rowsGrid, rootName)
        scrollPanel.Controls.Add(rowsGrid)

        ' CashKeys1 is one existing control. Adding it here moves it from its previous parent into
        ' column 1, so only the grid built with includeNumberPad (the local cash tab) shows it.
        If includeNumberPad Then
            CashKeys1.AutoSize = False
            CashKeys1.Dock = DockStyle.Fill
            CashKeys1.Margin = New Padding(10, 12, 12, 12)
            CashKeys1.MinimumSize = New Size(300, 280)
            mainGrid.Controls.Add(CashKeys1, 1, 0)
        End If

        mainGrid.ResumeLayout()
        ' In WinForms docking, the front-most control is docked last, so the filled grid takes
        ' only the space left by any other docked controls on the tab.
        mainGrid.BringToFront()

        Return rowsGrid
    End Function

    ''' <summary>
    ''' Appends one 40-pixel row at rowIndex. Callers pass 0, 1, 2 in order, which keeps RowCount =
    ''' rowIndex + 1 in step with the RowStyles list. Only the amount box is read-only and out of
    ''' tab order, because the Leave handler on the quantity box computes it.
    ''' </summary>
    Private Sub AddDenominationRow(grid As TableLayoutPanel, rowIndex As Integer, label As Label, multiplyLabel As Label, qtyBox As TextBox, equalsLabel As Label, amountBox As TextBox)
        grid.RowCount = rowIndex + 1
        grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 40))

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
    ''' Places a label and an editable amount box. On the three-column payment grid they go in
    ''' columns 0 and 1. On a six-column grid the label spans columns 0–1 and the amount spans 2–4,
    ''' so the row lines up with denomination rows.
    ''' </summary>
    Private Sub AddPaymentRow(grid As TableLayoutPanel, rowIndex As Integer, label As Label, amountBox As TextBox)
        grid.RowCount = rowIndex + 1
        grid.RowStyles.Add(New RowStyle(SizeType.Absolute, 40))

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

    ''' <summary>
    ''' Labels fill their cell without auto-sizing and show an ellipsis when the text is wider than
    ''' the column. The bold font is a new Font built from the label's current one.
    ''' </summary>
    Private Sub ConfigureRowLabel(label As Label, alignment As ContentAlignment)
        label.AutoSize = False
        label.AutoEllipsis = True
        label.Dock = DockStyle.Fill
        label.Margin = New Padding(0, 3, 4, 3)
        label.TextAlign = alignment
        label.Font = New Font(label.Font, FontStyle.Bold)
    End Sub

    ''' <summary>
    ''' Read-only boxes are also taken out of tab order, so Tab moves only between editable quantity
    ''' and amount boxes. The 90×28 minimum keeps a box usable when its column is narrow.
    ''' </summary>
    Private Sub ConfigureRowTextBox(textBox As TextBox, alignment As HorizontalAlignment, readOnlyValue As Boolean)
        textBox.Dock = DockStyle.Fill
        textBox.Margin = New Padding(4, 5, 4, 5)
        textBox.MinimumSize = New Size(90, 28)
        textBox.TextAlign = alignment
        textBox.ReadOnly = readOnlyValue
        textBox.BackColor = Color.White
        textBox.BorderStyle = BorderStyle.FixedSingle
        textBox.Font = New Font(textBox.Font, FontStyle.Bold)
        If readOnlyValue Then
            textBox.TabStop = False
        End If
    End Sub

    ''' <summary>
    ''' The Fill routines attach these to every editable row box, on top of each tab's own Leave
    ''' recalculation handler.
    ''' </summary>
    Private Sub AttachRowInputHandlers(textBox As TextBox)
        AddHandler textBox.GotFocus, AddressOf RowInput_GotFocus
        AddHandler textBox.Leave, AddressOf RowInput_Leave
    End Sub

    ''' <summary>
    ''' Highlights the focused box in pale yellow. When it holds zero or nothing, all text is
    ''' selected so the first keystroke replaces it. Otherwise the caret goes to the end so typing
    ''' appends: "0" is replaced by a typed 5, while "12" becomes "125".
    ''' </summary>
    Private Sub RowInput_GotFocus(sender As Object, e As EventArgs)
        Dim textBox = TryCast(sender, TextBox)
        If textBox Is Nothing Then Exit Sub

        textBox.BackColor = Color.FromArgb(255, 248, 210)
        If IsDefaultZeroRowInput(textBox.Text) Then
            textBox.SelectAll()
        Else
            textBox.SelectionStart = textBox.TextLength
            textBox.SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' Restores the white background on leaving; read-only boxes are left as they are.
    ''' </summary>
    Private Sub RowInput_Leave(sender As Object, e As EventArgs)
        Dim textBox = TryCast(sender, TextBox)
        If textBox Is Nothing OrElse textBox.ReadOnly Then Exit Sub

        textBox.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Blank and whitespace count as zero, and so does any text that parses to 0, such as "0" or
    ''' "0.00". Unparsable text like "abc" does not count.
    ''' </summary>
    Private Function IsDefaultZeroRowInput(value As String) As Boolean
        If String.IsNullOrWhiteSpace(value) Then Return True
        Dim decimalValue As Decimal
        Return Decimal.TryParse(value, decimalValue) AndAlso decimalValue = 0D
    End Function
    ''' <summary>
    ''' Set from the open shift by init_shift or from the chosen shift by Button5_Click;
    ''' get_float_id and PRINT_REPORT query by it.
    ''' </summary>
    Private shift_id As Integer
    ''' <summary>
    ''' pCList1 and pCList2 hold the foreign quantity and amount boxes in row order. cashpCList1 and
    ''' cashpCList2 do the same for cash, and otherpCList1 holds the payment amount boxes. ClearTXT
    ''' resets the rows through these arrays.
    ''' </summary>
    Private pCList1 As Control()
    Private pCList2 As Control()

    Private cashpCList1 As Control()
    Private cashpCList2 As Control()
    Private otherpCList1 As Control()

    ''' <summary>
    ''' shift_date is set only when init_shift finds an open sales day; Load checks it before going
    ''' on.
    ''' </summary>
    Private shift_date As String
    Private shift_time As String
    ''' <summary>
    ''' Each tab keeps its source DataSet and its rows grid twice, as ParentControl* and as
    ''' *txtctrl, both pointing at the same panel. Table row h always pairs with the controls
    ''' suffixed h.
    ''' </summary>
    Private pDataset As New DataSet
    Private ParentControl As Control
    Private txtctrl As Control
    Private cashdataset As New DataSet
    Private cashtxtctrl As Control
    Private ParentControlcash As Control
    Private otherdataset As New DataSet
    Private othertxtctrl As Control
    Private ParentControlother As Control

    ''' <summary>
    ''' Copies the active tab's total into txt_total_amt and retitles Label6. On the summary tab
    ''' (index 3) it also fills TextBox1–3 and adds the three totals: 150.00 cash + 26.67 foreign +
    ''' 40.00 other gives 216.67. It does nothing while ApplyManualSummaryTotalToLocalCash writes
    ''' TextBox19, so a typed total is not overwritten by the echo.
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
                txt_total_amt.Text = Currency(CDec(mycon.IsNull(TextBox19.Text, 0)) + CDec(mycon.IsNull(TextBox9.Text, 0)) + CDec(mycon.IsNull(TextBox11.Text, 0)), False)
        End Select
    End Sub
    ''' <summary>
    ''' Zeros every cash quantity and amount box once the user types a total directly, so the
    ''' denomination rows cannot disagree with the manual figure. It does nothing until FillCash has
    ''' built the grid. TextBox19 is not changed here, because validation2 recalculates it only on
    ''' Leave.
    ''' </summary>
    Private Sub ClearLocalCashDenominationInputs()

        If Not cashdataset.Tables.Contains("denom_MASTER") OrElse ParentControlcash Is Nothing OrElse cashtxtctrl Is Nothing Then Exit Sub

        For h As Integer = 0 To cashdataset.Tables("denom_MASTER").Rows.Count - 1
            ParentControlcash.Controls("Cash" & h.ToString()).Text = "0"
            cashtxtctrl.Controls("VALC" & h.ToString()).Text = Currency(0, False)
        Next
    End Sub
    ''' <summary>
    ''' Runs at the start of a save. If the user typed into txt_total_amt, that figure becomes the
    ''' local cash total in TextBox19. The sync flag makes RefreshSelectedTotal ignore the resulting
    ''' TextChanged, and Finally clears both flags even if formatting throws. Non-numeric text exits
    ''' first, leaving TextBox19 unchanged and the entry flag set.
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
    ''' Turns text, a database value or Nothing into a Decimal, giving 0D for anything
    ''' Decimal.TryParse rejects, so total comparisons do not throw on bad input; "abc" gives 0.
    ''' </summary>
    Private Function DecimalValue(value As Object) As Decimal
        Dim parsed As Decimal
        If Decimal.TryParse(Convert.ToString(mycon.IsNull(value, 0)), parsed) Then
            Return parsed
        End If
        Return 0D
    End Function
    ''' <summary>
    ''' The sum of the three tab totals as displayed, which the saved rows are checked against.
    ''' </summary>
    Private Function GetEnteredCollectionAmount() As Decimal
        Return DecimalValue(TextBox19.Text) + DecimalValue(TextBox9.Text) + DecimalValue(TextBox11.Text)
    End Function

    ''' <summary>
    ''' Sums AMT over every saved row of this collection and shift, whatever its type, so it matches
    ''' GetEnteredCollectionAmount only when all three tabs were written. It returns 0 when there is
    ''' no collection id or shift yet, and after reporting a database error.
    ''' </summary>
    Private Function GetSavedCollectionAmount() As Decimal
        If String.IsNullOrWhiteSpace(FLAOT_ID) OrElse String.IsNullOrWhiteSpace(shifttxt.Text) Then
            Return 0D
        End If

        Try
            Using Connection = GetConnection(60)
                ' The inner ISNULL skips null amounts; the outer one turns "no rows" into 0.
                Using Command As New SqlCommand("SELECT ISNULL(SUM(ISNULL(AMT, 0)), 0) FROM Collection_Master WHERE colle_id = @colle_id AND shift_id = @shift_id", Connection)
                    Command.CommandType = CommandType.Text
                    Command.CommandTimeout = 0
                    Command.Parameters.AddWithValue("@colle_id", FLAOT_ID)
                    Command.Parameters.AddWithValue("@shift_id", shifttxt.Text)
                    Return DecimalValue(Command.ExecuteScalar())
                End Using
            End Using
        Catch ex As Exception
            MsgBox("GetSavedCollectionAmount: " & ex.Message, "GetSavedCollectionAmount", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' Counts rows of this collection and shift with the given type and code, which decides update
    ''' or insert for the single default-currency cash row. An error is reported and treated as "not
    ''' found", which leads to an insert.
    ''' </summary>
    Private Function CollectionRowExists(colleType As String, currencyCode As String) As Boolean
        If String.IsNullOrWhiteSpace(FLAOT_ID) OrElse String.IsNullOrWhiteSpace(shifttxt.Text) Then Return False

        Try
            Using Connection = GetConnection(60)
                Using Command As New SqlCommand("SELECT COUNT(1) FROM Collection_Master WHERE colle_id = @colle_id AND shift_id = @shift_id AND colle_Type = @colle_type AND code = @code", Connection)
                    Command.CommandType = CommandType.Text
                    Command.CommandTimeout = 0
                    Command.Parameters.AddWithValue("@colle_id", FLAOT_ID)
                    Command.Parameters.AddWithValue("@shift_id", shifttxt.Text)
                    Command.Parameters.AddWithValue("@colle_type", colleType)
                    Command.Parameters.AddWithValue("@code", currencyCode)
                    Return Convert.ToInt32(Command.ExecuteScalar()) > 0
                End Using
            End Using
        Catch ex As Exception
            MsgBox("CollectionRowExists: " & ex.Message, "CollectionRowExists", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the local cash total as one "C" row under Default_Currency_Code. It is used when no
    ''' denomination has a positive amount, such as after a manual total. Quantity and amount both
    ''' hold the total with rate 1, so 500 is stored as 500 × 1 = 500. The code and all three
    ''' control-name fields hold the currency code. Zero or negative totals write nothing.
    ''' </summary>
    Private Sub SaveOrUpdateDefaultLocalCollection()
        Dim amount As Decimal = DecimalValue(TextBox19.Text)
        If amount <= 0D Then Exit Sub

        Try
            Dim procedure_name As String
            If CollectionRowExists("C", Default_Currency_Code) Then
                procedure_name = "[dbo].[colle_Master_Update]"
            Else
                procedure_name = "Colle_Master_Insert"
            End If

            Using Connection = GetConnection(60)
                Using Command As New SqlCommand(procedure_name, Connection)
                    Command.CommandType = CommandType.StoredProcedure
                    AddInsertParams(Command, "C", Default_Currency_Code, CObj(amount), CObj(1D), CObj(amount), TextBox19.Text, Default_Currency_Code, Default_Currency_Code, Default_Currency_Code)
                    Command.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox("SaveOrUpdateDefaultLocalCollection: " & ex.Message, "SaveOrUpdateDefaultLocalCollection", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Re-reads the database after saving and accepts a difference under half a cent, which absorbs
    ''' rounding from formatted text: entered 216.67 against saved 216.67 passes. An expected total
    ''' of zero or less passes without a query. A mismatch stops Button3_Click before the collection
    ''' and shift are marked closed.
    ''' </summary>
    Private Function ValidateSavedCollectionAmount(expectedAmount As Decimal) As Boolean
        If expectedAmount <= 0D Then Return True

        Dim savedAmount = GetSavedCollectionAmount()
        If Math.Abs(savedAmount - expectedAmount) < 0.005D Then Return True

        MsgBox("Cash out amount was not saved. Please review the entered cash amount and save again.", "Shift Close", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Return False
    End Function
    ''' <summary>
    ''' Finds the open sales day and an open shift for this POS, and loads shift_date, shift_id and
    ''' shift_time. If a day is open but no shift, it reports this and returns False. If no day is
    ''' open, it calls Generate_Day on the same connection and queries again, so a newly created day
    ''' is seen on the next pass. It leaves the loop with True only once an open shift has been
    ''' found.
    ''' </summary>
    Public Function init_shift() As Boolean

        Try

            Dim flag_ As Boolean = False
            Dim flag_open_shift As Boolean = False

            While True

                Using Connection = GetConnection(60)
                    ' With multi_user_per_shift set, any open shift on this POS is accepted.
                    ' Otherwise only a shift opened by the current user counts, which is why
                    ' @user_id is added only in that case.
                    Dim is_multi As Boolean = mycon.IsNull((PosDataSet.Tables("Posmaster").Rows(0).Item("multi_user_per_shift")), 0)
                    Dim sql_command As String
                    If Not is_multi Then
                        sql_command = "SELECT * FROM DAY_END_MASTER WHERE pos_id=@pos_id AND status<>'C'" + ";" +
                      "SELECT TOP 1 user_id,Shiftid,shift_date,tstart FROM shift_master WHERE pos_id=@pos_id AND status<>'C' AND user_id=@user_id"
                    Else

                        sql_command = "SELECT * FROM DAY_END_MASTER WHERE pos_id=@pos_id AND status<>'C'" + ";" + "SELECT TOP 1 user_id,Shiftid,shift_date,tstart FROM shift_master WHERE pos_id=@pos_id AND status<>'C'"


                    End If

                    Using command = New SqlCommand(sql_command, Connection)

                        command.Parameters.AddWithValue("@pos_id", pos_id)
                        If Not is_multi Then
                            command.Parameters.AddWithValue("@user_id", usr_id)
                        End If


                        ' Both SELECT results go into one DataSet, where Fill names them
                        ' shift_master and shift_master1. The code therefore reads them by
                        ' position: table 0 is the open day and table 1 the open shift.
                        Using Da As New SqlDataAdapter(command)

                            Dim ds As New DataSet
                            Da.Fill(ds, "shift_master")

                            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then

                                ' The date comes from the day record, not the shift, formatted
                                ' with GlobalDatedFromat; Load converts it back with CDate.
                                shift_date = Format(CDate(ds.Tables(0).Rows(0)("day_end_date")), GlobalDatedFromat)

                                If ds.Tables.Count > 1 AndAlso ds.Tables(1).Rows.Count > 0 Then
                                    With ds.Tables(1).Rows(0)
                                        shift_id = CInt(.Item("Shiftid"))
                                        shift_time = CStr(.Item("tstart"))
                                        flag_open_shift = True
                                    End With
                                Else
                                    MsgBox("init_shift: sorry, there is no shift open to enter cash out!", "init_shift", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                                    Return False
                                End If
                            Else
                                Generate_Day(Connection, usr_id, pos_id)

                            End If

                        End Using

                    End Using
                End Using

                If flag_open_shift = True Then
                    Exit While
                End If

            End While
            GC.Collect()
            Return True

        Catch ex As Exception
            MsgBox("init_shift: " & ex.Message, "init_shift", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Cash quantities take only digits and control keys such as Backspace. Every other key,
    ''' including ".", is swallowed, so denomination counts stay whole numbers.
    ''' </summary>
    Private Sub txt2_kee(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Exit Sub

        e.Handled = True
    End Sub
    Dim dfrom As Date
    Dim dformat As String
    ''' <summary>
    ''' Leave handler for foreign quantity boxes. Non-numeric text is reported, reset to 0 and
    ''' refocused. Otherwise the row index comes from the box name (FTXT3 gives 3), and the amount
    ''' is the quantity divided by column 3 of that CURR_MASTER row. Every VAL box is then re-added
    ''' into TextBox9. For example, 100 with a column-3 value of 4 gives VAL3 = 25, and with the
    ''' other rows at 10 and 0 the total is 35.
    ''' </summary>
    Sub validation(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not IsNumeric(DirectCast(sender, TextBox).Text) Then
            MsgBox("Must be Numeric", "Numaric", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            DirectCast(sender, TextBox).Text = 0
            DirectCast(sender, TextBox).Focus()
        Else
            Dim indx As Integer
            Dim sum0 As Double
            sum0 = 0
            Dim tag As Integer = CInt(DirectCast(sender, TextBox).Name.Replace("FTXT", ""))
            If pDataset.Tables.Contains("CURR_MASTER") AndAlso pDataset.Tables("CURR_MASTER").Rows.Count > 0 Then
                DirectCast(txtctrl.Controls("VAL" + tag.ToString()), TextBox).Text = Currency(DirectCast(sender, TextBox).Text / pDataset.Tables("CURR_MASTER").Rows(tag)(3), False)
                For indx = 0 To pDataset.Tables("CURR_MASTER").Rows.Count - 1
                    sum0 = sum0 + DirectCast(txtctrl.Controls("VAL" + indx.ToString()), TextBox).Text
                Next
            End If

            TextBox9.Text = Currency(sum0, False)
        End If
    End Sub
    ''' <summary>
    ''' Cash counterpart of validation: the amount is the quantity times column 2 of the
    ''' denom_MASTER row, so Cash2 = 3 with a value of 50 gives VALC2 = 150. All VALC boxes are then
    ''' summed into TextBox19. This relies on FillCash having built row h of the table and the boxes
    ''' named h together.
    ''' </summary>
    Sub validation2(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Not IsNumeric(DirectCast(sender, TextBox).Text) Then
            MsgBox("Must be Numeric", "Numaric", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            DirectCast(sender, TextBox).Text = 0
            DirectCast(sender, TextBox).Focus()
        Else
            Dim indx As Integer
            Dim sum0 As Double
            sum0 = 0
            Dim tag As Integer = CInt(DirectCast(sender, TextBox).Name.Replace("Cash", ""))
            If cashdataset.Tables.Contains("denom_MASTER") AndAlso cashdataset.Tables("denom_MASTER").Rows.Count > 0 Then
                DirectCast(cashtxtctrl.Controls("VALC" + tag.ToString()), TextBox).Text = Currency(DirectCast(sender, TextBox).Text * cashdataset.Tables("denom_MASTER").Rows(tag)(2), False)
                For indx = 0 To cashdataset.Tables("denom_MASTER").Rows.Count - 1
                    sum0 = sum0 + DirectCast(cashtxtctrl.Controls("VALC" + indx.ToString()), TextBox).Text
                Next
            End If
            TextBox19.Text = Currency(sum0, False)

        End If
    End Sub
    ''' <summary>
    ''' The order of calls matters. The Fill routines must build the rows before fillall looks
    ''' controls up by name, and FLAOT_ID must be read before fillall. CashKeys1 is attached only
    ''' after FillCash has placed it in the cash grid. If init_shift fails, the form is disposed
    ''' instead of shown.
    ''' </summary>
    Private Sub Cash_Deno_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ApplyResponsiveShellLayout()
        If init_shift() Then
            If IsNothing(shift_date) Then
                MsgBox("Sorry, There is no sales day to open!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Me.Close()
                Exit Sub

            End If
            Call checkpriv()
            Cid.Text = usr_id
            Me.cname.Text = user_name
            Me.pid.Text = pos_id
            ' The header fields start from the current session; fillall may then overwrite them
            ' with the values stored in a saved collection.
            Me.shifttxt.Text = Me.shift_id
            Me.DateTimePicker1.Value = CDate(Me.shift_date)


            Call fillids()
            Call FillPoss()

            Call FillShifts()
            Call FILLFORIGN()
            Call FillCash()
            Call OTHERPAYMENT()
            ' Starts the header total at the cash total, as the first tab is the cash tab.
            txt_total_amt.Text = TextBox19.Text
            CashKeys1.Attach(Me)
            ' The keypad's own OK and Cancel keys are switched off here; saving and cancelling go
            ' through Button3 and ButtonCancel.
            CashKeys1.AllowCancel = False
            CashKeys1.AllowOK = False

            ' An existing collection for this shift puts saving into update mode and is loaded
            ' into the grids; an empty id means the first save will insert.
            FLAOT_ID = Me.get_float_id()
            fillall()
            RefreshSelectedTotal()
        Else
            MyBase.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' The id of the collection being edited; empty means none is saved yet. Button3_Click inserts
    ''' when it is empty (after FILLID creates one) and updates otherwise. Button4_Click clears it
    ''' after posting.
    ''' </summary>
    Dim FLAOT_ID As String
    ''' <summary>
    ''' Running sum of the positive cash denomination amounts during a save. If it is still zero
    ''' afterwards, the cash was entered as a single total, and the default-currency row is written
    ''' instead.
    ''' </summary>
    Dim total_denom_registered As Decimal
    ''' <summary>
    ''' Returns colle_id from a collection row of the current shift_id, or an empty string when the
    ''' shift has none or the query fails.
    ''' </summary>
    Function get_float_id() As String

        Try
            Using con = GetConnection(60)
                Using cmdGetsubValue As New SqlClient.SqlCommand("SELECT TOP 1 colle_id FROM collection_master WHERE shift_id = @shift_id", con)
                    cmdGetsubValue.Parameters.AddWithValue("@shift_id", shift_id)

                    Using reader As SqlClient.SqlDataReader = cmdGetsubValue.ExecuteReader()
                        If reader.Read() Then
                            Return reader("colle_id").ToString()
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("get_float_id: " & ex.Message, "get_float_id", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Fills the user list; FillPoss and FillShifts do the same for POS ids and shift ids. Each
    ''' empties its list first so a reload does not duplicate entries.
    ''' </summary>
    Public Sub fillids()
        Try
            Me.Cid.Items.Clear()
            Using Connection = GetConnection(60)
                Dim Query As String
                Query = "SELECT user_id FROM usermast ORDER BY user_id"

                Using Command As New SqlCommand(Query, Connection)
                    Using dr As SqlDataReader = Command.ExecuteReader()
                        While dr.Read()
                            Me.Cid.Items.Add(dr("user_id").ToString())

                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("fillids: " & ex.Message, "fillids", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Public Sub FillPoss()
        Try
            Me.pid.Items.Clear()
            Using Connection = GetConnection(60)
                Dim Query As String
                Query = "SELECT pos_id FROM posmaster ORDER BY pos_id"

                Using Command As New SqlCommand(Query, Connection)
                    Using dr As SqlDataReader = Command.ExecuteReader()
                        While dr.Read()
                            Me.pid.Items.Add(dr("pos_id").ToString())

                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("FillPoss: " & ex.Message, "FillPoss", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try


    End Sub
    Public Sub FillShifts()
        Try
            Me.shifttxt.Items.Clear()

            Using Connection = GetConnection(60)
                Dim Query As String
                Query = "SELECT shiftid FROM shift_master ORDER BY shiftid"

                Using Command As New SqlCommand(Query, Connection)
                    Using dr As SqlDataReader = Command.ExecuteReader()
                        While dr.Read()
                            Me.shifttxt.Items.Add(dr("shiftid").ToString())
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("FillShifts: " & ex.Message, "FillShifts", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' When the right in column 37 of the first PosUserRights row is 0, the posting and find
    ''' buttons are hidden. The user, POS, shift and date fields are also disabled with their
    ''' backgrounds set to white.
    ''' </summary>
    Public Sub checkpriv()
        If UserDataSet.Tables("PosUserRights").Rows(0)(37) = 0 Then
            Me.Button4.Visible = False
            Me.Button5.Visible = False
            Me.Cid.Enabled = False
            Me.Cid.BackColor = Color.White
            Me.pid.Enabled = False
            Me.pid.BackColor = Color.White
            Me.shifttxt.Enabled = False
            Me.shifttxt.BackColor = Color.White
            Me.DateTimePicker1.Enabled = False
            Me.DateTimePicker1.BackColor = Color.White


        End If
    End Sub
    ''' <summary>
    ''' Used for foreign quantities and payment amounts. Digits and control keys pass, and a "." is
    ''' accepted only when the text has none yet or the selection being replaced contains it. So
    ''' "12.5" rejects another ".", but a "." typed over a selected "2.5" is allowed.
    ''' </summary>
    Private Sub txt3_kee(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Exit Sub

        If e.KeyChar = "."c Then
            Dim textBox = TryCast(sender, TextBox)
            If textBox Is Nothing Then Exit Sub

            If textBox.SelectedText IsNot Nothing AndAlso textBox.SelectedText.Contains(".") Then Exit Sub

            e.Handled = textBox.Text.Contains(".")
            Exit Sub
        End If

        e.Handled = True
    End Sub

    ''' <summary>
    ''' Loads all currencies through DENO_CURR_search with empty filters and builds one row per
    ''' currency. Each row has a label showing column 0 with column 3 in brackets, a quantity box
    ''' FTXT h and a read-only amount box VAL h. An empty result still rebuilds the grid and gives
    ''' the arrays zero length, so ClearTXT and the save loops see no rows.
    ''' </summary>
    Sub FILLFORIGN()
        Try
            TextBox9.Text = Currency(0, False)

            Dim Table As DataTable

            Using ConnectionA = GetConnection(60)
                Using Command As New SqlCommand("DENO_CURR_search", ConnectionA)
                    Command.CommandType = CommandType.StoredProcedure
                    Command.Parameters.AddWithValue("@ID", "")
                    Command.Parameters.AddWithValue("@CODE", "")
                    Command.Parameters.AddWithValue("@name", "")
                    Using Da As New SqlDataAdapter(Command)
                        ' Clearing the DataSet before Fill makes a reload replace the rows instead
                        ' of appending to them.
                        pDataset.Clear()
                        Da.Fill(pDataset, "CURR_MASTER")
                    End Using
                End Using
            End Using
            Table = pDataset.Tables("CURR_MASTER")
            ParentControl = PrepareRowsGrid(TabPage2, NameOf(ForeignCurrencyRowsRoot), False)
            txtctrl = ParentControl

            If Table Is Nothing OrElse Table.Rows.Count = 0 Then
                ReDim pCList1(-1)
                ReDim pCList2(-1)
                Exit Sub
            End If

            ReDim pCList1(Table.Rows.Count - 1)
            ReDim pCList2(Table.Rows.Count - 1)
            For h As Integer = 0 To Table.Rows.Count - 1

                Dim p1 As New TextBox() With {.Name = "FTXT" & h.ToString(), .Text = "0"}
                Dim l1 As New Label() With {.Name = "lbl" & h.ToString(), .Text = Table.Rows(h)(0).ToString() + " (" + Table.Rows(h)(3).ToString() + ")"}


                Dim l2 As New Label() With {.Text = "X"}
                Dim l3 As New Label() With {.Text = "="}

                Dim p2 As New TextBox() With {.Name = "VAL" & h.ToString(), .Text = Currency(0, False)}
                ' Leave recomputes the row and the tab total, the key filter allows one decimal
                ' point, and the shared focus handlers add highlighting.
                AddHandler p1.Leave, AddressOf Me.validation
                AddHandler p1.KeyPress, AddressOf Me.txt3_kee
                AttachRowInputHandlers(p1)
                pCList1(h) = p1
                pCList2(h) = p2
                AddDenominationRow(CType(ParentControl, TableLayoutPanel), h, l1, l2, p1, l3, p2)

            Next
        Catch generatedExceptionName As Exception
            MsgBox(("FILLFORIGN: " & generatedExceptionName.Message), "FILLFORIGN", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the denominations of Default_Currency_Code into denom_MASTER and builds the local cash
    ''' tab with the keypad column. Labels show column 0 of each row, and validation2 multiplies by
    ''' column 2.
    ''' </summary>
    Public Sub FillCash()
        Try
            TextBox19.Text = Currency(0, False)
            Dim Table As DataTable

            Using ConnectionA = GetConnection(60)
                Using Command As New SqlCommand("denom_master_search", ConnectionA)
                    Command.CommandType = CommandType.StoredProcedure
                    Command.Parameters.AddWithValue("@CODE", "")
                    Command.Parameters.AddWithValue("@name", "")
                    Command.Parameters.AddWithValue("@curr_code", Default_Currency_Code)

                    Using Da As New SqlDataAdapter(Command)
                        cashdataset.Clear()
                        Da.Fill(cashdataset, "denom_MASTER")
                    End Using
                End Using
            End Using
            Table = cashdataset.Tables("denom_MASTER")
            ParentControlcash = PrepareRowsGrid(TabPage1, NameOf(LocalCurrencyRowsRoot), True)
            cashtxtctrl = ParentControlcash

            If Table Is Nothing OrElse Table.Rows.Count = 0 Then
                ReDim cashpCList1(-1)
                ReDim cashpCList2(-1)
                Exit Sub
            End If

            ReDim cashpCList1(Table.Rows.Count - 1)
            ReDim cashpCList2(Table.Rows.Count - 1)
            For h As Integer = 0 To Table.Rows.Count - 1
                Dim p1 As New TextBox() With {.Name = "Cash" & h.ToString(), .Text = "0"}
                Dim p2 As New TextBox() With {.Name = "VALC" & h.ToString(), .Text = Currency(0, False)}
                Dim l1 As New Label() With {.Name = "lblc" & h.ToString(), .Text = Table.Rows(h)(0).ToString()}
                Dim l2 As New Label() With {.Text = "X"}
                Dim l3 As New Label() With {.Text = "="}

                cashpCList1(h) = p1
                cashpCList2(h) = p2
                AddHandler p1.Leave, AddressOf Me.validation2
                AddHandler p1.KeyPress, AddressOf Me.txt2_kee
                AttachRowInputHandlers(p1)
                AddDenominationRow(CType(ParentControlcash, TableLayoutPanel), h, l1, l2, p1, l3, p2)
            Next
        Catch generatedExceptionName As Exception
            MsgBox(("FillCash: " & generatedExceptionName.Message), "FillCash", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Leave handler for payment amounts. It reports and resets non-numeric input, then re-adds
    ''' every numeric pay h box into TextBox11, skipping boxes that are missing or non-numeric
    ''' instead of failing the sum. No per-row amount is derived here, because the typed figure is
    ''' itself the amount.
    ''' </summary>
    Public Sub validation3(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim textBox = TryCast(sender, TextBox)
            If textBox Is Nothing Then Exit Sub

            If Not IsNumeric(textBox.Text) Then
                MsgBox("validation3: Must be Numeric", "validation3", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                textBox.Text = "0"
                textBox.Focus()
                Exit Sub
            End If

            Dim totalAmount As Double = 0
            If otherdataset.Tables.Contains("payment_method") AndAlso otherdataset.Tables("payment_method").Rows.Count > 0 Then
                For h As Integer = 0 To otherdataset.Tables("payment_method").Rows.Count - 1
                    Dim amountBox = TryCast(othertxtctrl.Controls("pay" & h.ToString()), TextBox)
                    If amountBox IsNot Nothing AndAlso IsNumeric(amountBox.Text) Then
                        totalAmount += CDbl(amountBox.Text)
                    End If
                Next
            End If

            TextBox11.Text = Currency(totalAmount, False)
        Catch ex As Exception
            MsgBox("validation3: " & ex.Message, "validation3", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Loads all payment methods and builds one editable amount row per method in the three-column
    ''' layout, labelled from the NAME column.
    ''' </summary>
    Sub OTHERPAYMENT()
        Try
            TextBox11.Text = Currency(0, False)
            Dim Table As DataTable

            Using ConnectionA = GetConnection(60)
                Using Command As New SqlCommand("PAYMENT_METHOD_search", ConnectionA)
                    Command.CommandType = CommandType.StoredProcedure
                    Command.Parameters.AddWithValue("@code", "")
                    Command.Parameters.AddWithValue("@acc_code", "")
                    Command.Parameters.AddWithValue("@act_code", "")

                    Command.Parameters.AddWithValue("@name", "")
                    Command.Parameters.AddWithValue("@act_type", "")
                    Using Da As New SqlDataAdapter(Command)
                        otherdataset.Clear()
                        Da.Fill(otherdataset, "payment_method")
                    End Using
                End Using
            End Using
            Table = otherdataset.Tables("payment_method")
            ParentControlother = PrepareRowsGrid(TabPage3, NameOf(OtherPaymentsRowsRoot), False)
            othertxtctrl = ParentControlother

            If Table Is Nothing OrElse Table.Rows.Count = 0 Then
                ReDim otherpCList1(-1)
                Exit Sub
            End If

            ReDim otherpCList1(Table.Rows.Count - 1)
            For h As Integer = 0 To Table.Rows.Count - 1
                Dim p1 As New TextBox() With {.Name = "pay" & h.ToString(), .Text = Currency(0, False)}
                Dim l1 As New Label() With {.Name = "lblo" & h.ToString(), .Text = Table.Rows(h)("NAME").ToString()}
                otherpCList1(h) = p1
                AddHandler p1.Leave, AddressOf Me.validation3
                AddHandler p1.KeyPress, AddressOf Me.txt3_kee
                AttachRowInputHandlers(p1)
                AddPaymentRow(CType(ParentControlother, TableLayoutPanel), h, l1, p1)
            Next
        Catch generatedExceptionName As Exception
            MsgBox(("OTHERPAYMENT: " & generatedExceptionName.Message), "OTHERPAYMENT", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Handles both Click and SelectedIndexChanged, so the header total follows the tab whether it
    ''' changes by mouse or by keyboard.
    ''' </summary>
    Private Sub TabControl1_Click(sender As Object, e As EventArgs) Handles TabControl1.Click, TabControl1.SelectedIndexChanged
        RefreshSelectedTotal()
    End Sub
    ''' <summary>
    ''' A tab total refreshes the header only when its own tab or the summary tab is shown, which
    ''' keeps txt_total_amt on the active tab's figure.
    ''' </summary>
    Private Sub TextBox19_TextChanged(sender As Object, e As EventArgs) Handles TextBox19.TextChanged
        If TabControl1.SelectedIndex = 0 OrElse TabControl1.SelectedIndex = 3 Then
            RefreshSelectedTotal()
        End If
    End Sub

    Private Sub TextBox9_TextChanged(sender As Object, e As EventArgs) Handles TextBox9.TextChanged
        If TabControl1.SelectedIndex = 1 OrElse TabControl1.SelectedIndex = 3 Then
            RefreshSelectedTotal()
        End If
    End Sub

    Private Sub TextBox11_TextChanged(sender As Object, e As EventArgs) Handles TextBox11.TextChanged
        If TabControl1.SelectedIndex = 2 OrElse TabControl1.SelectedIndex = 3 Then
            RefreshSelectedTotal()
        End If
    End Sub
    ''' <summary>
    ''' Saves the collection and closes the shift. Validate runs pending validation first, a
    ''' manually typed total is moved into TextBox19, and the header total must be a non-negative
    ''' number. A first save creates an id and inserts; later saves update each tab's rows. The
    ''' database sum is then checked, and only on a match is the collection marked "P" and the shift
    ''' cashed out.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            Me.Validate()
            dfrom = DateTimePicker1.Value
            dformat = Format(dfrom, "dd/MMMM/yyyy")

            ApplyManualSummaryTotalToLocalCash()
            If Not ValidateAmount() Then Exit Sub

            If String.IsNullOrWhiteSpace(FLAOT_ID) Then

                Call FILLID()
                SaveCashDenominations()
            Else
                UpdateForeignDenominations()
                UpdateCashDenominations()
                UpdateOtherPayments()
            End If

            If Not ValidateSavedCollectionAmount(GetEnteredCollectionAmount()) Then Exit Sub

            UPDATESTATUS()
            UPDATESHIFT()
            ' The print prompt appears only for a positive total. Setting DialogResult to OK
            ' closes the form when it was opened with ShowDialog.
            If CDec(mycon.IsNull(txt_total_amt.Text, 0)) > 0 Then
                If MsgBox("Do You Want to print report?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                    Call PRINT_REPORT()
                End If
            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            MsgBox("Button3_Click: " & ex.Message, "Button3_Click", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try


    End Sub
    ''' <summary>
    ''' Non-numeric text fails without a message here; negative amounts are rejected with one.
    ''' </summary>
    Private Function ValidateAmount() As Boolean
        If Not IsNumeric(mycon.IsNull(txt_total_amt.Text, 0)) Then
            Return False
        ElseIf CDbl(mycon.IsNull(txt_total_amt.Text, 0)) < 0 Then
            MsgBox("Button3_Click: Can not enter minus value!", "Button3_Click", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Inserts the rows of a new collection through one reused command: foreign first, then cash,
    ''' then other payments. Only rows with a positive amount are written. Each carries its tab
    ''' total and the names of its label, quantity and amount controls, so fillall can restore it.
    ''' Payments have no quantity, so their quantity and quantity-name values are empty strings.
    ''' </summary>
    Private Sub SaveCashDenominations()
        Try
            Using Connection = GetConnection(60)
                Using Command As New SqlCommand("Colle_Master_Insert", Connection)
                    Command.CommandType = CommandType.StoredProcedure

                    ' Assigning Nothing to a Decimal sets it to 0, and the "> Nothing" tests below
                    ' likewise compare with 0.
                    total_denom_registered = Nothing
                    If pDataset.Tables.Contains("CURR_MASTER") AndAlso pDataset.Tables("CURR_MASTER").Rows.Count > 0 Then
                        For h As Integer = 0 To pDataset.Tables("CURR_MASTER").Rows.Count - 1
                            Dim LBLNAME As String = ParentControl.Controls("lbl" & h.ToString()).Text
                            Dim TXTQNAME As String = ParentControl.Controls("FTXT" & h.ToString()).Text
                            ' RATE is the raw column-3 value, the same divisor validation used for
                            ' this row.
                            Dim RATE = pDataset.Tables("CURR_MASTER").Rows(h)(3)
                            Dim AMT As String = txtctrl.Controls("VAL" + h.ToString()).Text
                            If IsNumeric(AMT) AndAlso CDec(AMT) > 0 Then
                                AddInsertParams(Command, "F", LBLNAME, TXTQNAME, RATE, AMT, TextBox9.Text, "lbl" & h.ToString(), "FTXT" & h.ToString(), "VAL" + h.ToString())
                                Command.ExecuteNonQuery()
                            End If
                        Next
                    End If

                    If cashdataset.Tables("denom_MASTER").Rows.Count > 0 Then

                        For h As Integer = 0 To cashdataset.Tables("denom_MASTER").Rows.Count - 1
                            Dim LBLNAME As String = ParentControlcash.Controls("lblc" & h.ToString()).Text
                            Dim TXTQNAME As String = ParentControlcash.Controls("Cash" & h.ToString()).Text
                            Dim RATE = cashdataset.Tables("denom_MASTER").Rows(h)(2)
                            Dim AMT As String = cashtxtctrl.Controls("VALC" + h.ToString()).Text
                            If IsNumeric(AMT) AndAlso CDec(AMT) > Nothing Then
                                total_denom_registered += CDec(AMT)
                                AddInsertParams(Command, "C", LBLNAME, TXTQNAME, RATE, AMT, TextBox19.Text, "lblc" & h.ToString(), "Cash" & h.ToString(), "VALC" + h.ToString())
                                Command.ExecuteNonQuery()
                            End If
                        Next
                    End If

                    ' Fallback for a manual total: no denomination was positive but TextBox19
                    ' holds an amount. One default-currency row is inserted with quantity equal to
                    ' the amount and rate 1, matching SaveOrUpdateDefaultLocalCollection.
                    If total_denom_registered = Nothing AndAlso CDec(mycon.IsNull(TextBox19.Text, 0)) > 0 Then
                        AddInsertParams(Command, "C", Default_Currency_Code, CDec(TextBox19.Text), 1, CDec(TextBox19.Text), TextBox19.Text, Default_Currency_Code, Default_Currency_Code, Default_Currency_Code)
                        Command.ExecuteNonQuery()
                    End If

                    If otherdataset.Tables.Contains("payment_method") AndAlso otherdataset.Tables("payment_method").Rows.Count > 0 Then
                        For h As Integer = 0 To otherdataset.Tables("payment_method").Rows.Count - 1
                            Dim LBLNAME As String = ParentControlother.Controls("lblo" & h.ToString()).Text
                            Dim AMT As String = othertxtctrl.Controls("pay" & h.ToString()).Text
                            If IsNumeric(AMT) AndAlso CDec(AMT) > 0 Then
                                AddInsertParams(Command, "O", LBLNAME, "", "", AMT, TextBox11.Text, "lblo" & h.ToString(), "", "pay" & h.ToString())
                                Command.ExecuteNonQuery()
                            End If
                        Next
                    End If

                End Using
            End Using
        Catch ex As Exception
            MsgBox("SaveCashDenominations: " & ex.Message, "SaveCashDenominations", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Sends every currency row to colle_Master_Update, zero amounts included, unlike the insert
    ''' path, which skips them. Exit Sub inside the Using blocks still disposes the command and
    ''' connection.
    ''' </summary>
    Private Sub UpdateForeignDenominations()
        Try
            Using Connection = GetConnection(60)
                Using Command As New SqlCommand("[dbo].[colle_Master_Update]", Connection)
                    Command.CommandType = CommandType.StoredProcedure

                    If Not pDataset.Tables.Contains("CURR_MASTER") Then Exit Sub
                    For h As Integer = 0 To pDataset.Tables("CURR_MASTER").Rows.Count - 1
                        Dim LBLNAME As String = ParentControl.Controls("lbl" & h.ToString()).Text
                        Dim TXTQNAME As String = ParentControl.Controls("FTXT" & h.ToString()).Text
                        Dim RATE = pDataset.Tables("CURR_MASTER").Rows(h)(3)
                        Dim AMT As String = txtctrl.Controls("VAL" + h.ToString()).Text
                        AddInsertParams(Command, "F", LBLNAME, TXTQNAME, RATE, AMT, TextBox9.Text, "lbl" & h.ToString(), "FTXT" & h.ToString(), "VAL" + h.ToString())
                        Command.ExecuteNonQuery()
                    Next
                End Using
            End Using
        Catch ex As Exception
            MsgBox("UpdateForeignDenominations: " & ex.Message, "UpdateForeignDenominations", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Updates every cash row and tallies the positive amounts. When none is positive,
    ''' SaveOrUpdateDefaultLocalCollection updates or inserts the single default-currency row on its
    ''' own connection.
    ''' </summary>
    Private Sub UpdateCashDenominations()
        Try
            Using Connection = GetConnection(60)
                Using Command As New SqlCommand("[dbo].[colle_Master_Update]", Connection)
                    Command.CommandType = CommandType.StoredProcedure

                    If Not cashdataset.Tables.Contains("denom_MASTER") Then Exit Sub
                    total_denom_registered = Nothing

                    For h As Integer = 0 To cashdataset.Tables("denom_MASTER").Rows.Count - 1
                        Dim LBLNAME As String = ParentControlcash.Controls("lblc" & h.ToString()).Text
                        Dim TXTQNAME As String = ParentControlcash.Controls("Cash" & h.ToString()).Text
                        Dim RATE = cashdataset.Tables("denom_MASTER").Rows(h)(2)
                        Dim AMT As String = cashtxtctrl.Controls("VALC" + h.ToString()).Text
                        If IsNumeric(AMT) AndAlso CDec(AMT) > Nothing Then total_denom_registered += CDec(AMT)
                        AddInsertParams(Command, "C", LBLNAME, TXTQNAME, RATE, AMT, TextBox19.Text, "lblc" & h.ToString(), "Cash" & h.ToString(), "VALC" + h.ToString())
                        Command.ExecuteNonQuery()
                    Next

                    If total_denom_registered = Nothing Then SaveOrUpdateDefaultLocalCollection()
                End Using
            End Using
        Catch ex As Exception
            MsgBox("UpdateCashDenominations: " & ex.Message, "UpdateCashDenominations", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Updates every payment row with its current amount and the tab total from TextBox11.
    ''' </summary>
    Private Sub UpdateOtherPayments()
        Try
            Using Connection = GetConnection(60)
                Using Command As New SqlCommand("[dbo].[colle_Master_Update]", Connection)
                    Command.CommandType = CommandType.StoredProcedure

                    For h As Integer = 0 To otherdataset.Tables("payment_method").Rows.Count - 1
                        Dim LBLNAME As String = ParentControlother.Controls("lblo" & h.ToString()).Text
                        Dim AMT As String = othertxtctrl.Controls("pay" & h.ToString()).Text
                        AddInsertParams(Command, "O", LBLNAME, "", "", AMT, TextBox11.Text, "lblo" & h.ToString(), "", "pay" & h.ToString())
                        Command.ExecuteNonQuery()
                    Next
                End Using
            End Using
        Catch ex As Exception
            MsgBox("UpdateOtherPayments: " & ex.Message, "UpdateOtherPayments", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub AddInsertParams(cmd As SqlCommand, colleType As String, code As String, qty As Object, rate As Object, amt As Object, total As Object, lblName As String, txtQtyName As String, txtAmtName As String)
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@User_id", Cid.Text)
        cmd.Parameters.AddWithValue("@User_Name", cname.Text)
        cmd.Parameters.AddWithValue("@Pos_id", pid.Text)
        cmd.Parameters.AddWithValue("@Shift_id", shifttxt.Text)
        cmd.Parameters.AddWithValue("@ddate", dformat)
        cmd.Parameters.AddWithValue("@code", code)
        cmd.Parameters.AddWithValue("@QTY", qty)
        cmd.Parameters.AddWithValue("@RATE", rate)
        cmd.Parameters.AddWithValue("@AMT", amt)
        cmd.Parameters.AddWithValue("@colle_Type", colleType)
        cmd.Parameters.AddWithValue("@colle_Id", FLAOT_ID)
        cmd.Parameters.AddWithValue("@Total_amt", total)
        cmd.Parameters.AddWithValue("@LBLNAME", lblName)
        cmd.Parameters.AddWithValue("@TXTQNAME", txtQtyName)
        cmd.Parameters.AddWithValue("@txtamtname", txtAmtName)
    End Sub

    ''' <summary>
    ''' Passes the shift id shown in shifttxt to Update_Shift_CashOut; Button3_Click calls it only
    ''' after the saved amount has matched.
    ''' </summary>
    Sub UPDATESHIFT()
        Try
            Using Connection = GetConnection(60)
                Using Command As New SqlCommand("Update_Shift_CashOut", Connection)
                    Command.CommandType = CommandType.StoredProcedure
                    Command.Parameters.AddWithValue("@shift_id", Me.shifttxt.Text)
                    Command.ExecuteNonQuery()
                End Using
            End Using

        Catch ex As Exception
            MsgBox("UPDATESHIFT: " & ex.Message, "UPDATESHIFT", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Fetches the collection report for a single shift and POS by passing the same value as both
    ''' ends of each range. The result is filled under the table name vw_Casher_Collection_report
    ''' and bound to a report chosen by default_language_master_id.
    ''' </summary>
    Sub PRINT_REPORT()

        Try
            Dim Ds_doc As New DataSet
            Using Connection = GetConnection(60)
                Using Command As New SqlCommand("CashierCollection_Report", Connection)
                    Command.CommandType = CommandType.StoredProcedure
                    Command.Parameters.AddWithValue("@ShiftNumFrom", Convert.ToString(shift_id))
                    Command.Parameters.AddWithValue("@ShiftNumTo", Convert.ToString(shift_id))
                    Command.Parameters.AddWithValue("@PosNumFrom", Convert.ToString(pos_id))
                    Command.Parameters.AddWithValue("@PosNumTo", Convert.ToString(pos_id))
                    Command.Parameters.AddWithValue("@flag", "R")


                    Using Da As New SqlDataAdapter(Command)
                        Da.Fill(Ds_doc, "vw_Casher_Collection_report")

                    End Using
                End Using
            End Using


            Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim url As String
            ' Any language id other than 1 gets the _ar report and its header text. A .rpt file
            ' under Report_Path is preferred, and the compiled report class is used when the file
            ' is absent.
            If default_language_master_id <> 1 Then
                url = mycon.con().Report_Path & "\rpt_Collection_Master_Report_ar.rpt"

                If System.IO.File.Exists(url) Then


                    rpt.Load(url, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                Else
                    rpt = New rpt_Collection_Master_Report_ar
                End If


                rpt.SetDataSource(Ds_doc)
                rpt.SetParameterValue("header", "مبلغ اغلاق نوبة العمل")
                rpt.SetParameterValue("curr", Default_Currency_Decimal)
            Else
                url = mycon.con().Report_Path & "\rpt_Collection_Master_Report_en.rpt"

                If System.IO.File.Exists(url) Then
                    rpt.Load(url, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                Else
                    rpt = New rpt_Collection_Master_Report_en
                End If

                rpt.SetDataSource(Ds_doc)
                rpt.SetParameterValue("header", "Cashier Out (Closing Amount)")
                rpt.SetParameterValue("curr", Default_Currency_Decimal)
            End If

            Code.SetCrystalReport_as_Thermall(rpt, 1)
        Catch ex As Exception
            MsgBox("PRINT_REPORT: " & ex.Message, "PRINT_REPORT", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Sets status "P" on every row sharing the current collection id.
    ''' </summary>
    Sub UPDATESTATUS()
        Try
            Using Connection = GetConnection(60)
                Dim sql_command As String = "UPDATE collection_master SET status = @status WHERE colle_Id = @colle_id"
                Using command = New SqlCommand(sql_command, Connection)
                    command.Parameters.AddWithValue("@status", "P")
                    command.Parameters.AddWithValue("@colle_id", FLAOT_ID)
                    command.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox("UPDATESTATUS: " & ex.Message, "UPDATESTATUS", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Gets a new collection id from Validation.Auto_Generate, passing "COLL". It is called just
    ''' before the first insert, so every row of the new collection shares the id.
    ''' </summary>
    Sub FILLID()

        Dim Obj As New Validation
        FLAOT_ID = Obj.Auto_Generate("COLL")
    End Sub
    ''' <summary>
    ''' Walks FTXT0, FTXT1 and so on until a name is not found, resetting each foreign quantity to
    ''' "0", then zeros the foreign total.
    ''' </summary>
    Public Sub CLEARCNTRL1()
        Try

            Dim H As Integer = 0
            While True
                Dim TXTNAME As String = "FTXT" + H.ToString
                Dim TXT As TextBox = TryCast(ParentControl.Controls(TXTNAME), TextBox)
                If TXT Is Nothing Then Exit While
                TXT.Text = "0"
                H = H + 1

            End While
            TextBox9.Text = Currency(0, False)
        Catch generatedExceptionName As Exception

            MsgBox("CLEARCNTRL1: " & generatedExceptionName.Message, "CLEARCNTRL1", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try


    End Sub

    Dim filldataset As New DataSet
    ''' <summary>
    ''' Reloads a saved collection. Each row's stored control names pick the boxes to fill, its code
    ''' goes back into the label, and its tab total goes into TextBox9, TextBox19 or TextBox11. Rows
    ''' saved in one pass carry the same total, so the last row written to a total box leaves the
    ''' saved figure. The header fields and date are then taken from the first row.
    ''' </summary>
    Public Sub fillall()

        If String.IsNullOrWhiteSpace(FLAOT_ID) Then Exit Sub

        Try

            Dim table As DataTable
            Using Connection = GetConnection(60)
                Dim sql_command As String = "SELECT * FROM collection_master WHERE colle_Id = @colle_id"
                Using command = New SqlCommand(sql_command, Connection)
                    command.Parameters.AddWithValue("@colle_id", FLAOT_ID)

                    Using Da As New SqlDataAdapter(command)
                        filldataset.Clear()
                        Da.Fill(filldataset, "collection_master")

                    End Using

                End Using
            End Using
            table = filldataset.Tables("collection_master")
            If table.Rows.Count = 0 Then
                Exit Sub
            End If
            For Each row As DataRow In table.Rows

                Dim type = row("colle_Type").ToString

                Dim LBLNAME As String = row("LBLNAME").ToString
                Dim TXTQNAME As String = row("TXTQNAME").ToString
                Dim txtamtname As String = row("txtamtname").ToString

                Dim code As String = row("code").ToString
                Dim QTY As String = row("QTY").ToString
                Dim AMT As String = row("AMT").ToString

                Dim Total_amt As String = row("Total_amt").ToString

                ' Foreign and payment rows use DirectCast, so a stored name with no matching
                ' control throws, and the rest of the load stops at the catch.
                If type = "F" Then
                    DirectCast(ParentControl.Controls(LBLNAME), Label).Text = code

                    DirectCast(ParentControl.Controls(TXTQNAME), TextBox).Text = QTY
                    DirectCast(txtctrl.Controls(txtamtname), TextBox).Text = AMT
                    TextBox9.Text = Total_amt

                ElseIf type = "C" Then
                    ' TryCast is used because the default-currency row stores the currency code
                    ' instead of control names. For that row no label is found, and only the cash
                    ' total is restored.
                    Dim cashLabel = TryCast(ParentControlcash.Controls(LBLNAME), Label)
                    If cashLabel IsNot Nothing Then
                        cashLabel.Text = code

                        DirectCast(ParentControlcash.Controls(TXTQNAME), TextBox).Text = QTY
                        DirectCast(cashtxtctrl.Controls(txtamtname), TextBox).Text = AMT
                    End If
                    TextBox19.Text = Total_amt


                ElseIf type = "O" Then
                    DirectCast(ParentControlother.Controls(LBLNAME), Label).Text = code

                    DirectCast(othertxtctrl.Controls(txtamtname), TextBox).Text = AMT
                    TextBox11.Text = Total_amt
                End If

            Next
            Dim FirstRow As DataRow = table.Rows(0)

            Me.Cid.Text = FirstRow("user_id").ToString
            Me.cname.Text = FirstRow("user_name").ToString
            Me.pid.Text = FirstRow("pos_id").ToString
            Me.shifttxt.Text = FirstRow("shift_id").ToString
            Me.DateTimePicker1.Value = Convert.ToDateTime((FirstRow("ddate")))
        Catch ex As Exception
            MsgBox("fillall: " & ex.Message, "fillall", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Find: a report lookup form, limited to this POS and date, picks a shift. OK takes the shift
    ''' from cell 0 of the selected grid row, Yes takes Code.supp_code, and anything else cancels.
    ''' An empty grid cancels before either value is read.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Try

            Using loockupForm As New frmCashierCollection_Report_help()
                loockupForm.dataField = "F1"
                loockupForm.inPosFrom = pid.Text
                loockupForm.inPosTo = pid.Text
                loockupForm.inDateFrom = DateTimePicker1.Value
                loockupForm.inDateTo = DateTimePicker1.Value


                Dim dr As DialogResult = loockupForm.ShowDialog(Me)
                If loockupForm.DataGridView1.RowCount = 0 Then
                    Exit Sub
                End If

                If dr = Windows.Forms.DialogResult.OK Then
                    Me.shifttxt.Text = Convert.ToString(loockupForm.DataGridView1.CurrentRow.Cells(0).Value)
                ElseIf dr = Windows.Forms.DialogResult.Yes Then
                    Me.shifttxt.Text = Code.supp_code
                Else
                    Exit Sub
                End If


            End Using

            ' The chosen shift becomes shift_id only when it parses as an integer. Its collection
            ' id is then looked up, and if one is found the tabs are cleared and refilled from it.
            If Not Integer.TryParse(Me.shifttxt.Text, shift_id) Then
                MsgBox("Invalid shift selected.", "Find", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            FLAOT_ID = Me.get_float_id()

            If String.IsNullOrWhiteSpace(FLAOT_ID) Then
                MsgBox("No Cash Out record was found for the selected shift.", "Find", MsgBoxStyle.OkOnly, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Call ClearTXT()
            Call fillall()
            RefreshSelectedTotal()


        Catch ex As Exception
            MsgBox(ex.Message, "Find", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try


    End Sub
    ''' <summary>
    ''' Resets every row box and tab total: quantities to "0", amounts and totals to the zero
    ''' Currency text, and the summary boxes to empty. Arrays still Nothing are skipped by
    ''' ResetTextBoxes.
    ''' </summary>
    Private Sub ClearTXT()

        ResetTextBoxes(pCList1, "0")
        ResetTextBoxes(pCList2, Currency(0, False))
        ResetTextBoxes(cashpCList1, "0")
        ResetTextBoxes(cashpCList2, Currency(0, False))
        ResetTextBoxes(otherpCList1, Currency(0, False))
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox19.Text = Currency(0, False)
        TextBox9.Text = Currency(0, False)
        TextBox11.Text = Currency(0, False)
    End Sub

    Private Sub ResetTextBoxes(controls As Control(), value As String)
        If controls Is Nothing Then Exit Sub

        For Each ctrl As Control In controls
            Dim textBox = TryCast(ctrl, TextBox)
            If textBox IsNot Nothing Then
                textBox.Text = value
            End If
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ClearTXT()

    End Sub


    ''' <summary>
    ''' All three types are updated through one shared command, and the record is then posted in a
    ''' modal form while this form is disabled. Afterwards the collection is marked 'P' and FLAOT_ID
    ''' is cleared, so the next save inserts a new collection. A failed row update stops the posting.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try

            ' dformat must be set here as well, because AddUpdateParams reads it for @ddate.
            dfrom = DateTimePicker1.Value
            dformat = Format(dfrom, "dd/MMMM/yyyy")

            ' One connection and command serve all three update loops, and the Using blocks close
            ' them before the Post form opens.
            Using Connection = GetConnection(60)
                Using Command As New SqlCommand("colle_Master_Update", Connection)
                    Command.CommandType = CommandType.StoredProcedure

                    UpdateForeignPayments(Command)
                    UpdateCashPayments(Command)
                    UpdateOtherPayments(Command)
                End Using
            End Using


            Me.Enabled = False
            Using frp As New Post("COLLECTION")
                frp.ShowDialog()
            End Using
            Me.Enabled = True
            ' UPDATESTATUS still needs the current FLAOT_ID, so it runs before the id is cleared.
            Call UPDATESTATUS()
            Call ClearTXT()

            FLAOT_ID = ""
        Catch ex As Exception

            MsgBox("Button4_Click: " & ex.Message, "Button4_Click", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Sends the same per-row values as UpdateForeignDenominations, but on the caller's command and
    ''' through AddUpdateParams. After its own message it rethrows, so the caller's catch runs as
    ''' well.
    ''' </summary>
    Private Sub UpdateForeignPayments(cmd As SqlCommand)
        Try
            If Not pDataset.Tables.Contains("CURR_MASTER") OrElse pDataset.Tables("CURR_MASTER").Rows.Count = 0 Then Exit Sub

            For h As Integer = 0 To pDataset.Tables("CURR_MASTER").Rows.Count - 1
                Dim LBLNAME As String = ParentControl.Controls("lbl" & h.ToString()).Text
                Dim TXTQNAME As String = ParentControl.Controls("FTXT" & h.ToString()).Text
                Dim RATE = pDataset.Tables("CURR_MASTER").Rows(h)(3)
                Dim AMT As String = txtctrl.Controls("VAL" + h.ToString()).Text
                AddUpdateParams(cmd, "F", LBLNAME, TXTQNAME, RATE, AMT, TextBox9.Text, "lbl" & h.ToString(), "FTXT" & h.ToString(), "VAL" + h.ToString())
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            MsgBox("UpdateForeignPayments: " & ex.Message, "UpdateForeignPayments", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Cash counterpart on the shared command. Unlike UpdateCashDenominations, it keeps no
    ''' positive-amount tally and writes no default-currency row.
    ''' </summary>
    Private Sub UpdateCashPayments(cmd As SqlCommand)
        Try
            If Not cashdataset.Tables.Contains("denom_MASTER") OrElse cashdataset.Tables("denom_MASTER").Rows.Count = 0 Then Exit Sub

            For h As Integer = 0 To cashdataset.Tables("denom_MASTER").Rows.Count - 1
                Dim LBLNAME As String = ParentControlcash.Controls("lblc" & h.ToString()).Text
                Dim TXTQNAME As String = ParentControlcash.Controls("Cash" & h.ToString()).Text
                Dim RATE = cashdataset.Tables("denom_MASTER").Rows(h)(2)
                Dim AMT As String = cashtxtctrl.Controls("VALC" + h.ToString()).Text
                AddUpdateParams(cmd, "C", LBLNAME, TXTQNAME, RATE, AMT, TextBox19.Text, "lblc" & h.ToString(), "Cash" & h.ToString(), "VALC" + h.ToString())
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            MsgBox("UpdateCashPayments: " & ex.Message, "UpdateCashPayments", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Payment counterpart on the shared command, with empty quantity, rate and quantity-name
    ''' values.
    ''' </summary>
    Private Sub UpdateOtherPayments(cmd As SqlCommand)
        Try
            If Not otherdataset.Tables.Contains("payment_method") OrElse otherdataset.Tables("payment_method").Rows.Count = 0 Then Exit Sub

            For h As Integer = 0 To otherdataset.Tables("payment_method").Rows.Count - 1
                Dim LBLNAME As String = ParentControlother.Controls("lblo" & h.ToString()).Text
                Dim AMT As String = othertxtctrl.Controls("pay" & h.ToString()).Text
                AddUpdateParams(cmd, "O", LBLNAME, "", "", AMT, TextBox11.Text, "lblo" & h.ToString(), "", "pay" & h.ToString())
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            MsgBox("UpdateOtherPayments: " & ex.Message, "UpdateOtherPayments", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same parameter set as AddInsertParams for the update procedure, so the two lists
    ''' must stay aligned with the procedures' parameter names.
    ''' </summary>
    Private Sub AddUpdateParams(cmd As SqlCommand, colleType As String, code As String, qty As Object, rate As Object, amt As Object, total As Object, lblName As String, txtQtyName As String, txtAmtName As String)
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@User_id", Cid.Text)
        cmd.Parameters.AddWithValue("@User_Name", cname.Text)
        cmd.Parameters.AddWithValue("@Pos_id", pid.Text)
        cmd.Parameters.AddWithValue("@Shift_id", shifttxt.Text)
        cmd.Parameters.AddWithValue("@ddate", dformat)
        cmd.Parameters.AddWithValue("@code", code)
        cmd.Parameters.AddWithValue("@QTY", qty)
        cmd.Parameters.AddWithValue("@RATE", rate)
        cmd.Parameters.AddWithValue("@AMT", amt)
        cmd.Parameters.AddWithValue("@colle_Type", colleType)
        cmd.Parameters.AddWithValue("@colle_Id", FLAOT_ID)
        cmd.Parameters.AddWithValue("@Total_amt", total)
        cmd.Parameters.AddWithValue("@LBLNAME", lblName)
        cmd.Parameters.AddWithValue("@TXTQNAME", txtQtyName)
        cmd.Parameters.AddWithValue("@txtamtname", txtAmtName)
    End Sub

    ''' <summary>
    ''' Closes the form without setting a DialogResult.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets Cancel before closing, so a caller using ShowDialog sees that nothing was saved here.
    ''' </summary>
    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Asc of a character is never negative, so the first test swallows every typed key. Only
    ''' Backspace (code 8) is let through again, which leaves the list as the way to pick a user.
    ''' </summary>
    Private Sub Cid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Cid.KeyPress

        If Asc(e.KeyChar) > -1 Or (Asc(e.KeyChar) > 300) Then

            e.Handled = True

        End If

        If Asc(e.KeyChar) = 8 Then
            e.Handled = False

        End If

    End Sub

    ''' <summary>
    ''' Same key rule as Cid_KeyPress: typed characters are swallowed except Backspace.
    ''' </summary>
    Private Sub pid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles pid.KeyPress

        If Asc(e.KeyChar) > -1 Or (Asc(e.KeyChar) > 300) Then

            e.Handled = True

        End If

        If Asc(e.KeyChar) = 8 Then
            e.Handled = False

        End If
    End Sub

    ''' <summary>
    ''' Same key rule again, for the shift field.
    ''' </summary>
    Private Sub shifttxt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles shifttxt.KeyPress

        If Asc(e.KeyChar) > -1 Or (Asc(e.KeyChar) > 300) Then

            e.Handled = True

        End If

        If Asc(e.KeyChar) = 8 Then
            e.Handled = False

        End If
    End Sub

    ''' <summary>
    ''' Looks up the chosen user id's name into cname; an unknown id leaves the previous name in
    ''' place.
    ''' </summary>
    Private Sub Cid_Validated(sender As Object, e As EventArgs) Handles Cid.Validated
        If String.IsNullOrWhiteSpace(Cid.Text) Then Exit Sub

        Try
            Using con = GetConnection(60)
                Dim Query As String = "SELECT user_name FROM usermast WHERE user_id = @user_id"
                Using cmdGetUser As New SqlClient.SqlCommand(Query, con)
                    cmdGetUser.Parameters.AddWithValue("@user_id", Cid.Text.Trim())

                    Using reader As SqlClient.SqlDataReader = cmdGetUser.ExecuteReader()
                        If reader.Read() Then
                            cname.Text = reader("user_name").ToString()
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Exception
            MsgBox("Cid_Validated: " & ex.Message, "Cid_Validated", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' manualSummaryTotalEntry becomes True once the user types into txt_total_amt, and the next
    ''' save consumes it. syncingManualSummaryTotal is True only while that typed total is copied
    ''' into TextBox19, which stops RefreshSelectedTotal from writing back.
    ''' </summary>
    Private manualSummaryTotalEntry As Boolean
    Private syncingManualSummaryTotal As Boolean

    ''' <summary>
    ''' Column widths in pixels for the row grids; ConfigureRowsGridColumns also adds them up for
    ''' each grid's minimum width.
    ''' </summary>
    Private Const DenominationLabelColumnWidth As Single = 170.0F
    Private Const RowOperatorColumnWidth As Single = 28.0F
    Private Const RowQuantityColumnWidth As Single = 140.0F
    Private Const RowAmountColumnWidth As Single = 220.0F
    Private Const PaymentLabelColumnWidth As Single = 220.0F
    Private Const PaymentAmountColumnWidth As Single = 220.0F

    ''' <summary>
    ''' The Focused test treats only changes made while the box has focus as manual entry, and the
    ''' sync flag covers the copy back. Typing zeros the cash denominations at once. For example,
    ''' typing 500 clears every Cash and VALC box, so the save writes one 500 × 1 default-currency
    ''' row.
    ''' </summary>
    Private Sub TextBox5_TextChanged(sender As Object, e As EventArgs) Handles txt_total_amt.TextChanged
        If syncingManualSummaryTotal Then Exit Sub

        If txt_total_amt.Focused Then
            manualSummaryTotalEntry = True
            ClearLocalCashDenominationInputs()
        End If
    End Sub

    ''' <summary>
    ''' Non-numeric text is reported, replaced with 0 and refocused.
    ''' </summary>
    Private Sub txt_total_amt_Validating(sender As Object, e As CancelEventArgs) Handles txt_total_amt.Validating
        If Not IsNumeric(txt_total_amt.Text) Then
            MsgBox("Please,enter numeric value!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_total_amt.Text = 0
            txt_total_amt.Focus()
        End If
    End Sub
End Class
