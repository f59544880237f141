' Stores and advances the local state of medical e-signature requests in SQL Server, and keeps the
' signed PDF and an audit trail for each request. CreateOrGetSubmission opens a request row in
' 'Submitting' under a serializable lock, and MarkSubmitted or MarkSubmissionFailed then records
' the outcome of sending it. GetPending feeds a polling loop that calls ApplyRemoteStatus or
' MarkRetry for each row. SaveArtifact stores the signed document and moves the row to
' 'Downloaded', and MarkPulled closes it as 'Pulled'. The status string in
' medical_signature_request is the shared state that every UPDATE guards on or rewrites.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Text.RegularExpressions

Namespace MedicalSignatures
    Public NotInheritable Class MedicalSignatureRepository
        ''' <summary>
        ''' Statuses that count as an open request for a document. While the newest revision is in
        ''' one of these, CreateOrGetSubmission will not start a new revision. 'Pulled' and
        ''' 'Cancelled', which this class also writes, are not in the list, so after either one a
        ''' new revision can be created.
        ''' </summary>
        Private Shared ReadOnly ActiveStatuses As String() = {
            "Submitting",
            "SubmissionFailed",
            "AwaitingPatient",
            "AccessReset",
            "Claimed",
            "Viewed",
            "Signed",
            "ReadyToPull",
            "Downloaded"}

        ''' <summary>
        ''' Returns True only when all three tables exist. OBJECT_ID with type 'U' yields NULL for a
        ''' missing user table, so one missing table makes the CASE return 0.
        ''' </summary>
        Public Function IsStorageInstalled() As Boolean
            Using connection = Code.GetConnection(60)
                If connection Is Nothing Then
                    Throw New InvalidOperationException("Database connection is unavailable.")
                End If

                Using command As New SqlCommand("SELECT CASE
    WHEN OBJECT_ID(N'dbo.medical_signature_request', N'U') IS NOT NULL
     AND OBJECT_ID(N'dbo.medical_signed_document', N'U') IS NOT NULL
     AND OBJECT_ID(N'dbo.medical_signature_audit', N'U') IS NOT NULL
    THEN 1 ELSE 0 END;", connection)
                    Return Convert.ToInt32(command.ExecuteScalar()) = 1
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Returns the open request for this document, or creates the next revision. A row with a
        ''' matching hash in an active status is returned as it is, so calling again with the same
        ''' content creates nothing new. A different hash on an active row throws.
        ''' </summary>
        Public Function CreateOrGetSubmission(
            providerType As String,
            documentRef As String,
            branchCode As String,
            documentHash As Byte(),
            idempotencyKeyFactory As Func(Of Integer, String)
        ) As MedicalSignatureRequestRecord
            Using connection = Code.GetConnection(60)
                If connection Is Nothing Then
                    Throw New InvalidOperationException("Database connection is unavailable.")
                End If

                ' Serializable isolation together with UPDLOCK/HOLDLOCK in FindLatestInternal
                ' locks the key range for this provider, document and branch. A concurrent caller
                ' for the same document waits here and then sees the committed row, instead of
                ' inserting a second revision.
                Using transaction = connection.BeginTransaction(IsolationLevel.Serializable)
                    Try
                        Dim latest = FindLatestInternal(connection, transaction, providerType, documentRef, branchCode, True)
                        If latest IsNot Nothing AndAlso IsActive(latest.Status) Then
                            ' BytesEqual returns False when either hash is Nothing, so an active
                            ' row with no stored hash also blocks a new submission.
                            If Not BytesEqual(latest.DocumentHash, documentHash) Then
                                Throw New InvalidOperationException("This document has an active signature request. Cancel it before editing or creating a new revision.")
                            End If
                            ' Nothing was written, but the commit ends the transaction and
                            ' releases the range lock before the existing row is returned.
                            transaction.Commit()
                            Return latest
                        End If

                        ' Example: the latest row is revision 3 in 'Cancelled', which is not
                        ' active, so the new row gets revision 4. A document with no rows starts
                        ' at 1.
                        Dim nextRevision = If(latest Is Nothing, 1, latest.DocumentRevision + 1)
                        ' The factory receives the revision number, so each revision can get its
                        ' own idempotency key.
                        Dim idempotencyKey = idempotencyKeyFactory(nextRevision)
                        Dim localId As Long
                        Using command As New SqlCommand("INSERT INTO dbo.medical_signature_request
    (provider_type, document_ref, branch_code, document_revision,
     remote_request_id, status, access_pin_protected, document_hash,
     idempotency_key, retry_count, created_at_utc, updated_at_utc)
OUTPUT INSERTED.id
VALUES
    (@provider_type, @document_ref, @branch_code, @document_revision,
     NULL, 'Submitting', NULL, @document_hash,
     @idempotency_key, 0, GETUTCDATE(), GETUTCDATE());", connection, transaction)
                            command.Parameters.Add("@provider_type", SqlDbType.VarChar, 80).Value = providerType
                            command.Parameters.Add("@document_ref", SqlDbType.VarChar, 100).Value = documentRef
                            command.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = branchCode
                            command.Parameters.Add("@document_revision", SqlDbType.Int).Value = nextRevision
                            command.Parameters.Add("@document_hash", SqlDbType.Binary, 32).Value = documentHash
                            command.Parameters.Add("@idempotency_key", SqlDbType.VarChar, 190).Value = idempotencyKey
                            localId = Convert.ToInt64(command.ExecuteScalar())
                        End Using

                        ' The audit row is written in the same transaction, so it is rolled back
                        ' together with the request row if a later step fails.
                        AppendAudit(connection, transaction, localId, "SubmissionPrepared", "erp", Nothing)
                        ' Reads the row back inside the transaction so the caller gets the stored
                        ' record with every column filled, not only the generated id.
                        Dim created = FindByIdInternal(connection, transaction, localId)
                        transaction.Commit()
                        Return created
                    Catch ex As Exception
                        ' A failure during rollback is swallowed so that the original exception,
                        ' not the rollback error, is the one rethrown.
                        Try
                            transaction.Rollback()
                        Catch rollbackEx As Exception
                        End Try
                        Throw
                    End Try
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Records a successful remote submission. It overwrites remote id, status, PIN and expiry
        ''' without checking the current status, and throws when no row has this id.
        ''' </summary>
        Public Sub MarkSubmitted(localId As Long, status As MedicalSignatureStatus)
            If status Is Nothing Then
                Throw New ArgumentNullException(NameOf(status))
            End If

            ' The PIN is protected before it is stored. A Nothing result is written as NULL.
            Dim protectedPin = MedicalSignatureConfiguration.ProtectTransientValue(status.Pin)
            Using connection = Code.GetConnection(60)
                Using command As New SqlCommand("UPDATE dbo.medical_signature_request
    SET remote_request_id = @remote_request_id,
        status = @status,
        access_pin_protected = @access_pin_protected,
        expires_at_utc = @expires_at_utc,
        last_checked_at_utc = GETUTCDATE(),
        retry_count = 0,
        failure_code = NULL,
        updated_at_utc = GETUTCDATE()
  WHERE id = @id;", connection)
                    command.Parameters.Add("@remote_request_id", SqlDbType.Char, 36).Value = status.RequestId
                    command.Parameters.Add("@status", SqlDbType.VarChar, 30).Value = status.Status
                    command.Parameters.Add("@access_pin_protected", SqlDbType.VarBinary, 512).Value =
                        If(protectedPin Is Nothing, CType(DBNull.Value, Object), protectedPin)
                    command.Parameters.Add("@expires_at_utc", SqlDbType.DateTime).Value =
                        If(status.ExpiresAtUtc.HasValue, CType(status.ExpiresAtUtc.Value, Object), DBNull.Value)
                    command.Parameters.Add("@id", SqlDbType.BigInt).Value = localId
                    ' Exactly one row is expected because id is the key. A count of zero means the
                    ' local id does not exist.
                    If command.ExecuteNonQuery() <> 1 Then
                        Throw New InvalidOperationException("The local signature request was not found.")
                    End If
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Counts a failed submission attempt and schedules the next try 2 minutes ahead. The
        ''' status guard means a row that has already moved past submission is not put back, and no
        ''' rows change in that case; the count is not checked.
        ''' </summary>
        Public Sub MarkSubmissionFailed(localId As Long, safeCode As String)
            Using connection = Code.GetConnection(60)
                Using command As New SqlCommand("UPDATE dbo.medical_signature_request
    SET status = 'SubmissionFailed',
        retry_count = retry_count + 1,
        failure_code = @failure_code,
        next_retry_at_utc = DATEADD(MINUTE, 2, GETUTCDATE()),
        updated_at_utc = GETUTCDATE()
  WHERE id = @id AND status IN ('Submitting', 'SubmissionFailed');", connection)
                    ' Example: "timeout: 5s" is stored as "TIMEOUT__5S", and a blank code is
                    ' stored as "UNKNOWN".
                    command.Parameters.Add("@failure_code", SqlDbType.VarChar, 60).Value = SafeCodeValue(safeCode)
                    command.Parameters.Add("@id", SqlDbType.BigInt).Value = localId
                    command.ExecuteNonQuery()
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Reads the newest revision without a transaction or locks, so it is meant for display and
        ''' checks, not for deciding whether to insert.
        ''' </summary>
        Public Function FindLatest(providerType As String, documentRef As String, branchCode As String) As MedicalSignatureRequestRecord
            Using connection = Code.GetConnection(60)
                Return FindLatestInternal(connection, Nothing, providerType, documentRef, branchCode, False)
            End Using
        End Function

        ''' <summary>
        ''' Returns submitted requests that are due for a remote status check. Rows in 'Submitting'
        ''' or 'SubmissionFailed' have no remote id and are left out, and so is 'Pulled'.
        ''' </summary>
        Public Function GetPending(limit As Integer) As List(Of MedicalSignatureRequestRecord)
            Dim result As New List(Of MedicalSignatureRequestRecord)()
            Using connection = Code.GetConnection(60)
                ' ISNULL maps rows that were never checked to 1900-01-01, so they come first.
                ' After them come the rows with the oldest check, and id breaks ties so the order
                ' is stable.
                Using command As New SqlCommand("SELECT TOP (@limit)
       id, provider_type, document_ref, branch_code, document_revision,
       remote_request_id, status, access_pin_protected, document_hash,
       idempotency_key, expires_at_utc, last_checked_at_utc,
       retry_count, failure_code
  FROM dbo.medical_signature_request
 WHERE remote_request_id IS NOT NULL
   AND status IN
       ('AwaitingPatient', 'AccessReset', 'Claimed', 'Viewed',
        'Signed', 'ReadyToPull', 'Downloaded')
   AND (next_retry_at_utc IS NULL OR next_retry_at_utc <= GETUTCDATE())
 ORDER BY ISNULL(last_checked_at_utc, '19000101'), id;", connection)
                    ' The limit is clamped to the range 1 to 100. For example, 0 becomes 1 and 500
                    ' becomes 100.
                    command.Parameters.Add("@limit", SqlDbType.Int).Value = Math.Max(1, Math.Min(100, limit))
                    Using reader = command.ExecuteReader()
                        While reader.Read()
                            result.Add(ReadRecord(reader))
                        End While
                    End Using
                End Using
            End Using
            Return result
        End Function

        ''' <summary>
        ''' Copies a polled remote status onto the row and clears all retry state. Expiry, signed,
        ''' ready and pulled dates are replaced as given, so a status without a date sets that
        ''' column to NULL.
        ''' </summary>
        Public Sub ApplyRemoteStatus(localId As Long, status As MedicalSignatureStatus)
            Dim protectedPin As Byte() = Nothing
            ' A blank PIN leaves protectedPin as Nothing, which becomes NULL. The SQL CASE below
            ' then decides whether the stored PIN is kept or cleared.
            If Not String.IsNullOrWhiteSpace(status.Pin) Then
                protectedPin = MedicalSignatureConfiguration.ProtectTransientValue(status.Pin)
            End If

            Using connection = Code.GetConnection(60)
                ' The status CASE stops polling from moving a row backwards. Example: the local
                ' row is 'Downloaded' and the remote reports 'ReadyToPull' or 'Pulled', so the row
                ' stays 'Downloaded'. Only MarkPulled sets 'Pulled'. For the PIN, a new PIN
                ' replaces the old one. With no new PIN, the stored PIN is kept only while the
                ' status is 'AwaitingPatient' or 'AccessReset', and is cleared for any other
                ' status.
                Using command As New SqlCommand("UPDATE dbo.medical_signature_request
    SET status =
            CASE
                WHEN status IN ('Downloaded', 'Pulled') AND @status IN ('ReadyToPull', 'Pulled')
                    THEN status
                ELSE @status
            END,
        access_pin_protected =
            CASE
                WHEN @access_pin_protected IS NOT NULL THEN @access_pin_protected
                WHEN @status NOT IN ('AwaitingPatient', 'AccessReset') THEN NULL
                ELSE access_pin_protected
            END,
        expires_at_utc = @expires_at_utc,
        signed_at_utc = @signed_at_utc,
        ready_at_utc = @ready_at_utc,
        pulled_at_utc = @pulled_at_utc,
        last_checked_at_utc = GETUTCDATE(),
        next_retry_at_utc = NULL,
        retry_count = 0,
        failure_code = @failure_code,
        updated_at_utc = GETUTCDATE()
  WHERE id = @id;", connection)
                    command.Parameters.Add("@status", SqlDbType.VarChar, 30).Value = status.Status
                    command.Parameters.Add("@access_pin_protected", SqlDbType.VarBinary, 512).Value =
                        If(protectedPin Is Nothing, CType(DBNull.Value, Object), protectedPin)
                    AddNullableDate(command, "@expires_at_utc", status.ExpiresAtUtc)
                    AddNullableDate(command, "@signed_at_utc", status.SignedAtUtc)
                    AddNullableDate(command, "@ready_at_utc", status.ReadyAtUtc)
                    AddNullableDate(command, "@pulled_at_utc", status.PulledAtUtc)
                    command.Parameters.Add("@failure_code", SqlDbType.VarChar, 60).Value =
                        If(Not String.IsNullOrWhiteSpace(status.FailureCode), CType(SafeCodeValue(status.FailureCode), Object), DBNull.Value)
                    command.Parameters.Add("@id", SqlDbType.BigInt).Value = localId
                    command.ExecuteNonQuery()
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Counts a failed poll and pushes next_retry_at_utc out, so GetPending skips the row until
        ''' then. The status and the remote id are left unchanged.
        ''' </summary>
        Public Sub MarkRetry(localId As Long, safeCode As String)
            Using connection = Code.GetConnection(60)
                ' In an UPDATE, SQL Server evaluates the CASE against the value of retry_count
                ' before this increment. Example: a stored count of 4 gives a 2-minute delay and
                ' is raised to 5, and the next failure sees 5 and waits 10 minutes.
                Using command As New SqlCommand("UPDATE dbo.medical_signature_request
    SET retry_count = retry_count + 1,
        failure_code = @failure_code,
        last_checked_at_utc = GETUTCDATE(),
        next_retry_at_utc = DATEADD(MINUTE,
            CASE WHEN retry_count >= 5 THEN 10 ELSE 2 END,
            GETUTCDATE()),
        updated_at_utc = GETUTCDATE()
  WHERE id = @id;", connection)
                    command.Parameters.Add("@failure_code", SqlDbType.VarChar, 60).Value = SafeCodeValue(safeCode)
                    command.Parameters.Add("@id", SqlDbType.BigInt).Value = localId
                    command.ExecuteNonQuery()
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Stores the signed PDF and the evidence manifest for a request once, then marks the
        ''' request 'Downloaded'. Storing the same artifact again only repeats the status update.
        ''' </summary>
        Public Sub SaveArtifact(localRequest As MedicalSignatureRequestRecord, artifact As MedicalSignatureArtifact)
            Using connection = Code.GetConnection(60)
                Using transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)
                    Try
                        ' UPDLOCK with HOLDLOCK keeps a lock on the request_id range even when no
                        ' row exists yet. A concurrent save for the same request therefore waits
                        ' here instead of inserting a second document.
                        Using command As New SqlCommand("SELECT pdf_sha256, manifest_sha256
   FROM dbo.medical_signed_document WITH (UPDLOCK, HOLDLOCK)
  WHERE request_id = @request_id;", connection, transaction)
                            command.Parameters.Add("@request_id", SqlDbType.BigInt).Value = localRequest.Id
                            Using reader = command.ExecuteReader(CommandBehavior.SingleRow)
                                If reader.Read() Then
                                    Dim storedPdfHash = CType(reader("pdf_sha256"), Byte())
                                    Dim storedManifestHash = CType(reader("manifest_sha256"), Byte())
                                    ' A stored row with different hashes throws, and the outer
                                    ' Catch rolls back, so an artifact that has been saved is
                                    ' never replaced.
                                    If Not BytesEqual(storedPdfHash, artifact.PdfHash) OrElse
                                       Not BytesEqual(storedManifestHash, artifact.ManifestHash) Then
                                        Throw New InvalidOperationException("A different signed artifact is already stored for this request.")
                                    End If
                                    ' The reader must be closed before MarkDownloaded runs another
                                    ' command on the same connection. The early Return skips the
                                    ' audit entry that a first save writes.
                                    reader.Close()
                                    MarkDownloaded(connection, transaction, localRequest.Id)
                                    transaction.Commit()
                                    Return
                                End If
                            End Using
                        End Using

                        Using command As New SqlCommand("INSERT INTO dbo.medical_signed_document
    (request_id, provider_type, document_ref, branch_code, document_revision,
     pdf_data, pdf_sha256, pdf_size_bytes,
     evidence_manifest_gzip, manifest_sha256, original_document_sha256,
     signed_at_utc, created_at_utc)
VALUES
    (@request_id, @provider_type, @document_ref, @branch_code, @document_revision,
     @pdf_data, @pdf_sha256, @pdf_size_bytes,
     @manifest, @manifest_sha256, @original_hash,
     @signed_at_utc, GETUTCDATE());", connection, transaction)
                            command.Parameters.Add("@request_id", SqlDbType.BigInt).Value = localRequest.Id
                            command.Parameters.Add("@provider_type", SqlDbType.VarChar, 80).Value = localRequest.ProviderType
                            command.Parameters.Add("@document_ref", SqlDbType.VarChar, 100).Value = localRequest.DocumentRef
                            command.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = localRequest.BranchCode
                            command.Parameters.Add("@document_revision", SqlDbType.Int).Value = localRequest.DocumentRevision
                            command.Parameters.Add("@pdf_data", SqlDbType.VarBinary, -1).Value = artifact.PdfBytes
                            command.Parameters.Add("@pdf_sha256", SqlDbType.Binary, 32).Value = artifact.PdfHash
                            ' The size is taken from the byte array itself, so it always matches
                            ' the stored PDF data.
                            command.Parameters.Add("@pdf_size_bytes", SqlDbType.Int).Value = artifact.PdfBytes.Length
                            command.Parameters.Add("@manifest", SqlDbType.VarBinary, -1).Value = artifact.ManifestGzip
                            command.Parameters.Add("@manifest_sha256", SqlDbType.Binary, 32).Value = artifact.ManifestHash
                            command.Parameters.Add("@original_hash", SqlDbType.Binary, 32).Value = artifact.OriginalDocumentHash
                            AddNullableDate(command, "@signed_at_utc", artifact.SignedAtUtc)
                            command.ExecuteNonQuery()
                        End Using

                        ' The row insert, the status change and the audit entry commit or roll
                        ' back together.
                        MarkDownloaded(connection, transaction, localRequest.Id)
                        AppendAudit(connection, transaction, localRequest.Id, "ArtifactStored", "erp", Nothing)
                        transaction.Commit()
                    Catch ex As Exception
                        Try
                            transaction.Rollback()
                        Catch rollbackEx As Exception
                        End Try
                        Throw
                    End Try
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Marks a downloaded request as finished and clears its PIN. ISNULL keeps the time of the
        ''' first pull, so repeated calls change nothing else of note. Rows in any other status are
        ''' left as they are, without an error.
        ''' </summary>
        Public Sub MarkPulled(localId As Long)
            Using connection = Code.GetConnection(60)
                Using command As New SqlCommand("UPDATE dbo.medical_signature_request
    SET status = 'Pulled',
        access_pin_protected = NULL,
        pulled_at_utc = ISNULL(pulled_at_utc, GETUTCDATE()),
        next_retry_at_utc = NULL,
        failure_code = NULL,
        updated_at_utc = GETUTCDATE()
  WHERE id = @id AND status IN ('Downloaded', 'Pulled');", connection)
                    command.Parameters.Add("@id", SqlDbType.BigInt).Value = localId
                    command.ExecuteNonQuery()
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Cancels a submission that never reached the remote service. It throws when a remote id
        ''' already exists or the status has moved on. A cancelled row is not active, so
        ''' CreateOrGetSubmission can then start a new revision.
        ''' </summary>
        Public Sub AbandonLocalSubmission(localId As Long)
            Using connection = Code.GetConnection(60)
                Using command As New SqlCommand("UPDATE dbo.medical_signature_request
    SET status = 'Cancelled',
        access_pin_protected = NULL,
        next_retry_at_utc = NULL,
        failure_code = NULL,
        updated_at_utc = GETUTCDATE()
  WHERE id = @id
    AND remote_request_id IS NULL
    AND status IN ('Submitting', 'SubmissionFailed');", connection)
                    command.Parameters.Add("@id", SqlDbType.BigInt).Value = localId
                    If command.ExecuteNonQuery() <> 1 Then
                        Throw New InvalidOperationException("The local signature submission cannot be cancelled.")
                    End If
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Returns Nothing when no signed document row exists for the request or its data column is
        ''' NULL.
        ''' </summary>
        Public Function GetSignedPdf(localRequestId As Long) As Byte()
            Using connection = Code.GetConnection(60)
                Using command As New SqlCommand("SELECT pdf_data
   FROM dbo.medical_signed_document
  WHERE request_id = @request_id;", connection)
                    command.Parameters.Add("@request_id", SqlDbType.BigInt).Value = localRequestId
                    Dim result = command.ExecuteScalar()
                    If result Is Nothing OrElse result Is DBNull.Value Then
                        Return Nothing
                    End If
                    Return CType(result, Byte())
                End Using
            End Using
        End Function

        ''' <summary>
        ''' A Nothing record gives an empty string. Otherwise the stored protected PIN is
        ''' unprotected.
        ''' </summary>
        Public Function ReadPin(record As MedicalSignatureRequestRecord) As String
            If record Is Nothing Then
                Return String.Empty
            End If
            Return MedicalSignatureConfiguration.UnprotectTransientValue(record.AccessPinProtected)
        End Function

        ''' <summary>
        ''' Returns the newest row for the provider, document and branch, or Nothing. lockRow adds
        ''' range locks and is set only by CreateOrGetSubmission inside its serializable
        ''' transaction.
        ''' </summary>
        Private Shared Function FindLatestInternal(
            connection As SqlConnection,
            transaction As SqlTransaction,
            providerType As String,
            documentRef As String,
            branchCode As String,
            lockRow As Boolean
        ) As MedicalSignatureRequestRecord
            ' The lock hint is added to the SQL text as a fixed literal. It cannot be a parameter,
            ' and no caller input is placed in it.
            Dim lockClause = If(lockRow, " WITH (UPDLOCK, HOLDLOCK)", String.Empty)
            Dim sql = "SELECT TOP (1)
       id, provider_type, document_ref, branch_code, document_revision,
       remote_request_id, status, access_pin_protected, document_hash,
       idempotency_key, expires_at_utc, last_checked_at_utc,
       retry_count, failure_code
  FROM dbo.medical_signature_request" & lockClause & "
 WHERE provider_type = @provider_type
   AND document_ref = @document_ref
   AND branch_code = @branch_code
 ORDER BY document_revision DESC, id DESC;"

            Using command As New SqlCommand(sql, connection, transaction)
                command.Parameters.Add("@provider_type", SqlDbType.VarChar, 80).Value = providerType
                command.Parameters.Add("@document_ref", SqlDbType.VarChar, 100).Value = documentRef
                command.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = branchCode
                Using reader = command.ExecuteReader(CommandBehavior.SingleRow)
                    If Not reader.Read() Then
                        Return Nothing
                    End If
                    Return ReadRecord(reader)
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Reads one row by its key inside the caller's transaction, so it sees rows that the same
        ''' transaction has just inserted.
        ''' </summary>
        Private Shared Function FindByIdInternal(connection As SqlConnection, transaction As SqlTransaction, id As Long) As MedicalSignatureRequestRecord
            Using command As New SqlCommand("SELECT id, provider_type, document_ref, branch_code, document_revision,
        remote_request_id, status, access_pin_protected, document_hash,
        idempotency_key, expires_at_utc, last_checked_at_utc,
        retry_count, failure_code
   FROM dbo.medical_signature_request
  WHERE id = @id;", connection, transaction)
                command.Parameters.Add("@id", SqlDbType.BigInt).Value = id
                Using reader = command.ExecuteReader(CommandBehavior.SingleRow)
                    If Not reader.Read() Then
                        Return Nothing
                    End If
                    Return ReadRecord(reader)
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Maps one row to a record. Columns that can be NULL go through the Db helpers: strings
        ''' become empty and byte arrays become Nothing. An unsubmitted row therefore has an empty
        ''' RemoteRequestId rather than Nothing.
        ''' </summary>
        Private Shared Function ReadRecord(reader As IDataRecord) As MedicalSignatureRequestRecord
            Return New MedicalSignatureRequestRecord() With {
                .Id = Convert.ToInt64(reader("id")),
                .ProviderType = Convert.ToString(reader("provider_type")),
                .DocumentRef = Convert.ToString(reader("document_ref")),
                .BranchCode = Convert.ToString(reader("branch_code")),
                .DocumentRevision = Convert.ToInt32(reader("document_revision")),
                .RemoteRequestId = DbString(reader("remote_request_id")),
                .Status = DbString(reader("status")),
                .AccessPinProtected = DbBytes(reader("access_pin_protected")),
                .DocumentHash = DbBytes(reader("document_hash")),
                .IdempotencyKey = DbString(reader("idempotency_key")),
                .ExpiresAtUtc = DbDate(reader("expires_at_utc")),
                .LastCheckedAtUtc = DbDate(reader("last_checked_at_utc")),
                .RetryCount = Convert.ToInt32(reader("retry_count")),
                .FailureCode = DbString(reader("failure_code"))
            }
        End Function

        ''' <summary>
        ''' Clears the PIN and retry state when the signed artifact is stored locally. It runs
        ''' inside SaveArtifact's transaction and sets 'Downloaded' whatever the current status is.
        ''' </summary>
        Private Shared Sub MarkDownloaded(connection As SqlConnection, transaction As SqlTransaction, localId As Long)
            Using command As New SqlCommand("UPDATE dbo.medical_signature_request
    SET status = 'Downloaded',
        access_pin_protected = NULL,
        next_retry_at_utc = NULL,
        failure_code = NULL,
        updated_at_utc = GETUTCDATE()
  WHERE id = @id;", connection, transaction)
                command.Parameters.Add("@id", SqlDbType.BigInt).Value = localId
                command.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>
        ''' Writes one audit event inside the caller's transaction. Blank details are stored as
        ''' NULL.
        ''' </summary>
        Private Shared Sub AppendAudit(
            connection As SqlConnection,
            transaction As SqlTransaction,
            requestId As Long,
            eventType As String,
            actorType As String,
            safeDetails As String
        )
            Using command As New SqlCommand("INSERT INTO dbo.medical_signature_audit
    (request_id, event_type, actor_type, safe_details, occurred_at_utc)
VALUES
    (@request_id, @event_type, @actor_type, @safe_details, GETUTCDATE());", connection, transaction)
                command.Parameters.Add("@request_id", SqlDbType.BigInt).Value = requestId
                command.Parameters.Add("@event_type", SqlDbType.VarChar, 60).Value = eventType
                command.Parameters.Add("@actor_type", SqlDbType.VarChar, 30).Value = actorType
                command.Parameters.Add("@safe_details", SqlDbType.NVarChar, 400).Value =
                    If(Not String.IsNullOrWhiteSpace(safeDetails), CType(safeDetails, Object), DBNull.Value)
                command.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>
        ''' Adds a datetime parameter. A value without HasValue is sent as DBNull.
        ''' </summary>
        Private Shared Sub AddNullableDate(command As SqlCommand, name As String, value As DateTime?)
            command.Parameters.Add(name, SqlDbType.DateTime).Value =
                If(value.HasValue, CType(value.Value, Object), DBNull.Value)
        End Sub

        Private Shared Function IsActive(status As String) As Boolean
            ' The match ignores case, so 'signed' counts as active just as 'Signed' does.
            Return ActiveStatuses.Any(Function(value) String.Equals(value, status, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>
        ''' Returns False when either array is Nothing or the lengths differ. Otherwise it ORs the
        ''' XOR of every byte pair, so the loop always reads every byte and the result is 0 only if
        ''' all of them match.
        ''' </summary>
        Private Shared Function BytesEqual(left As Byte(), right As Byte()) As Boolean
            If left Is Nothing OrElse right Is Nothing OrElse left.Length <> right.Length Then
                Return False
            End If
            Dim difference As Integer = 0
            For index = 0 To left.Length - 1
                difference = difference Or (left(index) Xor right(index))
            Next
            Return difference = 0
        End Function

        Private Shared Function DbString(value As Object) As String
            If value Is Nothing OrElse value Is DBNull.Value Then
                Return String.Empty
            End If
            Return Convert.ToString(value)
        End Function

        Private Shared Function DbBytes(value As Object) As Byte()
            If value Is Nothing OrElse value Is DBNull.Value Then
                Return Nothing
            End If
            Return CType(value, Byte())
        End Function

        ''' <summary>
        ''' SQL datetime values carry no kind, so they are marked UTC here to match the _utc columns
        ''' they come from.
        ''' </summary>
        Private Shared Function DbDate(value As Object) As DateTime?
            If value Is Nothing OrElse value Is DBNull.Value Then
                Return Nothing
            End If
            Return DateTime.SpecifyKind(Convert.ToDateTime(value), DateTimeKind.Utc)
        End Function

        ''' <summary>
        ''' Turns a code into an uppercase token of letters, digits, '_' and '-'. Every other
        ''' character becomes '_', and the result is cut to 60 characters to fit the VarChar(60)
        ''' parameter.
        ''' </summary>
        Private Shared Function SafeCodeValue(value As String) As String
            If String.IsNullOrWhiteSpace(value) Then
                Return "UNKNOWN"
            End If
            Dim safe = Regex.Replace(value.ToUpperInvariant(), "[^A-Z0-9_-]", "_")
            Return safe.Substring(0, Math.Min(60, safe.Length))
        End Function
    End Class
End Namespace
