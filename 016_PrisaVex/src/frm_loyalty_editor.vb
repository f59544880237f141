''' <summary>
''' Edits one loyalty setup record and its rules, either as a discount scheme with amount thresholds
''' (mode 0) or as a points-per-payment-method scheme (mode 1). Opening with a code loads the
''' loyalty_master row and that mode's detail rows into a DataTable bound to the matching grid.
''' Opening without a code starts blank in points mode. The mode combo decides which single tab page
''' is shown and which grid is validated and saved. The isInitializing and suppressModeChanged flags
''' stop combo changes made by code from reloading grids partway through setup. Saving runs in one
''' transaction that writes the master row, clears both detail tables for the code, then reinserts
''' only the current mode's rows.
''' </summary>
Public Class frm_loyalty_editor
    Inherits MyFrmStyle

    ''' <summary>
    ''' Tables currently bound to dg_details and dg_discount_details. They are replaced only through
    ''' BindGridData, so each old table is disposed after the grid has let go of it, and both are
    ''' released when the form closes.
    ''' </summary>
    Private pointsDetailsData As DataTable
    Private discountDetailsData As DataTable
    ''' <summary>
    ''' True only while the Load handler runs, so the mode-change handler ignores combo changes made
    ''' during setup.
    ''' </summary>
    Private isInitializing As Boolean
    ''' <summary>
    ''' Set around code that assigns cmb_card_mode.SelectedIndex itself. This keeps the
    ''' SelectedIndexChanged handler from rebuilding tabs and grids before the caller runs
    ''' ApplyLoyaltyMode with the arguments it wants.
    ''' </summary>
    Private suppressModeChanged As Boolean
    ''' <summary>
    ''' Code passed by the caller; empty means a new setup, and Load uses it to choose between a
    ''' blank editor and loading a record.
    ''' </summary>
    Private editorLoyaltyCode As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal loyaltyCode As String)
        Me.New()
        ' A Nothing code becomes empty, so the form opens as a new setup.
        editorLoyaltyCode = If(loyaltyCode, "").Trim()
    End Sub

    '===================================================================================================================

    Private Sub frm_loyalty_editor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The flag stays set for the whole load, so combo changes made by ClearEditor or
        ' LoadLoyaltyForEdit do not trigger ApplyLoyaltyMode; Finally clears it even when loading
        ' throws.
        isInitializing = True
        Try
            If editorLoyaltyCode = "" Then
                ClearEditor()
            ElseIf Not LoadLoyaltyForEdit(editorLoyaltyCode) Then
                ' When the record is missing or the read fails, a message has already been shown;
                ' the form closes with Cancel so the caller can tell nothing was edited.
                DialogResult = DialogResult.Cancel
                Close()
            End If
        Finally
            isInitializing = False
        End Try
    End Sub

    ''' <summary>
    ''' Resets every input to a new-setup state: points mode (index 1), fresh empty tables for both
    ''' grids, and the points tab shown.
    ''' </summary>
    Private Sub ClearEditor()
        suppressModeChanged = True
        Try
            txt_code.Text = ""
            txt_name.Text = ""
            nm_discount.Value = 0D
            cmb_card_mode.SelectedIndex = 1
        Finally
            suppressModeChanged = False
        End Try

        ' Both grids get fresh empty tables here, unlike the Ensure methods, which keep an
        ' existing table. Styling follows binding because the Configure methods adjust the columns
        ' that binding creates.
        BindGridData(dg_details, pointsDetailsData, CreatePointsDetailsTable())
        BindGridData(dg_discount_details, discountDetailsData, CreateDiscountDetailsTable())
        ConfigureDetailsGrid()
        ConfigureDiscountGrid()
        ' With loadExistingData False, this only ensures the points table exists, which it now
        ' does, so no database read happens for a new setup.
        ApplyLoyaltyMode(1, "", False)
        txt_name.Focus()
    End Sub

    ''' <summary>
    ''' Replaces the points grid's table with the loyalty_details rows for the code. With a blank
    ''' code (an unsaved setup), it keeps whatever table is bound and creates an empty one only if
    ''' none exists.
    ''' </summary>
    Private Sub LoadDetails(ByVal loyaltyCode As String)
        Try
            If String.IsNullOrWhiteSpace(loyaltyCode) Then
                EnsurePointsDetailsTable()
                Exit Sub
            End If

            Dim data As DataTable = CreatePointsDetailsTable()

            Using con As SqlClient.SqlConnection = GetConnection(60)

                ' The Method column is a display name looked up from curr_master for type 'O' rows
                ' and from payment_method for type 'P' rows; any other type gives NULL.
                ' method_type and method_code are kept for saving and hidden in the grid.
                Using cmd As New SqlClient.SqlCommand("select method_type, method_code, (case when method_type = 'O' then (select name from curr_master where code = method_code) when method_type = 'P' then (select name from payment_method where code = method_code) end) as Method, perc as Percentage from loyalty_details where loyalty_code = @loyalty_code;", con)
                    cmd.Parameters.Add("@loyalty_code", SqlDbType.VarChar, 50).Value = loyaltyCode

                    Using adap As New SqlClient.SqlDataAdapter(cmd)
                        ' Filling the table that already has the declared columns means the grid
                        ' sees the same column names and types whether or not any rows come back.
                        adap.Fill(data)
                    End Using
                End Using
            End Using

            ' Binding happens only after a successful fill; on a database error the previous table
            ' stays bound and the message is shown instead.
            BindGridData(dg_details, pointsDetailsData, data)
            ConfigureDetailsGrid()

        Catch ex As Exception
            Code.MsgBox(ex.Message, MsgBoxStyle.Critical, "Error", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as LoadDetails, for loyalty_discount_details: amount thresholds (amt, shown as
    ''' '&gt;= Amount') with their discount amounts (disc_amt).
    ''' </summary>
    Private Sub LoadDiscountDetails(ByVal loyaltyCode As String)
        Try
            If String.IsNullOrWhiteSpace(loyaltyCode) Then
                EnsureDiscountDetailsTable()
                Exit Sub
            End If

            Dim data As DataTable = CreateDiscountDetailsTable()

            Using con As SqlClient.SqlConnection = GetConnection(60)

                Using cmd As New SqlClient.SqlCommand("select loyalty_code, amt, disc_amt from loyalty_discount_details where loyalty_code = @loyalty_code;", con)
                    cmd.Parameters.Add("@loyalty_code", SqlDbType.VarChar, 50).Value = loyaltyCode

                    Using adap As New SqlClient.SqlDataAdapter(cmd)
                        adap.Fill(data)
                    End Using
                End Using
            End Using

            BindGridData(dg_discount_details, discountDetailsData, data)
            ConfigureDiscountGrid()

        Catch ex As Exception
            Code.MsgBox(ex.Message, MsgBoxStyle.Critical, "Error", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Empty schema for the points grid. Column names must match the query aliases in LoadDetails
    ''' and the names read by validation, saving and btn_add_Click.
    ''' </summary>
    Private Shared Function CreatePointsDetailsTable() As DataTable
        Dim data As New DataTable("loyalty_details")
        data.Columns.Add("method_type", GetType(String))
        data.Columns.Add("method_code", GetType(String))
        data.Columns.Add("Method", GetType(String))
        data.Columns.Add("Percentage", GetType(Decimal))
        Return data
    End Function

    ''' <summary>
    ''' Empty schema for the discount grid. loyalty_code is carried along but hidden, and saving
    ''' takes the code from the master record rather than from this column.
    ''' </summary>
    Private Shared Function CreateDiscountDetailsTable() As DataTable
        Dim data As New DataTable("loyalty_discount_details")
        data.Columns.Add("loyalty_code", GetType(String))
        data.Columns.Add("amt", GetType(Decimal))
        data.Columns.Add("disc_amt", GetType(Decimal))
        Return data
    End Function

    ''' <summary>
    ''' Swaps the table behind a grid: the grid is unbound first, the ByRef field is pointed at the
    ''' new table, the grid is rebound, and only then is the old table disposed, so the grid never
    ''' holds a disposed source. Passing the bound table as newData would dispose it, so every
    ''' caller passes a newly created table.
    ''' </summary>
    Private Shared Sub BindGridData(ByVal grid As DataGridView, ByRef currentData As DataTable, ByVal newData As DataTable)
        Dim oldData As DataTable = currentData
        grid.DataSource = Nothing
        currentData = newData
        grid.DataSource = currentData
        If oldData IsNot Nothing Then oldData.Dispose()
    End Sub

    ''' <summary>
    ''' Runs after each rebind, since rebinding replaces the generated columns and drops their
    ''' visibility, read-only and format settings. The Contains checks let it run on any table
    ''' shape.
    ''' </summary>
    Private Sub ConfigureDetailsGrid()
        StyleBootstrapGrid(dg_details)
        dg_details.RowTemplate.Height = 28
        dg_details.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dg_details.MultiSelect = False

        ' Type and code are hidden but stay in the bound row, where validation and saving read
        ' them.
        If dg_details.Columns.Contains("method_type") Then dg_details.Columns("method_type").Visible = False
        If dg_details.Columns.Contains("method_code") Then dg_details.Columns("method_code").Visible = False
        ' The name is looked up rather than typed, which leaves only Percentage for editing.
        If dg_details.Columns.Contains("Method") Then dg_details.Columns("Method").ReadOnly = True

        If dg_details.Columns.Contains("Percentage") Then
            dg_details.Columns("Percentage").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' N3 shows three decimals, matching the scale of 3 that AddDecimalParameter uses when
            ' saving.
            dg_details.Columns("Percentage").DefaultCellStyle.Format = "N3"
        End If
    End Sub

    Private Sub ConfigureDiscountGrid()
        StyleBootstrapGrid(dg_discount_details)
        dg_discount_details.RowTemplate.Height = 28
        dg_discount_details.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dg_discount_details.MultiSelect = False

        ' The code column is hidden; rows are saved under the master code instead.
        If dg_discount_details.Columns.Contains("loyalty_code") Then dg_discount_details.Columns("loyalty_code").Visible = False

        If dg_discount_details.Columns.Contains("amt") Then
            ' The header labels amt as a lower bound ('>= Amount').
            dg_discount_details.Columns("amt").HeaderText = ">= Amount"
            dg_discount_details.Columns("amt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dg_discount_details.Columns("amt").DefaultCellStyle.Format = "N3"
        End If

        If dg_discount_details.Columns.Contains("disc_amt") Then
            dg_discount_details.Columns("disc_amt").HeaderText = "Discount Amount"
            dg_discount_details.Columns("disc_amt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dg_discount_details.Columns("disc_amt").DefaultCellStyle.Format = "N3"
        End If
    End Sub

    ''' <summary>
    ''' Applies the shared flat look to a grid: white body, dark header row, light blue selection
    ''' and faint alternating rows. Header visual styles are turned off so the custom header colours
    ''' take effect.
    ''' </summary>
    Private Shared Sub StyleBootstrapGrid(ByVal grid As DataGridView)
        If grid Is Nothing Then Exit Sub

        grid.BackgroundColor = Color.White
        grid.BorderStyle = BorderStyle.None
        grid.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        grid.EnableHeadersVisualStyles = False
        grid.GridColor = Color.FromArgb(226, 232, 240)
        grid.RowHeadersVisible = False
        grid.ColumnHeadersHeight = 34
        grid.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(31, 41, 55)
        grid.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        grid.ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.FromArgb(31, 41, 55)
        grid.ColumnHeadersDefaultCellStyle.SelectionForeColor = Color.White
        grid.ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 9.0!, FontStyle.Bold)
        grid.DefaultCellStyle.BackColor = Color.White
        grid.DefaultCellStyle.ForeColor = Color.FromArgb(15, 23, 42)
        grid.DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
        grid.DefaultCellStyle.SelectionForeColor = Color.FromArgb(15, 23, 42)
        grid.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
    End Sub

    ''' <summary>
    ''' Binds an empty points table only when none exists, so rows typed into an unsaved setup
    ''' survive switching the mode away and back.
    ''' </summary>
    Private Sub EnsurePointsDetailsTable()
        If pointsDetailsData IsNot Nothing Then Exit Sub
        BindGridData(dg_details, pointsDetailsData, CreatePointsDetailsTable())
        ConfigureDetailsGrid()
    End Sub

    ''' <summary>
    ''' Same guard for the discount table.
    ''' </summary>
    Private Sub EnsureDiscountDetailsTable()
        If discountDetailsData IsNot Nothing Then Exit Sub
        BindGridData(dg_discount_details, discountDetailsData, CreateDiscountDetailsTable())
        ConfigureDiscountGrid()
    End Sub

    ''' <summary>
    ''' Fills the editor from one loyalty_master row and then loads that mode's details. It returns
    ''' False, after showing a message, when the row is missing or any error occurs, and Load then
    ''' closes the form.
    ''' </summary>
    Private Function LoadLoyaltyForEdit(ByVal loyaltyCode As String) As Boolean
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                Using cmd As New SqlClient.SqlCommand("select top 1 loyalty_code, name, mode, disc_amt from loyalty_master where loyalty_code = @loyalty_code;", con)
                    cmd.Parameters.Add("@loyalty_code", SqlDbType.VarChar, 50).Value = loyaltyCode

                    Using reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        If Not reader.Read() Then
                            Code.MsgBox("Selected loyalty setup was not found.", MsgBoxStyle.Exclamation, "Loyalty Setup", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Return False
                        End If

                        Dim mode As Integer = 1
                        ' Integer.TryParse writes 0 when the text does not parse, so such a value
                        ' opens in mode 0. A parsed value other than 0 or 1, e.g. 5, becomes 1,
                        ' because the value is used directly as the combo index.
                        Integer.TryParse(IsNull(reader("mode"), "1").ToString(), mode)
                        If mode <> 0 AndAlso mode <> 1 Then mode = 1
                        Dim fixedDiscountPercent As Decimal = 0D
                        ' Unparseable text leaves the percentage at 0, for the same TryParse
                        ' reason.
                        Decimal.TryParse(IsNull(reader("disc_amt"), "0").ToString(), fixedDiscountPercent)
                        ' Clamped into the NumericUpDown's range because assigning a Value outside
                        ' Minimum..Maximum throws; with a Maximum of 100, a stored 150 would show
                        ' as 100.
                        fixedDiscountPercent = Math.Max(nm_discount.Minimum, Math.Min(nm_discount.Maximum, fixedDiscountPercent))

                        ' Suppressed so that setting SelectedIndex does not run ApplyLoyaltyMode
                        ' with txt_code before it is called explicitly below with the requested
                        ' code.
                        suppressModeChanged = True
                        Try
                            txt_code.Text = IsNull(reader("loyalty_code"), "").ToString().Trim()
                            txt_name.Text = IsNull(reader("name"), "").ToString().Trim()
                            nm_discount.Value = fixedDiscountPercent
                            cmb_card_mode.SelectedIndex = mode
                        Finally
                            suppressModeChanged = False
                        End Try
                        ' Shows the tab for the stored mode and loads its detail rows from the
                        ' database; the other mode's grid is left unloaded.
                        ApplyLoyaltyMode(mode, loyaltyCode, True)
                        txt_name.Focus()
                        ' Returning inside the Using blocks still disposes the reader, the command
                        ' and the connection.
                        Return True
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox(ex.Message, MsgBoxStyle.Critical, "Loyalty Setup", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows exactly one tab page: TabPage1 with the discount grid for mode 0, or TabPage2 with the
    ''' points grid for any other value. With loadExistingData, that grid is reloaded from the
    ''' database for loyaltyCode, discarding unsaved edits in it; otherwise an existing table is
    ''' kept as is.
    ''' </summary>
    Private Sub ApplyLoyaltyMode(ByVal mode As Integer, ByVal loyaltyCode As String, ByVal loadExistingData As Boolean)
        ' Layout is suspended while pages are removed and re-added; Finally resumes it whatever
        ' happens in between.
        TabControl1.SuspendLayout()
        Try
            ' Clearing first means the other mode's page cannot be reached, so only one mode's
            ' rules can be edited at a time.
            TabControl1.TabPages.Clear()

            Select Case mode
                Case 0
                    TabControl1.TabPages.Add(TabPage1)
                    TabControl1.SelectedTab = TabPage1
                    If loadExistingData Then
                        LoadDiscountDetails(loyaltyCode)
                    Else
                        EnsureDiscountDetailsTable()
                    End If
                Case Else
                    TabControl1.TabPages.Add(TabPage2)
                    TabControl1.SelectedTab = TabPage2
                    If loadExistingData Then
                        LoadDetails(loyaltyCode)
                    Else
                        EnsurePointsDetailsTable()
                    End If
            End Select
        Finally
            TabControl1.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Save handler: validates, writes the master row and the current mode's rules in one
    ''' transaction, then closes with OK.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            ' Commits any cell still being edited, so validation and saving read the typed value
            ' after CellParsing has clamped it.
            dg_details.EndEdit()
            dg_discount_details.EndEdit()

            Dim validationMessage As String = ""
            If Not ValidateLoyaltySetup(validationMessage) Then
                Code.MsgBox(validationMessage, MsgBoxStyle.Exclamation, "Loyalty Setup", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim RetV As String = txt_code.Text.Trim()
            ' A blank code means a new setup, so a code is generated with the prefix LOY before
            ' saving. txt_code stays blank until after the commit, so the test below still picks
            ' insert.
            If IsNull(RetV, "") = "" Then RetV = Auto_Generate("LOY")

            Using con As SqlClient.SqlConnection = GetConnection(60)
                Using tran As SqlClient.SqlTransaction = con.BeginTransaction()
                    Using cmd As New SqlClient.SqlCommand("", con, tran)
                        cmd.CommandType = CommandType.Text
                        cmd.CommandTimeout = 0

                        Dim sql As String
                        ' Insert versus update is decided by whether the form already had a code,
                        ' not by whether the row exists in the database.
                        If txt_code.Text.Trim() = "" Then
                            sql = "insert into loyalty_master (loyalty_code, name,mode,disc_amt) values (@loyalty_code, @name,@mode,@disc_amt);"
                        Else
                            sql = "update loyalty_master set name=@name,mode=@mode,disc_amt=@disc_amt where loyalty_code=@loyalty_code;"
                        End If

                        ' Both detail tables are cleared for the code whatever the mode, so saving
                        ' in one mode removes any rules stored under the other; the current mode's
                        ' rows are reinserted below.
                        sql += "delete loyalty_details where loyalty_code=@loyalty_code;delete loyalty_discount_details where loyalty_code=@loyalty_code;"
                        cmd.CommandText = sql
                        cmd.Parameters.Clear()

                        cmd.Parameters.Add("@loyalty_code", SqlDbType.VarChar, 50).Value = RetV
                        cmd.Parameters.Add("@name", SqlDbType.NVarChar, 200).Value = txt_name.Text.Trim()
                        ' The combo index is stored as the mode, so the combo's item order must
                        ' stay 0 for discount rules and 1 for points rules.
                        cmd.Parameters.Add("@mode", SqlDbType.Int).Value = cmb_card_mode.SelectedIndex
                        ' The fixed discount percentage is stored in both modes.
                        AddDecimalParameter(cmd, "@disc_amt", nm_discount.Value)

                        cmd.ExecuteNonQuery()

                        ' The same command and transaction are handed on; each helper replaces the
                        ' command text and parameters.
                        Select Case cmb_card_mode.SelectedIndex
                            Case 0
                                SaveDiscountDetails(cmd, RetV)
                            Case 1
                                SavePointsDetails(cmd, RetV)
                        End Select

                        ' If anything above throws, Commit is skipped, and disposing the
                        ' uncommitted transaction rolls back the master write and the deletes.
                        tran.Commit()
                    End Using
                End Using
            End Using

            ' Shows the final code, generated or not, before closing.
            txt_code.Text = RetV
            Code.MsgBox("Successfully saved loyalty setup.", MsgBoxStyle.Information, "Loyalty Setup", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            DialogResult = DialogResult.OK
            Close()

        Catch ex As Data.SqlClient.SqlException
            Code.MsgBox(ex.Message, "error", vbOKOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Catch ex As System.Exception
            Code.MsgBox(ex.Message, "error", vbOKOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the header fields, then hands off to the current mode's rule check. On failure it
    ''' fills message, focuses the offending control and returns False, leaving the caller to show
    ''' the message.
    ''' </summary>
    Private Function ValidateLoyaltySetup(ByRef message As String) As Boolean
        message = ""

        If txt_name.Text.Trim() = "" Then
            message = "Please enter loyalty name."
            txt_name.Focus()
            Return False
        End If

        If cmb_card_mode.SelectedIndex < 0 Then
            message = "Please select loyalty mode."
            cmb_card_mode.Focus()
            Return False
        End If

        ' Bounds are inclusive: 0 and 100 pass, 100.5 fails.
        If nm_discount.Value < 0D OrElse nm_discount.Value > 100D Then
            message = "Fixed discount percentage must be between 0 and 100."
            nm_discount.Focus()
            Return False
        End If

        Select Case cmb_card_mode.SelectedIndex
            Case 0
                Return ValidateDiscountSetup(message)
            Case 1
                Return ValidatePointsSetup(message)
            Case Else
                message = "Unsupported loyalty mode."
                cmb_card_mode.Focus()
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Checks the discount rules. A row with both cells empty is skipped as blank; otherwise amt
    ''' and disc_amt must both be positive, and amt values must be unique. When there are no rules,
    ''' a non-zero fixed percentage is required.
    ''' </summary>
    Private Function ValidateDiscountSetup(ByRef message As String) As Boolean
        Dim amountKeys As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim savedRows As Integer = 0

        If Not dg_discount_details.Columns.Contains("amt") OrElse Not dg_discount_details.Columns.Contains("disc_amt") Then
            message = "Discount setup grid is not ready."
            Return False
        End If

        For Each row As DataGridViewRow In dg_discount_details.Rows
            If row Is Nothing OrElse row.IsNewRow Then Continue For

            Dim amtVal As Decimal = 0D
            Dim discVal As Decimal = 0D
            Dim hasAmt As Boolean = TryGridDecimal(row, "amt", amtVal)
            Dim hasDisc As Boolean = TryGridDecimal(row, "disc_amt", discVal)

            ' CellParsing turns unparseable or negative input into 0, so such a cell counts as
            ' present and fails the checks below; e.g. typing -5 in amt gives 0 and the 'greater
            ' than zero' message.
            If Not hasAmt AndAlso Not hasDisc Then Continue For

            If Not hasAmt OrElse amtVal <= 0D Then
                message = "Discount setup amount must be greater than zero."
                FocusGridCell(dg_discount_details, row.Index, "amt")
                Return False
            End If

            If Not hasDisc OrElse discVal <= 0D Then
                message = "Discount amount must be greater than zero."
                FocusGridCell(dg_discount_details, row.Index, "disc_amt")
                Return False
            End If

            ' Thresholds are compared after rounding to three decimals, e.g. 5.0004 and 5.0001
            ' both become 5.000 and are rejected as duplicates.
            Dim amountKey As String = Math.Round(amtVal, 3, MidpointRounding.AwayFromZero).ToString()
            If Not amountKeys.Add(amountKey) Then
                message = "Duplicate discount amount threshold is not allowed."
                FocusGridCell(dg_discount_details, row.Index, "amt")
                Return False
            End If

            savedRows += 1
        Next

        ' A fixed percentage alone, or rules alone, is enough.
        If nm_discount.Value = 0D AndAlso savedRows = 0 Then
            message = "Enter a fixed discount percentage or at least one discount amount rule."
            nm_discount.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Checks the points rules. Each non-blank row needs a code, a type of O or P, a method still
    ''' in the current eligible list, a percentage above 0 and at most 100, and a unique type|code
    ''' pair. At least one such row must remain.
    ''' </summary>
    Private Function ValidatePointsSetup(ByRef message As String) As Boolean
        ' The eligible list is rebuilt here, so a method that became ineligible after it was added
        ' to the grid is rejected.
        Dim availableMethods As List(Of PaymentMethodInfo) = LoadLoyaltyEarnPaymentMethods()
        If availableMethods.Count = 0 Then
            message = "No active payment methods are available for loyalty points setup."
            Return False
        End If

        If Not dg_details.Columns.Contains("method_type") OrElse Not dg_details.Columns.Contains("method_code") OrElse Not dg_details.Columns.Contains("Percentage") Then
            message = "Points setup grid is not ready."
            Return False
        End If

        Dim keys As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim savedRows As Integer = 0

        For Each row As DataGridViewRow In dg_details.Rows
            If row Is Nothing OrElse row.IsNewRow Then Continue For

            Dim methodCode As String = GridText(row, "method_code")
            ' The stored type is normalised: C becomes O, and other values pass through trimmed
            ' and upper-cased.
            Dim methodType As String = NormalizeLoyaltySetupMethodType(GridText(row, "method_type"))
            Dim methodName As String = GridText(row, "Method")
            Dim percentage As Decimal = 0D
            Dim hasPercentage As Boolean = TryGridDecimal(row, "Percentage", percentage)

            ' A row with no code, no name and no percentage is treated as blank and ignored.
            If methodCode = "" AndAlso methodName = "" AndAlso Not hasPercentage Then Continue For

            If methodCode = "" Then
                message = "Payment method code is missing."
                FocusGridCell(dg_details, row.Index, "Method")
                Return False
            End If

            If methodType <> "O" AndAlso methodType <> "P" Then
                message = "Payment method type is invalid for loyalty setup."
                FocusGridCell(dg_details, row.Index, "Method")
                Return False
            End If

            ' The match uses the type that LoyaltySetupMethodType gives each available method,
            ' compared with this row's normalised type.
            If Not IsAllowedLoyaltyEarnMethod(methodCode, methodType, availableMethods) Then
                message = "Payment method '" & methodCode & "' is inactive or cannot be used for loyalty earning rules."
                FocusGridCell(dg_details, row.Index, "Method")
                Return False
            End If

            ' btn_add_Click adds rows with Percentage 0, so the user must enter a value; 0 fails
            ' here and 100 passes.
            If Not hasPercentage OrElse percentage <= 0D OrElse percentage > 100D Then
                message = "Loyalty points percentage must be greater than zero and not more than 100."
                FocusGridCell(dg_details, row.Index, "Percentage")
                Return False
            End If

            ' The key joins type and code, so the same code under O and under P counts as two
            ' rules.
            Dim ruleKey As String = methodType & "|" & methodCode
            If Not keys.Add(ruleKey) Then
                message = "Duplicate payment method rule is not allowed."
                FocusGridCell(dg_details, row.Index, "Method")
                Return False
            End If

            savedRows += 1
        Next

        If savedRows = 0 Then
            message = "Add at least one payment method with a valid loyalty points percentage."
            btn_add.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Inserts one loyalty_discount_details row for each grid row with positive amt and disc_amt,
    ''' reusing the transaction's command. Rows that validation would reject are skipped here rather
    ''' than raising an error.
    ''' </summary>
    Private Sub SaveDiscountDetails(ByVal cmd As SqlClient.SqlCommand, ByVal loyaltyCode As String)
        cmd.CommandText = "insert into loyalty_discount_details (loyalty_code, amt,disc_amt) values (@loyalty_code, @amt,@disc_amt);"
        cmd.Parameters.Clear()
        cmd.Parameters.Add("@loyalty_code", SqlDbType.VarChar, 50).Value = loyaltyCode
        ' Parameters are created once with placeholder values, and only their values change for
        ' each row.
        AddDecimalParameter(cmd, "@amt", 0D)
        AddDecimalParameter(cmd, "@disc_amt", 0D)

        For Each row As DataGridViewRow In dg_discount_details.Rows
            If row Is Nothing OrElse row.IsNewRow Then Continue For

            Dim amtVal As Decimal = 0D
            Dim discVal As Decimal = 0D
            If Not TryGridDecimal(row, "amt", amtVal) Then Continue For
            If Not TryGridDecimal(row, "disc_amt", discVal) Then Continue For
            If amtVal <= 0D OrElse discVal <= 0D Then Continue For

            cmd.Parameters("@amt").Value = amtVal
            cmd.Parameters("@disc_amt").Value = discVal
            cmd.ExecuteNonQuery()
        Next
    End Sub

    ''' <summary>
    ''' Inserts one loyalty_details row for each grid row with a positive percentage, storing the
    ''' normalised type. Code and type are written as read from the grid, since validation has
    ''' already checked them.
    ''' </summary>
    Private Sub SavePointsDetails(ByVal cmd As SqlClient.SqlCommand, ByVal loyaltyCode As String)
        cmd.CommandText = "insert into loyalty_details (loyalty_code, method_code, perc, method_type) values (@loyalty_code, @method_code, @perc, @method_type);"
        cmd.Parameters.Clear()
        cmd.Parameters.Add("@loyalty_code", SqlDbType.VarChar, 50).Value = loyaltyCode
        cmd.Parameters.Add("@method_code", SqlDbType.VarChar, 50)
        AddDecimalParameter(cmd, "@perc", 0D)
        cmd.Parameters.Add("@method_type", SqlDbType.VarChar, 50)

        For Each row As DataGridViewRow In dg_details.Rows
            If row Is Nothing OrElse row.IsNewRow Then Continue For

            Dim perc As Decimal = 0D
            If Not TryGridDecimal(row, "Percentage", perc) Then Continue For
            If perc <= 0D Then Continue For

            cmd.Parameters("@method_code").Value = GridText(row, "method_code")
            cmd.Parameters("@perc").Value = perc
            cmd.Parameters("@method_type").Value = NormalizeLoyaltySetupMethodType(GridText(row, "method_type"))
            cmd.ExecuteNonQuery()
        Next
    End Sub

    ''' <summary>
    ''' Adds a parameter typed as decimal(18,3), matching the three-decimal display format of the
    ''' grids.
    ''' </summary>
    Private Shared Sub AddDecimalParameter(ByVal cmd As SqlClient.SqlCommand, ByVal name As String, ByVal value As Decimal)
        Dim p As SqlClient.SqlParameter = cmd.Parameters.Add(name, SqlDbType.Decimal)
        p.Precision = 18
        p.Scale = 3
        p.Value = value
    End Sub

    ''' <summary>
    ''' True when the points table already holds a non-deleted row with this code and, when a type
    ''' is given, the same normalised type; codes and types compare case-insensitively. An empty
    ''' code returns False.
    ''' </summary>
    Private Function IsRuleAdded(ByVal methodType As String, ByVal modeCode As String) As Boolean
        Dim key As String = (If(modeCode, "")).Trim()
        Dim typeValue As String = NormalizeLoyaltySetupMethodType(methodType)
        If key = "" Then Return False

        Dim data As DataTable = GetSelectedDetailsTable()
        If data Is Nothing OrElse Not data.Columns.Contains("method_code") Then Return False

        For Each row As DataRow In data.Rows
            ' Deleted rows are skipped because reading their current values throws.
            If row.RowState = DataRowState.Deleted Then Continue For
            ' An empty type, or a table without method_type, matches on the code alone.
            If typeValue <> "" AndAlso data.Columns.Contains("method_type") Then
                Dim existingType As String = NormalizeLoyaltySetupMethodType(IsNull(row("method_type"), "").ToString())
                If Not String.Equals(existingType, typeValue, StringComparison.OrdinalIgnoreCase) Then Continue For
            End If
            If String.Equals(IsNull(row("method_code"), "").ToString().Trim(), key, StringComparison.OrdinalIgnoreCase) Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns the trimmed text of a named cell, or an empty string for a missing row, a row not in
    ''' a grid, or an unknown column.
    ''' </summary>
    Private Shared Function GridText(ByVal row As DataGridViewRow, ByVal columnName As String) As String
        If row Is Nothing OrElse row.DataGridView Is Nothing Then Return ""
        If Not row.DataGridView.Columns.Contains(columnName) Then Return ""
        Return IsNull(row.Cells(columnName).Value, "").ToString().Trim()
    End Function

    ''' <summary>
    ''' Reads a cell as a Decimal. It returns False for a missing column, Nothing, DBNull or blank
    ''' text; otherwise it returns the result of Decimal.TryParse on the trimmed text in the current
    ''' culture. value is 0 whenever it returns False.
    ''' </summary>
    Private Shared Function TryGridDecimal(ByVal row As DataGridViewRow, ByVal columnName As String, ByRef value As Decimal) As Boolean
        value = 0D
        If row Is Nothing OrElse row.DataGridView Is Nothing Then Return False
        If Not row.DataGridView.Columns.Contains(columnName) Then Return False

        Dim raw As Object = row.Cells(columnName).Value
        If raw Is Nothing OrElse raw Is DBNull.Value Then Return False

        Dim text As String = raw.ToString().Trim()
        If text = "" Then Return False

        Return Decimal.TryParse(text, value)
    End Function

    ''' <summary>
    ''' Trims and upper-cases a stored or grid type and maps C to O. Every other value, including O,
    ''' P and unknown types, comes back unchanged apart from case and spacing, e.g. ' p ' gives 'P'.
    ''' </summary>
    Private Shared Function NormalizeLoyaltySetupMethodType(ByVal value As String) As String
        Dim methodType As String = (If(value, "")).Trim().ToUpperInvariant()

        Select Case methodType
            Case "C"
                Return "O"
            Case "O", "P"
                Return methodType
            Case Else
                Return methodType
        End Select
    End Function

    ''' <summary>
    ''' A method is allowed when an available entry has the same trimmed code and the same type from
    ''' LoyaltySetupMethodType; both compare case-insensitively.
    ''' </summary>
    Private Function IsAllowedLoyaltyEarnMethod(ByVal methodCode As String, ByVal methodType As String, ByVal availableMethods As List(Of PaymentMethodInfo)) As Boolean
        If availableMethods Is Nothing Then Return False

        For Each method As PaymentMethodInfo In availableMethods
            If method Is Nothing Then Continue For
            If String.Equals((If(method.Code, "")).Trim(), methodCode, StringComparison.OrdinalIgnoreCase) AndAlso
               String.Equals(LoyaltySetupMethodType(method), methodType, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Moves the grid's current cell to the given row and column, and starts editing when both grid
    ''' and cell are editable. It returns quietly for a bad index, an unknown column or a hidden
    ''' cell, since a hidden cell cannot become the current cell.
    ''' </summary>
    Private Shared Sub FocusGridCell(ByVal grid As DataGridView, ByVal rowIndex As Integer, ByVal columnName As String)
        If grid Is Nothing Then Exit Sub
        If rowIndex < 0 OrElse rowIndex >= grid.Rows.Count Then Exit Sub
        If Not grid.Columns.Contains(columnName) Then Exit Sub

        Dim cell As DataGridViewCell = grid.Rows(rowIndex).Cells(columnName)
        If Not cell.Visible Then Exit Sub

        grid.CurrentCell = cell
        grid.Focus()
        If Not grid.ReadOnly AndAlso Not cell.ReadOnly Then grid.BeginEdit(True)
    End Sub

    ''' <summary>
    ''' Adds a points rule. It works only in points mode, the user picks from the eligible methods,
    ''' and a method already in the table is refused.
    ''' </summary>
    Private Sub btn_add_Click(sender As Object, e As EventArgs) Handles btn_add.Click
        Try
            If cmb_card_mode.SelectedIndex <> 1 Then
                Code.MsgBox("Payment methods can be added only in points mode.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim methods As List(Of PaymentMethodInfo) = LoadLoyaltyEarnPaymentMethods()
            If methods.Count = 0 Then
                Code.MsgBox("No active payment methods are available for loyalty points setup.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Using frm As New frmSelectPaymentMethod
                frm.PaymentMethodsSource = methods
                If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                ' A dialog that returns OK without a selection is treated as cancelled.
                If frm.SelectedPaymentMethod Is Nothing Then Exit Sub

                Dim methodCode As String = (If(frm.SelectedPaymentMethod.Code, "")).Trim()
                If methodCode = "" Then
                    Code.MsgBox("Selected payment method does not have a valid code.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                ' The row stores the type derived from the method, the same value validation later
                ' compares against the eligible list.
                Dim methodType As String = LoyaltySetupMethodType(frm.SelectedPaymentMethod)
                If IsRuleAdded(methodType, methodCode) Then
                    Code.MsgBox("Selected payment method is already added.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                ' The row goes into the bound DataTable, so the grid shows it through binding. The
                ' percentage starts at 0, and focus moves to that cell for entry.
                Dim data As DataTable = EnsureLoyaltyDetailsTable()
                Dim newRow As DataRow = data.NewRow()
                newRow("method_type") = methodType
                newRow("method_code") = methodCode
                newRow("Method") = LoyaltyPaymentMethodName(frm.SelectedPaymentMethod)
                newRow("Percentage") = 0D
                data.Rows.Add(newRow)
                FocusPercentageCell(methodCode)
            End Using
        Catch ex As Exception
            Code.MsgBox(ex.Message, MsgBoxStyle.Critical, "Add Payment Method", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Add, remove and duplicate checks work on the points table only; the discount grid is edited
    ''' directly.
    ''' </summary>
    Private Function GetSelectedDetailsTable() As DataTable
        Return pointsDetailsData
    End Function

    Private Function EnsureLoyaltyDetailsTable() As DataTable
        EnsurePointsDetailsTable()
        Return pointsDetailsData
    End Function

    ''' <summary>
    ''' Builds the list of methods that may earn points from the paymentMethods collection. It skips
    ''' entries without a code, with a mapped type other than O or P, or assigned to Customer or
    ''' L_Customer, and keeps the first of any duplicate type|code pair. It returns an empty list,
    ''' not Nothing, when the collection is missing.
    ''' </summary>
    Private Function LoadLoyaltyEarnPaymentMethods() As List(Of PaymentMethodInfo)
        Dim methods As New List(Of PaymentMethodInfo)()
        Dim keys As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        If paymentMethods Is Nothing Then
            Return methods
        End If

        For Each method As PaymentMethodInfo In paymentMethods
            If method Is Nothing Then Continue For

            Dim methodCode As String = (If(method.Code, "")).Trim()
            If methodCode = "" Then Continue For

            Dim methodType As String = LoyaltySetupMethodType(method)
            If methodType <> "O" AndAlso methodType <> "P" Then Continue For

            Dim assignedTo As String = (If(method.AssignTo, "")).Trim()
            ' The comparison ignores case, so 'customer' is excluded too.
            If String.Equals(assignedTo, "Customer", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(assignedTo, "L_Customer", StringComparison.OrdinalIgnoreCase) Then Continue For

            If Not keys.Add(methodType & "|" & methodCode) Then Continue For

            methods.Add(method)
        Next

        Return methods
    End Function

    ''' <summary>
    ''' Maps a method's TranType for loyalty rules: C becomes O, O and P both become P, and anything
    ''' else is returned trimmed and upper-cased, e.g. 'o' gives 'P'.
    ''' NormalizeLoyaltySetupMethodType, by contrast, leaves O as O.
    ''' </summary>
    Private Shared Function LoyaltySetupMethodType(ByVal method As PaymentMethodInfo) As String
        Dim t As String = (If(method.TranType, "")).Trim().ToUpperInvariant()
        If t = "C" Then Return "O"
        If t = "O" OrElse t = "P" Then Return "P"
        Return t
    End Function

    ''' <summary>
    ''' Display name for a new row: the trimmed name, or the trimmed code when the name is blank.
    ''' </summary>
    Private Shared Function LoyaltyPaymentMethodName(ByVal method As PaymentMethodInfo) As String
        Dim n As String = (If(method.Name, "")).Trim()
        If n <> "" Then Return n
        Return (If(method.Code, "")).Trim()
    End Function

    ''' <summary>
    ''' Selects the Percentage cell of the first grid row whose code matches and opens it for
    ''' editing, so the rate can be typed straight after adding.
    ''' </summary>
    Private Sub FocusPercentageCell(ByVal methodCode As String)
        If Not dg_details.Columns.Contains("Percentage") Then Exit Sub

        For Each row As DataGridViewRow In dg_details.Rows
            If row.IsNewRow Then Continue For
            If String.Equals(IsNull(row.Cells("method_code").Value, "").ToString().Trim(), methodCode, StringComparison.OrdinalIgnoreCase) Then
                dg_details.CurrentCell = row.Cells("Percentage")
                dg_details.BeginEdit(True)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes the current points row after confirmation. A bound row is deleted through its
    ''' DataRow so the DataTable stays the source; a row without a DataRowView is removed from the
    ''' grid directly.
    ''' </summary>
    Private Sub btn_remove_Click(sender As Object, e As EventArgs) Handles btn_remove.Click
        Dim data As DataTable = GetSelectedDetailsTable()
        Dim row As DataGridViewRow = dg_details.CurrentRow
        If data Is Nothing OrElse row Is Nothing OrElse row.IsNewRow Then Exit Sub

        If Code.MsgBox("Are you sure you want to remove the selected payment method?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Loyalty Setup", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Exit Sub

        Dim drv As DataRowView = TryCast(row.DataBoundItem, DataRowView)
        If drv IsNot Nothing Then
            ' Delete marks a loaded row as Deleted, which the grid hides and IsRuleAdded skips,
            ' and drops a newly added row outright.
            drv.Row.Delete()
        Else
            dg_details.Rows.Remove(row)
        End If
    End Sub

    ''' <summary>
    ''' Converts typed Percentage text to a Decimal clamped to 0..100: unparseable or negative input
    ''' becomes 0, and e.g. 150 becomes 100. Setting ParsingApplied tells the grid to use this value
    ''' instead of its own conversion.
    ''' </summary>
    Private Sub dg_details_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dg_details.CellParsing
        If Not dg_details.Columns.Contains("Percentage") Then Exit Sub
        If e.ColumnIndex <> dg_details.Columns("Percentage").Index Then Exit Sub

        Dim val As Decimal = 0D
        If Not Decimal.TryParse(Convert.ToString(e.Value), val) OrElse val < 0D Then
            val = 0D
        End If

        If val > 100D Then val = 100D
        e.Value = val
        e.ParsingApplied = True
    End Sub

    ''' <summary>
    ''' The amount columns get the same handling with no upper limit: invalid or negative input
    ''' becomes 0, which validation then rejects.
    ''' </summary>
    Private Sub dg_discount_details_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dg_discount_details.CellParsing
        If Not dg_discount_details.Columns.Contains("amt") OrElse Not dg_discount_details.Columns.Contains("disc_amt") Then Exit Sub
        If e.ColumnIndex <> dg_discount_details.Columns("amt").Index AndAlso e.ColumnIndex <> dg_discount_details.Columns("disc_amt").Index Then Exit Sub

        Dim val As Decimal = 0D
        If Not Decimal.TryParse(Convert.ToString(e.Value), val) OrElse val < 0D Then
            val = 0D
        End If

        e.Value = val
        e.ParsingApplied = True
    End Sub

    ''' <summary>
    ''' Stops the grid from throwing when a value cannot be stored in the bound column; the error is
    ''' otherwise ignored.
    ''' </summary>
    Private Sub dg_details_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dg_details.DataError
        e.ThrowException = False
    End Sub

    ''' <summary>
    ''' Same handling for the discount grid.
    ''' </summary>
    Private Sub dg_discount_details_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dg_discount_details.DataError
        e.ThrowException = False
    End Sub

    ''' <summary>
    ''' A user's mode change rebuilds the tab and reloads that mode's rows for the current code. For
    ''' a new setup the code is empty, so the existing table is kept.
    ''' </summary>
    Private Sub cmb_card_mode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_card_mode.SelectedIndexChanged
        If isInitializing OrElse suppressModeChanged OrElse cmb_card_mode.SelectedIndex < 0 Then Exit Sub
        ApplyLoyaltyMode(cmb_card_mode.SelectedIndex, txt_code.Text.Trim(), True)
    End Sub

    ''' <summary>
    ''' Closes with Cancel; nothing is written.
    ''' </summary>
    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Unbinds and disposes both detail tables when the form closes.
    ''' </summary>
    Private Sub frm_loyalty_editor_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ReleaseGridData(dg_details, pointsDetailsData)
        ReleaseGridData(dg_discount_details, discountDetailsData)
    End Sub

    ''' <summary>
    ''' Unbinds before disposing, then clears the caller's field through ByRef, so the form holds no
    ''' disposed table.
    ''' </summary>
    Private Shared Sub ReleaseGridData(ByVal grid As DataGridView, ByRef data As DataTable)
        If grid IsNot Nothing Then grid.DataSource = Nothing
        If data IsNot Nothing Then data.Dispose()
        data = Nothing
    End Sub

End Class
