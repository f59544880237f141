' Shared helpers that the incubator contract code uses to talk to SQL Server. They bind
' parameters, read nullable values, keep the right columns in PosUserRights in shape, find or
' create a supplier's incubator group and its shelf links, and load and map contract and
' shelf-rent rows. Most helpers take the caller's SqlCommand and reuse it: they clear its
' parameters and replace its CommandText, so the caller's connection and transaction carry
' through. The UPDLOCK, HOLDLOCK hints hold their locks past one statement only when that command
' runs inside a transaction.
Imports System.Data.SqlClient

Partial Public NotInheritable Class BusinessIncubatorRepository

    Private Shared Sub RefreshBatchOnHand(cmd As SqlCommand, itemCode As String, batchRef As String, locCode As String)
        ' A blank item, batch or location is treated as nothing to refresh, and the procedure is
        ' not called.
        If itemCode = String.Empty OrElse batchRef = String.Empty OrElse locCode = String.Empty Then Exit Sub
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.StoredProcedure
        cmd.CommandText = "Update_Batch_OnHand"
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = itemCode
        cmd.Parameters.Add("@batchRef", SqlDbType.VarChar, 50).Value = batchRef
        cmd.Parameters.Add("@loc_code", SqlDbType.VarChar, 50).Value = locCode
        cmd.ExecuteNonQuery()
        ' The command is set back to Text because the helpers below reuse the same command, and
        ' several of them, such as EnsureSupplierIncubatorGroup and LoadContractRow, never set
        ' CommandType themselves.
        cmd.CommandType = CommandType.Text
    End Sub

    Private Shared Function BuildActionDocRef(stockActionId As Integer) As String
        ' For example, id 42 gives "BI-42", with no padding.
        Return "BI-" & stockActionId.ToString()
    End Function

    Private Shared Function BuildActionBatchRef(stockActionId As Integer) As String
        ' The id is zero-padded to at least six digits: 42 gives "BI000042", while 1234567 gives
        ' "BI1234567" because the format pads but never truncates.
        Return "BI" & stockActionId.ToString("000000")
    End Function

    Private Shared Sub AddNullableDateParameter(cmd As SqlCommand, name As String, value As Date?)
        Dim p = cmd.Parameters.Add(name, SqlDbType.DateTime)
        ' Only the date part is sent, so any time of day is dropped, and an empty value becomes
        ' SQL NULL.
        If value.HasValue Then p.Value = value.Value.Date Else p.Value = DBNull.Value
    End Sub

    Private Shared Function ReadNullableDate(value As Object) As Date?
        If value Is Nothing OrElse value Is DBNull.Value Then Return Nothing
        ' The time part is cut off so that the result compares on date alone.
        Return Convert.ToDateTime(value).Date
    End Function

    Private Shared Function ToDecimal(value As Object) As Decimal
        ' A null or DBNull amount reads as zero, so a missing amount cannot be told apart from a
        ' stored zero.
        If value Is Nothing OrElse value Is DBNull.Value Then Return 0D
        Return Convert.ToDecimal(value)
    End Function

    Private Shared Function ToBooleanFlag(value As Object) As Boolean
        If value Is Nothing OrElse value Is DBNull.Value Then Return False
        ' Matching ignores case and surrounding spaces: " yes " gives True, while "2" or "N" gives
        ' False.
        Select Case Convert.ToString(value).Trim().ToUpperInvariant()
            Case "1", "TRUE", "T", "YES", "Y"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Private Shared Function HasRightFromDatabase(rightName As String) As Boolean
        ' The right name is checked with IsKnown before it goes into the SQL text, because a
        ' column name cannot be passed as a parameter. An unknown right or a blank role gives
        ' False without touching the database.
        If Not BusinessIncubatorRights.IsKnown(rightName) OrElse String.IsNullOrWhiteSpace(Code.role) Then Return False
        Try
            Using con = Code.GetConnection(60)
                EnsureOpenConnection(con)
                Using cmd As New SqlCommand("SELECT " & QuoteIdentifier(rightName) & " FROM PosUserRights WHERE Code COLLATE DATABASE_DEFAULT = @role COLLATE DATABASE_DEFAULT", con)
                    cmd.CommandType = CommandType.Text
                    ' A timeout of 0 makes ADO.NET wait with no time limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@role", SqlDbType.VarChar, 50).Value = Code.role
                    Dim value = cmd.ExecuteScalar()
                    ' When no PosUserRights row has this role, ExecuteScalar returns Nothing, so
                    ' the user is treated as not having the right.
                    If value Is Nothing OrElse value Is DBNull.Value Then Return False
                    Return Convert.ToBoolean(value)
                End Using
            End Using
        Catch
            ' Any failure, including a missing column, counts as "no right" rather than raising an
            ' error.
            Return False
        End Try
    End Function

    Private Shared Sub EnsureBitColumn(con As SqlConnection, tran As SqlTransaction, columnName As String)
        ' Only known right names get this far, because the name is put straight into ALTER TABLE
        ' statements.
        If Not BusinessIncubatorRights.IsKnown(columnName) Then Throw New ArgumentException("Unknown right column.")
        Dim safeColumnName = QuoteIdentifier(columnName)
        ' The constraint name is built from the raw column name and is quoted only where it is
        ' used in SQL.
        Dim defaultName = "DF_PosUserRights_" & columnName

        Using cmd = con.CreateCommand()
            cmd.Transaction = tran
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0

            ' COL_LENGTH returns NULL when the column does not exist, and that is the test for
            ' whether the column must be added.
            cmd.CommandText = "SELECT COL_LENGTH(N'dbo.PosUserRights', @column_name);"
            cmd.Parameters.Add("@column_name", SqlDbType.NVarChar, 128).Value = columnName
            Dim columnLength = cmd.ExecuteScalar()
            If columnLength Is Nothing OrElse columnLength Is DBNull.Value Then
                cmd.Parameters.Clear()
                ' WITH VALUES fills the new column with the default 0 on every existing row, so
                ' every current role starts without the right.
                cmd.CommandText = "ALTER TABLE dbo.PosUserRights ADD " &
                                  safeColumnName & " bit NOT NULL " &
                                  "CONSTRAINT " & QuoteIdentifier(defaultName) & " DEFAULT ((0)) WITH VALUES;"
                cmd.ExecuteNonQuery()
                ' A newly added column already has the right type, nullability and default, so the
                ' repair steps below are skipped.
                Return
            End If

            cmd.Parameters.Clear()
            ' RAISERROR at severity 16 reaches SqlClient as a SqlException, which stops the steps
            ' below from changing a column of the wrong type.
            cmd.CommandText =
                "
