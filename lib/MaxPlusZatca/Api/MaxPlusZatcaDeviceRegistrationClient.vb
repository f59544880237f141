' Sends device register, reset and delete actions to the platform as JSON posts through
' PlatformHttp.PostAsync. It turns each reply into a DeviceRegistrationResult. Registration
' serializes the whole request, while reset and delete share MaintainAsync, which builds a fixed
' four-key body. All three paths end in SendAsync, where success needs both a 2xx status and a
' "success" text of "true". Registration always returns failures in the result; reset and delete
' throw instead when throwOnFailure is set.
Imports System.Threading
Imports MaxPlusZatca.Core
Imports Newtonsoft.Json.Linq

Namespace MaxPlusZatca.Api

    ''' <summary>
    ''' Registers, resets and deletes this device on the platform (the profile's API URL, actions
    ''' register_device, reset_device and delete_device). Failures come back in the result unless
    ''' throwOnFailure is set.
    ''' </summary>
    Public Class MaxPlusZatcaDeviceRegistrationClient

        Public Function RegisterDeviceAsync(request As DeviceRegistrationRequest, cancellationToken As CancellationToken) As Task(Of DeviceRegistrationResult)
            If request Is Nothing Then Throw New ArgumentNullException(NameOf(request))
            ' Every request property is serialized, then the URL and source token are removed, so
            ' they travel as transport arguments to SendAsync and not in the payload.
            Dim body = JObject.FromObject(request)
            body.Remove("ApiBaseUrl")
            body.Remove("SourceToken")
            ' The action key is set last, so it overwrites any serialized member with the same
            ' name.
            body("action") = "register_device"
            Return SendAsync(request.ApiBaseUrl, request.AllowDeveloperHttp, request.RequestTimeoutSeconds, body, request.SourceToken, cancellationToken, False)
        End Function

        Public Function ResetDeviceAsync(request As DeviceMaintenanceRequest, cancellationToken As CancellationToken, throwOnFailure As Boolean) As Task(Of DeviceRegistrationResult)
            Return MaintainAsync("reset_device", request, cancellationToken, throwOnFailure)
        End Function

        Public Function DeleteDeviceAsync(request As DeviceMaintenanceRequest, cancellationToken As CancellationToken, throwOnFailure As Boolean) As Task(Of DeviceRegistrationResult)
            Return MaintainAsync("delete_device", request, cancellationToken, throwOnFailure)
        End Function

        Private Function MaintainAsync(action As String, request As DeviceMaintenanceRequest, cancellationToken As CancellationToken, throwOnFailure As Boolean) As Task(Of DeviceRegistrationResult)
            If request Is Nothing Then Throw New ArgumentNullException(NameOf(request))
            ' Only these four values go in the body; the URL, the HTTP setting, the timeout and
            ' the token from the request go to SendAsync separately.
            Dim body As New JObject From {
                {"action", action},
                {"DeviceIdentityId", request.DeviceIdentityId},
                {"Reason", request.Reason},
                {"ConfirmProduction", request.ConfirmProduction}
            }
            Return SendAsync(request.ApiBaseUrl, request.AllowDeveloperHttp, request.RequestTimeoutSeconds, body, request.SourceToken, cancellationToken, throwOnFailure)
        End Function

        Private Shared Async Function SendAsync(apiBaseUrl As String, allowHttp As Boolean, timeoutSeconds As Integer, body As JObject, sourceToken As String, cancellationToken As CancellationToken, throwOnFailure As Boolean) As Task(Of DeviceRegistrationResult)
            ' ConfigureAwait(False) lets the rest of the method continue off the caller's context,
            ' such as a UI thread.
            Dim reply = Await PlatformHttp.PostAsync(apiBaseUrl, allowHttp, timeoutSeconds, body, Nothing, Nothing, sourceToken, cancellationToken).ConfigureAwait(False)
            Dim b = reply.Body
            ' Both conditions are needed: a 200 reply whose success text is "false" fails, and so
            ' does a 500 reply that says "true". The comparison ignores case, so "True" counts.
            Dim result As New DeviceRegistrationResult With {
                .Success = reply.StatusCode >= 200 AndAlso reply.StatusCode < 300 AndAlso String.Equals(PlatformHttp.Text(b, "success"), "true", StringComparison.OrdinalIgnoreCase),
                .Message = PlatformHttp.Text(b, "message"),
                .ErrorMessage = PlatformHttp.Text(b, "error"),
                .SupportReference = PlatformHttp.Text(b, "support_reference"),
                .RegistrationMode = PlatformHttp.Text(b, "registration_mode"),
                .DeviceIdentityId = PlatformHttp.Text(b, "device_identity_id"),
                .ClientId = PlatformHttp.Text(b, "client_id"),
                .ClientSecret = PlatformHttp.Text(b, "client_secret"),
                .ZatcaEnvironment = PlatformHttp.Text(b, "zatca_environment")
            }
            ' This gives a failure with no text a message; for example a bare 404 reply becomes
            ' "The platform answered HTTP 404."; the invariant culture keeps the number in plain
            ' digits.
            If Not result.Success AndAlso String.IsNullOrWhiteSpace(result.ErrorMessage) AndAlso String.IsNullOrWhiteSpace(result.Message) Then
                result.ErrorMessage = "The platform answered HTTP " & reply.StatusCode.ToString(Globalization.CultureInfo.InvariantCulture) & "."
            End If
            ' The exception message is ErrorMessage when one is present, and Message otherwise.
            If throwOnFailure AndAlso Not result.Success Then Throw New InvalidOperationException(If(String.IsNullOrWhiteSpace(result.ErrorMessage), result.Message, result.ErrorMessage))
            Return result
        End Function

    End Class

End Namespace
