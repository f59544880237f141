' Fills a CPR lookup form from a smart-card reader's events and lets the user confirm or cancel
' the result. On load it binds the nationality list from the database, creates the reader and
' wires its events; on first show it starts the reader on a background task. Reader events arrive
' off the UI thread, so each handler marshals to the UI with Invoke before touching controls. On a
' card read, ClearForm wipes the fields and log, then each card field is copied into a control and
' echoed to the log. Each risky field has its own Try, so one bad field does not stop the rest.
Imports System.Globalization
Imports BH.CIO.Smartcard.Data
Imports GreenTechCPRReader

Public Class frm_cpr_reader


    ''' <summary>
    ''' Binds every HR_NAT_MASTER row to the nationality combo, showing name and using code as the
    ''' value. SELECT * matters because SelectNationality also reads the Alpha2code and Alpha3code
    ''' columns from this table. If GetConnection returns Nothing, the combo stays unbound.
    ''' </summary>
    Private Sub Load_Nationality()
        Try
            Using con = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Dim sql = "SELECT * FROM HR_NAT_MASTER ORDER BY name;"
                Using cmd As New SqlClient.SqlCommand(sql, con)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Dim ds As New DataSet()
                        da.Fill(ds, "HR_NAT_MASTER")
                        cmb_nationality.DataSource = ds.Tables("HR_NAT_MASTER")
                        cmb_nationality.DisplayMember = "name"
                        cmb_nationality.ValueMember = "code"
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Load_Nationality: " & ex.Message, MsgBoxStyle.Critical, "Load_Nationality", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Looks for the row whose code, then Alpha2code, then Alpha3code equals the given value,
    ''' stopping at the first column that matches. Whichever column matches, the combo is set to
    ''' that row's code column. A Nothing or empty value, or no match, leaves the current selection
    ''' alone. After ClearForm that selection is blank.
    ''' </summary>
    Private Sub SelectNationality(nationalityCode As String)
        Dim dt = TryCast(cmb_nationality.DataSource, DataTable)
        If dt Is Nothing Then Return
        Dim row = If(Not String.IsNullOrEmpty(nationalityCode),
                     dt.AsEnumerable().FirstOrDefault(Function(r) r.Field(Of String)("code") = nationalityCode), Nothing)
        If row Is Nothing AndAlso Not String.IsNullOrEmpty(nationalityCode) Then
            row = dt.AsEnumerable().FirstOrDefault(Function(r) r.Field(Of String)("Alpha2code") = nationalityCode)
        End If
        If row Is Nothing AndAlso Not String.IsNullOrEmpty(nationalityCode) Then
            row = dt.AsEnumerable().FirstOrDefault(Function(r) r.Field(Of String)("Alpha3code") = nationalityCode)
        End If
        If row IsNot Nothing Then
            cmb_nationality.SelectedValue = row("code")
        End If
    End Sub

    ''' <summary>
    ''' Any value other than "M" or "F", including Nothing, falls out of the Select and returns
    ''' Nothing, so the gender combo text is blanked.
    ''' </summary>
    Public Function GetGender(ByVal vl As String) As String
        Select Case vl
            Case "M" : Return "Male"
            Case "F" : Return "Female"
        End Select
    End Function

    ' ── reader + event handlers ───────────────────────────────────────────
    Private WithEvents reader As GreenTechCPRReader.GreenTechCprReader


    ''' <summary>
    ''' The nationality list is bound before the reader exists, so no card event can reach
    ''' SelectNationality before the combo has a DataSource. Handlers are attached with AddHandler,
    ''' not Handles clauses.
    ''' </summary>
    Private Sub frm_cpr_reader_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Load_Nationality()
            reader = New GreenTechCPRReader.GreenTechCprReader()

            AddHandler reader.ErrorOccurred, AddressOf Reader_ErrorOccurred
            AddHandler reader.LogMessage, AddressOf Reader_LogMessage
            AddHandler reader.CardRead, AddressOf Reader_CardRead
            AddHandler reader.CardInserted, Sub() Reader_CardInserted()
            AddHandler reader.CardRemoved, AddressOf Reader_CardRemoved
            AddHandler reader.ReaderCrashed, AddressOf Reader_ReaderCrashed

        Catch ex As Exception
            MsgBox("Error initializing CPR reader: " & ex.Message, MsgBoxStyle.Critical, "Reader Error", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Start runs on the thread pool so the form can paint while the reader comes up. Any start
    ''' failure is shown through Invoke so the message box belongs to the UI thread.
    ''' </summary>
    Private Sub frm_cpr_reader_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        Task.Run(Sub()
                     Try
                         reader.Start(Nothing)
                     Catch ex As Exception
                         Me.Invoke(Sub() MsgBox("Error starting CPR reader: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly))
                     End Try
                 End Sub)
    End Sub

    ''' <summary>
    ''' Disposing the reader here stops its events once the form goes away. Any exception during
    ''' disposal is swallowed so closing always proceeds.
    ''' </summary>
    Private Sub frm_cpr_reader_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If reader IsNot Nothing Then
                reader.Dispose()
                reader = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ClearForm()
        Try
            txt_code.Clear()
            txt_id.Clear()
            txt_name.Clear()
            txt_mobile1.Clear()
            txt_blood_group.Clear()
            txt_company.Clear()
            txt_bill_address.Clear()
            txtLog.Clear()

            ' SelectedIndex -1 leaves both combos blank, and today's date stands in for an empty
            ' birth date, since a DateTimePicker cannot be empty.
            cmb_nationality.SelectedIndex = -1
            cmb_gender.SelectedIndex = -1
            dt_date_of_birth.Value = Date.Today

            ' The image is detached from the PictureBox before it is disposed, so the control
            ' never paints a disposed bitmap.
            Dim oldPic = PictureBox3.Image
            PictureBox3.Image = Nothing
            If oldPic IsNot Nothing Then oldPic.Dispose()
        Catch ex As Exception
            MsgBox("ClearForm: " & ex.Message, MsgBoxStyle.Critical, "ClearForm", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' Example CPR event handlers
    Private Sub Reader_ErrorOccurred(message As String, ex As Exception)
        AppendLog($"ERROR [] {message}")
    End Sub

    Private Sub Reader_LogMessage(level As LogLevel, msg As String)
        AppendLog($"{level}: {msg}")
    End Sub

    Public Sub ClearALL()

    End Sub

    ''' <summary>
    ''' Invoke blocks the reader's thread until the whole UI update finishes. An exception thrown
    ''' inside the delegate comes back through Invoke and is caught by the outer Catch. ClearForm
    ''' runs before the Nothing check, so an empty read still leaves a cleared form and log.
    ''' </summary>
    Private Sub Reader_CardRead(data As SmartcardData)
        Try
            Me.Invoke(Sub()
                          ' Clear existing data first
                          ClearForm()

                          If IsNothing(data) Then
                              Return
                          End If
                          ' Set green background
                          Me.Panel1.BackColor = Color.Green
                          Me.pic_loading.Visible = False
                          Me.lbl_please_wait.Visible = False

                          ' Log card reading details (every activity)
                          txtLog.AppendText($"{vbCrLf}=== Card Read at {DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")} ==={vbCrLf}")

                          ' ID Number
                          Me.txt_code.Text = data.IdNumber
                          txtLog.AppendText($"IdNumber: {data.IdNumber}{vbCrLf}")


                          Me.txt_id.Text = IsNull(data.PassportNumber, "")
                          txtLog.AppendText("PassportNumber: " & IsNull(data.PassportNumber, "") & vbCrLf)


                          ' Name
                          Me.txt_name.Text = data.EnglishFullName
                          txtLog.AppendText($"EnglishFullName: {data.EnglishFullName}{vbCrLf}")

                          ' Gender
                          Me.cmb_gender.Text = GetGender(data.Gender)
                          txtLog.AppendText($"Gender: {GetGender(data.Gender)}{vbCrLf}")

                          ' Nationality
                          Try
                              ' A missing Alpha3Code entry leaves alpha3Code as Nothing, so the
                              ' ISO code is still used when present.
                              Dim misc = CType(data.MiscellaneousTextData, Dictionary(Of String, String))
                              Dim alpha3Code As String = Nothing
                              misc.TryGetValue("Alpha3Code", alpha3Code)
                              ' If() returns IsoNationalityCode unless it is Nothing, so an empty
                              ' ISO string is still used in place of the Alpha3Code entry. If
                              ' MiscellaneousTextData is Nothing or not this dictionary type, the
                              ' failure lands in the Catch below.
                              Dim nationalityCode = If(data.IsoNationalityCode, alpha3Code)
                              SelectNationality(nationalityCode)
                              txtLog.AppendText($"NationalityCode: {nationalityCode}{vbCrLf}")
                          Catch ex As Exception
                              txtLog.AppendText($"Nationality Error: {ex.Message}{vbCrLf}")
                          End Try

                          ' Blood Group
                          Try
                              ' The dictionary indexer throws when BloodGroup is absent. The Catch
                              ' then logs it, and the field stays blank from ClearForm.
                              Me.txt_blood_group.Text = CType(data.MiscellaneousTextData, Dictionary(Of String, String))("BloodGroup").ToString()
                              txtLog.AppendText($"BloodGroup: {CType(data.MiscellaneousTextData, Dictionary(Of String, String))("BloodGroup").ToString()}{vbCrLf}")
                          Catch ex As Exception
                              txtLog.AppendText($"BloodGroup Error: {ex.Message}{vbCrLf}")
                          End Try

                          ' Mobile
                          Try
                              ' As with blood group, a missing ContactNo key throws and is logged,
                              ' leaving the mobile box empty.
                              Me.txt_mobile1.Text = CType(data.MiscellaneousTextData, Dictionary(Of String, String))("ContactNo").ToString()
                              txtLog.AppendText($"ContactNo: {CType(data.MiscellaneousTextData, Dictionary(Of String, String))("ContactNo").ToString()}{vbCrLf}")
                          Catch ex As Exception
                              txtLog.AppendText($"ContactNo Error: {ex.Message}{vbCrLf}")
                          End Try

                          ' Company
                          Me.txt_company.Text = $"{data.EmploymentId} {data.SponserNameEnglish}"
                          txtLog.AppendText($"EmploymentId: {data.EmploymentId}{vbCrLf}")
                          txtLog.AppendText($"SponsorNameEnglish: {data.SponserNameEnglish}{vbCrLf}")

                          ' Date of Birth
                          Try
                              ' Only an exact day/month/year string parses; for example,
                              ' "05/03/1990" gives 5 March 1990. Any other shape throws
                              ' FormatException, and the picker keeps today's date from ClearForm.
                              Dim format As String = "dd/MM/yyyy"
                              Dim provider As CultureInfo = CultureInfo.InvariantCulture
                              Dim bday As String = data.BirthDate
                              Dim dt As Date = Date.ParseExact(bday, format, provider)
                              Me.dt_date_of_birth.Value = dt
                              txtLog.AppendText($"BirthDate: {bday}{vbCrLf}")
                          Catch ex As Exception
                              txtLog.AppendText($"BirthDate Error: {ex.Message}{vbCrLf}")
                          End Try

                          ' Address
                          Try
                              Me.txt_bill_address.Text = data.AddressEnglish
                              txtLog.AppendText($"Address: {data.AddressEnglish}{vbCrLf}")
                          Catch ex As Exception
                              txtLog.AppendText($"Address Error: {ex.Message}{vbCrLf}")
                          End Try

                          ' Photo
                          Try
                              ' The raw Photo bytes only switch the PictureBox to Zoom. The image
                              ' itself is built from PhotoB64Encoded below.
                              If data.Photo IsNot Nothing AndAlso data.Photo.Length > 0 Then
                                  Try
                                      Me.PictureBox3.SizeMode = PictureBoxSizeMode.Zoom
                                  Catch ex As Exception
                                      txtLog.AppendText($"Photo Error: {ex.Message}{vbCrLf}")
                                  End Try
                              End If
                              If data.PhotoB64Encoded IsNot Nothing AndAlso data.PhotoB64Encoded.Length > 0 Then
                                  Dim img As Image = LanriDex.LanriDex.Base64ToImage(data.PhotoB64Encoded)
                                  If img IsNot Nothing Then
                                      Using g = Me.CreateGraphics()
                                          Dim dpiX = g.DpiX,
                                               dpiY = g.DpiY
                                          ' Stamping the bitmap with the screen's DPI makes its
                                          ' physical size match its pixel size on this display. If
                                          ' the decoded image is not a Bitmap, the cast throws and
                                          ' the photo error is logged.
                                          CType(img, Bitmap).SetResolution(dpiX, dpiY)
                                      End Using
                                  End If

                                  ' AutoScaleMode is turned off and layout is suspended while the
                                  ' image is swapped, then both are restored, so the swap happens
                                  ' without an intervening relayout. If decoding returned Nothing,
                                  ' the old image is still cleared and disposed.
                                  Dim oldMode = Me.AutoScaleMode
                                  Me.AutoScaleMode = AutoScaleMode.None
                                  Me.SuspendLayout()
                                  CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()

                                  ' swap out + dispose old
                                  Dim oldImg = Me.PictureBox3.Image
                                  Me.PictureBox3.Image = img
                                  If oldImg IsNot Nothing Then oldImg.Dispose()

                                  CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
                                  Me.ResumeLayout(False)
                                  Me.AutoScaleMode = oldMode
                                  txtLog.AppendText($"Photo: Loaded{vbCrLf}")
                              End If
                          Catch ex As Exception
                              txtLog.AppendText($"Photo Error: {ex.Message}{vbCrLf}")
                          End Try

                          txtLog.AppendText($"=== End of Record ==={vbCrLf}")
                      End Sub)
        Catch ex As Exception
            MsgBox("Reader_CardRead: " & ex.Message, MsgBoxStyle.Critical, "Reader_CardRead", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Nothing or empty input yields String.Empty instead of an exception.
    ''' </summary>
    Public Function BytesToBase64(imageBytes As Byte()) As String
        If imageBytes Is Nothing OrElse imageBytes.Length = 0 Then
            Return String.Empty
        End If
        Return Convert.ToBase64String(imageBytes) ' Converts raw bytes to Base64 string
    End Function
    ''' <summary>
    ''' Nothing or empty input yields Nothing. Bytes that are not a readable image make
    ''' Image.FromStream throw to the caller.
    ''' </summary>
    Public Function BytesToImage(imageBytes As Byte()) As Image
        If imageBytes Is Nothing OrElse imageBytes.Length = 0 Then
            Return Nothing
        End If

        Using ms As New IO.MemoryStream(imageBytes)
            Return Image.FromStream(ms) ' Converts byte[] to Image
        End Using
    End Function

    ''' <summary>
    ''' ClearForm runs synchronously on the UI thread. AppendLog then marshals itself, so the "Card
    ''' inserted." line is written after the log has been cleared.
    ''' </summary>
    Private Sub Reader_CardInserted()

        Me.Invoke(Sub() ClearForm())
        AppendLog("Card inserted.")
    End Sub

    Private Sub Reader_CardRemoved()

        AppendLog("Card removed.")
    End Sub

    Private Sub Reader_ReaderCrashed(message As String)
        AppendLog("READER CRASHED: " & message)
    End Sub

    ' Helper: append text to log and scroll to bottom
    Private Sub AppendLog(text As String)
        ' Reader events call this from a non-UI thread. When InvokeRequired is true, the method
        ' re-invokes itself on txtLog's thread and does the append there.
        If txtLog.InvokeRequired Then
            txtLog.Invoke(New Action(Of String)(AddressOf AppendLog), text)
        Else
            txtLog.AppendText($"{vbCrLf}{text}")

        End If
    End Sub

    ''' <summary>
    ''' Setting DialogResult closes a modal form with OK. This happens only when the ID box holds a
    ''' non-empty value; otherwise the click does nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If IsNull(txt_code.Text, "") <> "" Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
