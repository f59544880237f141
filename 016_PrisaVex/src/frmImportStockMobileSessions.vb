' Lets the user pick mobile stock-count sessions within a date range and turns their scanned lines
' into bill transactions. LoadSessions fills the grid from the two date pickers, and it runs again
' whenever either picker changes. ImportSelectedSessions reads the session IDs from the selected
' grid rows. In one database transaction it loads their lines, links each barcode to an item
' (creating the item and barcode records when the barcode is unknown), refreshes supplier and
' nahraCode on the item masters, and commits. The import button only closes the form with OK, and
' the per-row button opens a preview of one session.
Imports System.Data.SqlClient
Imports LanriDex
Imports LanriDex.LanriDex
Public Class frmImportStockMobileSessions

    ''' <summary>
    ''' Each call replaces the grid's DataSource with a fresh table. The button column is not part
    ''' of the data, so the Contains check keeps repeated reloads from adding a second preview
    ''' column.
    ''' </summary>
    Private Sub LoadSessions()
        Try
            Using conn As SqlConnection = Code.GetConnection(60)
                If conn Is Nothing Then Exit Sub

                ' The LEFT JOIN with COUNT(t.tranID) gives a session with no lines an itemsCount
                ' of 0. The end bound is "before the day after @d2", which makes the range cover
                ' the whole last day: with both pickers on day D, it matches createdTime from D
                ' 00:00 up to but not including D+1 00:00.
                Dim sql As String =
"SELECT 
    m.sessionID,
    m.deviceID,
    m.userID,
    CONVERT(date, m.createdTime) AS createdDate,
    m.sessionName,
    m.status,
    m.notes,
    COUNT(t.tranID) AS itemsCount
FROM scStockSessionMaster m
LEFT JOIN scStockSessionTrans t 
    ON m.sessionID = t.sessionID
WHERE m.createdTime >= @d1
  AND m.createdTime < DATEADD(day, 1, @d2)
GROUP BY 
    m.sessionID,
    m.deviceID,
    m.userID,
    m.createdTime,
    m.sessionName,
    m.status,
    m.notes
ORDER BY m.createdTime DESC"

                Using cmd As New SqlCommand(sql, conn)
                    ' Only the date part is passed, so the time of day held by the pickers has no
                    ' effect on the range.
                    cmd.Parameters.Add("@d1", SqlDbType.Date).Value = DateTimePicker1.Value.Date
                    cmd.Parameters.Add("@d2", SqlDbType.Date).Value = DateTimePicker2.Value.Date

                    Dim dt As New DataTable()
                    dt.Load(cmd.ExecuteReader())

                    DataGridView1.DataSource = dt

                    ' Several whole rows can be selected because ImportSelectedSessions reads
                    ' every row in SelectedRows.
                    DataGridView1.MultiSelect = True
                    DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect

                    ' The name "itemsCount" must match the SQL alias. If it does not, this lookup
                    ' fails and the error goes to the catch below.
                    DataGridView1.Columns("itemsCount").HeaderText =
                        If(Code.Selected_language = Language.Arabic, "عدد الأصناف", "Items")

                    If Not DataGridView1.Columns.Contains("btnPreview") Then
                        DataGridView1.Columns.Add(New DataGridViewButtonColumn With {
                        .Name = "btnPreview",
                        .HeaderText = If(Code.Selected_language = Language.Arabic, "عرض", "Preview"),
                        .Text = If(Code.Selected_language = Language.Arabic, "تفاصيل", "Details"),
                        .UseColumnTextForButtonValue = True,
                        .Width = 90
                    })
                    End If

                End Using
            End Using
        Catch ex As Exception
            ' On any error the message is shown and the grid keeps whatever it held before.
            Code.MsgBox("LoadSessions: " & ex.Message, , , Microsoft.VisualBasic.MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Returns one BillTransaction per line of the selected sessions, with the item code taken from
    ''' barcode linking. It returns an empty list when nothing is selected or no connection is
    ''' available.
    ''' </summary>
    Public Function ImportSelectedSessions() As List(Of BillTransaction)
        Dim items As New List(Of BillTransaction)

        Try
            If DataGridView1.SelectedRows.Count = 0 Then Return items

            Dim sessionIDs As New List(Of Integer)
            For Each row As DataGridViewRow In DataGridView1.SelectedRows
                ' Rows whose sessionID cell is empty are skipped rather than converted.
                If row.Cells("sessionID").Value IsNot Nothing Then
                    sessionIDs.Add(CInt(row.Cells("sessionID").Value))
                End If
            Next

            If sessionIDs.Count = 0 Then Return items

            Using conn As SqlConnection = Code.GetConnection(60)
                If conn Is Nothing Then Return items
                ' The read, the barcode and item inserts, and the master update all share this
                ' transaction, so they are committed together.
                Using tran As SqlTransaction = conn.BeginTransaction()

                ' Builds one placeholder per session, e.g. three selected sessions give
                ' "@p0,@p1,@p2". The same names are used again in the update query.
                Dim paramNames = String.Join(",", Enumerable.Range(0, sessionIDs.Count).Select(Function(i) "@p" & i))

                Dim sql As String =
    $"SELECT tranID, sessionID, itemCode, itemName, itemDescription,
        proDate, expDate, barcode, nahraCode, qty, batchNo,
        suppCode, suppAccRef, stockType
  FROM scStockSessionTrans
  WHERE sessionID IN ({paramNames})"

                Using cmd As New SqlCommand(sql, conn)
                    ' A CommandTimeout of 0 means the command never times out.
                    cmd.CommandTimeout = 0
                    cmd.Transaction = tran

                    For i As Integer = 0 To sessionIDs.Count - 1
                        cmd.Parameters.Add("@p" & i, SqlDbType.Int).Value = sessionIDs(i)
                    Next

                    Using rdr As SqlDataReader = cmd.ExecuteReader()
                        While rdr.Read()

                            ' Auto-link barcode here
                            Dim linkedItemCode As String

                            ' An existing barcode mapping wins over the line's own itemCode. For
                            ' example, if the barcode already maps to item X and the line says Y,
                            ' the line gets X and nothing is inserted. If the barcode is unmapped
                            ' and Y is missing from sc_mast, the batch inserts Y as a new item,
                            ' maps the barcode to Y with uom 'PCS', and returns Y.
                            Using cmd2 As New SqlCommand("
DECLARE @c VARCHAR(50);

SELECT TOP 1 @c = item_code
FROM sc_bar_code
WHERE bar_code = @barcode;

IF @c IS NULL
BEGIN
    IF NOT EXISTS (SELECT 1 FROM sc_mast WHERE code = @itemCode)
    BEGIN
        INSERT INTO sc_mast
        (code, name, descr, ar_descr, supp_code, stock_type, nahraCode)
        VALUES
        (@itemCode, @itemName, @itemDesc, @itemDesc, @suppCode, @stockType, @nahraCode);
    END

    INSERT INTO sc_bar_code (item_code, bar_code, uom)
    VALUES (@itemCode, @barcode, 'PCS');

    SET @c = @itemCode;
END

SELECT @c;
", conn)

                                cmd2.CommandTimeout = 0
                                ' Every command on a connection with an open transaction must be
                                ' enlisted in that transaction to run.
                                cmd2.Transaction = tran
                                cmd2.Parameters.Add("@barcode", SqlDbType.VarChar).Value = rdr("barcode").ToString()
                                cmd2.Parameters.Add("@itemCode", SqlDbType.VarChar).Value = rdr("itemCode").ToString()
                                cmd2.Parameters.Add("@itemName", SqlDbType.NVarChar).Value = rdr("itemName").ToString()
                                cmd2.Parameters.Add("@itemDesc", SqlDbType.NVarChar).Value = rdr("itemDescription").ToString()
                                cmd2.Parameters.Add("@suppCode", SqlDbType.VarChar).Value = rdr("suppCode").ToString()
                                cmd2.Parameters.Add("@stockType", SqlDbType.VarChar).Value = rdr("stockType").ToString()
                                cmd2.Parameters.Add("@nahraCode", SqlDbType.VarChar).Value = rdr("nahraCode").ToString()

                                linkedItemCode = CStr(cmd2.ExecuteScalar())
                            End Using

                            ' fromDocRef, fromDocType and fromTranID record which session and
                            ' which line each transaction came from.
                            items.Add(New BillTransaction() With {
                                .ItemCode = linkedItemCode,
                                .ItemEnName = rdr("itemName").ToString(),
                                .Qty = If(rdr.IsDBNull(rdr.GetOrdinal("qty")), 0D, rdr.GetDecimal(rdr.GetOrdinal("qty"))),
                                .Barcode = rdr("barcode").ToString(),
                                .BatchRef = rdr("batchNo").ToString(),
                                .proDate = If(Not rdr.IsDBNull(rdr.GetOrdinal("proDate")),
                                      rdr.GetDateTime(rdr.GetOrdinal("proDate")),
                                      CType(Nothing, Date?)),
                                .expDate = If(Not rdr.IsDBNull(rdr.GetOrdinal("expDate")),
                                      rdr.GetDateTime(rdr.GetOrdinal("expDate")),
                                      CType(Nothing, Date?)),
                                .fromDocRef = rdr("sessionID").ToString(),
                                .fromDocType = "MobileStock",
                                .fromTranID = rdr.GetInt32(rdr.GetOrdinal("tranID"))
                            })
                        End While
                    End Using
                End Using

                ' Runs after all lines are read, so item masters just inserted are also covered. A
                ' null or blank suppCode or nahraCode leaves the master's current value unchanged.
                Dim sqlUpd As String =
    $"UPDATE m
SET
    m.supp_code = CASE WHEN s.suppCode IS NOT NULL AND LTRIM(RTRIM(s.suppCode)) <> ''
                       THEN s.suppCode ELSE m.supp_code END,
    m.nahraCode = CASE WHEN s.nahraCode IS NOT NULL AND LTRIM(RTRIM(s.nahraCode)) <> ''
                       THEN s.nahraCode ELSE m.nahraCode END
FROM sc_mast m
INNER JOIN (
    SELECT DISTINCT itemCode, suppCode, nahraCode
    FROM scStockSessionTrans
    WHERE sessionID IN ({paramNames})
) s ON s.itemCode = m.code"

                Using cmdUpd As New SqlCommand(sqlUpd, conn)
                    cmdUpd.CommandTimeout = 0
                    cmdUpd.Transaction = tran
                    ' Each SqlCommand has its own parameter collection, so the same @p values are
                    ' added again here.
                    For i As Integer = 0 To sessionIDs.Count - 1
                        cmdUpd.Parameters.Add("@p" & i, SqlDbType.Int).Value = sessionIDs(i)
                    Next
                    cmdUpd.ExecuteNonQuery()
                End Using
                ' Commit is reached only when every step above has succeeded.
                tran.Commit()
                End Using
            End Using

        Catch ex As Exception
            ' On failure the message is shown, the database changes are rolled back and an empty list is returned.
            items.Clear()
            Code.MsgBox("ImportSelectedSessions: " & ex.Message, , , Microsoft.VisualBasic.MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

        Return items
    End Function

    ''' <summary>
    ''' Clicks on the header row (RowIndex -1) and on cells outside the preview column are ignored.
    ''' The preview opens modally for that row's session.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        If e.RowIndex < 0 Then Exit Sub
        If DataGridView1.Columns(e.ColumnIndex).Name <> "btnPreview" Then Exit Sub

        Dim sid As Integer = CInt(DataGridView1.Rows(e.RowIndex).Cells("sessionID").Value)

        Using f As New frmStockSessionItemsPreview(sid)
            f.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Closes with OK without importing anything. The import itself is done by the public
    ''' ImportSelectedSessions, which reads the grid's selection.
    ''' </summary>
    Private Sub btnImportSelected_Click(sender As Object, e As EventArgs) Handles btnImportSelected.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' The first load uses the pickers' initial values.
    ''' </summary>
    Private Sub frmImportStockMobileSessions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadSessions()
        btnCancel.Text = If(Code.Selected_language = Language.Arabic, "إغلاق", "Close")
        Me.Text = If(Code.Selected_language = Language.Arabic, "تفاصيل جلسة الجرد", "Stock Session Items")
    End Sub

    ''' <summary>
    ''' Each change to either picker runs a new database query and rebuilds the grid.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged() Handles DateTimePicker1.ValueChanged

        LoadSessions()
    End Sub

    Private Sub DateTimePicker2_ValueChanged() Handles DateTimePicker2.ValueChanged

        LoadSessions()
    End Sub
End Class
