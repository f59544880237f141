''' <summary>
''' Opens a modal dental receipt voucher for a patient, and sends new or cancelled appointment SMS
''' messages. Both SMS routines fetch settings from Code.Get_SMS_Configurations for the status
''' passed in. They send only when those settings exist and auto_send_sms is set. The URL, keywords
''' and encoding come from the settings; the rest comes from the caller. Errors are shown to the
''' user, not thrown.
''' </summary>
Module dental

    ''' <summary>
    ''' Returns only after the user closes the dialog, since ShowDialog blocks.
    ''' </summary>
    Sub Receipt_Voucher(ByVal pat_code As String)
        Dim fr As New frm_receipt_voucher_dental
        ' Set before ShowDialog, so the form already holds the patient code when it opens.
        fr.From_Cust_Code = pat_code
        fr.ShowDialog()
    End Sub

    Sub Send_new_appointment_SMS(ByVal confg As GreenTechMessaging.SMS_Configurations.SMSStatus,
                                 ByVal mode As GreenTechMessaging.cls_sms.SMS_Mode,
                                 ByVal cust_mobile As String, ByVal bill_no As String,
                                 ByVal cust_name As String,
                                 ByVal giftcardref As String, ByVal otherbalance As Double,
                                 ByVal totalbillamount As Double, ByVal app_date As String, ByVal app_time As String,
                                 ByVal dr_en_name As String, ByVal dr_ar_name As String)

        Try

            ' The status value passed in picks which stored setup is used.
            Dim sms_Config As GreenTechMessaging.SMS_Configurations = Code.Get_SMS_Configurations(confg)

            ' With no settings found, nothing is sent and no error is raised.
            If Not IsNothing(sms_Config) Then
                If sms_Config.auto_send_sms Then

                    Dim cls_sms As New GreenTechMessaging.cls_sms()
                    cls_sms.Send_SMS(mode, sms_Config.sms_URL, cust_mobile, bill_no,
                                      cust_name, app_date, app_time, giftcardref, otherbalance, totalbillamount, sms_Config.KeyWords, sms_Config.EncodingMessage, dr_en_name, dr_ar_name)

                End If
            End If

        Catch ex As Exception

            ' The exception is only displayed, so callers go on as if the send worked.
            MsgBox(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Works like Send_new_appointment_SMS, but passes empty strings for both doctor-name
    ''' arguments.
    ''' </summary>
    Sub Send_cancel_appointment_SMS(ByVal confg As GreenTechMessaging.SMS_Configurations.SMSStatus,
                                  ByVal mode As GreenTechMessaging.cls_sms.SMS_Mode,
                                  ByVal cust_mobile As String, ByVal bill_no As String,
                                  ByVal cust_name As String,
                                  ByVal giftcardref As String, ByVal otherbalance As Double,
                                  ByVal totalbillamount As Double, ByVal app_date As String, ByVal app_time As String)

        Try

            Dim sms_Config As GreenTechMessaging.SMS_Configurations = Code.Get_SMS_Configurations(confg)

            If Not IsNothing(sms_Config) Then
                If sms_Config.auto_send_sms Then

                    Dim cls_sms As New GreenTechMessaging.cls_sms()
                    cls_sms.Send_SMS(mode, sms_Config.sms_URL, cust_mobile, bill_no,
                                      cust_name, app_date, app_time, giftcardref, otherbalance, totalbillamount, sms_Config.KeyWords, sms_Config.EncodingMessage, "", "")

                End If
            End If

        Catch ex As Exception

            MsgBox(ex)

        End Try

    End Sub

End Module
