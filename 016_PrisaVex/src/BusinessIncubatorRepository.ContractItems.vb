' Maintains the items linked to a business incubator contract and reports on them from SQL Server.
' Every method opens its own connection through Code.GetConnection. The three write methods run
' their statements and an Audit call on one command under a serializable transaction, then either
' commit or roll back and rethrow. The three read methods return an empty DataTable for invalid
' input, and otherwise fill it through a data adapter. Each read query keeps only items in the
' contract's scope: items in its business_incubator_supplier_item mapping or in its supplier
' group, and for the last two methods also items whose SUPP_CODE is the contract's supplier.
Imports System.Data.SqlClient

Partial Public NotInheritable Class BusinessIncubatorRepository

    ''' <summary>
    ''' Moves each listed item into the supplier's incubator group and under the contract's
    ''' supplier, then records the supplier item, the contract mapping and an audit row. The
    ''' contract row is loaded first because it supplies both the supplier code written to every
    ''' item and the name used for the group.
    ''' </summary>
    Public Shared Sub AttachItemsToSupplierGroup(ByVal contractId As Integer,
                                                 ByVal itemCodes As IEnumerable(Of String),
                                                 ByVal userId As String)
        ' These checks run before any connection is opened. A null list is rejected, but an empty
        ' list is accepted.
        If contractId <= 0 Then Throw New ArgumentException("Contract is required.")
        If itemCodes Is Nothing Then Throw New ArgumentNullException("itemCodes")

        Using cn As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(cn)
            ' Serializable isolation holds locks on the rows read and written until commit or
            ' rollback, so other sessions touching the same contract or SC_MAST rows wait until
            ' this call ends.
            Using tran As SqlTransaction = cn.BeginTransaction(IsolationLevel.Serializable)
                Using cm As SqlCommand = cn.CreateCommand()
                    ' A command on a connection with a pending local transaction must be enlisted
                    ' in it. Without this line ADO.NET throws on the first execute.
                    cm.Transaction = tran
                    cm.CommandType = CommandType.Text
                    cm.CommandTimeout = 0
                    Try
                        ' LoadContractRow, EnsureSupplierIncubatorGroup and the helpers in the
                        ' loop all receive this same command, so every statement they run belongs
                        ' to this transaction.
                        Dim row As DataRow = LoadContractRow(cm, contractId)
                        ' Convert.ToString turns a DBNull column into an empty string rather than
                        ' throwing.
                        Dim suppCode As String = Convert.ToString(row("supp_code"))
                        Dim shortName As String = Convert.ToString(row("supplier_short_name"))
                        ' This runs inside the transaction, so whatever it writes is rolled back
                        ' together with the item updates if any later step fails.
                        Dim incubatorGroupCode As String = EnsureSupplierIncubatorGroup(cm, suppCode, shortName, userId)

                        ' The list is enumerated once, inside the open transaction. A code listed
                        ' twice is processed twice: the UPDATE matches the same row again, and the
                        ' helpers and audit run a second time.
                        For Each rawItemCode As String In itemCodes
                            Dim itemCode As String = CleanText(rawItemCode)
                            ' Codes that clean to empty are skipped rather than rejected. An empty
                            ' or all-blank list still commits, with only the group step applied.
                            If itemCode = String.Empty Then Continue For

                            ' The same command is passed to the helper calls below, so the text
                            ' and parameters are reset for every item.
                            cm.Parameters.Clear()
                            ' COLLATE DATABASE_DEFAULT on both sides lets the comparison run even
                            ' when the code column's collation differs from the database default
                            ' that the parameter uses.
                            cm.CommandText =
"
UPDATE SC_MAST
SET GROUP_A = @group_code,
    SUPP_CODE = @supp_code,
    modifiy_date = GETDATE()
