' Saves a point-of-sale bill through one SqlCommand in a fixed order: createUpdatePosBill assigns
' the bill number, shift and business day, then line deletions, inserts, voids and updates, table
' status, side records, promotions and payments follow, and FinalizeBill recomputes bill_mast from
' the saved lines. Submit_bill works on a clone of the model and either joins the caller's command
' or opens its own connection and transaction; it commits or rolls back only a transaction it
' opened itself. The steps take branch, user, POS and location from Session, which prefers the
' thread-static callerSession. After a "P" save, MinuseStock posts stock on a background thread
' with its own connection.
Imports GreenTechEventViewer
Imports System.Data.SqlClient
Imports System.Text
Imports LanriDex

''' <summary>
''' All members are Shared. The only per-save state is the ThreadStatic callerSession, so saves on
''' different threads keep separate session values, while every step called on one thread during a
''' save reads the same values.
''' </summary>
Public Class BillMasterService
    ''' <summary>
    ''' The form the POS screens call, with the session's connection profile and values. The steps
    ''' save under these values (Session) and open the connection on this profile, so the bill is
    ''' saved in its own transaction. No step reads a role.
    ''' </summary>
    Public Shared Function Submit_bill(connectionDetails As GreenTechConnections.GreenTechConnection, currentModel As BillMasterModel, shift_id As Integer, shift_date As String, Submit_Mode As String, branch_code As String, usr_id As String, pos_id As String, location_code As String, user_name As String, currency_code As String, date_format As String, Promotion_Query As String, Maintainance_doc_ref As String, receipt_voucher_id As Integer, showLoader As Boolean, preparePaymentsBeforeProcess As Action(Of SqlCommand, BillMasterModel, Integer, String), role As String) As SubmitStatus
        ' Sets the thread-static session before delegating, so every step the inner Submit_bill
        ' reaches on this thread reads these values through Session. cmdconn is passed as Nothing,
        ' so the inner overload opens its own connection on connectionDetails and owns the
        ' transaction, its commit and its rollback.
        callerSession = New SaveSession With {.Connection = connectionDetails, .BranchCode = branch_code, .UsrId = usr_id, .PosId = pos_id, .LocationCode = location_code, .UserName = user_name, .CurrencyCode = currency_code, .DateFormat = date_format}
        Try
            ' Promotion_Query and the later optional arguments go by position, in the same order
            ' as the inner overload's parameters; the session-specific arguments travel in
            ' callerSession instead of as parameters.
            Return Submit_bill(Nothing, currentModel, shift_id, shift_date, Submit_Mode, Promotion_Query, Maintainance_doc_ref, receipt_voucher_id, showLoader, preparePaymentsBeforeProcess)
        Finally
            ' Cleared in Finally, even when the save throws, so a later call on this thread
            ' (including a step called on its own) falls back to Code's values. The stock thread
            ' started inside the save has already taken its own reference through stockSession
            ' before this runs.
            callerSession = Nothing
        End Try
    End Function

    ''' <summary>
    ''' The session values a save runs under: those handed to Submit_bill above (for the save on
    ''' this thread, and its stock thread), else Code's, as when a step such as GeneratePay is
    ''' called on its own.
    ''' </summary>
    Private Class SaveSession
        ''' <summary>
        ''' The profile whose ConnectionString OpenSessionConnection uses; when it is Nothing or its
        ''' string is blank, connections come from Code.GetConnection instead.
        ''' </summary>
        Public Connection As GreenTechConnections.GreenTechConnection
        ''' <summary>
        ''' All seven values are strings here. CreateOrUpdateBill and MinuseStock put PosId and
        ''' UsrId into Int parameters, so on those paths they need numeric text, or the command
        ''' fails when it runs.
        ''' </summary>
        Public BranchCode, UsrId, PosId, LocationCode, UserName, CurrencyCode, DateFormat As String
    End Class

    ''' <summary>
    ''' ThreadStatic gives each thread its own copy, which starts as Nothing on every new thread;
    ''' that is why the stock thread assigns it explicitly before calling MinuseStock, and why the
    ''' loader thread never sees it.
    ''' </summary>
    <ThreadStatic> Private Shared callerSession As SaveSession

    Private Shared ReadOnly Property Session As SaveSession
        Get
            ' With no caller session, a new SaveSession is built from Code and mycon on every
            ' read, so those shared values are read at the moment each parameter is filled rather
            ' than once per save; a change to them mid-save shows up in later steps.
            Return If(callerSession, New SaveSession With {.Connection = mycon.selectedConnectionDetails, .BranchCode = Code.Branch_Code, .UsrId = Code.usr_id, .PosId = Code.pos_id, .LocationCode = Code.Default_Location_Code, .UserName = Code.user_name, .CurrencyCode = Code.Default_Currency_Code, .DateFormat = Code.GlobalDatedFromat})
        End Get
    End Property

    ''' <summary>
    ''' A new open connection on the session's profile (the string LanriDex built for it, with
    ''' MultipleActiveResultSets), or Code.GetConnection's for a profile without one. On failure it
    ''' shows a message and returns Nothing.
    ''' </summary>
    Private Shared Function OpenSessionConnection() As SqlConnection
        ' Reads Session once, so the profile is the caller's one when callerSession is set on this
        ' thread.
        Dim details = Session.Connection
        ' A profile without a connection string falls back to Code.GetConnection with 60, and its
        ' result is returned as is, so callers still check for Nothing and for an Open state.
        If details Is Nothing OrElse String.IsNullOrWhiteSpace(details.ConnectionString) Then Return Code.GetConnection(60)
        Try
            ' Each call creates and opens a separate connection; Submit_bill calls this twice and
            ' MinuseStock once, and the caller owns closing and disposing it.
            Dim con As New SqlConnection(details.ConnectionString)
            con.Open()
            Return con
        Catch ex As Exception
            ' The message box is modal on the calling thread, which for MinuseStock is the
            ' background stock thread; the caller then sees Nothing and stops.
            MsgBox("GetConnection: " & ex.Message, MsgBoxStyle.Critical, "GetConnection")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs the save steps in a fixed order: the header first, because every later step needs the
    ''' bill number it returns; deletions before inserts; new lines before voided and updated ones;
    ''' table and side records; the caller's payment step; promotions; and FinalizeBill last,
    ''' because its totals are sums over the lines already written. With cmdconn given, Submit_bill
    ''' itself commits, rolls back and disposes nothing. The returned SubmitStatus carries the clone
    ''' with the final bill number, shift and sales date.
    ''' </summary>
    Public Shared Function Submit_bill(cmdconn As SqlCommand, currentModel As BillMasterModel, shift_id As Integer, shift_date As String, Submit_Mode As String, Optional Promotion_Query As String = Nothing, Optional Maintainance_doc_ref As String = Nothing, Optional receipt_voucher_id As Integer = 0, Optional showLoader As Boolean = False, Optional preparePaymentsBeforeProcess As Action(Of SqlCommand, BillMasterModel, Integer, String) = Nothing) As SubmitStatus
        ' One SubmitStatus serves both outcomes: it is returned with Status False from every early
        ' exit and from the Catch, and set to True only after every step and the commit have
        ' succeeded.
        Dim unsuccessFlag As New SubmitStatus With {.Status = False}
        Dim conn As SqlConnection = Nothing
        Dim tran As SqlTransaction = Nothing
        ' True only once this call has opened conn, begun tran and created cmd; it gates the
        ' commit, the rollback in the Catch and the disposal in Finally.
        Dim ownsConn As Boolean = False
        Dim cmd As SqlCommand = Nothing
        ' Held outside the Try so Finally can close the loader whichever way the save ends.
        Dim waitForm As frm_wait = Nothing
        Dim waitThread As Threading.Thread = Nothing

        ' Always operate on a detached clone so rollback state is isolated.
        Dim model = currentModel.Clone()

        ' Any exception from the steps below lands in the single Catch, which shows it and rolls
        ' back an owned transaction; Finally then closes the loader and cleans up.
        Try
            '-----------------------------------------------------------------------
            ' 0) START UI LOADER (separate Thread, Application.Run)
            '-----------------------------------------------------------------------
            If showLoader Then
                ' The form is created on this thread but its message loop runs on the loader
                ' thread, which is why Finally closes it through SafeClose or, if that throws,
                ' through BeginInvoke.
                waitForm = New frm_wait()

                ' Application.Run blocks this thread until the form closes; an error inside it is
                ' shown on the loader thread and does not reach the save.
                waitThread = New Threading.Thread(Sub()
                                                      Try
                                                          Application.Run(waitForm)
                                                      Catch ex As Exception
                                                          MsgBox("Submit_bill(waitThread): " & ex.Message, MsgBoxStyle.Critical, "Submit_bill(waitThread)")
                                                      End Try
                                                  End Sub)
                ' A background thread does not keep the process alive, so a loader that never
                ' closes cannot block application exit.
                waitThread.IsBackground = True
                ' A Windows Forms message loop needs a single-threaded apartment, and the
                ' apartment has to be set before Start.
                waitThread.SetApartmentState(Threading.ApartmentState.STA)
                waitThread.Start()
            End If

            '-----------------------------------------------------------------------
            ' 1) DETERMINE IF USER PROVIDED A CONNECTION/TRANSACTION OR WE MUST CREATE OUR OWN
            '-----------------------------------------------------------------------
            If cmdconn IsNot Nothing Then
                ' The caller's command is used with whatever Transaction it already carries; the
                ' steps that find a transaction join it.
                cmd = cmdconn
                ' Zero removes the time limit; since every step reuses this one command, it
                ' applies to the whole save.
                cmd.CommandTimeout = 0

            Else
                ' user expects us to manage connection/transaction
                ' open our own connection
                ' We'll pick an available pooled connection. To keep code simple, create new and let pooling handle it.
                ' Use Using-friendly approach but keep references for cleanup.
                ' Attempt to open connection quickly:
                Using testConn = OpenSessionConnection()
                    ' This first connection only proves the profile can be opened; End Using
                    ' closes it, and a failure returns Status False before any transaction exists.
                    If testConn Is Nothing OrElse testConn.State <> ConnectionState.Open Then Return unsuccessFlag
                End Using

                ' Acquire a fresh connection (not in Using block since we need to keep it open across transaction)
                conn = OpenSessionConnection()
                ' A second connection is opened for the real work and kept outside a Using block,
                ' because it has to stay open across the whole transaction until Finally.
                If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then Return unsuccessFlag
                ' ReadCommitted covers the whole save; steps that find cmd.Transaction already set
                ' join this transaction instead of starting their own.
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                cmd = conn.CreateCommand()
                cmd.Transaction = tran
                cmd.CommandTimeout = 0
                ' Set only after conn, tran and cmd all exist, so Finally disposes just the
                ' objects this call created.
                ownsConn = True
            End If

            '-----------------------------------------------------------------------
            ' 2) Make sure the model isn't null
            '-----------------------------------------------------------------------
            Dim billNo As Integer = 0
            If model IsNot Nothing AndAlso model.Bill IsNot Nothing Then
                billNo = CInt(model.Bill.BillNo)
            End If
            ' CreateOrUpdateBill takes shift_id and shift_date ByRef, so after this call both
            ' locals hold the values the procedure returned; every later step that receives them
            ' gets the procedure's shift and business day, not the caller's. For example, a caller
            ' shift of 0 is replaced by whatever @Shift_Id comes back as.
            Dim newBillNo As Integer = CreateOrUpdateBill(cmd, model, shift_id, shift_date)

            ' Invalid bill number
            If newBillNo <= 0 Then
                ' Zero or a negative value means the procedure assigned no bill; throwing routes
                ' to the Catch, which rolls back an owned transaction before anything else is
                ' written.
                Throw New Exception("Bill number generation failed")
            End If

            ' Assign the new bill number to our model.
            model.Bill.BillNo = newBillNo.ToString()

            ' Update transactions / header table information
            If Not DeleteBillDeletedTransactions(cmd, model) Then
                ' Each step either returns False or throws; both end in the Catch below, so no
                ' later step runs on a partly saved bill.
                Throw New Exception("DeleteBillDeletedTransactions failed")
            End If

            '-----------------------------------------------------------------------
            ' 3-1) INSERT new transactions
            '-----------------------------------------------------------------------
            If Not InsertBillTransactions(cmd, model, newBillNo, shift_id, shift_date) Then
                ' New parent lines get their database tranid written back into the model here;
                ' HandleReturnAndOthers relies on that when it links return rows.
                Throw New Exception("InsertBillTransactions failed")
            End If

            '-----------------------------------------------------------------------
            ' 3-2) INSERT VOIDED transactions
            '-----------------------------------------------------------------------
            If Not InsertBillVoidedTransactions(cmd, model, newBillNo, shift_id, shift_date) Then
                ' Voided lines go to TransactionsVoid with their existing tranid, using the
                ' procedure's shift as the fallback void shift.
                Throw New Exception("InsertBillVoidedTransactions failed")
            End If

            '-----------------------------------------------------------------------
            ' 3-4) UPDATE existing transactions
            '-----------------------------------------------------------------------
            If Not UpdateBillTransactions(cmd, model, newBillNo) Then
                ' Only old lines flagged isUpdated are rewritten; untouched lines keep their
                ' stored values.
                Throw New Exception("UpdateBillTransactions failed")
            End If

            Dim newBilllNo_str = newBillNo.ToString
            ' The bill number is passed as a string because RestaurantTableTran.billNo is bound as
            ' VarChar there.
            If Not UpsertRestaurantTableTranAndMaster(cmd, model, newBilllNo_str, Submit_Mode) Then
                Throw New Exception("UpsertRestaurantTableTranAndMaster failed")
            End If

            '-----------------------------------------------------------------------
            ' 3-5) Return From Handling & Others
            '-----------------------------------------------------------------------
            If Not HandleReturnAndOthers(cmd, model, newBillNo) Then
                ' Return links, kids and leasing rows are inserted under the new bill number on
                ' the same command and transaction.
                Throw New Exception("HandleReturnAndOthers failed")
            End If


            ' The caller's step on this command and bill number (e.g. the credit note of a negative bill).
            If preparePaymentsBeforeProcess IsNot Nothing Then preparePaymentsBeforeProcess(cmd, model, newBillNo, Session.BranchCode)

            '-----------------------------------------------------------------------
            ' 4-2) PROMOTION or special data
            '-----------------------------------------------------------------------
            If Not ProcessPromotionsAndPayments(cmd, model, newBillNo, shift_date, Promotion_Query, Submit_Mode) Then
                ' Runs after the caller's payment step and before FinalizeBill; in "Cash" mode it
                ' appends a payment line to model.PaymentList in memory only.
                Throw New Exception("ProcessPromotionsAndPayments failed")
            End If

            '-----------------------------------------------------------------------
            ' 5) UPDATE mast table
            '-----------------------------------------------------------------------
            If Not FinalizeBill(cmd, model, newBillNo, shift_id, shift_date, Submit_Mode, Maintainance_doc_ref, receipt_voucher_id) Then
                ' In "P" mode FinalizeBill also runs generatepay; GeneratePay shows its own errors
                ' and does not rethrow them, so they do not reach this check.
                Throw New Exception("FinalizeBill failed")
            End If

            '-----------------------------------------------------------------------
            ' 7) If we created a new transaction => commit
            '-----------------------------------------------------------------------
            If ownsConn AndAlso tran IsNot Nothing Then
                ' The commit happens before the stock thread starts, so that thread's separate
                ' connection can read the committed lines under its own isolation.
                tran.Commit()
            End If


            ' Reached only when every step succeeded and any owned transaction has committed.
            unsuccessFlag.Status = True
            ' The caller gets the clone, not its own model, with the bill number, shift, sales
            ' date and any cash payment line set during the save.
            unsuccessFlag.billModel = model   ' cleaned/mapped

            '-----------------------------------------------------------------------
            ' 8) Deduct stock on a background thread
            '-----------------------------------------------------------------------
            If Submit_Mode = "P" Then
                ' These are copied into locals so the thread uses the final bill number and the
                ' sales date assigned by the stored procedure, under this save's session values.
                Dim minusNo = newBillNo
                ' SalesDate was set by CreateOrUpdateBill from @day_date; when the procedure
                ' returned NULL it is Date.MinValue.
                Dim dateShift = model.Bill.SalesDate
                ' Read on this thread, where callerSession may be set; the new thread's own
                ' callerSession starts empty, so the value has to be carried across.
                Dim stockSession = Session
                Dim stockThread As New Threading.Thread(Sub()
                                                            Try
                                                                ' Assigning on the stock thread fills that thread's
                                                                ' ThreadStatic field, so MinuseStock and
                                                                ' OpenSessionConnection use this save's profile,
                                                                ' branch, location and user.
                                                                callerSession = stockSession
                                                                MinuseStock(minusNo, dateShift)
                                                            Catch ex As Exception
                                                                ' Submit_bill has already returned by the time this
                                                                ' runs, so failures go to the event log rather than
                                                                ' to the caller.
                                                                GreenTechEvent.Message("MinuseStock(Thread): " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
                                                            End Try
                                                        End Sub)
                ' Background, so a pending stock run does not keep the process alive; stock
                ' posting still running when the process exits is cut off.
                stockThread.IsBackground = True
                ' Not joined: Submit_bill returns at once and stock posting finishes later, after
                ' the caller has the result.
                stockThread.Start()
            Else
                ' Any mode other than "P" posts no stock; the mode is logged as information.
                GreenTechEvent.Message("MinuseStock(Thread): Submit_Mode is :" & Submit_Mode, EventLogEntryType.Information, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            End If
            Return unsuccessFlag

        Catch ex As Exception
            ' Shown before the rollback; with a caller-supplied command Submit_bill rolls nothing
            ' back itself and the caller decides.
            MsgBox("Submit_bill: " & ex.Message, MsgBoxStyle.Critical, "Submit_bill")
            If ownsConn AndAlso tran IsNot Nothing Then
                Try
                    ' Some steps roll back the command's transaction themselves before failing,
                    ' after which this second Rollback throws; that error is caught and shown on
                    ' its own.
                    tran.Rollback()
                Catch ex2 As Exception
                    MsgBox("Submit_bill Rollback: " & ex2.Message, MsgBoxStyle.Critical, "Submit_bill Rollback")
                End Try
            End If
            Return unsuccessFlag

        Finally
            '-------------------------------------------------------------
            ' Close Loader
            '-------------------------------------------------------------
            Try

                ' showLoader is checked again because waitForm stays Nothing when no loader was
                ' started.
                If showLoader AndAlso waitForm IsNot Nothing Then
                    Try
                        ' SafeClose is tried first; if it throws, Close is posted to the loader
                        ' thread with BeginInvoke, and only when the form has a handle to post to.
                        waitForm.SafeClose()
                    Catch
                        If waitForm.IsHandleCreated Then
                            waitForm.BeginInvoke(New Action(AddressOf waitForm.Close))
                        End If
                    End Try
                    ' Waits at most 3000 ms for the loader's message loop to end, so a loader that
                    ' is slow to close delays the return by about three seconds at most.
                    If waitThread IsNot Nothing AndAlso waitThread.IsAlive Then waitThread.Join(3000)
                End If

            Catch ex As Exception
                MsgBox("Submit_bill LoaderClose: " & ex.Message, MsgBoxStyle.Critical, "Submit_bill LoaderClose")

            Finally
                ' Cleared in an inner Finally so the references are dropped even when closing the
                ' loader throws.
                waitForm = Nothing
                waitThread = Nothing
            End Try

            Try
                ' --------- 6) CLEANUP ---------
                If ownsConn Then
                    If cmd IsNot Nothing Then
                        cmd.Dispose()
                        cmd = Nothing
                    End If
                    If tran IsNot Nothing Then
                        tran.Dispose()
                        tran = Nothing
                    End If
                    If conn IsNot Nothing Then
                        ' Closes only while still open, then disposes; this runs after the commit
                        ' or rollback above.
                        If conn.State = ConnectionState.Open Then conn.Close()
                        conn.Dispose()
                        conn = Nothing
                    End If
                End If
            Catch ex As Exception
                ' A cleanup error is only shown; it does not change the status already being
                ' returned.
                MsgBox("Submit_bill Finally: " & ex.Message, MsgBoxStyle.Critical, "Submit_bill Finally")
            End Try
        End Try

    End Function
    ''' <summary>
    ''' Brings the restaurant table in line with this bill. With a table and section set, the table
    ''' master is marked Closed (Available again, the bill paid, in "P" mode), history is added, and RestaurantTableTran is
    ''' upserted. Otherwise the bill's table rows are deleted. It returns True with no work when the
    ''' model has no RestaurantTableTran.
    ''' </summary>
    Public Shared Function UpsertRestaurantTableTranAndMaster(cmd As SqlCommand, model As BillMasterModel, newBillNo As String, Submit_Mode As String) As Boolean
        ' A command without a connection fails the step; a model without RestaurantTableTran
        ' succeeds with no work.
        If cmd Is Nothing OrElse cmd.Connection Is Nothing Then Return False
        If model Is Nothing OrElse model.RestaurantTableTran Is Nothing Then Return True

        '------------------------------ local helpers ----------------------------
        Dim billNo As String = newBillNo
        ' The bill's own branch is used when set, otherwise the session branch; this value drives
        ' both the upsert and the delete below, while the other steps use the session branch
        ' directly.
        Dim branchCode As String = If(String.IsNullOrEmpty(model.Bill.branchCode), Convert.ToString(Session.BranchCode), model.Bill.branchCode)
        Dim userID As String = Session.UsrId
        ' ShiftId was written into the model by CreateOrUpdateBill, so this is the procedure's
        ' shift, not the caller's.
        Dim shiftID As Integer = model.Bill.ShiftId

        ' Both ids must be positive for the bill to count as seated; for example tableID 5 with
        ' sectionID 0 takes the delete branch.
        If model.RestaurantTableTran.tableID > 0 AndAlso
                               model.RestaurantTableTran.sectionID > 0 Then
            Try
                '----------------------------------------------------------------------
                ' Use provided transaction if any, otherwise manage locally
                '----------------------------------------------------------------------
                cmd.CommandTimeout = 0

                ' Inside Submit_bill the command already carries the save's transaction, so a new
                ' Serializable one is started only when this method is called on a command without
                ' one, and then it is committed here.
                Dim tran As SqlTransaction = cmd.Transaction
                Dim ownsTran As Boolean = False
                If tran Is Nothing Then
                    tran = cmd.Connection.BeginTransaction(IsolationLevel.Serializable)
                    cmd.Transaction = tran
                    ownsTran = True
                End If
                '----------------------------------------------------------------------

                ' 1) Update restaurant table master status 
                Dim restauranTabledMastTran = model.RestaurantTableTran
                ' Status is set on the model object itself: Closed by default, Available in "P"
                ' mode, and that value is what the master, the history row and RestaurantTableTran
                ' receive.
                model.RestaurantTableTran.tableStatusID = RestaurantTableTranModel.TableStatus.Closed
                If Submit_Mode = "P" Then
                    model.RestaurantTableTran.tableStatusID = RestaurantTableTranModel.TableStatus.Available
                End If
                ' If this returns False, after showing its own message, the upsert below is
                ' skipped and the method fails through the Catch.
                If UpdateTableStatusAndHistory(cmd, model.RestaurantTableTran) Then
                    '4.1 update or insert table tran
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    ' Update-then-insert keyed by table, section and bill: @@ROWCOUNT is captured
                    ' right after the UPDATE, so a bill already on this table has its row
                    ' refreshed and a bill new to it gets one row inserted.
                    cmd.CommandText = "Declare @rc int;" & vbCrLf &
                            "UPDATE RestaurantTableTran" & vbCrLf &
                            "Set tableStatusID=@statusID," & vbCrLf &
                            "    branchCode=@branchCode," & vbCrLf &
                            "    userID=@userID," & vbCrLf &
                            "    shiftID=@shiftID," & vbCrLf &
                            "    salesDate=@salesDate,tranStatus=@tranStatus,billName=@billName" & vbCrLf &
                            "WHERE tableID=@tableID And sectionID=@sectionID And billNo=@billNo;" & vbCrLf &
                            "Set @rc = @@ROWCOUNT;" & vbCrLf &
                            "If (@rc = 0)" & vbCrLf &
                            "BEGIN" & vbCrLf &
                            "  INSERT INTO RestaurantTableTran" & vbCrLf &
                            "    (tableID, sectionID, tableStatusID, billNo, branchCode, userID, shiftID, salesDate,tranStatus,billName)" & vbCrLf &
                            "  VALUES" & vbCrLf &
                            "    (@tableID, @sectionID, @statusID, @billNo, @branchCode, @userID, @shiftID, @salesDate,@tranStatus,@billName);" & vbCrLf &
                            "End;"

                    ' Carries the Closed or Available value set above.
                    cmd.Parameters.Add("@statusID", SqlDbType.Int).Value = restauranTabledMastTran.tableStatusID
                    cmd.Parameters.Add("@branchCode", SqlDbType.VarChar, 50).Value = branchCode
                    cmd.Parameters.Add("@userID", SqlDbType.VarChar, 50).Value = userID
                    cmd.Parameters.Add("@shiftID", SqlDbType.Int).Value = shiftID
                    ' salesDate here is the business day returned by the stored procedure.
                    cmd.Parameters.Add("@salesDate", SqlDbType.Date).Value = model.Bill.SalesDate

                    ' WHERE params
                    cmd.Parameters.Add("@tableID", SqlDbType.Int).Value = restauranTabledMastTran.tableID
                    cmd.Parameters.Add("@sectionID", SqlDbType.Int).Value = restauranTabledMastTran.sectionID
                    ' The new bill number as text, matching the VarChar column in both the WHERE
                    ' and the insert.
                    cmd.Parameters.Add("@billNo", SqlDbType.VarChar, 50).Value = billNo
                    ' tranStatus defaults to "A" when the model has none; FinalizeBill later sets
                    ' it to "P" for paid bills.
                    cmd.Parameters.Add("@tranStatus", SqlDbType.VarChar, 50).Value = mycon.IsNull(restauranTabledMastTran.tranStatus, "A")
                    ' A missing billName is stored as NULL.
                    cmd.Parameters.Add("@billName", SqlDbType.VarChar, 50).Value = mycon.IsNull(restauranTabledMastTran.billName, DBNull.Value)


                    ' Runs inside whichever transaction the command carries, so it commits or
                    ' rolls back together with the rest of the save.
                    cmd.ExecuteNonQuery()

                Else
                    ' Reached when the master row is missing or its update failed; the Catch then
                    ' rolls back and returns False.
                    Throw New Exception("UpdateTableStatusAndHistory failed")
                End If

                If ownsTran Then
                    ' Committed here only when this method started the transaction; inside
                    ' Submit_bill the commit stays with Submit_bill.
                    tran.Commit()
                End If
                Return True
            Catch ex As Exception
                ' Rolls back whatever transaction the command carries, including one Submit_bill
                ' owns; an error from that rollback is ignored.
                If cmd.Transaction IsNot Nothing Then
                    Try
                        cmd.Transaction.Rollback()
                    Catch
                    End Try
                End If
                ' The message includes the exception text, after which the step reports False to
                ' its caller.
                MsgBox("Failed To upsert RestaurantTableTran And update master" & ex.Message, , , MsgBoxStyle.Critical)
                Return False
            End Try
        Else
            '-------------------------------------------------------------------------
            '   A D D I T I O N A L   O P E R A T I O N :   D E L E T E   R E C O R D
            '-------------------------------------------------------------------------

            Try
                '----------------------------------------------------------------------
                ' Use provided transaction if any, otherwise manage locally
                '----------------------------------------------------------------------
                cmd.CommandTimeout = 0

                ' Same ownership rule as the branch above: a transaction is started and committed
                ' here only when the command has none.
                Dim tran As SqlTransaction = cmd.Transaction
                Dim ownsTran As Boolean = False
                If tran Is Nothing Then
                    tran = cmd.Connection.BeginTransaction(IsolationLevel.Serializable)
                    cmd.Transaction = tran
                    ownsTran = True
                End If
                '----------------------------------------------------------------------
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                ' Removes every RestaurantTableTran row for this bill and branch, so a bill that
                ' has no table no longer appears on any table.
                cmd.CommandText = "DELETE FROM RestaurantTableTran WHERE billNo=@billNo And branchCode=@branchCode;"
                cmd.Parameters.Add("@billNo", SqlDbType.VarChar, 50).Value = newBillNo
                cmd.Parameters.Add("@branchCode", SqlDbType.VarChar, 50).Value = branchCode
                ' Runs before the status update, so the table's history shows the bill removed
                ' before the table is made Available.
                cmd.ExecuteNonQuery()

                ' The table is set to Available (paid) only when an id is present. The result of the status
                ' update is not checked on this path.
                If Not IsNothing(model.RestaurantTableTran.id) Then
                    model.RestaurantTableTran.tableStatusID = RestaurantTableTranModel.TableStatus.Available
                    UpdateTableStatusAndHistory(cmd, model.RestaurantTableTran)
                End If

                If ownsTran Then
                    ' Commits only a transaction this method started.
                    tran.Commit()
                End If
                ' True even when the status update below returned False, since that result is not
                ' checked on this path.
                Return True
            Catch ex As Exception
                ' Rolls back the command's transaction whoever owns it; a rollback error is
                ' ignored.
                If cmd.Transaction IsNot Nothing Then
                    Try
                        cmd.Transaction.Rollback()
                    Catch
                    End Try
                End If
                ' Shows the exception text, then reports False so Submit_bill stops.
                MsgBox("Failed To delete RestaurantTableTran record " & ex.Message, , , MsgBoxStyle.Critical)
                Return False
            End Try
        End If

    End Function

    ''' <summary>
    ''' Writes a table's current status to RestaurantTableMaster and appends one
    ''' RestaurantTableHistory row with the same status. With no command it opens its own connection
    ''' and transaction and calls itself once with the new command; with a command lacking a
    ''' transaction it starts one and commits it at the end; otherwise it joins the command's
    ''' transaction and leaves the commit to the caller. Any failure, including a missing master
    ''' row, shows a message and returns False.
    ''' </summary>
    Public Shared Function UpdateTableStatusAndHistory(cmd As SqlCommand, t As RestaurantTableTranModel) As Boolean
        ' Despite its name, this flag records that this call owns the transaction; it governs
        ' commit, rollback and disposal below.
        Dim createdOwnConnection As Boolean = False
        Dim ownedTran As SqlTransaction = Nothing

        Try
            ' Validation
            If t Is Nothing Then Return False

            ' 1. Ensure we have a command linked to a transaction
            ' If not, start a new one
            If cmd Is Nothing Then
                ' This path uses Code.GetConnection, not the session profile, and End Using closes
                ' that connection on every exit from the block.
                Using tempConnection = Code.GetConnection(60)
                    If tempConnection Is Nothing OrElse tempConnection.State <> ConnectionState.Open Then
                        Return False
                    End If
                    ' The recursive call sees a command that already has a transaction, so it
                    ' neither commits nor rolls back; this outer frame decides from its Boolean
                    ' result.
                    ownedTran = tempConnection.BeginTransaction(IsolationLevel.ReadCommitted)
                    cmd = tempConnection.CreateCommand()
                    cmd.Transaction = ownedTran
                    cmd.CommandTimeout = 0
                    createdOwnConnection = True
                    If Not UpdateTableStatusAndHistory(cmd, t) Then
                        ownedTran.Rollback()
                        Return False
                    End If
                    ownedTran.Commit()
                    Return True
                End Using
            End If

            If cmd.Transaction Is Nothing Then
                ' Started on the command's own connection so the reads and writes below stay in
                ' one unit that this call commits.
                ownedTran = cmd.Connection.BeginTransaction(IsolationLevel.ReadCommitted)
                cmd.Transaction = ownedTran
                createdOwnConnection = True
            End If
            ' Zero removes the time limit, which matters while waiting on the row lock below.
            cmd.CommandTimeout = 0

            '-------------------------------------------------------------------------------
            ' 2) RESTAURANT MASTER (tableStatusID only)
            '-------------------------------------------------------------------------------
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            ' UPDLOCK with HOLDLOCK keeps the master row locked until the transaction ends, so two
            ' tills changing the same table wait for each other instead of interleaving.
            cmd.CommandText =
                "SELECT tableStatusID FROM RestaurantTableMaster WITH (UPDLOCK, ROWLOCK, HOLDLOCK) " &
                "WHERE tableID=@tableID AND sectionID=@sectionID;"
            cmd.Parameters.Add("@tableID", SqlDbType.Int).Value = t.tableID
            cmd.Parameters.Add("@sectionID", SqlDbType.Int).Value = t.sectionID

            Dim existing = cmd.ExecuteScalar()
            ' ExecuteScalar gives Nothing when no row matches, which throws here; a row whose
            ' status is NULL returns DBNull and passes.
            If existing Is Nothing Then Throw New Exception("RestaurantTableMaster not found")

            ' Update master
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            ' latestTableStatusTime takes the server clock through GETDATE, not the client's time.
            cmd.CommandText =
                "UPDATE RestaurantTableMaster SET tableStatusID=@statusID, latestTableStatusTime=GETDATE() " &
                "WHERE tableID=@tableID AND sectionID=@sectionID;"
            cmd.Parameters.Add("@statusID", SqlDbType.Int).Value = t.tableStatusID
            cmd.Parameters.Add("@tableID", SqlDbType.Int).Value = t.tableID
            cmd.Parameters.Add("@sectionID", SqlDbType.Int).Value = t.sectionID
            cmd.ExecuteNonQuery()

            '-----------------------------------------------------------------------
            ' 2-1) RESTAURANT TABLE HISTORY
            '-----------------------------------------------------------------------
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            ' One history row per call, stamped with the server clock; repeated saves of the same
            ' bill add repeated rows.
            cmd.CommandText =
                "INSERT INTO RestaurantTableHistory (tableID,sectionID,tableStatusID,billNo,branchCode,userID,shiftID,salesDate,createTime) " &
                "VALUES (@tableID,@sectionID,@statusID,@billNo,@branchCode,@userID,@shiftID,@salesDate,GETDATE());"
            cmd.Parameters.Add("@tableID", SqlDbType.Int).Value = t.tableID
            cmd.Parameters.Add("@sectionID", SqlDbType.Int).Value = t.sectionID
            cmd.Parameters.Add("@statusID", SqlDbType.Int).Value = t.tableStatusID
            ' Blank bill, branch and user text become NULL rather than empty strings.
            cmd.Parameters.Add("@billNo", SqlDbType.VarChar, 50).Value =
                If(Not String.IsNullOrWhiteSpace(t.billNo), t.billNo, DBNull.Value)
            cmd.Parameters.Add("@branchCode", SqlDbType.VarChar, 50).Value =
                If(Not String.IsNullOrWhiteSpace(t.branchCode), t.branchCode, DBNull.Value)
            cmd.Parameters.Add("@userID", SqlDbType.VarChar, 50).Value =
                If(Not String.IsNullOrWhiteSpace(t.userID), t.userID, DBNull.Value)
            ' A missing shiftID stores NULL.
            cmd.Parameters.Add("@shiftID", SqlDbType.Int).Value =
                If(t.shiftID.HasValue, CType(t.shiftID.Value, Object), DBNull.Value)
            ' A missing salesDate stores the client's current date instead of NULL.
            cmd.Parameters.Add("@salesDate", SqlDbType.Date).Value =
                If(t.salesDate.HasValue, CType(t.salesDate.Value, Object), CType(Date.Today, Object))
            cmd.ExecuteNonQuery()

            ' Commits only a transaction this call started; a joined transaction is left for its
            ' owner.
            If createdOwnConnection AndAlso cmd.Transaction IsNot Nothing Then
                cmd.Transaction.Commit()
            End If
            Return True
        Catch ex As Exception
            Try
                ' Rolls back only an owned transaction, so a failure inside Submit_bill leaves the
                ' rollback to the caller's error path.
                If createdOwnConnection AndAlso cmd IsNot Nothing AndAlso cmd.Transaction IsNot Nothing Then
                    cmd.Transaction.Rollback()
                End If
            Catch
            End Try
            MsgBox("Failed to update table status and history " & ex.Message, , , MsgBoxStyle.Critical)
            Return False
        Finally
            ' Disposes only the transaction this call created; for the no-command path End Using
            ' has already closed the connection.
            If createdOwnConnection AndAlso ownedTran IsNot Nothing Then
                Try
                    ownedTran.Dispose()
                Catch
                End Try
            End If
        End Try
    End Function
    Public Shared Function GetDebugExecSql(cmd As SqlCommand) As String
        Dim sb As New Text.StringBuilder()

        sb.Append("EXEC ")
        sb.Append(cmd.CommandText)
        sb.Append(" ")

        For i = 0 To cmd.Parameters.Count - 1
            Dim p = cmd.Parameters(i)
            Dim valueStr As String

            ' Handle NULLs
            If p.Value Is Nothing OrElse Convert.IsDBNull(p.Value) Then
                valueStr = "NULL"
            Else
                ' A value is quoted when either its DbType or its runtime type is text, date or
                ' time; for example a VarChar parameter holding an integer is still quoted.
                If p.DbType = DbType.String OrElse
                   p.DbType = DbType.AnsiString OrElse
                   p.DbType = DbType.Date OrElse
                   p.DbType = DbType.DateTime OrElse
                   p.DbType = DbType.DateTime2 OrElse
                   p.DbType = DbType.Time OrElse
                   TypeOf p.Value Is String OrElse
                   TypeOf p.Value Is DateTime OrElse
                   TypeOf p.Value Is TimeSpan Then

                    ' Doubling embedded quotes keeps the printed literal well formed: O'Neil
                    ' prints as 'O''Neil'.
                    valueStr = "'" & p.Value.ToString().Replace("'", "''") & "'"
                Else
                    valueStr = p.Value.ToString()
                End If
            End If

            sb.Append(p.ParameterName & " = " & valueStr)
            ' The separator goes between parameters only, with none after the last.
            If i < cmd.Parameters.Count - 1 Then sb.Append(", ")
        Next

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Calls createUpdatePosBill with the bill header and reads back four InputOutput values: bill
    ''' id, shift id, business day and the opened-new-day flag. shift_id and shift_date are ByRef
    ''' and are overwritten with the returned shift and day, and the model's BillNo, ShiftId,
    ''' SalesDate, UserName, LocCode and PosId are updated so that later steps see the procedure's
    ''' values. Errors are shown and rethrown.
    ''' </summary>
    Public Shared Function CreateOrUpdateBill(cmd As SqlCommand, model As BillMasterModel, ByRef shift_id As Integer, ByRef shift_date As String) As Integer
        Try
            ' With StoredProcedure type the command text is the procedure name; Clear drops
            ' whatever parameters the previous step left on the shared command.
            cmd.CommandText = "createUpdatePosBill"
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Clear()

            ' @branch_code
            Dim p1 = cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50)
            p1.Value = Session.BranchCode

            ' @bill_id (Input/Output Integer)
            Dim p2 = cmd.Parameters.Add("@bill_id", SqlDbType.Int)
            p2.Direction = ParameterDirection.InputOutput
            ' A BillNo that is blank or not an integer is sent as 0; for example "125" sends 125,
            ' while "" or "A1" sends 0.
            Dim billId As Integer = 0
            If Not String.IsNullOrWhiteSpace(model?.Bill?.BillNo) Then
                Integer.TryParse(model.Bill.BillNo, billId)
            End If
            p2.Value = billId

            ' @Shift_Id
            Dim p3 = cmd.Parameters.Add("@Shift_Id", SqlDbType.Int)
            p3.Direction = ParameterDirection.InputOutput
            ' Sent in and read back, so the procedure can replace the caller's shift.
            p3.Value = shift_id

            ' @usr_id
            Dim p4 = cmd.Parameters.Add("@usr_id", SqlDbType.VarChar, 50)
            p4.Value = Session.UsrId

            ' @day_date
            Dim p5 = cmd.Parameters.Add("@day_date", SqlDbType.DateTime)
            p5.Direction = ParameterDirection.InputOutput
            Dim tmpDate As DateTime
            ' shift_date is parsed with the current culture; unparseable text sends NULL, and the
            ' procedure's output day is used either way.
            If DateTime.TryParse(shift_date, tmpDate) Then
                p5.Value = tmpDate
            Else
                p5.Value = DBNull.Value
            End If

            ' @pos_id
            Dim p6 = cmd.Parameters.Add("@pos_id", SqlDbType.Int)
            ' PosId is text in the session but bound as Int, so it has to be numeric for the call
            ' to run.
            p6.Value = Session.PosId

            ' @Cust_Id
            Dim p7 = cmd.Parameters.Add("@Cust_Id", SqlDbType.VarChar, 50)
            ' A blank customer code sends NULL.
            If String.IsNullOrWhiteSpace(model?.Customer?.CustomerCode) Then
                p7.Value = DBNull.Value
            Else
                p7.Value = model.Customer.CustomerCode
            End If

            ' @addressCode
            Dim p7_1 = cmd.Parameters.Add("@addressCode", SqlDbType.VarChar, 50)
            ' Only the first address is sent, and only when it has a code; otherwise NULL.
            If model?.Customer?.Addresses IsNot Nothing AndAlso model.Customer.Addresses.Count > 0 AndAlso Not String.IsNullOrWhiteSpace(model.Customer.Addresses(0).AddressCode) Then
                p7_1.Value = model.Customer.Addresses(0).AddressCode
            Else
                p7_1.Value = DBNull.Value
            End If

            ' @orderMode (Integer)
            Dim p7_2 = cmd.Parameters.Add("@orderMode", SqlDbType.VarChar, 50)
            ' A blank orderMode sends NULL.
            If Not String.IsNullOrWhiteSpace(model?.Bill?.orderMode) Then
                p7_2.Value = model.Bill.orderMode
            Else
                p7_2.Value = DBNull.Value
            End If

            ' Summations to avoid 0 being inserted in billMast
            Dim sumAmt As Double = If(model?.TranList IsNot Nothing, Convert.ToDouble(model.TranList.Sum(Function(t) t.NetPrice)), 0)
            ' Val returns 0 for a missing or non-numeric value, so a blank discount sends 0 rather
            ' than failing.
            Dim disc As Double = Val(model?.Bill?.DiscAmt)
            Dim netAmt As Double = sumAmt - disc

            Dim p9 = cmd.Parameters.Add("@Amt", SqlDbType.Float)
            p9.Value = sumAmt

            Dim p10 = cmd.Parameters.Add("@Disc_amt", SqlDbType.Float)
            p10.Value = disc

            Dim p11 = cmd.Parameters.Add("@Net_Amt", SqlDbType.Float)
            p11.Value = netAmt

            ' @note, @loc_code, @voucher_note, @vat_amt
            Dim p12 = cmd.Parameters.Add("@note", SqlDbType.NVarChar)
            ' A blank note sends NULL; NVarChar without a size lets the length follow the value.
            p12.Value = If(Not String.IsNullOrWhiteSpace(model?.Bill?.Note), model.Bill.Note, CObj(DBNull.Value))

            Dim p13 = cmd.Parameters.Add("@loc_code", SqlDbType.VarChar, 50)
            ' The location comes from the session, not from the model.
            p13.Value = Session.LocationCode

            Dim p14 = cmd.Parameters.Add("@voucher_note", SqlDbType.NVarChar)
            p14.Value = If(Not String.IsNullOrWhiteSpace(model?.Bill?.VoucherNote), model.Bill.VoucherNote, CObj(DBNull.Value))

            Dim p15 = cmd.Parameters.Add("@vat_amt", SqlDbType.Float)
            ' VAT, waiter, waiter percentage and rounding are read through Val, so missing values
            ' send 0.
            p15.Value = Val(model?.Bill?.VatAmt)
            Dim p16 = cmd.Parameters.Add("@waiter_id", SqlDbType.Int)
            p16.Value = Val(model?.Bill?.WaiterId)
            Dim p17 = cmd.Parameters.Add("@waiter_perc", SqlDbType.Decimal)
            p17.Value = Val(model?.Bill?.WaiterPerc)
            Dim p18 = cmd.Parameters.Add("@sales_man", SqlDbType.VarChar, 50)
            ' A blank salesman sends NULL.
            p18.Value = If(Not String.IsNullOrWhiteSpace(model?.Bill?.SalesMan), model.Bill.SalesMan, CObj(DBNull.Value))
            Dim p19 = cmd.Parameters.Add("@round_amt", SqlDbType.Float)
            p19.Value = Val(model?.Bill?.RoundAmt)

            ' @opened_new_day (Input/Output Integer)
            Dim p20 = cmd.Parameters.Add("@opened_new_day", SqlDbType.Int)
            p20.Direction = ParameterDirection.InputOutput
            ' Sent as 0 and read back after execution.
            p20.Value = 0

            Dim p21 = cmd.Parameters.Add("@billType", SqlDbType.VarChar, 50)
            ' BillType is sent as held in the model; FinalizeBill later checks it for "CN" and
            ' "SR".
            p21.Value = model.Bill.BillType

            ' Prints the call as EXEC text on the console before it runs.
            Console.WriteLine(GetDebugExecSql(cmd))

            ' Execute the stored procedure
            cmd.ExecuteNonQuery()

            ' Retrieve output values after SP execution
            Dim newBillNo As Integer = CInt(cmd.Parameters("@bill_id").Value)
            Dim newShiftId As Integer = CInt(cmd.Parameters("@Shift_Id").Value)
            ' A NULL @day_date becomes Date.MinValue rather than an error.
            Dim newDayDate As Date = If(cmd.Parameters("@day_date").Value Is DBNull.Value, Date.MinValue, CDate(cmd.Parameters("@day_date").Value))
            Dim openedNewDay As Integer = CInt(cmd.Parameters("@opened_new_day").Value)

            shift_id = newShiftId
            ' Written back in a fixed yyyy-MM-dd HH:mm:ss pattern, so later steps receive the day
            ' in one known layout; Date.MinValue gives 0001-01-01 00:00:00.
            shift_date = newDayDate.ToString("yyyy-MM-dd HH:mm:ss")

            ' Update the model object with SP-output values
            model.Bill.BillNo = newBillNo.ToString()
            model.Bill.ShiftId = newShiftId
            model.Bill.SalesDate = newDayDate
            model.Bill.UserName = Session.UserName
            model.Bill.LocCode = Session.LocationCode
            ' PosId is stored as text on the bill even though it was sent as Int.
            model.Bill.PosId = Session.PosId.ToString()

            ' Return the new bill number from SP
            Return newBillNo

        Catch ex As Exception
            MsgBox("CreateOrUpdateBill failed: " & ex.Message, MsgBoxStyle.Critical)
            ' Rethrow keeps the original stack, and Submit_bill's Catch handles the rollback.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Inserts each new parent line (SubTranId 0, not isOldRecord) into Transactions and reads its
    ''' new tranid from OUTPUT INSERTED, writes batch movement for lines with a BatchRef, then
    ''' inserts that line's package children with sub_tranid set to the new tranid. Children are
    ''' matched on the line's in-memory TranId before it is overwritten, so the model's TranId has
    ''' to link parents and children until this step. On error it rolls back the command's
    ''' transaction, shows a message and rethrows.
    ''' </summary>
    Public Shared Function InsertBillTransactions(cmd As SqlCommand, model As BillMasterModel, newBillNo As Integer, shift_id As Integer, shift_date As String) As Boolean
        Try
            ' Inside Submit_bill the transaction already exists, so this only starts one when the
            ' method is called on a bare command.
            If cmd.Transaction Is Nothing Then
                cmd.Transaction = cmd.Connection.BeginTransaction()
            End If

            ' Filter new parent transactions 
            Dim insertList As List(Of BillTransaction) = model.TranList.
                Where(Function(x) x.SubTranId = 0 AndAlso Not x.isOldRecord).ToList()

            ' Lines are inserted in list order, one round trip each.
            For Each tr In insertList
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                ' OUTPUT INSERTED.tranid returns the identity of the new row as a one-row result,
                ' which ExecuteScalar reads.
                cmd.CommandText = "
            INSERT INTO Transactions (
                book_ref, vat_amt, sub_tranid, item_code, serial, bill_no, Qty, Barcode, Unit, 
                Unit_Price, Net_Price, Tran_Type, Unit_Name, amt_disc, COST, factor, 
                sales_man_name, sales_rep, rep_perc, comision_amt, promotion_doc_ref, 
                branch_code, taxHeaderID, taxPercentage, taxList, taxValues, vatCategory, userID, itemNote
            )
            OUTPUT INSERTED.tranid
            VALUES (
                @book_ref, @vat_amt, 0, @item_code, @serial, @bill_no, @Qty, @Barcode, @Unit, 
                @Unit_Price, @Net_Price, @Tran_Type, @Unit_Name, @amt_disc, @COST, @factor, 
                @sales_man_name, @sales_rep, @rep_perc, @comision_amt, @promotion_doc_ref, 
                @branch_code, @taxHeaderID, @taxPercentage, @taxList, @taxValues, @vatCategory, @userID, @itemNote
            );"

                cmd.Parameters.AddWithValue("@book_ref", mycon.IsNull(tr.BookRef, DBNull.Value))
                cmd.Parameters.AddWithValue("@vat_amt", tr.VatAmt)
                cmd.Parameters.AddWithValue("@item_code", mycon.IsNull(tr.ItemCode, ""))
                cmd.Parameters.AddWithValue("@serial", mycon.IsNull(tr.Serial, DBNull.Value))
                ' Uses the number returned by createUpdatePosBill, not the model's earlier BillNo.
                cmd.Parameters.AddWithValue("@bill_no", newBillNo)
                cmd.Parameters.AddWithValue("@Qty", tr.Qty)
                cmd.Parameters.AddWithValue("@Barcode", mycon.IsNull(tr.Barcode, DBNull.Value))
                cmd.Parameters.AddWithValue("@Unit", mycon.IsNull(tr.Unit, DBNull.Value))
                cmd.Parameters.AddWithValue("@Unit_Price", tr.UnitPrice)
                cmd.Parameters.AddWithValue("@Net_Price", tr.NetPrice)
                cmd.Parameters.AddWithValue("@Tran_Type", mycon.IsNull(tr.TranType, ""))
                cmd.Parameters.AddWithValue("@Unit_Name", mycon.IsNull(tr.ItemEnName, ""))
                cmd.Parameters.AddWithValue("@amt_disc", tr.Discount)
                cmd.Parameters.AddWithValue("@COST", tr.Cost)
                cmd.Parameters.AddWithValue("@factor", tr.Factor)
                cmd.Parameters.AddWithValue("@sales_man_name", mycon.IsNull(tr.SalesMan, DBNull.Value))
                cmd.Parameters.AddWithValue("@sales_rep", mycon.IsNull(tr.SalesRep, DBNull.Value))
                cmd.Parameters.AddWithValue("@rep_perc", tr.RepPerc)
                cmd.Parameters.AddWithValue("@comision_amt", tr.CommissionAmt)
                cmd.Parameters.AddWithValue("@promotion_doc_ref", mycon.IsNull(tr.PromotionDocRef, DBNull.Value))
                ' The branch comes from the session, not from the line.
                cmd.Parameters.AddWithValue("@branch_code", Session.BranchCode)
                cmd.Parameters.AddWithValue("@taxHeaderID", mycon.IsNull(tr.TaxHeaderId, 0))
                cmd.Parameters.AddWithValue("@taxPercentage", mycon.IsNull(tr.TaxPercentage, 0))
                cmd.Parameters.AddWithValue("@taxList", mycon.IsNull(tr.TaxList, DBNull.Value))
                cmd.Parameters.AddWithValue("@taxValues", mycon.IsNull(tr.TaxValues, DBNull.Value))
                cmd.Parameters.AddWithValue("@vatCategory", mycon.IsNull(tr.vatCategory, DBNull.Value))
                ' A line without its own userID takes the session user.
                cmd.Parameters.AddWithValue("@userID", mycon.IsNull(tr.userID, Session.UsrId))
                cmd.Parameters.AddWithValue("@itemNote", mycon.IsNull(tr.itemNote, DBNull.Value))
                ' The new database tranid, used as the batch row's tranid and as sub_tranid for
                ' this line's children.
                Dim subTranid As Integer = CInt(cmd.ExecuteScalar())

                '--- Insert batch info if present
                If Not String.IsNullOrWhiteSpace(tr.BatchRef) Then
                    cmd.Parameters.Clear()
                    cmd.CommandText = "
INSERT INTO sc_batch_item_trans
(batch_ref, tranid, item_code, barcode, qty, doc_ref, doc_type, loc_code, stampdatetime, status)
VALUES
(@batch_ref, @tranid, @item_code, @barcode, @qty, @doc_ref, @doc_type, @loc_code, GETDATE(), 'P')
"
                    ' Sales lines ("SA") take stock out of the batch, so quantity is forced
                    ' negative: Qty 3 or -3 gives -3 for SA and +3 for any other type. doc_type
                    ' follows the same split, PN for SA and PC otherwise.
                    Dim qty = If(tr.TranType = "SA", -Math.Abs(tr.Qty), Math.Abs(tr.Qty))
                    cmd.Parameters.AddWithValue("@batch_ref", tr.BatchRef)
                    cmd.Parameters.AddWithValue("@tranid", subTranid)
                    cmd.Parameters.AddWithValue("@item_code", tr.ItemCode)
                    cmd.Parameters.AddWithValue("@barcode", tr.Barcode)
                    cmd.Parameters.AddWithValue("@qty", qty)
                    ' The bill number is passed as an integer; FinalizeBill matches doc_ref
                    ' against the bill number converted to text.
                    cmd.Parameters.AddWithValue("@doc_ref", newBillNo)
                    cmd.Parameters.AddWithValue("@doc_type", If(tr.TranType = "SA", "PN", "PC"))
                    cmd.Parameters.AddWithValue("@loc_code", Session.BranchCode)

                    cmd.ExecuteNonQuery()

                    cmd.Parameters.Clear()
                    ' on_hand moves by the same signed qty, so an SA line of 3 lowers it by 3;
                    ' when the batch, item and barcode match no master row, nothing changes and no
                    ' error is raised.
                    cmd.CommandText = "UPDATE sc_batch_item_master SET on_hand = on_hand + @qty " &
                "WHERE batch_ref = @batch_ref " &
                "  AND item_code = @item_code " &
                "  AND barcode = @barcode "
                    cmd.Parameters.AddWithValue("@qty", qty)
                    cmd.Parameters.AddWithValue("@batch_ref", tr.BatchRef)
                    cmd.Parameters.AddWithValue("@item_code", tr.ItemCode)
                    cmd.Parameters.AddWithValue("@barcode", tr.Barcode)
                    cmd.ExecuteNonQuery()
                End If

                '. Insert new package items
                Dim childList = model.PackageList.Where(Function(p) p.SubTranId = tr.TranId).ToList()
                ' Each child is inserted under the new parent, one round trip per child.
                For Each item In childList
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = "
                INSERT INTO Transactions (
                    book_ref, vat_amt, sub_tranid, item_code, serial, bill_no, Qty, Barcode, Unit, 
                    Unit_Price, Net_Price, Tran_Type, Unit_Name, amt_disc, COST, factor, 
                    sales_man_name, sales_rep, rep_perc, comision_amt, promotion_doc_ref, 
                    branch_code, taxHeaderID, taxPercentage, taxList, taxValues, vatCategory, userID
                )
                VALUES (
                    @book_ref, @vat_amt, @sub_tranid, @item_code, @serial, @bill_no, @Qty, @Barcode, @Unit, 
                    @Unit_Price, @Net_Price, @Tran_Type, @Unit_Name, @amt_disc, @COST, @factor, 
                    @sales_man_name, @sales_rep, @rep_perc, @comision_amt, @promotion_doc_ref, 
                    @branch_code, @taxHeaderID, @taxPercentage, @taxList, @taxValues, @vatCategory, @userID
                );"

                    cmd.Parameters.AddWithValue("@book_ref", mycon.IsNull(item.BookRef, DBNull.Value))
                    cmd.Parameters.AddWithValue("@vat_amt", item.VatAmt)
                    ' Links the child row to the parent row just inserted.
                    cmd.Parameters.AddWithValue("@sub_tranid", subTranid)
                    cmd.Parameters.AddWithValue("@item_code", mycon.IsNull(item.ItemCode, ""))
                    cmd.Parameters.AddWithValue("@serial", mycon.IsNull(item.Serial, DBNull.Value))
                    cmd.Parameters.AddWithValue("@bill_no", newBillNo)
                    cmd.Parameters.AddWithValue("@Qty", item.Qty)
                    cmd.Parameters.AddWithValue("@Barcode", mycon.IsNull(item.Barcode, DBNull.Value))
                    cmd.Parameters.AddWithValue("@Unit", mycon.IsNull(item.Unit, DBNull.Value))
                    cmd.Parameters.AddWithValue("@Unit_Price", item.UnitPrice)
                    cmd.Parameters.AddWithValue("@Net_Price", item.NetPrice)
                    cmd.Parameters.AddWithValue("@Tran_Type", mycon.IsNull(item.TranType, ""))
                    cmd.Parameters.AddWithValue("@Unit_Name", mycon.IsNull(item.ItemEnName, ""))
                    cmd.Parameters.AddWithValue("@amt_disc", item.Discount)
                    cmd.Parameters.AddWithValue("@COST", item.Cost)
                    cmd.Parameters.AddWithValue("@factor", item.Factor)
                    cmd.Parameters.AddWithValue("@sales_man_name", mycon.IsNull(item.SalesMan, DBNull.Value))
                    cmd.Parameters.AddWithValue("@sales_rep", mycon.IsNull(item.SalesRep, DBNull.Value))
                    cmd.Parameters.AddWithValue("@rep_perc", item.RepPerc)
                    cmd.Parameters.AddWithValue("@comision_amt", item.CommissionAmt)
                    cmd.Parameters.AddWithValue("@promotion_doc_ref", mycon.IsNull(item.PromotionDocRef, DBNull.Value))
                    cmd.Parameters.AddWithValue("@branch_code", Session.BranchCode)
                    cmd.Parameters.AddWithValue("@taxHeaderID", mycon.IsNull(item.TaxHeaderId, 0))
                    cmd.Parameters.AddWithValue("@taxPercentage", mycon.IsNull(item.TaxPercentage, 0))
                    cmd.Parameters.AddWithValue("@taxList", mycon.IsNull(item.TaxList, DBNull.Value))
                    cmd.Parameters.AddWithValue("@taxValues", mycon.IsNull(item.TaxValues, DBNull.Value))
                    cmd.Parameters.AddWithValue("@vatCategory", mycon.IsNull(item.vatCategory, DBNull.Value))
                    cmd.Parameters.AddWithValue("@userID", mycon.IsNull(item.userID, Session.UsrId))
                    ' Child rows are inserted without an itemNote column and their ids are not
                    ' read back.
                    cmd.ExecuteNonQuery()
                Next
                ' Later steps link to this line by TranId, so it now carries the database tranid.
                tr.TranId = subTranid
            Next

            ' Reached only when every line and child was written.
            Return True
        Catch ex As Exception
            ' Rolls back whatever transaction the command carries, including one owned by
            ' Submit_bill, before the message and rethrow.
            If cmd.Transaction IsNot Nothing Then cmd.Transaction.Rollback()
            MsgBox("InsertBillTransactions: " & ex.Message, MsgBoxStyle.Critical)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Rewrites every column of each existing, changed parent line (SubTranId 0, isOldRecord,
    ''' isUpdated) by its tranid, then each changed child in PackageList whose SubTranId matches
    ''' that parent's TranId. Lines not flagged isUpdated are not touched. Any error rolls back the
    ''' command's transaction, shows a message and returns False.
    ''' </summary>
    Public Shared Function UpdateBillTransactions(
            cmd As SqlCommand,
            model As BillMasterModel,
            billNo As Integer) As Boolean

        Try
            ' ------------------ pre-condition checks ------------------
            If cmd Is Nothing OrElse cmd.Connection Is Nothing Then Return False
            If cmd.Connection.State <> ConnectionState.Open Then Return False

            ' --------------- make sure we own/participate in txn -----
            If cmd.Transaction Is Nothing Then
                ' Starts a transaction only when the command carries none; inside Submit_bill it
                ' joins the save's transaction.
                cmd.Transaction = cmd.Connection.BeginTransaction()
            End If

            ' --------------- get the list of *old* parent rows -------
            Dim updateList = model.TranList _
                               .Where(Function(x) x.SubTranId = 0 _
                                                     AndAlso x.isOldRecord _
                                                     AndAlso x.isUpdated) _
                               .ToList()

            ' Old lines keep their database tranid, so the UPDATE targets them directly by id.
            For Each tr In updateList

                ' =====  Parent or stand-alone line item  =====
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text

                ' note: the UPDATE statement contains exactly the columns
                '       that the INSERT uses, with the same parameter names.
                cmd.CommandText =
"UPDATE Transactions SET
    book_ref        = @book_ref,
    vat_amt         = @vat_amt,
    sub_tranid      = @sub_tranid,
    item_code       = @item_code,
    serial          = @serial,
    bill_no         = @bill_no,
    Qty             = @Qty,
    Barcode         = @Barcode,
    Unit            = @Unit,
    Unit_Price      = @Unit_Price,
    Net_Price       = @Net_Price,
    Tran_Type       = @Tran_Type,
    Unit_Name       = @Unit_Name,
    amt_disc        = @amt_disc,
    COST            = @COST,
    factor          = @factor,
    sales_man_name  = @sales_man_name,
    sales_rep       = @sales_rep,
    rep_perc        = @rep_perc,
    comision_amt    = @comision_amt,
    promotion_doc_ref = @promotion_doc_ref,
    branch_code     = @branch_code,
    taxHeaderID     = @taxHeaderID,
    taxPercentage   = @taxPercentage,
    taxList         = @taxList,
    taxValues       = @taxValues,
    vatCategory     = @vatCategory,
    userID          = @userID,
    itemNote        = @itemNote
WHERE tranid = @tranid;"

                ' FillTransactionParameters supplies every SET parameter; passing 0 keeps the row
                ' a parent.
                FillTransactionParameters(cmd, tr, billNo, 0)
                ' extra parameter not in mass-fill method:
                cmd.Parameters.AddWithValue("@tranid", tr.TranId)
                ' ---------------------------------------------------
                cmd.ExecuteNonQuery()

                ' ============  1-level-deep package/sub-lines  =======
                Dim childList = model.PackageList.
                                    Where(Function(p) p.SubTranId = tr.TranId _
                                                      AndAlso p.isOldRecord _
                                                      AndAlso p.isUpdated) _
                                    .ToList()

                For Each item In childList
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText =
"UPDATE Transactions SET
    book_ref        = @book_ref,
    vat_amt         = @vat_amt,
    sub_tranid      = @sub_tranid,
    item_code       = @item_code,
    serial          = @serial,
    bill_no         = @bill_no,
    Qty             = @Qty,
    Barcode         = @Barcode,
    Unit            = @Unit,
    Unit_Price      = @Unit_Price,
    Net_Price       = @Net_Price,
    Tran_Type       = @Tran_Type,
    Unit_Name       = @Unit_Name,
    amt_disc        = @amt_disc,
    COST            = @COST,
    factor          = @factor,
    sales_man_name  = @sales_man_name,
    sales_rep       = @sales_rep,
    rep_perc        = @rep_perc,
    comision_amt    = @comision_amt,
    promotion_doc_ref = @promotion_doc_ref,
    branch_code     = @branch_code,
    taxHeaderID     = @taxHeaderID,
    taxPercentage   = @taxPercentage,
    taxList         = @taxList,
    taxValues       = @taxValues,
    vatCategory     = @vatCategory,
    userID          = @userID
WHERE tranid = @tranid;"

                    ' pass the parent's tranid to the fill helper
                    ' so the sub_tranid stays correct in UPDATE
                    FillTransactionParameters(cmd, item, billNo, tr.TranId)
                    ' Each child is targeted by its own tranid.
                    cmd.Parameters.AddWithValue("@tranid", item.TranId)

                    cmd.ExecuteNonQuery()
                Next
            Next

            ' True once every flagged parent and child has been rewritten.
            Return True

        Catch ex As Exception
            ' Rolls back the command's transaction, whoever owns it, then shows the error.
            If cmd.Transaction IsNot Nothing Then cmd.Transaction.Rollback()
            MsgBox("UpdateBillTransactions failed: " & ex.Message, , ,
                   MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies each new voided parent line (SubTranId 0, not isOldRecord, TranType "V") from
    ''' VoidTrans into TransactionsVoid with its existing TranId and its void user, reason, POS and
    ''' shift, then copies its package children from PackageList. Void fields fall back to the
    ''' session user and POS and to the shift_id passed in, which Submit_bill has already replaced
    ''' with the procedure's shift.
    ''' </summary>
    Public Shared Function InsertBillVoidedTransactions(
      cmd As SqlCommand,
      model As BillMasterModel,
      newBillNo As Integer,
      shift_id As Integer,
      shift_date As String) As Boolean

        Try
            '----------------------------- basic checks ---------------------------
            If cmd Is Nothing OrElse cmd.Connection Is Nothing OrElse
               cmd.Connection.State <> ConnectionState.Open Then Return False

            ' A missing or empty void list is not an error; it returns True before any transaction
            ' is started.
            If model Is Nothing OrElse model.VoidTrans Is Nothing OrElse
               model.VoidTrans.Count = 0 Then Return True          ' nothing to process

            '----------------------------- filter list ----------------------------
            Dim rowsToInsert As List(Of BillTransaction) =
          model.VoidTrans.
          Where(Function(x) x.SubTranId = 0 AndAlso
                            Not x.isOldRecord AndAlso
                            x.TranType = "V").ToList()

            ' Lines that are old, are children, or are not type "V" are left out; if none remain,
            ' it returns True with no work.
            If rowsToInsert Is Nothing OrElse rowsToInsert.Count = 0 Then Return True

            '------------------------- choose transaction -------------------------
            If cmd.Transaction Is Nothing Then cmd.Transaction = cmd.Connection.BeginTransaction()

            cmd.CommandTimeout = 0                          ' no hidden timeouts

            ' -----  parent INSERT -----------------------------------------
            Dim sqlParent As String =
"INSERT INTO TransactionsVoid (
    tranid,
    book_ref, vat_amt, sub_tranid, item_code, serial, bill_no, Qty, Barcode, Unit,
    Unit_Price, Net_Price, Tran_Type, Unit_Name, amt_disc, COST, factor,
    sales_man_name, sales_rep, rep_perc, comision_amt, promotion_doc_ref,
    branch_code, taxHeaderID, taxPercentage, taxList, taxValues, vatCategory, userID, itemNote,
    voidUserID, voidReason, voidPosID, voidShiftID
)
VALUES (
    @tranid,
    @book_ref, @vat_amt, 0, @item_code, @serial, @bill_no, @Qty, @Barcode, @Unit,
    @Unit_Price, @Net_Price, @Tran_Type, @Unit_Name, @amt_disc, @COST, @factor,
    @sales_man_name, @sales_rep, @rep_perc, @comision_amt, @promotion_doc_ref,
    @branch_code, @taxHeaderID, @taxPercentage, @taxList, @taxValues, @vatCategory, @userID, @itemNote,
    @voidUserID, @voidReason, @voidPosID, @voidShiftID
);"


            '  child line-items inside the package  -------------------------
            Dim sqlChild As String =
