''' <summary>
''' A dialog that creates a row in OrderModesMaster or edits an existing one. The constructor fills
''' the VAT and price-list combo boxes and marks the form as editing when it gets an ID above zero.
''' In edit mode, the Load event then fills the controls from the stored row. Saving uses the same
''' flag to choose UPDATE or INSERT, sends every control value as a parameter, stores the picture as
''' a Base64 string and closes with DialogResult.OK. If saving fails, a message is shown and the
''' dialog stays open.
''' </summary>
Public Class frmOrderModeEdit

    ''' <summary>
    ''' Holds the constructor argument; zero means a new record, and in edit mode it is the key
    ''' LoadData queries by.
    ''' </summary>
    Private modeID As Integer = 0
    ''' <summary>
    ''' Set once in the constructor; it decides both whether Load reads the row and which SQL
    ''' statement Save runs.
    ''' </summary>
    Private isEditMode As Boolean = False


    Private Sub LoadVatModes()
        ' An in-memory list makes the combo's SelectedValue the integer stored in vatInclude: -1
        ' for auto, 0 for excluding and 1 for including VAT. Only the display text depends on the
        ' selected language.
        Dim dt As New DataTable()
        dt.Columns.Add("val", GetType(Integer))
        dt.Columns.Add("txt", GetType(String))

        ' Lang Loading
        dt.Rows.Add(-1, If(Code.Selected_language = LanriDex.LanriDex.Language.English, "Auto", "تلقائي"))
        dt.Rows.Add(0, If(Code.Selected_language = LanriDex.LanriDex.Language.English, "Exclude VAT", "بدون ضريبة"))
        dt.Rows.Add(1, If(Code.Selected_language = LanriDex.LanriDex.Language.English, "Include VAT", "شامل الضريبة"))

        cmbVatMode.DataSource = dt
        cmbVatMode.DisplayMember = "txt"
        cmbVatMode.ValueMember = "val"
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Dim ofd As New OpenFileDialog()
        ofd.Filter = "Image files (*.jpg, *.jpeg, *.jpe, *.jfif, *.png) | *.jpg; *.jpeg; *.jpe; *.jfif; *.png"
        If ofd.ShowDialog() = DialogResult.OK Then
            ' Image.FromFile keeps the file locked until the image is disposed.
            Dim img As Image = Image.FromFile(ofd.FileName)
            ' The old picture is swapped out before it is disposed, so the PictureBox never holds
            ' a disposed image; disposing it also frees the lock on its file.
            Dim oldImg As Image = pbImage.Image
            pbImage.Image = img
            If oldImg IsNot Nothing Then oldImg.Dispose()
        End If
    End Sub

    Public Sub New(Optional ByVal id As Integer = 0)
        InitializeComponent() ' Must be first!
        ' Both combo sources are bound here, before Load runs, because LoadData sets SelectedValue
        ' on them and needs their items to exist.
        LoadVatModes()        ' Now the combobox exists

        ' Assign the parameter to your module-level variable
        modeID = id
        ' Track if we are editing or creating new
        isEditMode = (id > 0)

        ' Show the ID in the textbox
        txtID.Text = modeID.ToString()

        ' Load your combo list
        LoadPriceList()

        ' Index zero is the default for new records; in edit mode LoadData replaces it with
        ' modeRequireID, which is stored as the index itself.
        cmbAssignTo.SelectedIndex = 0
    End Sub

    Private Sub LoadPriceList()
        Using con = Code.GetConnection(60)
            ' Only price lists whose active flag is 1 are listed; a NULL flag counts as inactive.
            Using cmd As New SqlClient.SqlCommand("SELECT PRICE_CODE, name FROM so_sales WHERE ISNULL(active, 0) = 1", con)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Dim dt As New DataTable()
                    da.Fill(dt)
                    cmbPriceList.DataSource = dt
                    cmbPriceList.DisplayMember = "name"
                    cmbPriceList.ValueMember = "PRICE_CODE"

                End Using
            End Using
        End Using
    End Sub
    Private Sub frmOrderModeEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If isEditMode Then
            LoadData()
        End If
    End Sub

    Private Sub LoadData()
        Using con = Code.GetConnection(60)
            Using cmd As New SqlClient.SqlCommand("SELECT * FROM OrderModesMaster WHERE orderModeID = @id", con)
                cmd.Parameters.AddWithValue("@id", modeID)
                Using reader = cmd.ExecuteReader()
                    ' If no row matches, the controls keep their defaults, but the ID box is still
                    ' disabled below.
                    If reader.Read() Then
                        txtID.Text = reader("orderModeID").ToString()
                        txtEnName.Text = reader("orderModeEnName").ToString()
                        txtArName.Text = reader("orderModeArname").ToString()

                        cmbPriceList.SelectedValue = reader("priceListCode").ToString()
                        CheckBox1.Checked = Convert.ToBoolean(mycon.IsNull(reader("askForWaiter"), 0))

                        txt_servAmt.Text = reader("srvAmount").ToString()
                        txt_sevPerc.Text = reader("srvPerc").ToString()
                        ' The stored value is used directly as a list index, so it must lie within
                        ' the combo's item range.
                        cmbAssignTo.SelectedIndex = CInt(reader("modeRequireID"))
                        cmbVatMode.SelectedValue = reader("vatInclude")

                        ' A NumericUpDown rejects values outside its Minimum and Maximum, so
                        ' stored counts must fit those limits.
                        numSubmitCount.Value = CInt(reader("countHoldReceipt"))
                        numeceiptCount.Value = CInt(reader("countPaidReceipt"))

                        ' A NULL image column turns into an empty string through ToString, which
                        ' clears the picture.
                        Dim base64Img As String = reader("img")?.ToString()
                        If Not String.IsNullOrEmpty(base64Img) Then
                            pbImage.Image = LanriDex.LanriDex.Base64ToImage(base64Img)
                        Else
                            pbImage.Image = Nothing
                        End If

                    End If
                End Using
            End Using
        End Using
        txtID.Enabled = False
    End Sub


    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            Using con = Code.GetConnection(60)
                Dim sql As String
                If isEditMode Then
                    sql = "UPDATE OrderModesMaster SET orderModeEnName=@orderModeEnName, orderModeArname=@orderModeArname, " &
                      "priceListCode=@priceListCode, img=@img, " &
                      "askForWaiter=@askForWaiter, srvAmount=@srvAmount, " &
                      "srvPerc=@srvPerc, modeRequireID=@modeRequireID, " &
                      "countHoldReceipt=@countHoldReceipt, countPaidReceipt=@countPaidReceipt,vatInclude=@vatInclude WHERE orderModeID=@orderModeID"
                Else
                    ' ID is omitted as it's an IDENTITY column
                    sql = "INSERT INTO OrderModesMaster " &
                      "(orderModeEnName, orderModeArname, priceListCode, img, askForWaiter, srvAmount, srvPerc, modeRequireID, countHoldReceipt, countPaidReceipt,vatInclude) " &
                      "VALUES " &
                      "(@orderModeEnName, @orderModeArname, @priceListCode, @img, @askForWaiter, @srvAmount, @srvPerc, @modeRequireID, @countHoldReceipt, @countPaidReceipt,@vatInclude)"
                End If

                Using cmd As New SqlClient.SqlCommand(sql, con)
                    ' This parameter is added for both statements, though the INSERT text never
                    ' uses it. CInt throws on a non-numeric ID, and that error lands in the Catch
                    ' block.
                    cmd.Parameters.AddWithValue("@orderModeID", CInt(txtID.Text))

                    cmd.Parameters.AddWithValue("@orderModeEnName", txtEnName.Text)
                    cmd.Parameters.AddWithValue("@orderModeArname", txtArName.Text)
                    ' With no price list selected, SelectedValue is Nothing and DBNull is sent
                    ' instead.
                    cmd.Parameters.AddWithValue("@priceListCode", If(cmbPriceList.SelectedValue, DBNull.Value))
                    cmd.Parameters.AddWithValue("@modeRequireID", cmbAssignTo.SelectedIndex)
                    cmd.Parameters.AddWithValue("@askForWaiter", If(CheckBox1.Checked, 1, 0))
                    ' Val reads only the leading number, so "12.5%" gives 12.5 and "abc" gives 0.
                    cmd.Parameters.AddWithValue("@srvAmount", Val(txt_servAmt.Text))
                    cmd.Parameters.AddWithValue("@srvPerc", Val(txt_sevPerc.Text))
                    cmd.Parameters.AddWithValue("@countHoldReceipt", numSubmitCount.Value)
                    cmd.Parameters.AddWithValue("@countPaidReceipt", numeceiptCount.Value)
                    cmd.Parameters.AddWithValue("@vatInclude", cmbVatMode.SelectedValue)

                    ' The image is encoded with the quality argument 90; no picture, or an empty
                    ' result, is stored as NULL.
                    Dim imgBase64 As String = If(pbImage.Image IsNot Nothing, LanriDex.LanriDex.ImageToBase64(pbImage.Image, 90, 0, 0, False), Nothing)
                    ' The parameter type is set explicitly so it stays NVarChar even when the
                    ' value is DBNull.
                    cmd.Parameters.Add("@img", SqlDbType.NVarChar).Value = If(String.IsNullOrEmpty(imgBase64), DBNull.Value, CObj(imgBase64))

                    cmd.ExecuteNonQuery()
                End Using
            End Using
            ' Reached only when the command ran without throwing, so callers can treat OK as a
            ' saved record.
            DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Error saving data: " & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Setting DialogResult on a modal form hides it without saving anything.
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
