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
            load_company_master()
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
    ''' and the cash-amount shortcuts, the denominations of each currency. Code.paymentMethods
    ''' tags them as bill payments do (PAYMODETYPE C for a currency, O for a payment method);
    ''' Code.dst_payment_method holds the same tenders as the payment screen reads them (trantype
    ''' O for a currency, P for a payment method, the picture in icon).
    ''' </summary>
    Public Sub load_payment_methode()
        Try
            Dim methods As New List(Of PaymentMethodInfo)()
            Dim shortcuts As New List(Of PaymentShortcutInfo)()
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Return
                ' One read of the tenders, the currencies first, then the payment methods. Each column
                ' of the first SELECT has the type of the second's: ord is the text Curr and
                ' Payment_Methods save ('O', 'P'), so curr_master's own ord stands there. assign_to
                ' and requirecardref are never NULL, so the screen's filter on assign_to keeps the
                ' currencies.
                Using da As New SqlDataAdapter(
"SELECT code, name, RATE AS rate, 'O' AS trantype, '' AS assign_to, acc_ref, curr_digit, CONVERT(bit, 0) AS requirecardref, img, '' AS pay_type, 0 AS charge_perc, ord
 FROM curr_master WHERE ISNULL(active, 0) = 1
 UNION ALL
 SELECT code, name, 1, 'P', ISNULL(assign_to, ''), acc_ref, 0, ISNULL(requirecardref, 0), img, pay_type, charge_perc, ORD
 FROM payment_method WHERE ISNULL(active, 0) = 1
 ORDER BY trantype, ord;", con)
                    Dim ds As New DataSet()
                    da.Fill(ds, "payment_method")
                    For Each r As DataRow In ds.Tables(0).Rows
                        Dim method As New PaymentMethodInfo With {
                            .Code = r("code").ToString(), .Name = r("name").ToString(),
                            .Rate = CDec(mycon.IsNull(r("rate"), 1)), .AccRef = r("acc_ref").ToString(),
                            .Img = If(IsDBNull(r("img")), Nothing, r("img"))}
                        If r("trantype").ToString() = "O" Then
                            method.TranType = "C"
                            method.CurrDigit = CInt(mycon.IsNull(r("curr_digit"), 0))
                        Else
                            method.TranType = "O"
                            method.PayType = r("pay_type").ToString()
                            method.AssignTo = r("assign_to").ToString()
                            method.ChargePerc = CDec(mycon.IsNull(r("charge_perc"), 0))
                            method.RequireCardRef = CBool(r("requirecardref"))
                        End If
                        methods.Add(method)
                    Next
                    AddPaymentMethodIcons(ds.Tables(0))
                    Code.dst_payment_method = ds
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
    ''' Adds the icon column the payment screen shows on its cards and entry dialogs: the picture
    ''' stored in img. A tender without a picture, or with bytes that are no picture, has none.
    ''' </summary>
    Public Shared Sub AddPaymentMethodIcons(table As DataTable)
        table.Columns.Add("icon", GetType(Image))
        For Each row As DataRow In table.Rows
            Dim picture As Image = ReadPicture(TryCast(row("img"), Byte()))
            If picture IsNot Nothing Then row("icon") = picture
        Next
    End Sub

    ''' <summary>
    ''' The picture the bytes hold, or Nothing when there are none or they are no picture.
    ''' </summary>
    Private Shared Function ReadPicture(bytes As Byte()) As Image
        If bytes Is Nothing OrElse bytes.Length = 0 Then Return Nothing
        Try
            Using ms As New MemoryStream(bytes)
                Using picture As Image = Image.FromStream(ms)
                    ' A copy, so the stream can close.
                    Return New Bitmap(picture)
                End Using
            End Using
        Catch ex As ArgumentException
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The company the program runs for, the first company_master row not deleted: its code
    ''' (Code.companyid), VAT number, country code (as HR_NAT_MASTER.Alpha2code) and its logo,
    ''' from company_logo (logotype "logo") or else the row's Hdrimg.
    ''' </summary>
    Public Sub load_company_master()
        Try
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Return
                Dim logo As Byte() = Nothing
                Using cmd As New SqlCommand("SELECT TOP 1 code, company_vat_ref, country, Hdrimg FROM company_master WHERE ISNULL(delflag, 'N') <> 'Y' ORDER BY code;", con)
                    Using r As SqlDataReader = cmd.ExecuteReader()
                        If Not r.Read() Then Return
                        Code.companyid = r("code").ToString().Trim()
                        Code.Company_Vat_Ref = r("company_vat_ref").ToString().Trim()
                        Code.DefaultCountryCode = r("country").ToString().Trim()
                        logo = TryCast(r("Hdrimg"), Byte())
                    End Using
                End Using
                Try
                    Using cmd As New SqlCommand("SELECT TOP 1 logo FROM company_logo WHERE company_code = @code AND logotype = @logotype;", con)
                        cmd.Parameters.Add("@code", SqlDbType.NVarChar, 50).Value = Code.companyid
                        cmd.Parameters.Add("@logotype", SqlDbType.NVarChar, 20).Value = "logo"
                        Dim stored As Byte() = TryCast(cmd.ExecuteScalar(), Byte())
                        If stored IsNot Nothing AndAlso stored.Length > 0 Then logo = stored
                    End Using
                Catch ex As SqlException
                    ' A database without company_logo keeps the Hdrimg logo.
                    AppErrorLogger.LogException("frmsplash.load_company_master", ex, "company_logo was not read; Hdrimg is used.")
                End Try
                Code.company_logo_path = SaveCompanyLogo(AppDomain.CurrentDomain.BaseDirectory, Code.companyid, logo)
            End Using
        Catch ex As Exception
            Code.MsgBox("load_company_master: " & ex.Message, MsgBoxStyle.Critical, "load_company_master", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The logo file the receipts, reports and main window open (Code.company_logo_path): the
    ''' stored picture written to "company code.logo" in the folder, where the shared library's
    ''' bill header also reads *.logo. Without a stored picture a *.logo file already there
    ''' serves; without either, "".
    ''' </summary>
    Public Shared Function SaveCompanyLogo(folder As String, companyCode As String, logo As Byte()) As String
        Dim picture As Image = ReadPicture(logo)
        If picture IsNot Nothing Then
            picture.Dispose()
            Dim logoPath As String = Path.Combine(folder, If(String.IsNullOrWhiteSpace(companyCode), "company", companyCode) & ".logo")
            Try
                File.WriteAllBytes(logoPath, logo)
                Return logoPath
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                AppErrorLogger.LogException("frmsplash.SaveCompanyLogo", ex)
            End Try
        End If
        Dim existing As String() = Directory.GetFiles(folder, "*.logo")
        Return If(existing.Length > 0, existing(0), "")
    End Function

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
    ''' The rights of the signed-in role, read by Get_New_User_Right_System; and in Code.USRSET its
    ''' privilege codes (table ROLE_PRIV, the code in column 0, read by Validation's SETPRIV*) and
    ''' its desktop pages (table desktop, column page_id, read by the main menu).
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
                Using cmd As New SqlCommand("SELECT PRIV_CODE FROM ROLE_PRIV WHERE ROLE_CODE = @role; SELECT report_id AS page_id FROM sys_desktop_rolles WHERE roll_code = @role;", con)
                    cmd.Parameters.Add("@role", SqlDbType.VarChar, 50).Value = If(Code.role, "")
                    Dim ds As New DataSet()
                    Using da As New SqlDataAdapter(cmd)
                        da.TableMappings.Add("Table", "ROLE_PRIV")
                        da.TableMappings.Add("Table1", "desktop")
                        da.Fill(ds)
                    End Using
                    Code.USRSET = ds
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Load_User_Rightes: " & ex.Message, MsgBoxStyle.Critical, "Load_User_Rightes", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
