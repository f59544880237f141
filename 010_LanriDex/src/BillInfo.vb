' Plain data carriers for printing a bill: rows that map item codes to kitchen printers, the
' company and branch header printed at the top of the receipt, and the bill itself. A few
' read-only properties compute values on demand instead of storing them. The header's logo is read
' from disk on each access, the bill number is encoded as a barcode image, and the bill's display
' time is built from the stamp string. The logo and barcode getters show a critical message box on
' failure and then return an empty string, so callers get empty text rather than an exception.
Imports Newtonsoft.Json


''' <summary>
''' One mapping of an item code to a printer, with its path and layout, within a branch; it holds
''' data only.
''' </summary>
Public Class KitchenPrinterItem
    Public Property Tranid As Integer
    Public Property ItemCode As String
    Public Property PrinterId As Integer
    Public Property PrinterName As String
    Public Property PrinterPath As String
    Public Property BranchCode As String
    Public Property PrinterLayout As Integer
End Class
''' <summary>
''' The logo is computed and has no backing field, so serializing a header saves only the text
''' properties.
''' </summary>
<Serializable>
Public Class BillHeaderInfo
    ' مفاتيح الهوية
    Public Property LocId As String
    Public Property LocName As String

    ' أسطر الهيدر (HdLine1..4)
    Public Property HdLine1 As String
    Public Property HdLine2 As String
    Public Property HdLine3 As String
    Public Property HdLine4 As String

    ' تفاصيل العنوان/التواصل
    Public Property DLine1 As String
    Public Property DLine2 As String
    Public Property DLine3 As String
    Public Property DLine4 As String
    Public Property CompanyEnName As String
    Public Property CompanyArName As String
    Public Property CompanyVatRef As String
    Public Property CRNo As String

    Public Property Fax As String
    Public Property BoBox As String
    Public Property Mobile As String
    Public Property Tel As String
    Public Property Tel2 As String
    Public Property COUNTRY As String

    ' بعض الحقول الإضافية إن لزم
    Public Property BranchName As String
    Public Property BranchCode As String
    ' شعار كصور ثنائية مرمّزة Base64 محلياً


    ''' <summary>
    ''' يجلب الشعار مباشرةً من مجلد التطبيق تلقائيًا.
    ''' يستعمل Directory.GetFiles(ProgramFolder,"*.logo").
    ''' </summary>
    Public ReadOnly Property LogoBase64 As String
        Get
            Try
                ' 1) احصل على مجلد الـ exe.
                '    (ليس configured.Path لأن الشعار مُلقى بجواره تلقائياً)
                Dim folder As String = System.IO.Path.GetDirectoryName(
        Reflection.Assembly.GetExecutingAssembly().Location)
                ' The folder comes from the executing assembly's location; if it is empty, no logo
                ' is looked up and empty is returned.
                If String.IsNullOrEmpty(folder) Then Return String.Empty

                ' 2) ابحث عن أول ملف بامتداد .logo
                Dim files() As String =
                    System.IO.Directory.GetFiles(folder, "*.logo",
                                               System.IO.SearchOption.TopDirectoryOnly)
                If files Is Nothing OrElse files.Length = 0 Then Return String.Empty

                ' Only this first match is read, and any other .logo files in the folder are
                ' ignored.
                Dim logoPath As String = files(0)                       ' أول واحد يلقاه

                ' 3) اقرأ كل البايتات وحوّلها إلى Base64
                Dim bytes() As Byte = System.IO.File.ReadAllBytes(logoPath)
                ' The file is read again on every access of the property, so a changed logo file
                ' shows up on the next read.
                Return Convert.ToBase64String(bytes)

            Catch ex As Exception
                ' Any failure, such as a locked or missing file, pops a modal dialog each time the
                ' property is read.
                MsgBox("BillHeaderInfo.LogoBase64: " & ex.Message,
               MsgBoxStyle.Critical, "BillHeaderInfo.LogoBase64")
                Return String.Empty
            End Try
        End Get
    End Property

    ' (اختياري) تمثيل نصي مفيد
    Public Overrides Function ToString() As String
        Try
            Return $"Loc: {LocId} - {LocName} | Branch={BranchName} | Company={CompanyEnName}"
        Catch ex As Exception
            MsgBox("BillHeaderInfo.ToString: " & ex.Message,
                       MsgBoxStyle.Critical, "BillHeaderInfo.ToString")
            Return MyBase.ToString()
        End Try
    End Function