IF EXISTS
(
    SELECT 1
    FROM sys.columns
    WHERE object_id = OBJECT_ID(N'dbo.PosUserRights')
      AND name = @column_name
      AND system_type_id <> 104
)
BEGIN
    RAISERROR('PosUserRights incubator permission column has an incompatible data type.', 16, 1);
END;"
            cmd.Parameters.Add("@column_name", SqlDbType.NVarChar, 128).Value = columnName
            cmd.ExecuteNonQuery()

            cmd.Parameters.Clear()
            ' NULLs are set to 0 first; otherwise the ALTER COLUMN to NOT NULL below would fail on
            ' those rows.
            cmd.CommandText = "UPDATE dbo.PosUserRights SET " & safeColumnName & " = 0 WHERE " & safeColumnName & " IS NULL;"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "ALTER TABLE dbo.PosUserRights ALTER COLUMN " & safeColumnName & " bit NOT NULL;"
            cmd.ExecuteNonQuery()

            ' A default is added only when the column has none, whatever that default is named, so
            ' running this again leaves an existing default alone.
            cmd.CommandText =
                "
IF NOT EXISTS
(
    SELECT 1
    FROM sys.default_constraints dc
    INNER JOIN sys.columns c ON c.default_object_id = dc.object_id
    WHERE dc.parent_object_id = OBJECT_ID(N'dbo.PosUserRights')
      AND c.name = @column_name
)
BEGIN
    ALTER TABLE dbo.PosUserRights ADD CONSTRAINT " & QuoteIdentifier(defaultName) & " DEFAULT ((0)) FOR " & safeColumnName & ";
