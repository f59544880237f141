' Reads menu rows from SQL Server, uploads them in JSON chunks to a chunk endpoint, asks a
' finalize endpoint to commit the import, and then uploads item images one by one as multipart
' posts. StartUpload runs this on a background task and reports through ProgressChanged and
' Completed. Progress is reported in bands: reading runs 0–45, chunk posts 45–70, finalize 75, and
' images 80–100. Image values held as base64 or data URIs are first written to a per-request temp
' folder, which is deleted when the run ends. Every HTTP call goes through one retry wrapper and
' one response check.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text
Imports System.Threading
Imports System.Web.Script.Serialization

Public NotInheritable Class MenuSyncUploader
    ''' <summary>
    ''' Only one run is tracked at a time: StartUpload cancels and replaces this source, and Cancel
    ''' clears it to Nothing.
    ''' </summary>
    Private _cts As CancellationTokenSource

    ''' <summary>
    ''' Both events are raised from a thread-pool thread, not the caller's thread, so UI handlers
    ''' must marshal back themselves.
    ''' </summary>
    Public Event ProgressChanged(percent As Integer, status As String)
    Public Event Completed(success As Boolean, message As String)

    ''' <summary>
    ''' Returns at once; the work continues on a background task, and the outcome arrives only
    ''' through Completed, with any error turned into its message.
    ''' </summary>
    Public Sub StartUpload(
        companyKey As String,
        deviceRef As String,
        Optional requestId As String = Nothing,
        Optional endpoint As String = "https://menu-sync.example/app/version1001/ws-server/menu/import_chunk.php",
        Optional finalizeEndpoint As String = "https://menu-sync.example/app/version1001/ws-server/menu/finalize_import.php",
        Optional imageEndpoint As String = "https://menu-sync.example/app/version1001/ws-server/menu/upload_menu_image.php",
        Optional chunkSize As Integer = 500
    )
        ' A blank id is replaced by local time plus a GUID, e.g. "menu-20240101120000-<32 hex
        ' chars>". The same id also names the temp image folder.
        If String.IsNullOrWhiteSpace(requestId) Then
            requestId = "menu-" & DateTime.Now.ToString("yyyyMMddHHmmss") & "-" & Guid.NewGuid().ToString("N")
        End If
        ' A zero or negative size would make the chunk test and the totalChunks division
        ' meaningless, so it falls back to 500 rows.
        If chunkSize <= 0 Then chunkSize = 500

        ' Cancels any earlier run before the new token source is created, so two uploads never
        ' share one source.
        Cancel()
        _cts = New CancellationTokenSource()
        Dim token = _cts.Token

        ' Trimmed copies are captured for the lambda, so null arguments become empty strings,
        ' which SyncMenuAsync then rejects by name.
        Dim safeRequestId = requestId.Trim()
        Dim safeCompanyKey = (If(companyKey, "")).Trim()
        Dim safeDeviceRef = (If(deviceRef, "")).Trim()
        Dim safeEndpoint = (If(endpoint, "")).Trim()
        Dim safeFinalizeEndpoint = (If(finalizeEndpoint, "")).Trim()
        Dim safeImageEndpoint = (If(imageEndpoint, "")).Trim()
        Dim safeChunkSize = chunkSize

        ' Fire-and-forget: nothing awaits this task, so every exception must be caught inside it.
        Task.Run(Async Function()
                     Try
                         RaiseEvent ProgressChanged(0, "Preparing upload...")

                         Dim resultMessage = Await SyncMenuAsync(
                             companyKey:=safeCompanyKey,
                             requestId:=safeRequestId,
                             deviceRef:=safeDeviceRef,
                             dataEndpoint:=safeEndpoint,
                             finalizeEndpoint:=safeFinalizeEndpoint,
                             imageEndpoint:=safeImageEndpoint,
                             chunkSize:=safeChunkSize,
                             progress:=Sub(p, s) RaiseEvent ProgressChanged(p, s),
                             ct:=token
                         ).ConfigureAwait(False)

                         RaiseEvent Completed(True, resultMessage)

                     Catch ex As OperationCanceledException
                         ' Cancellation from any stage, including the database reads, ends here
                         ' rather than in the general handler.
                         RaiseEvent Completed(False, "Upload cancelled.")
                     Catch ex As Exception
                         ' Errors from the retry wrapper arrive here already prefixed with the
                         ' operation name and chunk number.
                         RaiseEvent Completed(False, ex.Message)
                     End Try
                 End Function)
    End Sub

    ''' <summary>
    ''' Disposing right after Cancel is allowed because the running task holds only the
    ''' already-cancelled token. Errors are swallowed, and the field is always reset in Finally.
    ''' </summary>
    Public Sub Cancel()
        Try
            If _cts IsNot Nothing Then
                _cts.Cancel()
                _cts.Dispose()
            End If
        Catch
        Finally
            _cts = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same three checks to every endpoint reply: the HTTP status must be a success,
    ''' the body must be a JSON object, and that object must carry a true "ok".
    ''' </summary>
    Private Shared Sub EnsureJsonOk(resp As HttpResponseMessage, serializer As JavaScriptSerializer, body As String, operationName As String)
        If Not resp.IsSuccessStatusCode Then
            Throw New Exception(operationName & " HTTP " & CInt(resp.StatusCode).ToString() & ": " & body)
        End If

        ' A JSON array or scalar deserializes to something other than a dictionary, so it also
        ' ends in the invalid-JSON error.
        Dim obj = TryCast(serializer.DeserializeObject(body), Dictionary(Of String, Object))
        If obj Is Nothing Then
            Throw New Exception(operationName & " returned invalid JSON.")
        End If

        ' A missing "ok" counts as false. Convert.ToBoolean accepts true, "true" or a nonzero
        ' number.
        Dim okValue = obj.ContainsKey("ok") AndAlso Convert.ToBoolean(obj("ok"))
        If Not okValue Then
            Dim err = If(obj.ContainsKey("error"), Convert.ToString(obj("error")), "UNKNOWN_ERROR")
            Throw New Exception(operationName & " failed: " & err)
        End If
    End Sub

    ''' <summary>
    ''' Turns a stored image value into an existing absolute file path, or returns "" so the caller
    ''' skips the image. HTTP URLs also give "", because they are sent inline in the rows instead.
    ''' </summary>
    Private Shared Function ResolveImageUploadPath(rawPath As String) As String
        If String.IsNullOrWhiteSpace(rawPath) Then Return ""

        Dim trimmed = rawPath.Trim()
        If IsHttpUrl(trimmed) Then
            Return ""
        End If

        Dim candidates As New List(Of String) From {trimmed}

        ' A relative value is tried as given (against the current directory), then under the
        ' application startup folder, then under Environment.CurrentDirectory. The first file
        ' found wins.
        If Not Path.IsPathRooted(trimmed) Then
            candidates.Add(Path.Combine(Application.StartupPath, trimmed))
            candidates.Add(Path.Combine(Environment.CurrentDirectory, trimmed))
        End If

        For Each candidate In candidates
            Try
                If File.Exists(candidate) Then
                    Return Path.GetFullPath(candidate)
                End If
            Catch
            End Try
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Immutable pairing of an item code with the file to upload for it; rebuilt with the resolved
    ''' path before each upload.
    ''' </summary>
    Private NotInheritable Class MenuImageCandidate
        Public Sub New(itemCode As String, filePath As String)
            Me.ItemCode = itemCode
            Me.FilePath = filePath
        End Sub

        Public ReadOnly Property ItemCode As String
        Public ReadOnly Property FilePath As String
    End Class

    ''' <summary>
    ''' Returns Nothing when there is nothing to upload separately. For a value that is neither HTTP
    ''' nor base64, the path is kept as given and is not checked until the image phase.
    ''' </summary>
    Private Shared Function PrepareImageCandidate(
        itemCode As String,
        rawImageValue As String,
        tempImageFolder As String
    ) As MenuImageCandidate

        If String.IsNullOrWhiteSpace(itemCode) OrElse String.IsNullOrWhiteSpace(rawImageValue) Then
            Return Nothing
        End If

        Dim value = rawImageValue.Trim()

        ' Don't upload HTTP images by default because server import_chunk will download them.
        If IsHttpUrl(value) Then
            Return Nothing
        End If

        ' If image is stored as base64 or data URI in SQL, save it to temp file then upload.
        If IsBase64LikeImage(value) Then
            Dim savedPath = SaveBase64ImageToTemp(itemCode, value, tempImageFolder)

            If Not String.IsNullOrWhiteSpace(savedPath) Then
                Return New MenuImageCandidate(itemCode, savedPath)
            End If

            ' A base64 value that cannot be decoded or written yields no candidate, so
            ' SyncMenuAsync may try again on a later row with the same item code.
            Return Nothing
        End If

        Return New MenuImageCandidate(itemCode, value)
    End Function


    ''' <summary>
    ''' The folder sits on the user's desktop and is named after the request id, so it is unique per
    ''' run as long as ids are unique.
    ''' </summary>
    Private Shared Function CreateTempImageFolder(requestId As String) As String
        Dim desktopPath = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        Dim folder = Path.Combine(desktopPath, "MaxMenuUploadTemp", requestId)

        If Not Directory.Exists(folder) Then
            Directory.CreateDirectory(folder)
        End If

        Return folder
    End Function

    ''' <summary>
    ''' Deletes recursively. Failures such as a locked file are swallowed, which can leave the
    ''' folder behind.
    ''' </summary>
    Private Shared Sub TryDeleteDirectory(path As String)
        If String.IsNullOrWhiteSpace(path) OrElse Not Directory.Exists(path) Then
            Return
        End If

        Try
            Directory.Delete(path, True)
        Catch
        End Try
    End Sub

    Private Shared Function IsHttpUrl(value As String) As Boolean
        If String.IsNullOrWhiteSpace(value) Then Return False

        Return value.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse
           value.StartsWith("https://", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' A data URI always counts as an image. Any other text counts only if it looks like raw
    ''' base64.
    ''' </summary>
    Private Shared Function IsBase64LikeImage(value As String) As Boolean
        If String.IsNullOrWhiteSpace(value) Then Return False

        Dim cleanValue = value.Trim()

        If cleanValue.StartsWith("data:image/", StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If

        ' A Windows path such as "C:\img\a.jpg" fails this check or the character check, because
        ' ':' and '\' are not base64 characters. A 130-character string fails because 130 Mod 4 =
        ' 2.
        If cleanValue.Length < 128 OrElse cleanValue.Length Mod 4 <> 0 Then
            Return False
        End If

        For Each c As Char In cleanValue
            If Not (Char.IsLetterOrDigit(c) OrElse c = "+"c OrElse c = "/"c OrElse c = "="c OrElse Char.IsWhiteSpace(c)) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Decodes the image and writes it under the temp folder, returning its path. Any failure,
    ''' including malformed base64, returns "" instead of throwing.
    ''' </summary>
    Private Shared Function SaveBase64ImageToTemp(
        itemCode As String,
        rawImageValue As String,
        tempImageFolder As String
    ) As String

        Try
            Dim value = rawImageValue.Trim()
            Dim base64Data = value
            Dim extension = "jpg"

            If value.StartsWith("data:image/", StringComparison.OrdinalIgnoreCase) Then
                Dim commaIndex = value.IndexOf(","c)

                ' A comma at index 0 or no comma at all means there is no header/data split to
                ' use.
                If commaIndex <= 0 Then
                    Return ""
                End If

                Dim header = value.Substring(0, commaIndex)
                base64Data = value.Substring(commaIndex + 1)

                ' The MIME type in the header picks the extension. For "data:image/png;base64"
                ' this gives "png", while jpeg or unlisted types keep "jpg".
                If header.IndexOf("png", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    extension = "png"
                ElseIf header.IndexOf("webp", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    extension = "webp"
                ElseIf header.IndexOf("gif", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    extension = "gif"
                ElseIf header.IndexOf("bmp", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    extension = "bmp"
                End If
            End If

            ' Line breaks from wrapped base64 are removed before decoding; other embedded
            ' whitespace is left to Convert.FromBase64String.
            base64Data = base64Data.Replace(vbCr, "").Replace(vbLf, "").Trim()

            Dim bytes = Convert.FromBase64String(base64Data)

            If bytes Is Nothing OrElse bytes.Length = 0 Then
                Return ""
            End If

            ' Only an undecided "jpg" is checked against the bytes, so raw base64 can still end up
            ' named .png, .gif and so on.
            If extension = "jpg" Then
                extension = DetectImageExtension(bytes, extension)
            End If

            Dim safeCode = MakeSafeFileName(itemCode)
            ' A GUID suffix keeps files distinct even when two item codes sanitize to the same
            ' name.
            Dim fileName = safeCode & "_" & Guid.NewGuid().ToString("N") & "." & extension
            Dim filePath = Path.Combine(tempImageFolder, fileName)

            File.WriteAllBytes(filePath, bytes)

            Return filePath
        Catch
            Return ""
        End Try
    End Function

    Private Shared Function DetectImageExtension(bytes As Byte(), fallbackExtension As String) As String
        ' At least 12 bytes are needed because the last check reads offsets 8–11. Checks run in
        ' order, and the first match wins.
        If bytes Is Nothing OrElse bytes.Length < 12 Then
            Return fallbackExtension
        End If

        ' PNG
        If bytes(0) = &H89 AndAlso bytes(1) = &H50 AndAlso bytes(2) = &H4E AndAlso bytes(3) = &H47 Then
            Return "png"
        End If

        ' JPG
        If bytes(0) = &HFF AndAlso bytes(1) = &HD8 Then
            Return "jpg"
        End If

        ' GIF
        If bytes(0) = &H47 AndAlso bytes(1) = &H49 AndAlso bytes(2) = &H46 Then
            Return "gif"
        End If

        ' BMP
        If bytes(0) = &H42 AndAlso bytes(1) = &H4D Then
            Return "bmp"
        End If

        ' WEBP
        If bytes(8) = &H57 AndAlso bytes(9) = &H45 AndAlso bytes(10) = &H42 AndAlso bytes(11) = &H50 Then
            Return "webp"
        End If

        Return fallbackExtension
    End Function

    ''' <summary>
    ''' Each invalid file-name character becomes '_'. For example, "A/B" becomes "A_B", and a blank
    ''' code becomes "item".
    ''' </summary>
    Private Shared Function MakeSafeFileName(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return "item"

        Dim result = value.Trim()
        Dim invalidChars = Path.GetInvalidFileNameChars()

        For Each c In invalidChars
            result = result.Replace(c, "_"c)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Extensions are compared lower-case, so ".PNG" maps too. No extension or an unknown one is
    ''' sent as application/octet-stream.
    ''' </summary>
    Private Shared Function GetMimeType(filePath As String) As String
        Dim ext = Path.GetExtension(filePath).ToLowerInvariant()

        Select Case ext
            Case ".png"
                Return "image/png"
            Case ".jpg", ".jpeg"
                Return "image/jpeg"
            Case ".webp"
                Return "image/webp"
            Case ".gif"
                Return "image/gif"
            Case ".bmp"
                Return "image/bmp"
            Case Else
                Return "application/octet-stream"
        End Select
    End Function


    ''' <summary>
    ''' Blank or whitespace-only text becomes Nothing, so the serialized row carries null rather
    ''' than "".
    ''' </summary>
    Private Shared Function ReadStrOrNull(rdr As SqlDataReader, col As String) As Object
        Dim o As Integer = rdr.GetOrdinal(col)
        If rdr.IsDBNull(o) Then Return Nothing
        Dim s As String = Convert.ToString(rdr.GetValue(o)).Trim()
        If s = "" Then Return Nothing
        Return s
    End Function

    ''' <summary>
    ''' Returns the provider's own type, so prices and flags serialize as JSON numbers or booleans.
    ''' </summary>
    Private Shared Function ReadObj(rdr As SqlDataReader, col As String) As Object
        Dim o As Integer = rdr.GetOrdinal(col)
        If rdr.IsDBNull(o) Then Return Nothing
        Return rdr.GetValue(o) ' keep original (number/decimal)
    End Function

    ''' <summary>
    ''' Unlike ReadStrOrNull, NULL gives "", so the item code is never Nothing.
    ''' </summary>
    Private Shared Function ReadStr(rdr As SqlDataReader, col As String) As String
        Dim o As Integer = rdr.GetOrdinal(col)
        If rdr.IsDBNull(o) Then Return ""
        Return Convert.ToString(rdr.GetValue(o)).Trim()
    End Function

    ''' <summary>
    ''' Binary image columns are ignored here, so byte-array images are never uploaded; only text
    ''' values (URL, path or base64) go on.
    ''' </summary>
    Private Shared Function ReadImagePath(rdr As SqlDataReader, col As String) As Object
        Dim o As Integer = rdr.GetOrdinal(col)

        If rdr.IsDBNull(o) Then Return Nothing

        Dim value As Object = rdr.GetValue(o)

        If TypeOf value Is Byte() Then
            Return Nothing
        End If

        Dim s As String = Convert.ToString(value)

        If String.IsNullOrWhiteSpace(s) Then Return Nothing

        Return s.Trim()
    End Function



    ''' <summary>
    ''' The stages run in a fixed order: count the rows, stream and post chunks, finalize, then
    ''' upload images. Images are sent only after the finalize call has succeeded, and any stage's
    ''' exception ends the run.
    ''' </summary>
    Private Shared Async Function SyncMenuAsync(
            companyKey As String,
            requestId As String,
            deviceRef As String,
            dataEndpoint As String,
            finalizeEndpoint As String,
            imageEndpoint As String,
            chunkSize As Integer,
            progress As Action(Of Integer, String),
            ct As CancellationToken
        ) As Task(Of String)

        ' deviceRef is not validated and may be sent as an empty string.
        If String.IsNullOrWhiteSpace(companyKey) Then Throw New ArgumentException("companyKey")
        If String.IsNullOrWhiteSpace(requestId) Then Throw New ArgumentException("requestId")
        If String.IsNullOrWhiteSpace(dataEndpoint) Then Throw New ArgumentException("dataEndpoint")
        If String.IsNullOrWhiteSpace(finalizeEndpoint) Then Throw New ArgumentException("finalizeEndpoint")
        If String.IsNullOrWhiteSpace(imageEndpoint) Then Throw New ArgumentException("imageEndpoint")
        If chunkSize <= 0 Then chunkSize = 500

        ' The inner joins keep only items whose group is shown in the POS and that have a price
        ' detail with a matching unit and price list. An item therefore appears once per price
        ' detail row, and again for each image row matched by the left join.
        Dim SQL_MENU As String =
"SELECT
    dbo.SC_MAST.code,
    dbo.SC_MAST.NAME AS itemEnName,
    dbo.SC_MAST.ar_long_descr AS longArDescription,
    dbo.SC_MAST.ar_descr AS itemArName,
    dbo.SC_MAST.DESCR AS longEnDescription,
    dbo.SC_GROUPS.display_in_pos,
    dbo.sc_mast_images.item_image,
    dbo.SO_sALES_DETAIL.CUR_PRICE,
    dbo.SO_sALES_DETAIL.Factor,
    dbo.SO_sALES_DETAIL.buy_price,
    dbo.SO_sALES_DETAIL.barcode,
    dbo.SO_sALES_DETAIL.unit AS unitCode,
    dbo.SC_UNIT.enName AS enUnitName,
    dbo.SC_UNIT.arName AS arUnitName,
    dbo.so_sales.name AS priceListName,
    dbo.so_sales.active,
    dbo.SC_MAST.GROUP_A AS groupCode,
    dbo.SC_GROUPS.NAME AS groupName,
    1 AS isAvailable,
    dbo.SO_sALES_DETAIL.Price_Code,
    ISNULL(sc_mast.taxHeaderId,0) AS taxHeaderId,
    ISNULL(sc_mast.modifire_group_id,0) AS modifire_group_id
FROM dbo.SC_GROUPS
INNER JOIN dbo.SC_MAST ON dbo.SC_GROUPS.CODE = dbo.SC_MAST.GROUP_A
INNER JOIN dbo.SO_sALES_DETAIL ON dbo.SC_MAST.code = dbo.SO_sALES_DETAIL.item_code
INNER JOIN dbo.SC_UNIT ON dbo.SO_sALES_DETAIL.unit = dbo.SC_UNIT.CODE
INNER JOIN dbo.so_sales ON dbo.SO_sALES_DETAIL.Price_Code = dbo.so_sales.PRICE_CODE
LEFT OUTER JOIN dbo.sc_mast_images ON dbo.SC_MAST.code = dbo.sc_mast_images.item_code
WHERE (dbo.SC_GROUPS.display_in_pos = 1)"

        Dim serializer = New JavaScriptSerializer()
        serializer.MaxJsonLength = Integer.MaxValue

        ' Created before the connection opens so that the Finally block below removes it on
        ' success, failure or cancellation alike.
        Dim tempImageFolder = CreateTempImageFolder(requestId)

        Try
        ' The connection comes from Code.GetConnection; a Nothing result is turned into an error
        ' here.
        Using conn As SqlConnection = Code.GetConnection(60)
            If conn Is Nothing Then Throw New Exception("DB_CONNECTION_NULL")

            Dim totalRows As Integer = 0
            ' Counting over the same query gives the total used for totalChunks and every
            ' percentage. CommandTimeout 0 removes the ADO.NET time limit on both commands.
            Using cmdCount As New SqlCommand("SELECT COUNT(1) FROM (" & SQL_MENU & ") x", conn)
                cmdCount.CommandTimeout = 0
                Dim countObj = Await cmdCount.ExecuteScalarAsync(ct).ConfigureAwait(False)
                totalRows = If(countObj Is Nothing OrElse IsDBNull(countObj), 0, Convert.ToInt32(countObj))
            End Using

            ' Also guards the later divisions by totalRows.
            If totalRows <= 0 Then
                progress?.Invoke(100, "No menu rows to upload.")
                Return "No menu rows to upload."
            End If

            progress?.Invoke(0, "Reading " & totalRows.ToString() & " menu rows...")

            Using cmd As New SqlCommand(SQL_MENU, conn)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0

                Using rdr As SqlDataReader = Await cmd.ExecuteReaderAsync(ct).ConfigureAwait(False)
                    Dim chunkNo As Integer = 0
                    Dim processedRows As Integer = 0
                    Dim readRows As Integer = 0
                    Dim lastReadProgressTick As Integer = Environment.TickCount

                    ' With 1200 rows and a chunk size of 500, totalChunks = Ceiling(2.4) = 3, and
                    ' chunks are sent with 500, 500 and 200 rows.
                    Dim chunkRows As New List(Of Dictionary(Of String, Object))(chunkSize)
                    ' Keyed case-insensitively by item code, so an item repeated across price rows
                    ' yields at most one image upload.
                    Dim imageCandidates As New Dictionary(Of String, MenuImageCandidate)(StringComparer.OrdinalIgnoreCase)
                    Dim totalChunks As Integer = CInt(Math.Ceiling(totalRows / CDbl(chunkSize)))

                    ' A single client with a 10-minute timeout serves every chunk, finalize and
                    ' image request of this run.
                    Using http As New HttpClient()
                        http.Timeout = TimeSpan.FromMinutes(10)

                        Do While Await rdr.ReadAsync(ct).ConfigureAwait(False)
                            ct.ThrowIfCancellationRequested()

                            readRows += 1

                            ' Progress is throttled to at most one report per 250 ms of tick
                            ' count. For example, row 600 of 1200 reports 600*45\1200 = 22. Long
                            ' arithmetic avoids overflow, and the result is clamped to 45.
                            If Environment.TickCount - lastReadProgressTick >= 250 Then
                                lastReadProgressTick = Environment.TickCount

                                Dim readingProgress = CInt((readRows * 45L) \ totalRows)
                                progress?.Invoke(
                                    Math.Max(0, Math.Min(45, readingProgress)),
                                    "Reading menu rows " & readRows & "/" & totalRows & "..."
                                )
                            End If

                            Dim itemCode = ReadStr(rdr, "code")
                            Dim rawImageValue = Convert.ToString(ReadImagePath(rdr, "item_image"))

                            ' item_image starts as null, so base64 or file images are never sent
                            ' inside the chunk; they go through the image endpoint later.
                            Dim imageBase64 As Object = Nothing

                            chunkRows.Add(New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
                                {"code", itemCode},
                                {"itemEnName", ReadStrOrNull(rdr, "itemEnName")},
                                {"itemArName", ReadStrOrNull(rdr, "itemArName")},
                                {"longEnDescription", ReadStrOrNull(rdr, "longEnDescription")},
                                {"longArDescription", ReadStrOrNull(rdr, "longArDescription")},
                                {"display_in_pos", ReadObj(rdr, "display_in_pos")},
                        {"cur_price", ReadObj(rdr, "CUR_PRICE")},
                        {"factor", ReadObj(rdr, "Factor")},
                        {"buy_price", ReadObj(rdr, "buy_price")},
                                {"barcode", ReadStrOrNull(rdr, "barcode")},
                                {"unitCode", ReadStrOrNull(rdr, "unitCode")},
                                {"enUnitName", ReadStrOrNull(rdr, "enUnitName")},
                                {"arUnitName", ReadStrOrNull(rdr, "arUnitName")},
                                {"priceListName", ReadStrOrNull(rdr, "priceListName")},
                                {"active", ReadObj(rdr, "active")},
                                {"groupCode", ReadStrOrNull(rdr, "groupCode")},
                                {"groupName", ReadStrOrNull(rdr, "groupName")},
                                {"isAvailable", 1},
                                {"Price_Code", ReadStrOrNull(rdr, "Price_Code")},
                                {"item_image", imageBase64},
                                {"taxHeaderId", ReadObj(rdr, "taxHeaderId")},
                                {"modifire_group_id", ReadObj(rdr, "modifire_group_id")}
                            })

                            ' Only HTTP URLs are placed in the row, for the server to fetch
                            ' itself.
                            If IsHttpUrl(rawImageValue) Then
                                chunkRows(chunkRows.Count - 1)("item_image") = rawImageValue.Trim()
                            End If

                            If Not String.IsNullOrWhiteSpace(itemCode) AndAlso Not String.IsNullOrWhiteSpace(rawImageValue) Then
                                ' The first row that yields a candidate wins. Rows whose value
                                ' gives no candidate leave the key free for a later row of the
                                ' same item.
                                If Not imageCandidates.ContainsKey(itemCode) Then
                                    Dim imageCandidate = PrepareImageCandidate(itemCode, rawImageValue, tempImageFolder)

                                    If imageCandidate IsNot Nothing Then
                                        imageCandidates(itemCode) = imageCandidate
                                    End If
                                End If
                            End If

                            If chunkRows.Count >= chunkSize Then
                                chunkNo += 1

                                ' The retry lambda re-serializes this same list on every attempt,
                                ' so it must stay untouched until the post has finished.
                                Await PostChunkWithRetryAsync(
                                    http, serializer, dataEndpoint, requestId, companyKey, deviceRef,
                                    chunkNo, totalChunks, chunkRows, ct
                                ).ConfigureAwait(False)

                                processedRows += chunkRows.Count
                                ' The list is reused for the next chunk instead of being
                                ' reallocated.
                                chunkRows.Clear()

                                ' After chunk 1 of the 1200-row example: 45 + 500*25\1200 = 45 +
                                ' 10 = 55, clamped to 45–70.
                                Dim uploadProgress = CInt(45 + ((processedRows * 25L) \ totalRows))
                                progress?.Invoke(Math.Max(45, Math.Min(70, uploadProgress)), "Uploaded chunk " & chunkNo & "/" & totalChunks & "...")
                            End If
                        Loop

                        ' The remaining partial chunk is posted without its own progress report;
                        ' the next report is the fixed 75 for finalize.
                        If chunkRows.Count > 0 Then
                            chunkNo += 1

                            Await PostChunkWithRetryAsync(
                                http, serializer, dataEndpoint, requestId, companyKey, deviceRef,
                                chunkNo, totalChunks, chunkRows, ct
                            ).ConfigureAwait(False)

                            processedRows += chunkRows.Count
                            chunkRows.Clear()
                        End If

                        progress?.Invoke(75, "Finalizing menu data...")
                        ' Runs once, after every chunk has been accepted. A finalize failure ends
                        ' the run before any image is sent.
                        Await FinalizeImportWithRetryAsync(http, serializer, finalizeEndpoint, requestId, companyKey, ct).ConfigureAwait(False)

                        ' Image uploads happen strictly in sequence, one request at a time.
                        Dim imageList As New List(Of MenuImageCandidate)(imageCandidates.Values)
                        If imageList.Count = 0 Then
                            progress?.Invoke(100, "Menu upload completed. No images found to upload.")
                            Return "Menu rows uploaded successfully. No images found to upload."
                        End If

                        progress?.Invoke(80, "Uploading " & imageList.Count.ToString() & " images...")

                        Dim uploadedImages As Integer = 0
                        For Each imageItem In imageList
                            ct.ThrowIfCancellationRequested()

                            Dim resolvedImagePath = ResolveImageUploadPath(imageItem.FilePath)
                            ' Missing files are skipped without failing the run and are not
                            ' counted in uploadedImages, so the final message reports only the
                            ' images actually sent.
                            If String.IsNullOrWhiteSpace(resolvedImagePath) OrElse Not File.Exists(resolvedImagePath) Then
                                progress?.Invoke(80 + CInt((uploadedImages * 20L) \ imageList.Count), "Image missing for item " & imageItem.ItemCode & ", skipped.")
                                Continue For
                            End If

                            Await UploadImageWithRetryAsync(
                                http, serializer, imageEndpoint, companyKey,
                                New MenuImageCandidate(imageItem.ItemCode, resolvedImagePath), ct
                            ).ConfigureAwait(False)

                            uploadedImages += 1
                            ' With 8 images, the third upload reports 80 + 60\8 = 87.
                            Dim imageProgress = 80 + CInt((uploadedImages * 20L) \ imageList.Count)
                            progress?.Invoke(Math.Max(80, Math.Min(100, imageProgress)), "Uploaded image " & uploadedImages & "/" & imageList.Count & "...")
                        Next

                        progress?.Invoke(100, "Menu and images uploaded successfully.")
                        Return "Menu uploaded successfully. Rows: " & processedRows & ", Images: " & uploadedImages & "."
                    End Using
                End Using
            End Using
        End Using
        Finally
            ' Runs after every exit path, including cancellation and the early returns above.
            TryDeleteDirectory(tempImageFolder)
        End Try
    End Function

    Private Shared Async Function PostChunkWithRetryAsync(
            http As HttpClient,
            serializer As JavaScriptSerializer,
            endpoint As String,
            requestId As String,
            companyKey As String,
            deviceRef As String,
            chunkNo As Integer,
            totalChunks As Integer,
            rows As List(Of Dictionary(Of String, Object)),
            ct As CancellationToken
        ) As Task

        ' The label becomes the error prefix, e.g. "menu chunk 2/3 failed: import_chunk HTTP 500:
        ' ...", which is what Completed receives.
        Await ExecuteWithRetryAsync(
            Function() PostChunkAsync(http, serializer, endpoint, requestId, companyKey, deviceRef, chunkNo, totalChunks, rows, ct),
            "menu chunk " & chunkNo & "/" & totalChunks,
            ct,
            maxAttempts:=3
        ).ConfigureAwait(False)
    End Function

    Private Shared Async Function FinalizeImportWithRetryAsync(
            http As HttpClient,
            serializer As JavaScriptSerializer,
            endpoint As String,
            requestId As String,
            companyKey As String,
            ct As CancellationToken
        ) As Task

        Await ExecuteWithRetryAsync(
            Function() FinalizeImportAsync(http, serializer, endpoint, requestId, companyKey, ct),
            "menu finalize",
            ct,
            maxAttempts:=3
        ).ConfigureAwait(False)
    End Function

    Private Shared Async Function UploadImageWithRetryAsync(
            http As HttpClient,
            serializer As JavaScriptSerializer,
            endpoint As String,
            companyKey As String,
            image As MenuImageCandidate,
            ct As CancellationToken
        ) As Task

        Await ExecuteWithRetryAsync(
            Function() UploadImageAsync(http, serializer, endpoint, companyKey, image, ct),
            "image " & image.ItemCode,
            ct,
            maxAttempts:=3
        ).ConfigureAwait(False)
    End Function

    ''' <summary>
    ''' Cancellation through ct is rethrown at once and never retried. Other errors, a request
    ''' timeout among them, are retried. With three
    ''' attempts the waits are 1000 ms and then 2000 ms before the last try, after which the last
    ''' error is wrapped and thrown. The 5000 ms entry is used only when maxAttempts is above 3, and
    ''' it is then reused for every later gap.
    ''' </summary>
    Private Shared Async Function ExecuteWithRetryAsync(
            operation As Func(Of Task),
            operationName As String,
            ct As CancellationToken,
            Optional maxAttempts As Integer = 3
        ) As Task

        Dim lastError As Exception = Nothing
        Dim delays = New Integer() {1000, 2000, 5000}

        For attempt As Integer = 1 To maxAttempts
            ' Reset on each pass, so a successful attempt or the last failed one never waits.
            Dim delayMs As Integer = 0
            ct.ThrowIfCancellationRequested()

            Try
                Await operation().ConfigureAwait(False)
                Return
            Catch ex As OperationCanceledException When ct.IsCancellationRequested
                Throw
            Catch ex As Exception
                lastError = ex
                If attempt >= maxAttempts Then Exit For

                delayMs = delays(Math.Min(attempt - 1, delays.Length - 1))
            End Try

            If delayMs > 0 Then
                ' Passing ct means a cancel during the wait ends the run at once instead of after
                ' the delay.
                Await Task.Delay(delayMs, ct).ConfigureAwait(False)
            End If
        Next

        ' The last error is kept as the inner exception; Nothing is reached only if maxAttempts is
        ' below 1.
        Throw New Exception(operationName & " failed: " & If(lastError?.Message, "Unknown error"), lastError)
    End Function

    ''' <summary>
    ''' Builds and posts one chunk. The payload is rebuilt on each call, so each retry sends fresh
    ''' content, since the StringContent is disposed after use.
    ''' </summary>
    Private Shared Async Function PostChunkAsync(
            http As HttpClient,
            serializer As JavaScriptSerializer,
            endpoint As String,
            requestId As String,
            companyKey As String,
            deviceRef As String,
            chunkNo As Integer,
            totalChunks As Integer,
            rows As List(Of Dictionary(Of String, Object)),
            ct As CancellationToken
        ) As Task

        Dim payload = New Dictionary(Of String, Object) From {
            {"requestId", requestId},
            {"companyKey", companyKey},
            {"deviceRef", deviceRef},
            {"chunkNo", chunkNo},
            {"totalChunks", totalChunks},
            {"isLast", False},
            {"rows", rows}
        }

        Dim json As String = serializer.Serialize(payload)
        Using content As New StringContent(json, Encoding.UTF8, "application/json")
            Using resp As HttpResponseMessage = Await http.PostAsync(endpoint, content, ct).ConfigureAwait(False)
                Dim body = Await resp.Content.ReadAsStringAsync().ConfigureAwait(False)
                EnsureJsonOk(resp, serializer, body, "import_chunk")
            End Using
        End Using
    End Function

    Private Shared Async Function FinalizeImportAsync(
            http As HttpClient,
            serializer As JavaScriptSerializer,
            endpoint As String,
            requestId As String,
            companyKey As String,
            ct As CancellationToken
        ) As Task

        Dim payload = New Dictionary(Of String, Object) From {
            {"requestId", requestId},
            {"companyKey", companyKey}
        }

        Dim json As String = serializer.Serialize(payload)
        Using content As New StringContent(json, Encoding.UTF8, "application/json")
            Using resp As HttpResponseMessage = Await http.PostAsync(endpoint, content, ct).ConfigureAwait(False)
                Dim body = Await resp.Content.ReadAsStringAsync().ConfigureAwait(False)
                EnsureJsonOk(resp, serializer, body, "finalize_import")
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Sends companyKey, itemCode and the file as multipart fields. The file is reopened on each
    ''' attempt, so a retry always streams it from the beginning.
    ''' </summary>
    Private Shared Async Function UploadImageAsync(
            http As HttpClient,
            serializer As JavaScriptSerializer,
            endpoint As String,
            companyKey As String,
            image As MenuImageCandidate,
            ct As CancellationToken
        ) As Task

        Using form As New MultipartFormDataContent()
            form.Add(New StringContent(companyKey), "companyKey")
            form.Add(New StringContent(image.ItemCode), "itemCode")

            ' FileShare.Read lets other readers open the file while it is being sent.
            Using fs As New FileStream(image.FilePath, FileMode.Open, FileAccess.Read, FileShare.Read)
                Using fileContent As New StreamContent(fs)
                    ' The declared type comes from the file extension alone, not from the file's
                    ' bytes.
                    fileContent.Headers.ContentType = New MediaTypeHeaderValue(GetMimeType(image.FilePath))
                    form.Add(fileContent, "image", Path.GetFileName(image.FilePath))

                    Using resp As HttpResponseMessage = Await http.PostAsync(endpoint, form, ct).ConfigureAwait(False)
                        Dim body = Await resp.Content.ReadAsStringAsync().ConfigureAwait(False)
                        EnsureJsonOk(resp, serializer, body, "upload_menu_image")
                    End Using
                End Using
            End Using
        End Using
    End Function

End Class
