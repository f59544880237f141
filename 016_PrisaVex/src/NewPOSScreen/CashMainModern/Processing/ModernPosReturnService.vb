' Loads a sales bill for the return screen and decides whether it can be returned, reading from
' the database and writing nothing. ReadReturnSourceBill runs its checks in a fixed order: an open
' shift, a non-blank bill number, a header row in the session branch, not canceled, not a
' credit-note type, and no loyalty-customer payment. It then loads the full bill through
' POSBillReader and counts its lines against the return rows already recorded for it. Every
' failure, including any exception, becomes a failed ModernPosOperationResult with a message, and
' success wraps a ModernPosReturnBillLoadResult.
Imports System.Data.SqlClient
Imports PrisaVex.NewPOSScreen.CashMainModern.Models
Imports LanriDex

Namespace NewPOSScreen.CashMainModern.Processing

    ''' <summary>
    ''' Modern-only service for loading and validating the source bill of a sales-return screen.
    ''' It only inspects DB state and returns the branch-filtered values of the source bill.
    ''' </summary>
    Public Class ModernPosReturnService
        Implements IModernPosReturnService

        ''' <summary>
        ''' Header values read by LoadSourceBillStatus. Exists stays False when no row matches, so
        ''' the other fields keep their defaults and must not be trusted until Exists is checked.
        ''' </summary>
        Private Class SourceBillStatus
            Public Property Exists As Boolean
            Public Property Status As String = ""
            Public Property BillType As String = ""
            Public Property Canceled As Boolean
            Public Property NetAmount As Decimal
        End Class

        Public Function ReadReturnSourceBill(billNo As String, session As ModernPosSessionContext) As ModernPosOperationResult Implements IModernPosReturnService.ReadReturnSourceBill
            ' The shift check comes before any input or database work, so a closed shift blocks
            ' the return even when the bill number is valid.
            If session Is Nothing OrElse Not session.IsShiftOpen Then
                Return ModernPosOperationResult.Fail("No open POS shift. Return is blocked.", True)
            End If

            If String.IsNullOrWhiteSpace(billNo) Then
                Return ModernPosOperationResult.Fail("Enter a source bill number first.", True)
            End If

            Try
                ' The branch is resolved once, so every query below and the result carry the same
                ' branch; see SafeBranchCode for the fallback order.
                Dim branchCode = SafeBranchCode(session)

                ' This one connection is shared by every lookup below, and End Using disposes it
                ' on each early Return as well.
                Using con = Code.GetConnection(60)
                    If con Is Nothing Then
                        Return ModernPosOperationResult.Fail("Database connection is not available for return bill read.", True)
                    End If

                    ' The cheap header query runs first, so missing, canceled or credit-note bills
                    ' are rejected before the full bill model is built. Each query uses the
                    ' trimmed number, while the not-found message shows the text as entered.
                    Dim status = LoadSourceBillStatus(con, billNo.Trim(), branchCode)
                    If Not status.Exists Then
                        Return ModernPosOperationResult.Fail("Source bill was not found: " & billNo, True)
                    End If

                    If status.Canceled Then
                        Return ModernPosOperationResult.Fail("Source bill is canceled and cannot be returned.", True)
                    End If

                    ' TextEquals ignores case and surrounding spaces, so a stored " sr" is
                    ' rejected as well.
                    If TextEquals(status.BillType, "CN") OrElse TextEquals(status.BillType, "SR") Then
                        Return ModernPosOperationResult.Fail("Credit-note bills cannot be returned from Modern POS.", True)
                    End If

                    ' A single payment row whose paymode maps to a payment method assigned to
                    ' 'L_Customer' blocks the whole bill.
                    If IsPointSystemPaid(con, billNo.Trim(), branchCode) Then
                        Return ModernPosOperationResult.Fail("Cannot return a bill paid by the point system.", True)
                    End If

                    Dim masterModel = POSBillReader.FillBillModel(con, billNo.Trim(), branchCode)
                    If masterModel Is Nothing OrElse masterModel.Bill Is Nothing Then
                        Return ModernPosOperationResult.Fail("Source bill details could not be loaded.", True)
                    End If

                    If masterModel.TranList Is Nothing OrElse masterModel.TranList.Count = 0 Then
                        Return ModernPosOperationResult.Fail("Source bill has no transaction lines.", True)
                    End If

                    ' Example: lines SA id 1 qty 2, SA id 2 qty 1, and SA id 3 with SubTranId 1,
                    ' with returnedIds {2}. That gives sourceLineCount 2 (ids 1 and 2),
                    ' eligibleCount 1 (id 1), and alreadyReturnedCount 1 (id 2).
                    Dim returnedIds = LoadReturnedSourceTranIds(con, billNo.Trim(), branchCode)
                    Dim eligibleCount = CountEligibleSourceLines(masterModel.TranList, returnedIds)
                    Dim sourceLineCount = CountSourceSalesLines(masterModel.TranList)
                    Dim alreadyReturnedCount = CountAlreadyReturnedSourceLines(masterModel.TranList, returnedIds)

                    ' A bill that loaded can still fail here when every top-level sale line is
                    ' already returned or has a quantity of zero or less.
                    If eligibleCount = 0 Then
                        Return ModernPosOperationResult.Fail("No eligible source lines are available for return.", True)
                    End If

                    ' NetAmount comes from the fully loaded model, not from the header query.
                    Dim result As New ModernPosReturnBillLoadResult() With {
                        .SourceBillNo = SafeText(masterModel.Bill.BillNo),
                        .SourceBranchCode = branchCode,
                        .SourceBill = masterModel,
                        .ReturnedSourceTranIds = returnedIds,
                        .SourceLineCount = sourceLineCount,
                        .EligibleLineCount = eligibleCount,
                        .AlreadyReturnedLineCount = alreadyReturnedCount,
                        .NetAmount = SafeDecimal(masterModel.Bill.NetAmt),
                        .Message = "Source bill #" & SafeText(masterModel.Bill.BillNo) & " loaded with " & eligibleCount.ToString("N0") & " returnable line(s)."
                    }

                    Return ModernPosOperationResult.Ok(result.Message, result, True)
                End Using

            Catch ex As Exception
                ' Any exception from the queries or from the bill reader ends here, with its
                ' message appended. The Using block has already disposed the connection.
                Return ModernPosOperationResult.Fail("Return bill read failed: " & ex.Message, True)
            End Try
        End Function

        ''' <summary>
        ''' A line is returnable only if it is a top-level sale (TranType "SA", SubTranId not
        ''' positive), has a positive quantity, and its TranId is not already listed. A null
        ''' returnedIds is treated as nothing returned.
        ''' </summary>
        Private Shared Function IsReturnEligibleSourceLine(tran As BillTransaction, returnedIds As List(Of Integer)) As Boolean
            If tran Is Nothing Then Return False
            If Not TextEquals(tran.TranType, "SA") Then Return False
            If tran.SubTranId > 0 Then Return False
            If SafeDecimal(tran.Qty) <= 0D Then Return False
            If returnedIds IsNot Nothing AndAlso returnedIds.Contains(tran.TranId) Then Return False
            Return True
        End Function

        Private Shared Function CountEligibleSourceLines(transactions As IEnumerable(Of BillTransaction), returnedIds As List(Of Integer)) As Integer
            If transactions Is Nothing Then Return 0
            Dim count As Integer = 0
            For Each tran In transactions
                If IsReturnEligibleSourceLine(tran, returnedIds) Then count += 1
            Next
            Return count
        End Function

        ''' <summary>
        ''' Counts SA lines whose SubTranId is exactly 0, whatever their quantity or return state.
        ''' This is the total reported beside the eligible count.
        ''' </summary>
        Private Shared Function CountSourceSalesLines(transactions As IEnumerable(Of BillTransaction)) As Integer
            If transactions Is Nothing Then Return 0
            Dim count As Integer = 0
            For Each tran In transactions
                If tran IsNot Nothing AndAlso tran.SubTranId = 0 AndAlso TextEquals(tran.TranType, "SA") Then count += 1
            Next
            Return count
        End Function

        ''' <summary>
        ''' Counts any line whose TranId appears in the returned list, without checking TranType. An
        ''' empty or null list short-circuits to 0.
        ''' </summary>
        Private Shared Function CountAlreadyReturnedSourceLines(transactions As IEnumerable(Of BillTransaction), returnedIds As List(Of Integer)) As Integer
            If transactions Is Nothing OrElse returnedIds Is Nothing OrElse returnedIds.Count = 0 Then Return 0
            Dim count As Integer = 0
            For Each tran In transactions
                If tran IsNot Nothing AndAlso returnedIds.Contains(tran.TranId) Then count += 1
            Next
            Return count
        End Function

        ''' <summary>
        ''' TOP 1 keeps a single header row. The ISNULL defaults turn missing values into empty
        ''' text, 'N' (not canceled) and 0. Only "Y", in any case and trimmed, marks the bill as
        ''' canceled.
        ''' </summary>
        Private Shared Function LoadSourceBillStatus(con As SqlConnection, billNo As String, branchCode As String) As SourceBillStatus
            Dim result As New SourceBillStatus()
            Dim sql = "SELECT TOP 1 ISNULL(status,'') AS status, ISNULL(BillType,'') AS BillType, ISNULL(Cancled,'N') AS Cancled, ISNULL(net_amt,0) AS net_amt FROM Bill_Mast WHERE bill_no=@bill_no AND branch_code=@branch_code;"

            Using cmd As New SqlCommand(sql, con)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.Add("@bill_no", SqlDbType.VarChar, 50).Value = billNo
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = If(branchCode, "")

                Using reader = cmd.ExecuteReader()
                    If reader.Read() Then
                        result.Exists = True
                        result.Status = SafeReaderText(reader, "status")
                        result.BillType = SafeReaderText(reader, "BillType")
                        result.Canceled = TextEquals(SafeReaderText(reader, "Cancled"), "Y")
                        result.NetAmount = SafeReaderDecimal(reader, "net_amt")
                    End If
                End Using
            End Using

            Return result
        End Function

        ''' <summary>
        ''' Each pos_return_bill row contributes one from_tranid, so a line returned twice appears
        ''' twice; the Contains checks are unaffected. Values that cannot be converted become 0.
        ''' </summary>
        Private Shared Function LoadReturnedSourceTranIds(con As SqlConnection, billNo As String, branchCode As String) As List(Of Integer)
            Dim result As New List(Of Integer)()
            Dim sql = "SELECT from_tranid FROM pos_return_bill WHERE return_from_bill=@bill_no AND from_branch_code=@branch_code;"

            Using cmd As New SqlCommand(sql, con)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.Add("@bill_no", SqlDbType.VarChar, 50).Value = billNo
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = If(branchCode, "")

                Using reader = cmd.ExecuteReader()
                    While reader.Read()
                        result.Add(SafeInteger(reader.GetValue(0)))
                    End While
                End Using
            End Using

            Return result
        End Function

        ''' <summary>
        ''' COUNT(1) gives one scalar, and any value above zero means at least one loyalty-customer
        ''' payment exists.
        ''' </summary>
        Private Shared Function IsPointSystemPaid(con As SqlConnection, billNo As String, branchCode As String) As Boolean
            Dim sql = "SELECT COUNT(1) FROM pos_bill_payment WHERE paymode IN (SELECT code FROM payment_method WHERE assign_to IN ('L_Customer')) AND bill_no=@bill_no AND branch_code=@branch_code;"

            Using cmd As New SqlCommand(sql, con)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.Add("@bill_no", SqlDbType.VarChar, 50).Value = billNo
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = If(branchCode, "")
                Return SafeInteger(cmd.ExecuteScalar()) > 0
            End Using
        End Function

        ''' <summary>
        ''' A non-blank session branch wins. Otherwise the global Code.Branch_Code is used, and an
        ''' exception while reading it yields "", which then matches only rows stored with an empty
        ''' branch code.
        ''' </summary>
        Private Shared Function SafeBranchCode(session As ModernPosSessionContext) As String
            If session IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(session.BranchCode) Then Return session.BranchCode.Trim()
            Try
                Return If(Code.Branch_Code, "")
            Catch
                Return ""
            End Try
        End Function

        Private Shared Function SafeText(value As Object) As String
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return ""
            Return Convert.ToString(value).Trim()
        End Function

        ''' <summary>
        ''' Null, DBNull or an unconvertible value all give 0, so a bad amount never throws.
        ''' </summary>
        Private Shared Function SafeDecimal(value As Object) As Decimal
            Try
                If value Is Nothing OrElse Convert.IsDBNull(value) Then Return 0D
                Return Convert.ToDecimal(value)
            Catch
                Return 0D
            End Try
        End Function

        Private Shared Function SafeInteger(value As Object) As Integer
            Try
                If value Is Nothing OrElse Convert.IsDBNull(value) Then Return 0
                Return Convert.ToInt32(value)
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' A missing column makes GetOrdinal throw; that case, like a conversion error, returns ""
        ''' instead of surfacing an exception.
        ''' </summary>
        Private Shared Function SafeReaderText(reader As SqlDataReader, name As String) As String
            Try
                Dim index = reader.GetOrdinal(name)
                If reader.IsDBNull(index) Then Return ""
                Return SafeText(reader.GetValue(index))
            Catch
                Return ""
            End Try
        End Function

        Private Shared Function SafeReaderDecimal(reader As SqlDataReader, name As String) As Decimal
            Try
                Dim index = reader.GetOrdinal(name)
                If reader.IsDBNull(index) Then Return 0D
                Return SafeDecimal(reader.GetValue(index))
            Catch
                Return 0D
            End Try
        End Function

        ''' <summary>
        ''' Null is treated as "", and both sides are trimmed before an ordinal case-insensitive
        ''' compare.
        ''' </summary>
        Private Shared Function TextEquals(left As String, right As String) As Boolean
            Return String.Equals((If(left, "")).Trim(), (If(right, "")).Trim(), StringComparison.OrdinalIgnoreCase)
        End Function

    End Class

End Namespace