END;"
            cmd.Parameters.Add("@column_name", SqlDbType.NVarChar, 128).Value = columnName
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Function EnsureSupplierIncubatorGroup(cmd As SqlCommand, suppCode As String, supplierShortName As String, userId As String) As String
        suppCode = CleanText(suppCode)
        supplierShortName = NormalizeSupplierShortName(supplierShortName)
        ' The inputs are checked only after cleaning, so a value made only of spaces is rejected
        ' the same as an empty one.
        If suppCode = String.Empty Then Throw New ArgumentException("Supplier code is required.")
        If supplierShortName = String.Empty Then Throw New ArgumentException("Supplier Short Name is required.")
        Dim groupStyle = BuildDefaultGroupStyle(supplierShortName)

        cmd.Parameters.Clear()
        ' The range lock from UPDLOCK, HOLDLOCK stops two concurrent calls in transactions from
        ' both finding no group and both inserting one. When a supplier has more than one match,
        ' the row with the lowest TRN wins.
        cmd.CommandText =
            "
SELECT TOP 1 code
FROM SC_GROUPS WITH (UPDLOCK, HOLDLOCK)
WHERE sub_code COLLATE DATABASE_DEFAULT = @supp_code COLLATE DATABASE_DEFAULT
  AND ISNULL([Type] COLLATE DATABASE_DEFAULT, '') = @group_type COLLATE DATABASE_DEFAULT
ORDER BY TRN;"
        cmd.Parameters.Add("@supp_code", SqlDbType.VarChar, 50).Value = suppCode
        cmd.Parameters.Add("@group_type", SqlDbType.VarChar, 50).Value = "BUSINESS_INCUBATOR"

        Dim existing = cmd.ExecuteScalar()
        If existing IsNot Nothing AndAlso existing IsNot DBNull.Value AndAlso Convert.ToString(existing).Trim() <> String.Empty Then
            Dim existingCode = Convert.ToString(existing).Trim()
            cmd.Parameters.Clear()
            ' An existing group keeps its code, but its name, style, POS visibility and type are
            ' refreshed from the current short name. This path writes no audit entry.
            cmd.CommandText =
                "
UPDATE SC_GROUPS
SET [NAME] = @group_name,
    display_in_pos = 1,
    group_style = @group_style,
    [Type] = @group_type,
    modifiy_date = GETDATE()
WHERE code COLLATE DATABASE_DEFAULT = @group_code COLLATE DATABASE_DEFAULT;"
            cmd.Parameters.Add("@group_name", SqlDbType.NVarChar, 200).Value = supplierShortName
            cmd.Parameters.Add("@group_style", SqlDbType.NVarChar).Value = groupStyle
            cmd.Parameters.Add("@group_type", SqlDbType.VarChar, 50).Value = "BUSINESS_INCUBATOR"
            cmd.Parameters.Add("@group_code", SqlDbType.VarChar, 50).Value = existingCode
            cmd.ExecuteNonQuery()
            Return existingCode
        End If

        ' The new code is generated on the same command, so the locks it takes stay within the
        ' caller's transaction until the insert below.
        Dim groupCode = GenerateNextGroupCode(cmd)
        cmd.Parameters.Clear()
        cmd.CommandText =
            "
