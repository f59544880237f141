' Manages the full life of a remote signature request for a medical document. It renders and
' hashes a snapshot, records the submission through the repository, and calls the remote API to
' create, poll, reset or cancel the request. It also downloads and verifies the signed artifact
' and opens the stored PDF. RequestAsync hands over to RefreshAsync once a record already has a
' remote ID. RefreshAsync either acknowledges a record already marked Downloaded or fetches the
' status and, when the artifact is ready, runs PullAndAcknowledgeAsync, which checks the bundle
' with ParseArtifact before saving and acknowledging it. The API-calling methods each open their
' own client from freshly loaded configuration, and they return the repository's latest record
' rather than the one passed in.
Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Threading
Imports System.Threading.Tasks
Imports Newtonsoft.Json.Linq

Namespace MedicalSignatures
Public NotInheritable Class MedicalSignatureCoordinator
    ''' <summary>
    ''' Every persistence step goes through this repository, so all methods read and update the same
    ''' stored records.
    ''' </summary>
    Private ReadOnly repository As MedicalSignatureRepository

    ''' <summary>
    ''' Passing no repository builds a default one.
    ''' </summary>
    Public Sub New(Optional value As MedicalSignatureRepository = Nothing)
        repository = If(value, New MedicalSignatureRepository())
    End Sub

    ''' <summary>
    ''' Needs a selected record whose signed PDF is already stored, and throws
    ''' InvalidOperationException otherwise.
    ''' </summary>
    Public Sub OpenSignedPdf(ByVal record As MedicalSignatureRequestRecord)
        If record Is Nothing Then Throw New InvalidOperationException("No signed medical document is selected.")
        Dim pdf As Byte() = repository.GetSignedPdf(record.Id)
        If pdf Is Nothing OrElse pdf.Length = 0 Then Throw New InvalidOperationException("The signed PDF has not been downloaded yet.")

        Dim folder As String = Path.Combine(Path.GetTempPath(), "GreenTech", "MedicalSignature")
        Directory.CreateDirectory(folder)
        ' Clearing out old files first keeps the temp folder from growing with each open. The file
        ' written below is newer than the cutoff, so it is not removed.
        CleanupTemporaryFiles(folder)
        ' Any character other than letters, digits, dot, underscore or hyphen becomes an
        ' underscore, so path separators cannot get into the name. For example, "A/12 B" at
        ' revision 3 becomes "A_12_B-signed-r3.pdf", and opening it again overwrites that same
        ' file.
        Dim fileName As String = Text.RegularExpressions.Regex.Replace(record.DocumentRef, "[^A-Za-z0-9._-]", "_")
        Dim filePath As String = Path.Combine(folder, fileName & "-signed-r" & record.DocumentRevision.ToString(CultureInfo.InvariantCulture) & ".pdf")
        File.WriteAllBytes(filePath, pdf)
        ' UseShellExecute lets the operating system open the PDF in its associated viewer instead
        ' of running it as a program.
        Process.Start(New ProcessStartInfo(filePath) With {.UseShellExecute = True})
    End Sub
    ''' <summary>
    ''' The bundle layout is an 8-byte marker, then two big-endian 32-bit lengths at offsets 8 and
    ''' 12, then the gzip manifest, then the PDF bytes. Any mismatch throws InvalidDataException, so
    ''' nothing invalid reaches the repository.
    ''' </summary>
    Private Shared Function ParseArtifact(ByVal record As MedicalSignatureRequestRecord,
                                          ByVal status As MedicalSignatureStatus,
                                          ByVal bundle As Byte()) As MedicalSignatureArtifact
        ' Seven ASCII characters plus a null make 8 bytes, which fill offsets 0 to 7 ahead of the
        ' two length fields.
        Dim magic As Byte() = Encoding.ASCII.GetBytes("GTMDSA1" & vbNullChar)
        If bundle Is Nothing OrElse bundle.Length < 16 OrElse Not BytesEqual(SubBytes(bundle, 0, magic.Length), magic) Then _
            Throw New InvalidDataException("The signed artifact format is invalid.")
        Dim manifestLength As Integer = ReadNetworkInt32(bundle, 8)
        Dim pdfLength As Integer = ReadNetworkInt32(bundle, 12)
        ' The manifest may be at most 1 MiB compressed and the PDF at most 5 MiB, and the 16-byte
        ' header plus both parts must equal the bundle length exactly. For example, a manifest of
        ' 300 and a PDF of 10000 require 10316 bytes. The 16L makes the sum Long, so it cannot
        ' overflow, and lengths read as negative fail the positive checks.
        If manifestLength <= 0 OrElse manifestLength > 1048576 OrElse pdfLength <= 0 OrElse pdfLength > 5242880 OrElse
           16L + manifestLength + pdfLength <> bundle.Length Then Throw New InvalidDataException("The signed artifact size is invalid.")
        Dim manifestGzip As Byte() = SubBytes(bundle, 16, manifestLength)
        Dim pdfBytes As Byte() = SubBytes(bundle, 16 + manifestLength, pdfLength)
        Dim manifestJson As String = DecompressUtf8(manifestGzip)
        Dim manifest As JObject = JObject.Parse(manifestJson)
        ' The manifest's request ID must match the record's remote ID, ignoring case, so an
        ' artifact belonging to another request is rejected.
        If Not String.Equals(Convert.ToString(CObj(manifest("requestId"))), record.RemoteRequestId, StringComparison.OrdinalIgnoreCase) Then _
            Throw New InvalidDataException("The signed artifact request ID does not match.")
        Dim pdfHash As Byte() = MedicalSignatureCrypto.Sha256(pdfBytes)
        ' HexToBytes throws if a hash field is missing or malformed, so a manifest without either
        ' hash fails here.
        Dim manifestPdfHash As Byte() = HexToBytes(Convert.ToString(CObj(manifest("signedPdfSha256"))))
        Dim originalHash As Byte() = HexToBytes(Convert.ToString(CObj(manifest("originalDocumentSha256"))))
        ' The PDF must hash to the value in the manifest, and the manifest's original hash must
        ' equal the snapshot hash stored when the request was made in RequestAsync.
        If Not BytesEqual(pdfHash, manifestPdfHash) OrElse Not BytesEqual(originalHash, record.DocumentHash) Then _
            Throw New InvalidDataException("The signed artifact integrity check failed.")
        Return New MedicalSignatureArtifact() With {
            .PdfBytes = pdfBytes,
            .PdfHash = pdfHash,
            .ManifestGzip = manifestGzip,
            .ManifestHash = MedicalSignatureCrypto.Sha256(manifestGzip),
            .OriginalDocumentHash = originalHash,
            .SignedAtUtc = status.SignedAtUtc
        }
    End Function
    ''' <summary>
    ''' The whole manifest is decompressed into memory first, and only then is a result over 1 MiB
    ''' rejected.
    ''' </summary>
    Private Shared Function DecompressUtf8(ByVal value As Byte()) As String
        Using input As New MemoryStream(value), gzip As New GZipStream(input, CompressionMode.Decompress), output As New MemoryStream()
            gzip.CopyTo(output)
            If output.Length > 1048576L Then Throw New InvalidDataException("The evidence manifest is too large.")
            Return Encoding.UTF8.GetString(output.ToArray())
        End Using
    End Function

    Private Shared Function ReadNetworkInt32(ByVal bytes As Byte(), ByVal offset As Integer) As Integer
        ' The value is read big-endian: bytes 00 00 01 2C give 300. A first byte of 0x80 or more
        ' gives a negative result.
        Return (CInt(bytes(offset)) << 24) Or (CInt(bytes(offset + 1)) << 16) Or (CInt(bytes(offset + 2)) << 8) Or CInt(bytes(offset + 3))
    End Function

    Private Shared Function SubBytes(ByVal bytes As Byte(), ByVal offset As Integer, ByVal length As Integer) As Byte()
        Dim result(length - 1) As Byte
        Buffer.BlockCopy(bytes, offset, result, 0, length)
        Return result
    End Function

    Private Shared Function HexToBytes(ByVal value As String) As Byte()
        ' Exactly 64 hex digits of either case are required, which decode to the 32 bytes of a
        ' SHA-256 hash.
        If String.IsNullOrWhiteSpace(value) OrElse value.Length <> 64 OrElse Not Text.RegularExpressions.Regex.IsMatch(value, "^[A-Fa-f0-9]{64}$") Then _
            Throw New InvalidDataException("The signed artifact contains an invalid hash.")
        Dim result(31) As Byte
        For index As Integer = 0 To result.Length - 1
            result(index) = Convert.ToByte(value.Substring(index * 2, 2), 16)
        Next
        Return result
    End Function
    ''' <summary>
    ''' Returns False for a null input or unequal lengths. Otherwise it ORs the XOR of every byte
    ''' pair and scans the full length instead of stopping at the first difference.
    ''' </summary>
    Private Shared Function BytesEqual(ByVal left As Byte(), ByVal right As Byte()) As Boolean
        If left Is Nothing OrElse right Is Nothing OrElse left.Length <> right.Length Then Return False
        Dim difference As Integer = 0
        For index As Integer = 0 To left.Length - 1
            difference = difference Or (left(index) Xor right(index))
        Next

        Return difference = 0
    End Function
    ''' <summary>
    ''' Used by ResetAccessAsync and CancelAsync, which need an existing remote request ID.
    ''' </summary>
    Private Shared Sub RequireRemoteRequest(ByVal record As MedicalSignatureRequestRecord)
        If record Is Nothing OrElse String.IsNullOrWhiteSpace(record.RemoteRequestId) Then Throw New InvalidOperationException("No active signature request is selected.")
    End Sub

    Private Shared Sub CleanupTemporaryFiles(ByVal folder As String)
        For Each path As String In Directory.EnumerateFiles(folder, "*.pdf")
            Try
                ' Deletes PDFs last written more than a day ago. An error on one file is swallowed
                ' so the loop carries on with the rest.
                If File.GetLastWriteTimeUtc(path) < DateTime.UtcNow.AddDays(-1) Then File.Delete(path)
            Catch
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Rejects an unsaved document, a blank render or content that fails the document policy before
    ''' anything is written to the repository.
    ''' </summary>
    Public Async Function RequestAsync(ByVal provider As IMedicalSignatureDocumentProvider, ByVal cancellationToken As CancellationToken) As Task(Of MedicalSignatureRequestRecord)
        If provider Is Nothing Then Throw New ArgumentNullException(NameOf(provider))
        If String.IsNullOrWhiteSpace(provider.DocumentReference) Then Throw New InvalidOperationException("Save the medical document before requesting a signature.")

        Dim type As String = String.Empty
        Dim html As String = provider.RenderSnapshot(type)
        If String.IsNullOrWhiteSpace(html) Then Throw New InvalidOperationException("The medical document could not be rendered for signature.")
        MedicalSignatureDocumentPolicy.Validate(html)
        ' A type still blank after rendering is sent as "unknown".
        If String.IsNullOrWhiteSpace(type) Then type = "unknown"
        Dim snapshot As Byte() = Encoding.UTF8.GetBytes(html)
        ' The hash covers the exact UTF-8 bytes later sent as html. ParseArtifact compares it with
        ' the manifest's original-document hash.
        Dim documentHash As Byte() = MedicalSignatureCrypto.Sha256(snapshot)
        ' The lambda builds the idempotency key from the revision the repository picks. It is the
        ' SHA-256 hex of provider type, branch, document reference, revision and snapshot hash
        ' joined by "|". The same content at the same revision therefore always yields the same
        ' key for CreateAsync.
        Dim record As MedicalSignatureRequestRecord = repository.CreateOrGetSubmission(provider.ProviderType, provider.DocumentReference,
                                                                                       provider.BranchCode, documentHash,
                                                                                       Function(revision As Integer) MedicalSignatureCrypto.Sha256Hex(Encoding.UTF8.GetBytes(
                                                                                           String.Join("|", provider.ProviderType, provider.BranchCode, provider.DocumentReference,
                                                                                                       revision.ToString(CultureInfo.InvariantCulture), MedicalSignatureCrypto.Sha256Hex(snapshot)))))
        ' A record that already has a remote ID is not created again; it is refreshed instead.
        If Not String.IsNullOrWhiteSpace(record.RemoteRequestId) Then Return Await RefreshAsync(record, cancellationToken).ConfigureAwait(False)

        Dim status As MedicalSignatureStatus
        Dim apiFailure As MedicalSignatureApiException
        Try
            Using api As New MedicalSignatureApiClient(MedicalSignatureConfiguration.Load())
                status = Await api.CreateAsync(provider.ProviderType, provider.DocumentReference, record.DocumentRevision, type, html, record.IdempotencyKey, cancellationToken).ConfigureAwait(False)
                ' When the service asks for an access reset or returns no PIN, a reset is done at
                ' once and its status replaces the creation status.
                If status.AccessResetRequired OrElse String.IsNullOrWhiteSpace(status.Pin) _
                  Then status = Await api.ResetAccessAsync(status.RequestId, cancellationToken).ConfigureAwait(False)
            End Using
            repository.MarkSubmitted(record.Id, status)
            Return repository.FindLatest(provider.ProviderType, provider.DocumentReference, provider.BranchCode)
        Catch ex As MedicalSignatureApiException
            apiFailure = ex
            ' The failure code is stored, and then the original exception is rethrown to the
            ' caller.
            repository.MarkSubmissionFailed(record.Id, apiFailure.ErrorCode)
            Throw
        Catch
            ' Any non-API error is stored under a fixed code and also rethrown.
            repository.MarkSubmissionFailed(record.Id, "NETWORK_OR_CLIENT_ERROR")
            Throw
        End Try
    End Function
    ''' <summary>
    ''' A null record or one without a remote ID is returned unchanged, with no API call.
    ''' </summary>
    Public Async Function RefreshAsync(ByVal record As MedicalSignatureRequestRecord, ByVal cancellationToken As CancellationToken) As Task(Of MedicalSignatureRequestRecord)
        If record Is Nothing OrElse String.IsNullOrWhiteSpace(record.RemoteRequestId) Then Return record
        Dim status As MedicalSignatureStatus
        Dim apiFailure As MedicalSignatureApiException
        Try
            Using api As New MedicalSignatureApiClient(MedicalSignatureConfiguration.Load())
                ' A record already marked Downloaded is only acknowledged and marked pulled. No
                ' status fetch or second download happens.
                If String.Equals(record.Status, "Downloaded", StringComparison.OrdinalIgnoreCase) Then
                    Await api.AcknowledgeAsync(record.RemoteRequestId, cancellationToken).ConfigureAwait(False)
                    repository.MarkPulled(record.Id)
                Else
                    status = Await api.GetStatusAsync(record.RemoteRequestId, cancellationToken).ConfigureAwait(False)
                    repository.ApplyRemoteStatus(record.Id, status)
                    ' Any one of these three signals triggers a download and acknowledgement using
                    ' the same client.
                    If status.ArtifactReady OrElse String.Equals(status.Status, "ReadyToPull", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(status.Status, "Pulled", StringComparison.OrdinalIgnoreCase) Then _
                        Await PullAndAcknowledgeAsync(record, status, api, cancellationToken).ConfigureAwait(False)
                End If
            End Using
        Catch ex As MedicalSignatureApiException
            apiFailure = ex
            ' Refresh failures mark the record for retry with the error code and then rethrow.
            repository.MarkRetry(record.Id, apiFailure.ErrorCode)
            Throw
        Catch
            repository.MarkRetry(record.Id, "REFRESH_FAILED")
            Throw
        End Try
        ' The latest record is re-read so the caller sees changes saved during the refresh.
        Return repository.FindLatest(record.ProviderType, record.DocumentRef, record.BranchCode)
    End Function
    Public Async Function ResetAccessAsync(ByVal record As MedicalSignatureRequestRecord, ByVal cancellationToken As CancellationToken) As Task(Of MedicalSignatureRequestRecord)
        RequireRemoteRequest(record)
        Dim status As MedicalSignatureStatus
        ' There is no catch here, so an API failure propagates without a failure being recorded in
        ' the repository.
        Using api As New MedicalSignatureApiClient(MedicalSignatureConfiguration.Load())
            status = Await api.ResetAccessAsync(record.RemoteRequestId, cancellationToken).ConfigureAwait(False)
            repository.ApplyRemoteStatus(record.Id, status)
        End Using

        Return repository.FindLatest(record.ProviderType, record.DocumentRef, record.BranchCode)
    End Function
    Public Async Function CancelAsync(ByVal record As MedicalSignatureRequestRecord, ByVal cancellationToken As CancellationToken) As Task(Of MedicalSignatureRequestRecord)
        RequireRemoteRequest(record)
        Dim status As MedicalSignatureStatus
        Using api As New MedicalSignatureApiClient(MedicalSignatureConfiguration.Load())
            ' The status the service returns after cancelling is stored as given.
            status = Await api.CancelAsync(record.RemoteRequestId, cancellationToken).ConfigureAwait(False)
            repository.ApplyRemoteStatus(record.Id, status)
        End Using

        Return repository.FindLatest(record.ProviderType, record.DocumentRef, record.BranchCode)
    End Function
    ''' <summary>
    ''' The order is download, verify, save, acknowledge, mark pulled. If verification throws,
    ''' nothing is saved or acknowledged. The artifact is stored locally before the service is told
    ''' it was received.
    ''' </summary>
    Private Async Function PullAndAcknowledgeAsync(ByVal record As MedicalSignatureRequestRecord,
                                                   ByVal status As MedicalSignatureStatus,
                                                   ByVal api As MedicalSignatureApiClient,
                                                   ByVal cancellationToken As CancellationToken) As Task
        Dim bundle As Byte() = Await api.DownloadArtifactAsync(record.RemoteRequestId, cancellationToken).ConfigureAwait(False)
        Dim artifact As MedicalSignatureArtifact = ParseArtifact(record, status, bundle)
        repository.SaveArtifact(record, artifact)
        Await api.AcknowledgeAsync(record.RemoteRequestId, cancellationToken).ConfigureAwait(False)
        repository.MarkPulled(record.Id)
    End Function
End Class
End Namespace
