Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports ZXing
Imports ZXing.Common

' The barcode library the templates name (namespace BarcodeGenerator). No registry serves it, so it
' is written here with the members the templates call; ZXing.Net does the symbol encoding.
Namespace Global.BarcodeGenerator

    ''' <summary>
    ''' Symbologies. Names with and without underscores are the same symbology.
    ''' </summary>
    Public Enum BarcodeType
        Code128 = 0
        EAN8 = 1
        EAN_8 = 1
        EAN13 = 2
        EAN_13 = 2
        UPC_A = 3
        UPCA = 3
        UPC_E = 4
        UPCE = 4
        ITF14 = 5
        GS1_128 = 6
        QR_Code = 7
        ''' <summary>
        ''' Aliases share a value, so Select Case, IsMatrix and equality tests that name one
        ''' spelling also match the other; QRCode, for example, takes the QR_Code branch in Encode.
        ''' </summary>
        QRCode = 7
        PDF417 = 8
        DataMatrix = 9
        Aztec = 10
    End Enum

    ''' <summary>
    ''' Draw resolves Auto from the symbology: the four retail types get Retail, ITF14 gets
    ''' ITF14Packaging, GS1_128 gets Logistics and every other type gets Standard. A style changes
    ''' only the text band height, the Compact margin cap and the ITF-14 frame.
    ''' </summary>
    Public Enum BarcodeVisualStyle
        Auto = 0
        Standard = 1
        Retail = 2
        Compact = 3
        Logistics = 4
        ITF14Packaging = 5
    End Enum

    ''' <summary>
    ''' Sizes are in dots of the output bitmap. Draw clamps Width and Height to at least 1, Margin
    ''' to at least 0 and FontSize to at least 1, and it uses FontSize as a pixel size.
    ''' </summary>
    Public Class BarcodeOptions
        Public Property Width As Integer = 300
        Public Property Height As Integer = 100
        ''' <summary>
        ''' Quiet zone on each side, so the symbol gets Width - 2 * Margin dots across.
        ''' </summary>
        Public Property Margin As Integer = 10
        Public Property ShowText As Boolean = True
        Public Property FontName As String = "Arial"
        Public Property FontSize As Integer = 8
        Public Property VisualStyle As BarcodeVisualStyle = BarcodeVisualStyle.Auto
        ''' <summary>
        ''' Lets a retail value arrive one digit short; RetailDigits then appends the computed check
        ''' digit and records a warning.
        ''' </summary>
        Public Property AutoCheckDigit As Boolean = True
        ''' <summary>
        ''' Turns on the retail check-digit test and the Code 128 ASCII test; when it is off, those
        ''' values go to ZXing unchecked.
        ''' </summary>
        Public Property ValidateInput As Boolean = True
        ''' <summary>
        ''' When set, exceptions from encoding or drawing leave the public methods instead of being
        ''' stored in ErrorInfo.
        ''' </summary>
        Public Property ThrowOnError As Boolean = False
    End Class

    ''' <summary>
    ''' Outcome of a call: Value on success, ErrorInfo (a message) on failure, and warnings either way.
    ''' </summary>
    Public Class BarcodeResult(Of T)
        Public Property Success As Boolean
        Public Property Value As T
        Public Property ErrorInfo As String = ""
        ''' <summary>
        ''' Filled only by RetailDigits, which adds one line when it appends a check digit; the list
        ''' is returned on failure too.
        ''' </summary>
        Public Property Warnings As New List(Of String)()
    End Class

    ''' <summary>
    ''' Holds only shared members; the private constructor prevents instances.
    ''' </summary>
    Public NotInheritable Class CheckDigits
        Private Sub New()
        End Sub

        ''' <summary>
        ''' True when the last digit is the GS1 mod-10 check digit of the others (EAN-8/13, UPC-A, ITF-14).
        ''' </summary>
        Public Shared Function IsValidEanUpc(value As String) As Boolean
            ' Needs at least two ASCII digits, one body digit plus the check digit; the last
            ' character is compared as a Char with Compute's result.
            If String.IsNullOrEmpty(value) OrElse value.Length < 2 OrElse Not value.All(Function(c) c >= "0"c AndAlso c <= "9"c) Then Return False
            Return Compute(value.Substring(0, value.Length - 1)) = value(value.Length - 1)
        End Function

        ''' <summary>
        ''' Computes the GS1 mod-10 digit of a body given without its check digit. For body
        ''' 629104150021 the weights from the left are 1,3,1,3..., because the rightmost digit
        ''' weighs 3; the weighted sum is 57 and (10 - 57 Mod 10) Mod 10 gives 3. An empty body sums
        ''' to 0 and yields '0'. The characters are taken to be ASCII digits, which IsValidEanUpc
        ''' and RetailDigits check first.
        ''' </summary>
        Friend Shared Function Compute(digits As String) As Char
            Dim sum = 0
            For i = 0 To digits.Length - 1
                ' Weights run 3,1,3... from the rightmost digit.
                Dim weight = If((digits.Length - i) Mod 2 = 1, 3, 1)
                sum += (AscW(digits(i)) - 48) * weight
            Next
            ' The outer Mod 10 maps a sum that is already a multiple of 10 to 0 rather than 10.
            Return ChrW(48 + (10 - sum Mod 10) Mod 10)
        End Function
    End Class

    Public NotInheritable Class BarcodeGenerator
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Runs Encode and renders the matrix with ToPattern, discarding the human text. A Nothing
        ''' options is accepted: Encode substitutes defaults, and the filter treats ThrowOnError as
        ''' false, so errors are caught.
        ''' </summary>
        Public Shared Function Validate(value As String, type As BarcodeType, options As BarcodeOptions) As BarcodeResult(Of String)
            Dim result As New BarcodeResult(Of String)()
            Try
                Dim matrix = Encode(value, type, options, result.Warnings, Nothing)
                result.Value = ToPattern(matrix)
                result.Success = True
            Catch ex As Exception When Not (options IsNot Nothing AndAlso options.ThrowOnError)
                result.ErrorInfo = ex.Message
            End Try
            Return result
        End Function

        ''' <summary>
        ''' The symbol at one dot per module and no quiet zone: rows of 1 (bar) and 0 (space),
        ''' separated by line feeds; a linear symbol is one row.
        ''' </summary>
        Public Shared Function GenerateRawPattern(value As String, type As BarcodeType, options As BarcodeOptions) As BarcodeResult(Of String)
            ' Does the same work and returns the same result as Validate; on success the validated
            ' pattern is the output.
            Return Validate(value, type, options)
        End Function

        ''' <summary>
        ''' A BMP of options.Width x Options.Height dots: quiet zone on every side, whole-dot modules
        ''' centred, and the human-readable text below a linear symbol when ShowText is set.
        ''' </summary>
        Public Shared Function GenerateBmpBytes(value As String, type As BarcodeType, options As BarcodeOptions) As BarcodeResult(Of Byte())
            Dim result As New BarcodeResult(Of Byte())()
            ' Defaulted before the Try so that the exception filter can read ThrowOnError without
            ' a null check.
            If options Is Nothing Then options = New BarcodeOptions()
            Try
                Dim humanText As String = Nothing
                Dim matrix = Encode(value, type, options, result.Warnings, humanText)
                ' The bitmap is disposed once its bytes are copied out, so only the BMP bytes
                ' leave this method.
                Using bmp = Draw(matrix, type, options, humanText)
                    Using ms As New MemoryStream()
                        bmp.Save(ms, ImageFormat.Bmp)
                        result.Value = ms.ToArray()
                    End Using
                End Using
                result.Success = True
            Catch ex As Exception When Not options.ThrowOnError
                result.ErrorInfo = ex.Message
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Encodes at one dot per module; humanText gets the text to print below the symbol.
        ''' </summary>
        Private Shared Function Encode(value As String, type As BarcodeType, options As BarcodeOptions, warnings As List(Of String), ByRef humanText As String) As BitMatrix
            If options Is Nothing Then options = New BarcodeOptions()
            ' Empty or Nothing values fail here before any symbology check; whitespace-only values
            ' go on to the per-type rules.
            If String.IsNullOrEmpty(value) Then Throw New ArgumentException("Barcode value is empty.")
            Dim text = value
            Dim format As BarcodeFormat
            ' MARGIN 0 stops ZXing adding its own quiet zone, so Draw alone places the margin and
            ' ToPattern returns only modules.
            Dim hints As New Dictionary(Of EncodeHintType, Object) From {{EncodeHintType.MARGIN, 0}}
            Select Case type
                Case BarcodeType.EAN8
                    format = BarcodeFormat.EAN_8
                    text = RetailDigits(value, 8, "EAN-8", options, warnings)
                Case BarcodeType.EAN13
                    format = BarcodeFormat.EAN_13
                    text = RetailDigits(value, 13, "EAN-13", options, warnings)
                Case BarcodeType.UPC_A
                    format = BarcodeFormat.UPC_A
                    text = RetailDigits(value, 12, "UPC-A", options, warnings)
                Case BarcodeType.UPC_E
                    format = BarcodeFormat.UPC_E
                    text = RetailDigits(value, 8, "UPC-E", options, warnings)
                Case BarcodeType.ITF14
                    format = BarcodeFormat.ITF
                    text = RetailDigits(value, 14, "ITF-14", options, warnings)
                Case BarcodeType.GS1_128
                    format = BarcodeFormat.CODE_128
                    hints(EncodeHintType.GS1_FORMAT) = True
                    ' "(01)...(10)..." -> AIs without brackets, FNC1 before each AI after the first.
                    text = value.Substring(If(value.StartsWith("("), 1, 0)).Replace(")", "").Replace("(", ChrW(241))
                Case BarcodeType.QR_Code
                    format = BarcodeFormat.QR_CODE
                    ' Non-ASCII text is encoded as UTF-8 bytes in the QR symbol.
                    hints(EncodeHintType.CHARACTER_SET) = "UTF-8"
                Case BarcodeType.PDF417
                    ' PDF417, Data Matrix and Aztec use ZXing's default options and the value as
                    ' given.
                    format = BarcodeFormat.PDF_417
                Case BarcodeType.DataMatrix
                    format = BarcodeFormat.DATA_MATRIX
                Case BarcodeType.Aztec
                    format = BarcodeFormat.AZTEC
                Case Else
                    format = BarcodeFormat.CODE_128
                    ' Reached by Code128 and by any type without its own branch. A character above
                    ' code 127 fails here only when ValidateInput is on; otherwise ZXing decides.
                    If options.ValidateInput AndAlso value.Any(Function(c) AscW(c) > 127) Then Throw New ArgumentException("Code 128 accepts ASCII characters only.")
            End Select
            ' A width and height of 0 make ZXing return the symbol at its natural size, one cell
            ' per module; any exception it throws goes to the caller's catch.
            Dim matrix = New MultiFormatWriter().encode(text, format, 0, 0, hints)
            ' GS1 labels print the value as typed, brackets included, such as (01)12345678901231.
            ' The retail types print the digits returned by RetailDigits, so an added check digit
            ' shows in the text.
            humanText = If(type = BarcodeType.GS1_128, value, text)
            Return matrix
        End Function

        Private Shared Function RetailDigits(value As String, length As Integer, name As String, options As BarcodeOptions, warnings As List(Of String)) As String
            ' Surrounding whitespace is dropped; a blank value trims to empty, passes the
            ' all-digits test and then fails the length test.
            Dim digits = value.Trim()
            If Not digits.All(Function(c) c >= "0"c AndAlso c <= "9"c) Then Throw New ArgumentException(name & " accepts digits only.")
            ' Only a value exactly one digit short gets a check digit, and only with
            ' AutoCheckDigit on. For EAN-13, body 629104150021 becomes 6291041500213, and the
            ' warning reads EAN-13 check digit 3 was added.
            If digits.Length = length - 1 AndAlso options.AutoCheckDigit Then
                ' UPC-E's check digit is the one of its UPC-A expansion, so ExpandUpcE runs first.
                ' EAN-8 shares length 8, so the name tells the two apart.
                digits &= CheckDigits.Compute(If(length = 8 AndAlso name = "UPC-E", ExpandUpcE(digits), digits))
                warnings.Add(name & " check digit " & digits(length - 1) & " was added.")
            ElseIf digits.Length <> length Then
                ' With EAN-8, 12345 and AutoCheckDigit on, the message is: EAN-8 needs 8 digits
                ' (or 7 without the check digit); the value has 5.
                Throw New ArgumentException(String.Format("{0} needs {1} digits{2}; the value has {3}.", name, length, If(options.AutoCheckDigit, " (or " & (length - 1) & " without the check digit)", ""), digits.Length))
            End If
            ' For UPC-E the check runs on a 12-digit UPC-A number, made of the 11-digit expansion
            ' of the first seven digits plus the eighth digit; the other types check their digits
            ' as they are.
            Dim checkBase = If(name = "UPC-E", ExpandUpcE(digits.Substring(0, 7)) & digits(7), digits)
            ' With ValidateInput off, a wrong check digit is not caught here and the digits go on
            ' to ZXing.
            If options.ValidateInput AndAlso Not CheckDigits.IsValidEanUpc(checkBase) Then Throw New ArgumentException(name & " check digit is not valid.")
            Return digits
        End Function

        ''' <summary>
        ''' The UPC-A digits (without check digit) that a 7-digit UPC-E body stands for.
        ''' </summary>
        Private Shared Function ExpandUpcE(body As String) As String
            ' m holds the six digits after the first, and its last digit picks where the zeros are
            ' reinserted. Each branch returns 11 digits: body 0425261 gives m 425261, whose last
            ' digit is 1, so the result is 0 + 42 + 1 + 0000 + 526 = 04210000526. A body shorter
            ' than seven characters throws from Substring.
            Dim m = body.Substring(1, 6)
            Select Case m(5)
                Case "0"c, "1"c, "2"c
                    Return body(0) & m.Substring(0, 2) & m(5) & "0000" & m.Substring(2, 3)
                Case "3"c
                    Return body(0) & m.Substring(0, 3) & "00000" & m.Substring(3, 2)
                Case "4"c
                    Return body(0) & m.Substring(0, 4) & "00000" & m(4)
                Case Else
                    Return body(0) & m.Substring(0, 5) & "0000" & m(5)
            End Select
        End Function

        ''' <summary>
        ''' Decides whether Draw scales the symbol as square cells or as full-height bars.
        ''' </summary>
        Private Shared Function IsMatrix(type As BarcodeType) As Boolean
            Return type = BarcodeType.QR_Code OrElse type = BarcodeType.PDF417 OrElse type = BarcodeType.DataMatrix OrElse type = BarcodeType.Aztec
        End Function

        ''' <summary>
        ''' Builds one string per matrix row, with 1 for a set cell, and joins the rows with LF and
        ''' no trailing LF; for EAN-13 the result is one row of 95 characters.
        ''' </summary>
        Private Shared Function ToPattern(matrix As BitMatrix) As String
            Dim rows As New List(Of String)()
            For y = 0 To matrix.Height - 1
                Dim row As New System.Text.StringBuilder(matrix.Width)
                For x = 0 To matrix.Width - 1
                    row.Append(If(matrix(x, y), "1"c, "0"c))
                Next
                rows.Add(row.ToString())
            Next
            Return String.Join(vbLf, rows)
        End Function

        ''' <summary>
        ''' Scales whole modules into options.Width x options.Height: the margin first, then an
        ''' optional text band at the bottom, then the largest whole module size that fits. Linear
        ''' symbols stretch each bar to the full bar height, while matrix symbols use square cells
        ''' centred both ways. The returned bitmap belongs to the caller.
        ''' </summary>
        Private Shared Function Draw(matrix As BitMatrix, type As BarcodeType, options As BarcodeOptions, humanText As String) As Bitmap
            Dim style = options.VisualStyle
            If style = BarcodeVisualStyle.Auto Then
                Select Case type
                    Case BarcodeType.EAN8, BarcodeType.EAN13, BarcodeType.UPC_A, BarcodeType.UPC_E : style = BarcodeVisualStyle.Retail
                    Case BarcodeType.ITF14 : style = BarcodeVisualStyle.ITF14Packaging
                    Case BarcodeType.GS1_128 : style = BarcodeVisualStyle.Logistics
                    Case Else : style = BarcodeVisualStyle.Standard
                End Select
            End If
            Dim matrixType = IsMatrix(type)
            Dim margin = Math.Max(0, options.Margin)
            ' Compact narrows only the quiet zone of linear symbols, to at most 4 dots.
            If style = BarcodeVisualStyle.Compact AndAlso Not matrixType Then margin = Math.Min(margin, 4)
            Dim fontSize = Math.Max(1, options.FontSize)
            Dim textArea = 0
            If options.ShowText Then
                ' Matrix symbols always reserve the Standard band (FontSize + 8), whatever the
                ' style.
                Select Case If(matrixType, BarcodeVisualStyle.Standard, style)
                    Case BarcodeVisualStyle.Retail : textArea = fontSize + 10
                    Case BarcodeVisualStyle.Logistics : textArea = fontSize + 12
                    Case BarcodeVisualStyle.Compact : textArea = fontSize + 4
                    Case Else : textArea = fontSize + 8
                End Select
            End If
            Dim width = Math.Max(1, options.Width)
            Dim height = Math.Max(1, options.Height)
            Dim availableWidth = Math.Max(1, width - 2 * margin)
            Dim drawHeight = Math.Max(1, height - 2 * margin - textArea)
            ' Integer division keeps every module a whole number of dots, so bars stay even; the
            ' width left over becomes padding, split by the centring below.
            Dim moduleX = Math.Max(1, availableWidth \ matrix.Width)
            Dim moduleY = moduleX
            ' With a 95-module EAN-13, Width 300, Height 120, Margin 10, FontSize 8 and the Retail
            ' style, textArea is 18 and drawHeight is 82. moduleX is 280 \ 95 = 2, left is 10 +
            ' (280 - 190) \ 2 = 55, and the bars are 82 dots tall from top 10.
            Dim barHeight = drawHeight
            If matrixType Then
                ' With a 25x25 QR and the same options, availableWidth is 280 and drawHeight is
                ' 120 - 20 - 16 = 84. moduleX is Min(11, 3) = 3 and barHeight is 75, so left is 10
                ' + (280 - 75) \ 2 = 112 and top is 10 + (84 - 75) \ 2 = 14.
                moduleX = Math.Max(1, Math.Min(availableWidth \ matrix.Width, drawHeight \ matrix.Height))
                moduleY = moduleX
                barHeight = moduleY * matrix.Height
            Else
                moduleY = Math.Max(1, drawHeight \ matrix.Height)
            End If
            Dim left = margin + (availableWidth - moduleX * matrix.Width) \ 2
            ' Linear bars start right at the top margin; only matrix symbols are centred
            ' vertically.
            Dim top = margin + If(matrixType, (drawHeight - barHeight) \ 2, 0)

            ' 24-bit RGB cleared to white, so only the black fills make up the symbol.
            Dim bmp As New Bitmap(width, height, PixelFormat.Format24bppRgb)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                For y = 0 To matrix.Height - 1
                    For x = 0 To matrix.Width - 1
                        ' In a linear symbol each set module becomes a bar barHeight tall; in a
                        ' matrix symbol it becomes a moduleY-tall square.
                        If matrix(x, y) Then g.FillRectangle(Brushes.Black, left + x * moduleX, top + y * moduleY, moduleX, If(matrixType, moduleY, barHeight))
                    Next
                    ' A linear symbol is drawn from its first row alone.
                    If Not matrixType Then Exit For
                Next
                If style = BarcodeVisualStyle.ITF14Packaging AndAlso Not matrixType Then
                    ' Bearer bars: a frame of two modules around the bars.
                    Using pen As New Pen(Color.Black, 2 * moduleX)
                        g.DrawRectangle(pen, margin \ 2 + moduleX, top, width - margin - 2 * moduleX, barHeight)
                    End Using
                End If
                If textArea > 0 AndAlso Not String.IsNullOrEmpty(humanText) Then
                    ' The font size is in pixels, to match the dot-based canvas; a blank FontName
                    ' falls back to Arial.
                    Using font As New Font(If(String.IsNullOrWhiteSpace(options.FontName), "Arial", options.FontName), fontSize, GraphicsUnit.Pixel)
                        ' The text box spans the full bitmap width and starts 2 dots below the
                        ' bars; in the EAN-13 example above it runs from y 94 to y 112.
                        Dim textRect As New RectangleF(0, top + barHeight + 2, width, textArea)
                        Using format As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Near}
                            g.DrawString(humanText, font, Brushes.Black, textRect, format)
                        End Using
                    End Using
                End If
            End Using
            Return bmp
        End Function
    End Class
End Namespace
