Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The start screen StartupContext shows modally before the main window. It loads the connection
''' profile named on the command line, names this device, checks the server, loads the shared
''' settings, registers the device (Old_Program.PosRights) and signs the user in. It closes with OK
''' only when all of that succeeded. Old_Program.frmsplash keeps it after it closes, so the load_*
''' methods, which touch no control, also serve the screens that refresh those settings later.
''' </summary>
Public Class frmsplash

    Private Sub frmsplash_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Setting DialogResult closes the modal splash with that result.
        DialogResult = If(StartApplication(), DialogResult.OK, DialogResult.Cancel)
    End Sub

    Public Function StartApplication() As Boolean
        Try
            SetStatus("Loading connection...")
            If Not OpenConnection() Then Return False

            SetStatus("Loading settings...")
            ' The shared library loads tax headers and order modes from the same connection.
            Dim sharedLayer As New LanriDex.LanriDex()
            load_System_parameters()
            SetStatus("Loading payment methods...")
            load_payment_methode()
            load_mail_sender()
            Load_SMS_Configurations()
            SetStatus("Loading translations...")
            load_sys_control_translations()

            SetStatus("Loading device...")
            Old_Program.PosRights()

            SetStatus("Login...")
            If Old_Program.login.ShowDialog() <> DialogResult.OK Then
                AppErrorLogger.LogWarning("frmsplash", "Login was cancelled.")
                Return False
            End If

            SetStatus("Loading user rights...")
            Load_User_Rightes()
            Return True
        Catch ex As Exception
            AppErrorLogger.LogException("frmsplash.StartApplication", ex)
            Code.MsgBox("frmsplash: " & ex.Message, MsgBoxStyle.Critical, "frmsplash", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the profile (mycon.RequestedConnectionName, else the first RETA profile), hands it to
    ''' LanriDex, sets Code.DeviceID and opens one connection. False when no profile is found or the
    ''' server cannot be reached; GetConnection shows its own message for the second.
    ''' </summary>
    Public Shared Function OpenConnection() As Boolean
        If Not mycon.LoadConnectionFile(mycon.RequestedConnectionName) Then
            AppErrorLogger.LogWarning("frmsplash", "No connection profile found: " & If(mycon.RequestedConnectionName, "(first RETA profile)"))
            Return False
        End If

        Using dbManager As GreenTechDatabaseManager.DatabaseManager = mycon.GetDBmanager()
            Code.DeviceID = dbManager.DeviceID
        End Using

        Using con As SqlConnection = GetConnection(60)
            If con Is Nothing Then
                AppErrorLogger.LogWarning("frmsplash", "Server not reachable: " & mycon.selectedConnectionDetails.Server_Name)
                Return False
            End If
        End Using
        Return True
    End Function

    Private Sub SetStatus(text As String)
        If IsDisposed Then Return
        lbl_status.Text = text
        If ProgressBar1.Value < ProgressBar1.Maximum Then ProgressBar1.Value += 1
        Refresh()
    End Sub

    ''' <summary>
    ''' The param table for get_system_parameter_value, then the default currency, its decimals
    ''' and the default item group.
    ''' </summary>
    Public Sub load_System_parameters()
        Try
            Dim ds As New DataSet()
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Return
                Using da As New SqlDataAdapter("SELECT * FROM param;", con)
                    da.Fill(ds, "param")
                End Using
                LanriDex.LanriDex.dstSystemParameter = ds

                Code.Default_Currency_Code = mycon.IsNull(get_system_parameter_value("CURR"), "").ToString()
                Code.Default_Group_Code = mycon.IsNull(get_system_parameter_value("DEF_group"), "").ToString()
                Using cmd As New SqlCommand("SELECT curr_digit FROM curr_master WHERE code = @code;", con)
                    cmd.Parameters.AddWithValue("@code", Code.Default_Currency_Code)
                    Dim digits As Object = cmd.ExecuteScalar()
                    If digits IsNot Nothing AndAlso Not IsDBNull(digits) Then Code.Default_Currency_Decimal = CInt(digits)
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("load_System_parameters: " & ex.Message, MsgBoxStyle.Critical, "load_System_parameters", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The tenders of the payment screens: each active currency (its code, rate and decimals, so
    ''' cash in the default currency is the currency's own row) and each active payment_method row;
    ''' and the cash-amount shortcuts, the denominations of each currency.
    ''' </summary>
    Public Sub load_payment_methode()
        Try
            Dim methods As New List(Of PaymentMethodInfo)()
            Dim shortcuts As New List(Of PaymentShortcutInfo)()
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Return
                Using cmd As New SqlCommand("SELECT code, name, RATE, trn, acc_ref, curr_digit, img FROM curr_master WHERE ISNULL(active, 0) = 1;", con)
                    Using r As SqlDataReader = cmd.ExecuteReader()
                        While r.Read()
                            methods.Add(New PaymentMethodInfo With {
                                .Code = r("code").ToString(), .Name = r("name").ToString(),
                                .Rate = CDec(mycon.IsNull(r("RATE"), 1)), .TranType = r("trn").ToString(),
                                .AccRef = r("acc_ref").ToString(), .CurrDigit = CInt(mycon.IsNull(r("curr_digit"), 0)),
                                .Img = If(IsDBNull(r("img")), Nothing, r("img"))})
                        End While
                    End Using
                End Using
                Using cmd As New SqlCommand("SELECT code, name, pay_type, trn, assign_to, acc_ref, charge_perc, requirecardref, img FROM payment_method WHERE ISNULL(active, 0) = 1 ORDER BY ORD;", con)
                    Using r As SqlDataReader = cmd.ExecuteReader()
                        While r.Read()
                            methods.Add(New PaymentMethodInfo With {
                                .Code = r("code").ToString(), .Name = r("name").ToString(), .Rate = 1D,
                                .PayType = r("pay_type").ToString(), .TranType = r("trn").ToString(),
                                .AssignTo = r("assign_to").ToString(), .AccRef = r("acc_ref").ToString(),
                                .ChargePerc = CDec(mycon.IsNull(r("charge_perc"), 0)),
                                .RequireCardRef = CBool(mycon.IsNull(r("requirecardref"), False)),
                                .Img = If(IsDBNull(r("img")), Nothing, r("img"))})
                        End While
                    End Using
                End Using
                Using cmd As New SqlCommand("SELECT name, RATE, curr_code FROM denom_master WHERE ISNULL(DELFLAG, 'N') <> 'Y' ORDER BY RATE;", con)
                    Using r As SqlDataReader = cmd.ExecuteReader()
                        While r.Read()
                            shortcuts.Add(New PaymentShortcutInfo With {.Name = r("name").ToString(), .Amt = CDec(mycon.IsNull(r("RATE"), 0)), .CurrCode = r("curr_code").ToString()})
                        End While
                    End Using
                End Using
            End Using
            Code.paymentMethods = methods
            Code.paymentShortcuts = shortcuts
        Catch ex As Exception
            Code.MsgBox("load_payment_methode: " & ex.Message, MsgBoxStyle.Critical, "load_payment_methode", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The mail senders; FullName is what the sender pickers show.
    ''' </summary>
    Public Sub load_mail_sender()
        Try
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Return
                Using da As New SqlDataAdapter("SELECT *, ISNULL(name, '') + ' <' + ISNULL(mail_id, '') + '>' AS FullName FROM sys_mail_sender_master;", con)
                    Dim ds As New DataSet()
                    da.Fill(ds, "sys_mail_sender_master")
                    Code.dst_mail_sender = ds
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("load_mail_sender: " & ex.Message, MsgBoxStyle.Critical, "load_mail_sender", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The bill status messages, kept as XML in the billstatussms parameter (see Parameters).
    ''' </summary>
    Public Sub Load_SMS_Configurations()
        Try
            Dim stored As String = mycon.IsNull(get_system_parameter_value("billstatussms"), "").ToString()
            If String.IsNullOrWhiteSpace(stored) Then
                Code.SMSConfigurations = New List(Of GreenTechMessaging.SMS_Configurations)()
                Return
            End If
            Dim ser As New XmlSerializer(GetType(List(Of GreenTechMessaging.SMS_Configurations)))
            Using reader As New StringReader(stored)
                Code.SMSConfigurations = DirectCast(ser.Deserialize(reader), List(Of GreenTechMessaging.SMS_Configurations))
            End Using
        Catch ex As Exception
            Code.MsgBox("Load_SMS_Configurations: " & ex.Message, MsgBoxStyle.Critical, "Load_SMS_Configurations", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Table 0: the saved translations of every language, with the control type of each control;
    ''' table 1: every control with its own caption (the fallback).
    ''' </summary>
    Public Sub load_sys_control_translations()
        Try
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Return
                Dim sql As String =
"SELECT t.language_master_id, t.control_name, t.form_name, sc.control_type, t.control_caption, t.control_caption_language
 FROM sys_control_translations t
 LEFT JOIN sys_controls sc ON sc.control_name = t.control_name AND sc.form_name = t.form_name;
 SELECT control_name, form_name, control_type, control_caption FROM sys_controls;"
                Using da As New SqlDataAdapter(sql, con)
                    Dim ds As New DataSet()
                    da.Fill(ds)
                    Code.dst_translation = ds
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("load_sys_control_translations: " & ex.Message, MsgBoxStyle.Critical, "load_sys_control_translations", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The rights of the signed-in role, read by Get_New_User_Right_System.
    ''' </summary>
    Public Sub Load_User_Rightes()
        Try
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Return
                Using cmd As New SqlCommand("SELECT * FROM sys_user_right WHERE roll_code = @roll_code;", con)
                    cmd.Parameters.AddWithValue("@roll_code", If(Code.role, ""))
                    Dim dt As New DataTable("sys_user_right")
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                    Code.dt_New_User_Right_System = dt
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Load_User_Rightes: " & ex.Message, MsgBoxStyle.Critical, "Load_User_Rightes", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
