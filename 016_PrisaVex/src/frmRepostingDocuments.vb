' Reposts purchase documents in a chosen date range on a background worker: each matching header
' is loaded, deleted, rebuilt into a save context and saved again. The click handlers start and
' cancel the worker. The worker sends WorkerState objects through ReportProgress to drive the
' progress bar and a timestamped log box, and returns a final WorkerState as its result. Load must
' run first, because it creates the worker and the log box that the other handlers check for
' Nothing. All database calls in a run share the one connection opened in DoWork, and reflection
' helpers copy values by property name from the loaded model into the context.
Imports System.Data.SqlClient
Imports LanriDex

Public Class frmRepostingDocuments

    ''' <summary>
    ''' Created in Load rather than declared inline; being WithEvents, the Handles clauses for
    ''' DoWork, ProgressChanged and RunWorkerCompleted attach only once this field is assigned.
    ''' </summary>
    Private WithEvents _bw As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Built at runtime by InitLogBox; AppendLog silently does nothing while this is Nothing.
    ''' </summary>
    Private _txtLog As TextBox

    Private Sub frmRepostingDocuments_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            InitLogBox()
            _bw = New System.ComponentModel.BackgroundWorker()
            ' ReportProgress throws InvalidOperationException unless progress reporting is
            ' enabled, and CancelAsync likewise needs cancellation support, so both must be set
            ' before any run.
            _bw.WorkerReportsProgress = True
            _bw.WorkerSupportsCancellation = True
            ProgressBar1.Minimum = 0
            ProgressBar1.Value = 0
        Catch ex As Exception
            Code.MsgBox("frmRepostingDocuments_Load failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The only argument type DoWork accepts; anything else ends the run with an "Invalid
    ''' arguments." result.
    ''' </summary>
    Private Class RepostArgs
        Public Property FromDate As Date
        Public Property ToDate As Date
    End Class

    ''' <summary>
    ''' Used both as the progress user state and as the final result. A Total of zero tells
    ''' ProgressChanged to leave the bar alone and only log the message.
    ''' </summary>
    Private Class WorkerState
        Public Property Done As Integer
        Public Property Total As Integer
        Public Property Message As String
        Public Property IsError As Boolean
        Public Property SuccessCount As Integer
        Public Property FailCount As Integer
    End Class

    Private Sub InitLogBox()
        _txtLog = New TextBox()
        _txtLog.Name = "txtLog"
        _txtLog.Multiline = True
        _txtLog.ReadOnly = True
        _txtLog.ScrollBars = ScrollBars.Vertical
        _txtLog.WordWrap = False
        _txtLog.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        ' Fixed position with 16 pixels of margin on each side; the four-way anchor lets it grow
        ' with the form, and BringToFront keeps it above any control it overlaps.
        _txtLog.Location = New Point(16, 176)
        _txtLog.Size = New Size(Me.ClientSize.Width - 32, 40)
        Me.Controls.Add(_txtLog)
        _txtLog.BringToFront()
    End Sub

    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        Try
            ' Ignores clicks before Load has made the worker or while a run is active, since
            ' RunWorkerAsync throws when the worker is busy.
            If _bw Is Nothing OrElse _bw.IsBusy Then Return

            Dim fromDate As Date = DateTimePicker1.Value.Date
            ' The end of the range is the last tick of the second picker's day, so documents timed
            ' any time that day still match; picking day D gives D at 23:59:59.9999999.
            Dim toDate As Date = DateTimePicker2.Value.Date.AddDays(1).AddTicks(-1)

            ProgressBar1.Value = 0
            ' A placeholder maximum until the worker's first progress message carries the real
            ' document count.
            ProgressBar1.Maximum = 1
            _txtLog.Clear()
            AppendLog($"Start reposting from {fromDate:yyyy-MM-dd} to {toDate:yyyy-MM-dd}", False)

            btnStart.Enabled = False
            ' The same button closes the form when idle, so it is relabelled for the run and set
            ' back to "Close" in RunWorkerCompleted.
            btnCancel.Text = "Cancel"
            GroupBox1.Enabled = False

            _bw.RunWorkerAsync(New RepostArgs With {.FromDate = fromDate, .ToDate = toDate})
        Catch ex As Exception
            ' Restores the inputs if anything failed before the worker actually started.
            btnStart.Enabled = True
            GroupBox1.Enabled = True
            Code.MsgBox("btnStart_Click failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            ' CancelAsync only raises a flag that DoWork checks between documents, so the button
            ' is disabled until RunWorkerCompleted re-enables it; when no run is active the button
            ' closes the form instead.
            If _bw IsNot Nothing AndAlso _bw.IsBusy Then
                _bw.CancelAsync()
                btnCancel.Enabled = False
                AppendLog("Cancel requested...", True)
                Exit Sub
            End If

            Me.Close()
        Catch ex As Exception
            Code.MsgBox("btnCancel_Click failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Runs off the UI thread, so it touches no controls and passes everything back through
    ''' ReportProgress and e.Result.
    ''' </summary>
    Private Sub _bw_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles _bw.DoWork
        Dim thisFunc As String = "frmRepostingDocuments._bw_DoWork"
        ' The Using block disposes the connection on every exit path; a connection that is missing
        ' or not open ends the run with an error result.
        Using cn = GetConnection(60)
            If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then
                e.Result = New WorkerState With {.Message = "Connection is not available.", .IsError = True}
                Exit Sub
            End If

            Dim args = TryCast(e.Argument, RepostArgs)
            If args Is Nothing Then
                e.Result = New WorkerState With {.Message = "Invalid arguments.", .IsError = True}
                Exit Sub
            End If

            ' These system parameters are passed unchanged to every SaveDocument call; if reading
            ' them throws, they stay empty and the run continues.
            Dim defPurchaseAccRef As String = ""
            Dim defInventoryAccMethod As String = ""
            Dim defCurrencyCode As String = ""
            Try
                defPurchaseAccRef = NzStr(get_system_parameter_value("purchase_acc_ref"))
                defInventoryAccMethod = NzStr(get_system_parameter_value("inventory_acc_method"))
                defCurrencyCode = NzStr(get_system_parameter_value("default_currency_code"))
            Catch
            End Try

            Dim docRefList As New List(Of String)
            Try
                ' Picks headers whose status is 'P' or null within the range, ordered by date and
                ' then reference, so documents are reposted oldest first.
                Using cmd As New SqlCommand("
SELECT doc_ref
FROM PO_PO_HEADER
WHERE ISNULL(status,'P')='P'
  AND DOC_DATE BETWEEN @fromDate AND @toDate
ORDER BY DOC_DATE, doc_ref;", cn)
                    ' A timeout of 0 means this query may run without a time limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@fromDate", SqlDbType.DateTime).Value = args.FromDate
                    cmd.Parameters.Add("@toDate", SqlDbType.DateTime2).Value = args.ToDate

                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            Dim docRef As String = NzStr(r("doc_ref"))
                            ' Blank references are skipped and so are not part of the total.
                            If Not String.IsNullOrWhiteSpace(docRef) Then docRefList.Add(docRef)
                        End While
                    End Using
                End Using
            Catch ex As Exception
                ' The failure is logged at once through progress and also returned as the result,
                ' which RunWorkerCompleted shows in a message box.
                _bw.ReportProgress(0, New WorkerState With {.IsError = True, .Message = "Load documents failed: " & ex.Message})
                e.Result = New WorkerState With {.Message = thisFunc & " failed: " & ex.Message, .IsError = True}
                Exit Sub
            End Try

            Dim total As Integer = docRefList.Count
            ' This first message sets the progress bar maximum, with Done still 0.
            _bw.ReportProgress(0, New WorkerState With {.Total = total, .Message = "Found " & total & " documents."})

            If total = 0 Then
                e.Result = New WorkerState With {.Total = 0, .Message = "No documents to repost.", .IsError = False}
                Exit Sub
            End If

            Dim done As Integer = 0
            Dim successCount As Integer = 0
            Dim failCount As Integer = 0

            For Each docRef In docRefList
                ' Checked only at the start of each document, so a document whose delete already
                ' ran is still saved before the loop stops.
                If _bw.CancellationPending Then
                    e.Cancel = True
                    Exit For
                End If

                ' Counts every attempted document, whatever its outcome, and drives the progress
                ' bar value.
                done += 1

                Try
                    Dim existing As DocumentMasterModel = Nothing
                    Try
                        ' Each stage below counts a failure, logs the reference with the stage
                        ' name and moves on to the next document, so one bad document does not
                        ' stop the run.
                        existing = PurchaseInvoiceRepository.LoadPurchaseOrder(cn, docRef, Nothing)
                    Catch ex As Exception
                        failCount += 1
                        _bw.ReportProgress(0, New WorkerState With {.Total = total, .Done = done, .SuccessCount = successCount, .FailCount = failCount, .IsError = True, .Message = docRef & " | Load failed: " & ex.Message})
                        Continue For
                    End Try

                    If existing Is Nothing Then
                        failCount += 1
                        _bw.ReportProgress(0, New WorkerState With {.Total = total, .Done = done, .SuccessCount = successCount, .FailCount = failCount, .IsError = True, .Message = docRef & " | Load returned Nothing."})
                        Continue For
                    End If

                    Dim delRes As SaveDocumentResult = Nothing
                    Try
                        ' A save is attempted only after this delete succeeds; a delete that
                        ' throws, returns Nothing or reports Result False skips the document.
                        delRes = DocumentDeleteRepository.Delete(cn, existing, NzStr(usr_id), Business_type, True)
                    Catch ex As Exception
                        failCount += 1
                        _bw.ReportProgress(0, New WorkerState With {.Total = total, .Done = done, .SuccessCount = successCount, .FailCount = failCount, .IsError = True, .Message = docRef & " | Delete failed: " & ex.Message})
                        Continue For
                    End Try

                    If delRes Is Nothing OrElse Not delRes.Result Then
                        failCount += 1
                        ' Uses the repository's own message when a result object came back.
                        Dim msg As String = If(delRes Is Nothing, "Delete returned Nothing.", NzStr(delRes.Message))
                        _bw.ReportProgress(0, New WorkerState With {.Total = total, .Done = done, .SuccessCount = successCount, .FailCount = failCount, .IsError = True, .Message = docRef & " | Delete failed: " & msg})
                        Continue For
                    End If

                    ' The context is built from the model loaded before the delete, so the saved
                    ' copy comes from that in-memory data.
                    Dim ctx = BuildContextFromDocument(existing)
                    Dim outDocRef As String = ""
                    Dim okSave As Boolean = False

                    Try
                        okSave = PurchaseInvoiceRepository.SaveDocument(cn, ctx, outDocRef, defPurchaseAccRef, defInventoryAccMethod, Branch_Code, usr_id, defCurrencyCode)

                    Catch ex As Exception
                        failCount += 1
                        _bw.ReportProgress(0, New WorkerState With {.Total = total, .Done = done, .SuccessCount = successCount, .FailCount = failCount, .IsError = True, .Message = docRef & " | Save failed: " & ex.Message})
                        Continue For
                    End Try

                    If okSave Then
                        successCount += 1
                        ' The log shows the reference the save produced, or the original one when
                        ' outDocRef comes back blank.
                        Dim newRef As String = If(String.IsNullOrWhiteSpace(outDocRef), docRef, outDocRef)
                        _bw.ReportProgress(0, New WorkerState With {.Total = total, .Done = done, .SuccessCount = successCount, .FailCount = failCount, .IsError = False, .Message = docRef & " | Reposted OK -> " & newRef})
                    Else
                        failCount += 1
                        ' The failure text comes from the repository, with "Save returned False."
                        ' passed as the argument.
                        _bw.ReportProgress(0, New WorkerState With {.Total = total, .Done = done, .SuccessCount = successCount, .FailCount = failCount, .IsError = True, .Message = docRef & " | " & PurchaseInvoiceRepository.GetLastFailureMessage("Save returned False.")})
                    End If

                Catch ex As Exception
                    ' Catches anything not handled per stage, such as a NullReferenceException
                    ' from BuildContextFromDocument when the model has no entityMaster.
                    failCount += 1
                    _bw.ReportProgress(0, New WorkerState With {.Total = total, .Done = done, .SuccessCount = successCount, .FailCount = failCount, .IsError = True, .Message = docRef & " | Unexpected error: " & ex.Message})
                End Try
            Next

            ' Also set after a cancel, but RunWorkerCompleted then exits before reading it.
            ' IsError turns on if any document failed, which selects the exclamation icon.
            e.Result = New WorkerState With {
                .Total = total,
                .Done = done,
                .SuccessCount = successCount,
                .FailCount = failCount,
                .IsError = (failCount > 0),
                .Message = "Finished. Success=" & successCount & " , Failed=" & failCount
            }
        End Using
    End Sub

    Private Sub _bw_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles _bw.ProgressChanged
        Dim st = TryCast(e.UserState, WorkerState)
        If st Is Nothing Then Exit Sub

        ' Messages sent without a Total, such as the load-failure report, only reach the log.
        If st.Total > 0 Then
            If ProgressBar1.Maximum <> st.Total Then ProgressBar1.Maximum = st.Total
            ' Done is clamped into the bar's range; with Total 40 the first message (Done 0) shows
            ' 0 and the last shows 40.
            Dim v As Integer = Math.Min(Math.Max(st.Done, ProgressBar1.Minimum), ProgressBar1.Maximum)
            ProgressBar1.Value = v
        End If

        If Not String.IsNullOrWhiteSpace(st.Message) Then
            AppendLog(st.Message, st.IsError)
        End If
    End Sub

    Private Sub _bw_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _bw.RunWorkerCompleted
        Try
            btnStart.Enabled = True
            btnCancel.Enabled = True
            btnCancel.Text = "Close"
            GroupBox1.Enabled = True

            ' Cancelled and Error are checked before Result because reading e.Result throws
            ' InvalidOperationException when either is set.
            If e.Cancelled Then
                AppendLog("Cancelled.", True)
                Code.MsgBox("Reposting cancelled.", Nothing, Nothing, vbExclamation, vbOKOnly)
                Exit Sub
            End If

            ' Set when DoWork throws outside its own catches, for example from GetConnection.
            If e.Error IsNot Nothing Then
                AppendLog("Worker error: " & e.Error.Message, True)
                Code.MsgBox("Reposting failed: " & e.Error.Message, Nothing, Nothing, vbCritical, vbOKOnly)
                Exit Sub
            End If

            ' Early results such as "No documents to repost." also arrive here and get a box with
            ' the information icon.
            Dim st = TryCast(e.Result, WorkerState)
            If st IsNot Nothing Then
                AppendLog(st.Message, st.IsError)
                Code.MsgBox(st.Message, Nothing, Nothing, If(st.IsError, vbExclamation, vbInformation), vbOKOnly)
            End If

        Catch ex As Exception
            Code.MsgBox("_bw_RunWorkerCompleted failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub

    Private Sub AppendLog(msg As String, isError As Boolean)
        If _txtLog Is Nothing Then Exit Sub
        ' Each line gets a time-of-day prefix, for example "14:05:09 | Found 12 documents.".
        Dim line = Date.Now.ToString("HH:mm:ss") & " | " & msg
        _txtLog.AppendText(line & Environment.NewLine)

        ' Moving the caret to the end and scrolling keeps the newest line visible.
        _txtLog.SelectionStart = _txtLog.TextLength
        _txtLog.ScrollToCaret()
    End Sub

    ' ---------- Context building & conversion helpers ----------
    Private Function BuildContextFromDocument(doc As DocumentMasterModel) As PurchaseInvoiceRepository.PurchaseInvoiceContext
        ' Most fields are copied by reflection. GetProp takes the first listed source name that
        ' has a non-null value, and SetProp skips values that are null or have no writable target
        ' property, so such fields keep the context's defaults.
        Dim ctx As New PurchaseInvoiceRepository.PurchaseInvoiceContext

        Dim branchCode As String = NzStr(GetProp(doc, "branchCode", "BranchCode"))
        ' A document without its own branch falls back to the global Branch_Code.
        If String.IsNullOrWhiteSpace(branchCode) Then branchCode = NzStr(Branch_Code)
        SetProp(ctx, "BranchCode", branchCode)
        SetProp(ctx, "DocRef", NzStr(GetProp(doc, "docRef", "DocRef")))
        SetProp(ctx, "DocType", NzStr(GetProp(doc, "docType", "DocType", "doc_type")))
        ' Missing or unparsable dates default to the current time.
        SetProp(ctx, "DocDate", NzDate(GetProp(doc, "docDate", "DocDate", "doc_date"), Date.Now))
        SetProp(ctx, "DocStatus", NzStr(GetProp(doc, "docStatus", "DocStatus", "status")))

        ' Read directly, not by reflection, so a document without entityMaster throws here and is
        ' counted as an unexpected error.
        ctx.SuppCode = doc.entityMaster.CustomerCode
        ctx.SuppName = doc.entityMaster.Name
        ctx.Mobile = doc.entityMaster.Mobile

        Dim curr As String = NzStr(GetProp(doc, "currCode", "CurrCode", "currency_code"))
        SetProp(ctx, "CurrCode", curr)
        ' Defaults to 1 when absent and is written to both Rate and CurrencyRate, whichever one
        ' the context defines.
        Dim rate As Decimal = NzDec(GetProp(doc, "rate", "Rate", "CurrencyRate"), 1D)
        SetProp(ctx, "Rate", rate)
        SetProp(ctx, "CurrencyRate", rate)

        SetProp(ctx, "BaseAmount", NzDec(GetProp(doc, "BaseAmount", "base_amt"), 0D))
        SetProp(ctx, "DiscountAmount", NzDec(GetProp(doc, "DiscountAmount", "discount_amt", "disc_amt"), 0D))

        SetProp(ctx, "Remarks", NzStr(GetProp(doc, "remarks", "Remarks", "rmarks", "Note")))
        SetProp(ctx, "PaymentAccRef", NzStr(GetProp(doc, "paymentAccRef", "PaymentAccRef", "payment_acc_ref")))
        ' Passed through raw, without string conversion, so SetProp converts it to the target's
        ' type.
        SetProp(ctx, "DocTrn", GetProp(doc, "doc_trn", "DocTrn"))

        SetProp(ctx, "SuppRef", NzStr(GetProp(doc, "suppRef", "SuppRef", "otherRef")))
        SetProp(ctx, "SuppDate", NzDate(GetProp(doc, "suppDate", "SuppDate", "lpo_date"), Date.Now))
        SetProp(ctx, "DueDate", NzDate(GetProp(doc, "dueDate", "DueDate", "due_date"), Date.Now))

        ' The item collection object is handed over as is; SetProp assigns it directly only when
        ' the target type accepts it.
        SetProp(ctx, "Items", GetProp(doc, "items", "Items"))
        SetProp(ctx, "FromPOS", False)
        ctx.InvCode = LanriDex.ValueParse.ToStr(doc.InvCode, Default_Location_Code)

        ' These are assigned in a Try so that, for example, an InvalidCastException from CInt on a
        ' non-numeric pos_id does not stop the context from being returned.
        Try
            SetProp(ctx, "SelectedLanguage", If(Selected_language = LanriDex.LanriDex.Language.English, LanriDex.LanriDex.Language.English, LanriDex.LanriDex.Language.Arabic))
            SetProp(ctx, "PosId", CInt(pos_id))
            SetProp(ctx, "UserId", CInt(usr_id))
        Catch
        End Try

        Return ctx
    End Function
    ''' <summary>
    ''' The lookup ignores case, so "rate" and "Rate" reach the same property. A name that does not
    ''' exist, cannot be read, throws on read or holds Nothing or DBNull is skipped, and if no name
    ''' yields a value the function returns Nothing.
    ''' </summary>
    Private Shared Function GetProp(obj As Object, ParamArray names As String()) As Object
        If obj Is Nothing OrElse names Is Nothing Then Return Nothing

        Dim t = obj.GetType()
        For Each nm In names
            If String.IsNullOrWhiteSpace(nm) Then Continue For
            Dim pi = t.GetProperty(nm, Reflection.BindingFlags.IgnoreCase Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
            If pi Is Nothing OrElse Not pi.CanRead Then Continue For
            Try
                Dim v = pi.GetValue(obj, Nothing)
                If v Is Nothing OrElse IsDBNull(v) Then Continue For
                Return v
            Catch
            End Try
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Converts by target type: strings via Convert.ToString, Decimal and DateTime via NzDec and
    ''' NzDate, and Integer only when the text parses. A value like "12.5" leaves an Integer
    ''' property unchanged, and any conversion error is swallowed.
    ''' </summary>
    Private Shared Sub SetProp(obj As Object, propName As String, value As Object)
        If obj Is Nothing OrElse String.IsNullOrWhiteSpace(propName) Then Exit Sub
        If value Is Nothing OrElse IsDBNull(value) Then Exit Sub

        Dim pi = obj.GetType().GetProperty(propName, Reflection.BindingFlags.IgnoreCase Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
        If pi Is Nothing OrElse Not pi.CanWrite Then Exit Sub

        Try
            Dim targetType = pi.PropertyType
            If targetType Is GetType(String) Then
                pi.SetValue(obj, Convert.ToString(value), Nothing)
                Exit Sub
            End If
            If targetType Is GetType(Decimal) Then
                Dim d = NzDec(value, 0D)
                pi.SetValue(obj, d, Nothing)
                Exit Sub
            End If
            If targetType Is GetType(Integer) Then
                Dim i As Integer
                If Integer.TryParse(Convert.ToString(value), i) Then pi.SetValue(obj, i, Nothing)
                Exit Sub
            End If
            If targetType Is GetType(DateTime) Then
                Dim dt = NzDate(value, Date.Now)
                pi.SetValue(obj, dt, Nothing)
                Exit Sub
            End If
            ' Compatible values, including collections and enums, are assigned without conversion;
            ' other types fall through to Convert.ChangeType.
            If targetType.IsInstanceOfType(value) Then
                pi.SetValue(obj, value, Nothing)
                Exit Sub
            End If
            pi.SetValue(obj, Convert.ChangeType(value, targetType), Nothing)
        Catch
        End Try
    End Sub

    Private Shared Function NzStr(v As Object) As String
        ' Null and DBNull become an empty string, and other values are trimmed, so " X " becomes
        ' "X".
        If v Is Nothing OrElse IsDBNull(v) Then Return ""
        Return Convert.ToString(v).Trim()
    End Function

    Private Shared Function NzDec(v As Object, def As Decimal) As Decimal
        If v Is Nothing OrElse IsDBNull(v) Then Return def
        Dim d As Decimal
        ' Parses the value's current-culture string form, so a non-numeric string yields the
        ' default.
        If Decimal.TryParse(Convert.ToString(v), d) Then Return d
        Return def
    End Function

    Private Shared Function NzDate(v As Object, def As Date) As Date
        If v Is Nothing OrElse IsDBNull(v) Then Return def
        Dim d As Date
        ' A Date value is parsed from its string form first, so anything that form leaves out,
        ' such as fractions of a second, is dropped; the TypeOf check matters only when that parse
        ' fails.
        If Date.TryParse(Convert.ToString(v), d) Then Return d
        If TypeOf v Is Date Then Return CDate(v)
        Return def
    End Function
End Class
