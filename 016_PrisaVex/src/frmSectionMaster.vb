' Runs a dialog that creates or edits one restaurant section (English name, Arabic name and an
' optional background image), and a shared helper that deletes a section. The caller first calls
' LoadForNew or LoadForEdit, then shows the form; Save writes any new background row first and
' then the section row, passing the background ID along. The private fields hold the section being
' edited and the image chosen or loaded, and every button handler reads or resets them. After
' DialogResult.OK the caller reads the Saved* fields.
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO

Public Class frmSectionMaster

    ''' <summary>
    ''' Results for the caller, set only when a save returns a positive ID; they stay at their
    ''' defaults after Cancel or a failed save.
    ''' </summary>
    Public SavedSectionID As Integer = 0
    Public SavedSectionEnName As String = ""
    Public SavedSectionArName As String = ""

    ''' <summary>
    ''' Zero or less means insert on Save; any positive value means update that row. After a
    ''' successful insert it takes the new ID, so pressing Save again updates rather than inserting
    ''' twice.
    ''' </summary>
    Private _sectionID As Integer = 0
    Private _branchCode As String = ""
    ''' <summary>
    ''' ID of a background row that is already stored. Nothing means the current image, if any,
    ''' still has to be inserted, or that there is no background at all.
    ''' </summary>
    Private _bgID As Integer? = Nothing

    ''' <summary>
    ''' The image the form holds, from the file picker or the database. Bytes, type, name and size
    ''' are always set or cleared together.
    ''' </summary>
    Private _imageBytes As Byte() = Nothing
    Private _imageContentType As String = Nothing
    Private _imageFileName As String = Nothing
    Private _imageWidth As Integer = 0
    Private _imageHeight As Integer = 0

    ''' <summary>
    ''' Resets the form to create a section in the given branch, clearing the names and any image
    ''' left from earlier use.
    ''' </summary>
    Public Sub LoadForNew(branchCode As String)
        Try
            _sectionID = 0
            _branchCode = branchCode

            txtTableEnName.Text = ""
            txtTableArName.Text = ""

            ClearImagePreview()

            btnSave.Text = "Save"
            btnCancel.Text = "Close"

        Catch ex As Exception
            MsgBox("LoadForNew error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Records the key, then loads the row. FillSectionFromDB may replace _branchCode with the
    ''' value stored on the row.
    ''' </summary>
    Public Sub LoadForEdit(sectionID As Integer, branchCode As String)
        Try
            _sectionID = sectionID
            _branchCode = branchCode

            FillSectionFromDB(sectionID)

            btnSave.Text = "Save"
            btnCancel.Text = "Close"

        Catch ex As Exception
            MsgBox("LoadForEdit error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            ' Trim keeps a name of only spaces from passing the required check.
            Dim enName As String = Trim(txtTableEnName.Text)

            If enName = "" Then
                MsgBox("Section English Name is required.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim arName As String = Trim(txtTableArName.Text)

            ' The background is written on its own connection before the section transaction
            ' begins, and its ID is cached in _bgID.
            Dim newBgID As Integer? = SaveBackgroundIfNeeded()
            ' Nothing while image bytes are present means the background insert did not produce an
            ' ID, so the section is not saved without it.
            If newBgID Is Nothing AndAlso _imageBytes IsNot Nothing AndAlso _imageBytes.Length > 0 Then Exit Sub

            Dim savedID As Integer = SaveSection(enName, arName, newBgID)

            ' A result of zero means the save failed or no row matched. That case was already
            ' reported, and the dialog stays open.
            If savedID > 0 Then
                SavedSectionID = savedID
                SavedSectionEnName = enName
                SavedSectionArName = arName
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception
            MsgBox("btnSave_Click error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            MsgBox("btnCancel_Click error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnAddImage_Click(sender As Object, e As EventArgs) Handles btnAddImage.Click
        Try
            Using ofd As New OpenFileDialog()
                ofd.Title = "Select Section Background"
                ofd.Filter = "Image Files|*.png;*.jpg;*.jpeg;*.bmp;*.gif"

                If ofd.ShowDialog() = DialogResult.OK Then
                    Dim filePath As String = ofd.FileName
                    ' The bytes are kept exactly as read from the file. The Image is built from
                    ' them only to get its size and show the preview, and it throws on a file that
                    ' is not a valid image.
                    Dim fileBytes As Byte() = File.ReadAllBytes(filePath)

                    Dim img As Image
                    img = Image.FromStream(New MemoryStream(fileBytes))

                    _imageBytes = fileBytes
                    _imageFileName = Path.GetFileName(filePath)
                    _imageWidth = img.Width
                    _imageHeight = img.Height
                    _imageContentType = DetectContentTypeFromExt(Path.GetExtension(filePath))
                    ' A newly picked file makes any stored background ID stale, so Save will
                    ' insert a new background row.
                    _bgID = Nothing

                    ShowPreviewImage(img)
                End If
            End Using
        Catch ex As Exception
            MsgBox("btnAddImage_Click error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnRemoveImage_Click(sender As Object, e As EventArgs) Handles btnRemoveImage.Click
        Try
            ClearImagePreview()
            ' With both the bytes and _bgID cleared, Save writes NULL as the section's bgID.
            _bgID = Nothing
        Catch ex As Exception
            MsgBox("btnRemoveImage_Click error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The handler name does not match the button it handles (btnKeyBoard); only its failures are
    ''' reported here.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnKeyBoard.Click
        Try
            ShowKeyboard()
        Catch ex As Exception
            MsgBox("On-screen keyboard error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the background ID to store on the section. With no image it returns the current
    ''' _bgID, which is Nothing after a remove. If the image is already stored (for example bgID 7
    ''' loaded for edit), it returns 7 without inserting. Only a new image triggers an insert.
    ''' </summary>
    Private Function SaveBackgroundIfNeeded() As Integer?
        Try
            If _imageBytes Is Nothing OrElse _imageBytes.Length = 0 Then
                Return _bgID
            End If
            If _bgID IsNot Nothing AndAlso _bgID > 0 Then
                Return _bgID
            End If

            Using con As SqlConnection = GetConnection(60)
                ' No connection means no ID is returned, and the check at the call site stops the
                ' save.
                If con Is Nothing Then Return Nothing

                Dim q As String =
                "
INSERT INTO RestaurantSectionBackground
    (fileName, contentType, fileBytes, widthPx, heightPx, createdTime)
OUTPUT INSERTED.bgID
VALUES (@fileName,@contentType,@fileBytes,@widthPx,@heightPx,GETDATE());"

                Using cmd As New SqlCommand(q, con)
                    cmd.CommandType = CommandType.Text
                    ' A timeout of 0 lets the command wait without limit, which matters for large
                    ' image uploads.
                    cmd.CommandTimeout = 0

                    ' Casting to Object lets If() choose between a string and DBNull, so a missing
                    ' name or type is stored as NULL.
                    cmd.Parameters.Add("@fileName", SqlDbType.NVarChar, 200).Value =
                        If(CType(_imageFileName, Object), DBNull.Value)
                    cmd.Parameters.Add("@contentType", SqlDbType.NVarChar, 100).Value =
                        If(CType(_imageContentType, Object), DBNull.Value)
                    cmd.Parameters.Add("@fileBytes", SqlDbType.VarBinary, -1).Value = _imageBytes
                    cmd.Parameters.Add("@widthPx", SqlDbType.Int).Value = _imageWidth
                    cmd.Parameters.Add("@heightPx", SqlDbType.Int).Value = _imageHeight

                    Dim res = cmd.ExecuteScalar()
                    ' The ID is cached only when OUTPUT returned a number. Otherwise _bgID keeps
                    ' its earlier value, which is Nothing on this path.
                    If res IsNot Nothing AndAlso IsNumeric(res) Then
                        _bgID = CType(res, Integer)
                    End If
                End Using
            End Using

            Return _bgID

        Catch ex As Exception
            MsgBox("SaveBackgroundIfNeeded error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Inserts when _sectionID is zero or less and updates otherwise, inside one ReadCommitted
    ''' transaction. It returns the section ID, or 0 on failure or when no row matched.
    ''' </summary>
    Private Function SaveSection(enName As String, arName As String, newBgID As Integer?) As Integer
        Try
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Return 0

                Using trx As SqlTransaction = con.BeginTransaction(IsolationLevel.ReadCommitted)
                    Try
                        Dim savedSectionID As Integer = 0

                        ' The new row's ID comes back through OUTPUT INSERTED.sectionID, so no
                        ' second query is needed.
                        If _sectionID <= 0 Then
                            Dim qInsert As String =
                            "
INSERT INTO RestaurantSectionMaster
    (branchCode, sectionEnName, sectionArName, bgID, createdTime)
OUTPUT INSERTED.sectionID
VALUES (@branchCode,@enName,@arName,@bgID,GETDATE());"

                            Using cmd As New SqlCommand(qInsert, con, trx)
                                cmd.CommandType = CommandType.Text
                                cmd.CommandTimeout = 0

                                cmd.Parameters.Add("@branchCode", SqlDbType.NVarChar, 50).Value = _branchCode
                                cmd.Parameters.Add("@enName", SqlDbType.NVarChar, 200).Value = enName
                                cmd.Parameters.Add("@arName", SqlDbType.NVarChar, 200).Value = arName
                                If newBgID IsNot Nothing Then
                                    cmd.Parameters.Add("@bgID", SqlDbType.Int).Value = newBgID.Value
                                Else
                                    cmd.Parameters.Add("@bgID", SqlDbType.Int).Value = DBNull.Value
                                End If

                                Dim newID = cmd.ExecuteScalar()
                                If newID IsNot Nothing AndAlso IsNumeric(newID) Then
                                    savedSectionID = CType(newID, Integer)
                                End If
                            End Using

                        Else
                            ' The update also matches on branchCode, so a section ID from another
                            ' branch changes nothing. The trailing IF returns the ID on a match
                            ' and 0 otherwise.
                            Dim qUpdate As String =
                            "
UPDATE RestaurantSectionMaster
SET sectionEnName = @enName,
    sectionArName = @arName,
    bgID          = @bgID
WHERE sectionID   = @sectionID
  AND branchCode  = @branchCode;
IF @@ROWCOUNT > 0 SELECT @sectionID ELSE SELECT 0;"

                            Using cmd As New SqlCommand(qUpdate, con, trx)
                                cmd.CommandType = CommandType.Text
                                cmd.CommandTimeout = 0

                                cmd.Parameters.Add("@enName", SqlDbType.NVarChar, 200).Value = enName
                                cmd.Parameters.Add("@arName", SqlDbType.NVarChar, 200).Value = arName
                                If newBgID IsNot Nothing Then
                                    cmd.Parameters.Add("@bgID", SqlDbType.Int).Value = newBgID.Value
                                Else
                                    cmd.Parameters.Add("@bgID", SqlDbType.Int).Value = DBNull.Value
                                End If
                                cmd.Parameters.Add("@sectionID", SqlDbType.Int).Value = _sectionID
                                cmd.Parameters.Add("@branchCode", SqlDbType.NVarChar, 50).Value = _branchCode

                                Dim result = cmd.ExecuteScalar()
                                If result IsNot Nothing AndAlso IsNumeric(result) Then
                                    savedSectionID = CType(result, Integer)
                                End If
                                ' No row matched the ID and branch. The transaction still commits,
                                ' but it has changed nothing.
                                If savedSectionID = 0 Then
                                    MsgBox("Section not found.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                                End If
                            End Using
                        End If

                        trx.Commit()
                        ' Keeping the saved ID makes a later Save on this same form take the
                        ' update path.
                        If savedSectionID > 0 Then _sectionID = savedSectionID
                        Return savedSectionID

                    Catch
                        ' A failed rollback is ignored so that the original exception is the one
                        ' rethrown to the outer handler, which reports it and returns 0.
                        Try : trx.Rollback() : Catch : End Try
                        Throw
                    End Try
                End Using
            End Using

        Catch ex As Exception
            MsgBox("SaveSection error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Looks the section up by ID only and copies the stored branch code into _branchCode. The LEFT
    ''' JOIN still returns sections that have no background, with NULL image columns.
    ''' </summary>
    Private Sub FillSectionFromDB(sectionID As Integer)
        Try
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub

                Dim q As String =
                "
SELECT TOP 1 s.sectionID,
             s.branchCode,
             s.sectionEnName,
             s.sectionArName,
             s.bgID,
             b.fileBytes,
             b.contentType,
             b.fileName,
             b.widthPx,
             b.heightPx
FROM RestaurantSectionMaster s
LEFT JOIN RestaurantSectionBackground b ON b.bgID = s.bgID
WHERE s.sectionID = @sectionID;"

                Using cmd As New SqlCommand(q, con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@sectionID", SqlDbType.Int).Value = sectionID

                    Using rdr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
                        If rdr IsNot Nothing AndAlso rdr.Read Then

                            _sectionID = SafeGetInt(rdr, "sectionID")
                            _branchCode = SafeGetString(rdr, "branchCode")

                            txtTableEnName.Text = SafeGetString(rdr, "sectionEnName")
                            txtTableArName.Text = SafeGetString(rdr, "sectionArName")

                            ' Keeping the stored bgID lets SaveBackgroundIfNeeded reuse it on an
                            ' unchanged save instead of inserting a duplicate image.
                            If Not rdr.IsDBNull(rdr.GetOrdinal("bgID")) Then
                                _bgID = rdr.GetInt32(rdr.GetOrdinal("bgID"))
                            Else
                                _bgID = Nothing
                            End If

                            ' Checks fileBytes, not bgID, so a bgID whose background row is
                            ' missing also ends in a cleared preview.
                            If Not rdr.IsDBNull(rdr.GetOrdinal("fileBytes")) Then
                                _imageBytes = CType(rdr("fileBytes"), Byte())
                                _imageContentType = SafeGetString(rdr, "contentType")
                                _imageFileName = SafeGetString(rdr, "fileName")
                                _imageWidth = SafeGetInt(rdr, "widthPx")
                                _imageHeight = SafeGetInt(rdr, "heightPx")

                                ShowPreviewImage(Image.FromStream(New MemoryStream(_imageBytes)))
                            Else
                                ClearImagePreview()
                            End If

                        Else
                            MsgBox("Section not found.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Exception
            MsgBox("FillSectionFromDB error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Shared, so it can be called without opening the form. It refuses to delete while any table
    ''' row refers to the section, and returns True only when a row was actually deleted.
    ''' </summary>
    Public Shared Function DeleteSection(sectionID As Integer, branchCode As String) As Boolean
        Try
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Return False

                Dim qCheck As String =
                "
SELECT TOP 1 tableID
FROM RestaurantTableMaster
WHERE sectionID = @sectionID;"

                Using cmd As New SqlCommand(qCheck, con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@sectionID", SqlDbType.Int).Value = sectionID

                    Dim v = cmd.ExecuteScalar()
                    ' Any linked table, even one, blocks the delete. TOP 1 is used because only
                    ' existence matters.
                    If v IsNot Nothing AndAlso Not IsDBNull(v) Then
                        MsgBox("Cannot delete section. Tables are linked to this section.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Return False
                    End If
                End Using

                ' The delete also matches branchCode, so a mismatched branch deletes nothing and
                ' the method returns False.
                Dim qDelete As String =
                "
DELETE FROM RestaurantSectionMaster
WHERE sectionID  = @sectionID
  AND branchCode = @branchCode;"

                Using cmd As New SqlCommand(qDelete, con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@sectionID", SqlDbType.Int).Value = sectionID
                    cmd.Parameters.Add("@branchCode", SqlDbType.NVarChar, 50).Value = branchCode

                    Dim rows As Integer = cmd.ExecuteNonQuery()
                    Return (rows > 0)
                End Using
            End Using

        Catch ex As Exception
            MsgBox("DeleteSection error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows img in the preview and disposes the image it replaces.
    ''' </summary>
    Private Sub ShowPreviewImage(img As Image)
        ' The old image is taken before the new one is assigned, so the box never shows an image
        ' that has already been disposed.
        Dim oldImg As Image = PictureBox1.Image
        PictureBox1.Image = img
        If oldImg IsNot Nothing Then oldImg.Dispose()
    End Sub

    ''' <summary>
    ''' Clears the preview and every image field together. Errors are swallowed, so the clear never
    ''' stops a caller. It does not touch _bgID, which the callers handle.
    ''' </summary>
    Private Sub ClearImagePreview()
        Try
            ShowPreviewImage(Nothing)
            _imageBytes = Nothing
            _imageContentType = Nothing
            _imageFileName = Nothing
            _imageWidth = 0
            _imageHeight = 0
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Maps the extension case-insensitively: ".JPG" becomes ".jpg", which gives "image/jpeg". An
    ''' empty or unknown extension gives "application/octet-stream".
    ''' </summary>
    Private Function DetectContentTypeFromExt(ext As String) As String
        If String.IsNullOrEmpty(ext) Then Return "application/octet-stream"
        Select Case ext.ToLowerInvariant()
            Case ".png" : Return "image/png"
            Case ".jpg", ".jpeg" : Return "image/jpeg"
            Case ".bmp" : Return "image/bmp"
            Case ".gif" : Return "image/gif"
            Case Else : Return "application/octet-stream"
        End Select
    End Function

    ''' <summary>
    ''' A NULL column becomes "" rather than an exception. A column name that is not in the result
    ''' still throws from GetOrdinal.
    ''' </summary>
    Private Shared Function SafeGetString(rdr As SqlDataReader, col As String) As String
        Dim i = rdr.GetOrdinal(col)
        If rdr.IsDBNull(i) Then Return ""
        Return rdr.GetString(i)
    End Function

    ''' <summary>
    ''' A NULL column becomes 0. GetInt32 needs the column to be a SQL int, and it throws for other
    ''' numeric types.
    ''' </summary>
    Private Shared Function SafeGetInt(rdr As SqlDataReader, col As String) As Integer
        Dim i = rdr.GetOrdinal(col)
        If rdr.IsDBNull(i) Then Return 0
        Return rdr.GetInt32(i)
    End Function

End Class