WHERE code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT;"
                            cm.Parameters.Add("@group_code", SqlDbType.VarChar, 50).Value = incubatorGroupCode
                            cm.Parameters.Add("@supp_code", SqlDbType.VarChar, 50).Value = suppCode
                            cm.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = itemCode
                            ' A code that matches no SC_MAST row aborts the whole call. The
                            ' rollback also undoes every item already attached in this loop.
                            If cm.ExecuteNonQuery() = 0 Then
                                Throw New Exception("Item not found: " & itemCode)
                            End If

                            ' The upserts run only after the UPDATE has confirmed the item exists,
                            ' so no mapping is written for an unknown code. The mapping call
                            ' passes Nothing, Nothing and an empty string for its remaining
                            ' values.
                            UpsertSupplierItem(cm, suppCode, itemCode)
                            UpsertIncubatorItemMapping(cm, contractId, itemCode, Nothing, Nothing, String.Empty, userId)
                            ' The audit detail carries the contract id, so contract 42 is recorded
                            ' as "Contract=42" against the item code.
                            Audit(cm, "ATTACH_ITEM_GROUP", "ITEM", itemCode, "Contract=" & contractId.ToString(), userId)
                        Next

                        ' Commit happens only after every item is updated and audited: all items
                        ' attach or none do.
                        tran.Commit()
                    Catch
                        ' A failing rollback, for example on a broken connection, is swallowed so
                        ' that the rethrow below reports the original error.
                        Try
                            tran.Rollback()
                        Catch
                        End Try
                        ' A bare Throw keeps the original exception and stack trace.
                        Throw
                    End Try
                End Using
            End Using
        End Using
    End Sub


    ''' <summary>
    ''' Marks an active contract as deactivated, storing the reason, the note, the deactivation date
    ''' and the modifying user, and audits the change in the same transaction.
    ''' </summary>
    Public Shared Sub DeactivateContract(ByVal contractId As Integer,
                                         ByVal reasonCode As String,
                                         ByVal note As String,
                                         ByVal userId As String)
        ' Both texts are cleaned before validation, so the check below sees the cleaned reason.
        reasonCode = CleanText(reasonCode)
        note = CleanText(note)
        If contractId <= 0 Then Throw New ArgumentException("Contract is required.")
        ' The reason is checked after cleaning, so a value that cleans to empty is rejected. The
        ' note may be empty.
        If reasonCode = String.Empty Then Throw New ArgumentException("Deactivate reason is required.")

        Using cn As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(cn)
            Using tran As SqlTransaction = cn.BeginTransaction(IsolationLevel.Serializable)
                Using cm As SqlCommand = cn.CreateCommand()
                    cm.Transaction = tran
                    cm.CommandType = CommandType.Text
                    cm.CommandTimeout = 0
                    Try
                        ' The status filter makes a second call fail instead of overwriting the
                        ' first reason and date. Zero affected rows covers both a missing contract
                        ' and an already deactivated one, and the error message does not tell them
                        ' apart.
                        cm.CommandText =
"
UPDATE business_incubator_contract
SET status = 'DEACTIVATED',
    deactivate_reason_code = @reason_code,
    deactivate_note = @note,
    deactivate_date = GETDATE(),
    modified_by = @user_id,
    modified_date = GETDATE()
WHERE contract_id = @contract_id
  AND status <> 'DEACTIVATED';"
                        cm.Parameters.Add("@reason_code", SqlDbType.VarChar, 50).Value = reasonCode
                        ' The note is sent as NVarChar, so non-ASCII text survives. The reason and
                        ' user id are sent as VarChar.
                        cm.Parameters.Add("@note", SqlDbType.NVarChar, 500).Value = note
                        ' modified_by receives the cleaned user id, while Audit below receives
                        ' userId exactly as passed in.
                        cm.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = CleanText(userId)
                        cm.Parameters.Add("@contract_id", SqlDbType.Int).Value = contractId
                        If cm.ExecuteNonQuery() = 0 Then
                            Throw New Exception("Contract not found or already deactivated.")
                        End If

                        ' The audit detail is the reason and note joined by a space. With an empty
                        ' note, a reason of CLOSED is stored as "CLOSED ".
                        Audit(cm, "DEACTIVATE_CONTRACT", "CONTRACT", contractId.ToString(), reasonCode & " " & note, userId)
                        ' Commit comes only after the audit row is written, so a deactivation is
                        ' never committed without its audit entry.
                        tran.Commit()
                    Catch
                        Try
                            tran.Rollback()
                        Catch
                        End Try
                        Throw
                    End Try
                End Using
            End Using
        End Using
    End Sub


    ''' <summary>
    ''' Deletes a contract that is still in DRAFT status, together with its shelf rows and supplier
    ''' item rows, and audits the deletion. A contract in any other status makes the call throw.
    ''' </summary>
    Public Shared Sub DeleteDraftContract(ByVal contractId As Integer, ByVal userId As String)
        If contractId <= 0 Then Throw New ArgumentException("Contract is required.")

        Using cn As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(cn)
            Using tran As SqlTransaction = cn.BeginTransaction(IsolationLevel.Serializable)
                Using cm As SqlCommand = cn.CreateCommand()
                    cm.Transaction = tran
                    cm.CommandType = CommandType.Text
                    cm.CommandTimeout = 0
                    Try
                        ' The check and the three deletes run as one batch. Child rows from the
                        ' shelf and supplier item tables are removed before the contract row. When
                        ' RAISERROR fires, ExecuteNonQuery throws a SqlException, so the Audit and
                        ' Commit calls below are skipped.
                        cm.CommandText =
