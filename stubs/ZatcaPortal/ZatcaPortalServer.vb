' STAND-IN: the e-invoicing platform the profiles point at (their API URL, which the code only
' names by example addresses) and the tax authority behind it. It is no copy of either: a small
' local HTTP endpoint that answers the JSON actions the MaxPlusZatca library sends, from what it
' receives: register_device / reset_device / delete_device keep devices in memory and issue a
' client id and secret; submit_invoice checks those credentials and the invoice's seller VAT
' number, invoice type and amounts, then answers REPORTED (simplified, or a note in reporting) or
' CLEARED with a SHA-256 hash, a TLV QR value and a plain XML document carrying the hash and the
' UBL type code (388 invoice, 381 credit note, 383 debit note; no real signature). The issue date
' stays the text it was sent.
' Start: ZatcaPortal.exe [prefix], default http://127.0.0.1:8780/ ; set that as the profile's
' API URL with "allow developer http".
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports Newtonsoft.Json.Linq

''' <summary>
''' Start runs Serve on a pool thread, and Serve reads each request body as a JSON object, keeping
''' dates as text. Handle dispatches on the action under a lock on the device dictionary, so
''' registrations, resets and submissions never interleave, and any parse failure or exception is
''' answered with 400. Submit matches the Basic credentials against each device's stored id and
''' secret, so a device that Maintain has reset (its secret cleared) cannot submit until it
''' registers again.
''' </summary>
Public NotInheritable Class ZatcaPortalServer
    Implements IDisposable

    Private Class Device
        Public ClientId As String
        Public ClientSecret As String
        Public Environment As String
    End Class

    Private ReadOnly _listener As New HttpListener()
    Private ReadOnly _devices As New Dictionary(Of String, Device)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(prefix As String)
        _listener.Prefixes.Add(prefix)
    End Sub

    Public Shared Sub Main(args As String())
        Dim prefix = If(args.Length > 0, args(0), "http://127.0.0.1:8780/")
        Using server As New ZatcaPortalServer(prefix)
            server.Start()
            Console.WriteLine("ZATCA portal stand-in listening on " & prefix & " - press Enter to stop.")
            Console.ReadLine()
        End Using
    End Sub

    Public Sub Start()
        _listener.Start()
        Task.Run(AddressOf Serve)
    End Sub

    Private Sub Serve()
        While _listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = _listener.GetContext()
            Catch
                Return
            End Try
            Try
                Dim body As JObject
                Using reader As New StreamReader(context.Request.InputStream, Encoding.UTF8)
                    body = JObject.Load(New Newtonsoft.Json.JsonTextReader(reader) With {.DateParseHandling = Newtonsoft.Json.DateParseHandling.None})
                End Using
                Dim status As Integer = 200
                Dim answer = Handle(body, context.Request.Headers("Authorization"), status)
                Reply(context, status, answer)
            Catch ex As Exception
                Reply(context, 400, New JObject From {{"success", False}, {"error", "Bad request: " & ex.Message}})
            End Try
        End While
    End Sub

    Private Shared Sub Reply(context As HttpListenerContext, status As Integer, answer As JObject)
        Dim bytes = Encoding.UTF8.GetBytes(answer.ToString())
        context.Response.StatusCode = status
        context.Response.ContentType = "application/json"
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    Private Function Handle(body As JObject, authorization As String, ByRef status As Integer) As JObject
        Dim action = CStr(body("action"))
        SyncLock _devices
            Select Case action
                Case "register_device" : Return Register(body)
                Case "reset_device", "delete_device" : Return Maintain(body, action = "delete_device")
                Case "submit_invoice" : Return Submit(body, authorization, status)
            End Select
        End SyncLock
        status = 400
        Return Failure("Unknown action: " & action)
    End Function

    Private Shared Function Failure(message As String) As JObject
        Return New JObject From {{"success", False}, {"error", message}, {"support_reference", "SR-" & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpperInvariant()}}
    End Function

    Private Shared Function IsVatNumber(value As String) As Boolean
        Dim v = If(value, "").Trim()
        Return v.Length = 15 AndAlso v.All(AddressOf Char.IsDigit) AndAlso v.StartsWith("3") AndAlso v.EndsWith("3")
    End Function

    Private Function Register(body As JObject) As JObject
        Dim deviceId = CStr(body("DeviceIdentityId"))
        If String.IsNullOrWhiteSpace(deviceId) Then Return Failure("DeviceIdentityId is required.")
        If Not IsVatNumber(CStr(body("TaxRegistrationNo"))) Then Return Failure("TaxRegistrationNo must be 15 digits starting and ending with 3.")
        Dim mode = If(CStr(body("RegistrationMode")), "save_and_register")
        Dim environment = If(CStr(body("ZatcaEnvironment")), "simulation")
        Dim answer As New JObject From {{"success", True}, {"registration_mode", mode}, {"device_identity_id", deviceId}, {"zatca_environment", environment}}
        If mode = "save_only" Then
            answer("message") = "Device draft saved."
            Return answer
        End If
        If String.IsNullOrWhiteSpace(CStr(body("Otp"))) Then Return Failure("An OTP from the FATOORA portal is required to register.")
        Dim clientId = If(String.IsNullOrWhiteSpace(CStr(body("ClientId"))), "MPZ-" & deviceId, CStr(body("ClientId")))
        Dim device As New Device With {.ClientId = clientId, .ClientSecret = Convert.ToBase64String(Guid.NewGuid().ToByteArray()), .Environment = environment}
        _devices(deviceId) = device
        answer("client_id") = device.ClientId
        answer("client_secret") = device.ClientSecret
        answer("message") = "Device registered."
        Return answer
    End Function

    Private Function Maintain(body As JObject, delete As Boolean) As JObject
        Dim deviceId = CStr(body("DeviceIdentityId"))
        If String.IsNullOrWhiteSpace(deviceId) OrElse Not _devices.ContainsKey(deviceId) Then Return Failure("Unknown device: " & deviceId)
        If delete Then _devices.Remove(deviceId) Else _devices(deviceId).ClientSecret = Nothing
        Return New JObject From {{"success", True}, {"device_identity_id", deviceId}, {"message", If(delete, "Device deleted.", "Device reset.")}}
    End Function

    Private Function Submit(body As JObject, authorization As String, ByRef status As Integer) As JObject
        Dim credentials = ""
        If authorization IsNot Nothing AndAlso authorization.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase) Then
            credentials = Encoding.UTF8.GetString(Convert.FromBase64String(authorization.Substring(6).Trim()))
        End If
        Dim device = _devices.Values.FirstOrDefault(Function(d) d.ClientSecret IsNot Nothing AndAlso credentials = d.ClientId & ":" & d.ClientSecret)
        If device Is Nothing Then
            status = 401
            Return Failure("Unknown client or secret.")
        End If

        Dim invoiceNo = CStr(body("invoice_no"))
        Dim invoiceType = If(CStr(body("invoice_type")), "")
        Dim simplified = invoiceType = "simplified" OrElse CStr(body("submission_model")) = "reporting"
        Dim typeCode = If(invoiceType = "credit_note", "381", If(invoiceType = "debit_note", "383", "388"))
        Dim total, vat As Decimal
        Dim errors As New JArray()
        Dim warnings As New JArray()
        If String.IsNullOrWhiteSpace(invoiceNo) Then errors.Add(Message("BR-02", "The invoice number is missing."))
        If Not {"simplified", "standard", "credit_note", "debit_note"}.Contains(invoiceType) Then errors.Add(Message("BR-KSA-05", "The invoice type is not known: " & invoiceType))
        If Not Decimal.TryParse(CStr(body("total_amount")), NumberStyles.Number, CultureInfo.InvariantCulture, total) OrElse total < 0 Then errors.Add(Message("BR-CO-15", "The invoice total is not a valid amount."))
        If Not Decimal.TryParse(CStr(body("vat_amount")), NumberStyles.Number, CultureInfo.InvariantCulture, vat) OrElse vat < 0 OrElse vat > total Then errors.Add(Message("BR-CO-14", "The VAT total is not a valid amount."))
        If Not IsVatNumber(CStr(body("seller_vat_number"))) Then errors.Add(Message("BR-KSA-39", "The seller VAT number must be 15 digits starting and ending with 3."))
        If String.IsNullOrWhiteSpace(CStr(body("seller_name"))) Then warnings.Add(Message("BR-KSA-F-06", "The seller name is empty."))

        Dim result As New JObject From {
            {"success", errors.Count = 0},
            {"request_id", Guid.NewGuid().ToString()},
            {"validationResults", New JObject From {{"status", If(errors.Count > 0, "ERROR", If(warnings.Count > 0, "WARNING", "PASS"))}, {"warningMessages", warnings}, {"errorMessages", errors}}}}
        If errors.Count > 0 Then
            result("status") = If(simplified, "NOT_REPORTED", "NOT_CLEARED")
            Return result
        End If

        Dim timestamp = CStr(body("issue_date"))
        ' The hash covers this pipe-joined text and not an invoice XML document, unlike ZATCA,
        ' whose invoice hash is taken over the canonicalized UBL XML; the same fields with the
        ' same issue-date text always give the same hash.
        Dim canonical = String.Join("|", invoiceNo, invoiceType, timestamp, total.ToString("0.00", CultureInfo.InvariantCulture), vat.ToString("0.00", CultureInfo.InvariantCulture), CStr(body("seller_vat_number")))
        Dim hash As String
        Using sha = SHA256.Create()
            hash = Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(canonical)))
        End Using
        result("status") = If(simplified, "REPORTED", "CLEARED")
        result("hash") = hash
        result("qr_value") = Tlv(CStr(body("seller_name")), CStr(body("seller_vat_number")), timestamp, total.ToString("0.00", CultureInfo.InvariantCulture), vat.ToString("0.00", CultureInfo.InvariantCulture), hash)
        result("signed_xml") = New XElement("Invoice", New XElement("ID", invoiceNo), New XElement("InvoiceTypeCode", New XAttribute("name", If(simplified, "0200000", "0100000")), typeCode), New XElement("IssueDateTime", timestamp),
                                            New XElement("TaxTotal", vat.ToString("0.00", CultureInfo.InvariantCulture)), New XElement("PayableAmount", total.ToString("0.00", CultureInfo.InvariantCulture)),
                                            New XElement("InvoiceHash", hash)).ToString()
        Return result
    End Function

    Private Shared Function Message(code As String, text As String) As JObject
        Return New JObject From {{"type", "ERROR"}, {"code", code}, {"category", "validation"}, {"message", text}, {"status", "ERROR"}}
    End Function

    ''' <summary>Tag-length-value fields 1..6, base64: the QR payload format of simplified invoices.</summary>
    Friend Shared Function Tlv(ParamArray values() As String) As String
        ' Only the six given values are encoded, and any value over 255 bytes is cut to 255;
        ' ZATCA's phase-two QR for simplified invoices also carries signature and public-key tags,
        ' which this stub never writes.
        Using ms As New MemoryStream()
            For i As Integer = 0 To values.Length - 1
                Dim bytes = Encoding.UTF8.GetBytes(If(values(i), ""))
                ms.WriteByte(CByte(i + 1))
                ms.WriteByte(CByte(Math.Min(255, bytes.Length)))
                ms.Write(bytes, 0, Math.Min(255, bytes.Length))
            Next
            Return Convert.ToBase64String(ms.ToArray())
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If _listener.IsListening Then _listener.Stop()
        _listener.Close()
    End Sub

End Class