"INSERT INTO TransactionsVoid (
    tranid,
    book_ref, vat_amt, sub_tranid, item_code, serial, bill_no, Qty, Barcode, Unit,
    Unit_Price, Net_Price, Tran_Type, Unit_Name, amt_disc, COST, factor,
    sales_man_name, sales_rep, rep_perc, comision_amt, promotion_doc_ref,
    branch_code, taxHeaderID, taxPercentage, taxList, taxValues, vatCategory, userID,
    voidUserID, voidReason, voidPosID, voidShiftID
)
VALUES (
    @tranid,
    @book_ref, @vat_amt, @sub_tranid, @item_code, @serial, @bill_no, @Qty, @Barcode, @Unit,
    @Unit_Price, @Net_Price, @Tran_Type, @Unit_Name, @amt_disc, @COST, @factor,
    @sales_man_name, @sales_rep, @rep_perc, @comision_amt, @promotion_doc_ref,
    @branch_code, @taxHeaderID, @taxPercentage, @taxList, @taxValues, @vatCategory, @userID,
    @voidUserID, @voidReason, @voidPosID, @voidShiftID
);"


            ' Each voided parent is written first, then its children, one round trip per row.
            For Each tr In rowsToInsert

                '-------------- parent ----------------------------------
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.CommandText = sqlParent

                cmd.Parameters.AddWithValue("@tranid", mycon.IsNull(tr.TranId, DBNull.Value))                ' vital: original id
                cmd.Parameters.AddWithValue("@book_ref", mycon.IsNull(tr.BookRef, DBNull.Value))
                cmd.Parameters.AddWithValue("@vat_amt", tr.VatAmt)
                cmd.Parameters.AddWithValue("@item_code", mycon.IsNull(tr.ItemCode, ""))
                cmd.Parameters.AddWithValue("@serial", mycon.IsNull(tr.Serial, DBNull.Value))
                ' Void rows take this save's bill number.
                cmd.Parameters.AddWithValue("@bill_no", newBillNo)
                cmd.Parameters.AddWithValue("@Qty", tr.Qty)
                cmd.Parameters.AddWithValue("@Barcode", mycon.IsNull(tr.Barcode, DBNull.Value))
                cmd.Parameters.AddWithValue("@Unit", mycon.IsNull(tr.Unit, DBNull.Value))
                cmd.Parameters.AddWithValue("@Unit_Price", tr.UnitPrice)
                cmd.Parameters.AddWithValue("@Net_Price", tr.NetPrice)
                cmd.Parameters.AddWithValue("@Tran_Type", mycon.IsNull(tr.TranType, ""))
                cmd.Parameters.AddWithValue("@Unit_Name", mycon.IsNull(tr.ItemEnName, ""))
                cmd.Parameters.AddWithValue("@amt_disc", tr.Discount)
                cmd.Parameters.AddWithValue("@COST", tr.Cost)
                cmd.Parameters.AddWithValue("@factor", tr.Factor)
                cmd.Parameters.AddWithValue("@sales_man_name", mycon.IsNull(tr.SalesMan, DBNull.Value))
                cmd.Parameters.AddWithValue("@sales_rep", mycon.IsNull(tr.SalesRep, DBNull.Value))
                cmd.Parameters.AddWithValue("@rep_perc", tr.RepPerc)
                cmd.Parameters.AddWithValue("@comision_amt", tr.CommissionAmt)
                cmd.Parameters.AddWithValue("@promotion_doc_ref", mycon.IsNull(tr.PromotionDocRef, DBNull.Value))
                ' The branch comes from the session.
                cmd.Parameters.AddWithValue("@branch_code", Session.BranchCode)
                cmd.Parameters.AddWithValue("@taxHeaderID", mycon.IsNull(tr.TaxHeaderId, 0))
                cmd.Parameters.AddWithValue("@taxPercentage", mycon.IsNull(tr.TaxPercentage, 0))
                cmd.Parameters.AddWithValue("@taxList", mycon.IsNull(tr.TaxList, DBNull.Value))
                cmd.Parameters.AddWithValue("@taxValues", mycon.IsNull(tr.TaxValues, DBNull.Value))
                cmd.Parameters.AddWithValue("@vatCategory", mycon.IsNull(tr.vatCategory, DBNull.Value))
                cmd.Parameters.AddWithValue("@userID", mycon.IsNull(tr.userID, Session.UsrId))
                cmd.Parameters.AddWithValue("@itemNote", mycon.IsNull(tr.itemNote, DBNull.Value))
                cmd.Parameters.AddWithValue("@voidUserID", mycon.IsNull(tr.voidUserID, Session.UsrId))
                cmd.Parameters.AddWithValue("@voidReason", mycon.IsNull(tr.voidReason, ""))
                cmd.Parameters.AddWithValue("@voidPosID", mycon.IsNull(tr.voidPosId, Session.PosId))
                ' A line without a void shift takes the shift passed in.
                cmd.Parameters.AddWithValue("@voidShiftID", mycon.IsNull(tr.voidShiftID, shift_id))

                ' Held before the child loop so every child row records this parent's id as
                ' sub_tranid.
                Dim parentTranId As Integer = tr.TranId
                cmd.ExecuteNonQuery()

                '-------------- package items ---------------------------
                Dim childList = model.PackageList.
                            Where(Function(p) p.SubTranId = tr.TranId).ToList()

                ' Children are matched on tr.TranId in PackageList, the same list
                ' InsertBillTransactions reads.
                For Each item In childList
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = sqlChild

                    cmd.Parameters.AddWithValue("@tranid", mycon.IsNull(item.TranId, DBNull.Value))            ' each line’s id
                    cmd.Parameters.AddWithValue("@book_ref", mycon.IsNull(item.BookRef, DBNull.Value))
                    cmd.Parameters.AddWithValue("@vat_amt", item.VatAmt)
                    cmd.Parameters.AddWithValue("@sub_tranid", parentTranId)                                  ' parent id
                    cmd.Parameters.AddWithValue("@item_code", mycon.IsNull(item.ItemCode, ""))
                    cmd.Parameters.AddWithValue("@serial", mycon.IsNull(item.Serial, DBNull.Value))
                    cmd.Parameters.AddWithValue("@bill_no", newBillNo)
                    cmd.Parameters.AddWithValue("@Qty", item.Qty)
                    cmd.Parameters.AddWithValue("@Barcode", mycon.IsNull(item.Barcode, DBNull.Value))
                    cmd.Parameters.AddWithValue("@Unit", mycon.IsNull(item.Unit, DBNull.Value))
                    cmd.Parameters.AddWithValue("@Unit_Price", item.UnitPrice)
                    cmd.Parameters.AddWithValue("@Net_Price", item.NetPrice)
                    cmd.Parameters.AddWithValue("@Tran_Type", mycon.IsNull(item.TranType, ""))
                    cmd.Parameters.AddWithValue("@Unit_Name", mycon.IsNull(item.ItemEnName, ""))
                    cmd.Parameters.AddWithValue("@amt_disc", item.Discount)
                    cmd.Parameters.AddWithValue("@COST", item.Cost)
                    cmd.Parameters.AddWithValue("@factor", item.Factor)
                    cmd.Parameters.AddWithValue("@sales_man_name", mycon.IsNull(item.SalesMan, DBNull.Value))
                    cmd.Parameters.AddWithValue("@sales_rep", mycon.IsNull(item.SalesRep, DBNull.Value))
                    cmd.Parameters.AddWithValue("@rep_perc", item.RepPerc)
                    cmd.Parameters.AddWithValue("@comision_amt", item.CommissionAmt)
                    cmd.Parameters.AddWithValue("@promotion_doc_ref", mycon.IsNull(item.PromotionDocRef, DBNull.Value))
                    cmd.Parameters.AddWithValue("@branch_code", Session.BranchCode)
                    cmd.Parameters.AddWithValue("@taxHeaderID", mycon.IsNull(item.TaxHeaderId, 0))
                    cmd.Parameters.AddWithValue("@taxPercentage", mycon.IsNull(item.TaxPercentage, 0))
                    cmd.Parameters.AddWithValue("@taxList", mycon.IsNull(item.TaxList, DBNull.Value))
                    cmd.Parameters.AddWithValue("@taxValues", mycon.IsNull(item.TaxValues, DBNull.Value))
                    cmd.Parameters.AddWithValue("@vatCategory", mycon.IsNull(item.vatCategory, DBNull.Value))
                    cmd.Parameters.AddWithValue("@userID", mycon.IsNull(item.userID, Session.UsrId))
                    cmd.Parameters.AddWithValue("@voidUserID", mycon.IsNull(item.voidUserID, Session.UsrId))
                    cmd.Parameters.AddWithValue("@voidReason", mycon.IsNull(item.voidReason, ""))
                    cmd.Parameters.AddWithValue("@voidPosID", mycon.IsNull(item.voidPosId, Session.PosId))
                    ' Children get the same fallbacks as parents for void user, POS and shift.
                    cmd.Parameters.AddWithValue("@voidShiftID", mycon.IsNull(item.voidShiftID, shift_id))

                    cmd.ExecuteNonQuery()
                Next
            Next

            ' True once every selected void row and its children were written.
            Return True

        Catch ex As Exception
            ' Rolls back the command's transaction, whoever owns it, then shows the error and
            ' returns False.
            If cmd IsNot Nothing AndAlso cmd.Transaction IsNot Nothing Then cmd.Transaction.Rollback()
            MsgBox("InsertBillVoidedTransactions failed: " & ex.Message, , , MsgBoxStyle.Critical)
            Return False
        End Try
    End Function


    Private Shared Sub FillTransactionParameters(cmd As SqlCommand,
                                                 dr As BillTransaction,
                                                 billNo As Integer,
                                                 subTranId As Integer)

        cmd.Parameters.AddWithValue("@book_ref", mycon.IsNull(dr.BookRef, DBNull.Value))
        cmd.Parameters.AddWithValue("@vat_amt", dr.VatAmt)
        ' The caller decides this value: 0 for a parent, the parent's tranid for a child.
        cmd.Parameters.AddWithValue("@sub_tranid", subTranId)
        cmd.Parameters.AddWithValue("@item_code", mycon.IsNull(dr.ItemCode, ""))
        cmd.Parameters.AddWithValue("@serial", mycon.IsNull(dr.Serial, DBNull.Value))
        cmd.Parameters.AddWithValue("@bill_no", billNo)
        cmd.Parameters.AddWithValue("@Qty", dr.Qty)
        cmd.Parameters.AddWithValue("@Barcode", mycon.IsNull(dr.Barcode, DBNull.Value))
        cmd.Parameters.AddWithValue("@Unit", mycon.IsNull(dr.Unit, DBNull.Value))
        cmd.Parameters.AddWithValue("@Unit_Price", dr.UnitPrice)
        cmd.Parameters.AddWithValue("@Net_Price", dr.NetPrice)
        cmd.Parameters.AddWithValue("@Tran_Type", mycon.IsNull(dr.TranType, ""))
        cmd.Parameters.AddWithValue("@Unit_Name", mycon.IsNull(dr.ItemEnName, ""))
        cmd.Parameters.AddWithValue("@amt_disc", dr.Discount)
        cmd.Parameters.AddWithValue("@COST", dr.Cost)
        cmd.Parameters.AddWithValue("@factor", dr.Factor)
        cmd.Parameters.AddWithValue("@sales_man_name", mycon.IsNull(dr.SalesMan, DBNull.Value))
        cmd.Parameters.AddWithValue("@sales_rep", mycon.IsNull(dr.SalesRep, DBNull.Value))
        cmd.Parameters.AddWithValue("@rep_perc", dr.RepPerc)
        cmd.Parameters.AddWithValue("@comision_amt", dr.CommissionAmt)
        cmd.Parameters.AddWithValue("@promotion_doc_ref", mycon.IsNull(dr.PromotionDocRef, DBNull.Value))
        ' The branch comes from the session, as in the insert steps.
        cmd.Parameters.AddWithValue("@branch_code", Session.BranchCode)
        cmd.Parameters.AddWithValue("@taxHeaderID", mycon.IsNull(dr.TaxHeaderId, 0))
        cmd.Parameters.AddWithValue("@taxPercentage", mycon.IsNull(dr.TaxPercentage, 0))
        cmd.Parameters.AddWithValue("@taxList", mycon.IsNull(dr.TaxList, DBNull.Value))
        cmd.Parameters.AddWithValue("@taxValues", mycon.IsNull(dr.TaxValues, DBNull.Value))
        cmd.Parameters.AddWithValue("@vatCategory", mycon.IsNull(dr.vatCategory, DBNull.Value))
        ' A line without its own userID takes the session user.
        cmd.Parameters.AddWithValue("@userID", mycon.IsNull(dr.userID, Session.UsrId))
        cmd.Parameters.AddWithValue("@itemNote", mycon.IsNull(dr.itemNote, DBNull.Value))
    End Sub


    ''' <summary>
    ''' For each line in DeletedTrans, deletes its package children (sub_tranid equal to its TranId)
    ''' and then the line itself, both limited to the session branch and to the line's own BillNo.
    ''' An empty or missing list returns True before the command is checked. Any error rolls back
    ''' the command's transaction, shows a message and returns False.
    ''' </summary>
    Public Shared Function DeleteBillDeletedTransactions(cmd As SqlCommand, model As BillMasterModel) As Boolean
        Try
            If model Is Nothing OrElse model.DeletedTrans Is Nothing OrElse model.DeletedTrans.Count = 0 Then Return True
            If cmd Is Nothing OrElse cmd.Connection Is Nothing OrElse cmd.Connection.State <> ConnectionState.Open Then Return False
            ' Joins the save's transaction; starts a ReadCommitted one only on a bare command.
            If cmd.Transaction Is Nothing Then cmd.Transaction = cmd.Connection.BeginTransaction(IsolationLevel.ReadCommitted)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            ' Runs before the insert steps, so rows removed from the bill are gone before new ones
            ' are added.
            For Each dt In model.DeletedTrans
                cmd.Parameters.Clear()
                ' Children go first, then the parent, both in the same transaction; ROWLOCK asks
                ' for row-level locks.
                cmd.CommandText =
                "DELETE FROM Transactions WITH (ROWLOCK)
 WHERE branch_code = @branch_code AND sub_tranid = @tranid AND bill_no=@billNo;"
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = Session.BranchCode
                cmd.Parameters.Add("@tranid", SqlDbType.Int).Value = dt.TranId
                ' The line's own BillNo is used here, not the number returned for this save.
                cmd.Parameters.Add("@billNo", SqlDbType.Int).Value = dt.BillNo
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
                cmd.CommandText =
