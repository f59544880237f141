' Drives cls_sms and GreenTechMessagingService against LocalSmsGateway on a free loopback port and
' compares the exact URL or body the gateway received. Other tests check that a message with no
' number never reaches the gateway, how each channel's send mode resolves, and that an unreachable
' gateway yields a failed result instead of an exception.
Imports System.Threading
Imports GreenTechMessaging
Imports SmsGateway
Imports Xunit

Public Class MessagingTests
    ''' <summary>
    ''' Binds port 0 so the system picks a free port, reads that port, then releases it so the
    ''' gateway can bind it.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    <Fact>
    Public Sub Gift_card_sms_reaches_the_gateway_with_the_encoded_message()
        Using gateway As New LocalSmsGateway(FreePort())
            Dim reply As String = New cls_sms().Send_SMS(cls_sms.SMS_Mode.For_total_amount, gateway.Prefix & "send?to=966500000001&", "966500000001", "B-12", "Sara", "", "", "GC9", 40, 115.5, "Message=", True)
            Assert.Equal("OK", reply)
            ' The total 115.5 is shown as 115.500 and the balance 40 as 40.000, three decimals
            ' each. The text follows "Message=" after the URL, and Single() fails unless exactly
            ' one request arrived.
            Assert.Equal("/send?to=966500000001&Message=Dear Sara, bill B-12 total 115.500, gift card GC9 balance 40.000.", gateway.Received.Single().Url)
        End Using
    End Sub

    <Fact>
    Public Sub Sms_url_written_with_the_settings_screen_placeholders_reaches_the_gateway_filled()
        Using gateway As New LocalSmsGateway(FreePort())
            Dim url = gateway.Prefix & "send?to=@receivermobile&text=@msg&ref=@billno&amt=@totalbill&user=@username"
            ' The number "+966 50 000 0001" arrives as 966500000001 with the plus and spaces gone.
            ' @msg takes the message text, so no "Message=" key is appended, and @username stays
            ' literal in the expected URL.
            Dim reply As String = New cls_sms().Send_SMS(cls_sms.SMS_Mode.For_total_amount, url, "+966 50 000 0001", "B-12", "Sara", "", "", "", 0, 115.5, "Message=", True)
            Assert.Equal("OK", reply)
            Assert.Equal("/send?to=966500000001&text=Dear Sara, bill B-12 total 115.500.&ref=B-12&amt=115.500&user=@username", gateway.Received.Single().Url)
        End Using
    End Sub

    <Fact>
    Public Sub A_message_without_a_number_is_refused_before_the_gateway()
        Using gateway As New LocalSmsGateway(FreePort())
            ' An empty mobile number is answered with a message and no request at all, as the
            ' empty Received list proves.
            Dim reply As String = New cls_sms().Send_SMS(cls_sms.SMS_Mode.For_total_amount, gateway.Prefix & "send?to=@receivermobile&text=@msg", "", "B-12", "Sara")
            Assert.Equal("The customer has no mobile number.", reply)
            Assert.Empty(gateway.Received)
        End Using
    End Sub

    <Fact>
    Public Sub Json_endpoint_gets_the_rendered_message_escaped_inside_the_body()
        Using gateway As New LocalSmsGateway(FreePort())
            Dim request As New MessageRequest With {
                .Channel = MessageChannel.MetaHttpEndPoint, .SendMode = MessageSendMode.Auto, .RecipientMobile = "+966 50 000 0002",
                .MessageText = "Order {BillNo} is ""ready""", .EndpointUrl = gateway.Prefix & "messages",
                .JsonBodyTemplate = "{""to"":""{Mobile}"",""text"":""{Message}""}"}
            ' The token fills {BillNo} in the text (77). In the body the mobile is digits only and
            ' the quotes in the text are escaped as \" inside the JSON string.
            request.Tokens("BillNo") = 77
            Dim result = New GreenTechMessagingService().SendAsync(request, CancellationToken.None).Result
            Assert.True(result.Success)
            ' This channel asked for Auto and was sent in Api mode.
            Assert.Equal(MessageSendMode.Api, result.EffectiveSendMode)
            Assert.Equal("{""to"":""966500000002"",""text"":""Order 77 is \""ready\""""}", gateway.Received.Single().Body)
        End Using
    End Sub

    <Fact>
    Public Sub Plain_WhatsApp_waits_for_a_manual_send_unless_set_to_manual()
        ' Plain WhatsApp on Auto resolves to ManualBrowser, an explicit Manual is kept, and Sms on
        ' Auto resolves to Api.
        Assert.Equal(MessageSendMode.ManualBrowser, GreenTechMessagingService.ResolveEffectiveMode(MessageChannel.WhatsApp, MessageSendMode.Auto))
        Assert.Equal(MessageSendMode.Manual, GreenTechMessagingService.ResolveEffectiveMode(MessageChannel.WhatsApp, MessageSendMode.Manual))
        Assert.Equal(MessageSendMode.Api, GreenTechMessagingService.ResolveEffectiveMode(MessageChannel.Sms, MessageSendMode.Auto))
    End Sub

    <Fact>
    Public Sub Unreachable_gateway_gives_a_failed_result()
        ' FreePort's port has no listener once released, and TimeoutSeconds = 5 bounds the wait;
        ' the result reports Status "Failed" instead of throwing.
        Dim request As New MessageRequest With {.Channel = MessageChannel.SmsHttp, .RecipientMobile = "1", .MessageText = "x", .SmsUrlTemplate = "http://127.0.0.1:" & FreePort().ToString() & "/?", .TimeoutSeconds = 5}
        Dim result = New GreenTechMessagingService().SendAsync(request, CancellationToken.None).Result
        Assert.False(result.Success)
        Assert.Equal("Failed", result.Status)
    End Sub
End Class