"
IF NOT EXISTS (SELECT 1 FROM business_incubator_contract WHERE contract_id = @contract_id AND status = 'DRAFT')
BEGIN
    RAISERROR('Only draft incubator contracts can be deleted.', 16, 1);
END;
DELETE FROM business_incubator_contract_shelf WHERE contract_id = @contract_id;
DELETE FROM business_incubator_supplier_item WHERE contract_id = @contract_id;
DELETE FROM business_incubator_contract WHERE contract_id = @contract_id;"
                        cm.Parameters.Add("@contract_id", SqlDbType.Int).Value = contractId
                        ' The row count is not checked, because a valid draft may have no shelf or
                        ' item rows. The draft check in the batch is the only existence check.
                        cm.ExecuteNonQuery()
                        ' The audit row is written in the same transaction, so a delete is never
                        ' committed without its audit entry.
                        Audit(cm, "DELETE_DRAFT_CONTRACT", "CONTRACT", contractId.ToString(), String.Empty, userId)
                        tran.Commit()
                    Catch
                        Try
                            ' RAISERROR at severity 16 does not stop the batch, so the DELETE
                            ' statements still run on the server before the error reaches the
                            ' client. This rollback is what undoes them when the contract is
                            ' missing or not in DRAFT.
                            tran.Rollback()
                        Catch
                        End Try
                        Throw
                    End Try
                End Using
            End Using
        End Using
    End Sub


    ''' <summary>
    ''' Returns one row per item in the contract's scope, with the period's movements, sales and
    ''' VAT, plus an on-hand balance up to the end of toDate.
    ''' </summary>
    Public Shared Function LoadSupplierItemSummary(ByVal contractId As Integer, ByVal fromDate As Date, ByVal toDate As Date) As DataTable
        Dim dt As New DataTable()
        ' An invalid contract returns a DataTable with no columns, so callers cannot rely on the
        ' schema being present.
        If contractId <= 0 Then Return dt

        ' The query opens no transaction. The totals are read under the connection's default
        ' isolation, so movements posted while it runs may or may not be counted.
        Using cn As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(cn)
            ' The items CTE joins SC_MAST on supplier code or group, but its WHERE then keeps only
            ' mapped items or items in the supplier group, so a matching supplier code alone does
            ' not include an item. The barcode is the mapping's barcode, else the lowest
            ' SC_BAR_CODE, else ''. GRN, POS, invoice, return and damage totals are not filtered
            ' by supplier or contract, so they cover all movement of the item. GRN rows marked
            ' BUSINESS_INCUBATOR, and DI damage documents marked BUSINESS_INCUBATOR or prefixed
            ' BI-, are excluded, while incubator receipts and damages come from
            ' business_incubator_stock_action instead. POS lines with a negative quantity count as
            ' 0, and returns use ABS so their sign does not matter. For example, with balances of
            ' GRN 100, incubator receive 20, returns 5, POS 60, invoices 10, damage 3 and
            ' incubator damage 2, on_hand is 100+20+5-60-10-3-2 = 50. net_out_qty for a period
            ' with POS 30, invoices 5, damage 1, incubator damage 2 and returns 4 is 30+5+1+2-4 =
            ' 34.
            Using cm As New SqlCommand(
"
DECLARE @to_next datetime;
SET @to_next = DATEADD(day, 1, CONVERT(datetime, CONVERT(varchar(10), @to_date, 120), 120));

WITH items AS
(
    SELECT DISTINCT m.code COLLATE DATABASE_DEFAULT AS item_code,
           m.name COLLATE DATABASE_DEFAULT AS item_name,
           ISNULL(m.ar_descr COLLATE DATABASE_DEFAULT, N'') AS item_ar_name,
           ISNULL(map.barcode COLLATE DATABASE_DEFAULT, ISNULL((SELECT TOP 1 b.Bar_code COLLATE DATABASE_DEFAULT FROM SC_BAR_CODE b WHERE b.item_code COLLATE DATABASE_DEFAULT = m.code COLLATE DATABASE_DEFAULT ORDER BY b.Bar_code), '')) AS barcode,
           ISNULL(m.GROUP_A COLLATE DATABASE_DEFAULT, '') AS group_code,
           ISNULL(g.name COLLATE DATABASE_DEFAULT, N'') AS group_name
    FROM business_incubator_contract c
    INNER JOIN SC_MAST m ON (m.SUPP_CODE COLLATE DATABASE_DEFAULT = c.supp_code COLLATE DATABASE_DEFAULT OR m.GROUP_A COLLATE DATABASE_DEFAULT = c.supplier_group_code COLLATE DATABASE_DEFAULT)
    LEFT JOIN business_incubator_supplier_item map ON map.contract_id = c.contract_id AND map.item_code COLLATE DATABASE_DEFAULT = m.code COLLATE DATABASE_DEFAULT
    LEFT JOIN SC_GROUPS g ON g.code COLLATE DATABASE_DEFAULT = m.GROUP_A COLLATE DATABASE_DEFAULT
    WHERE c.contract_id = @contract_id
      AND (map.item_code IS NOT NULL OR m.GROUP_A COLLATE DATABASE_DEFAULT = c.supplier_group_code COLLATE DATABASE_DEFAULT)
)
SELECT i.item_code,
       i.item_name,
       i.item_ar_name,
       i.barcode,
       i.group_code,
       i.group_name,
       ISNULL(grn_balance.in_qty, 0) + ISNULL(bi_balance.receive_qty, 0) + ISNULL(ret_balance.return_qty, 0) - ISNULL(pos_balance.pos_sold_qty, 0) - ISNULL(inv_balance.sales_invoice_qty, 0) - ISNULL(dmg_balance.damage_qty, 0) - ISNULL(bi_balance.damage_qty, 0) AS on_hand,
       ISNULL(grn.in_qty, 0) + ISNULL(bi.receive_qty, 0) AS in_qty,
       ISNULL(pos.pos_sold_qty, 0) AS pos_sold_qty,
       ISNULL(inv.sales_invoice_qty, 0) AS sales_invoice_qty,
       ISNULL(ret.return_qty, 0) AS return_qty,
       ISNULL(dmg.damage_qty, 0) + ISNULL(bi.damage_qty, 0) AS damage_qty,
       ISNULL(pos.pos_sold_qty, 0) + ISNULL(inv.sales_invoice_qty, 0) + ISNULL(dmg.damage_qty, 0) + ISNULL(bi.damage_qty, 0) - ISNULL(ret.return_qty, 0) AS net_out_qty,
       ISNULL(pos.sales_amount, 0) + ISNULL(inv.sales_amount, 0) - ISNULL(ret.return_amount, 0) AS sales_amount,
       ISNULL(pos.vat_amount, 0) + ISNULL(inv.vat_amount, 0) - ISNULL(ret.vat_amount, 0) AS vat_amount
FROM items i
LEFT JOIN
(
    SELECT item_code COLLATE DATABASE_DEFAULT AS item_code,
           SUM(CASE WHEN action_type = 'RECEIVE' THEN ISNULL(qty, 0) ELSE 0 END) AS receive_qty,
           SUM(CASE WHEN action_type = 'DAMAGE' THEN ISNULL(qty, 0) ELSE 0 END) AS damage_qty
    FROM business_incubator_stock_action
    WHERE contract_id = @contract_id
      AND ISNULL(status, 'ACTIVE') = 'ACTIVE'
      AND created_date >= @from_date
      AND created_date < @to_next
    GROUP BY item_code COLLATE DATABASE_DEFAULT
) bi ON bi.item_code COLLATE DATABASE_DEFAULT = i.item_code COLLATE DATABASE_DEFAULT
LEFT JOIN
(
    SELECT d.ITEM_CODE COLLATE DATABASE_DEFAULT AS item_code, SUM(ISNULL(d.ITEM_QTY, 0)) AS in_qty
    FROM po_grn_detail d
    INNER JOIN po_grn_header h ON h.DOC_REF COLLATE DATABASE_DEFAULT = d.DOC_REF COLLATE DATABASE_DEFAULT
    WHERE h.DOC_DATE >= @from_date
      AND h.DOC_DATE < @to_next
      AND ISNULL(h.status, 'P') <> 'D'
      AND ISNULL(h.from_doc_ref, '') <> 'BUSINESS_INCUBATOR'
    GROUP BY d.ITEM_CODE COLLATE DATABASE_DEFAULT
) grn ON grn.item_code COLLATE DATABASE_DEFAULT = i.item_code COLLATE DATABASE_DEFAULT
LEFT JOIN
(
    SELECT t.item_code COLLATE DATABASE_DEFAULT AS item_code,
           SUM(CASE WHEN ISNULL(t.Qty, 0) >= 0 THEN ISNULL(t.Qty, 0) ELSE 0 END) AS pos_sold_qty,
           SUM(CASE WHEN ISNULL(t.Qty, 0) >= 0 THEN ISNULL(t.Net_Price, 0) ELSE 0 END) AS sales_amount,
           SUM(CASE WHEN ISNULL(t.Qty, 0) >= 0 THEN ISNULL(t.vat_amt, 0) ELSE 0 END) AS vat_amount
    FROM Transactions t
    INNER JOIN Bill_Mast b ON b.bill_no = t.bill_no
    WHERE b.sales_date >= @from_date
      AND b.sales_date < @to_next
      AND ISNULL(b.Cancled, 'N') <> 'Y'
      AND ISNULL(t.VOID, 'N') <> 'Y'
    GROUP BY t.item_code COLLATE DATABASE_DEFAULT
) pos ON pos.item_code COLLATE DATABASE_DEFAULT = i.item_code COLLATE DATABASE_DEFAULT
LEFT JOIN
(
    SELECT d.ITEM_CODE COLLATE DATABASE_DEFAULT AS item_code,
           SUM(ISNULL(d.ITEM_QTY, 0)) AS sales_invoice_qty,
           SUM(ISNULL(d.LOC_TOT_AMT, 0)) AS sales_amount,
           SUM(ISNULL(d.vat_amt, 0)) AS vat_amount
    FROM SO_IN_DETAIL d
    INNER JOIN SO_IN_HEADER h ON h.DOC_REF COLLATE DATABASE_DEFAULT = d.DOC_REF COLLATE DATABASE_DEFAULT
    WHERE h.DOC_DATE >= @from_date
      AND h.DOC_DATE < @to_next
      AND ISNULL(h.status, 'P') <> 'D'
      AND ISNULL(h.DOC_TYPE, '') IN ('IN', 'CM')
    GROUP BY d.ITEM_CODE COLLATE DATABASE_DEFAULT
) inv ON inv.item_code COLLATE DATABASE_DEFAULT = i.item_code COLLATE DATABASE_DEFAULT
LEFT JOIN
(
    SELECT d.ITEM_CODE COLLATE DATABASE_DEFAULT AS item_code,
           SUM(ABS(ISNULL(d.ITEM_QTY, 0))) AS return_qty,
           SUM(ABS(ISNULL(d.LOC_TOT_AMT, 0))) AS return_amount,
           SUM(ABS(ISNULL(d.vat_amt, 0))) AS vat_amount
    FROM SO_IN_DETAIL d
    INNER JOIN SO_IN_HEADER h ON h.DOC_REF COLLATE DATABASE_DEFAULT = d.DOC_REF COLLATE DATABASE_DEFAULT
    WHERE h.DOC_DATE >= @from_date
      AND h.DOC_DATE < @to_next
      AND ISNULL(h.status, 'P') <> 'D'
      AND ISNULL(h.DOC_TYPE, '') IN ('SR', 'CR')
    GROUP BY d.ITEM_CODE COLLATE DATABASE_DEFAULT
) ret ON ret.item_code COLLATE DATABASE_DEFAULT = i.item_code COLLATE DATABASE_DEFAULT
LEFT JOIN
(
    SELECT l.ITEM COLLATE DATABASE_DEFAULT AS item_code,
           SUM(ABS(ISNULL(l.QTY, 0))) AS damage_qty
    FROM SC_TRLN l
    INNER JOIN SC_TRHD h ON h.DOC_REF COLLATE DATABASE_DEFAULT = l.DOC_REF COLLATE DATABASE_DEFAULT
    WHERE h.DOC_DATE >= @from_date
      AND h.DOC_DATE < @to_next
      AND ISNULL(h.status, 'P') <> 'D'
      AND ISNULL(h.DOC_TYPE, '') = 'DI'
      AND ISNULL(h.JOB_CODE, '') <> 'BUSINESS_INCUBATOR'
      AND h.DOC_REF NOT LIKE 'BI-%'
    GROUP BY l.ITEM COLLATE DATABASE_DEFAULT
) dmg ON dmg.item_code COLLATE DATABASE_DEFAULT = i.item_code COLLATE DATABASE_DEFAULT
LEFT JOIN
(
    SELECT item_code COLLATE DATABASE_DEFAULT AS item_code,
           SUM(CASE WHEN action_type = 'RECEIVE' THEN ISNULL(qty, 0) ELSE 0 END) AS receive_qty,
           SUM(CASE WHEN action_type = 'DAMAGE' THEN ISNULL(qty, 0) ELSE 0 END) AS damage_qty
    FROM business_incubator_stock_action
    WHERE contract_id = @contract_id
      AND ISNULL(status, 'ACTIVE') = 'ACTIVE'
      AND created_date < @to_next
    GROUP BY item_code COLLATE DATABASE_DEFAULT
) bi_balance ON bi_balance.item_code COLLATE DATABASE_DEFAULT = i.item_code COLLATE DATABASE_DEFAULT
LEFT JOIN
(
    SELECT d.ITEM_CODE COLLATE DATABASE_DEFAULT AS item_code,
           SUM(ISNULL(d.ITEM_QTY, 0)) AS in_qty
    FROM po_grn_detail d
    INNER JOIN po_grn_header h ON h.DOC_REF COLLATE DATABASE_DEFAULT = d.DOC_REF COLLATE DATABASE_DEFAULT
    WHERE h.DOC_DATE < @to_next
      AND ISNULL(h.status, 'P') <> 'D'
      AND ISNULL(h.from_doc_ref, '') <> 'BUSINESS_INCUBATOR'
    GROUP BY d.ITEM_CODE COLLATE DATABASE_DEFAULT
) grn_balance ON grn_balance.item_code COLLATE DATABASE_DEFAULT = i.item_code COLLATE DATABASE_DEFAULT
LEFT JOIN
(
    SELECT t.item_code COLLATE DATABASE_DEFAULT AS item_code,
           SUM(CASE WHEN ISNULL(t.Qty, 0) >= 0 THEN ISNULL(t.Qty, 0) ELSE 0 END) AS pos_sold_qty
    FROM Transactions t
    INNER JOIN Bill_Mast b ON b.bill_no = t.bill_no
    WHERE b.sales_date < @to_next
      AND ISNULL(b.Cancled, 'N') <> 'Y'
      AND ISNULL(t.VOID, 'N') <> 'Y'
    GROUP BY t.item_code COLLATE DATABASE_DEFAULT
) pos_balance ON pos_balance.item_code COLLATE DATABASE_DEFAULT = i.item_code COLLATE DATABASE_DEFAULT
LEFT JOIN
(
    SELECT d.ITEM_CODE COLLATE DATABASE_DEFAULT AS item_code,
           SUM(ISNULL(d.ITEM_QTY, 0)) AS sales_invoice_qty
    FROM SO_IN_DETAIL d
    INNER JOIN SO_IN_HEADER h ON h.DOC_REF COLLATE DATABASE_DEFAULT = d.DOC_REF COLLATE DATABASE_DEFAULT
    WHERE h.DOC_DATE < @to_next
      AND ISNULL(h.status, 'P') <> 'D'
      AND ISNULL(h.DOC_TYPE, '') IN ('IN', 'CM')
    GROUP BY d.ITEM_CODE COLLATE DATABASE_DEFAULT
) inv_balance ON inv_balance.item_code COLLATE DATABASE_DEFAULT = i.item_code COLLATE DATABASE_DEFAULT
LEFT JOIN
(
    SELECT d.ITEM_CODE COLLATE DATABASE_DEFAULT AS item_code,
           SUM(ABS(ISNULL(d.ITEM_QTY, 0))) AS return_qty
    FROM SO_IN_DETAIL d
    INNER JOIN SO_IN_HEADER h ON h.DOC_REF COLLATE DATABASE_DEFAULT = d.DOC_REF COLLATE DATABASE_DEFAULT
    WHERE h.DOC_DATE < @to_next
      AND ISNULL(h.status, 'P') <> 'D'
      AND ISNULL(h.DOC_TYPE, '') IN ('SR', 'CR')
    GROUP BY d.ITEM_CODE COLLATE DATABASE_DEFAULT
) ret_balance ON ret_balance.item_code COLLATE DATABASE_DEFAULT = i.item_code COLLATE DATABASE_DEFAULT
LEFT JOIN
(
    SELECT l.ITEM COLLATE DATABASE_DEFAULT AS item_code,
           SUM(ABS(ISNULL(l.QTY, 0))) AS damage_qty
    FROM SC_TRLN l
    INNER JOIN SC_TRHD h ON h.DOC_REF COLLATE DATABASE_DEFAULT = l.DOC_REF COLLATE DATABASE_DEFAULT
    WHERE h.DOC_DATE < @to_next
      AND ISNULL(h.status, 'P') <> 'D'
      AND ISNULL(h.DOC_TYPE, '') = 'DI'
      AND ISNULL(h.JOB_CODE, '') <> 'BUSINESS_INCUBATOR'
      AND h.DOC_REF NOT LIKE 'BI-%'
    GROUP BY l.ITEM COLLATE DATABASE_DEFAULT
) dmg_balance ON dmg_balance.item_code COLLATE DATABASE_DEFAULT = i.item_code COLLATE DATABASE_DEFAULT
ORDER BY i.item_code;", cn)
                ' @to_next is midnight at the start of the day after toDate, and every range uses
                ' < @to_next, so the whole of toDate is included. The period columns count rows
                ' from fromDate up to that point. on_hand uses the *_balance subqueries, which
                ' have no lower bound, so it is the running total up to the end of toDate
                ' regardless of fromDate.
                cm.CommandType = CommandType.Text
                ' A timeout of 0 means the command waits without limit.
                cm.CommandTimeout = 0
                ' The contract id filters both the item list and the two
                ' business_incubator_stock_action subqueries. No other movement source is filtered
                ' by contract.
                cm.Parameters.Add("@contract_id", SqlDbType.Int).Value = contractId
                ' The time part is dropped on both bounds. The query also truncates @to_date to a
                ' day before adding one.
                cm.Parameters.Add("@from_date", SqlDbType.DateTime).Value = fromDate.Date
                cm.Parameters.Add("@to_date", SqlDbType.DateTime).Value = toDate.Date
                Using da As New SqlDataAdapter(cm)
                    ' Fill builds the columns from the result set. Rows arrive ordered by item
                    ' code.
                    da.Fill(dt)
                End Using
            End Using
        End Using

        Return dt
    End Function


    ''' <summary>
    ''' Returns at most one row describing an item for a stock action under the contract: names,
    ''' barcode, unit and the contract's supplier details. The table has no rows if the item is
    ''' outside the contract's scope.
    ''' </summary>
    Public Shared Function LoadStockActionItemInfo(ByVal contractId As Integer, ByVal itemCode As String) As DataTable
        Dim dt As New DataTable()
        itemCode = CleanText(itemCode)
        ' An invalid contract or an empty code returns a DataTable without columns, without
        ' querying.
        If contractId <= 0 OrElse itemCode = String.Empty Then Return dt

        Using cn As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(cn)
            ' The barcode is taken from the sales detail row with the lowest Price_Code, else from
            ' the lowest SC_BAR_CODE, else from the item code itself. The unit falls back from
            ' S_UNIT to Unit to ''. The supplier name comes from vw_supplier_party when it has the
            ' supplier, otherwise from the name stored on the contract.
            Using cm As New SqlCommand(
"
SELECT TOP 1 m.code AS item_code,
       ISNULL(m.name, '') AS item_name,
       ISNULL(m.ar_descr, N'') AS item_ar_name,
       ISNULL((SELECT TOP 1 sd.barcode FROM SO_sALES_DETAIL sd WHERE sd.item_code COLLATE DATABASE_DEFAULT = m.code COLLATE DATABASE_DEFAULT ORDER BY sd.Price_Code), ISNULL((SELECT TOP 1 b.Bar_code FROM SC_BAR_CODE b WHERE b.item_code COLLATE DATABASE_DEFAULT = m.code COLLATE DATABASE_DEFAULT ORDER BY b.Bar_code), m.code)) AS barcode,
       ISNULL(m.S_UNIT, ISNULL(m.Unit, '')) AS unit,
       c.supp_code,
       ISNULL(s.Name COLLATE DATABASE_DEFAULT, c.supplier_name COLLATE DATABASE_DEFAULT) AS supplier_name,
       c.supplier_short_name
FROM business_incubator_contract c
INNER JOIN SC_MAST m ON (m.code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT)
LEFT JOIN dbo.vw_supplier_party s ON s.Code COLLATE DATABASE_DEFAULT = c.supp_code COLLATE DATABASE_DEFAULT
LEFT JOIN business_incubator_supplier_item map ON map.contract_id = c.contract_id AND map.item_code COLLATE DATABASE_DEFAULT = m.code COLLATE DATABASE_DEFAULT
WHERE c.contract_id = @contract_id
  AND (map.item_code IS NOT NULL OR m.GROUP_A COLLATE DATABASE_DEFAULT = c.supplier_group_code COLLATE DATABASE_DEFAULT OR m.SUPP_CODE COLLATE DATABASE_DEFAULT = c.supp_code COLLATE DATABASE_DEFAULT);", cn)
                cm.CommandType = CommandType.Text
                cm.CommandTimeout = 0
                cm.Parameters.Add("@contract_id", SqlDbType.Int).Value = contractId
                ' The code is the cleaned value, so it matches SC_MAST only if the stored code has
                ' the same form after collation.
                cm.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = itemCode
                Using da As New SqlDataAdapter(cm)
                    da.Fill(dt)
                End Using
            End Using
        End Using

        Return dt
    End Function


    ''' <summary>
    ''' Lists the item's batches at the default location, one row per batch reference, when the item
    ''' is in the contract's scope. A batch is kept if it still has stock or has an active stock
    ''' action under this contract.
    ''' </summary>
    Public Shared Function LoadItemBatches(ByVal contractId As Integer, ByVal itemCode As String) As DataTable
        Dim dt As New DataTable()
        itemCode = CleanText(itemCode)
        ' Batches are listed only for this one location. Stock held elsewhere does not appear.
        Dim locationCode As String = CleanText(Code.Default_Location_Code)
        ' locationCode is read before this check, but the early return never uses it.
        If contractId <= 0 OrElse itemCode = String.Empty Then Return dt

        Using cn As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(cn)
            ' The EXISTS block returns nothing at all for an item outside the contract's scope.
            ' The rows are grouped by batch_ref and loc_code, and since only one location is
            ' allowed, each batch gives one row. MAX picks a single barcode and set of dates when
            ' rows of a batch differ. The HAVING test keeps a batch with zero stock if an active
            ' action for this contract and item names it. Ascending order in SQL Server puts
            ' batches with a NULL expiry first, then earliest expiry, with ties broken by batch
            ' reference.
            Using cm As New SqlCommand(
"
SELECT b.batch_ref,
       MAX(ISNULL(b.barcode, '')) AS barcode,
       MAX(b.production_date) AS product_date,
       MAX(b.expire_date) AS expire_date,
       ISNULL(b.loc_code, '') AS loc_code,
       SUM(ISNULL(b.on_hand, 0)) AS on_hand
FROM sc_batch_item_master b
WHERE b.item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT
  AND b.loc_code COLLATE DATABASE_DEFAULT = @loc_code COLLATE DATABASE_DEFAULT
  AND EXISTS
  (
      SELECT 1
      FROM business_incubator_contract c
      INNER JOIN SC_MAST m ON m.code COLLATE DATABASE_DEFAULT = b.item_code COLLATE DATABASE_DEFAULT
      LEFT JOIN business_incubator_supplier_item map ON map.contract_id = c.contract_id AND map.item_code COLLATE DATABASE_DEFAULT = m.code COLLATE DATABASE_DEFAULT
      WHERE c.contract_id = @contract_id
        AND (map.item_code IS NOT NULL OR m.GROUP_A COLLATE DATABASE_DEFAULT = c.supplier_group_code COLLATE DATABASE_DEFAULT OR m.SUPP_CODE COLLATE DATABASE_DEFAULT = c.supp_code COLLATE DATABASE_DEFAULT)
  )
GROUP BY b.batch_ref, b.loc_code
HAVING SUM(ISNULL(b.on_hand, 0)) > 0
    OR EXISTS
    (
        SELECT 1
        FROM business_incubator_stock_action a
        WHERE a.contract_id = @contract_id
          AND a.item_code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT
          AND a.batch_ref COLLATE DATABASE_DEFAULT = b.batch_ref COLLATE DATABASE_DEFAULT
          AND ISNULL(a.status, 'ACTIVE') = 'ACTIVE'
    )
ORDER BY MAX(b.expire_date), b.batch_ref;", cn)
                cm.CommandType = CommandType.Text
                cm.CommandTimeout = 0
                cm.Parameters.Add("@contract_id", SqlDbType.Int).Value = contractId
                cm.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = itemCode
                ' An empty location code matches only batch rows whose loc_code is also empty.
                cm.Parameters.Add("@loc_code", SqlDbType.VarChar, 50).Value = locationCode
                Using da As New SqlDataAdapter(cm)
                    da.Fill(dt)
                End Using
            End Using
        End Using

        ' The returned table holds the columns batch_ref, barcode, product_date, expire_date,
        ' loc_code and on_hand.
        Return dt
    End Function

End Class