INSERT INTO SC_GROUPS
(
    CODE,
    [NAME],
    COMPANY,
    PARENT,
    PARENT_KEY,
    [Type],
    create_date,
    modifiy_date,
    display_in_pos,
    group_style,
    sub_code
)
VALUES
(
    @group_code,
    @group_name,
    @company,
    NULL,
    NULL,
    @group_type,
    GETDATE(),
    GETDATE(),
    1,
    @group_style,
    @supp_code
);"
        cmd.Parameters.Add("@group_code", SqlDbType.VarChar, 50).Value = groupCode
        cmd.Parameters.Add("@group_name", SqlDbType.NVarChar, 200).Value = supplierShortName
        cmd.Parameters.Add("@company", SqlDbType.VarChar, 50).Value = Code.Branch_Code
        cmd.Parameters.Add("@group_type", SqlDbType.VarChar, 50).Value = "BUSINESS_INCUBATOR"
        cmd.Parameters.Add("@group_style", SqlDbType.NVarChar).Value = groupStyle
        cmd.Parameters.Add("@supp_code", SqlDbType.VarChar, 50).Value = suppCode
        cmd.ExecuteNonQuery()
        ' An audit entry is written only when a group is created, not when an existing one is
        ' updated.
        Audit(cmd, "ENSURE_SUPPLIER_GROUP", "SC_GROUPS", groupCode, "Supplier=" & suppCode, userId)
        Return groupCode
    End Function

    Private Shared Function GenerateNextGroupCode(cmd As SqlCommand) As String
        cmd.Parameters.Clear()
        ' The candidate is the highest TRN plus 1000: a largest TRN of 57 gives 1057, and an empty
        ' table gives 1000.
        cmd.CommandText = "SELECT ISNULL(MAX(TRN), 0) + 1000 FROM SC_GROUPS WITH (UPDLOCK, HOLDLOCK);"
        Dim nextCode = Convert.ToInt32(cmd.ExecuteScalar())
        ' If the sum is zero or negative, for example because of negative TRN values, the
        ' candidate falls back to 1000.
        If nextCode <= 0 Then nextCode = 1000

        ' The candidate is raised by one until no group uses it as CODE. If 1057 and 1058 are
        ' taken, the result is "1059".
        Do
            cmd.Parameters.Clear()
            cmd.CommandText =
                "SELECT COUNT(*) FROM SC_GROUPS WHERE CODE COLLATE DATABASE_DEFAULT = @code COLLATE DATABASE_DEFAULT;"
            cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = nextCode.ToString()
            If Convert.ToInt32(cmd.ExecuteScalar()) = 0 Then Exit Do
            nextCode += 1
        Loop

        Return nextCode.ToString()
    End Function

    Private Shared Sub SaveShelfIfNeeded(cmd As SqlCommand, contractId As Integer, input As BusinessIncubatorContractInput, userId As String)
        Dim shelfCode = CleanText(input.ShelfCode)
        Dim shelfName = CleanText(input.ShelfName)
        ' Shelf details are optional: with both code and name blank, no shelf rows are touched.
        If shelfCode = String.Empty AndAlso shelfName = String.Empty Then Exit Sub
        ' When only a name is given, the code comes from the contract id. Contract 17 gets
        ' "SHELF-17", and its name becomes the code when no name is given.
        If shelfCode = String.Empty Then shelfCode = "SHELF-" & contractId.ToString()
        If shelfName = String.Empty Then shelfName = shelfCode

        cmd.Parameters.Clear()
        ' The batch first upserts the shelf master by code, then upserts the contract-to-shelf
        ' link. An existing link keeps its start_date and gets only a new end date and rent, and
        ' it is set back to ACTIVE.
        cmd.CommandText =
            "
IF NOT EXISTS (SELECT 1 FROM business_incubator_shelf_master WHERE shelf_code = @shelf_code)
BEGIN
    INSERT INTO business_incubator_shelf_master
        (shelf_code, shelf_name, status, created_by, created_date, modified_by, modified_date)
    VALUES
        (@shelf_code, @shelf_name, 'ACTIVE', @user_id, GETDATE(), @user_id, GETDATE());
END
ELSE
BEGIN
    UPDATE business_incubator_shelf_master
    SET shelf_name = @shelf_name,
        modified_by = @user_id,
        modified_date = GETDATE()
    WHERE shelf_code = @shelf_code;
END;

IF NOT EXISTS (SELECT 1 FROM business_incubator_contract_shelf WHERE contract_id = @contract_id AND shelf_code = @shelf_code)
BEGIN
    INSERT INTO business_incubator_contract_shelf
        (contract_id, shelf_code, start_date, end_date, rent_amount, status, created_by, created_date, modified_by, modified_date)
    VALUES
        (@contract_id, @shelf_code, @start_date, @end_date, @rent_amount, 'ACTIVE', @user_id, GETDATE(), @user_id, GETDATE());
END
ELSE
BEGIN
    UPDATE business_incubator_contract_shelf
    SET end_date = @end_date,
        rent_amount = @rent_amount,
        status = 'ACTIVE',
        modified_by = @user_id,
        modified_date = GETDATE()
    WHERE contract_id = @contract_id
      AND shelf_code = @shelf_code;
