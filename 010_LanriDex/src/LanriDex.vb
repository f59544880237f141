' Holds shared application state and helpers. System parameters are looked up in a preloaded
' DataSet, and a connection string is built whenever connection details are assigned. Tax headers
' and order modes are loaded once by the constructor, and images are converted to and from Base64
' data URIs. Sequential document codes are issued from the CODE_G counter table and formatted by
' document type. selectedConnectionDetails must be assigned before GetConnection or the
' constructor runs, because both open connections from the string that setter stores. Many helpers
' report a failure in a message box or the event log and return Nothing, an empty string or "0"
' instead of throwing.
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.IO
Imports GreenTechConnections
Imports GreenTechEventViewer
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Serialization
Imports Newtonsoft.Json.Converters
Imports GreenTechTaxManager
Public Class LanriDex
    ''' <summary>
    ''' Returns the Valuee column of the first row in table 0 whose code column matches, or Nothing
    ''' when no row matches. A missing or empty dataset is raised inside the Try, shown in a message
    ''' box, and also returns Nothing, so callers cannot tell it apart from an unknown code.
    ''' </summary>
    Public Shared Function get_system_parameter_value(code As String) As Object
        Try
            If dstSystemParameter Is Nothing OrElse dstSystemParameter.Tables.Count = 0 OrElse dstSystemParameter.Tables(0).Rows.Count = 0 Then
                Throw New Exception("System parameters dataset is not initialized.")
            End If
            ' Doubling single quotes keeps a code that contains an apostrophe from ending the
            ' literal in the DataTable.Select filter expression; a Nothing code throws here and
            ' lands in the Catch.
            Dim filteredRows = dstSystemParameter.Tables(0).Select($"code = '{code.Replace("'", "''")}'")
            If filteredRows.Length > 0 Then
                Return filteredRows(0)("Valuee")
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MsgBox($"get_system_parameter_value: {ex.Message}", MsgBoxStyle.Critical, "SystemParameter")
            Return Nothing ' Return Nothing in case of an error
        End Try
    End Function

    ''' <summary>
    ''' Substitutes New_value for Nothing, DBNull, an empty string or a lone "." and otherwise
    ''' passes Value through unchanged. Dates and numbers are tested before the string checks, so
    ''' they are returned as they came. For example, IsNull(DBNull.Value, 0) gives 0, while
    ''' IsNull("12", 0) gives the string "12", not a number.
    ''' </summary>
    Public Shared Function IsNull(Value As Object, Optional New_value As Object = "") As Object
        If IsNothing(Value) Then
            Return New_value
        ElseIf IsDate(Value) Then
            Return Value
        ElseIf IsDBNull(Value) Then
            Return New_value
        ElseIf IsNumeric(Value) Then
            Return Value
        ElseIf Value.ToString() = "" Then
            Return New_value
        ElseIf Value.ToString() = "." Then
            Return New_value
        Else
            Return Value
        End If
    End Function

    Private Shared _selectedConnectionDetails As GreenTechConnections.GreenTechConnection
    ''' <summary>
    ''' Connection string built by the selectedConnectionDetails setter, or Nothing when the details
    ''' were incomplete; GetConnection refuses to run without it.
    ''' </summary>
    Private Shared _connString As String

    Public Shared Property selectedConnectionDetails As GreenTechConnections.GreenTechConnection
        Get
            Return _selectedConnectionDetails
        End Get
        Set(value As GreenTechConnections.GreenTechConnection)
            ' Assigning Nothing throws on the next line, because the details' members are read
            ' without a null check.
            _selectedConnectionDetails = value
            ' A string is built only when server, database and user are all non-blank. A Nothing
            ' password becomes empty, MultipleActiveResultSets lets several readers stay open on
            ' one connection, and ConnectTimeout limits opening to 60 seconds.
            If Not String.IsNullOrWhiteSpace(value.Server_Name) AndAlso
               Not String.IsNullOrWhiteSpace(value.Database_Name) AndAlso
               Not String.IsNullOrWhiteSpace(value.User) Then
                Dim csb As New SqlConnectionStringBuilder With {
                    .DataSource = value.Server_Name,
                    .InitialCatalog = value.Database_Name,
                    .UserID = value.User,
                    .Password = If(value.Password, ""),
                    .MultipleActiveResultSets = True,
                    .ConnectTimeout = 60
                }
                _connString = csb.ConnectionString
            Else
                _connString = Nothing
            End If
            ' Writes the same string, or Nothing, back onto the assigned details object so it
            ' carries what GetConnection will use.
            _selectedConnectionDetails.ConnectionString = _connString
        End Set
    End Property

    ''' <summary>
    ''' Because the targets are shared properties, every new instance reloads tax headers and order
    ''' modes for all users of the class. If GetConnection returns Nothing, LoadOrderModes shows its
    ''' error and leaves OrderModeMaster as an empty list.
    ''' </summary>
    Public Sub New()
        TaxDataLoader.ConnectionDetails = selectedConnectionDetails
        SysTaxHeaders = TaxDataLoader.LoadAllSysTaxHeaders

        ' Load Order Modes here to spare lot of connections later heavy db operations
        OrderModeMaster = LoadOrderModes(GetConnection(60))
    End Sub

    ''' <summary>
    ''' Stays Nothing until the first instance is constructed; FindOrderModeByCode checks for that.
    ''' </summary>
    Public Shared Property OrderModeMaster As List(Of OrderModeModel)

    ''' <summary>
    ''' Returns the first order mode whose orderModeID equals code, or Nothing when none matches or
    ''' the list was never loaded.
    ''' </summary>
    Public Shared Function FindOrderModeByCode(code As Integer) As OrderModeModel
        If OrderModeMaster Is Nothing Then Return Nothing
        Return OrderModeMaster.FirstOrDefault(Function(m) m.orderModeID = code)
    End Function

    ''' <summary>
    ''' Opens a new connection on every call; the caller owns it and must dispose it. On a missing
    ''' string or a failed open it shows a message box and returns Nothing, so callers must check
    ''' the result.
    ''' </summary>
    Public Shared Function GetConnection(Optional timeout As Integer = 60) As SqlClient.SqlConnection
        Try
            If String.IsNullOrWhiteSpace(_connString) Then
                Throw New InvalidOperationException("Database connection details are not configured.")
            End If

            Dim con As New SqlClient.SqlConnection(_connString)
            con.Open()
            Return con
        Catch ex As Exception
            MsgBox("GetConnection: " & ex.Message, MsgBoxStyle.Critical, "GetConnection")
            Return Nothing
        End Try
    End Function

    Public Shared Default_Currency_Code As String

    ''' <summary>
    ''' Decimal places used by Currency_Format and by the rounding branch of Currency.
    ''' </summary>
    Public Shared Property Default_Currency_Decimal As Integer = 2

    ''' <summary>
    ''' With the default of 2 this yields "F2", so 12.5 formats as "12.50"; setting 3 yields "F3"
    ''' and "12.500".
    ''' </summary>
    Public Shared ReadOnly Property Currency_Format As String
        Get
            Return "F" & Default_Currency_Decimal
        End Get
    End Property

    ''' <summary>
    ''' Formats with the current culture; if formatting fails, the plain ToString result is returned
    ''' after the message box.
    ''' </summary>
    Public Shared Function FormatCurrencyValue(vl As Decimal) As String
        Try
            Return vl.ToString(Currency_Format)
        Catch ex As Exception
            MsgBox("FormatCurrencyValue: " & ex.Message, MsgBoxStyle.Critical, "FormatCurrencyValue")
            Return vl.ToString()
        End Try
    End Function


    ''' <summary>
    ''' Turns any value into a currency string. Nothing, "NaN", "Infinity" and non-numeric text all
    ''' become "0". With two decimals, "3.456" gives "3.46" either way, but 5 gives "5.00" when
    ''' formatted and "5" when Round is True, because Math.Round keeps the Decimal's own scale.
    ''' </summary>
    Public Shared Function Currency(value As Object, Optional Round As Boolean = False) As String
        Try
            Select Case value?.ToString().ToLower()
                Case "nan", "infinity"
                    value = "0"
                Case Else
                    If Not IsNumeric(value) Then value = "0"
            End Select
            value = IsNull(value, 0)
            Dim numericValue As Decimal
            If Decimal.TryParse(value.ToString(), numericValue) Then
                ' Limit the numeric value to 12 digits before rounding
                If numericValue.ToString().Length > 12 Then
                    numericValue = Math.Round(numericValue, 6)
                End If
                Select Case Round
                    Case True
                        Return Math.Round(numericValue, Default_Currency_Decimal).ToString() ' Adjust format as needed
                End Select
                Return Format(numericValue, Currency_Format)
            Else
                Return "0" ' If not a valid decimal, return "0"
            End If
        Catch ex As Exception
            ' Any failure yields "0", so a caller never receives an error or Nothing from this
            ' method.
            Return "0" ' In case of error, return "0"
        End Try
    End Function

    ''' <summary>
    ''' Only Jewellery changes behaviour here, switching item codes in the command-based
    ''' Auto_Generate to the branch's own pattern.
    ''' </summary>
    Public Shared Property Business_type As BusinessType = BusinessType.Retail

    ''' <summary>
    ''' Must be filled elsewhere before get_system_parameter_value is called; table 0 needs code and
    ''' Valuee columns.
    ''' </summary>
    Public Shared Property dstSystemParameter As DataSet
    Public Shared Property SysTaxHeaders As List(Of GreenTechTaxManager.SysTaxHeader)

    ''' <summary>
    ''' Returns the header whose Id matches, falling back to TaxDataLoader.NoTaxHeader when the list
    ''' is empty, the Id is unknown or the lookup fails. Failures go to the event log rather than a
    ''' message box.
    ''' </summary>
    Public Shared Function GetTaxHeader(taxHeaderID As Integer) As SysTaxHeader
        Try
            If SysTaxHeaders Is Nothing OrElse SysTaxHeaders.Count = 0 Then
                Return TaxDataLoader.NoTaxHeader
            End If
            Dim taxHeader = SysTaxHeaders.FirstOrDefault(Function(t) t.Id = taxHeaderID)
            If taxHeader IsNot Nothing Then Return taxHeader
            Return TaxDataLoader.NoTaxHeader
        Catch ex As Exception
            GreenTechEvent.Message("GetTaxHeader: " & ex.Message,
                                    EventLogEntryType.Error,
                                    System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Return TaxDataLoader.NoTaxHeader
        End Try
    End Function

#Region "Load Order Modes"
    ' Load Order Modes from the database
    Public Shared Function LoadOrderModes(con As SqlClient.SqlConnection) As List(Of OrderModeModel)
        ' Returns an empty list in the designer, so forms that reference this class never reach
        ' the database at design time.
        Dim orderModes As New List(Of OrderModeModel)() ' Declare the list inside the function

        ' Check if the application usage mode is DesignTime
        If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then
            Return orderModes ' Return empty list during design time
        End If

        Try

            ' vatInclude is mapped to -1 in SQL when null, and the reader mapping also falls back
            ' to -1, so -1 is the missing value on both paths.
            Dim query = "
        SELECT orderModeID, orderModeEnName, orderModeArname, modeRequireID, countHoldReceipt, countPaidReceipt, priceListCode,
               askForWaiter, srvAmount, srvPerc, img,isnull(vatInclude,-1) as vatInclude
        FROM OrderModesMaster"

            ' The Using disposes the connection passed in, so a caller must not reuse it after
            ' this call.
            Using con
                Using cmd As New SqlCommand(query, con)
                    Using reader As SqlDataReader = cmd.ExecuteReader()
                        While reader.Read()
                            ' Map data from the reader into the model
                            Dim orderMode As New OrderModeModel() With {
                        .orderModeID = CInt(IsNull(reader("orderModeID"), 0)),
                        .orderModeEnName = reader("orderModeEnName").ToString(),
                        .orderModeArName = reader("orderModeArname").ToString(),
                        .modeRequireID = If(IsDBNull(reader("modeRequireID")), 0, CInt(reader("modeRequireID"))),
                        .countHoldReceipt = If(IsDBNull(reader("countHoldReceipt")), 0, CInt(reader("countHoldReceipt"))),
                        .countPaidReceipt = If(IsDBNull(reader("countPaidReceipt")), 0, CInt(reader("countPaidReceipt"))),
                        .priceListCode = If(IsDBNull(reader("priceListCode")), "", reader("priceListCode").ToString()),
                        .askForWaiter = If(IsDBNull(reader("askForWaiter")), 0, CInt(reader("askForWaiter"))),
                        .srvAmount = If(IsDBNull(reader("srvAmount")), 0D, CDec(reader("srvAmount"))),
                        .srvPerc = If(IsDBNull(reader("srvPerc")), 0D, CDec(reader("srvPerc"))),
                        .vatInclude = If(IsDBNull(reader("vatInclude")), -1, CInt(reader("vatInclude")))
                    }
                            ' The img column holds Base64 text; undecodable text makes
                            ' Base64ToImage show an error and return Nothing, and the row is still
                            ' added without an image.
                            If Not IsDBNull(reader("img")) Then
                                orderMode.img = Base64ToImage(reader("img").ToString())
                            End If

                            ' Add the created OrderModeModel to the list
                            orderModes.Add(orderMode)
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' A failure part way through keeps the rows already read, so the list returned may be
            ' partial.
            MsgBox("LoadOrderModes: " & ex.Message, MsgBoxStyle.Critical, "LoadOrderModes")
        End Try

        Return orderModes
    End Function

#End Region

#Region "Image to Base 64 Conversions"

    ' Converts an Image object to a Base64 string with a dynamically selected MIME type
    ''' <summary>
    ''' maxWidth and maxHeight above 0 first scale the image down to fit inside them; forcePng
    ''' saves PNG whatever the pixel format.
    ''' </summary>
    Public Shared Function ImageToBase64(img As Image, Optional jpegQuality As Long = 90, Optional maxWidth As Integer = 0, Optional maxHeight As Integer = 0, Optional forcePng As Boolean = False) As String
        ' A Nothing image gives an empty string, the same result as a failed conversion.
        If img Is Nothing Then Return String.Empty

        Dim procedureName As String = "ImageToBase64"

        Try
            ' Determine the MIME type based on the image's RawFormat
            Dim mimeType As String = GetMimeFromImage(img)

            ' Determine data URI mime based on alpha pixel formats
            Dim scale As Double = Math.Min(If(maxWidth > 0, maxWidth / img.Width, 1.0), If(maxHeight > 0, maxHeight / img.Height, 1.0))
            ' Images are only ever shrunk, never enlarged. For example, 800x600 with maxWidth 400
            ' and maxHeight 0 gives min(0.5, 1) = 0.5, so the copy is 400x300; each side is kept
            ' at least 1 pixel.
            If scale < 1.0 Then img = New Bitmap(img, Math.Max(1, CInt(img.Width * scale)), Math.Max(1, CInt(img.Height * scale)))
            ' The output is always PNG or JPEG: PNG when forced or when the pixel format has alpha
            ' or extended range, and JPEG otherwise.
            Dim hasAlpha As Boolean = forcePng OrElse Image.IsAlphaPixelFormat(img.PixelFormat) OrElse Image.IsExtendedPixelFormat(img.PixelFormat)
            Dim dataUriMime As String = If(hasAlpha, "image/png",
                                           If(mimeType.StartsWith("image/"), mimeType, "image/jpeg"))

            Using ms As New MemoryStream()
                If hasAlpha Then
                    ' Preserve transparency by saving to PNG with alpha
                    dataUriMime = "image/png"
                    ' Redrawing onto a 32bpp ARGB canvas with SourceCopy copies alpha values
                    ' exactly instead of blending them over the transparent background.
                    Using bmp As New Bitmap(img.Width, img.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)
                        Using g As Graphics = Graphics.FromImage(bmp)
                            g.CompositingMode = Drawing2D.CompositingMode.SourceCopy
                            g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                            g.Clear(Color.Transparent)
                            g.DrawImage(img, 0, 0, img.Width, img.Height)
                        End Using
                        bmp.Save(ms, Imaging.ImageFormat.Png)
                    End Using
                Else
                    ' No transparency, save to JPEG with adjustable quality
                    dataUriMime = "image/jpeg"
                    ' First throws if no JPEG encoder is installed; the Catch turns that into an
                    ' empty string.
                    Dim jpgEncoder As ImageCodecInfo = Imaging.ImageCodecInfo.GetImageEncoders().First(Function(e) e.FormatID = Imaging.ImageFormat.Jpeg.Guid)
                    Using eps As New EncoderParameters(1)
                        ' jpegQuality is passed as the encoder's 0 to 100 quality value, which
                        ' must be a Long.
                        eps.Param(0) = New EncoderParameter(Imaging.Encoder.Quality, jpegQuality)
                        img.Save(ms, jpgEncoder, eps)
                    End Using
                End If
                Dim base64String As String = Convert.ToBase64String(ms.ToArray())
                ' The result is a complete data URI, such as "data:image/jpeg;base64," followed by
                ' the encoded bytes, which Base64ToImage accepts back.
                Return $"data:{dataUriMime};base64,{base64String}"
            End Using
        Catch ex As Exception
            ' Errors are logged to the event log only, not shown to the user.
            GreenTechEvent.Message(procedureName & ": " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Maps the image's RawFormat GUID to a MIME type. Formats not listed, such as a bitmap created
    ''' in memory, fall back to application/octet-stream.
    ''' </summary>
    Private Shared Function GetMimeFromImage(img As Image) As String
        If img Is Nothing OrElse img.RawFormat Is Nothing Then Return "application/octet-stream"

        Dim rawFormatGuid As Guid = img.RawFormat.Guid

        If rawFormatGuid = Imaging.ImageFormat.Png.Guid Then
            Return "image/png"
        ElseIf rawFormatGuid = Imaging.ImageFormat.Jpeg.Guid Then
            Return "image/jpeg"
        ElseIf rawFormatGuid = Imaging.ImageFormat.Gif.Guid Then
            Return "image/gif"
        ElseIf rawFormatGuid = Imaging.ImageFormat.Bmp.Guid Then
            Return "image/bmp"
        ElseIf rawFormatGuid = Imaging.ImageFormat.Tiff.Guid Then
            Return "image/tiff"
        ElseIf rawFormatGuid = Imaging.ImageFormat.Icon.Guid Then
            Return "image/x-icon"
        Else
            Return "application/octet-stream"
        End If
    End Function


    ' Converts a Base64 string to an Image object with flexible handling of missing padding
    Public Shared Function Base64ToImage(base64String As String) As Image
        ' Accepts a full data URI, a string containing "base64," or raw Base64. Blank input
        ' returns Nothing without an error.
        Dim procedureName As String = "Base64ToImage"

        Try
            ' Clean up the prefix if it exists (e.g., "data:image/png;base64," or "image/png;base64,")
            Dim cleanedString = If(base64String, "").Trim()

            If cleanedString.Length = 0 Then
                Return Nothing
            End If

            ' If prefix exists, remove it; otherwise treat the string as raw base64
            Dim base64PrefixIndex As Integer = cleanedString.IndexOf("base64,", StringComparison.OrdinalIgnoreCase)
            ' For example, "data:image/png;base64,AAAA" is reduced to "AAAA"; the match ignores
            ' case.
            If base64PrefixIndex >= 0 Then
                cleanedString = cleanedString.Substring(base64PrefixIndex + "base64,".Length)
            Else
                ' Handle raw base64 cases where prefix may not be present
                Dim commaIndex As Integer = cleanedString.IndexOf(","c)
                ' A data URI without the base64 marker is cut after its first comma; any other
                ' string is kept whole.
                If cleanedString.StartsWith("data:", StringComparison.OrdinalIgnoreCase) AndAlso commaIndex >= 0 Then
                    cleanedString = cleanedString.Substring(commaIndex + 1)
                End If
            End If

            ' Trim only invalid characters, preserving the padding
            cleanedString = cleanedString.Replace(vbCr, "").Replace(vbLf, "").Trim()

            ' Replace spaces with '+' before decoding, as spaces are often added during data parsing
            cleanedString = cleanedString.Replace(" ", "+")

            ' Decode the base64 string
            Dim imageBytes As Byte()
            ' Bad characters or a wrong length throw FormatException, which is logged, shown, and
            ' turned into Nothing.
            imageBytes = Convert.FromBase64String(cleanedString)

            Using ms As New MemoryStream(imageBytes, False)
                ' Force decode as a bitmap to normalize
                Using temp As Image = Image.FromStream(ms, useEmbeddedColorManagement:=True, validateImageData:=True)
                    ' Image.FromStream needs its stream for the image's lifetime, so a detached
                    ' Bitmap copy is returned before the stream is disposed.
                    Return New Bitmap(temp)
                End Using
            End Using
        Catch ex As Exception
            GreenTechEvent.Message(procedureName & ": " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            MsgBox(procedureName & ": " & ex.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Unlike Base64ToImage, no data URI prefix is stripped, so input must be raw Base64. Blank
    ''' input gives Nothing without a message.
    ''' </summary>
    Public Shared Function Base64ToBytes(base64String As String) As Byte()
        Dim logo As Byte() = Nothing
        Try
            If Not String.IsNullOrWhiteSpace(IsNull(base64String, "").ToString) Then
                logo = Convert.FromBase64String(base64String)
            End If
            Return logo
        Catch ex As Exception
            MsgBox("Base64ToBytes: " & ex.Message, MsgBoxStyle.Critical, "Base64ToBytes")
            Return Nothing
        End Try
    End Function

#End Region

#Region "Auto Generate"
    ''' <summary>
    ''' Runs on the caller's command, so it uses that command's connection and any transaction set
    ''' on it. The first query seeds a CODE_G row with 0, and the second increments NCODE and reads
    ''' it back together with the branch's item_master_code.
    ''' </summary>
    Public Shared Function Auto_Generate(ByVal cmd As SqlCommand,
                                         ByVal doc_type As String,
                                         ByVal Branch_Code As String) As String
        Dim code As Integer
        Dim item_code As String
        Try
            item_code = ""
