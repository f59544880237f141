' A setup dialog that registers this PC as a POS station. It lets the user pick a branch and
' inventory location, and can create a default inventory for a branch that has none. On
' confirmation it writes the POS settings and enabled functions, then creates the POS
' general-ledger accounts and links them to the POS record. The two database stages run in
' separate serializable transactions on one connection, so a failure in the accounting stage
' leaves the saved POS settings in place and only shows a warning. The branch combo drives the
' inventory combo, and the _isLoading flag stops that chain from firing while the form is still
' filling its controls.
Imports System.Security.Cryptography
Imports System.Windows.Forms.Application
Public Class frm_new_pc_license
    ''' <summary>
    ''' True only while the Load handler fills the combos, so selection changes raised by binding
    ''' and by setting SelectedIndex do not trigger inventory loading; Load does that once itself
    ''' afterwards.
    ''' </summary>
    Private _isLoading As Boolean

    ''' <summary>
    ''' Setting DialogResult on a modal form closes it and returns Cancel to the caller of
    ''' ShowDialog.
    ''' </summary>
    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub




    ''' <summary>
    ''' Reloads the inventory combo whenever the user picks another branch, but not during form load
    ''' or while the combo is still binding.
    ''' </summary>
    Private Sub cmb_branch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_branch.SelectedIndexChanged
        If _isLoading Then Exit Sub

        ' Ignore initial load phase
        If TypeOf cmb_branch.SelectedValue Is DataRowView Then
            Exit Sub
        End If

        LoadInventoryForSelectedBranch()
    End Sub
    ''' <summary>
    ''' Returns the trimmed branch code, or an empty string when nothing is selected or binding has
    ''' not settled; callers treat the empty string as "no branch".
    ''' </summary>
    Private Function GetSelectedBranchCode() As String
        If cmb_branch.SelectedValue Is Nothing Then Return String.Empty
        If TypeOf cmb_branch.SelectedValue Is DataRowView Then Return String.Empty

        Return Convert.ToString(cmb_branch.SelectedValue).Trim()
    End Function
    ''' <summary>
    ''' With no valid branch, the inventory combo is unbound so that no stale locations from a
    ''' previous branch stay selectable.
    ''' </summary>
    Private Sub LoadInventoryForSelectedBranch()
        Dim branchCode As String = GetSelectedBranchCode()

        If String.IsNullOrWhiteSpace(branchCode) Then
            cmb_loc.DataSource = Nothing
            UpdateCreateInventoryButtonVisibility()
            Exit Sub
        End If

        ' Code.Branch_Code is set only after a successful reload, so it keeps its previous value
        ' when the branch is blank.
        Code.load_Inventory(cmb_loc, branchCode, False)
        Code.Branch_Code = branchCode
        UpdateCreateInventoryButtonVisibility()
    End Sub
    ''' <summary>
    ''' The combo is enabled only when the branch has at least one inventory, and the create button
    ''' is shown only when there is none and a branch is selected. Example: branch with zero SC_LOC
    ''' rows gives a disabled combo and a visible button.
    ''' </summary>
    Private Sub UpdateCreateInventoryButtonVisibility()
        If btn_create_inventory Is Nothing Then Exit Sub

        Dim has_inventory As Boolean = False

        ' A bound DataTable is checked by row count; if the combo is filled some other way, its
        ' item list is counted instead.
        Dim invTable As DataTable = TryCast(cmb_loc.DataSource, DataTable)
        If invTable IsNot Nothing Then
            has_inventory = invTable.Rows.Count > 0
        Else
            has_inventory = cmb_loc.Items.Count > 0
        End If

        cmb_loc.Enabled = has_inventory
        btn_create_inventory.Visible = Not has_inventory AndAlso Not String.IsNullOrWhiteSpace(GetSelectedBranchCode())
    End Sub

    ''' <summary>
    ''' Validates in a fixed order (branch, inventory, name) and stops at the first failure with a
    ''' message; only the name box receives focus, since it is the only free-text field.
    ''' </summary>
    Public Function check_values() As Boolean
        Try
            If cmb_branch.SelectedValue Is Nothing Then
                MsgBox("Please select default branch!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            If cmb_loc.SelectedValue Is Nothing Then
                MsgBox("Please select default inventoryModule!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            If String.IsNullOrWhiteSpace(txt_name.Text) Then
                MsgBox("Please enter PC name!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_name.Focus()
                Return False
            End If

            Return True

        Catch ex As Exception
            MsgBox("check_values error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the CURR row from Param on its own connection and returns its trimmed value. It
    ''' returns "BD" when the connection is Nothing, no row exists, the value is NULL, or any
    ''' exception occurs (after showing it). Callers inside transactions still get their currency
    ''' through this separate connection.
    ''' </summary>
    Public Function get_default_currency() As String
        Try
            Using cn = GetConnection(60)
                If cn Is Nothing Then Return "BD"

                Using cmd As New SqlClient.SqlCommand("SELECT valuee FROM Param WHERE code = 'CURR'", cn)
                    Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        If dr.Read Then
                            Dim value = dr("valuee")
                            If Not value Is Nothing AndAlso Not value Is DBNull.Value Then
                                Return value.ToString.Trim()
                            End If
                        End If
                    End Using
                End Using
            End Using

            Return "BD"

        Catch ex As Exception
            MsgBox("get_default_currency: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return "BD"
        End Try
    End Function

    ''' <summary>
    ''' Turns a configured parent account reference into a verified acc_ref or throws. A Nothing
    ''' value becomes an empty string and so raises "not configured".
    ''' </summary>
    Private Function RequireExistingAccount(cmd As SqlClient.SqlCommand, configuredAccRef As Object, accountDescription As String) As String
        ' DBNull is not Nothing, so it passes the If and its ToString gives an empty string, which
        ' is then treated the same as an unset parameter.
        Dim accRef As String = If(configuredAccRef, String.Empty).ToString().Trim()

        If String.IsNullOrWhiteSpace(accRef) Then
            Throw New ApplicationException(accountDescription & " parent account is not configured in system parameters.")
        End If

        If AccountExists(cmd, accRef) Then
            Return accRef
        End If

        Throw New ApplicationException(accountDescription & " parent account '" & accRef & "' does not exist. Please correct system parameters before creating POS accounts.")
    End Function

    ''' <summary>
    ''' Tries the configured reference first and then the fallback, each only if it exists in
    ''' acc_master. Example: configured blank, fallback present, so the fallback is returned; both
    ''' missing gives one of two messages depending on whether a configured value was given.
    ''' </summary>
    Private Function ResolveExistingAccountOrFallback(cmd As SqlClient.SqlCommand, configuredAccRef As Object, fallbackAccRef As String, accountDescription As String) As String
        Dim accRef As String = If(configuredAccRef, String.Empty).ToString().Trim()

        If Not String.IsNullOrWhiteSpace(accRef) AndAlso AccountExists(cmd, accRef) Then
            Return accRef
        End If

        Dim fallback As String = If(fallbackAccRef, String.Empty).Trim()
        If Not String.IsNullOrWhiteSpace(fallback) AndAlso AccountExists(cmd, fallback) Then
            Return fallback
        End If

        ' The error text differs so the user can tell a missing parameter from a parameter that
        ' points at an absent account.
        If String.IsNullOrWhiteSpace(accRef) Then
            Throw New ApplicationException(accountDescription & " parent account is not configured and fallback account '" & fallback & "' does not exist.")
        End If

        Throw New ApplicationException(accountDescription & " parent account '" & accRef & "' does not exist and fallback account '" & fallback & "' is unavailable.")
    End Function

    ''' <summary>
    ''' Plain existence check on acc_master without locking, used for parent accounts that are read,
    ''' not created.
    ''' </summary>
    Private Function AccountExists(cmd As SqlClient.SqlCommand, accRef As String) As Boolean
        If String.IsNullOrWhiteSpace(accRef) Then Return False

        ' The same SqlCommand is reused by every helper inside one transaction, so each helper
        ' clears the parameters and resets the type before setting its own text. A timeout of 0
        ' lets the query wait without limit.
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandTimeout = 0
        cmd.CommandText = "SELECT CASE WHEN EXISTS (SELECT 1 FROM acc_master WITH (NOLOCK) WHERE acc_ref = @acc_ref) THEN 1 ELSE 0 END;"
        cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = accRef
        Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
    End Function

    ''' <summary>
    ''' Same check as AccountExists, but UPDLOCK with HOLDLOCK keeps a range lock until the
    ''' transaction ends, so another serializable setup cannot insert the same reference between
    ''' this check and the later INSERT.
    ''' </summary>
    Private Function AccountRefExistsForGeneration(cmd As SqlClient.SqlCommand, accRef As String) As Boolean
        If String.IsNullOrWhiteSpace(accRef) Then Return False

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandTimeout = 0
        cmd.CommandText = "SELECT CASE WHEN EXISTS (SELECT 1 FROM dbo.acc_master WITH (UPDLOCK, HOLDLOCK) WHERE acc_ref = @acc_ref) THEN 1 ELSE 0 END;"
        cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = accRef
        Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
    End Function

    ''' <summary>
    ''' Asks Auto_Generate for up to 100 references and accepts the first that is neither already
    ''' taken in this batch nor present in acc_master. A blank result stops at once without
    ''' retrying.
    ''' </summary>
    Private Function GenerateUniquePosAccountRef(cmd As SqlClient.SqlCommand, usedRefs As HashSet(Of String)) As String
        If usedRefs Is Nothing Then Throw New ApplicationException("POS account reference generation set is not initialized.")

        For attempt As Integer = 1 To 100
            Dim accRef As String = Convert.ToString(Auto_Generate(cmd, "ACC")).Trim()
            If String.IsNullOrWhiteSpace(accRef) Then Throw New ApplicationException("Unable to generate POS account reference.")

            ' usedRefs (case-insensitive) catches duplicates among references picked earlier in
            ' this call chain, which are not inserted yet and so cannot be seen in acc_master.
            If Not usedRefs.Contains(accRef) AndAlso Not AccountRefExistsForGeneration(cmd, accRef) Then
                usedRefs.Add(accRef)
                Return accRef
            End If
        Next

        Throw New ApplicationException("Unable to generate a unique POS account reference after 100 attempts.")
    End Function

    ''' <summary>
    ''' Counts the branch's SC_LOC rows under a held range lock, so two concurrent "create
    ''' inventory" requests for the same branch run one after the other instead of both seeing zero.
    ''' </summary>
    Private Function BranchInventoryCount(cmd As SqlClient.SqlCommand, branchCode As String) As Integer
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandTimeout = 0
        cmd.CommandText = "SELECT COUNT(1) FROM dbo.SC_LOC WITH (UPDLOCK, HOLDLOCK) WHERE branch_code = @branch_code;"
        cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = branchCode
        Return Convert.ToInt32(cmd.ExecuteScalar())
    End Function

    ''' <summary>
    ''' EXISTS yields 1 or 0, so any result other than 1 means the branch code is not in
    ''' sys_branch_master and the creation is aborted.
    ''' </summary>
    Private Sub RequireBranchExists(cmd As SqlClient.SqlCommand, branchCode As String)
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandTimeout = 0
        cmd.CommandText = "SELECT CASE WHEN EXISTS (SELECT 1 FROM dbo.sys_branch_master WITH (NOLOCK) WHERE branch_code = @branch_code) THEN 1 ELSE 0 END;"
        cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = branchCode
        If Convert.ToInt32(cmd.ExecuteScalar()) <> 1 Then
            Throw New ApplicationException("Selected branch does not exist in branch master.")
        End If
    End Sub

    ''' <summary>
    ''' Picks cost center '01' if it exists, otherwise the lowest Code in sort order. An empty
    ''' Cost_Center table raises an error instead of inserting a blank cost location.
    ''' </summary>
    Private Function ResolveDefaultCostCenter(cmd As SqlClient.SqlCommand) As String
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandTimeout = 0
        cmd.CommandText = "SELECT TOP 1 Code FROM dbo.Cost_Center WITH (NOLOCK) ORDER BY CASE WHEN Code = '01' THEN 0 ELSE 1 END, Code;"
        Dim value = cmd.ExecuteScalar()
        If value Is Nothing OrElse value Is DBNull.Value OrElse String.IsNullOrWhiteSpace(value.ToString()) Then
            Throw New ApplicationException("Default cost center is missing. Please create a branch/cost center before creating inventory.")
        End If

        Return value.ToString().Trim()
    End Function

    ''' <summary>
    ''' Computes the next free inventory code inside the caller's transaction. It uses only
    ''' all-digit codes to find the highest number, then steps upward until a code is free in SC_LOC
    ''' and its 'Store' account is free in acc_master.
    ''' </summary>
    Private Function GenerateNextInventoryCode(cmd As SqlClient.SqlCommand) As String
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandTimeout = 0
        ' Trace: codes '01', '02', '07', 'A1' give max 7 and candidate '08'. If 'Store08' already
        ' exists, it tries '09'. Numbers below 100 are padded to two digits (5 becomes '05'), and
        ' from 100 on they are used as is ('100').
        cmd.CommandText = "
DECLARE @nextNumber int;
DECLARE @candidate varchar(50);

SELECT @nextNumber = ISNULL(MAX(CAST(Code AS int)), 0) + 1
FROM dbo.SC_LOC WITH (UPDLOCK, HOLDLOCK)
WHERE Code NOT LIKE '%[^0-9]%' AND Code <> '';

WHILE 1 = 1
BEGIN
    SET @candidate = CASE WHEN @nextNumber < 100 THEN RIGHT('00' + CAST(@nextNumber AS varchar(10)), 2) ELSE CAST(@nextNumber AS varchar(10)) END;

    IF NOT EXISTS (SELECT 1 FROM dbo.SC_LOC WITH (UPDLOCK, HOLDLOCK) WHERE Code = @candidate)
       AND NOT EXISTS (SELECT 1 FROM dbo.acc_master WITH (UPDLOCK, HOLDLOCK) WHERE acc_ref = 'Store' + @candidate)
    BEGIN
        BREAK;
    END;

    SET @nextNumber = @nextNumber + 1;
END;

SELECT @candidate;"

        ' A NULL or blank result means no code could be produced, and throwing here makes the
        ' caller roll back.
        Dim value = cmd.ExecuteScalar()
        If value Is Nothing OrElse value Is DBNull.Value OrElse String.IsNullOrWhiteSpace(value.ToString()) Then
            Throw New ApplicationException("Unable to generate inventory code.")
        End If

        Return value.ToString().Trim()
    End Function

    ''' <summary>
    ''' Example: "Main" gives "Main Inventory"; a blank or Nothing name gives "Default Inventory".
    ''' </summary>
    Private Function BuildDefaultInventoryName(branchName As String) As String
        Dim name As String = If(branchName, String.Empty).Trim()
        If String.IsNullOrWhiteSpace(name) Then Return "Default Inventory"
        Return name & " Inventory"
    End Function

    ''' <summary>
    ''' Creates one inventory location and its 'Store' ledger account for a branch in a single
    ''' serializable transaction. It returns the new code, or an empty string when the branch
    ''' already had an inventory. The click handler uses that empty string to tell the user the
    ''' inventory already exists.
    ''' </summary>
    Private Function CreateDefaultInventoryForSelectedBranch(branchCode As String, branchName As String) As String
        If String.IsNullOrWhiteSpace(branchCode) Then Throw New ApplicationException("Please select a branch before creating inventory.")

        Using cn = GetConnection(60)
            If cn Is Nothing Then Throw New ApplicationException("Database connection is not available.")

            ' Serializable isolation plus the UPDLOCK/HOLDLOCK hints in the helpers keep the count
            ' check, code generation and inserts consistent against concurrent setups until commit
            ' or rollback.
            Using trn = cn.BeginTransaction(IsolationLevel.Serializable)
                Using cmd = cn.CreateCommand
                    cmd.Transaction = trn
                    Try
                        ' If an inventory already exists, it commits the read-only transaction to
                        ' release its locks and returns without creating anything.
                        If BranchInventoryCount(cmd, branchCode) > 0 Then
                            trn.Commit()
                            Return String.Empty
                        End If

                        RequireBranchExists(cmd, branchCode)
                        Dim costCenter As String = ResolveDefaultCostCenter(cmd)
                        ' The parent account must already exist. Unlike the VAT accounts there is
                        ' no fallback, so a missing parameter aborts creation.
                        Dim inventoryParent As String = RequireExistingAccount(cmd, get_system_parameter_value("Inventory_Acc_ref"), "Inventory")
                        Dim currencyCode As String = get_default_currency()
                        Dim inventoryCode As String = GenerateNextInventoryCode(cmd)
                        Dim inventoryName As String = BuildDefaultInventoryName(branchName)
                        ' The account reference is 'Store' plus the inventory code, the same
                        ' pattern GenerateNextInventoryCode checks so the pair is free together.
                        ' Example: code '08' gives 'Store08'.
                        Dim inventoryAccountRef As String = "Store" & inventoryCode

                        cmd.Parameters.Clear()
                        cmd.CommandType = CommandType.Text
                        cmd.CommandTimeout = 0
                        ' Both INSERTs run as one batch in the transaction, so the SC_LOC row and
                        ' its acc_master row are created together or not at all; SC_LOC.acc_ref
                        ' points at the new account.
                        cmd.CommandText = "
INSERT INTO dbo.acc_master (acc_ref, acc_code, acc_name, parent_acc_ref, curr_code)
VALUES (@acc_ref, @acc_code, @acc_name, @parent_acc_ref, @curr_code);

INSERT INTO dbo.SC_LOC (Code, Name, Curr, cost_loc, USR, role, Company, Create_date, acc_ref, branch_code)
VALUES (@inventory_code, @inventory_name, @curr_code, @cost_loc, @usr, @role, @company, GETDATE(), @acc_ref, @branch_code);"
                        cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = inventoryAccountRef
                        cmd.Parameters.Add("@acc_code", SqlDbType.VarChar, 50).Value = inventoryCode
                        cmd.Parameters.Add("@acc_name", SqlDbType.NVarChar).Value = "Store " & inventoryName
                        cmd.Parameters.Add("@parent_acc_ref", SqlDbType.VarChar, 50).Value = inventoryParent
                        cmd.Parameters.Add("@curr_code", SqlDbType.VarChar, 50).Value = currencyCode
                        cmd.Parameters.Add("@inventory_code", SqlDbType.VarChar, 50).Value = inventoryCode
                        cmd.Parameters.Add("@inventory_name", SqlDbType.NVarChar).Value = inventoryName
                        cmd.Parameters.Add("@cost_loc", SqlDbType.VarChar, 50).Value = costCenter
                        ' Blank usr_id, role or companyid values are replaced by fixed defaults so
                        ' the SC_LOC columns are never empty strings.
                        cmd.Parameters.Add("@usr", SqlDbType.VarChar, 50).Value = If(String.IsNullOrWhiteSpace(Convert.ToString(usr_id)), "10", Convert.ToString(usr_id))
                        cmd.Parameters.Add("@role", SqlDbType.VarChar, 50).Value = If(String.IsNullOrWhiteSpace(Convert.ToString(role)), "ADMIN", Convert.ToString(role))
                        cmd.Parameters.Add("@company", SqlDbType.VarChar, 50).Value = If(String.IsNullOrWhiteSpace(Convert.ToString(companyid)), "01", Convert.ToString(companyid))
                        cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = branchCode
                        cmd.ExecuteNonQuery()
                        trn.Commit()

                        Return inventoryCode
                    Catch
                        ' Rollback errors are swallowed so the original exception is the one
                        ' rethrown to the caller.
                        Try : trn.Rollback() : Catch : End Try
                        Throw
                    End Try
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Runs on the caller's open connection in its own serializable transaction. It syncs the ACC
    ''' counter, checks the parent accounts, generates six account references, inserts the accounts,
    ''' links them to posmaster and then makes sure every inventory location has a 'Store' account.
    ''' Any error rolls back the whole stage and is rethrown.
    ''' </summary>
    Private Sub CreatePosAccountingAccounts(cn As SqlClient.SqlConnection)
        Using trn = cn.BeginTransaction(IsolationLevel.Serializable)
            Using cmd = cn.CreateCommand
                cmd.Transaction = trn
                Try
                    ' Aborts if the branch has more than one ACC counter row in code_g. Otherwise
                    ' it raises that counter to at least the highest numeric suffix found on ACC
                    ' references and never lowers it. Example: 'ACC/000120' has its leading
                    ' non-digits 'ACC/' stripped, giving 120. RAISERROR at severity 16 reaches the
                    ' client as an exception, which triggers the rollback.
                    cmd.CommandText = "
                        DECLARE @account_counter INT;
                        IF EXISTS (
                            SELECT 1
                            FROM code_g WITH (UPDLOCK, HOLDLOCK)
                            WHERE code = 'ACC' AND branch_code = @branch_code
                            GROUP BY code, branch_code
                            HAVING COUNT(*) > 1
                        )
                        BEGIN
                            RAISERROR('Duplicate ACC code counter rows exist for this branch. Please fix CODE_G before creating POS accounts.', 16, 1);
                            RETURN;
                        END;

                        SET @account_counter = (
                            SELECT ISNULL(MAX(CAST(STUFF(acc_ref, 1, PATINDEX('%[0-9]%', acc_ref)-1, '') AS INT)), 0)
                            FROM acc_master WITH (UPDLOCK, HOLDLOCK)
                            WHERE acc_ref LIKE 'ACC%'
                              AND PATINDEX('%[0-9]%', acc_ref) > 0
                              AND STUFF(acc_ref, 1, PATINDEX('%[0-9]%', acc_ref)-1, '') NOT LIKE '%[^0-9]%'
                        );
                        UPDATE code_g
                        SET Ncode = CASE WHEN ISNULL(Ncode, 0) < @account_counter THEN @account_counter ELSE Ncode END
                        WHERE code = 'ACC' AND branch_code = @branch_code;"
                    cmd.Parameters.Clear()
                    ' The branch is taken straight from the combo, which check_values has already
                    ' required to be non-Nothing.
                    cmd.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue)
                    cmd.ExecuteNonQuery()

                    ' All parent accounts are checked before any reference is generated, so a
                    ' missing parameter fails the stage before anything is inserted.
                    Dim sales_GL As String = RequireExistingAccount(cmd, get_system_parameter_value("Sales_Acc_ref"), "Sales")
                    Dim cos_GL As String = RequireExistingAccount(cmd, get_system_parameter_value("Cos_Acc_ref"), "Cost of Sales")
                    Dim pos_discount_GL As String = RequireExistingAccount(cmd, get_system_parameter_value("pos_discount_Acc_ref"), "POS Discount")
                    ' The two VAT parents may fall back to fixed account references when the
                    ' configured parameter is blank or points at a missing account.
                    Dim vat_gl As String = ResolveExistingAccountOrFallback(cmd, get_system_parameter_value("pos_vat_Acc_ref"), "ACC/000117", "POS Sales VAT")
                    Dim purchase_vat_gl As String = ResolveExistingAccountOrFallback(cmd, get_system_parameter_value("purchase_vat_Acc_ref"), "ACC/000118", "POS Purchase VAT")
                    Dim pos_sales_return_GL As String = RequireExistingAccount(cmd, get_system_parameter_value("sales_return"), "Sales Return")

                    ' One shared set across the six calls guarantees six distinct references even
                    ' before any of them is written.
                    Dim usedAccountRefs As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                    Dim sales_acc As String = GenerateUniquePosAccountRef(cmd, usedAccountRefs)
                    Dim cos_acc As String = GenerateUniquePosAccountRef(cmd, usedAccountRefs)
                    Dim discount_acc As String = GenerateUniquePosAccountRef(cmd, usedAccountRefs)
                    Dim vat_acc As String = GenerateUniquePosAccountRef(cmd, usedAccountRefs)
                    Dim purchase_vat_acc As String = GenerateUniquePosAccountRef(cmd, usedAccountRefs)
                    Dim sales_return_acc_ref As String = GenerateUniquePosAccountRef(cmd, usedAccountRefs)

                    ' Re-checks all six references under a held lock right before inserting, then
                    ' adds the accounts named by their role plus the POS name, each under its
                    ' verified parent and the default currency.
                    Dim accountInsertSQL As String = "
                        IF EXISTS (
                            SELECT 1
                            FROM acc_master WITH (UPDLOCK, HOLDLOCK)
                            WHERE acc_ref IN (@sales_acc, @cos_acc, @discount_acc, @vat_acc, @purchase_vat_acc, @sales_return_acc_ref)
                        )
                        BEGIN
                            RAISERROR('One or more generated POS account references already exists. Please retry POS setup.', 16, 1);
                            RETURN;
                        END;

                        INSERT INTO acc_master (acc_ref, acc_name, parent_acc_ref, curr_code)
                        VALUES 
                            (@sales_acc, 'Sales ' + @pos_name, @sales_gl, @curr),
                            (@cos_acc, 'Cost Of Sales ' + @pos_name, @cos_gl, @curr),
                            (@discount_acc, 'Sales Discount ' + @pos_name, @discount_gl, @curr),
                            (@vat_acc, 'VAT ' + @pos_name, @vat_gl, @curr),
                            (@purchase_vat_acc, 'Purchase VAT ' + @pos_name, @purchase_vat_gl, @curr),
                            (@sales_return_acc_ref, 'Sales Return ' + @pos_name, @sales_return_acc_GL, @curr);"
                    cmd.CommandText = accountInsertSQL
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@sales_acc", sales_acc)
                    cmd.Parameters.AddWithValue("@cos_acc", cos_acc)
                    cmd.Parameters.AddWithValue("@discount_acc", discount_acc)
                    cmd.Parameters.AddWithValue("@vat_acc", vat_acc)
                    cmd.Parameters.AddWithValue("@purchase_vat_acc", purchase_vat_acc)
                    cmd.Parameters.AddWithValue("@pos_name", txt_name.Text)
                    cmd.Parameters.AddWithValue("@curr", get_default_currency())
                    cmd.Parameters.AddWithValue("@sales_gl", sales_GL)
                    cmd.Parameters.AddWithValue("@cos_gl", cos_GL)
                    cmd.Parameters.AddWithValue("@discount_gl", pos_discount_GL)
                    cmd.Parameters.AddWithValue("@vat_gl", vat_gl)
                    cmd.Parameters.AddWithValue("@purchase_vat_gl", purchase_vat_gl)
                    cmd.Parameters.AddWithValue("@sales_return_acc_GL", pos_sales_return_GL)
                    cmd.Parameters.AddWithValue("@sales_return_acc_ref", sales_return_acc_ref)
                    cmd.ExecuteNonQuery()

                    ' Link to POS master
                    cmd.CommandText = "
                        UPDATE posmaster SET
                            sales_acc_ref = @sales_acc,
                            cos_acc_ref = @cos_acc,
                            pos_discount_acc_ref = @discount_acc,
                            pos_vat_acc_ref = @vat_acc,
                            pos_purchase_vat_acc_ref = @purchase_vat_acc,
                            sales_return_acc_ref = @sales_return_acc_ref
                        WHERE pos_id = @pos_id;"
                    ' Stores the six new references on this POS's posmaster row, identified by
                    ' pos_id, inside the same transaction as the inserts.
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@pos_id", pos_id)
                    cmd.Parameters.AddWithValue("@sales_acc", sales_acc)
                    cmd.Parameters.AddWithValue("@cos_acc", cos_acc)
                    cmd.Parameters.AddWithValue("@discount_acc", discount_acc)
                    cmd.Parameters.AddWithValue("@vat_acc", vat_acc)
                    cmd.Parameters.AddWithValue("@purchase_vat_acc", purchase_vat_acc)
                    cmd.Parameters.AddWithValue("@sales_return_acc_ref", sales_return_acc_ref)
                    cmd.ExecuteNonQuery()
                    ' Insert inventoryModule accounts
                    cmd.CommandText = "
                        DECLARE @inventory_GL VARCHAR(50);
                        DECLARE @curr_code VARCHAR(50);
                        SELECT @inventory_GL = valuee FROM Param WHERE code = 'Inventory_Acc_ref';
                        SELECT @curr_code = valuee FROM Param WHERE code = 'CURR';
                        INSERT INTO acc_master (acc_ref, acc_name, parent_acc_ref, curr_code, acc_code)
                            SELECT 'Store' + code, 'Store ' + name, @inventory_GL, @curr_code, code
                            FROM sc_loc
                            WHERE acc_ref IS NULL AND ('Store' + code) NOT IN (SELECT acc_ref FROM acc_master);
                        UPDATE sc_loc
                            SET acc_ref = acc_master.acc_ref
                            FROM acc_master
                            WHERE REPLACE(acc_master.acc_ref, 'Store', '') = sc_loc.code;
                        UPDATE acc_master SET parent_acc_ref = @inventory_GL WHERE acc_ref LIKE 'Store%';"
                    ' This batch takes no parameters. It creates 'Store' plus code accounts for
                    ' SC_LOC rows without an acc_ref, links each location to the account whose
                    ' reference with 'Store' removed equals its code, and reparents every 'Store%'
                    ' account to the Inventory parameter account.
                    cmd.Parameters.Clear()
                    cmd.ExecuteNonQuery()
                    ' Commit happens only after all four batches succeed, so accounts are never
                    ' left half-linked.
                    trn.Commit()
                Catch
                    Try : trn.Rollback() : Catch : End Try
                    Throw
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Stage one saves the POS settings and function list in a transaction. Any failure there rolls
    ''' back, shows the error, sets Cancel and returns. Stage two, the accounting setup, runs only
    ''' after that commit. Its errors become a warning, and the dialog still returns OK.
    ''' </summary>
    Public Sub UpdateNewPOS()
        Dim accountingWarning As String = String.Empty

        Using cn = GetConnection(60)
            Using trn = cn.BeginTransaction(IsolationLevel.Serializable)
                Using cmd = cn.CreateCommand
                    cmd.Transaction = trn
                    Try
                        ' default_price_list takes PRICE_CODE from one so_sales row (TOP 1 without
                        ' ORDER BY). If so_sales is empty the variable stays NULL and the column
                        ' is set to NULL.
                        cmd.CommandText = "
                        DECLARE @default_price_list VARCHAR(50);
                        SELECT TOP 1 @default_price_list = PRICE_CODE FROM so_sales;
                        UPDATE posmaster SET
                            POS_NAME = @pos_name,
                            locid = @locid,
                            style = @style,
                            printer_name = @printer_name,
                            a4_printer_name = @a4_printer_name,
                            curr = @curr,
                            default_login_mode = 'User ID And Password',
                            inv_loc = @inv_loc,
                            default_price_list = @default_price_list,
                            Print_ok = 1,
                            branch_code = @branch_code
                        WHERE pos_id = @pos_id;"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@pos_id", pos_id)
                        cmd.Parameters.AddWithValue("@pos_name", txt_name.Text)
                        ' locid and branch_code both receive the selected branch value.
                        cmd.Parameters.AddWithValue("@locid", cmb_branch.SelectedValue)
                        cmd.Parameters.AddWithValue("@inv_loc", cmb_loc.SelectedValue)
                        cmd.Parameters.AddWithValue("@style", cmb_type.Text)
                        cmd.Parameters.AddWithValue("@printer_name", txt_printer_name.Text)
                        cmd.Parameters.AddWithValue("@a4_printer_name", txt_a4_printer.Text)
                        cmd.Parameters.AddWithValue("@curr", get_default_currency())
                        cmd.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue)
                        cmd.ExecuteNonQuery()
                        ' Adds the listed function ids for every posmaster row that lacks them,
                        ' not only the current POS; the NOT EXISTS check makes repeated runs add
                        ' nothing twice.
                        cmd.CommandText = "
INSERT INTO pos_functions (pos_id, function_id)
SELECT pos.pos_id, func.function_id
FROM posmaster pos
CROSS JOIN pos_function_master func
WHERE func.function_id IN (1,3,4,5,6,10,13,15,16,19,29,41)
  AND NOT EXISTS (
      SELECT 1
      FROM pos_functions pf
      WHERE pf.pos_id = pos.pos_id
        AND pf.function_id = func.function_id
  );"
                        cmd.Parameters.Clear()
                        cmd.ExecuteNonQuery()
                        trn.Commit()
                    Catch ex As Exception
                        Try : trn.Rollback() : Catch : End Try
                        MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        DialogResult = Windows.Forms.DialogResult.Cancel
                        Exit Sub
                    End Try
                End Using
            End Using

            ' Runs after the first transaction is disposed, on the same still-open connection, so
            ' its failure cannot undo the saved POS settings.
            Try
                CreatePosAccountingAccounts(cn)
            Catch ex As Exception
                accountingWarning = ex.Message
            End Try
        End Using

        If Not String.IsNullOrWhiteSpace(accountingWarning) Then
            MsgBox("New PC setup completed, but accounting setup was not completed: " & accountingWarning, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If

        ' OK is returned whenever stage one committed, even if the accounting warning was shown.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Saving starts only after validation passes. The outer handler catches anything escaping
    ''' UpdateNewPOS, such as errors opening the connection, and cancels the dialog.
    ''' </summary>
    Private Sub btn_next_Click(sender As Object, e As EventArgs) Handles btn_next.Click
        Try
            If check_values() Then UpdateNewPOS()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            DialogResult = Windows.Forms.DialogResult.Cancel
        End Try
    End Sub

    ''' <summary>
    ''' Opens the printer picker modally and copies the chosen entry into the receipt printer box
    ''' only when the picker returns OK.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim frm As New frm_printer_list
        Dim dig_res = frm.ShowDialog()
        If dig_res = Windows.Forms.DialogResult.OK Then
            txt_printer_name.Text = frm.ListBox1.SelectedItem
        End If

    End Sub

    ''' <summary>
    ''' Same picker as above, used for the A4 printer field.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim frm As New frm_printer_list
        Dim dig_res = frm.ShowDialog()
        If dig_res = Windows.Forms.DialogResult.OK Then
            txt_a4_printer.Text = frm.ListBox1.SelectedItem
        End If

    End Sub

    ''' <summary>
    ''' Creates the branch's default inventory and then always reloads the combo. A non-empty code
    ''' means a new inventory was made and is selected; an empty one means the branch already had
    ''' one.
    ''' </summary>
    Private Sub btn_create_inventory_Click(sender As Object, e As EventArgs) Handles btn_create_inventory.Click
        Try
            Dim branchCode As String = GetSelectedBranchCode()
            Dim createdCode As String = CreateDefaultInventoryForSelectedBranch(branchCode, cmb_branch.Text)
            ' The reload must happen before selecting the new code, since the code is not in the
            ' combo's data source until then.
            LoadInventoryForSelectedBranch()
            If Not String.IsNullOrWhiteSpace(createdCode) Then
                cmb_loc.SelectedValue = createdCode
                MsgBox("Default inventory created for selected branch.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            Else
                MsgBox("Inventory already exists for selected branch.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            MsgBox("Create inventory error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Fills branches, defaults the PC name to the machine name and selects the first type and
    ''' branch. It then loads inventory once explicitly, because the selection events were
    ''' suppressed during loading.
    ''' </summary>
    Private Sub frm_new_pc_license_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _isLoading = True

        ' Try/Finally resets _isLoading even if loading throws, so later branch changes are not
        ' ignored for good.
        Try
            load_branches(cmb_branch, False)
            Old_Program.frmsplash.load_System_parameters()
            txt_name.Text = My.Computer.Name
            If cmb_type.Items.Count > 0 Then
                cmb_type.SelectedIndex = 0
            End If

            If cmb_branch.Items.Count > 0 Then
                cmb_branch.SelectedIndex = 0
            End If
        Finally
            _isLoading = False
        End Try

        LoadInventoryForSelectedBranch()
    End Sub
End Class