END;"
        cmd.Parameters.Add("@shelf_code", SqlDbType.VarChar, 50).Value = shelfCode
        cmd.Parameters.Add("@shelf_name", SqlDbType.NVarChar, 200).Value = shelfName
        cmd.Parameters.Add("@contract_id", SqlDbType.Int).Value = contractId
        cmd.Parameters.Add("@start_date", SqlDbType.DateTime).Value = input.StartDate.Date

        Dim endDateParam = cmd.Parameters.Add("@end_date", SqlDbType.DateTime)
        ' An open-ended contract stores a NULL end date on the shelf link.
        If input.EndDate.HasValue Then endDateParam.Value = input.EndDate.Value.Date Else endDateParam.Value = DBNull.Value

        cmd.Parameters.Add("@rent_amount", SqlDbType.Decimal).Value = input.ShelfRentAmount
        cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = CleanText(userId)
        cmd.ExecuteNonQuery()
    End Sub

    Private Shared Sub AddContractParameters(cmd As SqlCommand, input As BusinessIncubatorContractInput, groupCode As Object, userId As String)
        ' Parameters are added without clearing first, so the caller must clear the command and
        ' set CommandText before calling this. The names must match those used in the caller's
        ' SQL.
        cmd.Parameters.Add("@contract_id", SqlDbType.Int).Value = input.ContractId
        cmd.Parameters.Add("@supp_code", SqlDbType.VarChar, 50).Value = CleanText(input.SuppCode)
        cmd.Parameters.Add("@supplier_name", SqlDbType.NVarChar, 200).Value = CleanText(input.SupplierName)
        cmd.Parameters.Add("@supplier_short_name", SqlDbType.NVarChar, 120).Value = NormalizeSupplierShortName(input.SupplierShortName)
        cmd.Parameters.Add("@mobile", SqlDbType.VarChar, 50).Value = CleanText(input.Mobile)
        cmd.Parameters.Add("@tel", SqlDbType.VarChar, 50).Value = CleanText(input.Tel)
        cmd.Parameters.Add("@email", SqlDbType.NVarChar, 120).Value = CleanText(input.Email)
        cmd.Parameters.Add("@address", SqlDbType.NVarChar, 300).Value = CleanText(input.Address)
        cmd.Parameters.Add("@vat_ref", SqlDbType.VarChar, 50).Value = CleanText(input.VatRef)
        cmd.Parameters.Add("@contract_no", SqlDbType.VarChar, 50).Value = CleanText(input.ContractNo)
        cmd.Parameters.Add("@status", SqlDbType.VarChar, 20).Value = BusinessIncubatorStatuses.Normalize(input.Status)
        cmd.Parameters.Add("@start_date", SqlDbType.DateTime).Value = input.StartDate.Date
        Dim endDateParam = cmd.Parameters.Add("@end_date", SqlDbType.DateTime)
        If input.EndDate.HasValue Then endDateParam.Value = input.EndDate.Value.Date Else endDateParam.Value = DBNull.Value
        cmd.Parameters.Add("@commission_percent", SqlDbType.Decimal).Value = input.CommissionPercent
        cmd.Parameters.Add("@shelf_rent_amount", SqlDbType.Decimal).Value = input.ShelfRentAmount
        cmd.Parameters.Add("@commission_tax_header_id", SqlDbType.Int).Value = input.CommissionTaxHeaderId
        cmd.Parameters.Add("@rent_tax_header_id", SqlDbType.Int).Value = input.RentTaxHeaderId
        cmd.Parameters.Add("@settlement_cycle", SqlDbType.VarChar, 20).Value = CleanText(input.SettlementCycle)
        Dim groupParam = cmd.Parameters.Add("@supplier_group_code", SqlDbType.VarChar, 50)
        ' groupCode is an Object so that callers can pass DBNull.Value when a contract has no
        ' supplier group.
        groupParam.Value = groupCode
        cmd.Parameters.Add("@notes", SqlDbType.NVarChar, 1000).Value = CleanText(input.Notes)
        cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = CleanText(userId)
    End Sub

    Private Shared Function LoadContractRow(cmd As SqlCommand, contractId As Integer) As DataRow
        Dim table As New DataTable()
        cmd.Parameters.Clear()
        ' This runs on the caller's command, so it sees that command's transaction and any rows it
        ' has not yet committed.
        cmd.CommandText = "SELECT TOP 1 * FROM business_incubator_contract WHERE contract_id = @contract_id;"
        cmd.Parameters.Add("@contract_id", SqlDbType.Int).Value = contractId
        Using adapter As New SqlDataAdapter(cmd)
            adapter.Fill(table)
        End Using
        ' A missing contract is an error here, unlike the period lookup below, which returns
        ' Nothing.
        If table.Rows.Count = 0 Then Throw New Exception("Incubator contract not found.")
        Return table.Rows(0)
    End Function

    Private Shared Function LoadShelfRentChargeRow(cmd As SqlCommand, contractId As Integer, periodFrom As Date, periodTo As Date?, itemCode As String) As DataRow
        Dim table As New DataTable()
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        ' The charge is locked with UPDLOCK, HOLDLOCK so that, inside a transaction, a caller can
        ' check for an existing charge and then insert or update it without racing another caller.
        cmd.CommandText =
            "