' Control jumps back here when a generated jewellery or account code already exists, drawing the
' next number each time, with no limit on retries.
re_generate:
            cmd.Parameters.Clear()

            Dim q As String = "
            DECLARE @counter INT;
            SELECT @counter = COUNT(code) FROM CODE_G WHERE code=@type AND branch_code=@branch_code;
            IF @counter = 0 BEGIN
                INSERT INTO CODE_G (code, ncode, form_name, branch_code)
                VALUES (@type, 0, '', @branch_code);
            END"

            cmd.CommandType = CommandType.Text
            cmd.CommandText = q
            cmd.Parameters.AddWithValue("@type", doc_type)
            cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
            cmd.ExecuteNonQuery()

            q = "
            DECLARE @code INT;
            UPDATE CODE_G SET @code = NCODE = NCODE + 1 WHERE CODE = @type AND branch_code = @branch_code;
            SELECT @code AS code,
                   (SELECT item_master_code FROM sys_branch_master WHERE Branch_Code = @branch_code) AS item_master_code
            FROM CODE_G WHERE CODE = @type AND branch_code = @branch_code;"

            cmd.CommandText = q
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@type", doc_type)
            cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            ' When no row comes back, item_code keeps its previous value and code keeps its
            ' earlier value, which is 0 on the first pass.
            If dt.Rows.Count > 0 Then
                item_code = IsNull(dt.Rows(0).Item("item_master_code"), "").ToString
                ' A DBNull code becomes "" through ToString, which IsNull turns into 0.
                code = CInt(IsNull(dt.Rows(0).Item("code").ToString, 0))
            End If
            dt.Dispose()

            ' With counter 7 this yields "7" for Barcode, "000007" for PCN and BI,
            ' "ACC-<branch>-000007" for ACC, and "<branch>-<type>-000007" otherwise.
            Select Case doc_type
                Case "Barcode"
                    Return code.ToString
                Case "PCN", "BI"
                    Return Format(code, "000000")
                Case "IM"
                    If Business_type = BusinessType.Jewellery Then
                        ' The branch's item_master_code is the format pattern; a pattern of "0000"
                        ' turns 7 into "0007". The result is then checked against existing product
                        ' numbers.
                        Dim new_code = Format(code, item_code)
                        cmd.CommandText = "SELECT COUNT(*) FROM sc_jewelery_specifications WHERE product_no = @code"
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@code", new_code)
                        If CInt(cmd.ExecuteScalar()) > 0 Then GoTo re_generate
                        Return new_code
                    End If

                    Dim q1 As String = IsNull(get_system_parameter_value("Ask Code Formate"), "000000").ToString
                    If String.IsNullOrEmpty(q1) Then
                        Return Format(code, "000000")
                    Else
                        ' Four zeros are appended to the parameter. With the default "000000" the
                        ' pattern has ten zeros, so 7 becomes "0000000007".
                        Return Format(code, q1 & "0000")
                    End If


                Case "ACC"
                    ' The candidate is retried until no acc_master row uses it as acc_ref.
                    Dim new_code = $"{doc_type}-{Branch_Code}-{Format(code, "000000")}"
                    cmd.CommandText = "SELECT COUNT(*) FROM acc_master WHERE acc_ref = @code"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@code", new_code)
                    If CInt(cmd.ExecuteScalar()) > 0 Then GoTo re_generate
                    Return new_code


                Case Else
                    Return $"{Branch_Code}-{doc_type}-{Format(code, "000000")}"
            End Select

        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Opens its own connection and draws "IM" codes from the connection-based Auto_Generate until
    ''' sc_mast has no item with that code. Each rejected candidate still consumes a counter value.
    ''' </summary>
    Public Shared Function Get_New_Inv_Item_Code(branch_code As String) As String

        Try
            Using con = GetConnection(60)

                ' GetConnection has already shown its error, so Nothing is returned silently.
                If con Is Nothing Then Return Nothing

                Dim candidate As String

                ' Generate next item code safely
                candidate = Auto_Generate("IM", con, branch_code)

                ' Ensure uniqueness
                While ItemCodeExists(con, candidate)
                    ' The loop ends only when ItemCodeExists returns False; an error it raises
                    ' ends here in the outer Catch, which returns Nothing.
                    candidate = Auto_Generate("IM", con, branch_code)
                End While

                Return candidate
            End Using

        Catch ex As Exception
            MsgBox("Get_New_Inv_Item_Code: " & ex.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try

    End Function

    Private Shared Function ItemCodeExists(con As SqlConnection, itemCode As String) As Boolean
        Try
            If con Is Nothing Then Return True

            ' The READCOMMITTEDLOCK hint reads only committed rows under shared locks, even when
            ' the database uses row versioning for read committed.
            Using cmd As New SqlCommand("IF EXISTS (SELECT 1 FROM sc_mast WITH (READCOMMITTEDLOCK) WHERE code = @item_code) SELECT 1 ELSE SELECT 0;", con)
                cmd.CommandType = CommandType.Text
                ' A timeout of 0 makes the query wait indefinitely instead of failing.
                cmd.CommandTimeout = 0
                ' A Nothing code is sent as an empty string.
                cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = If(itemCode, String.Empty)
                Dim res = cmd.ExecuteScalar()
                Dim exists As Integer = 0
                If res IsNot Nothing AndAlso res IsNot DBNull.Value Then
                    Integer.TryParse(res.ToString(), exists)
                End If
                ' Any result other than 1, including an unparsable one, counts as not existing.
                Return exists = 1
            End Using
        Catch ex As Exception
            MsgBox("ItemCodeExists: " & ex.Message, MsgBoxStyle.Critical, "ItemCodeExists")
            ' A missing connection reports the code as taken and any other failure is raised, so
            ' the caller never accepts a code that was not checked.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Takes the document type first and an already open connection, and runs on a new command with
    ''' no transaction of its own. Its formats use slashes, and Barcode is padded to six digits,
    ''' unlike the command-based version.
    ''' </summary>
    Public Shared Function Auto_Generate(ByVal doc_type As String,
                                         ByVal conn As SqlClient.SqlConnection,
                                         ByVal Branch_Code As String) As String
        Dim code As Integer = 0

        Try
            Dim q1 As String
            ' UPDATE with OUTPUT increments and returns NCODE in one statement, so two callers
            ' cannot receive the same number. A missing CODE_G row is first seeded with 0, so the
            ' first code issued is 1.
            q1 = "
                    IF NOT EXISTS (SELECT 1 FROM CODE_G WHERE CODE = @TYPE AND branch_code = @branch_code)
                        INSERT INTO CODE_G (code, ncode, form_name, branch_code) VALUES (@TYPE, 0, '', @branch_code);
                    UPDATE CODE_G 
                    SET NCODE = NCODE + 1 
                    OUTPUT inserted.NCODE
                    WHERE CODE = @TYPE AND branch_code = @branch_code;"


            Using cmd As New SqlClient.SqlCommand(q1, conn)
                cmd.Parameters.Add("@type", SqlDbType.VarChar, 50).Value = doc_type
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = Branch_Code
                ' CInt of the single OUTPUT value gives the newly incremented counter.
                code = CInt(cmd.ExecuteScalar())
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly + MsgBoxStyle.Critical)
            ' On failure an empty string is returned and no formatting is applied.
            Return ""
        End Try

        Select Case doc_type
            Case "PCN", "Barcode", "BI"
                ' Pattern: 000001 (sequential number, 6 digits)
                Return code.ToString("000000")
            Case "IM"
                ' The itemcodeformat parameter is used as a .NET numeric format string; "00000000"
                ' turns 7 into "00000007", and with no parameter the six-digit default applies.
                Dim q1 As String = IsNull(get_system_parameter_value("itemcodeformat"), "").ToString
                If String.IsNullOrEmpty(q1) Then
                    Return code.ToString("000000")
                Else
                    Return code.ToString(q1)
                End If

            Case "ACC"
                ' For example, ACC in branch B1 with counter 7 gives "ACC/B1/000007".
                Return $"{doc_type}/{Branch_Code}/{code:000000}"

            Case Else
                ' Default fallback pattern
                Return $"{Branch_Code}/{doc_type}/{code:000000}"
        End Select
    End Function

#End Region

    ''' <summary>
    ''' Screens hand a role to GetConnection, whose argument is the command timeout: each role is
    ''' worth the usual 60 seconds.
    ''' </summary>
    Public Enum User_Roles
        Sales = 60
    End Enum

    Public Enum Language As Integer
        English
        Arabic
    End Enum

    ''' <summary>
    ''' Values are numbered from 0 in declaration order, so Retail, the default for Business_type,
    ''' is 0. Inserting or reordering members changes the number behind every later member.
    ''' </summary>
    Public Enum BusinessType
        Retail
        Stationary
        Jewellery
        ManPower
        Optical
        Dental_Lab
        Healthy_Center
        Pharmacy_Medical
        Dental_Cinic
        Document_Clearance
        Laundry
        Wedding_Hall
        Restaurant
        Wholesale
        Erp
        Concert
        Jazz
        Cinema
        Workshop
        TYRES
        SpecialProduction
        SUP
        LawyerOffice
        HighCarb
        Grocery
        ElectronicMarket
        Bakery
        Abattoir
        Contracting_Management_System
        Habitat_Hyper_Market_System
    End Enum

End Class