"DELETE FROM Transactions WITH (ROWLOCK)
 WHERE branch_code = @branch_code AND tranid = @tranid AND bill_no=@billNo;"
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = Session.BranchCode
                cmd.Parameters.Add("@tranid", SqlDbType.Int).Value = dt.TranId
                cmd.Parameters.Add("@billNo", SqlDbType.Int).Value = dt.BillNo
                cmd.ExecuteNonQuery()
            Next
            ' True also when no row matched, since the affected counts are not checked.
            Return True
        Catch ex As Exception
            ' Rolls back the command's transaction, whoever owns it.
            If cmd IsNot Nothing AndAlso cmd.Transaction IsNot Nothing Then cmd.Transaction.Rollback()
            MsgBox("DeleteBillDeletedTransactions: " & ex.Message, MsgBoxStyle.Critical, "DeleteBillDeletedTransactions")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes three kinds of side records for the bill on the save's command: return links for
    ''' lines with ReturnFrom, kids rows with a positive Qty, and every leasing line. Errors show a
    ''' message and are rethrown to Submit_bill.
    ''' </summary>
    Public Shared Function HandleReturnAndOthers(cmd As SqlCommand, model As BillMasterModel, newBillNo As Integer) As Boolean
        Try
            '-----------------------------------------------------------------------
            ' 3-5) Return From Handling & Others
            '-----------------------------------------------------------------------
            For Each tr In model.TranList
                If Not String.IsNullOrEmpty(tr.ReturnFrom) Then
                    Dim parts = tr.ReturnFrom.Split("|"c)
                    If parts.Length = 3 Then
                        cmd.Parameters.Clear()
                        cmd.CommandText =
                    "
                        INSERT INTO pos_return_bill 
                        (bill_no, tranid, return_from_bill, branch_code, from_branch_code, from_tranid) 
                        VALUES (@bill_no, @tranid, @return_from_bill, @branch_code, @from_branch_code, @from_tranid);"
                        cmd.Parameters.AddWithValue("@bill_no", newBillNo)
                        ' For new lines this is the database tranid that the insert step wrote
                        ' back into the model.
                        cmd.Parameters.AddWithValue("@tranid", tr.TranId)
                        cmd.Parameters.AddWithValue("@return_from_bill", parts(0))
                        cmd.Parameters.AddWithValue("@branch_code", Session.BranchCode)
                        cmd.Parameters.AddWithValue("@from_branch_code", parts(1))
                        ' The split parts are sent as text, and the server converts them to the
                        ' column types.
                        cmd.Parameters.AddWithValue("@from_tranid", parts(2))
                        cmd.ExecuteNonQuery()
                    End If
                End If
            Next
            ' 5) Insert kids
            For Each kid In model.KidsList
                ' Kids with zero or negative Qty are skipped.
                If kid.Qty > 0 Then
                    cmd.Parameters.Clear()
                    cmd.CommandText =
                    "
                    INSERT INTO pos_kids_tran 
                    (bill_no, Branch_Code, tranid, cust_code, age, qty, net_price, kids_name, in_time) 
                    VALUES 
                    (@bill_no, @Branch_Code, @tranid, @cust_code, @age, @qty, @net_price, @kids_name, @in_time);"
                    cmd.Parameters.AddWithValue("@bill_no", newBillNo)
                    cmd.Parameters.AddWithValue("@Branch_Code", Session.BranchCode)
                    ' The kid's TranId is taken as set on the model.
                    cmd.Parameters.AddWithValue("@tranid", kid.TranId)
                    cmd.Parameters.AddWithValue("@cust_code", kid.CustomerCode)
                    cmd.Parameters.AddWithValue("@age", kid.Age)
                    cmd.Parameters.AddWithValue("@qty", kid.Qty)
                    cmd.Parameters.AddWithValue("@net_price", kid.NetPrice)
                    cmd.Parameters.AddWithValue("@kids_name", mycon.IsNull(kid.KidsName, DBNull.Value))
                    ' InTime is stored as given by the model.
                    cmd.Parameters.AddWithValue("@in_time", kid.InTime)
                    cmd.ExecuteNonQuery()
                End If
            Next

            ' 6) Insert leasing
            For Each l As LeasingTransaction In model.LeasingList
                ' Every leasing line is inserted, with no filter.
                cmd.Parameters.Clear()
                cmd.CommandText =
                "
                INSERT INTO pos_leasing_tran 
                (bill_no, tranid, startleasing, endleasing, descr, serial, barcode, item_code, Branch_Code) 
                VALUES 
                (@bill_no, @tranid, @startleasing, @endleasing, @descr, @serial, @barcode, @item_code, @Branch_Code);"
                cmd.Parameters.AddWithValue("@bill_no", newBillNo)
                cmd.Parameters.AddWithValue("@tranid", l.TranId)
                ' Start and end come straight from the model.
                cmd.Parameters.AddWithValue("@startleasing", l.StartLeasing)
                cmd.Parameters.AddWithValue("@endleasing", l.EndLeasing)
                cmd.Parameters.AddWithValue("@descr", mycon.IsNull(l.Descr, DBNull.Value))
                cmd.Parameters.AddWithValue("@serial", mycon.IsNull(l.Serial, DBNull.Value))
                cmd.Parameters.AddWithValue("@barcode", mycon.IsNull(l.Barcode, DBNull.Value))
                ' ItemCode is sent as is; the optional text fields go as NULL when missing.
                cmd.Parameters.AddWithValue("@item_code", l.ItemCode)
                cmd.Parameters.AddWithValue("@Branch_Code", Session.BranchCode)
                cmd.ExecuteNonQuery()
            Next
            ' Reached only when every return link, kid and leasing row was written.
            Return True
        Catch ex As Exception
            MsgBox("HandleReturnAndOthers: " & ex.Message, "HandleReturnAndOthers", MsgBoxStyle.Critical)
            ' Rethrow sends the failure to Submit_bill's Catch for the rollback.
            Throw
        End Try
    End Function
    Public Shared Function ProcessPromotionsAndPayments(cmd As SqlCommand, model As BillMasterModel, newBillNo As Integer, shift_date As String, Promotion_Query As String, Submit_Mode As String) As Boolean
        Try
            ' A blank promotion text skips both the promotion and the voucher reload.
            If Not String.IsNullOrWhiteSpace(Promotion_Query) Then
                cmd.Parameters.Clear()
                cmd.CommandText = Promotion_Query
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@bill_no", newBillNo)
                ' shift_date here is the procedure's business day in the yyyy-MM-dd HH:mm:ss
                ' layout, sent as text.
                cmd.Parameters.AddWithValue("@sales_date", shift_date)
                cmd.Parameters.AddWithValue("@Branch_Code", Session.BranchCode)
                cmd.ExecuteNonQuery()

                ' reload
                cmd.CommandText = "SELECT voucher_note FROM bill_mast WHERE bill_no = @bill_no AND Branch_Code = @Branch_Code;"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@bill_no", newBillNo)
                cmd.Parameters.AddWithValue("@Branch_Code", Session.BranchCode)
                Dim returnVal = cmd.ExecuteScalar()
                If returnVal IsNot DBNull.Value AndAlso returnVal IsNot Nothing Then
                    model.Bill.VoucherNote = returnVal.ToString()
                End If
            End If

            If Not String.IsNullOrWhiteSpace(model.Bill.AppRef) Then
                ' Mode "AP" writes status AP; any other mode, including "Cash", writes P.
                Dim Status As String = If(Submit_Mode = "AP", "AP", "P")
                ' Matched on doc_ref alone, so every app_header row with that reference is
                ' updated.
                cmd.CommandText = "UPDATE app_header SET status = @st, bill_no = @bill_no WHERE doc_ref = @doc_ref;"
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@bill_no", newBillNo)
                cmd.Parameters.AddWithValue("@st", Status)
                cmd.Parameters.AddWithValue("@doc_ref", model.Bill.AppRef)
                cmd.ExecuteNonQuery()
            End If
            ' 8) If Submit_Mode = "Cash" add a cash payment line to the model
            If Submit_Mode = "Cash" Then

                ' Uses model.Bill.NetAmt as held in the model; CreateOrUpdateBill sends its own
                ' Net_Amt and does not write it back.
                Dim totNetAmt As Double = model.Bill.NetAmt
                Dim defCurName As String = Session.CurrencyCode
                Try
                    ' Looks up the display name for the session currency in
                    ' Code.dst_payment_method; no match keeps the currency code as the name, and a
                    ' lookup error only shows a message.
                    Dim rr = Code.dst_payment_method.Tables(0).Select("code='" & Session.CurrencyCode & "'")
                    If rr.Length > 0 Then defCurName = rr(0).Item("name").ToString
                Catch ex As Exception
                    MsgBox("Payment name lookup failed: " & ex.Message, "ProcessPromotionsAndPayments", MsgBoxStyle.Critical)
                End Try
                ' Foreign amount, local amount and amount given all equal the net amount, with no
                ' card number; NetAmt 20.5 gives a single 20.5 line.
                Dim P_det As New PaymentDetail With {
                    .BillNo = newBillNo,
                    .CardNo = "",
                    .FcAmt = totNetAmt,
                    .LcAmt = totNetAmt,
                    .PaymentGiven = totNetAmt,
                    .PayMode = Session.CurrencyCode,
                    .PaymentName = defCurName
                    }

                ' Added to the model only; this method writes nothing to the database for it.
                model.PaymentList.Add(P_det)
            End If
            ' True once all three optional parts have run or been skipped.
            Return True
        Catch ex As Exception
            MsgBox("ProcessPromotionsAndPayments: " & ex.Message, "ProcessPromotionsAndPayments", MsgBoxStyle.Critical)
            ' Rethrow sends the failure to Submit_bill's Catch for the rollback.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Builds one batch of SQL that recomputes bill_mast totals from the saved parent lines, stamps
    ''' item modify dates, derives the VAT percentage, fills batch expiry dates and ties temporary
    ''' POS payments to the bill, then runs it with a single ExecuteNonQuery. A bill with no kept
    ''' lines but some voided ones is recomputed from TransactionsVoid and marked C. In "P" mode it
    ''' then marks the table paid, runs GeneratePay, and makes credit-note and return payments
    ''' negative.
    ''' </summary>
    Public Shared Function FinalizeBill(
                        cmd As SqlCommand,
                        model As BillMasterModel,
                        newBillNo As Integer,
                        shift_id As Integer,
                        shift_date As String,
                        Submit_Mode As String,
                        Maintainance_doc_ref As String,
                        receipt_voucher_id As Integer) As Boolean
        Try
            ' The submit mode is written as the bill's status.
            Dim Status = Submit_Mode
            Dim qry As String = ""

            ' Update bill_mast table
            qry = ""
            qry &= "UPDATE bill_mast SET " & vbCrLf
            ' Only lines with VAT count here: vated_amt is net minus VAT over those lines, so a
            ' line with net 115 and VAT 15 adds 100 and a zero-VAT line adds nothing. Children
            ' (sub_tranid not 0) are left out of every sum in this statement.
            qry &= "    vated_amt = (SELECT SUM(net_price - vat_amt) " & vbCrLf
            qry &= "                 FROM Transactions " & vbCrLf
            qry &= "                 WHERE vat_amt <> 0 AND sub_tranid = 0 AND bill_no = @bill_no AND branch_code = @branch_code)," & vbCrLf
            qry &= "    vat_amt = (SELECT SUM(vat_amt) " & vbCrLf
            qry &= "               FROM Transactions " & vbCrLf
            qry &= "               WHERE sub_tranid = 0 AND bill_no = @bill_no AND branch_code = @branch_code)," & vbCrLf
            ' Cost times quantity per line, with NULL products counted as 0.
            qry &= "    bill_cost = (SELECT SUM(ISNULL(cost * qty, 0)) " & vbCrLf
            qry &= "                 FROM Transactions " & vbCrLf
            qry &= "                 WHERE sub_tranid = 0 AND bill_no = @bill_no AND branch_code = @branch_code)," & vbCrLf
            ' Quantity times unit price less the line discount: 2 × 10 − 1 adds 19.
            qry &= "    amt = (SELECT SUM((Qty * Unit_Price) - amt_disc) " & vbCrLf
            qry &= "           FROM Transactions " & vbCrLf
            qry &= "           WHERE sub_tranid = 0 AND bill_no = @bill_no AND branch_code = @branch_code)," & vbCrLf
            ' A bill whose lines have no rounding stores NULL, as SUM of no values gives NULL.
            qry &= "    round_amt = (SELECT SUM(roundingAmt) " & vbCrLf
            qry &= "                 FROM Transactions " & vbCrLf
            qry &= "                 WHERE sub_tranid = 0 AND bill_no = @bill_no AND branch_code = @branch_code)," & vbCrLf
            qry &= "    bill_mode_ref = @bill_mode_ref," & vbCrLf
            qry &= "    status = @status" & vbCrLf
            qry &= "WHERE bill_no = @bill_no AND branch_code = @branch_code;"

            ' Every item on the bill gets a new modifiy_date, children included, as this subquery
            ' has no sub_tranid filter.
            qry &= " UPDATE sc_mast SET modifiy_date = GETDATE() WHERE code IN (SELECT DISTINCT item_code FROM Transactions WHERE bill_no = @bill_no AND branch_code = @branch_code);"
            ' Runs after the totals above in the same batch, so it uses the new amounts: vat_amt
            ' 15 over vated_amt 100 gives 15.00. Bills with vated_amt 0 are skipped, which avoids
            ' dividing by zero.
            qry &= " UPDATE bill_mast SET vat_perc = ROUND((vat_amt / vated_amt) * 100, 2) WHERE vated_amt <> 0 AND bill_no = @bill_no AND branch_code = @branch_code;"
            ' Fills expire_date from the batch master for the batch rows InsertBillTransactions
            ' wrote (doc types PN and PC), matching doc_ref as the bill number converted to text,
            ' and only where it is still NULL.
            qry &= " UPDATE sc_batch_item_trans SET expire_date = (SELECT TOP 1 expire_date FROM sc_batch_item_master WHERE sc_batch_item_master.batch_ref = sc_batch_item_trans.batch_ref AND sc_batch_item_master.item_code = sc_batch_item_trans.item_code)"
            qry &= " WHERE doc_type IN ('PN', 'PC') AND expire_date IS NULL AND doc_ref = CONVERT(VARCHAR(50), @bill_no);"

            ' Every pos_payment_temp row of this POS gets the bill number.
            qry &= "UPDATE pos_payment_temp set  bill_no = @bill_no where  pos_id= @pos_id;"

            ' Only for a bill with no kept lines and at least one voided one, this second UPDATE
            ' replaces the totals with sums from TransactionsVoid, also sets net_amt, and forces
            ' status C over the mode written above.
            If model.TranList.Count = 0 AndAlso model.VoidTrans.Count > 0 Then
                qry &= "UPDATE bill_mast SET " & vbCrLf
                qry &= "    vated_amt = (SELECT SUM(net_price - vat_amt) " & vbCrLf
                qry &= "                 FROM TransactionsVoid " & vbCrLf
                qry &= "                 WHERE vat_amt <> 0 AND sub_tranid = 0 AND bill_no = @bill_no AND branch_code = @branch_code)," & vbCrLf
                qry &= "    vat_amt = (SELECT SUM(vat_amt) " & vbCrLf
                qry &= "               FROM TransactionsVoid " & vbCrLf
                qry &= "               WHERE sub_tranid = 0 AND bill_no = @bill_no AND branch_code = @branch_code)," & vbCrLf
                qry &= "    bill_cost = (SELECT SUM(ISNULL(cost * qty, 0)) " & vbCrLf
                qry &= "                 FROM TransactionsVoid " & vbCrLf
                qry &= "                 WHERE sub_tranid = 0 AND bill_no = @bill_no AND branch_code = @branch_code)," & vbCrLf
                qry &= "    amt = (SELECT SUM((Qty * Unit_Price) - amt_disc) " & vbCrLf
                qry &= "           FROM TransactionsVoid " & vbCrLf
                qry &= "           WHERE sub_tranid = 0 AND bill_no = @bill_no AND branch_code = @branch_code)," & vbCrLf
                qry &= "    round_amt = (SELECT SUM(roundingAmt) " & vbCrLf
                qry &= "                 FROM TransactionsVoid " & vbCrLf
                qry &= "                 WHERE sub_tranid = 0 AND bill_no = @bill_no AND branch_code = @branch_code)," & vbCrLf
                qry &= "    net_amt = (SELECT SUM(net_price) " & vbCrLf
                qry &= "               FROM TransactionsVoid " & vbCrLf
                qry &= "               WHERE sub_tranid = 0 AND bill_no = @bill_no AND branch_code = @branch_code)," & vbCrLf
                qry &= "    status = 'C'" & vbCrLf
                qry &= "WHERE bill_no = @bill_no AND branch_code = @branch_code;"
            End If


            ' The whole batch goes in one command text, so its statements share the same
            ' parameters.
            cmd.CommandText = qry
            cmd.CommandType = CommandType.Text
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@bill_no", newBillNo)
            cmd.Parameters.AddWithValue("@amt", model.Bill.Amt)
            ' A blank bill mode reference is stored as an empty string rather than NULL.
            cmd.Parameters.AddWithValue("@bill_mode_ref", SqlDbType.VarChar).Value =
                        If(String.IsNullOrWhiteSpace(model?.Bill?.BillModeRef), String.Empty, model.Bill.BillModeRef)
            cmd.Parameters.AddWithValue("@round_amt", model.Bill.RoundAmt)
            cmd.Parameters.AddWithValue("@status", Status)
            ' The branch comes from the session.
            cmd.Parameters.AddWithValue("@branch_code", Session.BranchCode)
            ' PosId from the session selects which temporary payment rows take this bill.
            cmd.Parameters.AddWithValue("@pos_id", Session.PosId)

            ' One round trip for every statement in the batch.
            cmd.ExecuteNonQuery()

            ' 9) If Submit_Mode = "P" => update restaurant table and generatepay
            If Status = "P" Then
                ' If we have a table ID
                If model.RestaurantTableTran IsNot Nothing AndAlso model.RestaurantTableTran.tableID > 0 AndAlso model.RestaurantTableTran.sectionID > 0 Then
                    ' A failure here is caught and only shown; the save continues to GeneratePay.
                    Try
                        cmd.Parameters.Clear()
                        cmd.CommandType = CommandType.Text
                        cmd.CommandTimeout = 0
                        ' Marks this bill's table rows paid, after
                        ' UpsertRestaurantTableTranAndMaster has written them earlier in the same
                        ' save.
                        cmd.CommandText = "UPDATE RestaurantTableTran SET tranStatus = 'P' WHERE billNo = @bill_no AND branchCode = @branch_code; "

                        cmd.Parameters.Add("@bill_no", SqlDbType.Int).Value = newBillNo
                        cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = Session.BranchCode
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("Update RestaurantTableTran failed: " & ex.Message, MsgBoxStyle.Critical)

                    End Try

                End If
                ' SalesDate is passed as text from Date.ToString; GeneratePay parses it back with
                ' CDate and formats it with the session date format.
                GeneratePay(cmd, shift_id, newBillNo.ToString(), model.Bill.SalesDate.ToString(), model.Bill.NetAmt, Maintainance_doc_ref, receipt_voucher_id)

                ' Credit notes and returns ("CN", "SR") store their payments as negative amounts
                ' after generatepay has written them: 50 or -50 both become -50.
                If model.Bill.BillType = "CN" OrElse model.Bill.BillType = "SR" Then
                    qry = "UPDATE pos_bill_payment SET PAYMENTGIVEN = -ABS(PAYMENTGIVEN)  WHERE pos_bill_payment.bill_no = @bill_no   AND pos_bill_payment.branch_code = @branch_code;"
                    cmd.CommandText = qry
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@bill_no", newBillNo)
                    cmd.Parameters.AddWithValue("@branch_code", Session.BranchCode)
                    cmd.ExecuteNonQuery()
                End If
            End If

            ' True after the batch and, in "P" mode, the payment steps.
            Return True
        Catch ex As Exception
            MsgBox("FinalizeBill: " & ex.Message, MsgBoxStyle.Critical, "FinalizeBill")
            ' Rethrow sends the failure to Submit_bill's Catch for the rollback.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Runs the generatepay procedure for the bill and then, when a maintenance document is given,
    ''' marks its Solved rows as Paid with this bill, shift and total. It works on the caller's
    ''' command and transaction; errors are shown in a message box and are not rethrown, so
    ''' FinalizeBill carries on.
    ''' </summary>
    Public Shared Sub GeneratePay(cmd As SqlCommand, shift_id As Integer, bill As String, sales_date As String, total_bill As Double, maintainanceDocRef As String, receipt_voucher_id As Integer)
        '----------------------------------------------------------------------------------------
        'generate pay + maintenance details update
        '----------------------------------------------------------------------------------------
        Try
            ' Clear drops the parameters of the bill_mast batch that ran on this command before.
            cmd.Parameters.Clear()
            cmd.CommandText = "generatepay"
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@bill_no", SqlDbType.VarChar).Value = bill
            ' The date text is parsed with CDate and reformatted with Session.DateFormat, so the
            ' procedure receives the day in that format.
            cmd.Parameters.AddWithValue("@sales_date", SqlDbType.DateTime).Value = Format(CDate(sales_date), Session.DateFormat)
            cmd.Parameters.AddWithValue("@branch_code", SqlDbType.VarChar).Value = Session.BranchCode
            cmd.Parameters.AddWithValue("@shift_id", SqlDbType.Int).Value = shift_id
            ' A receipt voucher id of 0 or less sends NULL.
            cmd.Parameters.AddWithValue("@receipt_voucher_id", SqlDbType.Int).Value = If(receipt_voucher_id > 0, receipt_voucher_id, CType(DBNull.Value, Object))
            cmd.ExecuteNonQuery()


            ' A blank maintenance reference skips the update.
            If Not String.IsNullOrWhiteSpace(maintainanceDocRef) Then

                cmd.Parameters.Clear()
                ' Only rows still 'Solved' change, so a document already marked Paid is left as it
                ' is.
                cmd.CommandText = "
                    UPDATE Maintainance_details 
                    SET bill_no = @bill_no, 
                        shift_id = @shift_id, 
                        status = 'Paid', 
                        net_amt = @net_amt
                    WHERE doc_ref = @doc_ref AND status = 'Solved'"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@bill_no", SqlDbType.VarChar).Value = bill
                cmd.Parameters.AddWithValue("@shift_id", SqlDbType.Int).Value = shift_id
                ' The bill's net amount from the model is stored as the maintenance net amount.
                cmd.Parameters.AddWithValue("@net_amt", SqlDbType.Decimal).Value = total_bill
                cmd.Parameters.AddWithValue("@doc_ref", SqlDbType.VarChar).Value = maintainanceDocRef
                cmd.ExecuteNonQuery()

            End If
        Catch ex As Exception
            ' Shown only; the caller's transaction continues and can still commit.
            MsgBox("GeneratePay: " & ex.Message, "GeneratePay", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Reads every saved line of the bill with a non-zero qty for the session branch and calls
    ''' Pos_Minuse_Stock once per line with its qty, barcode, cost, price and factor, under the
    ''' session location and user. It uses its own connection, outside the bill's transaction, and
    ''' runs the procedure while the reader is still open on the same connection, which needs a
    ''' connection string allowing multiple active result sets. Errors go to the event log.
    ''' </summary>
    Public Shared Sub MinuseStock(minus_bill_no As Integer, shift_date As DateTime)
        Try

            ' Get connection from pool; it will be returned to the pool when disposed.
            Using conn = OpenSessionConnection()
                ' No connection ends the run quietly; OpenSessionConnection has already shown any
                ' message.
                If conn Is Nothing Then Exit Sub

                ' Child rows are read too, as there is no sub_tranid filter.
                Using cmd As New SqlCommand("
                SELECT qty, barcode, cost, net_price, factor
                FROM transactions
                WHERE bill_no = @bill_no
                  AND branch_code = @branch_code
                  AND qty <> 0", conn)

                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    cmd.Parameters.Add("@bill_no", SqlDbType.Int).Value = minus_bill_no
                    ' The branch comes from the session, which on the stock thread is the one
                    ' copied from the save.
                    cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = Session.BranchCode

                    ' SequentialAccess requires columns to be read in ordinal order; the loop
                    ' reads columns 0 to 4 in that order.
                    Using dr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SequentialAccess)
                        ' One procedure command is built once with its fixed parameters and reused
                        ' for each row; only the per-line values change.
                        Using cmdins As New SqlCommand("Pos_Minuse_Stock", conn)
                            cmdins.CommandType = CommandType.StoredProcedure
                            cmdins.CommandTimeout = 0

                            cmdins.Parameters.Add("@Qty", SqlDbType.Decimal)
                            cmdins.Parameters.Add("@Barcode", SqlDbType.VarChar, 50)
                            cmdins.Parameters.Add("@LocID", SqlDbType.VarChar, 50).Value = Session.LocationCode
                            ' UsrId is text in the session but bound as Int, so it has to be
                            ' numeric for the call to run.
                            cmdins.Parameters.Add("@User", SqlDbType.Int).Value = Session.UsrId
                            cmdins.Parameters.Add("@BillNo", SqlDbType.Int).Value = minus_bill_no
                            ' Bound as Date, so the time part is dropped.
                            cmdins.Parameters.Add("@DocDate", SqlDbType.Date).Value = shift_date
                            ' Period and year come from the sales date: a date in month 3 gives
                            ' "03", and the year is always four digits.
                            cmdins.Parameters.Add("@Prd", SqlDbType.Char, 2).Value = shift_date.Month.ToString("00")
                            cmdins.Parameters.Add("@Year", SqlDbType.Char, 4).Value = shift_date.Year.ToString("0000")

                            cmdins.Parameters.Add("@UnitPrice", SqlDbType.Decimal)
                            cmdins.Parameters.Add("@UnitCost", SqlDbType.Decimal)
                            cmdins.Parameters.Add("@Factor", SqlDbType.Decimal)

                            While dr.Read()
                                ' GetDecimal needs the qty column to be decimal in SQL; NULL reads
                                ' as 0, and zeros are skipped, matching the query's own filter.
                                Dim qtyVal As Decimal = If(dr.IsDBNull(0), 0D, dr.GetDecimal(0))
                                If qtyVal = 0D Then
                                    Continue While
                                End If

                                cmdins.Parameters("@Qty").Value = qtyVal
                                ' A NULL barcode makes GetString throw, which stops the remaining
                                ' lines and is logged by the Catch.
                                cmdins.Parameters("@Barcode").Value = dr.GetString(1)
                                ' Missing cost and price are sent as 0.
                                cmdins.Parameters("@UnitCost").Value = If(dr.IsDBNull(2), 0D, dr.GetDecimal(2))
                                cmdins.Parameters("@UnitPrice").Value = If(dr.IsDBNull(3), 0D, dr.GetDecimal(3))
                                ' A missing factor is sent as 1.
                                cmdins.Parameters("@Factor").Value = If(dr.IsDBNull(4), 1D, dr.GetDecimal(4))

                                ' Each line is posted separately; lines already posted stay posted
                                ' if a later one fails.
                                cmdins.ExecuteNonQuery()
                            End While
                        End Using
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Logged rather than shown, since this usually runs on the background stock thread.
            GreenTechEvent.Message("MinuseStock: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
        End Try
    End Sub

    Public Shared Property FromHold As Boolean = False ' Global sign
    ''' <summary>
    ''' The result of Submit_bill: Status is True only after every step has succeeded and an owned
    ''' transaction has committed, and billModel is then the saved clone; on failure billModel stays
    ''' Nothing.
    ''' </summary>
    Public Class SubmitStatus
        Public Property Status As Boolean
        Public Property billModel As BillMasterModel
    End Class
End Class
