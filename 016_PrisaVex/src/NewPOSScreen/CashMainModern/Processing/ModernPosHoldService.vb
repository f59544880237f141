' Saves the current in-memory bill to the database as a held bill with status "H" and attaches an
' optional hold remark. HoldCurrentBill first validates the state, then checks the injected write
' gate, recalculates totals and submits a clone of the bill through BillMasterService.Submit_bill
' using the injected GreenTechConnection. The remark is written afterwards on a separate
' Code.GetConnection connection, and a failure there only changes the message, since the bill is
' already stored. Session values are preferred for branch, user, POS and user name; each falls
' back to a global Code value, and then to "".
Imports GreenTechConnections
Imports LanriDex

Namespace NewPOSScreen.CashMainModern.Processing

    ''' <summary>
    ''' The totals service, connection resolver and write gate are fixed at construction and shared
    ''' by every hold call.
    ''' </summary>
    Public Class ModernPosHoldService
        Implements IModernPosHoldService

        Private ReadOnly totalsService As ModernPosTotalsService
        Private ReadOnly resolveConnection As Func(Of GreenTechConnection)
        Private ReadOnly canWriteHold As Func(Of Boolean)

        ''' <summary>
        ''' Null arguments are replaced with defaults. A missing resolver yields no connection, and
        ''' a missing gate answers False, so an unconfigured instance cannot write a hold.
        ''' </summary>
        Public Sub New(totalsService As ModernPosTotalsService, resolveConnection As Func(Of GreenTechConnection), canWriteHold As Func(Of Boolean))
            Me.totalsService = If(totalsService, New ModernPosTotalsService())
            Me.resolveConnection = If(resolveConnection, Function() Nothing)
            Me.canWriteHold = If(canWriteHold, Function() False)
        End Sub

        ''' <summary>
        ''' Returns a ModernPosHoldSubmitResult payload with the new bill number, the trimmed
        ''' remark, the receipt copy count and the stored bill model.
        ''' </summary>
        Public Function HoldCurrentBill(state As Models.ModernPosBillState, holdRemark As String) As Models.ModernPosOperationResult Implements IModernPosHoldService.HoldCurrentBill
            Dim validation = ValidateHold(state)
            ' ValidateHold only returns Ok or Fail, so any failure result is passed back
            ' unchanged.
            If validation Is Nothing OrElse Not validation.Success Then Return validation
            ' The gate is checked after validation, so invalid input reports its own reason even
            ' when writes are disabled.
            If Not SafeCanWriteHold() Then Return Models.ModernPosOperationResult.Fail("Hold bill writes to the database and requires the Modern POS UAT live-posting gate.", True)

            Try
                ' Totals are recalculated again right before submit, so the stored amounts match
                ' the lines being sent.
                totalsService.Recalculate(state)
                Dim activeConnection = SafeResolveConnection()
                If activeConnection Is Nothing Then Return Models.ModernPosOperationResult.Fail("Database connection details are not initialized for hold bill.", True)

                Dim session = state.Session
                ' A clone of the bill is submitted, which keeps whatever the submit service does
                ' to its copy away from the state the screen holds.
                Dim submitResult = BillMasterService.Submit_bill(
                    activeConnection,
                    state.Bill.Clone(),
                    session.ShiftId,
                    FormatShiftDate(session.SalesDate),
                    "H",
                    SafeBranchCode(session),
                    SafeUserId(session),
                    SafePosId(session),
                    SafeDefaultLocationCode(),
                    SafeUserName(session),
                    SafeDefaultCurrencyCode(),
                    SafeGlobalDateFormat(),
                    "",
                    "",
                    0,
                    False,
                    Nothing,
                    "")

                ' A submit counts as successful only when the status is true and a bill model with
                ' a Bill record comes back, because the bill number is read from it next.
                If submitResult Is Nothing OrElse Not submitResult.Status OrElse submitResult.billModel Is Nothing OrElse submitResult.billModel.Bill Is Nothing Then
                    Return Models.ModernPosOperationResult.Fail("Hold bill submit service returned an unsuccessful status.", True)
                End If

                Dim billNo = SafeText(submitResult.billModel.Bill.BillNo)
                ' This runs after the bill is already stored. An exception here is kept out of the
                ' catch below, because the bill is saved as held either way.
                Dim remarkSaved = True
                Try
                    SaveHoldRemark(billNo, holdRemark, session)
                Catch
                    remarkSaved = False
                End Try

                ' The remark is trimmed the same way SaveHoldRemark trims it, so the payload shows
                ' what was sent to the database.
                Dim payload As New Models.ModernPosHoldSubmitResult() With {
                    .BillNo = billNo,
                    .HoldRemark = If(holdRemark, "").Trim(),
                    .ReceiptCopies = ResolveHoldReceiptCopies(session),
                    .HeldBill = submitResult.billModel,
                    .Message = "Held bill #" & billNo & " saved." & If(remarkSaved, "", " The hold remark could not be saved.")
                }

                Return Models.ModernPosOperationResult.Ok(payload.Message, payload, True)
            Catch ex As Exception
                Return Models.ModernPosOperationResult.Fail("Hold bill failed: " & ex.Message, True)
            End Try
        End Function

        ''' <summary>
        ''' Recalculate runs after the line check and before the bill-model checks, so those checks
        ''' see the bill model as recalculated from the lines.
        ''' </summary>
        Private Function ValidateHold(state As Models.ModernPosBillState) As Models.ModernPosOperationResult
            If state Is Nothing Then Return Models.ModernPosOperationResult.Fail("Bill state is not initialized.", True)
            If state.Session Is Nothing OrElse Not state.Session.IsShiftOpen Then Return Models.ModernPosOperationResult.Fail("No open POS shift. Hold bill is blocked.", True)
            If state.Lines Is Nothing OrElse state.Lines.Count = 0 Then Return Models.ModernPosOperationResult.Fail("Add at least one item before hold.", True)

            totalsService.Recalculate(state)

            If state.Bill Is Nothing OrElse state.Bill.Bill Is Nothing Then Return Models.ModernPosOperationResult.Fail("Bill model is not ready for hold.", True)
            If state.Bill.TranList Is Nothing OrElse state.Bill.TranList.Count = 0 Then Return Models.ModernPosOperationResult.Fail("Bill transaction list is empty.", True)
            Return Models.ModernPosOperationResult.Ok("", Nothing, True)
        End Function

        ''' <summary>
        ''' Keeps one remark row per bill by updating it if present and inserting otherwise. A blank
        ''' bill number or an unavailable connection skips the write silently.
        ''' </summary>
        Private Sub SaveHoldRemark(billNo As String, holdRemark As String, session As Models.ModernPosSessionContext)
            If String.IsNullOrWhiteSpace(billNo) Then Return

            Using con = Code.GetConnection(60)
                If con Is Nothing Then Return

                Using cmd As New SqlClient.SqlCommand("
IF EXISTS (SELECT 1 FROM hold_trans WHERE Bill_no = @bill_no)
    UPDATE hold_trans SET Hold_Remark = @hold_remark WHERE Bill_no = @bill_no;
ELSE
    INSERT INTO hold_trans (Bill_no, Hold_Remark, usr_id, shift_id)
    VALUES (@bill_no, @hold_remark, @usr_id, @shift_id);", con)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.Add("@bill_no", SqlDbType.VarChar, 50).Value = billNo
                    cmd.Parameters.Add("@hold_remark", SqlDbType.NVarChar, 500).Value = If(holdRemark, "").Trim()
                    cmd.Parameters.Add("@usr_id", SqlDbType.VarChar, 50).Value = SafeUserId(session)
                    ' Without a session the shift id is stored as 0.
                    cmd.Parameters.Add("@shift_id", SqlDbType.Int).Value = If(session Is Nothing, 0, session.ShiftId)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' The copy count comes from the session's order mode; no order mode, an unknown mode or
        ''' any lookup error gives 0 copies, and a negative configured count is raised to 0.
        ''' </summary>
        Private Shared Function ResolveHoldReceiptCopies(session As Models.ModernPosSessionContext) As Integer
            Try
                If session Is Nothing OrElse Not (session.OrderModeId > 0) Then Return 0
                Dim orderMode = LanriDex.LanriDex.FindOrderModeByCode(session.OrderModeId)
                If orderMode Is Nothing Then Return 0
                Return Math.Max(0, orderMode.countHoldReceipt)
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' The resolver is caller-supplied, so an exception in it is turned into Nothing, which
        ''' HoldCurrentBill reports as missing connection details.
        ''' </summary>
        Private Function SafeResolveConnection() As GreenTechConnection
            Try
                Return resolveConnection.Invoke()
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' An exception from the gate counts as no permission, keeping the write blocked.
        ''' </summary>
        Private Function SafeCanWriteHold() As Boolean
            Try
                Return canWriteHold.Invoke()
            Catch
                Return False
            End Try
        End Function

        Private Shared Function SafeBranchCode(session As Models.ModernPosSessionContext) As String
            If session IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(session.BranchCode) Then Return session.BranchCode.Trim()
            Try
                Return If(Code.Branch_Code, "")
            Catch
                Return ""
            End Try
        End Function

        Private Shared Function SafeUserId(session As Models.ModernPosSessionContext) As String
            If session IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(session.UserId) Then Return session.UserId.Trim()
            Try
                Return If(Code.usr_id, "")
            Catch
                Return ""
            End Try
        End Function

        Private Shared Function SafePosId(session As Models.ModernPosSessionContext) As String
            If session IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(session.PosId) Then Return session.PosId.Trim()
            Try
                Return If(Code.pos_id, "")
            Catch
                Return ""
            End Try
        End Function

        Private Shared Function SafeUserName(session As Models.ModernPosSessionContext) As String
            If session IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(session.UserName) Then Return session.UserName.Trim()
            Try
                Return If(Code.user_name, "")
            Catch
                Return ""
            End Try
        End Function

        Private Shared Function SafeDefaultLocationCode() As String
            Try
                Return If(Code.Default_Location_Code, "")
            Catch
                Return ""
            End Try
        End Function

        Private Shared Function SafeDefaultCurrencyCode() As String
            Try
                Return If(Code.Default_Currency_Code, "")
            Catch
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Unlike the other helpers, this version checks only for Nothing before trimming and
        ''' catches conversion errors.
        ''' </summary>
        Private Shared Function SafeText(value As Object) As String
            If value Is Nothing Then Return ""
            Try
                Return Convert.ToString(value).Trim()
            Catch
                Return ""
            End Try
        End Function

    End Class
End Namespace
