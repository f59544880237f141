' Connects this device to a cloud menu service from a settings form. On load it shows the machine
' ID and the company key stored in COMPANY_MASTER, and ValidateCompanyKey then uses that key to
' drive the waiter link, the QR buttons and the key box colour. An upload hands the key and device
' reference to a MenuSyncUploader, whose ProgressChanged and Completed events are moved back onto
' the UI thread to update the progress bar, status label and buttons. Registration gathers details
' in a dialog, posts them as JSON, checks the reply, stores the returned key in COMPANY_MASTER and
' shows it in the key box.
Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json


Public Class frmMaxCloudSettings

    ''' <summary>
    ''' Holds the current upload run, if there is one; it is replaced on each new upload and is what
    ''' the cancel button acts on.
    ''' </summary>
    Private _uploader As MenuSyncUploader

    ''' <summary>
    ''' Shape of the registration reply; the property names mirror the JSON keys, and error is
    ''' bracketed because Error is a Visual Basic keyword.
    ''' </summary>
    Public Class RegisterPcResponse
        Public Property success As Boolean
        Public Property status As String
        Public Property id As Integer
        Public Property companyKey As String
        Public Property [error] As String
    End Class

    ''' <summary>
    ''' The DesignMode check keeps the designer from opening database connections; any failure here
    ''' leaves the controls partly filled and reports it in one message.
    ''' </summary>
    Private Sub frmMaxCloudSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            If Me.DesignMode Then Exit Sub

            Dim obj As New GreenTechDatabaseManager.DatabaseManager(mycon.selectedConnectionDetails)
            txtDeviceRef.Text = obj.MachineID

            txtCompanyKey.Text = LoadCompanyKey()

            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = 100
            ProgressBar1.Value = 0
            ProgressBar1.Visible = False
            lblUploadStatus.Text = "Ready to sync."
            btnCancelUpload.Enabled = False

            btnQR.Enabled = Not String.IsNullOrWhiteSpace(txtCompanyKey.Text)
            ' Called explicitly so the QR button, key box colour and waiter link match the loaded
            ' key, not only after a later edit.
            ValidateCompanyKey()

        Catch ex As Exception
            MsgBox("Failed to load companyKey: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first company key, trimmed, or an empty string when there is no connection, no
    ''' row, a NULL or a blank value, or an error; callers only need to test for empty.
    ''' </summary>
    Private Function LoadCompanyKey() As String

        Using con As SqlClient.SqlConnection = GetConnection(60)
            If con Is Nothing Then Return ""
            Try
                Using cmd As New SqlClient.SqlCommand("
SELECT TOP (1) ISNULL(NULLIF(companyKey,''),'')
FROM COMPANY_MASTER
", con)

                    ' A timeout of 0 makes ADO.NET wait with no limit for the query.
                    cmd.CommandTimeout = 0

                    Dim oval = cmd.ExecuteScalar()
                    Dim companyKey As String =
                        If(oval Is Nothing OrElse IsDBNull(oval), "", oval.ToString().Trim())

                    Return companyKey
                End Using
            Catch ex As Exception
                MsgBox("Failed to LoadCompanyKey: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return ""
            End Try
        End Using

    End Function


    Private Sub btnUploadMenu_Click(sender As Object, e As EventArgs) Handles btnUploadMenu.Click
        Try
            If String.IsNullOrWhiteSpace(txtCompanyKey.Text) Then
                MsgBox("Company Key is required.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' Detaching the old uploader's handlers before cancelling it stops a late Completed or
            ' ProgressChanged from that run from resetting the UI of the run about to start.
            If _uploader IsNot Nothing Then
                RemoveHandler _uploader.ProgressChanged, AddressOf Upload_ProgressChanged
                RemoveHandler _uploader.Completed, AddressOf Upload_Completed
                _uploader.Cancel()
                _uploader = Nothing
            End If

            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = 100
            ProgressBar1.Value = 0
            ProgressBar1.Visible = True
            ProgressBar1.Style = ProgressBarStyle.Continuous
            btnUploadMenu.Enabled = False
            btnCancelUpload.Enabled = True
            lblUploadStatus.Text = "Preparing upload..."

            ' Handlers are attached before StartUpload so that no early progress or completion
            ' event is missed.
            _uploader = New MenuSyncUploader()
            AddHandler _uploader.ProgressChanged, AddressOf Upload_ProgressChanged
            AddHandler _uploader.Completed, AddressOf Upload_Completed

            _uploader.StartUpload(
                txtCompanyKey.Text.Trim(),
                txtDeviceRef.Text.Trim(),
                Nothing,
                "https://menu-cloud.example/app/version1001/ws-server/menu/import_chunk.php",
                "https://menu-cloud.example/app/version1001/ws-server/menu/finalize_import.php",
                "https://menu-cloud.example/app/version1001/ws-server/menu/upload_menu_image.php",
                500
            )
        Catch ex As Exception
            ProgressBar1.Visible = False
            btnUploadMenu.Enabled = True
            btnCancelUpload.Enabled = False
            lblUploadStatus.Text = "Upload start failed."
            MsgBox("Upload start failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The uploader may raise this off the UI thread, so the call re-posts itself through
    ''' BeginInvoke; the IsDisposed check skips events that arrive after the form has closed.
    ''' </summary>
    Private Sub Upload_ProgressChanged(percent As Integer, status As String)
        If Me.IsDisposed Then Exit Sub

        If Me.InvokeRequired Then
            Me.BeginInvoke(New MethodInvoker(Sub() Upload_ProgressChanged(percent, status)))
            Exit Sub
        End If

        ' Out-of-range values are clamped to the bar's 0–100 range, so 130 shows as 100 and -5 as
        ' 0, rather than throwing.
        ProgressBar1.Value = Math.Max(0, Math.Min(100, percent))
        lblUploadStatus.Text = status
    End Sub

    ''' <summary>
    ''' Like the progress handler, this re-enters on the UI thread and then restores the idle state:
    ''' the bar is hidden, upload is enabled again and cancel is disabled.
    ''' </summary>
    Private Sub Upload_Completed(success As Boolean, message As String)
        If Me.IsDisposed Then Exit Sub

        If Me.InvokeRequired Then
            Me.BeginInvoke(New MethodInvoker(Sub() Upload_Completed(success, message)))
            Exit Sub
        End If

        ProgressBar1.Visible = False
        btnUploadMenu.Enabled = True
        btnCancelUpload.Enabled = False
        lblUploadStatus.Text = message

        If success Then
            MsgBox(message, Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
        Else
            MsgBox("Menu upload failed: " & message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End If
    End Sub

    Private Sub btnCancelUpload_Click(sender As Object, e As EventArgs) Handles btnCancelUpload.Click
        Try
            If _uploader IsNot Nothing Then
                ' Cancel is disabled at once so a second click does nothing; it is enabled again
                ' only when the next upload starts.
                btnCancelUpload.Enabled = False
                lblUploadStatus.Text = "Cancelling upload..."
                _uploader.Cancel()
            End If
        Catch ex As Exception
            MsgBox("Failed to cancel upload: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' A cheap check of the first non-space character: "  {\"a\":1}" passes, while an HTML error
    ''' page starting with "&lt;" fails.
    ''' </summary>
    Private Shared Function LooksLikeJson(responseText As String) As Boolean
        If String.IsNullOrWhiteSpace(responseText) Then Return False

        Dim trimmed = responseText.TrimStart()
        Return trimmed.StartsWith("{", StringComparison.Ordinal) OrElse
               trimmed.StartsWith("[", StringComparison.Ordinal)
    End Function

    ''' <summary>
    ''' Makes a one-line error excerpt: line breaks become spaces, and a 500-character body becomes
    ''' its first 300 characters followed by "...".
    ''' </summary>
    Private Shared Function ResponsePreview(responseText As String) As String
        If String.IsNullOrWhiteSpace(responseText) Then Return "(empty response)"

        Dim text = responseText.Replace(vbCr, " ").Replace(vbLf, " ").Trim()
        If text.Length > 300 Then text = text.Substring(0, 300) & "..."
        Return text
    End Function

    ''' <summary>
    ''' The key is trimmed first, so a key of only spaces counts as missing; the waiter URL escapes
    ''' the key, turning "A B&amp;C" into "A%20B%26C".
    ''' </summary>
    Private Function ValidateCompanyKey() As Boolean
        Dim companyKey As String = txtCompanyKey.Text.Trim()
        Dim hasCompanyKey As Boolean = companyKey.Length > 0

        btnQR.Enabled = hasCompanyKey
        txtCompanyKey.BackColor = If(hasCompanyKey, Color.White, Color.MistyRose)

        If hasCompanyKey Then
            txtWaiterQR.Text = String.Format("https://menu-cloud.example/app/menu/index.html?companyKey={0}", Uri.EscapeDataString(companyKey))
        Else
            txtWaiterQR.Clear()
        End If

        Return hasCompanyKey
    End Function

    ''' <summary>
    ''' Keeps the waiter link and QR button in step with every edit, including text set in code
    ''' after registration.
    ''' </summary>
    Private Sub txtCompanyKey_TextChanged(sender As Object, e As EventArgs) Handles txtCompanyKey.TextChanged
        ValidateCompanyKey()
    End Sub

    Private Sub btnQR_Click(sender As Object, e As EventArgs) Handles btnQR.Click
        ' This QR encodes the company key text itself, while the waiter button encodes the full
        ' menu URL.
        ShowQR(txtCompanyKey.Text, "Scan QR to view menu", "امسح رمز QR لعرض القائمة")
    End Sub

    Private Sub btnwaiterQR_Click(sender As Object, e As EventArgs) Handles btnwaiterQR.Click
        If String.IsNullOrWhiteSpace(txtWaiterQR.Text) Then Return

        ShowQR(
            txtWaiterQR.Text.Trim(),
            "Scan POS QR to view menu",
            "امسح رمز QR لعرض القائمة"
        )
    End Sub

    ''' <summary>
    ''' Draws a 250×250 QR with a 1-module margin in UTF-8 and shows it in a modal dialog with
    ''' English and Arabic captions.
    ''' </summary>
    Private Sub ShowQR(
    qrText As String,
    Optional labelEn As String = "Scan the QR code to open the menu",
    Optional labelAr As String = "امسح رمز QR لفتح القائمة"
)
        If String.IsNullOrWhiteSpace(qrText) Then Exit Sub

        Dim menuUrl As String = qrText.Trim()
        If menuUrl.Length <= 0 Then Exit Sub

        Dim writer As New ZXing.BarcodeWriter With {
            .Format = ZXing.BarcodeFormat.QR_CODE,
            .Options = New ZXing.QrCode.QrCodeEncodingOptions With {
                .Width = 250,
                .Height = 250,
                .Margin = 1,
                .DisableECI = True,
                .CharacterSet = "UTF-8"
            }
        }

        ' ShowDialog blocks, so the bitmap stays alive while the dialog shows it and is disposed
        ' only after the dialog closes.
        Using bmp As Bitmap = writer.Write(qrText)

        Using frm As New frmscaneDevice()
            frm.Label1.Text = labelEn
            frm.Label2.Text = labelAr
            frm.picBox.BackgroundImage = bmp
            frm.picBox.BackgroundImageLayout = ImageLayout.Zoom
            frm.ShowDialog()
        End Using
        End Using
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim url As String = txtWaiterQR.Text.Trim

        If url = "" Then Exit Sub

        If Not url.StartsWith("http://", StringComparison.OrdinalIgnoreCase) AndAlso
           Not url.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then

            ' Default to HTTPS if no protocol
            url = "https://" & url
        End If

        Try
            ' Open in default browser
            Dim psi As New ProcessStartInfo(url) With {.UseShellExecute = True}
            Process.Start(psi)
        Catch ex As Exception
            MsgBox("Failed to open link " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The await here does not use ConfigureAwait(False), so the rest of the method resumes on the
    ''' UI thread, where the text box and message boxes are used.
    ''' </summary>
    Private Async Sub btnRegister_Click(sender As Object, e As EventArgs) Handles btnRegister.Click
        Try
            Using regMenu As New frmRegisterDegitalMenu()
                ' The device reference is copied into the dialog, and the dialog's value is read
                ' back afterwards, so any edit made there is what gets sent.
                regMenu.txtDeviceRef.Text = txtDeviceRef.Text


                If regMenu.ShowDialog(Me) = DialogResult.OK Then

                    Dim jsonResult As String = Await RegisterPcPostmanTestAsync(regMenu.txten_name.Text.Trim(), regMenu.txtar_name.Text.Trim(), regMenu.txtDeviceRef.Text.Trim(), regMenu.txtmapLocation.Text.Trim(), regMenu.txtlatitude.Text.Trim(), regMenu.txtlongitude.Text.Trim(), txtCompanyKey.Text)

                    Console.WriteLine(jsonResult)
                    Dim data = JsonConvert.DeserializeObject(Of RegisterPcResponse)(jsonResult)


                    If data Is Nothing OrElse Not data.success Then
                        ' A null reply or success = false becomes an exception carrying the
                        ' server's error text, or "Unknown server error" when that is missing.
                        Throw New Exception(If(data?.error, "Unknown server error"))
                    End If

                    If String.IsNullOrWhiteSpace(data.companyKey) Then
                        Throw New Exception("CompanyKey not returned from server")
                    End If


                    Using con As SqlClient.SqlConnection = GetConnection(60)
                        If con Is Nothing Then Throw New Exception("Database connection failed")

                        ' The statement has no WHERE clause, so it sets companyKey on every
                        ' COMPANY_MASTER row; LoadCompanyKey reads back the first row's value.
                        Using cmd As New SqlClient.SqlCommand("
UPDATE COMPANY_MASTER
SET companyKey = @k ;
", con)
                            cmd.Parameters.Add("@k", SqlDbType.VarChar, 50).Value = data.companyKey

                            cmd.ExecuteNonQuery()
                        End Using
                    End Using

                    ' Setting the text raises TextChanged, which refreshes the waiter link and QR
                    ' state right away.
                    txtCompanyKey.Text = data.companyKey

                    MsgBox("Company registered successfully. Company Ref: " & data.companyKey, Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)

                End If

            End Using
        Catch ex As Exception
            MsgBox("Failed to register company: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            ' Runs on every path, including cancel and failure, so the buttons and colour always
            ' reflect whatever key is now in the box.
            ValidateCompanyKey()
        End Try
    End Sub


    ''' <summary>
    ''' Posts the registration JSON and returns the raw reply text; parsing and the success check
    ''' are left to the caller.
    ''' </summary>
    Public Async Function RegisterPcPostmanTestAsync(enName As String, arName As String, deviceRef As String,
    mapLocation As String, latitude As String, longitude As String, companyKey As String) As Task(Of String)

        Using LclClient As New HttpClient()
            Dim request As New HttpRequestMessage(HttpMethod.Post, "https://menu-cloud.example/app/version1001/ws-server/menu/registerPc.php")

            Dim payload As New With {
                .en_name = enName,
                .ar_name = arName,
                .deviceRef = deviceRef,
                .mapLocation = mapLocation,
                .latitude = latitude,
                .longitude = longitude,
                .companyKey = companyKey
            }


            Dim json As String = JsonConvert.SerializeObject(payload)
            request.Content = New StringContent(json, Encoding.UTF8, "application/json")

            ' ConfigureAwait(False) lets the network steps continue off the UI thread; nothing in
            ' this method touches controls.
            Dim lclresponse = Await LclClient.SendAsync(request).ConfigureAwait(False)
            Dim responseText As String = Await lclresponse.Content.ReadAsStringAsync().ConfigureAwait(False)

            ' Any reply that does not look like JSON becomes an exception with the HTTP status,
            ' content type and a short preview, so a proxy or server error page is reported
            ' clearly instead of failing later in deserialisation.
            If Not LooksLikeJson(responseText) Then
                Dim responseContentType As String = If(lclresponse.Content.Headers.ContentType?.MediaType, "")
                Throw New Exception("Register API returned non-JSON response. HTTP " & CInt(lclresponse.StatusCode).ToString() & " " & lclresponse.ReasonPhrase & If(String.IsNullOrWhiteSpace(responseContentType), "", ", Content-Type: " & responseContentType) & ". Response: " & ResponsePreview(responseText))
            End If

            Return responseText

        End Using
    End Function

    ''' <summary>
    ''' Same request and JSON check as RegisterPcPostmanTestAsync, but the caller supplies the
    ''' endpoint, it uses PostAsync, and a 15-second timeout applies.
    ''' </summary>
    Public Async Function RegisterPcAsync(apiUrl As String, enName As String, arName As String, deviceRef As String,
   mapLocation As String, latitude As String, longitude As String, companyKey As String) As Task(Of String)

        Using LclClient As New HttpClient()
            LclClient.Timeout = TimeSpan.FromSeconds(15)

            Dim payload As New With {
                .en_name = enName,
                .ar_name = arName,
                .deviceRef = deviceRef,
                .mapLocation = mapLocation,
                .latitude = latitude,
                .longitude = longitude,
                .companyKey = companyKey
            }


            Dim json As String = JsonConvert.SerializeObject(payload)

            Dim content As New StringContent(json, Encoding.UTF8, "application/json")

            Dim lclresponse As HttpResponseMessage = Await LclClient.PostAsync(apiUrl, content).ConfigureAwait(False)

            Dim responseText As String = Await lclresponse.Content.ReadAsStringAsync().ConfigureAwait(False)

            If Not LooksLikeJson(responseText) Then
                Dim responseContentType As String = If(lclresponse.Content.Headers.ContentType?.MediaType, "")
                Throw New Exception("Register API returned non-JSON response. HTTP " & CInt(lclresponse.StatusCode).ToString() & " " & lclresponse.ReasonPhrase & If(String.IsNullOrWhiteSpace(responseContentType), "", ", Content-Type: " & responseContentType) & ". Response: " & ResponsePreview(responseText))
            End If

            Return responseText

        End Using
    End Function

End Class
