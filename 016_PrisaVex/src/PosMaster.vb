' Maintains POS terminal records: a grid lists the posmaster rows not flagged as deleted, clicking
' one fills the form through fillPOS, and the save button writes the form back in one SQL
' transaction. Saving first makes sure the terminal has six ledger accounts, creating any that are
' missing under parent accounts read from the Param table. It then updates posmaster and rewrites
' the terminal's pos_functions rows from the function grid. That grid is loaded from
' pos_function_master at form load and marked per terminal by Set_Functions, so it must be filled
' before a terminal is selected. Receipt settings are stored as XML of a ReceiptPrint object shown
' in a property grid, and customer display settings are edited through a temporary JSON file and
' stored by a repository.
Imports GreenTechPrint
Imports maxERP.WorkersManagement
Imports PrisaVex.Services
Imports System.IO
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports PrisaVex.Printing
Imports LanriDex
Imports LanriDex.Accounts
Imports GreenTechPrint.Premade_Receipts
Imports System.Drawing.Printing.PrintController
Public Class PosMaster
    Inherits MyFrmStyle
    ''' <summary>
    ''' Carries the six account refs that EnsureSelectedPosAccounts resolves.
    ''' SetResolvedPosAccountFields copies them back to the form, and SavePOSMaster binds them to
    ''' the posmaster account columns.
    ''' </summary>
    Private Structure PosAccountRefs
        Public SalesAccRef As String
        Public CostOfSalesAccRef As String
        Public DiscountAccRef As String
        Public SalesVatAccRef As String
        Public PurchaseVatAccRef As String
        Public SalesReturnAccRef As String
    End Structure

    ''' <summary>
    ''' Holds the pos_function_master rows bound to dg_functions. Load_function_Master replaces it
    ''' with a new DataSet on each load, so the grid is rebound rather than refilled in place.
    ''' </summary>
    Dim dst_functions As New DataSet
    Private ReadOnly customerDisplaySettingsRepository As New CustomerDisplayPosSettingsRepository()
    ''' <summary>
    ''' Holds the posmaster table shown in DataGridView1. fillgrid clears and refills it in place,
    ''' and fillPOS reads the clicked row from it by index.
    ''' </summary>
    Dim dset As New DataSet

    ''' <summary>
    ''' Turns a database scalar or control value into trimmed text, with Nothing and DBNull both
    ''' giving an empty string. It is used for any value, not only account refs, so " 5 " becomes
    ''' "5".
    ''' </summary>
    Private Function NormalizeAccountRef(value As Object) As String
        If value Is Nothing OrElse value Is DBNull.Value Then Return String.Empty
        Return Convert.ToString(value).Trim()
    End Function

    ''' <summary>
    ''' Returns False without querying for an empty ref or "0", which is how an unset account field
    ''' appears (fillPOS shows "0" for a NULL account column). The command is shared with the
    ''' caller's transaction, so parameters are cleared first to drop those of the previous query. A
    ''' CommandTimeout of 0 means no time limit.
    ''' </summary>
    Private Function AccountExists(cmd As SqlCommand, accRef As String) As Boolean
        accRef = NormalizeAccountRef(accRef)
        If String.IsNullOrWhiteSpace(accRef) OrElse accRef = "0" Then Return False

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandTimeout = 0
        cmd.CommandText = "SELECT CASE WHEN EXISTS (SELECT 1 FROM dbo.acc_master WITH (NOLOCK) WHERE acc_ref = @acc_ref) THEN 1 ELSE 0 END;"
        cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = accRef
        Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
    End Function

    ''' <summary>
    ''' Reads one value from the Param table by code. A missing row makes ExecuteScalar return
    ''' Nothing, which comes back as an empty string, so callers cannot tell a missing code from an
    ''' empty value.
    ''' </summary>
    Private Function GetParameterValue(cmd As SqlCommand, paramCode As String) As String
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandTimeout = 0
        cmd.CommandText = "SELECT TOP 1 valuee FROM dbo.Param WITH (NOLOCK) WHERE code = @code;"
        cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = paramCode
        Dim result = cmd.ExecuteScalar()
        Return NormalizeAccountRef(result)
    End Function

    ''' <summary>
    ''' Picks the parent account in this order: the ref stored under paramCode if it exists in
    ''' acc_master, then the fallback if it exists, otherwise an exception. The fallback is tried
    ''' even when the parameter is set but points at a missing account. The message tells the two
    ''' failures apart: an empty or "0" parameter is reported as not configured, and any other value
    ''' as absent from the account master.
    ''' </summary>
    Private Function ResolveParentAccount(cmd As SqlCommand, paramCode As String, accountDescription As String, Optional fallbackAccRef As String = "") As String
        Dim parentAccRef = GetParameterValue(cmd, paramCode)
        If AccountExists(cmd, parentAccRef) Then Return parentAccRef

        Dim safeFallback = NormalizeAccountRef(fallbackAccRef)
        If AccountExists(cmd, safeFallback) Then Return safeFallback

        If String.IsNullOrWhiteSpace(parentAccRef) OrElse parentAccRef = "0" Then
            Throw New ApplicationException(accountDescription & " parent account is not configured in system parameters (" & paramCode & ").")
        End If

        Throw New ApplicationException(accountDescription & " parent account '" & parentAccRef & "' from system parameter " & paramCode & " does not exist in account master.")
    End Function

    ''' <summary>
    ''' Falls back in three steps: the CURR parameter, then Code.Default_Currency_Code, then the
    ''' literal "BD", so the result is never empty. Only new accounts use this value; SavePOSMaster
    ''' writes Code.Default_Currency_Code straight into posmaster.curr.
    ''' </summary>
    Private Function ResolveDefaultCurrency(cmd As SqlCommand) As String
        Dim currencyCode = GetParameterValue(cmd, "CURR")
        If String.IsNullOrWhiteSpace(currencyCode) Then currencyCode = NormalizeAccountRef(Code.Default_Currency_Code)
        If String.IsNullOrWhiteSpace(currencyCode) Then currencyCode = "BD"
        Return currencyCode
    End Function

    ''' <summary>
    ''' Joins the prefix and the POS name with one space, trimming both parts and treating Nothing
    ''' as empty. For example, "Sales" and " Front Desk " give "Sales Front Desk", and an empty name
    ''' gives just "Sales". Names longer than 200 characters are cut to the first 200.
    ''' </summary>
    Private Function BuildPosAccountName(prefix As String, posName As String) As String
        Dim rawName As String = ((prefix & "").Trim & " " & (posName & "").Trim).Trim()
        If rawName.Length > 200 Then
            rawName = rawName.Substring(0, 200)
        End If
        Return rawName
    End Function

    ''' <summary>
    ''' Keeps the ref already in the form when that account exists in acc_master. Otherwise it
    ''' creates a new account under parentAccRef through AccountsManager.GenerateNewAccount on the
    ''' same command, so the new account is rolled back with the rest of the save if a later step
    ''' fails. The value returned by that call is what this method returns, and an empty return
    ''' aborts the save with an exception.
    ''' </summary>
    Private Function EnsurePosAccount(cmd As SqlCommand, currentAccRef As Object, accountName As String, parentAccRef As String, branchCode As String, currencyCode As String) As String
        Dim currentRef = NormalizeAccountRef(currentAccRef)
        If AccountExists(cmd, currentRef) Then
            Return currentRef
        End If

        Dim newlyGeneratedRef = String.Empty
        Dim resolvedParentAccRef = AccountsManager.GenerateNewAccount(cmd, newlyGeneratedRef, accountName, parentAccRef, branchCode, currencyCode)
        resolvedParentAccRef = NormalizeAccountRef(resolvedParentAccRef)
        If String.IsNullOrWhiteSpace(resolvedParentAccRef) Then
            Throw New ApplicationException("Unable to generate POS account for " & accountName & ".")
        End If

        Return resolvedParentAccRef
    End Function

    ''' <summary>
    ''' Falls back to Code.Branch_Code when nothing usable is selected. While the branch combo is
    ''' still being bound, before its ValueMember applies, SelectedValue can be a DataRowView, so
    ''' that case is treated like no selection.
    ''' </summary>
    Private Function GetSelectedBranchCode() As String
        Dim selectedValue = cmb_branch.SelectedValue

        If selectedValue Is Nothing OrElse selectedValue Is DBNull.Value Then
            Return NormalizeAccountRef(Code.Branch_Code)
        End If

        If TypeOf selectedValue Is DataRowView Then
            Return NormalizeAccountRef(Code.Branch_Code)
        End If

        Dim branchCode = NormalizeAccountRef(selectedValue)
        If String.IsNullOrWhiteSpace(branchCode) Then branchCode = NormalizeAccountRef(Code.Branch_Code)
        Return branchCode
    End Function

    ''' <summary>
    ''' Writes the resolved refs back to the six account fields, with Tag mirroring Text, so the
    ''' form shows any newly generated refs once the save has run.
    ''' </summary>
    Private Sub SetResolvedPosAccountFields(accounts As PosAccountRefs)
        cmb_account_type.Text = accounts.SalesAccRef
        cmb_account_type.Tag = accounts.SalesAccRef

        cmb_cos.Text = accounts.CostOfSalesAccRef
        cmb_cos.Tag = accounts.CostOfSalesAccRef

        cmb_discount.Text = accounts.DiscountAccRef
        cmb_discount.Tag = accounts.DiscountAccRef

        cmb_vat.Text = accounts.SalesVatAccRef
        cmb_vat.Tag = accounts.SalesVatAccRef

        cmb_purchase_vat.Text = accounts.PurchaseVatAccRef
        cmb_purchase_vat.Tag = accounts.PurchaseVatAccRef

        txt_sales_return.Text = accounts.SalesReturnAccRef
        txt_sales_return.Tag = accounts.SalesReturnAccRef
    End Sub

    ''' <summary>
    ''' Resolves every parent account before creating anything, so a missing parent throws before
    ''' any new account is generated. Each of the six fields then keeps its existing account or gets
    ''' a new one named after the POS. When the name box is blank the POS id is used instead: id 7
    ''' gives "POS 7" and the sales account "Sales POS 7".
    ''' </summary>
    Private Function EnsureSelectedPosAccounts(cmd As SqlCommand) As PosAccountRefs
        Dim posName = (TextBox2.Text & "").Trim
        If String.IsNullOrWhiteSpace(posName) Then
            posName = "POS " & (TextBox1.Text & "").Trim
        End If

        Dim branchCode = GetSelectedBranchCode()
        If String.IsNullOrWhiteSpace(branchCode) Then
            Throw New ApplicationException("Please select branch before generating POS accounts.")
        End If
        Dim currencyCode = ResolveDefaultCurrency(cmd)
        Dim salesParentRef = ResolveParentAccount(cmd, "Sales_Acc_ref", "Sales")
        Dim costOfSalesParentRef = ResolveParentAccount(cmd, "Cos_Acc_ref", "Cost of Sales")
        Dim discountParentRef = ResolveParentAccount(cmd, "pos_discount_Acc_ref", "POS Discount")
        ' The two VAT parents have fixed fallback refs that are used when their parameters point
        ' nowhere; the other four parents have no fallback and throw instead.
        Dim salesVatParentRef = ResolveParentAccount(cmd, "pos_vat_Acc_ref", "POS Sales VAT", "ACC/000117")
        Dim purchaseVatParentRef = ResolveParentAccount(cmd, "purchase_vat_Acc_ref", "POS Purchase VAT", "ACC/000118")
        Dim salesReturnParentRef = ResolveParentAccount(cmd, "sales_return", "Sales Return")

        Dim accounts As New PosAccountRefs()
        accounts.SalesAccRef = EnsurePosAccount(cmd, cmb_account_type.Text, BuildPosAccountName("Sales", posName), salesParentRef, branchCode, currencyCode)
        accounts.CostOfSalesAccRef = EnsurePosAccount(cmd, cmb_cos.Text, BuildPosAccountName("Cost Of Sales", posName), costOfSalesParentRef, branchCode, currencyCode)
        accounts.DiscountAccRef = EnsurePosAccount(cmd, cmb_discount.Text, BuildPosAccountName("Sales Discount", posName), discountParentRef, branchCode, currencyCode)
        accounts.SalesVatAccRef = EnsurePosAccount(cmd, cmb_vat.Text, BuildPosAccountName("VAT", posName), salesVatParentRef, branchCode, currencyCode)
        accounts.PurchaseVatAccRef = EnsurePosAccount(cmd, cmb_purchase_vat.Text, BuildPosAccountName("Purchase VAT", posName), purchaseVatParentRef, branchCode, currencyCode)
        accounts.SalesReturnAccRef = EnsurePosAccount(cmd, txt_sales_return.Text, BuildPosAccountName("Sales Return", posName), salesReturnParentRef, branchCode, currencyCode)

        SetResolvedPosAccountFields(accounts)
        Return accounts
    End Function


    ''' <summary>
    ''' Loads every function from pos_function_master into dg_functions with a computed Visible
    ''' flag, key name and sort, after EnsureComplimentaryFunctionMasterReady has run on the same
    ''' connection. Errors are shown in a message box and leave the grid as it was.
    ''' </summary>
    Private Shadows Sub Load_function_Master()
        Dim str As String
        Try
            Using con1 As SqlConnection = GetConnection(60)
                PosComplimentaryRepository.EnsureComplimentaryFunctionMasterReady(con1)
                ' Visible, KeyName and Sort are computed per load and are not columns of
                ' pos_function_master. SavePOSFunctions also reads backcolor, forecolor,
                ' font_name, font_size, font_style and short_cut_key through the *, so those
                ' columns must exist in the table.
                str = "SELECT CONVERT(bit, 0) AS Visible, *, '' AS KeyName, 0 AS Sort FROM pos_function_master"

                Using da1 As New SqlDataAdapter(str, con1)
                    dst_functions = New DataSet
                    da1.Fill(dst_functions, "pos_function_master")
                End Using
            End Using

            With dg_functions
                .DataSource = dst_functions
                .DataMember = "pos_function_master"

                ' All columns are first hidden, locked and greyed, so the few shown below are the
                ' only visible ones and Visible, the Arabic name and Sort are the only editable
                ' ones. Hidden columns such as backcolor still hold the values that
                ' SavePOSFunctions writes back.
                For Each col As DataGridViewColumn In .Columns
                    col.ReadOnly = True
                    col.Visible = False
                    col.DefaultCellStyle.BackColor = Color.LightGray
                Next

                .Columns("Visible").Visible = True
                .Columns("Visible").ReadOnly = False
                .Columns("Visible").SortMode = DataGridViewColumnSortMode.Automatic

                .Columns("function_en_name").Visible = True
                .Columns("function_ar_name").Visible = True
                .Columns("function_ar_name").ReadOnly = False
                .Columns("function_ar_name").DefaultCellStyle.BackColor = Color.White

                .Columns("short_cut_key").Visible = True

                .Columns("KeyName").Visible = True

                .Columns("Sort").Visible = True
                .Columns("Sort").ReadOnly = False
                .Columns("Sort").DefaultCellStyle.BackColor = Color.White
            End With

        Catch ex As Exception
            MessageBox.Show("Error loading function master: " & ex.Message,
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the default price list combo with active so_sales rows, where a NULL active flag
    ''' counts as inactive. The value stored for a POS is price_code.
    ''' </summary>
    Private Sub LoadPriceList()
        Try
            Using con1 As SqlConnection = GetConnection(60)
                Dim sqlQuery As String = "SELECT price_code, name FROM so_sales WHERE ISNULL(active, 0) = 1"
                Using da As New SqlDataAdapter(sqlQuery, con1)
                    Dim dt As New DataTable()
                    da.Fill(dt)
                    cmb_price_list.DataSource = dt
                    cmb_price_list.DisplayMember = "name"
                    cmb_price_list.ValueMember = "price_code"
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show("Error loading price list: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the loaders in a fixed order. fillgrid runs before LoadOrderModesToCombo, so its reset
    ''' of cmbOrderMode finds no items at startup. dg_functions gets its columns only in the last
    ''' step, and Set_Functions later needs them. The DesignMode exit keeps the designer from
    ''' running database code.
    ''' </summary>
    Private Sub Bank_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.DesignMode Then Exit Sub
        load_branches(cmb_branch, False)
        BindTemplates()
        fillgrid()
        LoadOrderModesToCombo()
        LoadPriceList()
        Load_function_Master()

    End Sub

    ''' <summary>
    ''' Clears every control, then refreshes the display summary, which shows "Select POS" once the
    ''' id box is empty, and reloads the POS list.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Clear_All(Me)
        RefreshCustomerDisplaySummary()
        fillgrid()
    End Sub
    ''' <summary>
    ''' Saves the terminal once both checks pass. SavePOSMaster and SavePOSFunctions run on one
    ''' connection and transaction, so the accounts, the master row and the function rows are
    ''' committed together or not at all. Each inner method shows its own message before rethrowing,
    ''' so a failure shows that message and then this handler's. After a commit the form is cleared,
    ''' the list is reloaded and Old_Program.PosRights is called.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Try
            If Not ValidateSelections() Then Exit Sub
            If Not checkempty() Then Exit Sub

            Using con As SqlConnection = GetConnection(60)
                Using trn As SqlTransaction = con.BeginTransaction()
                    Try
                        SavePOSMaster(con, trn)
                        SavePOSFunctions(con, trn)

                        trn.Commit()
                    Catch
                        ' A failed rollback is swallowed, so the exception rethrown by Throw is
                        ' the original one.
                        Try
                            trn.Rollback()
                        Catch
                            ' Ignore rollback errors
                        End Try
                        Throw
                    End Try
                End Using
            End Using

            MsgBox("One Record Updated Successfully", "Update", MsgBoxStyle.Information, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            clearall()
            fillgrid()
            Old_Program.PosRights()
        Catch ex As Exception
            MsgBox("Button10_Click: " & ex.Message, "Button10_Click", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Requires a location and a branch. Only Nothing counts as missing, so a combo still holding a
    ''' DataRowView passes.
    ''' </summary>
    Private Function ValidateSelections() As Boolean
        If IsNothing(cmb_loc.SelectedValue) Then
            MsgBox("Please, select inventoryModule!", MsgBoxStyle.Critical, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If
        If IsNothing(cmb_branch.SelectedValue) Then
            MsgBox("Please, select branch!", MsgBoxStyle.Critical, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If
        Return True
    End Function

    Private Sub SavePOSFunctions(con As SqlConnection, trn As SqlTransaction)
        Try
            Dim functionSql As New System.Text.StringBuilder("DELETE FROM pos_functions WHERE pos_id=@pos_id;")
            Dim functionParameters As New List(Of SqlParameter)
            Dim rowIndex As Integer = 0

            For Each row As DataGridViewRow In dg_functions.Rows
                If Convert.ToBoolean(row.Cells("Visible").Value) Then
                    Dim functionId = row.Cells("function_id").Value
                    ' The parameter suffix counts checked rows only, so the names stay unique. For
                    ' example, the third checked row uses @function_id2 and @sort2. Each row adds
                    ' 9 parameters and SQL Server accepts at most 2100 per command: 1 + 9 × 233 =
                    ' 2098, so about 233 checked functions fit.
                    functionSql.AppendLine($"INSERT INTO pos_functions (pos_id, function_id, sort) VALUES (@pos_id, @function_id{rowIndex}, @sort{rowIndex});")
                    functionSql.AppendLine($"UPDATE pos_function_master SET short_cut_key=@short_cut_key{rowIndex}, backcolor=@backcolor{rowIndex}, forecolor=@forecolor{rowIndex}, font_name=@font_name{rowIndex}, font_size=@font_size{rowIndex}, font_style=@font_style{rowIndex}, function_ar_name=@function_ar_name{rowIndex} WHERE function_id=@function_id{rowIndex};")
                    functionParameters.Add(New SqlParameter("@function_id" & rowIndex, Convert.ToString(functionId)))
                    functionParameters.Add(New SqlParameter("@sort" & rowIndex, Convert.ToString(IsNull(row.Cells("sort").Value, 1000))))
                    functionParameters.Add(New SqlParameter("@short_cut_key" & rowIndex, Convert.ToString(row.Cells("short_cut_key").Value)))
                    functionParameters.Add(New SqlParameter("@backcolor" & rowIndex, Convert.ToString(row.Cells("backcolor").Value)))
                    functionParameters.Add(New SqlParameter("@forecolor" & rowIndex, Convert.ToString(row.Cells("forecolor").Value)))
                    functionParameters.Add(New SqlParameter("@font_name" & rowIndex, Convert.ToString(row.Cells("font_name").Value)))
                    functionParameters.Add(New SqlParameter("@font_size" & rowIndex, Convert.ToString(row.Cells("font_size").Value)))
                    functionParameters.Add(New SqlParameter("@font_style" & rowIndex, row.Cells("font_style").Value))
                    functionParameters.Add(New SqlParameter("@function_ar_name" & rowIndex, Convert.ToString(row.Cells("function_ar_name").Value)))
                    rowIndex += 1
                End If
            Next

            ' @pos_id is added once and shared by the DELETE and every INSERT in the batch.
            Using cmd As New SqlCommand(functionSql.ToString(), con, trn)
                cmd.Parameters.AddWithValue("@pos_id", TextBox1.Text)
                cmd.Parameters.AddRange(functionParameters.ToArray())
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            MsgBox("SavePOSFunctions: " & ex.Message, "SavePOSFunctions", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Builds one batch on a command tied to the transaction. EnsureSelectedPosAccounts runs first
    ''' on that same command, so the accounts exist before posmaster points at them. It leaves its
    ''' own lookup parameters on the command, which is why the collection is cleared before the
    ''' batch parameters are added.
    ''' </summary>
    Private Sub SavePOSMaster(con As SqlConnection, trn As SqlTransaction)
        Try
            Using cmd As New SqlCommand With {
                .Connection = con,
                .Transaction = trn,
                .CommandType = CommandType.Text
            }
                Dim resolvedAccounts = EnsureSelectedPosAccounts(cmd)
                Dim masterSql As New System.Text.StringBuilder
                cmd.Parameters.Clear()

                '=== synchronization PC ===
                If chk_is_synch_pc.Checked Then masterSql.AppendLine("UPDATE posmaster SET is_synch=0;")
                ' When the sync box is checked, the batch first sets is_synch to 0 on every
                ' posmaster row, and the UPDATE below sets this row's flag from the same box, so
                ' saving leaves this terminal as the only one flagged. The UPDATE runs only when
                ' @Pos_id compares greater than zero. The id comes from the text box as text, so
                ' SQL Server converts it to a number for the comparison, and a non-numeric id
                ' fails the batch and rolls back the save. @tran is set to 'update' only in that
                ' branch.
                masterSql.AppendLine("IF (@Pos_id > 0) BEGIN")
                masterSql.AppendLine("UPDATE posmaster SET force_terms_condition=@force_terms_condition, force_select_location=@force_select_location, default_login_mode=@default_login_mode, multi_user_per_shift=@multi_user_per_shift, pole_display_port=@pole_display_port, safe_mode_time=@safe_mode_time, Pos_Name=@Pos_Name, Mac_Type=@Mac_Type, Drawer_ok=@Drawer_ok, Print_ok=@Print_ok, Pole_ok=@Pole_ok, Disc_p=@Disc_p, Price_ovr_p=@Price_ovr_p, Sales_rtn_P=@Sales_rtn_P, Viod_sales_P=@Viod_sales_P, Credit_Sales_P=@Credit_Sales_P, disc_sign=@disc_sign, sales_return_sign=@sales_return_sign, viod_sales_sign=@viod_sales_sign, redit_sales_sign=@redit_sales_sign, othr=@othr, curr=@curr, locid=@locid, inv_loc=@inv_loc, srvname=@srvname, usrname=@usrname, dbname=@dbname, pass=@pass, style=@style, Printer_port=@Printer_port, direct_printer=@direct_printer, Voucher_validation=@Voucher_validation, bill_language=@bill_language, printer_name=@printer_name, a4_printer_name=@a4_printer_name, count_of_copy=@count_of_copy, papper_size=@papper_size, sales_acc_ref=@sales_acc_ref, cos_acc_ref=@cos_acc_ref, pos_discount_acc_ref=@pos_discount_acc_ref, pos_vat_acc_ref=@pos_vat_acc_ref, pos_purchase_vat_acc_ref=@pos_purchase_vat_acc_ref, default_price_list=@default_price_list, askcustomerdetails=@askcustomerdetails, asksalesrepr=@asksalesrepr, printer_setting=@printer_setting, ask_bill_mode_ref=@ask_bill_mode_ref, function_column_count=@function_column_count, function_row_count=@function_row_count, branch_code=@branch_code, is_synch=@is_synch, sales_return_acc_ref=@sales_return_acc_ref, defaultOrderMode=@defaultOrderMode,autologouteachsubmit=@autologouteachsubmit,autoPopupKeys=@autoPopupKeys")
                masterSql.AppendLine("WHERE Pos_id=@Pos_id;")
                masterSql.AppendLine("SELECT @tran = 'update' END")

                '=== Update Account Names should it be changed ===
                masterSql.AppendLine("UPDATE acc_master SET acc_name='Sales ' + @Pos_Name WHERE acc_ref=@sales_acc_ref;")
                ' These renames run outside the IF block and use the current POS name, so renaming
                ' a terminal renames its sales, cost of sales, discount, VAT and purchase VAT
                ' accounts. A ref that matches no account updates nothing.
                masterSql.AppendLine("UPDATE acc_master SET acc_name='Cost Of Sales ' + @Pos_Name WHERE acc_ref=@cos_acc_ref;")
                masterSql.AppendLine("UPDATE acc_master SET acc_name='Sales Discount ' + @Pos_Name WHERE acc_ref=@pos_discount_acc_ref;")
                masterSql.AppendLine("UPDATE acc_master SET acc_name='VAT ' + @Pos_Name WHERE acc_ref=@pos_vat_acc_ref;")
                masterSql.AppendLine("UPDATE acc_master SET acc_name='Purchase VAT ' + @Pos_Name WHERE acc_ref=@pos_purchase_vat_acc_ref;")

                cmd.CommandText = masterSql.ToString()
                cmd.Parameters.Add("@tran", SqlDbType.VarChar, 40).Direction = ParameterDirection.Output

                '=== PosMaster parameters ===
                cmd.Parameters.AddWithValue("@Pos_id", TextBox1.Text)
                ' The name is bound untrimmed here, while new accounts get trimmed names from
                ' BuildPosAccountName.
                cmd.Parameters.AddWithValue("@Pos_Name", TextBox2.Text)
                cmd.Parameters.AddWithValue("@Mac_Type", cmb_pos_type.Text)
                ' Several permission and hardware flags are always written as 1, and the server,
                ' user, database and password columns as empty strings, so those columns are
                ' overwritten on every save whatever they held.
                cmd.Parameters.AddWithValue("@Drawer_ok", 1)
                cmd.Parameters.AddWithValue("@Print_ok", chk_print.Checked)
                cmd.Parameters.AddWithValue("@Pole_ok", 1)
                cmd.Parameters.AddWithValue("@Disc_p", 1)
                cmd.Parameters.AddWithValue("@Price_ovr_p", 1)
                cmd.Parameters.AddWithValue("@Sales_rtn_P", 1)
                cmd.Parameters.AddWithValue("@Viod_sales_P", 1)
                cmd.Parameters.AddWithValue("@Credit_Sales_P", 1)
                cmd.Parameters.AddWithValue("@disc_sign", 1)
                cmd.Parameters.AddWithValue("@sales_return_sign", 1)
                cmd.Parameters.AddWithValue("@viod_sales_sign", 1)
                cmd.Parameters.AddWithValue("@redit_sales_sign", 1)
                cmd.Parameters.AddWithValue("@othr", "")
                cmd.Parameters.AddWithValue("@curr", Code.Default_Currency_Code)
                cmd.Parameters.AddWithValue("@locid", cmb_branch.SelectedValue)
                cmd.Parameters.AddWithValue("@inv_loc", cmb_loc.SelectedValue)
                cmd.Parameters.AddWithValue("@srvname", "")
                cmd.Parameters.AddWithValue("@usrname", "")
                cmd.Parameters.AddWithValue("@dbname", "")
                cmd.Parameters.AddWithValue("@pass", "")
                cmd.Parameters.AddWithValue("@style", cmb_pos_type.Text)
                cmd.Parameters.AddWithValue("@Printer_port", 1)
                cmd.Parameters.AddWithValue("@direct_printer", 1)
                cmd.Parameters.AddWithValue("@Voucher_validation", 1)
                ' GetSelectedTemplateId returns Nothing when no template id can be read from the
                ' combo.
                cmd.Parameters.AddWithValue("@bill_language", GetSelectedTemplateId())
                cmd.Parameters.AddWithValue("@printer_name", txt_printer_name.Text)
                cmd.Parameters.AddWithValue("@a4_printer_name", txt_a4_printer.Text)
                cmd.Parameters.AddWithValue("@safe_mode_time", nm_autosafemode.Value)
                cmd.Parameters.AddWithValue("@pole_display_port", nm_pole_display.Value)
                cmd.Parameters.AddWithValue("@multi_user_per_shift", chk_multi_user.Checked)
                cmd.Parameters.AddWithValue("@default_login_mode", cmb_loginmode.Text)
                cmd.Parameters.AddWithValue("@force_select_location", chk_force_user_for_location.Checked)
                cmd.Parameters.AddWithValue("@force_terms_condition", chk_force_terms.Checked)
                ' The account refs are typed VarChar(50), the same as the lookups in
                ' AccountExists.
                cmd.Parameters.Add("@sales_acc_ref", SqlDbType.VarChar, 50).Value = resolvedAccounts.SalesAccRef
                cmd.Parameters.Add("@cos_acc_ref", SqlDbType.VarChar, 50).Value = resolvedAccounts.CostOfSalesAccRef
                cmd.Parameters.Add("@pos_discount_acc_ref", SqlDbType.VarChar, 50).Value = resolvedAccounts.DiscountAccRef
                cmd.Parameters.Add("@pos_vat_acc_ref", SqlDbType.VarChar, 50).Value = resolvedAccounts.SalesVatAccRef
                cmd.Parameters.Add("@pos_purchase_vat_acc_ref", SqlDbType.VarChar, 50).Value = resolvedAccounts.PurchaseVatAccRef
                cmd.Parameters.Add("@sales_return_acc_ref", SqlDbType.VarChar, 50).Value = resolvedAccounts.SalesReturnAccRef
                cmd.Parameters.AddWithValue("@count_of_copy", num_count_of_copy.Value)
                cmd.Parameters.AddWithValue("@papper_size", IsNull(cmb_paper_size.Text, "Roll"))
                cmd.Parameters.AddWithValue("@default_price_list", cmb_price_list.SelectedValue)
                cmd.Parameters.AddWithValue("@askcustomerdetails", chk_askcustomerdetails.Checked)
                cmd.Parameters.AddWithValue("@asksalesrepr", chk_asksalesrepr.Checked)
                cmd.Parameters.AddWithValue("@function_column_count", nm_columns.Value)
                cmd.Parameters.AddWithValue("@function_row_count", nm_rows.Value)
                cmd.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue)
                cmd.Parameters.AddWithValue("@is_synch", chk_is_synch_pc.Checked)
                cmd.Parameters.AddWithValue("@defaultOrderMode", cmbOrderMode.SelectedValue)
                cmd.Parameters.AddWithValue("@ask_bill_mode_ref", chk_bill_mode.Checked)
                cmd.Parameters.AddWithValue("@autologouteachsubmit", chkAutoLogoutEachSubmit.Checked)
                cmd.Parameters.AddWithValue("@autoPopupKeys", chkAutoPopKeys.Checked)

                ' The receipt settings object held by PropertyGrid1 is stored as ReceiptPrint XML.
                ' fillPOS reads it back with the same serializer type and falls back to defaults
                ' when it cannot.
                Dim receiptSettingData As String
                Using writer As New StringWriter
                    Dim serializer As New XmlSerializer(GetType(ReceiptPrint))
                    serializer.Serialize(writer, PropertyGrid1.SelectedObject)
                    receiptSettingData = writer.ToString
                End Using

                cmd.Parameters.AddWithValue("@printer_setting", receiptSettingData)

                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            MsgBox("SavePOSMaster: " & ex.Message, "SavePOSMaster", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Clears the form through Clear_All, then refreshes the display label, which reads the now
    ''' cleared id box.
    ''' </summary>
    Public Sub clearall()
        Clear_All(Me)
        RefreshCustomerDisplaySummary()
    End Sub

    ''' <summary>
    ''' Checks the id, the name and the POS type in that order and focuses the first empty one. Only
    ''' an exactly empty string fails, so text made only of spaces passes.
    ''' </summary>
    Public Function checkempty() As Boolean

        If TextBox1.Text = "" Then
            MsgBox("Please Generate Pos Number!", "Generate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            TextBox1.Focus()
            Return False
        ElseIf TextBox2.Text = "" Then
            MsgBox("Please Enter Pos Name!", "Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            TextBox2.Focus()
            Return False
        ElseIf cmb_pos_type.Text = "" Then
            MsgBox("Please Choose Pos Type", "Pos Type", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            cmb_pos_type.Focus()
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Reloads the POS terminals whose DELFLAG is not 'Y', with NULL counting as 'N'. fillPOS reads
    ''' the first two columns by position and others by the aliases given here, such as Location for
    ''' inv_loc, so the column order and aliases must stay in step with it. The DataSet is cleared
    ''' and refilled rather than replaced, which keeps DataGridView1 bound to the same table; only
    ''' the id, name and machine type columns are shown.
    ''' </summary>
    Public Shadows Sub fillgrid()
        Try
            If cmbOrderMode.Items.Count > 0 Then
                cmbOrderMode.SelectedIndex = 0
            End If

            Using con As SqlConnection = GetConnection(60)
                Dim str As String = "SELECT pos_id AS [POS ID], POS_Name AS [Pos Name], Mac_Type AS [Machine Type], 
                        Othr AS [Others], locid AS [Branch], curr AS [Currancy], Drawer_ok, Print_ok, Pole_ok, 
                        Disc_p, Price_ovr_p, Sales_rtn_P, Viod_sales_P, Credit_Sales_P, disc_sign, sales_return_sign, 
                        viod_sales_sign, redit_sales_sign, trn, inv_loc AS [Location], srvname AS [Server Name], 
                        dbname AS [DataBase], usrname AS [User Name], Pass AS [Password], 
                        ISNULL(Voucher_validation,0) AS Voucher_validation, Printer_port, direct_printer, 
                        bill_language, style, printer_name, a4_printer_name, 
                        ISNULL(safe_mode_time,0) AS safe_mode_time, ISNULL(pole_display_port,0) AS pole_display_port, 
                        multi_user_per_shift, ISNULL(default_login_mode,'User ID And Password') AS default_login_mode, 
                        force_select_location, sales_acc_ref, cos_acc_ref, count_of_copy, papper_size, 
                        pos_discount_acc_ref, pos_vat_acc_ref, pos_purchase_vat_acc_ref, default_price_list, 
                        askcustomerdetails, asksalesrepr, ISNULL(force_terms_condition,0) AS force_terms_condition, 
                        printer_setting, ask_bill_mode_ref, function_column_count, function_row_count, branch_code, 
                        ISNULL(is_synch,0) AS is_synch, sales_return_acc_ref, defaultOrderMode,autologouteachsubmit,autoPopupKeys
                 FROM posmaster 
                 WHERE ISNULL(DELFLAG,'N') <> 'Y' 
                 ORDER BY pos_id"

                Using cmd As New SqlCommand(str, con)
                    Using da As New SqlDataAdapter(cmd)
                        dset.Clear()
                        da.Fill(dset, "posmaster")
                    End Using
                End Using
            End Using

            DataGridView1.DataSource = dset
            DataGridView1.DataMember = "posmaster"

            For Each col As DataGridViewColumn In DataGridView1.Columns
                col.Visible = False
            Next

            DataGridView1.Columns("POS ID").Visible = True
            DataGridView1.Columns("Pos Name").Visible = True
            DataGridView1.Columns("Machine Type").Visible = True
            RefreshCustomerDisplaySummary()

        Catch ex As Exception
            MsgBox("fillgrid: " & ex.Message, MsgBoxStyle.Critical, "fillgrid", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the order modes by id, showing the English and Arabic names joined with " - ". Under
    ''' SQL Server's default NULL concatenation, a missing name makes the whole display text NULL.
    ''' </summary>
    Private Shadows Sub LoadOrderModesToCombo()
        Try
            Using con As SqlConnection = GetConnection(60)
                Using cmd As New SqlCommand("
                SELECT orderModeID, 
                       orderModeEnName + ' - ' + orderModeArname AS displayName 
                FROM OrderModesMaster 
                ORDER BY orderModeID", con)

                    Using da As New SqlDataAdapter(cmd)
                        Dim dt As New DataTable()
                        da.Fill(dt)

                        cmbOrderMode.DataSource = dt
                        cmbOrderMode.DisplayMember = "displayName"
                        cmbOrderMode.ValueMember = "orderModeID"
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show("Error loading order modes: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Marks which functions belong to a POS. Every grid row is first unchecked with sort 0, then
    ''' rows whose function_id appears in pos_functions are checked and given the stored sort, or
    ''' 1000 when it is NULL. Ids are compared as integers, so a value that does not parse is
    ''' ignored, and when one id appears twice the later row wins. KeyName is filled only for the
    ''' checked rows.
    ''' </summary>
    Sub Set_Functions(posid As String)
        Try
            Dim selectedFunctions As New Dictionary(Of Integer, DataRow)()

            Using con As SqlConnection = GetConnection(60)
                Dim str As String = "SELECT * FROM pos_functions WHERE pos_id = @pos_id;"
                Using cmd As New SqlCommand(str, con)
                    cmd.Parameters.AddWithValue("@pos_id", SqlDbType.VarChar).Value = posid

                    Using dt1 As New DataTable
                        dt1.Load(cmd.ExecuteReader)
                        For Each row As DataRow In dt1.Rows
                            If Not IsDBNull(row("function_id")) Then
                                Dim functionId As Integer
                                If Integer.TryParse(row("function_id").ToString(), functionId) Then
                                    selectedFunctions(functionId) = row
                                End If
                            End If
                        Next
                    End Using
                End Using
            End Using

            For Each row As DataGridViewRow In dg_functions.Rows
                row.Cells("Visible").Value = False
                row.Cells("sort").Value = 0

                Dim functionId As Integer
                If row.Cells("function_id").Value IsNot Nothing AndAlso Integer.TryParse(row.Cells("function_id").Value.ToString(), functionId) Then
                    If selectedFunctions.ContainsKey(functionId) Then
                        Dim selectedRow As DataRow = selectedFunctions(functionId)

                        row.Cells("Visible").Value = True
                        row.Cells("sort").Value = If(
                            IsDBNull(selectedRow("sort")),
                            1000,
                            selectedRow("sort")
                        )
                        row.Cells("KeyName").Value = GetShortcutDisplayText(row.Cells("short_cut_key").Value)
                    End If
                End If
            Next

        Catch ex As Exception
            MsgBox("Set_Functions: " & ex.Message, MsgBoxStyle.Critical, "Set_Functions", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Copies the printer chosen in the printer list dialog into the receipt printer box; nothing
    ''' changes if the dialog is not confirmed.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim f As New frm_printer_list
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_printer_name.Text = f.ListBox1.SelectedItem
        End If
    End Sub

    ''' <summary>
    ''' Same as Button2, but fills the A4 printer box.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim f As New frm_printer_list
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_a4_printer.Text = f.ListBox1.SelectedItem
        End If
    End Sub

    ''' <summary>
    ''' The receipt settings grid is shown only for roll paper. The settings saved still come from
    ''' whatever object the grid holds, whether it is visible or not.
    ''' </summary>
    Private Sub cmb_paper_size_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_paper_size.SelectedIndexChanged
        If cmb_paper_size.Text = "Roll" Then
            PropertyGrid1.Visible = True
        Else
            PropertyGrid1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Checks or unchecks every function row to match the box, so saving afterwards writes all
    ''' functions or none.
    ''' </summary>
    Private Sub chk_all_function_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_all_function.CheckedChanged
        For Each ro As DataGridViewRow In dg_functions.Rows
            ro.Cells("Visible").Value = chk_all_function.Checked
        Next
    End Sub

    ''' <summary>
    ''' Header clicks (row -1) are ignored. A double click on the shortcut column opens the key
    ''' capture dialog and stores the normalized key with its display text. Any other column opens
    ''' the style dialog, seeded from the row with white, black, Tahoma, 10 and Bold where a cell is
    ''' empty. Colors are kept in the cells as ARGB integers, and nothing changes if a dialog is
    ''' cancelled.
    ''' </summary>
    Private Sub dg_functions_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg_functions.CellDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        Select Case e.ColumnIndex
            Case dg_functions.Columns("short_cut_key").Index
                Dim f As New frm_get_keys
                If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim shortcut As String = POSFunctionKeys.NormalizeShortcutKey(f.Label2.Text)
                    dg_functions.Rows.Item(e.RowIndex).Cells("short_cut_key").Value = shortcut
                    dg_functions.Rows.Item(e.RowIndex).Cells("KeyName").Value = GetShortcutDisplayText(shortcut)
                End If
            Case Else
                Dim row = dg_functions.Rows.Item(e.RowIndex)
                Dim f As New frm_pos_function_properties
                Dim cls_pos_function As New cls_pos_function With {
                    .BackColor = Color.FromArgb(IsNull(row.Cells("backcolor").Value, Color.White.ToArgb)),
                    .FontColor = Color.FromArgb(IsNull(row.Cells("forecolor").Value, Color.Black.ToArgb)),
                    .FontName = IsNull(row.Cells("font_name").Value, "Tahoma"),
                    .FontSize = IsNull(row.Cells("font_size").Value, 10),
                    .FontStyle = IsNull(row.Cells("font_style").Value, FontStyle.Bold)
                }
                f.PropertyGrid1.SelectedObject = cls_pos_function
                If f.ShowDialog = DialogResult.OK Then
                    cls_pos_function = f.PropertyGrid1.SelectedObject
                    row.Cells("backcolor").Value = cls_pos_function.BackColor.ToArgb
                    row.Cells("forecolor").Value = cls_pos_function.FontColor.ToArgb
                    row.Cells("font_name").Value = cls_pos_function.FontName
                    row.Cells("font_size").Value = cls_pos_function.FontSize
                    row.Cells("font_style").Value = cls_pos_function.FontStyle
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Applies one style to every function row, starting the dialog from black Tahoma 10 Regular on
    ''' white. EndEdit commits the pending edit so the grid holds the values before a save reads
    ''' them.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim f As New frm_pos_function_properties
        Dim cls_pos_function As New cls_pos_function With {
            .BackColor = Color.White,
            .FontColor = Color.Black,
            .FontName = "Tahoma",
            .FontSize = 10,
            .FontStyle = FontStyle.Regular
        }
        f.PropertyGrid1.SelectedObject = cls_pos_function
        If f.ShowDialog = DialogResult.OK Then
            cls_pos_function = f.PropertyGrid1.SelectedObject
            For Each row As DataGridViewRow In dg_functions.Rows
                row.Cells("backcolor").Value = cls_pos_function.BackColor.ToArgb
                row.Cells("forecolor").Value = cls_pos_function.FontColor.ToArgb
                row.Cells("font_name").Value = cls_pos_function.FontName
                row.Cells("font_size").Value = cls_pos_function.FontSize
                row.Cells("font_style").Value = cls_pos_function.FontStyle
            Next
            dg_functions.EndEdit()
        End If
    End Sub
    Private Sub dg_functions_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg_functions.CellContentClick

    End Sub
    ''' <summary>
    ''' Skips the DataRowView value seen while the combo is being bound; otherwise reloads the
    ''' location combo for the chosen branch.
    ''' </summary>
    Private Sub cmb_branch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_branch.SelectedIndexChanged
        If TypeOf cmb_branch.SelectedValue Is DataRowView Then Exit Sub
        load_Inventory(cmb_loc, cmb_branch.SelectedValue, False)
    End Sub
    Private Sub DataGridView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DataGridView1.DragDrop
    End Sub
    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
    End Sub

    Private Sub dg_functions_AlternatingRowsDefaultCellStyleChanged(sender As Object, e As EventArgs) Handles dg_functions.AlternatingRowsDefaultCellStyleChanged
    End Sub

    ''' <summary>
    ''' Each account button opens the account master in selection mode and puts the chosen ref into
    ''' one account field, in both Text and Tag. On save, EnsureSelectedPosAccounts keeps that ref
    ''' as long as the account exists. This one fills the discount field.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim frm As New frm_account_master()
        frm.SelectionMode = True
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            cmb_discount.Text = frm.SelectedAccount.AccRef
            cmb_discount.Tag = frm.SelectedAccount.AccRef
        End If
    End Sub

    ''' <summary>
    ''' Fills the sales account field.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim frm As New frm_account_master()
        frm.SelectionMode = True
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            cmb_account_type.Text = frm.SelectedAccount.AccRef
            cmb_account_type.Tag = frm.SelectedAccount.AccRef
        End If

    End Sub

    ''' <summary>
    ''' Fills the purchase VAT account field.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim frm As New frm_account_master()
        frm.SelectionMode = True
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            cmb_purchase_vat.Text = frm.SelectedAccount.AccRef
            cmb_purchase_vat.Tag = frm.SelectedAccount.AccRef
        End If

    End Sub

    ''' <summary>
    ''' Fills the cost of sales account field.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim frm As New frm_account_master()
        frm.SelectionMode = True
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            cmb_cos.Text = frm.SelectedAccount.AccRef
            cmb_cos.Tag = frm.SelectedAccount.AccRef
        End If
    End Sub

    ''' <summary>
    ''' Fills the sales VAT account field.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim frm As New frm_account_master()
        frm.SelectionMode = True
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            cmb_vat.Text = frm.SelectedAccount.AccRef
            cmb_vat.Tag = frm.SelectedAccount.AccRef
        End If
    End Sub

    ''' <summary>
    ''' Fills the sales return account field.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Dim frm As New frm_account_master()
        frm.SelectionMode = True
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_sales_return.Text = frm.SelectedAccount.AccRef
            txt_sales_return.Tag = frm.SelectedAccount.AccRef
        End If
    End Sub

    ''' <summary>
    ''' Tries three readings of the template combo in turn: an Integer SelectedValue, then a
    ''' SelectedValue whose text parses as an integer ("12" gives 12), then a TemplateId column of a
    ''' DataRowView item. If none works it returns Nothing.
    ''' </summary>
    Private Function GetSelectedTemplateId() As Integer?
        Dim selectedValue As Object = cmbTemplate.SelectedValue
        If selectedValue Is Nothing OrElse selectedValue Is DBNull.Value Then Return Nothing

        If TypeOf selectedValue Is Integer Then
            Return DirectCast(selectedValue, Integer)
        End If

        Dim parsedId As Integer
        If Integer.TryParse(selectedValue.ToString(), parsedId) Then
            Return parsedId
        End If

        Dim rowView = TryCast(cmbTemplate.SelectedItem, DataRowView)
        If rowView IsNot Nothing AndAlso rowView.Row.Table.Columns.Contains("TemplateId") Then
            Return Convert.ToInt32(rowView("TemplateId"))
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' DataSource is cleared before DisplayMember and ValueMember are set, so the new list binds
    ''' with them. The selection is selectedId when one is given, else the template marked IsMain,
    ''' else the first item; an empty list gets no selection.
    ''' </summary>
    Private Sub BindTemplates(Optional selectedId As Integer? = Nothing)
        Dim templates = TemplateRepository.ListAll()

        cmbTemplate.DataSource = Nothing
        cmbTemplate.DisplayMember = "DisplayName"
        cmbTemplate.ValueMember = "TemplateId"
        cmbTemplate.DataSource = templates

        If selectedId.HasValue Then
            cmbTemplate.SelectedValue = selectedId.Value
            Exit Sub
        End If

        Dim mainTemplate = templates.FirstOrDefault(Function(x) x.IsMain)
        If mainTemplate IsNot Nothing Then
            cmbTemplate.SelectedValue = mainTemplate.TemplateId
        ElseIf templates.Count > 0 Then
            cmbTemplate.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Loads the clicked POS into the form: the row is found through the bound DataRowView, the
    ''' form is cleared, and each field is set from the row with a fallback value for NULL columns.
    ''' The id box is set first because Set_Functions and RefreshCustomerDisplaySummary read it at
    ''' the end. Any error shows a message and can leave the form partly filled.
    ''' </summary>
    Sub fillPOS()
        Try
            If DataGridView1.CurrentRow Is Nothing Then Exit Sub
            ' c is the row's index in the table, not its index in the grid.
            Dim c As Integer = dset.Tables("posmaster").Rows.IndexOf(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row)
            If dset.Tables("posmaster").Rows.Count = 0 Then Exit Sub
            ' The table row bound to the clicked grid row is loaded, so a grid sorted by a column
            ' header still loads the row shown.
            With dset.Tables("posmaster").Rows.Item(c)

                clearall()

                ' ===================== Basic Fields =====================
                TextBox1.Text = If(IsDBNull(.Item(0)), "", .Item(0).ToString)
                TextBox2.Text = If(IsDBNull(.Item(1)), "", .Item(1).ToString)
                ' Handle receipt bill language reference
                If Not IsDBNull(.Item("bill_language")) Then
                    cmbTemplate.SelectedValue = .Item("bill_language")
                Else
                    ' With no stored template, the first item is selected.
                    cmbTemplate.SelectedIndex = 0
                End If

                ' Moves the form's currency manager for the posmaster table to the same row.
                Me.BindingContext(dset.Tables("posmaster")).Position = c

                cmb_pos_type.Text = IsNull(.Item("style"), "").ToString
                txt_printer_name.Text = IsNull(.Item("printer_name"), "").ToString
                txt_a4_printer.Text = IsNull(.Item("a4_printer_name"), "").ToString
                nm_autosafemode.Value = CInt(IsNull(.Item("safe_mode_time"), 0))
                nm_pole_display.Value = CInt(IsNull(.Item("pole_display_port"), 0))
                chk_multi_user.Checked = IsNull(.Item("multi_user_per_shift"), 0)
                cmb_loginmode.Text = IsNull(.Item("default_login_mode"), "User ID And Password").ToString
                chk_force_user_for_location.Checked = IsNull(.Item("force_select_location"), 0)

                ' A NULL account column shows as "0", which AccountExists treats as unset, so the
                ' next save creates a new account for that field.
                cmb_account_type.Text = IsNull(.Item("sales_acc_ref"), "0").ToString
                cmb_cos.Text = IsNull(.Item("cos_acc_ref"), "0").ToString
                cmb_discount.Text = IsNull(.Item("pos_discount_acc_ref"), "0").ToString
                cmb_vat.Text = IsNull(.Item("pos_vat_acc_ref"), "0").ToString
                cmb_purchase_vat.Text = IsNull(.Item("pos_purchase_vat_acc_ref"), "0").ToString
                txt_sales_return.Text = IsNull(.Item("sales_return_acc_ref"), "0").ToString
                num_count_of_copy.Value = CInt(IsNull(.Item("count_of_copy"), 1))
                cmb_paper_size.Text = IsNull(.Item("papper_size"), "Roll").ToString
                cmb_price_list.SelectedValue = IsNull(.Item("default_price_list"), "RTL")
                chk_askcustomerdetails.Checked = IsNull(.Item("askcustomerdetails"), 0)
                chk_asksalesrepr.Checked = IsNull(.Item("asksalesrepr"), 0)
                chk_force_terms.Checked = IsNull(.Item("force_terms_condition"), 0)
                chk_print.Checked = IsNull(.Item("Print_ok"), 0)
                chk_bill_mode.Checked = IsNull(.Item("ask_bill_mode_ref"), 0)
                nm_columns.Value = IsNull(.Item("function_column_count"), 4)
                nm_rows.Value = IsNull(.Item("function_row_count"), 4)
                cmb_branch.SelectedValue = IsNull(.Item("branch_code"), "MN")
                cmb_loc.SelectedValue = IsNull(.Item("Location"), "01")
                chk_is_synch_pc.Checked = IsNull(.Item("is_synch"), False)

                'Get Selected Order Mode
                Dim sdOrderMode = IsNull(.Item("defaultOrderMode"), "").ToString
                ' An empty stored order mode selects the first mode when there is one; otherwise
                ' the stored id is applied to the combo.
                If sdOrderMode = "" AndAlso cmbOrderMode.Items.Count > 0 Then
                    cmbOrderMode.SelectedIndex = 0
                Else
                    cmbOrderMode.SelectedValue = IsNull(.Item("defaultOrderMode"), "")
                End If

                chkAutoLogoutEachSubmit.Checked = IsNull(.Item("autologouteachsubmit"), False)

                chkAutoPopKeys.Checked = IsNull(.Item("autoPopupKeys"), False)

                '===================== Inventory =====================
                Call load_Inventory(cmb_loc, cmb_branch.SelectedValue, False)

                '===================== serialization PropertyGrid =====================
                Try
                    ' Empty text, or XML that fails to deserialize, gives a new ReceiptPrint with
                    ' cut command, item counter and package names on and a receipt width of 282.5.
                    ' Errors anywhere in this block are swallowed, so the functions and display
                    ' summary still load.
                    Dim printerSettingStr As String = IsNull(.Item("printer_setting"), "").ToString
                    Dim r As GreenTechPrint.ReceiptPrint = Nothing

                    If Not String.IsNullOrEmpty(printerSettingStr) Then
                        Try
                            Dim serializer As New XmlSerializer(GetType(ReceiptPrint))
                            Using reader As New StringReader(printerSettingStr)
                                r = CType(serializer.Deserialize(reader), ReceiptPrint)
                            End Using
                        Catch
                            ' if deserialization failed, use default values
                            r = Nothing
                        End Try
                    End If

                    ' if deserialization failed or empty, use default values
                    If r Is Nothing Then
                        r = New GreenTechPrint.ReceiptPrint With {
                        .Cut_Command = True,
                        .Display_Item_Counter = True,
                        .Print_Package_Names = True,
                        .Receipt_Width = 282.5F
                    }
                    End If

                    PropertyGrid1.SelectedObject = r

                Catch ex2 As Exception
                End Try

                '===================== functions and customer display =====================
                Set_Functions(TextBox1.Text)
                RefreshCustomerDisplaySummary()
                Me.Invalidate()

            End With

        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Any cell click loads the grid's current row through fillPOS.
    ''' </summary>
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        fillPOS()
    End Sub


    Private Sub Button5_Click_1(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Needs a POS id in the form. The settings are loaded from the repository together with the
    ''' form's pole display port value, then written to a per-POS temp JSON file that the settings
    ''' form opens by path. Only an OK result saves the form's settings under the current user id.
    ''' The Finally block deletes the temp file on every path, cancel included, and ignores a failed
    ''' delete. Other errors are logged and shown.
    ''' </summary>
    Private Sub btnCustomerDisplaySettings_Click(sender As Object, e As EventArgs) Handles btnCustomerDisplaySettings.Click
        Try
            Dim currentPosId = GetCurrentPosId()
            If String.IsNullOrWhiteSpace(currentPosId) Then
                MsgBox("Please select or save a POS before configuring customer display.", "Customer Display", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            Dim settings = customerDisplaySettingsRepository.LoadForConfiguration(currentPosId, GetLegacyPoleDisplayPort())
            Dim tempPath = BuildCustomerDisplayTempPath(currentPosId)
            ElveTra.CustomerDisplay.CustomerDisplaySettingsStore.Save(tempPath, settings)

            Try
                Using frm As New ElveTra.CustomerDisplay.FrmCustomerDisplaySettings(tempPath)
                    If frm.ShowDialog(Me) <> DialogResult.OK Then
                        RefreshCustomerDisplaySummary()
                        Return
                    End If

                    customerDisplaySettingsRepository.Save(currentPosId, frm.CurrentSettings, GetCurrentUserId())
                End Using
            Finally
                Try
                    If File.Exists(tempPath) Then
                        File.Delete(tempPath)
                    End If
                Catch

                End Try
            End Try

            RefreshCustomerDisplaySummary()
            MsgBox("Customer display settings saved for POS " & currentPosId & ".", "Customer Display", MsgBoxStyle.Information, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            AppErrorLogger.LogException("PosMaster.btnCustomerDisplaySettings_Click", ex, Nothing)
            MsgBox("Customer display settings could not be saved: " & ex.Message, MsgBoxStyle.Critical, "Customer Display", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the repository's summary for the POS in the id box. An empty box gives "Select POS",
    ''' and a failed read gives "Not configured" and logs the error. The label check lets the method
    ''' run while the label is still Nothing.
    ''' </summary>
    Private Sub RefreshCustomerDisplaySummary()
        Try
            If lblCustomerDisplayStatus Is Nothing Then Return

            Dim currentPosId = GetCurrentPosId()
            If String.IsNullOrWhiteSpace(currentPosId) Then
                lblCustomerDisplayStatus.Text = "Select POS"
                Return
            End If

            lblCustomerDisplayStatus.Text = customerDisplaySettingsRepository.GetSummary(currentPosId, GetLegacyPoleDisplayPort())
        Catch ex As Exception
            lblCustomerDisplayStatus.Text = "Not configured"
            AppErrorLogger.LogException("PosMaster.RefreshCustomerDisplaySummary", ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the id box trimmed, or an empty string when its text is Nothing.
    ''' </summary>
    Private Function GetCurrentPosId() As String
        Return (If(TextBox1.Text, String.Empty)).Trim()
    End Function

    ''' <summary>
    ''' Returns Code.usr_id trimmed, or an empty string when it is Nothing or reading it throws.
    ''' </summary>
    Private Function GetCurrentUserId() As String
        Try
            Return (If(Code.usr_id, String.Empty)).Trim()
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Converts the pole display numeric value to an integer; Convert.ToInt32 rounds a fractional
    ''' decimal to the nearest even integer, and any failure gives 0.
    ''' </summary>
    Private Function GetLegacyPoleDisplayPort() As Integer
        Try
            Return Convert.ToInt32(nm_pole_display.Value)
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The same POS always maps to the same file. For example, id "3" gives
    ''' pos-3-customer-display.json under the PrisaVexCustomerDisplay temp folder, "A/B" becomes
    ''' "A_B", and an empty id becomes "unknown".
    ''' </summary>
    Private Shared Function BuildCustomerDisplayTempPath(currentPosId As String) As String
        Dim safePosId = (If(currentPosId, String.Empty)).Trim()
        If safePosId.Length = 0 Then safePosId = "unknown"

        For Each invalidChar In Path.GetInvalidFileNameChars()
            safePosId = safePosId.Replace(invalidChar, "_"c)
        Next

        ' The folder under the user's temp path is created when missing, so the returned path can
        ' be written at once.
        Dim tempFolder = Path.Combine(Path.GetTempPath(), "PrisaVexCustomerDisplay")
        If Not Directory.Exists(tempFolder) Then
            Directory.CreateDirectory(tempFolder)
        End If

        Return Path.Combine(tempFolder, "pos-" & safePosId & "-customer-display.json")
    End Function

    ''' <summary>
    ''' Empty or blank values give an empty string. Any other value goes through
    ''' POSFunctionKeys.NormalizeShortcutKey, the same normalization a captured key gets before it
    ''' is stored.
    ''' </summary>
    Private Function GetShortcutDisplayText(value As Object) As String
        Dim text = (If(value, String.Empty)).ToString()
        If String.IsNullOrWhiteSpace(text) Then Return String.Empty

        Return POSFunctionKeys.NormalizeShortcutKey(text)
    End Function

End Class
