' Posts a batch of stock transaction rows to SQL Server in five set-based steps on one SqlCommand.
' The raw rows go to SC_TRAN, and the same rows are staged in the session temp table
' #sc_stat_stage. From that stage they are folded into per-location quantities in sc_qty and
' per-period totals in sc_stat. ProcessStock either runs the steps on a caller's command, in which
' case the caller owns commit and rollback, or opens its own connection and transaction and rolls
' back on any failure. Each step resets the command text and parameters. The temp table exists
' only for that connection's session, so every step must share the same connection.
Imports System.Data.SqlClient

Namespace Inventory

Public Class InventoryStockProcess


    ''' <summary>
    ''' tranRows is enumerated twice, once per bulk copy, so a lazily built sequence is evaluated
    ''' twice. A Nothing sequence posts nothing.
    ''' </summary>
    Public Shared Sub ProcessStock(ByVal tranRows As IEnumerable(Of ScTranModel), Optional ByVal extCmd As SqlCommand = Nothing)

        If tranRows Is Nothing Then Exit Sub

        ' ===============================
        ' USE EXTERNAL COMMAND IF PROVIDED
        ' ===============================
        If extCmd IsNot Nothing Then
            ' Nothing is committed or rolled back here. The command must already have an open
            ' connection, and the transaction must be set on it, because both bulk copies enlist
            ' in cmd.Transaction.
            ExecuteProcess(extCmd, tranRows)
            Exit Sub
        End If

        ' ==================================================
        ' NO TRANSACTION PASSED → OWN COMMAND & TRANSACTION
        ' ==================================================
        Using connx As SqlConnection = LanriDex.GetConnection(60)

            ' When no connection is returned, the method ends quietly and nothing is posted.
            If connx Is Nothing Then Return

            Using cmd As New SqlCommand With {
            .Connection = connx,
            .CommandType = CommandType.Text,
            .CommandTimeout = 0
        }

                ' BeginTransaction requires the connection to be open already, because it is not
                ' opened here.
                Using transx As SqlTransaction = connx.BeginTransaction()

                    cmd.Transaction = transx

                    Try
                        ExecuteProcess(cmd, tranRows)
                        transx.Commit()
                    Catch ex As Exception
                        ' The rollback has its own Try so that a rollback failure cannot replace
                        ' the original exception. The bare Throw then rethrows that original
                        ' exception.
                        Try
                            transx.Rollback()
                        Catch rbEx As Exception
                            ' The server may already have ended the transaction; the original error is kept.
                        End Try
                        GreenTechEventViewer.GreenTechEvent.Message(
                        "InventoryStockProcess.ProcessStock " & ex.Message,
                        EventLogEntryType.Error,
                        System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
                        Throw
                    End Try

                End Using
            End Using
        End Using

    End Sub


    Private Shared Sub ExecuteProcess(extCmd As SqlCommand, tranRows As IEnumerable(Of ScTranModel))
        ' Order matters here. The stage table must exist before it is filled, and the sc_qty and
        ' sc_stat statements read the stage, so they must run after both bulk copies.
        CreateTempScStat(extCmd)
        BulkInsertScTran(extCmd, tranRows)
        BulkInsertTempScStat(extCmd, tranRows)
        UpdateScQty(extCmd)
        MergeScStat(extCmd)
    End Sub


    ''' <summary>
    ''' Adds the signed staged quantity to sc_qty for each item and location. Inbound document types
    ''' add QTY, outbound types subtract it, and any other type contributes 0. For example, staged
    ''' GRN 10 and IN 3 for one item and location give +7, so an existing quantity of 5 becomes 12.
    ''' avg_cost is replaced by the plain average of the staged COST values, not blended with the
    ''' stored cost.
    ''' </summary>
    Private Shared Sub UpdateScQty(cmd As SqlCommand)

        If cmd Is Nothing OrElse cmd.Connection Is Nothing Then Exit Sub

        Try
            ' The command is shared across steps, so parameters left over from an earlier step are
            ' removed first.
            cmd.Parameters.Clear()
            cmd.CommandTimeout = 0
            ' COLLATE DATABASE_DEFAULT on both sides avoids collation-conflict errors when
            ' comparing temp-table text columns, which take tempdb's collation, with the
            ' database's own columns. The UPDATE must run before the INSERT: if the INSERT ran
            ' first, its new rows would then match the UPDATE and receive the quantity a second
            ' time.
            cmd.CommandText =
"
/* ===== UPDATE EXISTING ===== */
UPDATE Q
SET
    Q.QTY      = ISNULL(Q.QTY, 0) + S.QTY,
    Q.avg_cost = S.avg_cost
FROM sc_qty Q
INNER JOIN
(
    SELECT
        ITEM COLLATE DATABASE_DEFAULT      AS item_code,
        LOCN_CODE COLLATE DATABASE_DEFAULT AS LOCN,
        SUM(
            CASE
                WHEN DOC_TYPE IN ('OP','ST','SR','PC','DN','PINV','GRN') THEN QTY
                WHEN DOC_TYPE IN ('IN','PN','CN','PR','CAR_M') THEN -QTY
                ELSE 0
            END
        ) AS QTY,
        AVG(COST) AS avg_cost
    FROM #sc_stat_stage
    GROUP BY
        ITEM COLLATE DATABASE_DEFAULT,
        LOCN_CODE COLLATE DATABASE_DEFAULT
) S
ON  Q.item_code COLLATE DATABASE_DEFAULT = S.item_code
AND Q.LOCN      COLLATE DATABASE_DEFAULT = S.LOCN;


/* ===== INSERT NEW ===== */
INSERT INTO sc_qty (item_code, LOCN, QTY, avg_cost)
SELECT
    S.item_code,
    S.LOCN,
    S.QTY,
    S.avg_cost
FROM
(
    SELECT
        ITEM COLLATE DATABASE_DEFAULT      AS item_code,
        LOCN_CODE COLLATE DATABASE_DEFAULT AS LOCN,
        SUM(
            CASE
                WHEN DOC_TYPE IN ('OP','ST','SR','PC','DN','PINV','GRN') THEN QTY
                WHEN DOC_TYPE IN ('IN','PN','CN','PR','CAR_M') THEN -QTY
                ELSE 0
            END
        ) AS QTY,
        AVG(COST) AS avg_cost
    FROM #sc_stat_stage
    GROUP BY
        ITEM COLLATE DATABASE_DEFAULT,
        LOCN_CODE COLLATE DATABASE_DEFAULT
) S
WHERE NOT EXISTS
(
    SELECT 1
    FROM sc_qty Q
    WHERE Q.item_code COLLATE DATABASE_DEFAULT = S.item_code
      AND Q.LOCN      COLLATE DATABASE_DEFAULT = S.LOCN
);"

            cmd.ExecuteNonQuery()

            GreenTechEventViewer.GreenTechEvent.Message(
            "UpdateScQty | DONE",
            EventLogEntryType.Information,
            System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)

        Catch ex As Exception

            Dim st = New StackTrace(ex, True)
            ' GetFileLineNumber returns 0 when no debug symbols are available, so the logged line
            ' can be 0.
            Dim lineNo As Integer = If(st.FrameCount > 0, st.GetFrame(0).GetFileLineNumber(), 0)

            GreenTechEventViewer.GreenTechEvent.Message(
            "UpdateScQty | Line=" & lineNo & " | " & ex.Message,
            EventLogEntryType.Error,
            System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)

            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Drops any stage table left on this connection before recreating it, so rows from an earlier
    ''' batch in the same session are not posted again.
    ''' </summary>
    Private Shared Sub CreateTempScStat(cmd As SqlCommand)

        If cmd Is Nothing OrElse cmd.Connection Is Nothing Then Exit Sub

        Try

            cmd.Parameters.Clear()
            cmd.CommandTimeout = 0
            cmd.CommandText =
                        "
IF OBJECT_ID('tempdb..#sc_stat_stage') IS NOT NULL
    DROP TABLE #sc_stat_stage;

CREATE TABLE #sc_stat_stage
(
    [YEAR]        INT,
    PRD           INT,
    LOCN_CODE     VARCHAR(50),
    ITEM          VARCHAR(50),
    DOC_TYPE      VARCHAR(20),
    QTY           DECIMAL(18,3),
    COST          DECIMAL(18,3),
    PRICE         DECIMAL(18,3),
    current_qty   DECIMAL(18,3),
    [USER]        VARCHAR(50)
);"
            cmd.ExecuteNonQuery()

        Catch ex As Exception

            Dim st = New StackTrace(ex, True)
            Dim lineNo As Integer = If(st.FrameCount > 0, st.GetFrame(0).GetFileLineNumber(), 0)

            GreenTechEventViewer.GreenTechEvent.Message(
            "CreateTempScStat | Line: " & lineNo & " | " & ex.Message,
            Diagnostics.EventLogEntryType.Error,
            System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName
        )

            Throw

        End Try

    End Sub




    Private Shared Sub BulkInsertScTran(
        cmd As SqlCommand,
        rows As IEnumerable(Of ScTranModel)
    )

        ' The current time is read once, so every row without a valid document date gets the same
        ' fallback timestamp.
        Dim nowLocal As DateTime = Date.Now

        Try

            ' ==========================================================
            ' BULK COPY ⇒ SC_TRAN (TRANSACTION TABLE)
            ' ==========================================================
            Using dt As New DataTable()

                dt.Columns.AddRange(New DataColumn() {
                    New DataColumn("YEAR", GetType(String)),
                    New DataColumn("PRD", GetType(String)),
                    New DataColumn("LOCN_CODE", GetType(String)),
                    New DataColumn("ITEM", GetType(String)),
                    New DataColumn("DOC_TYPE", GetType(String)),
                    New DataColumn("DOC_REF", GetType(String)),
                    New DataColumn("DOC_DATE", GetType(DateTime)),
                    New DataColumn("OTH_REF", GetType(String)),
                    New DataColumn("OTH_DATE", GetType(DateTime)),
                    New DataColumn("CUS_SUPP", GetType(String)),
                    New DataColumn("QTY", GetType(Decimal)),
                    New DataColumn("COST", GetType(Decimal)),
                    New DataColumn("PRICE", GetType(Decimal)),
                    New DataColumn("MODULE", GetType(String)),
                    New DataColumn("UNIT", GetType(String)),
                    New DataColumn("USR", GetType(String)),
                    New DataColumn("TRN", GetType(Integer)),
                    New DataColumn("current_qty", GetType(Decimal))
                })

                For Each r In rows

                    Dim docDate As DateTime = If(IsDate(r.DOC_DATE), r.DOC_DATE.Value, nowLocal)

                    ' ================= YEAR =================
                    Dim yr As Integer
                    ' A missing, non-numeric or zero YEAR or PRD falls back to the document date.
                    ' For example, a blank PRD with a document date in month 3 becomes 3, which is
                    ' then written as "03".
                    If Not Integer.TryParse(Convert.ToString(r.YEAR), yr) OrElse yr = 0 Then
                        yr = docDate.Year
                    End If

                    ' ================= PRD =================
                    Dim pr As Integer
                    If Not Integer.TryParse(Convert.ToString(r.PRD), pr) OrElse pr = 0 Then
                        pr = docDate.Month
                    End If

                    Dim yearStr As String = yr.ToString("0000")        ' 2025
                    Dim prdStr As String = pr.ToString("00")           ' 03

                    ' Values are added by position, so their order must match the column list
                    ' above.
                    dt.Rows.Add(
            yearStr,
            prdStr,
            r.LOCN_CODE,
            r.ITEM,
            r.DOC_TYPE,
            r.DOC_REF,
            docDate,
            r.OTH_REF,
            r.OTH_DATE,
            r.CUS_SUPP,
            r.QTY,
            r.COST,
            r.PRICE,
            r.ModuleCode,
            r.UNIT,
            r.USR,
            r.TRN,
            r.current_qty
        )
                Next

                ' The copy enlists in cmd.Transaction, so its rows roll back with the rest of the
                ' batch. TableLock holds a bulk-update lock on SC_TRAN for the duration of the
                ' copy.
                Using bulk As New SqlClient.SqlBulkCopy(
                    cmd.Connection,
                    SqlClient.SqlBulkCopyOptions.TableLock,
                    cmd.Transaction
                )

                    bulk.DestinationTableName = "SC_TRAN"
                    bulk.BatchSize = 5000
                    bulk.BulkCopyTimeout = 0

                    ' Mapping is by name, so every DataTable column name must exist in SC_TRAN.
                    For Each c As DataColumn In dt.Columns
                        bulk.ColumnMappings.Add(c.ColumnName, c.ColumnName)
                    Next

                    bulk.WriteToServer(dt)

                End Using
            End Using

        Catch ex As Exception

            GreenTechEventViewer.GreenTechEvent.Message(
            "InventoryStockProcess.BulkInsertScTran " & ex.Message,
            EventLogEntryType.Error,
            System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)

            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Unlike BulkInsertScTran, this method copies YEAR and PRD as given, with no fallback to the
    ''' document date, so sc_stat is grouped on the raw values.
    ''' </summary>
    Private Shared Sub BulkInsertTempScStat(
    cmd As SqlCommand,
    rows As IEnumerable(Of ScTranModel)
)

        If cmd Is Nothing OrElse cmd.Connection Is Nothing Then Exit Sub
        If rows Is Nothing Then Exit Sub

        Try

            cmd.CommandTimeout = 0

            Using dt As New DataTable()

                ' ==================================================
                ' SOURCE COLUMNS FROM ScTranModel
                ' ==================================================
                dt.Columns.Add("YEAR", GetType(Integer))
                dt.Columns.Add("PRD", GetType(Integer))
                dt.Columns.Add("LOCN_CODE", GetType(String))
                dt.Columns.Add("ITEM", GetType(String))
                dt.Columns.Add("DOC_TYPE", GetType(String))
                dt.Columns.Add("QTY", GetType(Decimal))
                dt.Columns.Add("COST", GetType(Decimal))
                dt.Columns.Add("PRICE", GetType(Decimal))
                dt.Columns.Add("current_qty", GetType(Decimal))
                dt.Columns.Add("USER", GetType(String))

                For Each r As ScTranModel In rows

                    ' ==================================================
                    ' SIMPLE & SAFE:
                    ' Value already validated upstream (ScTranProcess)
                    ' ==================================================
                    If r Is Nothing Then Continue For

                    dt.Rows.Add(
                    r.YEAR,
                    r.PRD,
                    r.LOCN_CODE,
                    r.ITEM,
                    r.DOC_TYPE,
                    r.QTY,
                    r.COST,
                    r.PRICE,
                    r.current_qty,
                    r.USR
                )
                Next

                ' With no rows, the stage stays empty, and the later sc_qty and sc_stat statements
                ' change nothing.
                If dt.Rows.Count = 0 Then Exit Sub

                ' ==================================================
                ' BULK COPY → TEMP TABLE
                ' ==================================================
                Using bulk As New SqlClient.SqlBulkCopy(
                    cmd.Connection,
                    SqlClient.SqlBulkCopyOptions.TableLock,
                    cmd.Transaction
                )
                    ' The temp table name resolves only because this copy uses the same connection
                    ' session that created it.
                    bulk.DestinationTableName = "#sc_stat_stage"
                    bulk.BatchSize = 5000
                    bulk.BulkCopyTimeout = 0

                    bulk.ColumnMappings.Add("YEAR", "YEAR")
                    bulk.ColumnMappings.Add("PRD", "PRD")
                    bulk.ColumnMappings.Add("LOCN_CODE", "LOCN_CODE")
                    bulk.ColumnMappings.Add("ITEM", "ITEM")
                    bulk.ColumnMappings.Add("DOC_TYPE", "DOC_TYPE")
                    bulk.ColumnMappings.Add("QTY", "QTY")
                    bulk.ColumnMappings.Add("COST", "COST")
                    bulk.ColumnMappings.Add("PRICE", "PRICE")
                    bulk.ColumnMappings.Add("current_qty", "current_qty")
                    bulk.ColumnMappings.Add("USER", "USER")

                    bulk.WriteToServer(dt)
                End Using

            End Using

        Catch ex As Exception

            Dim st = New StackTrace(ex, True)
            Dim lineNo As Integer = If(st.FrameCount > 0, st.GetFrame(0).GetFileLineNumber(), 0)

            GreenTechEventViewer.GreenTechEvent.Message(
            "BulkInsertTempScStat | Line: " & lineNo & " | " & ex.Message,
            Diagnostics.EventLogEntryType.Error,
            System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName
        )

            Throw

        End Try

    End Sub


    ''' <summary>
    ''' Groups staged rows by year, period, location, item and document type, and adds each sum onto
    ''' the matching sc_stat row or inserts a new row. For example, two staged rows with the same
    ''' key and QTY 4 and 6 give 10, so a stored value of 2 becomes 12. QTY is summed unsigned here,
    ''' because DOC_TYPE is part of the key. USER takes the highest staged user name in sort order.
    ''' HOLDLOCK keeps the key range locked from the match check through the insert, so concurrent
    ''' merges cannot both insert the same key.
    ''' </summary>
    Private Shared Sub MergeScStat(cmd As SqlCommand)

        If cmd Is Nothing OrElse cmd.Connection Is Nothing Then Exit Sub

        Try
            cmd.Parameters.Clear()
            cmd.CommandTimeout = 0
            cmd.CommandText =
"
MERGE sc_stat WITH (HOLDLOCK) AS T
USING
(
    SELECT
        [YEAR],
        PRD,
        LOCN_CODE COLLATE DATABASE_DEFAULT AS LOCN_CODE,
        ITEM      COLLATE DATABASE_DEFAULT AS ITEM,
        DOC_TYPE  COLLATE DATABASE_DEFAULT AS DOC_TYPE,
        SUM(QTY)         AS QTY,
        SUM(COST)        AS COST,
        SUM(PRICE)       AS PRICE,
        SUM(current_qty) AS current_qty,
        MAX([USER])      AS [USER]
    FROM #sc_stat_stage
    GROUP BY
        [YEAR],
        PRD,
        LOCN_CODE COLLATE DATABASE_DEFAULT,
        ITEM      COLLATE DATABASE_DEFAULT,
        DOC_TYPE  COLLATE DATABASE_DEFAULT
) AS S
ON
    T.[YEAR]     = S.[YEAR]
AND T.PRD       = S.PRD
AND T.LOCN_CODE COLLATE DATABASE_DEFAULT = S.LOCN_CODE
AND T.ITEM      COLLATE DATABASE_DEFAULT = S.ITEM
AND T.DOC_TYPE  COLLATE DATABASE_DEFAULT = S.DOC_TYPE

WHEN MATCHED THEN
    UPDATE SET
        T.QTY         = ISNULL(T.QTY, 0) + S.QTY,
        T.COST        = ISNULL(T.COST, 0) + S.COST,
        T.PRICE       = ISNULL(T.PRICE, 0) + S.PRICE,
        T.current_qty = ISNULL(T.current_qty, 0) + S.current_qty,
        T.[USER]      = S.[USER]

WHEN NOT MATCHED THEN
    INSERT
    (
        [YEAR],
        PRD,
        LOCN_CODE,
        ITEM,
        DOC_TYPE,
        QTY,
        COST,
        PRICE,
        current_qty,
        [USER]
    )
    VALUES
    (
        S.[YEAR],
        S.PRD,
        S.LOCN_CODE,
        S.ITEM,
        S.DOC_TYPE,
        S.QTY,
        S.COST,
        S.PRICE,
        S.current_qty,
        S.[USER]
    );"

            cmd.ExecuteNonQuery()

            GreenTechEventViewer.GreenTechEvent.Message(
            "MergeScStat | DONE",
            EventLogEntryType.Information,
            System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)

        Catch ex As Exception

            Dim st = New StackTrace(ex, True)
            ' When no stack frame or debug symbols are available, the logged line number is 0.
            Dim lineNo As Integer = If(st.FrameCount > 0, st.GetFrame(0).GetFileLineNumber(), 0)

            GreenTechEventViewer.GreenTechEvent.Message(
            "MergeScStat | Line=" & lineNo & " | " & ex.Message,
            EventLogEntryType.Error,
            System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)

            Throw

        End Try

    End Sub


End Class

End Namespace
