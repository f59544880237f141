Imports System.Threading

''' <summary>
''' Texts a customer through the SMS gateway of an SMS_Configurations entry.
''' </summary>
Public Class cls_sms
    Public Enum SMS_Mode
        IntegerMode
        For_total_amount
    End Enum

    ''' <summary>
    ''' The text for the mode: an appointment (IntegerMode) or a bill total with the gift card
    ''' balance (For_total_amount).
    ''' </summary>
    Public Shared Function BuildMessage(mode As SMS_Mode, bill_no As String, cust_name As String, app_date As String, app_time As String, giftcardref As String, otherbalance As Object, totalbillamount As Object, dr_en_name As String) As String
        If mode = SMS_Mode.For_total_amount Then
            Dim text As String = "Dear " & cust_name & ", bill " & bill_no & " total " & Format(Val(totalbillamount), "0.000")
            If Not String.IsNullOrWhiteSpace(giftcardref) Then text &= ", gift card " & giftcardref & " balance " & Format(Val(otherbalance), "0.000")
            Return text & "."
        End If
        Dim appointment As String = "Dear " & cust_name & ", your appointment is on " & Trim(app_date & " " & app_time)
        If Not String.IsNullOrWhiteSpace(dr_en_name) Then appointment &= " with " & dr_en_name
        Return appointment & "."
    End Function

    ''' <summary>
    ''' Sends the message and returns the gateway's reply, or the error text. The values go in as
    ''' the @names the SMS settings screen offers for the gateway URL (@billno, @totalbill...).
    ''' </summary>
    Public Function Send_SMS(mode As SMS_Mode, sms_URL As String, mobile As String, bill_no As String, cust_name As String, Optional app_date As String = "", Optional app_time As String = "", Optional giftcardref As String = "", Optional otherbalance As Object = 0, Optional totalbillamount As Object = 0, Optional KeyWords As String = "Message=", Optional EncodingMessage As Boolean = True, Optional dr_en_name As String = "", Optional dr_ar_name As String = "") As String
        Dim request As New MessageRequest With {
            .Channel = MessageChannel.SmsHttp,
            .SendMode = MessageSendMode.Api,
            .RecipientMobile = mobile,
            .MessageText = BuildMessage(mode, bill_no, cust_name, app_date, app_time, giftcardref, otherbalance, totalbillamount, dr_en_name),
            .SmsUrlTemplate = sms_URL,
            .SmsKeyword = KeyWords,
            .SmsEncodingMessage = EncodingMessage,
            .Tokens = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
                {"billno", bill_no}, {"customername", cust_name}, {"totalbill", Format(Val(totalbillamount), "0.000")}, {"app_date", app_date}, {"app_time", app_time},
                {"giftcardref", giftcardref}, {"giftcardbalance", Format(Val(otherbalance), "0.000")}, {"dr_en_name", dr_en_name}, {"dr_ar_name", dr_ar_name}}
        }
        Dim result As MessageSendResult = New GreenTechMessagingService().SendAsync(request, CancellationToken.None).GetAwaiter().GetResult()
        Return If(result.Success, result.ProviderResponse, result.ErrorMessage)
    End Function
End Class
