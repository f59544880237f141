' Lists and opens bills parked with status 'H' for the caller's branch while a POS shift is open.
' LoadHeldBills runs one parameterised search over Bill_Mast, joined to order modes and hold
' remarks, and maps each row into a summary model through the null-tolerant reader helpers.
' ReadHeldBill first re-checks the bill's current status with LoadBillStatus and only then asks
' POSBillReader to build the full bill, so a bill settled or cancelled in the meantime is refused.
' Both methods report every outcome, including caught exceptions, as a ModernPosOperationResult
' and scope their queries to the branch from SafeBranchCode.
Namespace NewPOSScreen.CashMainModern.Processing

    Public Class ModernPosHeldBillService
        Implements IModernPosHeldBillService

        ''' <summary>
        ''' Returns the summaries as the result payload, newest first, because the SQL orders by
        ''' stampdatetime descending. An empty list is still a success, with a message such as "0
        ''' held bill(s) available.".
        ''' </summary>
        Public Function LoadHeldBills(session As Models.ModernPosSessionContext, query As String, limit As Integer) As Models.ModernPosOperationResult Implements IModernPosHeldBillService.LoadHeldBills
            ' The shift check runs before any database work, so a closed or missing session never
            ' opens a connection.
            If session Is Nothing OrElse Not session.IsShiftOpen Then
                Return Models.ModernPosOperationResult.Fail("No open POS shift. Held bills cannot be opened.", True)
            End If

            Try
                Dim rows As New List(Of Models.ModernPosHeldBillSummaryModel)()
                Using con = Code.GetConnection(60)
                    If con Is Nothing Then
                        Return Models.ModernPosOperationResult.Fail("Database connection is not available for held bills.", True)
                    End If

                    Using cmd As New SqlClient.SqlCommand(BuildHeldBillsSql(), con)
                        cmd.CommandType = CommandType.Text
                        ' The requested count is forced into 1..500, so a limit of 0 becomes 1 and
                        ' a limit of 1000 becomes 500.
                        cmd.Parameters.Add("@limit", SqlDbType.Int).Value = Math.Max(1, Math.Min(500, limit))
                        cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = SafeBranchCode(session)
                        ' SafeText turns a null or whitespace-only query into "", which makes the
                        ' SQL's @query = '' branch true and returns all held bills for the branch.
                        cmd.Parameters.Add("@query", SqlDbType.NVarChar, 100).Value = SafeText(query)
                        ' The search text is wrapped as "%text%", so "12" matches any bill number,
                        ' remark or order-mode name that contains "12".
                        cmd.Parameters.Add("@like_query", SqlDbType.NVarChar, 120).Value = "%" & SafeText(query) & "%"

                        Using reader = cmd.ExecuteReader()
                            While reader.Read()
                                rows.Add(ReadHeldBillSummary(reader))
                            End While
                        End Using
                    End Using
                End Using

                ' The count is formatted with N0, so 1200 rows would read "1,200", although the
                ' clamp keeps the count at 500 or below.
                Return Models.ModernPosOperationResult.Ok(rows.Count.ToString("N0") & " held bill(s) available.", rows, True)
            Catch ex As Exception
                Return Models.ModernPosOperationResult.Fail("Held bills load failed: " & ex.Message, True)
            End Try
        End Function

        ''' <summary>
        ''' Loads one held bill by number. The payload carries the filled bill model, its line count
        ''' and its net amount, so the caller can resume the bill.
        ''' </summary>
        Public Function ReadHeldBill(billNo As String, session As Models.ModernPosSessionContext) As Models.ModernPosOperationResult Implements IModernPosHeldBillService.ReadHeldBill
            If session Is Nothing OrElse Not session.IsShiftOpen Then
                Return Models.ModernPosOperationResult.Fail("No open POS shift. Held bills cannot be opened.", True)
            End If

            If String.IsNullOrWhiteSpace(billNo) Then
                Return Models.ModernPosOperationResult.Fail("Select a held bill first.", True)
            End If

            Try
                Using con = Code.GetConnection(60)
                    If con Is Nothing Then
                        Return Models.ModernPosOperationResult.Fail("Database connection is not available for held bill read.", True)
                    End If

                    ' The status is read before the full bill is loaded. A missing, cancelled or
                    ' non-held bill is then rejected without building the whole model.
                    Dim status = LoadBillStatus(con, billNo.Trim(), SafeBranchCode(session))
                    ' An empty status covers three cases: no matching row, a row in another
                    ' branch, and a cancelled row. All three are reported as not found.
                    If String.IsNullOrWhiteSpace(status) Then
                        Return Models.ModernPosOperationResult.Fail("Held bill was not found: " & billNo, True)
                    End If

                    ' Any status other than H, compared case-insensitively, means the bill has
                    ' moved on, for example after it was paid.
                    If Not status.Equals("H", StringComparison.OrdinalIgnoreCase) Then
                        Return Models.ModernPosOperationResult.Fail("Bill #" & billNo & " is no longer held.", True)
                    End If

                    ' The trimmed bill number and the same branch code are passed again, so the
                    ' loaded bill is the one whose status was just checked.
                    Dim loadedBill = LanriDex.POSBillReader.FillBillModel(con, billNo.Trim(), SafeBranchCode(session))
                    If loadedBill Is Nothing OrElse loadedBill.Bill Is Nothing Then
                        Return Models.ModernPosOperationResult.Fail("Held bill was not found: " & billNo, True)
                    End If

                    ' A bill without a transaction list is reported with 0 lines rather than
                    ' failing.
                    Dim lineCount = If(loadedBill.TranList Is Nothing, 0, loadedBill.TranList.Count)
                    Dim payload As New Models.ModernPosHeldBillLoadResult() With {
                        .BillNo = SafeText(loadedBill.Bill.BillNo),
                        .HeldBill = loadedBill,
                        .LineCount = lineCount,
                        .NetAmount = SafeDecimal(loadedBill.Bill.NetAmt),
                        .Message = "Held bill #" & SafeText(loadedBill.Bill.BillNo) & " loaded."
                    }
                    Return Models.ModernPosOperationResult.Ok(payload.Message, payload, True)
                End Using
            Catch ex As Exception
                Return Models.ModernPosOperationResult.Fail("Held bill read failed: " & ex.Message, True)
            End Try
        End Function

        ''' <summary>
        ''' Returns the trimmed status of a non-cancelled bill in the given branch, or "" when the
        ''' inputs are missing or no row matches.
        ''' </summary>
        Private Shared Function LoadBillStatus(con As SqlClient.SqlConnection, billNo As String, branchCode As String) As String
            If con Is Nothing OrElse String.IsNullOrWhiteSpace(billNo) Then
                Return ""
            End If

            ' A null status comes back as '' from ISNULL, and a missing row gives Nothing from
            ' ExecuteScalar. SafeText maps both to "".
            Using cmd As New SqlClient.SqlCommand("SELECT TOP 1 ISNULL(status,'') FROM Bill_Mast WHERE bill_no=@bill_no AND branch_code=@branch_code AND ISNULL(Cancled,'N') <> 'Y';", con)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.Add("@bill_no", SqlDbType.VarChar, 50).Value = billNo
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = If(branchCode, "")
                Return SafeText(cmd.ExecuteScalar())
            End Using
        End Function

        Private Shared Function BuildHeldBillsSql() As String
            Return "
SELECT TOP (@limit)
       bm.bill_no,
       bm.branch_code,
       bm.stampdatetime AS sales_date,
       bm.shift_id,
       bm.pos_id,
       bm.loc_code,
       ISNULL(bm.orderMode,0) AS order_mode_id,
       ISNULL(om.orderModeEnName,'') AS order_mode_name,
       ISNULL(om.orderModeArname,'') AS order_mode_ar_name,
       ISNULL(bm.amt,0) AS gross_amt,
       ISNULL(bm.disc_amt,0) AS disc_amt,
       ISNULL(bm.vat_amt,0) AS vat_amt,
       ISNULL(bm.net_amt,0) AS net_amt,
       ISNULL(ht.Hold_Remark,'') AS hold_remark
FROM Bill_Mast bm
LEFT JOIN OrderModesMaster om ON bm.orderMode = om.orderModeID
LEFT JOIN hold_trans ht ON ht.Bill_no = bm.bill_no
WHERE bm.status = 'H'
  AND ISNULL(bm.Cancled,'N') <> 'Y'
  AND bm.branch_code = @branch_code
  AND (
        @query = ''
        OR CONVERT(VARCHAR(50), bm.bill_no) LIKE @like_query
        OR ISNULL(ht.Hold_Remark,'') LIKE @like_query
        OR ISNULL(om.orderModeEnName,'') LIKE @like_query
        OR ISNULL(om.orderModeArname,'') LIKE @like_query
      )
ORDER BY bm.stampdatetime DESC;"
        End Function

        ''' <summary>
        ''' Reads columns by their SQL aliases, so renaming an alias in BuildHeldBillsSql silently
        ''' turns that field into its default value.
        ''' </summary>
        Private Shared Function ReadHeldBillSummary(reader As SqlClient.SqlDataReader) As Models.ModernPosHeldBillSummaryModel
            Return New Models.ModernPosHeldBillSummaryModel() With {
                .BillNo = SafeReaderText(reader, "bill_no"),
                .BranchCode = SafeReaderText(reader, "branch_code"),
                .SalesDate = SafeReaderDate(reader, "sales_date"),
                .ShiftId = SafeReaderInteger(reader, "shift_id"),
                .PosId = SafeReaderText(reader, "pos_id"),
                .LocationCode = SafeReaderText(reader, "loc_code"),
                .OrderModeId = SafeReaderInteger(reader, "order_mode_id"),
                .OrderModeName = SafeReaderText(reader, "order_mode_name"),
                .OrderModeArabicName = SafeReaderText(reader, "order_mode_ar_name"),
                .GrossAmount = SafeReaderDecimal(reader, "gross_amt"),
                .DiscountAmount = SafeReaderDecimal(reader, "disc_amt"),
                .VatAmount = SafeReaderDecimal(reader, "vat_amt"),
                .NetAmount = SafeReaderDecimal(reader, "net_amt"),
                .HoldRemark = SafeReaderText(reader, "hold_remark")
            }
        End Function

        ''' <summary>
        ''' The session's branch code is preferred and trimmed. The global Code.Branch_Code is used
        ''' only when the session has none.
        ''' </summary>
        Private Shared Function SafeBranchCode(session As Models.ModernPosSessionContext) As String
            If session IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(session.BranchCode) Then
                Return session.BranchCode.Trim()
            End If
            ' Reading the global is guarded, so a failure while accessing it yields "" instead of
            ' aborting the load.
            Try
                Return If(Code.Branch_Code, "")
            Catch
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Accepts any object, so it serves both ExecuteScalar results and model properties. Null
        ''' and DBNull both become "".
        ''' </summary>
        Private Shared Function SafeText(value As Object) As String
            If value Is Nothing OrElse Convert.IsDBNull(value) Then
                Return ""
            End If
            Return Convert.ToString(value).Trim()
        End Function

        ''' <summary>
        ''' Conversion failures are caught as well, so a non-numeric value yields 0 instead of an
        ''' exception.
        ''' </summary>
        Private Shared Function SafeDecimal(value As Object) As Decimal
            Try
                If value Is Nothing OrElse Convert.IsDBNull(value) Then
                    Return 0D
                End If
                Return Convert.ToDecimal(value)
            Catch
                Return 0D
            End Try
        End Function

        ''' <summary>
        ''' Each reader helper swallows every error, including a column name that GetOrdinal cannot
        ''' find, and returns a type default.
        ''' </summary>
        Private Shared Function SafeReaderText(reader As SqlClient.SqlDataReader, name As String) As String
            Try
                Dim index = reader.GetOrdinal(name)
                If reader.IsDBNull(index) Then Return ""
                Return Convert.ToString(reader.GetValue(index)).Trim()
            Catch
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Null or unconvertible values yield 0.
        ''' </summary>
        Private Shared Function SafeReaderInteger(reader As SqlClient.SqlDataReader, name As String) As Integer
            Try
                Dim index = reader.GetOrdinal(name)
                If reader.IsDBNull(index) Then Return 0
                Return Convert.ToInt32(reader.GetValue(index))
            Catch
                Return 0
            End Try
        End Function

        Private Shared Function SafeReaderDecimal(reader As SqlClient.SqlDataReader, name As String) As Decimal
            Try
                Dim index = reader.GetOrdinal(name)
                If reader.IsDBNull(index) Then Return 0D
                Return Convert.ToDecimal(reader.GetValue(index))
            Catch
                Return 0D
            End Try
        End Function

        ''' <summary>
        ''' Date.MinValue marks a missing or unreadable date, so callers should treat it as "no
        ''' date" rather than a real time.
        ''' </summary>
        Private Shared Function SafeReaderDate(reader As SqlClient.SqlDataReader, name As String) As Date
            Try
                Dim index = reader.GetOrdinal(name)
                If reader.IsDBNull(index) Then Return Date.MinValue
                Return Convert.ToDateTime(reader.GetValue(index))
            Catch
                Return Date.MinValue
            End Try
        End Function

    End Class
End Namespace
