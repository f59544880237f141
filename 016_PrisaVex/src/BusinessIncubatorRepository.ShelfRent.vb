' Manages shelf rent charges for incubator contracts, from creating the charge through linking it
' to a POS bill to reporting what has been billed and paid. EnsureShelfRentCharge creates or
' refreshes one charge row per contract period and item. AttachShelfRentInvoice later stamps that
' row with a posted bill, which moves it from PENDING to INVOICED and freezes its amount. The two
' statement loaders read those rows back, joined to bill, payment and receipt tables on bill
' number and branch. Both write methods open their own connection, run in a serializable
' transaction on one reused command, and roll back and rethrow on any error.
Imports System.Data.SqlClient

Partial Public NotInheritable Class BusinessIncubatorRepository

    ''' <summary>
    ''' Returns the charge for the contract's current period and item. An unbilled match is updated
    ''' with the latest rent amount and tax header, a billed match is returned untouched, and when
    ''' there is no match a new PENDING charge is inserted and audited.
    ''' </summary>
    Public Shared Function EnsureShelfRentCharge(contractId As Integer, userId As String) As BusinessIncubatorShelfRentCharge
        If contractId <= 0 Then Throw New ArgumentException("Contract is required.")
        ' The item is loaded before any connection or transaction is opened. A missing item or
        ' blank item code stops the call before anything is read from the contract.
        Dim item = LoadShelfRentItemInfo(userId)
        If item Is Nothing OrElse CleanText(item.ItemCode) = String.Empty Then Throw New InvalidOperationException("Shelf rent item could not be created or loaded.")

        Using connection = Code.GetConnection(60)
            EnsureOpenConnection(connection)
            ' Serializable isolation holds the range locks taken by the lookup of an existing
            ' charge until commit. Two concurrent calls for the same contract and period therefore
            ' cannot both see no row and both insert; one of them waits or fails and rolls back.
            Using transaction = connection.BeginTransaction(IsolationLevel.Serializable)
                Using command = connection.CreateCommand()
                    command.Transaction = transaction
                    command.CommandType = CommandType.Text
                    ' A timeout of zero lets each statement run with no time limit.
                    command.CommandTimeout = 0
                    Try
                        Dim contract = LoadContractRow(command, contractId)
                        ' Status is trimmed and upper-cased first, so any casing of DEACTIVATED is
                        ' rejected. Every other status, including an empty one, is allowed
                        ' through.
                        Dim status = Convert.ToString(contract("status")).Trim().ToUpperInvariant()
                        If status = "DEACTIVATED" Then Throw New Exception("Cannot create shelf rent invoice for a deactivated contract.")

                        Dim rentAmount = ToDecimal(contract("shelf_rent_amount"))
                        ' Zero or negative rent is refused before anything is written, so no
                        ' charge row ever holds a non-positive amount from this path.
                        If rentAmount <= 0D Then Throw New Exception("Shelf rent amount must be greater than zero.")
                        ' Only the date part of start_date is kept, so the period key ignores time
                        ' of day. A null start_date makes Convert.ToDateTime throw, which rolls
                        ' the transaction back.
                        Dim periodFrom = Convert.ToDateTime(contract("start_date")).Date
                        Dim periodTo = ReadNullableDate(contract("end_date"))
                        Dim taxHeaderId = 0
                        ' The Columns.Contains check tolerates a contract row without this column.
                        ' A null, zero or negative contract tax header falls back to the item's
                        ' header on the next line. For example, 0 on the contract takes
                        ' item.TaxHeaderId, while 7 keeps 7.
                        If contract.Table.Columns.Contains("rent_tax_header_id") AndAlso contract("rent_tax_header_id") IsNot DBNull.Value Then taxHeaderId = Convert.ToInt32(contract("rent_tax_header_id"))
                        If taxHeaderId <= 0 Then taxHeaderId = item.TaxHeaderId

                        ' The match is on contract, period start, period end and item code. A
                        ' contract whose dates have changed therefore gets a new charge rather
                        ' than an update of the old one.
                        Dim existing = LoadShelfRentChargeRow(command, contractId, periodFrom, periodTo, item.ItemCode)
                        If existing IsNot Nothing Then
                            ' Only a charge with no bill number is refreshed. The UPDATE's
                            ' pos_bill_no IS NULL condition repeats the guard in SQL, so a bill
                            ' attached in between still leaves the amount unchanged.
                            If CleanText(Convert.ToString(existing("pos_bill_no"))) = String.Empty Then
                                ' Clearing is required because the same command already carried
                                ' the lookup's parameters, and stale names would clash with the
                                ' new statement.
                                command.Parameters.Clear()
                                command.CommandText = "
UPDATE business_incubator_shelf_rent_charge
SET rent_amount = @rent_amount,
    tax_header_id = @tax_header_id,
    modified_by = @user_id,
    modified_date = GETDATE()
WHERE rent_charge_id = @rent_charge_id
  AND pos_bill_no IS NULL;"
                                command.Parameters.Add("@rent_charge_id", SqlDbType.Int).Value = Convert.ToInt32(existing("rent_charge_id"))
                                command.Parameters.Add("@rent_amount", SqlDbType.Money).Value = rentAmount
                                command.Parameters.Add("@tax_header_id", SqlDbType.Int).Value = taxHeaderId
                                command.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = CleanText(userId)
                                command.ExecuteNonQuery()
                            End If
                            ' The row is reloaded by id whether or not the update ran, so the
                            ' result always reflects what is stored. Commit then releases the
                            ' serializable locks; this path writes no audit entry.
                            existing = LoadShelfRentChargeRow(command, Convert.ToInt32(existing("rent_charge_id")))
                            transaction.Commit()
                            Return MapShelfRentCharge(existing)
                        End If

                        command.Parameters.Clear()
                        ' SCOPE_IDENTITY in the same batch returns the identity of this insert
                        ' only. The int cast lets ExecuteScalar's result convert straight to
                        ' Integer.
                        command.CommandText = "
INSERT INTO business_incubator_shelf_rent_charge
(
    contract_id, supp_code, rent_period_from, rent_period_to, shelf_rent_item_code,
    rent_amount, tax_header_id, invoice_status, created_by, created_date, modified_by, modified_date
)
VALUES
(
    @contract_id, @supp_code, @rent_period_from, @rent_period_to, @item_code,
    @rent_amount, @tax_header_id, @invoice_status, @user_id, GETDATE(), @user_id, GETDATE()
);
SELECT CAST(SCOPE_IDENTITY() AS int);"
                        command.Parameters.Add("@contract_id", SqlDbType.Int).Value = contractId
                        ' The supplier code is copied from the contract onto the charge. Both
                        ' statement queries filter and group charges by this copied value.
                        command.Parameters.Add("@supp_code", SqlDbType.VarChar, 50).Value = CleanText(Convert.ToString(contract("supp_code")))
                        command.Parameters.Add("@rent_period_from", SqlDbType.DateTime).Value = periodFrom
                        AddNullableDateParameter(command, "@rent_period_to", periodTo)
                        command.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = item.ItemCode
                        command.Parameters.Add("@rent_amount", SqlDbType.Money).Value = rentAmount
                        command.Parameters.Add("@tax_header_id", SqlDbType.Int).Value = taxHeaderId
                        ' New charges always start as PENDING; AttachShelfRentInvoice is what sets
                        ' INVOICED.
                        command.Parameters.Add("@invoice_status", SqlDbType.VarChar, 20).Value = "PENDING"
                        command.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = CleanText(userId)
                        Dim rentChargeId = Convert.ToInt32(command.ExecuteScalar())
                        ' Audit is given the same command, which is enlisted in the transaction,
                        ' so a later failure before commit rolls the audit entry back along with
                        ' the insert.
                        Audit(command, "CREATE_SHELF_RENT_CHARGE", "SHELF_RENT", rentChargeId.ToString(), "Contract=" & contractId.ToString(), userId)
                        Dim created = LoadShelfRentChargeRow(command, rentChargeId)
                        transaction.Commit()
                        Return MapShelfRentCharge(created)
                    Catch
                        Try
                            transaction.Rollback()
                        Catch
                        End Try
                        Throw
                    End Try
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Links a charge to a posted POS bill and marks it INVOICED. Re-attaching the same bill number
    ''' is accepted and rewrites branch, POS id and shift, while a different bill is refused.
    ''' submitMode is only recorded in the audit text.
    ''' </summary>
    Public Shared Sub AttachShelfRentInvoice(rentChargeId As Integer, bill As LanriDex.BillMasterModel, submitMode As String, userId As String)
        If rentChargeId <= 0 Then Throw New ArgumentException("Rent charge is required.")
        ' The bill wrapper, its inner Bill and a non-blank BillNo are all required before any
        ' database work starts.
        If bill Is Nothing OrElse bill.Bill Is Nothing OrElse CleanText(bill.Bill.BillNo) = String.Empty Then Throw New ArgumentException("Posted POS bill reference is required.")

        Using connection = Code.GetConnection(60)
            EnsureOpenConnection(connection)
            Using transaction = connection.BeginTransaction(IsolationLevel.Serializable)
                Using command = connection.CreateCommand()
                    command.Transaction = transaction
                    command.CommandType = CommandType.Text
                    command.CommandTimeout = 0
                    Try
                        Dim existing = LoadShelfRentChargeRow(command, rentChargeId)
                        Dim existingBill = CleanText(Convert.ToString(existing("pos_bill_no")))
                        Dim billNo = CleanText(bill.Bill.BillNo)
                        ' The comparison is ordinal and ignores case. An existing "B100" with
                        ' incoming "b100" passes, but an incoming "B101" throws and nothing is
                        ' written.
                        If existingBill <> String.Empty AndAlso Not String.Equals(existingBill, billNo, StringComparison.OrdinalIgnoreCase) Then Throw New Exception("Shelf rent charge is already linked to POS invoice " & existingBill & ".")

                        command.Parameters.Clear()
                        ' The WHERE clause re-checks the link inside SQL using the database
                        ' default collation. This covers the case of a row that received another
                        ' bill after it was read.
                        command.CommandText = "
