' Tests device registration and invoice submission end to end over HTTP against a
' ZatcaPortalServer on a free loopback port. Each async test starts its own server inside a Using
' block, so the listener is released even when an assertion fails. Registration must succeed
' first, because its ClientId and ClientSecret are the credentials PlatformHttp.PostAsync sends
' with every later submission.
Imports System.Net
Imports System.Net.Sockets
Imports MaxPlusZatca.Api
Imports MaxPlusZatca.Core
Imports Newtonsoft.Json.Linq

''' <summary>The registration client and the submission call against the local portal stand-in.</summary>
Public Class PortalClientTests

    ''' <summary>
    ''' Binding to port 0 makes the OS choose an unused port; the listener is stopped at once so the
    ''' portal server can take that port. The prefix ends in a slash.
    ''' </summary>
    Private Shared Function FreePrefix() As String
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Return "http://127.0.0.1:" & port & "/"
    End Function

    ''' <summary>
    ''' The URL is plain http, so AllowDeveloperHttp is switched on; the second test turns it off to
    ''' check that plain http is refused without it.
    ''' </summary>
    Private Shared Function Request(url As String, otp As String) As DeviceRegistrationRequest
        Return New DeviceRegistrationRequest With {.ApiBaseUrl = url, .AllowDeveloperHttp = True, .RequestTimeoutSeconds = 10, .DeviceIdentityId = "DEV-1",
            .TaxRegistrationNo = "300000000000003", .RegistrationMode = "save_and_register", .Otp = otp, .ZatcaEnvironment = "simulation"}
    End Function

    <Fact>
    Public Async Function Registered_device_submits_and_gets_a_reported_invoice_whose_qr_keeps_the_date_sent() As Task
        Dim url = FreePrefix()
        Using portal As New ZatcaPortal.ZatcaPortalServer(url)
            portal.Start()
            Dim client As New MaxPlusZatcaDeviceRegistrationClient()
            Dim registered = Await client.RegisterDeviceAsync(Request(url, "123456"), CancellationToken.None)
            Assert.True(registered.Success, registered.ErrorMessage)
            Assert.False(String.IsNullOrEmpty(registered.ClientSecret))

            ' The issue date has no offset or fraction, so the QR check below can compare it byte
            ' for byte with the text the portal puts in field 3.
            Dim invoice As New JObject From {{"action", "submit_invoice"}, {"invoice_no", "B-1"}, {"invoice_type", "simplified"}, {"submission_model", "reporting"}, {"issue_date", "2025-01-02T10:15:00"},
                                              {"total_amount", "115"}, {"vat_amount", "15"}, {"seller_name", "Shop"}, {"seller_vat_number", "300000000000003"}}
            ' The submission carries the id and secret the registration just returned, which is
            ' what lets the portal accept it.
            Dim reply = Await PlatformHttp.PostAsync(url, True, 10, invoice, registered.ClientId, registered.ClientSecret, Nothing, CancellationToken.None)
            Assert.Equal("REPORTED", PlatformHttp.Text(reply.Body, "status"))
            ' TLV field 3 of the QR is the timestamp: the ISO text as sent.
            Dim qr = Convert.FromBase64String(PlatformHttp.Text(reply.Body, "qr_value"))
            ' Each TLV field is one tag byte, one length byte, then the value. Field 1's length
            ' sits at qr(1), so field 2 begins at 2 + qr(1) and its length at 3 + qr(1). If the
            ' first two fields hold "Shop" (4 bytes) and the 15-digit VAT number, at = 2 + 4 + 2 +
            ' 15 = 23.
            Dim at = 2 + qr(1) + 2 + qr(3 + qr(1))
            Assert.Equal(3, CInt(qr(at)))
            Assert.Equal("2025-01-02T10:15:00", Text.Encoding.UTF8.GetString(qr, at + 2, qr(at + 1)))

            ' The same JObject is changed in place, so the credit note keeps the invoice number,
            ' amounts and seller of the first submission.
            invoice("invoice_type") = "credit_note"
            invoice("submission_model") = "clearance"
            Dim note = Await PlatformHttp.PostAsync(url, True, 10, invoice, registered.ClientId, registered.ClientSecret, Nothing, CancellationToken.None)
            Assert.Equal("CLEARED", PlatformHttp.Text(note.Body, "status"))
            Assert.Contains(">381</InvoiceTypeCode>", PlatformHttp.Text(note.Body, "signed_xml"))

            ' Same client id, different secret: a 401 shows the portal checks the secret and does
            ' not accept the id alone.
            Dim wrongSecret = Await PlatformHttp.PostAsync(url, True, 10, invoice, registered.ClientId, "other", Nothing, CancellationToken.None)
            Assert.Equal(401, wrongSecret.StatusCode)
        End Using
    End Function

    ''' <summary>
    ''' ClassifyDocument returns (source, invoice type, submission model) for a screen name and a
    ''' document type code.
    ''' </summary>
    <Fact>
    Public Sub Each_document_kind_is_queued_as_what_it_is()
        ' What the screens pass through the launcher, with the type their table holds.
        Assert.Equal(("POS", "simplified", "reporting"), MaxPlusZatca.Data.MaxPlusZatcaRepository.ClassifyDocument("POS Bill", "SA"))
        ' A CN code on a POS bill changes only the invoice type; the model stays reporting.
        Assert.Equal(("POS", "credit_note", "reporting"), MaxPlusZatca.Data.MaxPlusZatcaRepository.ClassifyDocument("POS Bill", "CN"))
        Assert.Equal(("SALES", "standard", "clearance"), MaxPlusZatca.Data.MaxPlusZatcaRepository.ClassifyDocument("Sales Invoice", "IN"))
        Assert.Equal(("SALES", "credit_note", "clearance"), MaxPlusZatca.Data.MaxPlusZatcaRepository.ClassifyDocument("Credit Note", "CN"))
        ' A debit note is classified from the screen name alone, even with an empty type code.
        Assert.Equal(("SALES", "debit_note", "clearance"), MaxPlusZatca.Data.MaxPlusZatcaRepository.ClassifyDocument("Debit Note", ""))
    End Sub

    ''' <summary>
    ''' A missing OTP must come back as an unsuccessful result that names the OTP. Refusing plain
    ''' http without the developer switch must instead throw InvalidOperationException.
    ''' </summary>
    <Fact>
    Public Async Function Registration_without_otp_fails_and_plain_http_needs_the_developer_switch() As Task
        Dim url = FreePrefix()
        Using portal As New ZatcaPortal.ZatcaPortalServer(url)
            portal.Start()
            Dim client As New MaxPlusZatcaDeviceRegistrationClient()
            Dim refused = Await client.RegisterDeviceAsync(Request(url, ""), CancellationToken.None)
            Assert.False(refused.Success)
            Assert.Contains("OTP", refused.ErrorMessage)

            Dim httpRequest = Request(url, "123456")
            httpRequest.AllowDeveloperHttp = False
            Await Assert.ThrowsAsync(Of InvalidOperationException)(Function() client.RegisterDeviceAsync(httpRequest, CancellationToken.None))
        End Using
    End Function

End Class
