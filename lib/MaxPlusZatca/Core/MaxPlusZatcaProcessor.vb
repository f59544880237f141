' Drives invoice submission from the outbox, with ProcessInvoiceOnceAsync handling one document
' for a screen and ProcessPendingAsync handling a batch for the service cycle, and both funnelling
' into SubmitAsync. SubmitAsync reloads the outbox row and builds the JSON header with
' BuildInvoicePayload, which falls back to the source document when the row lacks amounts. It then
' marks the row submitting, posts it through PlatformHttp and saves the mapped statuses and
' artifacts. Transport errors and non-2xx answers go through Failed, which records the failure
' with the profile's retry count and delay and then reads back the local status the repository
' stored.
Imports System.Data
Imports System.Globalization
Imports System.Threading
Imports MaxPlusZatca.Data
Imports Newtonsoft.Json.Linq

Namespace MaxPlusZatca.Core

    ''' <summary>
    ''' Submits outbox rows to the profile's platform endpoint (action submit_invoice, Basic auth
    ''' with the profile's client id and secret) and stores the answer: statuses, request id, hash,
    ''' QR value and signed XML. The invoice goes out as a JSON header (number, type, date, totals,
    ''' seller); building and signing the UBL document is the platform's work.
    ''' </summary>
    Public Class MaxPlusZatcaProcessor

        ''' <summary>
        ''' All profile, outbox, secret and result reads and writes in this class go through this
        ''' one repository.
        ''' </summary>
        Private ReadOnly _repository As MaxPlusZatcaRepository

        Public Sub New(repository As MaxPlusZatcaRepository)
            ' Rejecting Nothing here means no method below has to check the repository again.
            If repository Is Nothing Then Throw New ArgumentNullException(NameOf(repository))
            _repository = repository
        End Sub

        ''' <summary>
        ''' One document, from a screen: queued when it has no outbox row, then submitted at once
        ''' (directSubmit) through this PC's profile. A document already reported or cleared is
        ''' only read back, unless forceFreshRebuild. requeueFailed lets a failed row go again.
        ''' timeoutSeconds 0 takes the profile's request timeout. documentKind and branchCode are what
        ''' the screen passes (e.g. "Credit Note", "POS Bill"); they say where the document is read.
        ''' </summary>
        Public Async Function ProcessInvoiceOnceAsync(invoiceNo As String, requestedBy As String, cancellationToken As CancellationToken, directSubmit As Boolean, timeoutSeconds As Integer, manualUpload As Boolean, requeueFailed As Boolean, forceFreshRebuild As Boolean, Optional documentKind As String = "", Optional branchCode As String = "") As Task(Of ProcessingResult)
            ' A Nothing invoice number becomes "", so the lookups and the returned result never
            ' carry Nothing.
            Dim no = If(invoiceNo, "").Trim()
            ' Without a profile the method returns not_ready before touching the outbox, so no row
            ' is queued.
            Dim profile = _repository.LoadCurrentDeviceProfile()
            If profile Is Nothing Then
                Return New ProcessingResult With {.InvoiceNo = no, .LocalStatus = "not_ready", .Message = "No registered Max Plus ZATCA profile for this PC/database."}
            End If

            Dim outboxId = _repository.FindOutboxId(no)
            ' A 0 id is taken as no row; the new row is queued under this PC's profile with the
            ' screen's kind and branch.
            If outboxId = 0 Then outboxId = _repository.QueueInvoice(documentKind, no, branchCode, profile.ProfileId, requestedBy)
            Dim row = _repository.LoadOutboxRow(outboxId)
            Dim local = Text(row, "local_status").ToLowerInvariant()
            Dim terminal = Text(row, "terminal_status").ToLowerInvariant()

            ' The terminal status wins when present; a row with terminal "" and local "cleared" is
            ' judged on "cleared". Such a row is only read back unless a fresh rebuild is asked
            ' for.
            If MaxPlusZatcaRepository.IsTerminalSuccess(If(terminal <> "", terminal, local)) AndAlso Not forceFreshRebuild Then
                Return _repository.LoadInvoiceProcessingResult(no)
            End If
            ' Only these four local statuses are requeued, and only on retry, manual upload or
            ' fresh rebuild; any other status passes through unchanged.
            If (local = "failed" OrElse local = "rejected" OrElse local = "blocked" OrElse local = "auto_submit_cancelled") AndAlso (requeueFailed OrElse manualUpload OrElse forceFreshRebuild) Then
                _repository.RetryQueueItem(outboxId)
            End If
            ' Without directSubmit the call only ensures the row exists, possibly requeued, and
            ' returns its stored state, leaving the sending to ProcessPendingAsync.
            If Not directSubmit Then Return _repository.LoadInvoiceProcessingResult(no)

            ' A timeout of 0 or less takes the profile's value: 0 gives RequestTimeoutSeconds (30
            ' by default), while 15 stays 15.
            Return Await SubmitAsync(profile, outboxId, _repository.LoadDeviceRegistrationDefaults(), If(timeoutSeconds > 0, timeoutSeconds, profile.RequestTimeoutSeconds), cancellationToken).ConfigureAwait(False)
        End Function

        ''' <summary>The service's cycle for one profile: every due row, in order; counts summed.</summary>
        Public Async Function ProcessPendingAsync(profile As EndpointProfile, cancellationToken As CancellationToken) As Task(Of ProcessingResult)
            ' Starting at idle means a cycle with no due rows returns idle, zero counts and the
            ' summary message.
            Dim total As New ProcessingResult With {.LocalStatus = "idle"}
            ' The profile's batch size and retry limit go to the repository, which picks the due
            ' rows and their order.
            Dim ids = _repository.LoadPendingOutboxIds(profile.ProfileId, profile.BatchSize, profile.MaxRetryCount)
            ' The seller (company) is the same for every row of the cycle: read once, and only when there is work.
            Dim seller = If(ids.Count = 0, Nothing, _repository.LoadDeviceRegistrationDefaults())
            For Each id In ids
                ' Checked between rows, so a row already submitted keeps its saved result and the
                ' throw ends the cycle before the next one.
                cancellationToken.ThrowIfCancellationRequested()
                Dim one = Await SubmitAsync(profile, id, seller, profile.RequestTimeoutSeconds, cancellationToken).ConfigureAwait(False)
                total.ProcessedCount += one.ProcessedCount
                total.SuccessCount += one.SuccessCount
                total.FailedCount += one.FailedCount
                ' Status follows the last row, and the message follows the last failed one: for
                ' success, failed, success the status is the third row's and the message the
                ' second's.
                total.LocalStatus = one.LocalStatus
                If one.FailedCount > 0 Then total.Message = one.Message
            Next
            ' The count summary is written only when no row failed, since a failure's message is
            ' kept instead.
            If String.IsNullOrEmpty(total.Message) Then total.Message = "Processed=" & total.ProcessedCount & ", success=" & total.SuccessCount & ", failed=" & total.FailedCount
            Return total
        End Function

        ''' <summary>
        ''' Reloads the row by id so it works on current data; every result returned here counts one
        ''' processed row and exactly one success or failure.
        ''' </summary>
        Private Async Function SubmitAsync(profile As EndpointProfile, outboxId As Long, seller As DeviceRegistrationDefaults, timeoutSeconds As Integer, cancellationToken As CancellationToken) As Task(Of ProcessingResult)
            Dim row = _repository.LoadOutboxRow(outboxId)
            Dim result As New ProcessingResult With {.OutboxId = outboxId, .InvoiceNo = Text(row, "invoice_no"), .ProcessedCount = 1}
            Dim payload = BuildInvoicePayload(row, seller)
            ' Saved straight as failed without MarkSubmissionFailed, so the profile's retry count
            ' and delay are not passed for this case.
            If payload Is Nothing Then
                result.LocalStatus = "failed"
                result.FailedCount = 1
                result.Message = "The document's date and amounts were not found in " & Text(row, "source_table") & "; it was not sent."
                _repository.SaveSubmissionResult(outboxId, "failed", "", "", "", "", "", result.Message)
                Return result
            End If
            Dim reply As PlatformHttp.PlatformReply = Nothing
            ' From here each path records an outcome: a cancellation mark, Failed, or the saved
            ' submission result.
            _repository.MarkSubmitting(outboxId)
            Try
                ' Reading the secret inside the Try means an error there is reported as a platform
                ' call failure too.
                Dim secret = _repository.LoadClientSecret(profile.ProfileId)
                ' No source token is passed, so the request carries Basic auth with the client id
                ' and secret only.
                reply = Await PlatformHttp.PostAsync(profile.ApiBaseUrl, profile.AllowDeveloperHttp, timeoutSeconds, payload, profile.ClientId, secret, Nothing, cancellationToken).ConfigureAwait(False)
            Catch ex As OperationCanceledException
                ' HttpClient timeouts surface as TaskCanceledException, an
                ' OperationCanceledException, so they land here as well; the row is marked for
                ' retry and the rethrow stops a batch.
                _repository.MarkSubmissionFailed(outboxId, "Submission cancelled or timed out; it will be retried.", profile.MaxRetryCount, profile.RetryDelaySeconds)
                Throw
            Catch ex As Exception
                ' Any other error, such as an invalid or non-https URL rejected by PostAsync,
                ' becomes a failed result rather than an exception.
                Return Failed(result, profile, "Platform call failed: " & ex.Message)
            End Try

            ' Logged before the status check, so HTTP errors also keep the request and the raw
            ' reply.
            _repository.LogAttempt(outboxId, reply.StatusCode, payload.ToString(), reply.RawText)
            Dim b = reply.Body
            ' The message takes the body's error field, else its message field, else "" when
            ' neither is present.
            If reply.StatusCode < 200 OrElse reply.StatusCode >= 300 Then
                Return Failed(result, profile, "Platform answered HTTP " & reply.StatusCode.ToString(CultureInfo.InvariantCulture) & ": " & FirstText(PlatformHttp.Text(b, "error"), PlatformHttp.Text(b, "message")))
            End If

            ' TryCast gives Nothing when the path is missing or is not an array; the rejection
            ' message below swaps in an empty array.
            Dim errors = TryCast(b.SelectToken("validationResults.errorMessages"), JArray)
            Dim warnings = TryCast(b.SelectToken("validationResults.warningMessages"), JArray)
            Dim status = PlatformHttp.Text(b, "status").ToUpperInvariant()
            Dim terminal As String
            ' Anything other than REPORTED or CLEARED, including an empty status on HTTP 200,
            ' counts as rejected. For example, CLEARED with one warning gives
            ' accepted_with_warnings, and REPORTED with none gives reported.
            Select Case status
                Case "REPORTED", "CLEARED"
                    terminal = If(warnings IsNot Nothing AndAlso warnings.Count > 0, "accepted_with_warnings", status.ToLowerInvariant())
                Case Else
                    terminal = "rejected"
            End Select
            ' Each error entry contributes its message field; an entry that is not an object
            ' contributes "".
            Dim message = If(terminal = "rejected",
                             "Rejected: " & String.Join("; ", If(errors, New JArray()).Select(Function(e) PlatformHttp.Text(TryCast(e, JObject), "message"))),
                             "ZATCA status: " & status)
            result.RequestId = PlatformHttp.Text(b, "request_id")
            result.TerminalStatus = terminal
            ' A rejection keeps terminal status rejected but stores local status failed.
            result.LocalStatus = If(terminal = "rejected", "failed", terminal)
            result.Message = message
            result.SuccessCount = If(terminal = "rejected", 0, 1)
            result.FailedCount = If(terminal = "rejected", 1, 0)
            ' Hash, QR value and signed XML are stored as returned, "" when absent; error text is
            ' stored only for a rejection.
            _repository.SaveSubmissionResult(outboxId, result.LocalStatus, terminal, result.RequestId, PlatformHttp.Text(b, "hash"), PlatformHttp.Text(b, "qr_value"), PlatformHttp.Text(b, "signed_xml"), If(terminal = "rejected", message, ""))
            Return result
        End Function

        ''' <summary>
        ''' MarkSubmissionFailed gets the retry limit and delay, and the row is then reread so
        ''' LocalStatus shows the status the repository chose; TerminalStatus is left unset.
        ''' </summary>
        Private Function Failed(result As ProcessingResult, profile As EndpointProfile, message As String) As ProcessingResult
            _repository.MarkSubmissionFailed(result.OutboxId, message, profile.MaxRetryCount, profile.RetryDelaySeconds)
            Dim stored = _repository.LoadOutboxRow(result.OutboxId)
            result.LocalStatus = Text(stored, "local_status")
            result.FailedCount = 1
            result.Message = message
            Return result
        End Function

        ''' <summary>
        ''' The invoice header the platform turns into a signed document; amounts from the row, else
        ''' from the document's own table. Nothing when neither has them.
        ''' </summary>
        Private Function BuildInvoicePayload(row As DataRow, seller As DeviceRegistrationDefaults) As JObject
            ' A missing issue date falls back to the current local time, unless the source
            ' document supplies one below.
            Dim issued = If(row.IsNull("issue_date"), Date.Now, CDate(row("issue_date")))
            Dim total = Text(row, "total_amount")
            Dim vat = Text(row, "vat_amount")
            ' The source table is read only when either amount is blank, and then both amounts
            ' come from it, replacing the row's.
            If total = "" OrElse vat = "" Then
                Dim source = _repository.LoadSourceDocument(Text(row, "source_module"), Text(row, "invoice_no"), Text(row, "branch_code"))
                If source Is Nothing Then Return Nothing
                total = Text(source, "total_amount")
                vat = Text(source, "vat_amount")
                If Not source.IsNull("issue_date") Then issued = CDate(source("issue_date"))
                ' Still blank after the source lookup, the payload is Nothing and SubmitAsync
                ' records the row as failed.
                If total = "" OrElse vat = "" Then Return Nothing
            End If
            ' Amounts go out as the trimmed invariant-culture text read from the table, not as
            ' JSON numbers.
            Return New JObject From {
                {"action", "submit_invoice"},
                {"invoice_no", Text(row, "invoice_no")},
                {"source_doc_ref", Text(row, "source_doc_ref")},
                {"invoice_type", Text(row, "invoice_type")},
                {"submission_model", Text(row, "submission_model")},
                {"branch_code", Text(row, "branch_code")},
                {"issue_date", issued.ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture)},
                {"total_amount", total},
                {"vat_amount", vat},
                {"seller_name", seller.LegalNameEn},
                {"seller_vat_number", seller.TaxRegistrationNo}
            }
        End Function

        ''' <summary>
        ''' Gives "" for a Nothing row, a missing column or DBNull, so callers can compare against
        ''' "" without null checks.
        ''' </summary>
        Private Shared Function Text(row As DataRow, column As String) As String
            If row Is Nothing OrElse Not row.Table.Columns.Contains(column) OrElse row.IsNull(column) Then Return ""
            Return Convert.ToString(row(column), CultureInfo.InvariantCulture).Trim()
        End Function

        Private Shared Function FirstText(ParamArray values() As String) As String
            ' Returns the first non-blank value, e.g. ("", "bad token") gives "bad token", and ""
            ' when all are blank.
            Return If(values.FirstOrDefault(Function(v) Not String.IsNullOrWhiteSpace(v)), "")
        End Function

    End Class

End Namespace