UPDATE business_incubator_shelf_rent_charge
SET pos_bill_no = @pos_bill_no,
    pos_branch_code = @branch_code,
    pos_id = @pos_id,
    shift_id = @shift_id,
    invoice_status = @invoice_status,
    modified_by = @user_id,
    modified_date = GETDATE()
WHERE rent_charge_id = @rent_charge_id
  AND (pos_bill_no IS NULL OR pos_bill_no COLLATE DATABASE_DEFAULT = @pos_bill_no COLLATE DATABASE_DEFAULT);"
                        command.Parameters.Add("@rent_charge_id", SqlDbType.Int).Value = rentChargeId
                        command.Parameters.Add("@pos_bill_no", SqlDbType.VarChar, 50).Value = billNo
                        ' Branch and POS id come from Code's shared values, not from the bill.
                        ' Together with the bill number, they are the keys the statement queries
                        ' use to join Bill_Mast, payments and receipts.
                        command.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = CleanText(Code.Branch_Code)
                        command.Parameters.Add("@pos_id", SqlDbType.VarChar, 50).Value = CleanText(Code.pos_id)
                        command.Parameters.Add("@shift_id", SqlDbType.Int).Value = bill.Bill.ShiftId
                        command.Parameters.Add("@invoice_status", SqlDbType.VarChar, 20).Value = "INVOICED"
                        command.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = CleanText(userId)
                        ' Exactly one affected row is required. Zero means the row is absent or
                        ' already carries a different bill, and the exception triggers rollback of
                        ' the whole attach.
                        If command.ExecuteNonQuery() <> 1 Then Throw New Exception("Shelf rent invoice link could not be saved.")

                        ' The audit entry records the bill number and the submit mode so the link
                        ' can be traced.
                        Audit(command, "SHELF_RENT_INVOICE", "SHELF_RENT", rentChargeId.ToString(), "Bill=" & billNo & ", Mode=" & CleanText(submitMode), userId)
                        transaction.Commit()
                    Catch
                        Try
                            transaction.Rollback()
                        Catch
                        End Try
                        Throw
                    End Try
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Convenience overload with both date bounds null, which disables date filtering and returns
    ''' every charge for the supplier.
    ''' </summary>
    Public Shared Function LoadShelfRentStatement(suppCode As String) As DataTable
        Return LoadShelfRentStatement(suppCode, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns one row per charge for the supplier, newest period first. Each row carries invoice,
    ''' payment, balance and a derived payment_status.
    ''' </summary>
    Public Shared Function LoadShelfRentStatement(suppCode As String, fromDate As Nullable(Of Date), toDate As Nullable(Of Date)) As DataTable
        Dim result As New DataTable()
        suppCode = CleanText(suppCode)
        ' A blank supplier code returns an empty table with no columns and never touches the
        ' database.
        If suppCode = String.Empty Then Return result

        Using connection = Code.GetConnection(60)
            EnsureOpenConnection(connection)
            ' Payments are summed per bill and branch and split by mode: CUS or a CUSTOMER pay
            ' type counts as credit_amount, and every other mode counts as pos_paid_amount. Listed
            ' pay types such as Cash In and gift card operations are excluded from both. Receipts
            ' must also match the supplier as customer code. invoice_amount falls back to
            ' rent_amount when no bill row is found.
            Using adapter As New SqlDataAdapter("
DECLARE @to_next datetime;
SET @to_next = DATEADD(day, 1, CONVERT(datetime, CONVERT(varchar(10), @to_date, 120), 120));

WITH statement_rows AS
(
    SELECT r.rent_charge_id,
           r.contract_id,
           r.supp_code,
           ISNULL(s.Name COLLATE DATABASE_DEFAULT, c.supplier_name COLLATE DATABASE_DEFAULT) AS supplier_name,
           c.contract_no,
           c.start_date AS contract_start_date,
           r.rent_period_from,
           r.rent_period_to,
           r.shelf_rent_item_code,
           r.rent_amount,
           r.pos_bill_no,
           r.pos_branch_code,
           r.invoice_status,
           b.sales_date AS invoice_date,
           ISNULL(b.Net_Amt, r.rent_amount) AS invoice_amount,
           ISNULL(pay.pos_paid_amount, 0) AS pos_paid_amount,
           ISNULL(pay.credit_amount, 0) AS credit_amount,
            CASE WHEN ISNULL(b.receiptNo, 0) = 0 THEN '' ELSE CONVERT(varchar(50), b.receiptNo) END AS pos_receipt_no,
           ISNULL(rv.receipt_paid_amount, 0) AS receipt_paid_amount,
           ISNULL(rv.receipt_count, 0) AS receipt_count,
           ISNULL(rv.last_receipt_no, '') AS last_receipt_no,
           CASE WHEN ISNULL(b.Cancled, 'N') = 'Y' THEN 1 ELSE 0 END AS is_cancelled
    FROM business_incubator_shelf_rent_charge r
    INNER JOIN business_incubator_contract c ON c.contract_id = r.contract_id
    LEFT JOIN dbo.vw_supplier_party s ON s.Code COLLATE DATABASE_DEFAULT = r.supp_code COLLATE DATABASE_DEFAULT
    LEFT JOIN Bill_Mast b ON CONVERT(varchar(50), b.bill_no) COLLATE DATABASE_DEFAULT = r.pos_bill_no COLLATE DATABASE_DEFAULT
                     AND b.branch_code COLLATE DATABASE_DEFAULT = r.pos_branch_code COLLATE DATABASE_DEFAULT
    LEFT JOIN
    (
        SELECT CONVERT(varchar(50), p.BILL_NO) AS bill_no,
               p.branch_code,
               SUM(CASE WHEN ISNULL(p.PAYTYPE, '') NOT IN ('Cash In', 'Cash Out', 'PGRN', 'Collect Credit Customer', 'cust_points', 'Generate Gift Card', 'Recharge Gift Card')
                         AND NOT (p.PAYMODE COLLATE DATABASE_DEFAULT = 'CUS' COLLATE DATABASE_DEFAULT OR UPPER(ISNULL(pm.pay_type, '')) = 'CUSTOMER')
                        THEN ISNULL(p.PAYMENTGIVEN, 0) ELSE 0 END) AS pos_paid_amount,
               SUM(CASE WHEN ISNULL(p.PAYTYPE, '') NOT IN ('Cash In', 'Cash Out', 'PGRN', 'Collect Credit Customer', 'cust_points', 'Generate Gift Card', 'Recharge Gift Card')
                         AND (p.PAYMODE COLLATE DATABASE_DEFAULT = 'CUS' COLLATE DATABASE_DEFAULT OR UPPER(ISNULL(pm.pay_type, '')) = 'CUSTOMER')
                        THEN ISNULL(p.PAYMENTGIVEN, 0) ELSE 0 END) AS credit_amount
        FROM pos_bill_payment p
        LEFT JOIN payment_method pm ON pm.code COLLATE DATABASE_DEFAULT = p.PAYMODE COLLATE DATABASE_DEFAULT
        GROUP BY CONVERT(varchar(50), p.BILL_NO), p.branch_code
    ) pay ON pay.bill_no COLLATE DATABASE_DEFAULT = r.pos_bill_no COLLATE DATABASE_DEFAULT
         AND pay.branch_code COLLATE DATABASE_DEFAULT = r.pos_branch_code COLLATE DATABASE_DEFAULT
    LEFT JOIN
    (
        SELECT CONVERT(varchar(50), bill_no) AS bill_no,
               branch_code,
               cust_code,
               SUM(ISNULL(amt, 0)) AS receipt_paid_amount,
               COUNT(DISTINCT recipt_no) AS receipt_count,
               MAX(CONVERT(varchar(50), recipt_no)) AS last_receipt_no
        FROM CUST_TRAN_DETAILS
        GROUP BY CONVERT(varchar(50), bill_no), branch_code, cust_code
    ) rv ON rv.bill_no COLLATE DATABASE_DEFAULT = r.pos_bill_no COLLATE DATABASE_DEFAULT
        AND rv.branch_code COLLATE DATABASE_DEFAULT = r.pos_branch_code COLLATE DATABASE_DEFAULT
        AND rv.cust_code COLLATE DATABASE_DEFAULT = r.supp_code COLLATE DATABASE_DEFAULT
    WHERE r.supp_code COLLATE DATABASE_DEFAULT = @supp_code COLLATE DATABASE_DEFAULT
      AND (@from_date IS NULL OR r.rent_period_from >= @from_date)
      AND (@to_next IS NULL OR r.rent_period_from < @to_next)
)
SELECT rent_charge_id,
       contract_id,
       supp_code,
       supplier_name,
       contract_no,
       contract_start_date,
       rent_period_from,
       rent_period_to,
       shelf_rent_item_code,
       rent_amount,
       pos_bill_no,
       pos_branch_code,
       invoice_status,
       invoice_date,
       invoice_amount,
       pos_paid_amount,
       credit_amount,
       pos_receipt_no,
       receipt_paid_amount,
       receipt_count,
       last_receipt_no,
       pos_paid_amount + receipt_paid_amount AS paid_amount,
       CASE WHEN is_cancelled = 1 THEN 0 ELSE invoice_amount - pos_paid_amount - receipt_paid_amount END AS balance_amount,
       CASE
           WHEN is_cancelled = 1 THEN 'CANCELLED'
           WHEN pos_bill_no IS NULL THEN 'PENDING'
           WHEN invoice_amount - pos_paid_amount - receipt_paid_amount <= 0 THEN 'PAID'
           WHEN pos_paid_amount + receipt_paid_amount > 0 THEN 'PARTIAL'
           ELSE 'UNPAID'
       END AS payment_status
FROM statement_rows
ORDER BY rent_period_from DESC, rent_charge_id DESC;", connection)
                adapter.SelectCommand.CommandType = CommandType.Text
                ' Zero means the statement query may run with no time limit.
                adapter.SelectCommand.CommandTimeout = 0
                adapter.SelectCommand.Parameters.Add("@supp_code", SqlDbType.VarChar, 50).Value = suppCode
                AddNullableDateParameter(adapter.SelectCommand, "@from_date", fromDate)
                ' The SQL turns @to_date into midnight of the following day and filters with
                ' less-than. A to-date carrying 14:30 is truncated to its day and then moved
                ' forward one day, so charges starting at any time on the to-date are included. A
                ' null bound becomes a null @to_next and drops that condition, and only
                ' rent_period_from is tested.
                AddNullableDateParameter(adapter.SelectCommand, "@to_date", toDate)
                ' balance_amount subtracts POS and receipt payments but not credit_amount, and is
                ' zero for cancelled bills. Status is tested in order CANCELLED, PENDING, PAID,
                ' PARTIAL, UNPAID. For example, invoice 1000 with credit 1000 and receipts 400
                ' gives balance 600 and PARTIAL.
                adapter.Fill(result)
            End Using
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Returns one summary row per supplier code that appears on any contract, including suppliers
    ''' with no charges in the range, whose counts and sums come out as zero. Money totals leave out
    ''' cancelled charges, while rent_charge_count still includes them.
    ''' </summary>
    Public Shared Function LoadShelfRentManagementStatement(fromDate As Nullable(Of Date), toDate As Nullable(Of Date)) As DataTable
        Dim result As New DataTable()

        Using connection = Code.GetConnection(60)
            EnsureOpenConnection(connection)
            ' Balance and payment status follow the same rules as the per-supplier statement,
            ' computed in scored_rows before aggregation. contract_count counts all of a
            ' supplier's contracts regardless of dates, and supplier_name takes the MAX across
            ' those contracts.
            Using adapter As New SqlDataAdapter("
DECLARE @to_next datetime;
SET @to_next = DATEADD(day, 1, CONVERT(datetime, CONVERT(varchar(10), @to_date, 120), 120));

WITH suppliers AS
(
    SELECT c.supp_code,
           MAX(ISNULL(s.Name COLLATE DATABASE_DEFAULT, c.supplier_name COLLATE DATABASE_DEFAULT)) AS supplier_name,
           COUNT(DISTINCT c.contract_id) AS contract_count
    FROM business_incubator_contract c
    LEFT JOIN dbo.vw_supplier_party s ON s.Code COLLATE DATABASE_DEFAULT = c.supp_code COLLATE DATABASE_DEFAULT
    WHERE ISNULL(c.supp_code, '') <> ''
    GROUP BY c.supp_code
),
statement_rows AS
(
    SELECT r.rent_charge_id,
           r.contract_id,
           r.supp_code,
           ISNULL(s.Name COLLATE DATABASE_DEFAULT, c.supplier_name COLLATE DATABASE_DEFAULT) AS supplier_name,
           r.rent_amount,
           r.pos_bill_no,
           ISNULL(b.Net_Amt, r.rent_amount) AS invoice_amount,
           ISNULL(pay.pos_paid_amount, 0) AS pos_paid_amount,
           ISNULL(pay.credit_amount, 0) AS credit_amount,
           ISNULL(rv.receipt_paid_amount, 0) AS receipt_paid_amount,
           CASE WHEN ISNULL(b.Cancled, 'N') = 'Y' THEN 1 ELSE 0 END AS is_cancelled
    FROM business_incubator_shelf_rent_charge r
    INNER JOIN business_incubator_contract c ON c.contract_id = r.contract_id
    LEFT JOIN dbo.vw_supplier_party s ON s.Code COLLATE DATABASE_DEFAULT = r.supp_code COLLATE DATABASE_DEFAULT
    LEFT JOIN Bill_Mast b ON CONVERT(varchar(50), b.bill_no) COLLATE DATABASE_DEFAULT = r.pos_bill_no COLLATE DATABASE_DEFAULT
                     AND b.branch_code COLLATE DATABASE_DEFAULT = r.pos_branch_code COLLATE DATABASE_DEFAULT
    LEFT JOIN
    (
        SELECT CONVERT(varchar(50), p.BILL_NO) AS bill_no,
               p.branch_code,
               SUM(CASE WHEN ISNULL(p.PAYTYPE, '') NOT IN ('Cash In', 'Cash Out', 'PGRN', 'Collect Credit Customer', 'cust_points', 'Generate Gift Card', 'Recharge Gift Card')
                         AND NOT (p.PAYMODE COLLATE DATABASE_DEFAULT = 'CUS' COLLATE DATABASE_DEFAULT OR UPPER(ISNULL(pm.pay_type, '')) = 'CUSTOMER')
                        THEN ISNULL(p.PAYMENTGIVEN, 0) ELSE 0 END) AS pos_paid_amount,
               SUM(CASE WHEN ISNULL(p.PAYTYPE, '') NOT IN ('Cash In', 'Cash Out', 'PGRN', 'Collect Credit Customer', 'cust_points', 'Generate Gift Card', 'Recharge Gift Card')
                         AND (p.PAYMODE COLLATE DATABASE_DEFAULT = 'CUS' COLLATE DATABASE_DEFAULT OR UPPER(ISNULL(pm.pay_type, '')) = 'CUSTOMER')
                        THEN ISNULL(p.PAYMENTGIVEN, 0) ELSE 0 END) AS credit_amount
        FROM pos_bill_payment p
        LEFT JOIN payment_method pm ON pm.code COLLATE DATABASE_DEFAULT = p.PAYMODE COLLATE DATABASE_DEFAULT
        GROUP BY CONVERT(varchar(50), p.BILL_NO), p.branch_code
    ) pay ON pay.bill_no COLLATE DATABASE_DEFAULT = r.pos_bill_no COLLATE DATABASE_DEFAULT
         AND pay.branch_code COLLATE DATABASE_DEFAULT = r.pos_branch_code COLLATE DATABASE_DEFAULT
    LEFT JOIN
    (
        SELECT CONVERT(varchar(50), bill_no) AS bill_no,
               branch_code,
               cust_code,
               SUM(ISNULL(amt, 0)) AS receipt_paid_amount
        FROM CUST_TRAN_DETAILS
        GROUP BY CONVERT(varchar(50), bill_no), branch_code, cust_code
    ) rv ON rv.bill_no COLLATE DATABASE_DEFAULT = r.pos_bill_no COLLATE DATABASE_DEFAULT
        AND rv.branch_code COLLATE DATABASE_DEFAULT = r.pos_branch_code COLLATE DATABASE_DEFAULT
        AND rv.cust_code COLLATE DATABASE_DEFAULT = r.supp_code COLLATE DATABASE_DEFAULT
    WHERE (@from_date IS NULL OR r.rent_period_from >= @from_date)
      AND (@to_next IS NULL OR r.rent_period_from < @to_next)
),
scored_rows AS
(
    SELECT *,
           CASE WHEN is_cancelled = 1 THEN 0 ELSE invoice_amount - pos_paid_amount - receipt_paid_amount END AS balance_amount,
           CASE
               WHEN is_cancelled = 1 THEN 'CANCELLED'
               WHEN pos_bill_no IS NULL THEN 'PENDING'
               WHEN invoice_amount - pos_paid_amount - receipt_paid_amount <= 0 THEN 'PAID'
               WHEN pos_paid_amount + receipt_paid_amount > 0 THEN 'PARTIAL'
               ELSE 'UNPAID'
           END AS payment_status
    FROM statement_rows
)
SELECT sp.supp_code,
       sp.supplier_name,
       sp.contract_count,
       COUNT(sr.rent_charge_id) AS rent_charge_count,
       ISNULL(SUM(CASE WHEN sr.payment_status <> 'CANCELLED' THEN sr.rent_amount ELSE 0 END), 0) AS total_rent_amount,
       ISNULL(SUM(CASE WHEN sr.payment_status <> 'CANCELLED' AND sr.pos_bill_no IS NOT NULL THEN sr.invoice_amount ELSE 0 END), 0) AS total_invoice_amount,
       ISNULL(SUM(CASE WHEN sr.payment_status <> 'CANCELLED' THEN sr.pos_paid_amount ELSE 0 END), 0) AS pos_paid_amount,
       ISNULL(SUM(CASE WHEN sr.payment_status <> 'CANCELLED' THEN sr.receipt_paid_amount ELSE 0 END), 0) AS receipt_paid_amount,
       ISNULL(SUM(CASE WHEN sr.payment_status <> 'CANCELLED' THEN sr.pos_paid_amount + sr.receipt_paid_amount ELSE 0 END), 0) AS paid_amount,
       ISNULL(SUM(CASE WHEN sr.payment_status <> 'CANCELLED' THEN sr.credit_amount ELSE 0 END), 0) AS credit_amount,
       ISNULL(SUM(CASE WHEN sr.payment_status <> 'CANCELLED' THEN sr.balance_amount ELSE 0 END), 0) AS balance_amount,
       ISNULL(SUM(CASE WHEN sr.payment_status = 'PENDING' THEN 1 ELSE 0 END), 0) AS pending_count,
       ISNULL(SUM(CASE WHEN sr.payment_status = 'UNPAID' THEN 1 ELSE 0 END), 0) AS unpaid_count,
       ISNULL(SUM(CASE WHEN sr.payment_status = 'PARTIAL' THEN 1 ELSE 0 END), 0) AS partial_count,
       ISNULL(SUM(CASE WHEN sr.payment_status = 'PAID' THEN 1 ELSE 0 END), 0) AS paid_count,
       ISNULL(SUM(CASE WHEN sr.payment_status = 'CANCELLED' THEN 1 ELSE 0 END), 0) AS cancelled_count
FROM suppliers sp
LEFT JOIN scored_rows sr ON sr.supp_code COLLATE DATABASE_DEFAULT = sp.supp_code COLLATE DATABASE_DEFAULT
GROUP BY sp.supp_code, sp.supplier_name, sp.contract_count
ORDER BY sp.supplier_name, sp.supp_code;", connection)
                adapter.SelectCommand.CommandType = CommandType.Text
                adapter.SelectCommand.CommandTimeout = 0
                ' The date window applies only to the charges being summed. The supplier list and
                ' contract_count are unaffected by it.
                AddNullableDateParameter(adapter.SelectCommand, "@from_date", fromDate)
                AddNullableDateParameter(adapter.SelectCommand, "@to_date", toDate)
                ' Example: one supplier with a cancelled charge of 500 and a fully paid charge of
                ' 1000 gets rent_charge_count 2, total_rent_amount 1000, cancelled_count 1 and
                ' paid_count 1. total_invoice_amount counts only charges that have a bill number.
                adapter.Fill(result)
            End Using
        End Using
        ' Rows come back ordered by supplier name and then code; a filter that matches nothing
        ' still lists every supplier with zero totals.
        Return result
    End Function

End Class