SELECT TOP 1 r.*,
       c.supplier_name,
       c.contract_no
FROM business_incubator_shelf_rent_charge r WITH (UPDLOCK, HOLDLOCK)
INNER JOIN business_incubator_contract c ON c.contract_id = r.contract_id
WHERE r.contract_id = @contract_id
  AND r.rent_period_from = @rent_period_from
  AND ((r.rent_period_to IS NULL AND @rent_period_to IS NULL) OR r.rent_period_to = @rent_period_to)
  AND r.shelf_rent_item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT
  AND r.invoice_status COLLATE DATABASE_DEFAULT <> @cancelled_status COLLATE DATABASE_DEFAULT
ORDER BY r.rent_charge_id DESC;"
        cmd.Parameters.Add("@contract_id", SqlDbType.Int).Value = contractId
        cmd.Parameters.Add("@rent_period_from", SqlDbType.DateTime).Value = periodFrom.Date
        AddNullableDateParameter(cmd, "@rent_period_to", periodTo)
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = CleanText(itemCode)
        cmd.Parameters.Add("@cancelled_status", SqlDbType.VarChar, 20).Value = "CANCELLED"

        Using adapter As New SqlDataAdapter(cmd)
            adapter.Fill(table)
        End Using
        ' Nothing here means no active charge exists for the period, and callers use that to
        ' decide whether to create one.
        If table.Rows.Count = 0 Then Return Nothing
        Return table.Rows(0)
    End Function

    Private Shared Function LoadShelfRentChargeRow(cmd As SqlCommand, rentChargeId As Integer) As DataRow
        Dim table As New DataTable()
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText =
            "
SELECT TOP 1 r.*,
       c.supplier_name,
       c.contract_no