End Class

Public Class BillInfo
    Public Property billCounter As Integer
    Public Property BillNo As String

    ' باركود فقط محتوى BillNo
    Public ReadOnly Property BillNoBarcode As String
        Get
            Try
                ' A null BillNo is treated as empty and padding is trimmed, so "  00123 " is
                ' encoded as "00123"; blank text returns empty without calling the encoder.
                Dim text As String = (If(BillNo, String.Empty)).Trim()
                If text = String.Empty Then Return String.Empty
                Return SolviLorQR.Barcode_Base64(text)
            Catch ex As Exception
                MsgBox("BillNoBarcode failed: " & ex.Message, MsgBoxStyle.Critical)
                Return String.Empty
            End Try
        End Get
    End Property

    Public Property Amt As Double
    Public Property DiscAmt As Double
    Public Property NetAmt As Double
    Public Property Note As String
    Public Property VoucherNote As String
    Public Property VatAmt As Double
    Public Property LocCode As String
    Public Property WaiterId As String
    Public Property WaiterPerc As Double
    Public Property SalesMan As String
    Public Property RoundAmt As Double
    Public Property ConditionEnDetails As String
    Public Property ConditionArDetails As String
    Public Property AppRef As String
    Public Property BillModeRef As String
    Public Property CnNo As String
    Public Property CnAmt As Double
    Public Property UserName As String
    Public Property PosId As String

    ''' <summary>
    ''' Writes and reads SalesDate in ISO 8601 form in JSON.
    ''' </summary>
    <JsonConverter(GetType(Newtonsoft.Json.Converters.IsoDateTimeConverter))>
    Public Property SalesDate As DateTime


    <JsonIgnore>
    Public ReadOnly Property BillDateTime As DateTime
        Get
            Try
                ' If the stamp parses, the time of day from stampdatetime replaces the time of
                ' SalesDate: a SalesDate at midnight with the stamp "14:05:30" gives that same day
                ' at 14:05:30. If the stamp does not parse, SalesDate is returned unchanged.
                Dim final As DateTime = Me.SalesDate

                Dim ts As DateTime
                If DateTime.TryParse(stampdatetime, ts) Then
                    final = final.Date.Add(ts.TimeOfDay)
                End If

                Return final
            Catch ex As Exception
                ' Nothing for a DateTime is DateTime.MinValue, not null.
                Return Nothing
            End Try
        End Get
    End Property
    Public Property ShiftId As Integer
    Public Property GrossAmt As Double
    Public Property VatPerc As Double
    Public Property orderMode As Integer
    Public Property LoyaltyCode As String
    Public Property BillType As String
    Public Property ReturnFromBill As String
    Public Property stampdatetime As String
    <JsonIgnore>
    Public ReadOnly Property BillTime As String
        Get
            Dim st As Date = Nothing
            ' Parsing uses the current culture; for example, "2:05 PM" gives "14:05:00", and text
            ' that cannot be parsed gives an empty string.
            If Date.TryParse(stampdatetime, st) Then
                st = Date.Parse(stampdatetime)
                Return st.ToString("HH:mm:ss")

            Else

                Return ""
            End If
        End Get
    End Property
    Public Property QR As String
    Public Property orderModeEnName As String
    Public Property orderModeArname As String
    Public Property branchCode As String

    Public Property KitchenPrinterName As String
    ''' <summary>Receipt number shown on the printed bill; 0 when the bill has none.</summary>
    Public Property receiptNo As Integer
    ''' <summary>
    ''' A QR image (Base64) that replaces the generated one on the receipt, such as the e-invoice
    ''' artifact's QR; empty keeps the generated QR.
    ''' </summary>
    Public Property QRBase64Override As String
    Public Property BillOrderMode As OrderModeModel
End Class
