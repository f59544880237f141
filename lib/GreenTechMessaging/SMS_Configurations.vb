''' <summary>
''' The SMS set-up of one event, kept as XML in the system parameters: whether it is sent, the
''' gateway URL, the keyword that precedes the message in that URL and whether the message is
''' URL-encoded.
''' </summary>
Public Class SMS_Configurations
    Public Enum SMSStatus
        Ready
        Delivered
        Reserved
        Submit
        GiftCardBalance
        Submit_GiftCard
        New_Appointment
        Cancel_Appointment
        Reminder_Appointment
        Appointments
        For_Coupon
        Gift_sold
        sms_Create_Prepare_RC
        sms_Delivery_Ready_RC
        sms_Sale_Deliver_RC
    End Enum

    Public Property auto_send_sms As Boolean
    Public Property status As String
    Public Property sms_URL As String
    Public Property KeyWords As String
    Public Property EncodingMessage As Boolean

    Public Sub New()
    End Sub

    Public Sub New(auto_send_sms As Boolean, status As String, sms_URL As String, KeyWords As String, EncodingMessage As Boolean)
        Me.auto_send_sms = auto_send_sms
        Me.status = status
        Me.sms_URL = sms_URL
        Me.KeyWords = KeyWords
        Me.EncodingMessage = EncodingMessage
    End Sub
End Class