FROM business_incubator_shelf_rent_charge r WITH (UPDLOCK, HOLDLOCK)
INNER JOIN business_incubator_contract c ON c.contract_id = r.contract_id
WHERE r.rent_charge_id = @rent_charge_id;"
        cmd.Parameters.Add("@rent_charge_id", SqlDbType.Int).Value = rentChargeId

        Using adapter As New SqlDataAdapter(cmd)
            adapter.Fill(table)
        End Using
        ' Looking up by id expects the charge to exist and raises an error when it does not.
        If table.Rows.Count = 0 Then Throw New Exception("Shelf rent charge not found.")
        Return table.Rows(0)
    End Function

    Private Shared Function MapShelfRentItem(row As DataRow) As BusinessIncubatorShelfRentItemInfo
        If row Is Nothing Then Return Nothing
        Dim item As New BusinessIncubatorShelfRentItemInfo()
        ' Convert.ToString turns DBNull into an empty string before cleaning, so NULL text columns
        ' map to empty strings.
        item.ItemCode = CleanText(Convert.ToString(row("item_code")))
        item.Barcode = CleanText(Convert.ToString(row("barcode")))
        item.Unit = CleanText(Convert.ToString(row("unit_code")))
        item.UnitEnName = CleanText(Convert.ToString(row("unit_en_name")))
        item.UnitArName = CleanText(Convert.ToString(row("unit_ar_name")))
        item.ItemEnName = CleanText(Convert.ToString(row("item_en_name")))
        item.ItemArName = CleanText(Convert.ToString(row("item_ar_name")))
        item.StockType = CleanText(Convert.ToString(row("stock_type")))
        item.Saleable = ToBooleanFlag(row("saleable"))
        item.Active = ToBooleanFlag(row("active"))
        ' tax_header_id must not be NULL, because Convert.ToInt32 cannot convert DBNull.
        item.TaxHeaderId = Convert.ToInt32(row("tax_header_id"))
        item.AvgCost = ToDecimal(row("avg_cost"))
        item.Factor = ToDecimal(row("factor"))
        ' A factor of zero or below, including a NULL read as 0, becomes 1, so later multiplying
        ' by the factor keeps the quantity.
        If item.Factor <= 0D Then item.Factor = 1D
        ' An item with no barcode uses its item code, and an item with no unit uses the shelf-rent
        ' default unit.
        If item.Barcode = String.Empty Then item.Barcode = item.ItemCode
        If item.Unit = String.Empty Then item.Unit = ShelfRentDefaultUnit
        Return item
    End Function

    Private Shared Function MapShelfRentCharge(row As DataRow) As BusinessIncubatorShelfRentCharge
        If row Is Nothing Then Return Nothing
        Dim charge As New BusinessIncubatorShelfRentCharge()
        charge.RentChargeId = Convert.ToInt32(row("rent_charge_id"))
        charge.ContractId = Convert.ToInt32(row("contract_id"))
        charge.SuppCode = CleanText(Convert.ToString(row("supp_code")))
        ' supplier_name and contract_no come from the contract join that both
        ' LoadShelfRentChargeRow overloads add, so the row must come from one of those queries.
        charge.SupplierName = CleanText(Convert.ToString(row("supplier_name")))
        charge.ContractNo = CleanText(Convert.ToString(row("contract_no")))
        charge.RentPeriodFrom = Convert.ToDateTime(row("rent_period_from")).Date
        ' Only the period end may be NULL; rent_period_from must always hold a date.
        charge.RentPeriodTo = ReadNullableDate(row("rent_period_to"))
        charge.ShelfRentItemCode = CleanText(Convert.ToString(row("shelf_rent_item_code")))
        charge.RentAmount = ToDecimal(row("rent_amount"))
        charge.TaxHeaderId = Convert.ToInt32(row("tax_header_id"))
        charge.PosBillNo = CleanText(Convert.ToString(row("pos_bill_no")))
        charge.PosBranchCode = CleanText(Convert.ToString(row("pos_branch_code")))
        charge.PosId = CleanText(Convert.ToString(row("pos_id")))
        ' A NULL shift leaves ShiftId at whatever the new object starts with.
        If row("shift_id") IsNot DBNull.Value Then charge.ShiftId = Convert.ToInt32(row("shift_id"))
        charge.InvoiceStatus = CleanText(Convert.ToString(row("invoice_status")))
        Return charge
    End Function

    Private Shared Sub UpsertSupplierItem(cmd As SqlCommand, suppCode As String, itemCode As String)
        cmd.Parameters.Clear()
        ' Only a missing supplier-item link is inserted; existing links keep their codes and
        ' descriptions. The names are copied from SC_MAST, so an item code not found there inserts
        ' nothing and raises no error.
        cmd.CommandText =
            "
IF NOT EXISTS (SELECT 1 FROM PO_SUPP_ITEM WHERE SUPP_CODE COLLATE DATABASE_DEFAULT = @supp_code COLLATE DATABASE_DEFAULT AND ITEM_CODE COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT)
BEGIN
    INSERT INTO PO_SUPP_ITEM (SUPP_CODE, ITEM_CODE, SUPP_ITEM_CODE, SUPP_ITEM_SDESC, SUPP_ITEM_LDESC)
    SELECT @supp_code, @item_code, @item_code, ISNULL([NAME], ''), ISNULL([NAME], '')
    FROM SC_MAST
    WHERE code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT;
END;"
        cmd.Parameters.Add("@supp_code", SqlDbType.VarChar, 50).Value = suppCode
        cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = itemCode
        cmd.ExecuteNonQuery()
    End Sub

End Class
