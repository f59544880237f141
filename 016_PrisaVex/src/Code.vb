' Shared helpers for the Windows Forms client. Most methods get a connection through
' GetConnection, which delegates to LanriDex, then run parameterized SQL and fill combo boxes,
' DataRows or models, reporting failures through the module's own MsgBox instead of throwing.
' Module-wide state such as Branch_Code, Selected_language, PosDataSet, UserDataSet and
' dst_translation is filled elsewhere and read here: the Posmaster row of PosDataSet supplies
' printer names and receipt layout, the first row of UserDataSet holds one column per Rights name
' for GetRights, and dst_translation feeds Set_Translation and Get_Page_Trans. The number
' generators (Auto_Generate, both Generate_Barcode overloads, Generate_Account_Ref) advance
' per-branch counters in CODE_G or code_g and repeat while the result is already taken. Printing
' goes either through GTPrint for bill models or through Crystal Reports documents set up for roll
' printers.
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text
Imports LanriDex
Imports LanriDex.AppointmentDto
Imports LanriDex.Inventory
Imports GreenTechMessaging
Imports GreenTechCheckBox
Imports GreenTechPrint
Imports GreenTechTaxManager
Imports FendaVex
Imports Newtonsoft.Json
Imports System.Runtime.InteropServices
Imports ZXing
Imports ZXing.Common
Imports ZXing.QrCode
Imports System.Drawing.Printing
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine


Imports maxmail.basemail
Imports System.ComponentModel
Imports System.Reflection


Module Code

    ''' <Summary>
    ''' Connect To FendaVex Device
    ''' </Summary>
    Public Property FendaVex As FendaVex.ZatcaDevice
    Public Property _TaxManagement() As TaxManagement
        Public Property RegisterNo As String
        Public Property VatNumber As String
        Public Property DeviceID As String

    ''' <summary>
    ''' Loads sys_tax_header data into a ComboBox eagerly.
    ''' </summary>
    ''' <param name="cmbTaxHeader">The ComboBox to populate.</param>
    Public Sub LoadTaxHeaders(cmbTaxHeader As Windows.Forms.ComboBox)
        Try
            ' The designer check keeps the form designer from reaching the database when a form
            ' that calls this is opened in design view. A missing combo box is simply ignored.
            If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then Return
            If cmbTaxHeader Is Nothing Then Return

            ' TaxDataLoader returns the headers as a list, which becomes the combo's data source
            ' once the placeholder has been put in front.
            Dim tse As List(Of SysTaxHeader) = TaxDataLoader.LoadAllSysTaxHeaders()

            ' Insert a "None" option at index 0
            Dim taxSysPrice As New SysTaxHeader With {
                .Id = 0,
                .EnName = "Not Register",
                .ArName = "غير مسجل بالضريبة",
                .VatCategory = "",
                .VatIncludePrice = 0,
                .TaxList = "",
                .TaxPercentage = 0,
                .TaxValues = ""
            }
            ' Inserting at index 0 makes the untaxed placeholder the first entry. Its Id is 0 and
            ' every other field is zero or empty, so a SelectedValue of 0 means no tax
            ' registration.
            tse.Insert(0, taxSysPrice)

            cmbTaxHeader.DataSource = tse

            ' Only the display column follows the language. ValueMember stays Id in both cases, so
            ' switching language never changes the values code reads back from the combo.
            If Selected_language = LanriDex.LanriDex.Language.arabic Then
                cmbTaxHeader.DisplayMember = "ArName"
            Else
                cmbTaxHeader.DisplayMember = "EnName"
            End If
            cmbTaxHeader.ValueMember = "Id"

        Catch ex As Exception
            MsgBox("LoadTaxHeaders: " & ex.Message, MsgBoxStyle.Critical, "LoadTaxHeaders")

        End Try
    End Sub

    ''' <summary>
    ''' Runs the update_all_customer_balance stored procedure with no parameters. The command
    ''' executes without an Open call, so it relies on GetConnection returning an open connection.
    ''' Any failure, including a Nothing connection, ends in the message box below.
    ''' </summary>
    Public Sub update_all_customer_balance()
        Try
            Using cn As SqlConnection = GetConnection(60)
                Using cmd As New SqlClient.SqlCommand("update_all_customer_balance", cn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox("update_all_customer_balance: " & ex.Message, MsgBoxStyle.Critical, "update_all_customer_balance")
        End Try
    End Sub

    ''' <summary>
    ''' Changes the Windows default printer through the late-bound WScript.Network COM object and
    ''' then confirms the name with PrintDocument. The previous default is captured first from a
    ''' fresh PrintDocument, whose printer name starts as the current default, so it can be put
    ''' back.
    ''' </summary>
    Public Function SetDefaulPrinter(ByVal strPrinterName As String) As Boolean
        Dim oPD As New System.Drawing.Printing.PrintDocument()
        Dim oldPrnt As String = oPD.PrinterSettings.PrinterName
        Dim WshNetwork = CreateObject("WScript.Network")

        Try
            ' The default is changed before the name is validated. An unknown name therefore
            ' either throws or fails IsValid, and both paths restore oldPrnt and return False.
            WshNetwork.SetDefaultPrinter(strPrinterName)
            ' To set the default printer to current Document's printer.
            oPD.PrinterSettings.PrinterName = strPrinterName
            ' IsValid is the real success test: True comes back only when the settings object
            ' accepts strPrinterName as an installed printer.
            If oPD.PrinterSettings.IsValid Then
                Return True
            Else
                WshNetwork.SetDefaultPrinter(oldPrnt)
                Return False
            End If
        Catch ex As Exception
            WshNetwork.SetDefaultPrinter(oldPrnt)
            Return False
        Finally
            WshNetwork = Nothing
            oPD = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Renders the text as a Code 128 image with ZXing, saves it as PNG in a new temp file and
    ''' returns that path. Format picks the symbology; the QR options object only carries size,
    ''' margin and pure-barcode settings. On an error it shows a message and returns Nothing. The
    ''' temp file is not deleted here.
    ''' </summary>
    <Description("It WIll Return Path Of Image File For Barcode")>
    Public Function GenerateBarcode(barcode As String, width As Integer, height As Integer) As String
        Try
            Dim wr = New BarcodeWriter()
            Dim options = New QrCodeEncodingOptions()
            With options
                .DisableECI = True
                .CharacterSet = "UTF-8"
                .Width = width
                .Height = height
                ' Margin 0 and PureBarcode True draw only the bars, with no quiet zone and no
                ' human-readable text, across the requested width and height.
                .Margin = 0
                .PureBarcode = True
            End With
            wr.Format = BarcodeFormat.CODE_128
            wr.Options = options
            Using bm As Bitmap = wr.Write(barcode)
                ' GetTempFileName creates an empty file with a unique name. bm.Save then
                ' overwrites it with PNG data, although the name keeps its .tmp extension.
                Dim result As String = My.Computer.FileSystem.GetTempFileName()
                bm.Save(result, ImageFormat.Png)
                Return result
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try

    End Function
    ''' <summary>
    ''' Sets the default printer through printui's PrintUIEntry /y. Double quotes are stripped from
    ''' the name so it cannot close the quoted argument early. Shell does not wait, so True only
    ''' means rundll32 started with a nonzero process ID, not that the default actually changed.
    ''' </summary>
    Public Function SetDefaultPrinter(ByVal Name As String) As Boolean
        Return Shell(String.Format("rundll32 printui.dll,PrintUIEntry /y /n ""{0}""", Replace(Name, """", "")), AppWinStyle.MinimizedFocus) <> 0
    End Function
    ''' <summary>
    ''' Binds the companies from InsuranceService.LoadCompanies to the combo, showing the English
    ''' name with ins_com_id as the value. DisplayMember and ValueMember are set before DataSource
    ''' so the binding uses them at once. The first company is selected when any exist.
    ''' </summary>
    Sub Load_insurance_company(ByVal cmb_insurance As ComboBox)

        Try
            If cmb_insurance Is Nothing Then Exit Sub

            Dim dt As DataTable = InsuranceService.LoadCompanies(True, Nothing, Nothing)
            cmb_insurance.DisplayMember = "ins_en_name"
            cmb_insurance.ValueMember = "ins_com_id"
            cmb_insurance.DataSource = dt
            If dt.Rows.Count > 0 Then
                cmb_insurance.SelectedIndex = 0
            End If

        Catch ex As Exception
            MsgBox("Load_insurance_company: " & ex.Message, MsgBoxStyle.Critical, "Load_insurance_company")
        End Try

    End Sub
    ''' <summary>
    ''' Returns pricing, stock, tax and group data for one item code in one inventory location. It
    ''' returns Nothing when inv_code is empty, when no connection is available, or on a query
    ''' error, which also shows a message. An unknown item code still produces an object with
    ''' IS_Item False and default values, because the query always yields one row.
    ''' </summary>
    Function Get_Item_Details(item_code As String, barcode As String, unit As String, price_list As String, inv_code As String) As itemDetails
        ' Hard guard: never query or create a row without location
        If String.IsNullOrEmpty(inv_code) Then
            Return Nothing
        End If

        Try
            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing Then Return Nothing

                ' The one-row derived table d drives the query, so every join and APPLY is
                ' optional; a missing sc_mast row gives is_item 0 and ISNULL defaults such as
                ' factor 1 and stock_type Stocking. The first APPLY takes one so_sales_detail row
                ' matching item, barcode, unit and price list together, with no ORDER BY. The
                ' second sums sc_qty.qty for the item in this location and takes the largest
                ' avg_cost among those rows.
                Dim sql As String =
            "SET NOCOUNT ON;

SELECT 
    ISNULL(sd.cur_price, 0)                  AS sales_price,
    ISNULL(q.on_hand, 0)                     AS on_hand,
    ISNULL(q.avg_cost, 0)                    AS avg_cost,
    ISNULL(sd.last_buy_price, 0)             AS last_buy_price,
    ISNULL(sd.factor, 1)                     AS factor,
    ISNULL(sd.buy_price, 0)                  AS buy_price,
    ISNULL(sd.tag_price, 0)                  AS tag_price,
    ISNULL(m.force_batch_ref, 0)             AS force_batch_ref,
    ISNULL(m.stock_type, N'Stocking')        AS stock_type,
    CASE WHEN m.code IS NULL THEN 0 ELSE 1 END AS is_item,
    ISNULL(m.name, N'')                      AS name,
    ISNULL(m.taxHeaderID, 0)                 AS taxHeaderID,
    ISNULL(th.taxPercentage, 0)              AS taxPercentage,
    ISNULL(th.taxList, N'')                  AS taxList,
    ISNULL(th.taxValues, N'')                AS taxValues,
    ISNULL(th.vatCategory, N'')              AS vatCategory,
    ISNULL(m.group_a, N'')                   AS groupCode,
    ISNULL(g.name, N'')                      AS groupName
FROM (SELECT 1 AS d) AS d
LEFT JOIN sc_mast AS m         ON m.code = @item_code
LEFT JOIN sys_tax_header AS th  ON th.id = m.taxHeaderID
LEFT JOIN sc_Groups AS g        ON g.code = m.group_a
OUTER APPLY (
    SELECT TOP (1)
        cur_price,
        last_buy_price,
        factor,
        buy_price,
        tag_price
    FROM so_sales_detail 
    WHERE item_code = @item_code
      AND barcode   = @barcode
      AND unit      = @unit
      AND price_code= @price_list
) AS sd
OUTER APPLY (
    SELECT
        SUM(ISNULL(qty,0))        AS on_hand,
        MAX(ISNULL(avg_cost,0))   AS avg_cost
    FROM sc_qty 
    WHERE item_code = @item_code
      AND locn      = @inv_code
) AS q;"

                Using cmd As New SqlClient.SqlCommand(sql, cn)
                    ' A CommandTimeout of 0 lets the query wait without a time limit.
                    cmd.CommandTimeout = 0

                    ' Nothing arguments become empty strings, so no parameter is ever DBNull. An
                    ' empty barcode or unit then matches only sales detail rows stored with empty
                    ' values.
                    cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = If(item_code, String.Empty)
                    cmd.Parameters.Add("@barcode", SqlDbType.VarChar, 50).Value = If(barcode, String.Empty)
                    cmd.Parameters.Add("@unit", SqlDbType.NVarChar, 50).Value = If(unit, String.Empty)
                    cmd.Parameters.Add("@price_list", SqlDbType.VarChar, 50).Value = If(price_list, String.Empty)
                    cmd.Parameters.Add("@inv_code", SqlDbType.VarChar, 50).Value = If(inv_code, String.Empty)

                    ' SingleRow fits this query, which returns exactly one row; a failed Read
                    ' would mean the statement produced no result row at all.
                    Using dr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
                        If Not dr.Read() Then
                            Return Nothing
                        End If

                        ' Item_code and Barcode are copied from the arguments, not from the row,
                        ' so they are filled even when the item does not exist.
                        Dim ItDt As New itemDetails
                        ItDt.Item_code = item_code
                        ItDt.Barcode = barcode

                        ' ---------- Strongly-typed mapping with null-safety ----------
                        ItDt.Factor = If(IsDBNull(dr("factor")), 1, CInt(dr("factor")))
                        ' The SQL already wraps every column in ISNULL, so these IsDBNull checks
                        ' only take effect if a column is later selected without it.
                        ItDt.Buy_Price = If(IsDBNull(dr("buy_price")), 0D, CDbl(dr("buy_price")))
                        ItDt.avg_cost = If(IsDBNull(dr("avg_cost")), 0D, CDbl(dr("avg_cost")))
                        ItDt.tag_price = If(IsDBNull(dr("tag_price")), 0D, CDbl(dr("tag_price")))
                        ItDt.sales_price = If(IsDBNull(dr("sales_price")), 0D, CDbl(dr("sales_price")))
                        ItDt.on_hand = If(IsDBNull(dr("on_hand")), 0D, CDbl(dr("on_hand")))
                        ItDt.Last_Buy_Price = If(IsDBNull(dr("last_buy_price")), 0D, CDbl(dr("last_buy_price")))

                        ' Keep your original semantic: if name is DBNull → "" 
                        ItDt.Item_Name = If(IsDBNull(dr("name")), "", dr("name"))
                        ItDt.stock_type = If(IsDBNull(dr("stock_type")), "", dr("stock_type"))

                        ' Tax info
                        ItDt.taxHeaderID = If(IsDBNull(dr("taxHeaderID")), 0, CInt(dr("taxHeaderID")))
                        ItDt.taxList = If(IsDBNull(dr("taxList")), "", dr("taxList"))
                        ItDt.taxPercentage = If(IsDBNull(dr("taxPercentage")), 0D, CDbl(dr("taxPercentage")))
                        ItDt.taxValues = If(IsDBNull(dr("taxValues")), "", dr("taxValues"))
                        ItDt.vatCategory = If(IsDBNull(dr("vatCategory")), "", dr("vatCategory"))

                        ' Batch / item flags
                        ItDt.force_batch_ref = If(IsDBNull(dr("force_batch_ref")), False, CBool(dr("force_batch_ref")))
                        ' is_item is 1 only when sc_mast had a row with the given code, so IS_Item
                        ' separates a real item from a code that matched nothing.
                        ItDt.IS_Item = (If(IsDBNull(dr("is_item")), 0, CInt(dr("is_item"))) > 0)

                        ' Group info
                        ItDt.GroupCode = If(IsDBNull(dr("groupCode")), "", dr("groupCode"))
                        ItDt.GroupName = If(IsDBNull(dr("groupName")), "", dr("groupName"))

                        ' If you still use DataRow internally for something else, keep the hack:
                        Dim TempDt As New DataTable()
                        TempDt.Load(dr.GetSchemaTable().CreateDataReader())
                        ItDt._DataRow = Nothing ' don't store it, to avoid reuse crash

                        Return ItDt
                    End Using
                End Using
            End Using

        Catch ex As Exception
            ' Errors are shown and turned into Nothing, so the return value alone cannot tell a
            ' failure apart from an empty location or a missing connection.
            MsgBox("Get_Item_Details: " & ex.Message, MsgBoxStyle.Critical, "Get_Item_Details")
            Return Nothing
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' It WIll Hold Remaining License
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>Remaining License</remarks>
    Public Property Remaining_License As String
    ''' <summary>
    ''' It WIll Hold the Product Name like PrisaVex, PrisaVex Light, Max Restaurant,Max Booking
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>Product Name</remarks>
    Public Property License_Module As String

    ''' <summary>
    ''' This Value Hold The Vat Ref For Company Code=01
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>This Value Hold The Vat Ref For Company Code=01</remarks>
    Public Property Company_Vat_Ref As String

    ''' <summary>
    ''' This Variable Hold Default Country code as Bahrain Code=BH
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>Default Country code as Bahrain Code=BH</remarks>
    Public Property DefaultCountryCode As String


    ''' <summary>
    ''' Copies any Image into a Bitmap and passes it to the Bitmap overload. The copy is disposed
    ''' after the call, which does not matter because the overload has already drawn it into a new
    ''' bitmap.
    ''' </summary>
    Public Function ResizeImage(SourceImage As Drawing.Image, TargetWidth As Integer, TargetHeight As Integer) As Bitmap
        Using bmSource As New Bitmap(SourceImage)

            Return ResizeImage(bmSource, TargetWidth, TargetHeight)
        End Using

    End Function
    ''' <summary>
    ''' Letterboxes the source into a new TargetWidth by TargetHeight bitmap of the same pixel
    ''' format, keeping its aspect ratio and centring it; the uncovered band keeps the new bitmap's
    ''' unpainted pixels. Example: 400x200 into 100x100 gives a source ratio of 2 and a destination
    ''' ratio of 1, so the last branch sets Height to 50 and y to 25 and draws at (0,25,100,50).
    ''' Graphics.FromImage rejects indexed pixel formats, so a palette-based source throws here.
    ''' </summary>
    Function ResizeImage(bmSource As Bitmap, TargetWidth As Integer, TargetHeight As Integer) As Bitmap

        ' Create Empty Bitmap and Aspect Ratios
        Dim bmDestination As New Bitmap(TargetWidth, TargetHeight, bmSource.PixelFormat)

        ' Both ratios are width over height as Double. Comparing them decides whether the spare
        ' space goes left and right or top and bottom.
        Dim fSourceRatio As Double = bmSource.Width / bmSource.Height
        Dim fDestinationRatio As Double = bmDestination.Width / bmDestination.Height

        ' Create Drawing Area
        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim Width As Integer = bmDestination.Width
        Dim Height As Integer = bmDestination.Height

        ' Image Matches Target Ratio
        If fDestinationRatio = fSourceRatio Then
            ' if not, determine which aspect is wider
        ElseIf fDestinationRatio > fSourceRatio Then
            ' Image is wider
            Width = Math.Floor(fSourceRatio * Height)
            ' The target is relatively wider than the source, so the image takes the full height,
            ' its width is scaled by the source ratio, and x splits the leftover width evenly.
            x = Math.Floor((bmDestination.Width - Width) / 2)
        Else
            ' Image is taller
            Height = Math.Floor((1 / fSourceRatio) * Width)
            ' The source is relatively wider than the target, so it takes the full width, its
            ' height is scaled down, and y splits the leftover height evenly.
            y = Math.Floor((bmDestination.Height - Height) / 2)
        End If

        ' Draw image
        Using g As Graphics = Drawing.Graphics.FromImage(bmDestination)
            With g
                .CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                .InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                .PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                ' SourceOver blends onto the empty destination. Together with the bicubic and
                ' anti-alias settings above, this favours output quality over speed.
                .CompositingMode = Drawing2D.CompositingMode.SourceOver
                .DrawImage(bmSource, x, y, Width, Height)
            End With
        End Using

        ' The caller owns the returned bitmap and has to dispose it.
        Return bmDestination

    End Function
    ''' <summary>
    ''' Returns every cust_master column for the code, plus a balance column read from the
    ''' customer's acc_master row, or Nothing when no row matches. Only SqlException is caught here,
    ''' so other errors, such as executing on a Nothing connection, reach the caller.
    ''' </summary>
    Public Function Get_Customer_Info(ByVal cust_code As String) As DataRow
        Try
            Using cn As SqlClient.SqlConnection = GetConnection(60)
                ' The balance subquery must return at most one row. Two acc_master rows with the
                ' same acc_ref make SQL Server raise an error, which lands in the SqlException
                ' handler.
                Dim str As String = "select *,(select balance from acc_master where acc_master.acc_ref=cust_master.acc_ref) as balance from cust_master " _
                    & " where code=@code;"
                Using cmd As New SqlClient.SqlCommand(str, cn)
                    cmd.Parameters.AddWithValue("@code", If(cust_code, String.Empty))
                    Dim dt As New DataTable
                    Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader
                        dt.Load(dr)
                    End Using
                    If dt.Rows.Count > 0 Then Return dt.Rows(0)
                End Using
            End Using

        Catch ex As SqlClient.SqlException
            ' Through the module's own MsgBox, the first text argument becomes the title and the
            ' Critical style in the fourth position sets the icon.
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

        Return Nothing
    End Function
    Public Property Last_Synch_Items_datetime As String


    ''' <Summary>
    ''' It Will Hold Pages Connected With System
    ''' </Summary>
    ''' 
    Public Property dst_pages As DataSet

    ''' <Summary>
    ''' Return False if Import is allowed False to Disable Import And True To Enable Export
    ''' </Summary>
    Public Property ExportMode As Boolean = False
    ''' <summary>
    ''' Filled by ReadFully; holds the complete bytes of the last stream read there.
    ''' </summary>
    Public Property ExportedStream As Byte()
    ''' <summary>
    ''' Reads the stream into a new array sized by input.Length, one byte at a time, then closes
    ''' both the reader and the caller's stream and stores the bytes in ExportedStream. The stream
    ''' must support Length and be positioned at its start, because from any later position ReadByte
    ''' runs past the end and throws EndOfStreamException.
    ''' </summary>
    Sub ReadFully(ByVal input As Stream)
        Dim myBinaryReader As New System.IO.BinaryReader(input)
        ' The VB bound is the last index, so a 10-byte stream gives a 10-element array. An empty
        ' stream gives an empty array and the loop never runs.
        Dim Bytes() As Byte = New Byte((input.Length) - 1) {}
        For i As Long = 0 To input.Length - 1
            Bytes(i) = myBinaryReader.ReadByte
        Next
        input.Close()
        myBinaryReader.Close()
        ExportedStream = Bytes
    End Sub
    ''' <summary>
    ''' English by default. The setter of default_language_master_id changes it, and LoadTaxHeaders
    ''' and the translation lookups read it.
    ''' </summary>
    Public Property Selected_language As LanriDex.LanriDex.Language = LanriDex.LanriDex.Language.english

    ''' <summary>
    ''' Reads and writes the shared LanriDex value, so both layers always see the same
    ''' business type.
    ''' </summary>
    Public Property Business_type As LanriDex.LanriDex.BusinessType
        Get
            Return LanriDex.LanriDex.Business_type
        End Get
        Set(value As LanriDex.LanriDex.BusinessType)
            LanriDex.LanriDex.Business_type = value
        End Set
    End Property

    ''' <summary>
    ''' True only when the code exists in vw_supplier_party and its currency has a curr_master row.
    ''' Because of the inner join, a supplier whose currency code has no curr_master entry counts as
    ''' not a supplier. The code is trimmed first, and a Nothing code is searched as empty.
    ''' </summary>
    Public Function Is_Supplier(ByVal supplier_code As String) As Boolean

        Try
            Using cn As SqlClient.SqlConnection = GetConnection(60)
                If cn Is Nothing Then
                    Return False
                End If

                Dim sql As String =
                "IF EXISTS (SELECT 1 " &
                "FROM dbo.vw_supplier_party AS a " &
                " INNER JOIN curr_master AS b " &
                " ON a.curr = b.code " &
                " WHERE a.code = @code) " &
                " SELECT 1 ELSE SELECT 0"

                Using cmd As New SqlClient.SqlCommand(sql, cn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    cmd.Parameters.Add(New SqlParameter("@code", SqlDbType.VarChar, 50) With {
                        .Value = (If(supplier_code, String.Empty)).Trim()
                    })
                    ' The statement always selects 1 or 0; the Nothing check covers a scalar that
                    ' came back with no row.
                    Dim resultObj As Object = cmd.ExecuteScalar()
                    Return resultObj IsNot Nothing AndAlso Convert.ToInt32(resultObj) = 1
                End Using
            End Using
        Catch ex As Exception
            ' Errors show a message and count as not a supplier, so a database failure and a real
            ' non-supplier both return False.
            MsgBox("Is_Supplier: " & ex.Message, MsgBoxStyle.Critical, "Is_Supplier")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Gives a Crystal report zero margins and the POS printer from the Posmaster row, and prints
    ''' it only when PrintCopy is above 0. With the default 0 it only sets the report's print
    ''' options for a later print call.
    ''' </summary>
    Public Sub SetCrystalReport_as_Thermall(r As CrystalDecisions.CrystalReports.Engine.ReportDocument,
                                    Optional PrintCopy As Short = 0)
        Try
            Dim mySettings As System.Drawing.Printing.PrinterSettings = New System.Drawing.Printing.PrinterSettings
            ' The page settings are built over mySettings, so the printer name set through
            ' myPageSettings.PrinterSettings below is the one mySettings carries into CopyFrom and
            ' PrintToPrinter.
            Dim myPageSettings As System.Drawing.Printing.PageSettings = New System.Drawing.Printing.PageSettings(mySettings)
            myPageSettings.Margins = New System.Drawing.Printing.Margins(0, 0, 0, 0)

            ' PosDataSet must contain a Posmaster table with at least one row; otherwise this line
            ' throws and the catch shows the error.
            myPageSettings.PrinterSettings.PrinterName = mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0)("printer_name"), "").ToString
            If PrintCopy > 0 Then
                mySettings.Copies = PrintCopy
            End If

            ' Dissociating lets the report's own page size stand apart from the paper size the
            ' printer driver reports.
            r.PrintOptions.DissociatePageSizeAndPrinterPaperSize = True
            r.PrintOptions.CopyFrom(mySettings, myPageSettings)
            If PrintCopy > 0 Then
                r.PrintToPrinter(mySettings, myPageSettings, False)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical)
        End Try

    End Sub

    Public Property SMSConfigurations() As List(Of GreenTechMessaging.SMS_Configurations)

    ''' <summary>
    ''' Builds a fixed escape sequence starting with ESC (Chr 27) and passes it to
    ''' RawPrinter.PrintRaw for the named printer. Nothing here checks that the printer exists or
    ''' reads back a result.
    ''' </summary>
    Sub Open_Cash_Drawer(ByVal Printer_Name As String)
        Dim sKickDrawer = Chr(27) & "p" & "0" & Chr(64) & Chr(64)
        RawPrinter.PrintRaw(Printer_Name, sKickDrawer)
    End Sub
    ''' <summary>
    ''' Delegates to LanriDex. On an exception it shows a message and returns Nothing, which is why
    ''' callers wrap the result in mycon.IsNull with their own default.
    ''' </summary>
    Public Function get_system_parameter_value(ByVal code As String) As Object
        Try
            ' Delegate to the shared layer
            Return LanriDex.LanriDex.get_system_parameter_value(code)
        Catch ex As Exception
            MsgBox("get_system_parameter_value: " & ex.Message,
               MsgBoxStyle.Critical, "SystemParameter")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns a copy of the company logo only when the showreceiptlogo parameter reads exactly Yes
    ''' (case-sensitive) and the file at company_logo_path exists. Any error, such as a file that is
    ''' not a valid image, also gives Nothing.
    ''' </summary>
    Public Function Get_Printer_Logo() As Image
        Try
            If mycon.IsNull(get_system_parameter_value("showreceiptlogo"), "No").ToString = "Yes" Then
                If IO.File.Exists(company_logo_path) Then
                    Dim reader = New StreamReader(company_logo_path)
                    Dim img As Image
                    Using src = Image.FromStream(reader.BaseStream)
                        ' Copying into a new Bitmap detaches the image from the file stream. GDI+
                        ' needs the source stream for the whole lifetime of an image made by
                        ' FromStream, so without the copy, closing the reader below would leave an
                        ' unusable image.
                        img = New Bitmap(src)
                    End Using
                    reader.Close()
                    reader.Dispose()
                    Return img
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If

        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds receipt print options from the XML in the Posmaster row's printer_setting column, or
    ''' from fixed defaults when that column is empty. In both cases it stores the receipt logo in
    ''' ReceiptPrint.logo. Any error, including a missing Posmaster row or invalid XML, returns a
    ''' bare ReceiptPrint without the font or width defaults.
    ''' </summary>
    Public Function Get_Direct_Print() As ReceiptPrint
        Dim ReceiptInfo As ReceiptPrint
        Try
            Dim str As String = mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0)("printer_setting"), "").ToString
            Dim SerializerObj As Xml.Serialization.XmlSerializer
            Dim reader As System.IO.StringReader
            If str <> "" Then
                SerializerObj = New Xml.Serialization.XmlSerializer(GetType(ReceiptPrint))
                reader = New System.IO.StringReader(str)
                ReceiptInfo = DirectCast(SerializerObj.Deserialize(reader), ReceiptPrint)
                reader.Close()
                reader.Dispose()
                ' logo is set through the type name, so it is a shared value seen by every
                ' ReceiptPrint, not just this instance.
                ReceiptPrint.logo = Get_Printer_Logo()
                ' A blank font name or a size of 0 after deserializing falls back to Tahoma 11,
                ' the same values the no-settings branch uses.
                If mycon.IsNull(ReceiptInfo.Receipt_Font_Name, "").ToString = "" Then
                    ReceiptInfo.Receipt_Font_Name = "Tahoma"
                End If
                If mycon.IsNull(ReceiptInfo.Receipt_Font_Size, 0).ToString = "0" Then
                    ReceiptInfo.Receipt_Font_Size = 11
                End If
                Return ReceiptInfo
            Else
                ' With no saved settings, receipts use image mode with the cut command, item
                ' counter and package names on, and a width of 282.5.
                ReceiptInfo = New ReceiptPrint
                With ReceiptInfo
                    .PrintMode = ReceiptPrint.Print_Mode.Image
                    .Cut_Command = True
                    .Display_Item_Counter = True
                    .Print_Package_Names = True
                    .Receipt_Width = 282.5
                End With
                ReceiptPrint.logo = Get_Printer_Logo()
                With ReceiptInfo
                    .Receipt_Font_Name = "Tahoma"
                    .Receipt_Font_Size = 11
                End With
                Return ReceiptInfo
            End If
        Catch ex As Exception
            Return New ReceiptPrint
        End Try
    End Function

    ''' <summary>
    ''' Gets the next number for doc_type in the current Branch_Code through LanriDex, using the
    ''' caller's command, so the number is drawn on the caller's connection and inside its
    ''' transaction.
    ''' </summary>
    Public Function Auto_Generate(ByVal cmd As SqlClient.SqlCommand, ByVal doc_type As String) As String
        Return LanriDex.LanriDex.Auto_Generate(cmd, doc_type, Branch_Code)
    End Function

    ''' <summary>
    ''' Same as the overload above, but on a connection of its own that is closed afterwards, so the
    ''' number is drawn outside any transaction the caller has open.
    ''' </summary>
    Public Function Auto_Generate(ByVal doc_type As String) As String
        Using cn As SqlConnection = GetConnection(60)
            Return LanriDex.LanriDex.Auto_Generate(doc_type, cn, Branch_Code)
        End Using
    End Function

    ''' <summary>
    ''' Inserts or updates a customer and its ledger account in one batch on the caller's
    ''' connection, after making sure the account reference is unique. Errors go back to the caller.
    ''' The commands here set no Transaction, so cn must not have a pending SqlTransaction;
    ''' SqlClient rejects commands without one in that state.
    ''' </summary>
    Public Sub update_cust_master(ByVal cn As SqlClient.SqlConnection, ByVal Current_Customer_Acc_ref As String, ByVal cust_code As String, ByVal cust_name As String, ByVal cust_address As String, ByVal cust_mobile As String, ByVal cust_mail As String, ByVal remarks As String, ByVal price_list As String, ByVal loyality As Object, ByVal block_cr_limit As Boolean, ByVal credit_limit As Double, ByVal vat_ref As String, ByVal birthday As DateTime, ByVal gender As String, ByVal country As String, ByVal cust_points As Double)
        Try
            ' Make sure the account reference is new and not already used, unless this customer already owns it
            Do
                ' Each pass keeps the current reference only when no account uses it or this
                ' customer already points at it. Example: a reference owned by another customer is
                ' cleared, a fresh ACC number is generated, and the next pass checks that number
                ' the same way.
                If String.IsNullOrEmpty(Current_Customer_Acc_ref) Then
                    Current_Customer_Acc_ref = Auto_Generate("ACC")
                End If
                If Not AccountRefExists(cn, Current_Customer_Acc_ref) OrElse CustomerOwnsAccountRef(cn, cust_code, Current_Customer_Acc_ref) Then
                    Exit Do
                End If
                Current_Customer_Acc_ref = ""
            Loop

            ' Parent account for newly created customer accounts, read from the Customer_Acc_ref
            ' system parameter, with an empty default.
            Dim customer_acc_ref As String = mycon.IsNull(get_system_parameter_value("Customer_Acc_ref"), "").ToString
            ' @check decides between insert and update. A new customer gets its acc_master row, and
            ' an existing one has its account renamed, or created when no row has @acc_ref. The
            ' final UPDATE always points cust_master.acc_ref at @acc_ref.
            Dim sql As String = "
            DECLARE @terms VARCHAR(50);
            DECLARE @deff_curr VARCHAR(50);
            DECLARE @check INT;

            SET @terms = (SELECT TOP(1) code FROM nl_PayTerm WHERE dayys = 0);
            SET @deff_curr = (SELECT Valuee FROM Param WHERE code = 'CURR');
            SELECT @check = COUNT(code) FROM cust_master WHERE code = @code;

            IF @check = 0 BEGIN
                INSERT INTO cust_master (code, name, MOBILE, ADDRESS, Payterm, CURR, email, remark, price_list, loyality, limitation_block, crlimit, vat_ref, birthday, gender, country)
                VALUES (@code, @name, @mobile, @address, @terms, @deff_curr, @email, @remark, @price_list, @loyality, @limitation_block, @crlimit, @vat_ref, @birthday, @gender, @country);

                INSERT INTO acc_master (acc_ref, acc_name, parent_acc_ref, curr_code)
                VALUES (@acc_ref, @name, @parent_acc_ref, @curr);
            END

            IF @check > 0 BEGIN
                UPDATE cust_master
                SET limitation_block = @limitation_block,
                    crlimit = @crlimit,
                    loyality = @loyality,
                    name = @name,
                    ADDRESS = @address,
                    MOBILE = @mobile,
                    email = @email,
                    remark = @remark,
                    vat_ref = @vat_ref,
                    birthday = @birthday,
                    price_list = @price_list,
                    gender = @gender,
                    country = @country,
                    modifiy_date = GETDATE()
                WHERE code = @code;

                UPDATE acc_master SET acc_name = @name WHERE acc_ref = @acc_ref;
                IF NOT EXISTS (SELECT acc_ref FROM acc_master WHERE acc_ref = @acc_ref)
                    INSERT INTO acc_master (acc_ref, acc_name, parent_acc_ref, curr_code)
                    VALUES (@acc_ref, @name, @parent_acc_ref, @curr);
            END;

            UPDATE cust_master SET acc_ref = @acc_ref WHERE code = @code;
        "
            ' Points are written only when positive, so passing 0 leaves the stored points
            ' unchanged.
            If cust_points > 0 Then
                sql &= "UPDATE cust_master SET cust_points = @cust_points WHERE code = @code;"
            End If

            Using cmd As New SqlClient.SqlCommand(sql, cn)
                cmd.Parameters.AddWithValue("@code", cust_code)
                cmd.Parameters.AddWithValue("@name", cust_name)
                cmd.Parameters.AddWithValue("@address", cust_address)
                cmd.Parameters.AddWithValue("@mobile", cust_mobile)
                cmd.Parameters.AddWithValue("@email", cust_mail)
                cmd.Parameters.AddWithValue("@remark", remarks)
                ' The account's currency comes from Default_Currency_Code, while a new cust_master
                ' row takes its currency from Param CURR inside the SQL, so the two can differ.
                cmd.Parameters.AddWithValue("@curr", Default_Currency_Code)
                cmd.Parameters.AddWithValue("@price_list", price_list)
                cmd.Parameters.AddWithValue("@loyality", loyality)
                cmd.Parameters.AddWithValue("@limitation_block", block_cr_limit)
                cmd.Parameters.AddWithValue("@crlimit", credit_limit)
                cmd.Parameters.AddWithValue("@vat_ref", vat_ref)
                cmd.Parameters.AddWithValue("@birthday", SqlDbType.DateTime).Value = If(IsDate(birthday), CObj(birthday), DBNull.Value)
                cmd.Parameters.AddWithValue("@gender", gender)
                cmd.Parameters.AddWithValue("@country", country)
                cmd.Parameters.AddWithValue("@acc_ref", Current_Customer_Acc_ref)
                cmd.Parameters.AddWithValue("@parent_acc_ref", customer_acc_ref)
                cmd.Parameters.AddWithValue("@cust_points", cust_points)
                cmd.ExecuteNonQuery()
            End Using

        Catch ex As Exception
            ' A bare Throw keeps the original stack trace and leaves reporting and any rollback to
            ' the caller.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' True when any acc_master row has this acc_ref; runs on the caller's connection with no
    ''' transaction set.
    ''' </summary>
    Private Function AccountRefExists(ByVal cn As SqlClient.SqlConnection, ByVal acc_ref As String) As Boolean
        Dim sql As String = "SELECT COUNT(*) FROM acc_master WHERE acc_ref = @acc_ref"
        Using cmd As New SqlClient.SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@acc_ref", acc_ref)
            Return Convert.ToInt32(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    ''' <summary>
    ''' True when the customer with this code already points at acc_ref. This lets
    ''' update_cust_master keep a reference the customer owns, even though AccountRefExists finds
    ''' it.
    ''' </summary>
    Private Function CustomerOwnsAccountRef(ByVal cn As SqlClient.SqlConnection, ByVal cust_code As String, ByVal acc_ref As String) As Boolean
        Dim sql As String = "SELECT COUNT(*) FROM cust_master WHERE code = @code AND acc_ref = @acc_ref"
        Using cmd As New SqlClient.SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@code", cust_code)
            cmd.Parameters.AddWithValue("@acc_ref", acc_ref)
            Return Convert.ToInt32(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    ''' <summary>
    ''' Whole years: the age rises only once the birthday has come.
    ''' </summary>
    Public Function Age_In_Years(ByVal birth As Date) As Integer
        ' Example: for a birthday later in the year than today, the plain year difference is one
        ' too many, AddYears lands after today, and one is taken off. For a leap-day birth,
        ' AddYears moves it to the last day of February in common years, so the age rises on that
        ' day.
        Dim years As Integer = Date.Today.Year - birth.Year
        If birth.Date.AddYears(years) > Date.Today Then years -= 1
        Return years
    End Function

    ''' <summary>
    ''' Returns one row of customer fields renamed with Cust_ prefixes, plus price_name, balance and
    ''' Discount looked up by subqueries. It returns Nothing when the code is unknown, when there is
    ''' no connection, or on an error, which is also shown. Each subquery must return at most one
    ''' row, or SQL Server raises an error.
    ''' </summary>
    Public Function Get_Selected_Customer_info(ByVal cust_code As String) As DataRow
        Try
            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing Then Return Nothing

                ' ISNULL sits inside the Discount subquery, so it only replaces a NULL disc_amt; a
                ' customer with no matching loyalty_master row still gets NULL.
                Dim sql As String = "SELECT 
                    code AS Cust_Id,
                    name AS Cust_name,
                    address AS Cust_address,
                    tel AS Cust_tel,
                    mobile AS Cust_mobile,
                    email AS Cust_mail,
                    fax AS Cust_fax,
                    country AS Cust_country,
                    city AS Cust_city,
                    mobile2 AS Cust_mobile2,
                    tel2 AS Cust_tel2,
                    price_list,
                    (SELECT name FROM so_sales WHERE price_code = cust_master.price_list) AS price_name,
                    acc_ref,
                    (SELECT balance FROM acc_master WHERE acc_master.acc_ref = cust_master.acc_ref) AS balance,
                    cust_points AS Points,
                    (SELECT ISNULL(disc_amt, 0) FROM loyalty_master WHERE loyalty_code = cust_master.loyality) AS Discount,
                    crlimit AS cust_credit_limit,
                    loyality,
                    vat_ref
                FROM cust_master
                WHERE code = @code;"

                Using cmd As New SqlCommand(sql, cn)
                    cmd.Parameters.AddWithValue("@code", SqlDbType.VarChar).Value = cust_code
                    Using dt As New DataTable()
                        Using dr As SqlDataReader = cmd.ExecuteReader()
                            dt.Load(dr)
                        End Using
                        If dt.Rows.Count > 0 Then
                            Return dt.Rows(0)
                        End If
                    End Using
                End Using
            End Using
            Return Nothing
        Catch ex As Exception
            MsgBox("Get_Selected_Customer_info: " & ex.Message, MsgBoxStyle.Critical, "Get_Selected_Customer_info")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the first entry in SMSConfigurations whose status text equals the enum name of ID.
    ''' It returns Nothing when the list is not loaded or nothing matches, so renaming an SMSStatus
    ''' member changes which entries match.
    ''' </summary>
    Public Function Get_SMS_Configurations(ByVal ID As GreenTechMessaging.SMS_Configurations.SMSStatus) As GreenTechMessaging.SMS_Configurations
        If Not IsNothing(SMSConfigurations) Then
            Dim found As List(Of GreenTechMessaging.SMS_Configurations) = SMSConfigurations.FindAll(Function(p) p.status = ID.ToString)
            If found.Count > 0 Then Return found(0)
        Else
            Return Nothing
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Current branch, MN until set. The number generators and Generate_Account_Ref use it, and
    ''' load_branches uses it for its default selection.
    ''' </summary>
    Public Property Branch_Code As String = "MN"
    Public Property Branch_Name As String
    ''' <summary>
    ''' Binds sc_loc locations to the combo. With a branch_code, only that branch's locations are
    ''' loaded (the code is trimmed); with a blank one, all are loaded. An All row can be added at
    ''' the top. The Finally runs EndUpdate on every path, including the early Exit Sub when there
    ''' is no connection.
    ''' </summary>
    Sub load_Inventory(ByVal cmb_location As ComboBox, ByVal branch_code As String, ByVal load_all As Boolean)
        Try
            cmb_location.BeginUpdate()
            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing Then Exit Sub

                Dim dt As New DataTable("sc_loc")
                Using Cmd As New SqlCommand
                    Cmd.Connection = cn
                    Cmd.CommandType = CommandType.Text
                    Cmd.CommandTimeout = 0

                    If Not String.IsNullOrWhiteSpace(branch_code) Then
                        Cmd.CommandText = "SELECT code, name FROM sc_loc " &
                                  " WHERE branch_code = @branch_code"
                        Cmd.Parameters.Add(New SqlParameter("@branch_code", SqlDbType.VarChar, 50) With {
                            .Value = branch_code.Trim()
                        })
                    Else
                        Cmd.CommandText = "SELECT code, name FROM sc_loc "

                    End If

                    Using da As New SqlDataAdapter(Cmd)
                        da.SelectCommand.CommandTimeout = 0
                        da.Fill(dt)
                    End Using
                End Using

                ' Add "All" row at index 0 if requested
                If load_all Then
                    ' The All row has an empty code, so its SelectedValue is an empty string.
                    Dim allRow As DataRow = dt.NewRow()
                    allRow("code") = ""
                    allRow("name") = "All"
                    dt.Rows.InsertAt(allRow, 0)
                End If

                cmb_location.DataSource = dt
                cmb_location.DisplayMember = "name"
                cmb_location.ValueMember = "code"

                ' Select first item (“All” row)
                If load_all Then
                    cmb_location.SelectedIndex = 0
                End If
            End Using

        Catch ex As Exception
            MsgBox("load_Inventory: " & ex.Message, MsgBoxStyle.Critical, "load_Inventory")
        Finally
            cmb_location.EndUpdate()
        End Try
    End Sub
    ''' <summary>
    ''' Binds the sys_branch_master branches to the combo, with an optional All row (empty code and
    ''' prefix) first. It then selects the current Branch_Code when that branch is in the list,
    ''' otherwise the first entry, but only when All was added.
    ''' </summary>
    Public Sub load_branches(ByVal cmb As ComboBox, ByVal load_all As Boolean)
        Try
            cmb.BeginUpdate()

            Dim dt As New DataTable()

            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing Then Exit Sub

                Using Cmd As New SqlCommand("SELECT branch_code, branch_name, prefix FROM sys_branch_master " _
                                        , cn)
                    Cmd.CommandType = CommandType.Text
                    Cmd.CommandTimeout = 0

                    Using da As New SqlDataAdapter(Cmd)
                        da.SelectCommand.CommandTimeout = 0 ' infinite wait
                        da.Fill(dt)
                    End Using
                End Using
            End Using ' connection auto-closes here

            ' Add an "All" option at the top if requested
            If load_all Then
                Dim allRow As DataRow = dt.NewRow()
                allRow("branch_code") = ""  ' or some marker like "-1"
                allRow("branch_name") = "All"
                allRow("prefix") = ""
                dt.Rows.InsertAt(allRow, 0) ' insert at index 0
            End If

            cmb.DataSource = dt
            cmb.DisplayMember = "branch_name"
            cmb.ValueMember = "branch_code"

            ' Single quotes in Branch_Code are doubled for the DataTable filter syntax, so a code
            ' containing an apostrophe still matches. Example: with load_all True and a
            ' Branch_Code not in the table, the All row is selected; with load_all False, nothing
            ' is selected here.
            If dt.Select("branch_code = '" & Branch_Code.Replace("'", "''") & "'").Length > 0 Then
                cmb.SelectedValue = Branch_Code
            ElseIf load_all AndAlso cmb.Items.Count > 0 Then
                cmb.SelectedIndex = 0
            End If

        Catch ex As Exception
            MsgBox("load_branches: " & ex.Message, MsgBoxStyle.Critical, "load_branches")
        Finally
            cmb.EndUpdate()
        End Try
    End Sub
    ''' <summary>
    ''' Limits the dialog to common image file types; as the only filter entry, it is also the
    ''' active one.
    ''' </summary>
    Public Sub Set_OpenDialogFilter(ByVal ofd As OpenFileDialog)
        ofd.Filter = ""
        ofd.Filter = "Image files (*.jpg, *.jpeg, *.jpe, *.tif, *.png) | *.jpg; *.jpeg; *.jpe; *.tif; *.png"

    End Sub
    ''' <summary>
    ''' Maps Selected_language to the language_master_id used in the translation tables: 2 for
    ''' Arabic, 1 for anything else. Setting 2 selects Arabic and any other value selects English,
    ''' so setting 3 reads back as 1.
    ''' </summary>
    Public Property default_language_master_id As Integer
        Get
            If Code.Selected_language = LanriDex.LanriDex.Language.arabic Then
                Return 2
            Else
                Return 1
            End If
        End Get
        Set(ByVal value As Integer)
            If value = 2 Then
                Code.Selected_language = LanriDex.LanriDex.Language.arabic
            Else
                Code.Selected_language = LanriDex.LanriDex.Language.english
            End If
        End Set
    End Property
    ''' <summary>
    ''' Table 0 holds per-language captions (control_caption_language, with control_caption beside
    ''' it) keyed by control, form and language_master_id; table 1 holds default captions keyed by
    ''' control and form. Get_Page_Trans and Set_Trans try table 0 first and fall back to table 1.
    ''' </summary>
    Public Property dst_translation As DataSet
    Public Property dst_mail_sender As DataSet
    Private _company_logo_path As String
    ''' <summary>
    ''' Reads through mycon.IsNull with an empty default, so callers such as Get_Printer_Logo pass
    ''' an empty path to File.Exists, which returns False for it.
    ''' </summary>
    Public Property company_logo_path As String
        Get
            Return mycon.IsNull(_company_logo_path, String.Empty).ToString
        End Get
        Set(value As String)
            _company_logo_path = value
        End Set
    End Property



    ''' <summary>
    ''' Format string held by LanriDex; Currency uses it when rounding is not requested.
    ''' </summary>
    Public ReadOnly Property Currency_Format As String
        Get
            Return LanriDex.LanriDex.Currency_Format
        End Get
    End Property
    Public Property Qty_Format As String = "0.00"
    ''' <summary>
    ''' Kept in LanriDex, so a change here is seen by that library's Currency formatting.
    ''' </summary>
    Public Property Default_Currency_Code As String
        Get
            Return LanriDex.LanriDex.Default_Currency_Code
        End Get
        Set(value As String)
            LanriDex.LanriDex.Default_Currency_Code = value
        End Set
    End Property

    ''' <summary>
    ''' Decimal places held by LanriDex; Currency rounds to this value when Round is True.
    ''' </summary>
    Public Property Default_Currency_Decimal As Integer
        Get
            Return LanriDex.LanriDex.Default_Currency_Decimal
        End Get
        Set(value As Integer)
            LanriDex.LanriDex.Default_Currency_Decimal = value
        End Set
    End Property
    ''' <summary>
    ''' Formats through LanriDex.Currency, not through the Currency function of this module.
    ''' </summary>
    Public Function Format_Currency(ByVal vl As Object) As String
        Return LanriDex.LanriDex.Currency(vl)
    End Function
    Public Default_Price_List_code As String
    Public Default_Group_Code As String

    Public Property paymentMethods As List(Of PaymentMethodInfo)
    Public Property paymentShortcuts As List(Of PaymentShortcutInfo)
    Public Property GlobalDatedFromat As String = "dd/MMM/yyyy"
    Public Property tab_name As String

    Public Property clname As String
    Public Property clorder As String
    Public Property clcode As String
    Public Property clbname As String
    Public Property CLWHERE As String

    Public Property supp_code As String
    Public Property supp_name As String

    Public Property usr_id As String
    Public Property pos_id As String

    ''' <summary>
    ''' Expected to hold a Posmaster table whose first row carries printer_name, a4_printer_name,
    ''' printer_setting, bill_language, count_of_copy and papper_size; several print methods here
    ''' read that row.
    ''' </summary>
    Public Property PosDataSet As DataSet = New DataSet()

    Public Property user_name As String

    Public Property companyid As String

    Public Property role As String

    Public Property Default_Location_Name As String
    Public Property Default_Location_Code As String
    Public Property HELP_TAB As String
    Public Property HELP_FORM_NAME As String
    Public Property USRSET As System.Data.DataSet = New DataSet
    Public Property pROWTRN As String
    Public Property System_Font_Name As String = "arial"
    Public Property log_userid As String

    Public Property conn As New SqlClient.SqlConnection
    ''' <summary>
    ''' The first table's first row holds one column per right, named exactly like the Rights
    ''' members. GetRights and Display_POS read it.
    ''' </summary>
    Public Property UserDataSet As New DataSet
    ''' <summary>
    ''' These values are written as log_id into sys_user_log by User_Log, so an existing number has
    ''' to keep its meaning.
    ''' </summary>
    Public Enum User_Logs
        Login = 1
        LogOut = 2
        ChangeTransactionsSalesMan = 3
        DeleteGRN = 4
        DeletePO = 5
        DeletePurchaseInvoice = 6
        DeletePurchaseOrder = 7
        DeleteSalesInvoice = 8
        DeleteCashMemo = 9
        DeleteCashMemoReturn = 10
        DeleteSalesReturn = 11
        DeleteSalesOrder = 12
        DeleteSalesQutation = 13
        DeleteSalesDelivery = 14
        DeletePurchaseReturn = 15
        DeleteDamageIssue = 16
        DeleteLocationTransfere = 17
        Cancel_Appointment = 18
        Delete_Receipt_Voucher = 19
        Delete_Payment_Voucher = 20
        Delete_Build_Assemply = 21
        Save_Sales_Quotation = 22
        Save_Sales_Invoice = 23
        Save_Purchase_Order = 24

        Post_Sales_Quotation = 24
        Post_Sales_Invoice = 25
        Post_Purchase_Order = 26
        Save_Proforma_Invoice = 27
        Post_Proforma_Invoice = 28
        Save_GRN = 29
        Post_GRN = 30
        Delete_Account_Double_Entery = 31
        Delete_Customer_Address = 32
        edit_approval_document = 33
        edit_sales_quo = 34
    End Enum

    Public Enum RoundingMode
        None = 0
        Normal = 1
        Up = 2
        Down = 3
        Custom = 4
        Custom_Last2Digit_To_Up = 5
    End Enum

    Public Rounding_System As RoundingMode = RoundingMode.None
    ' A line's VAT mode as the lines store it: 0 no VAT, 1 VAT included in the price, 2 VAT added to it.
    Public Enum VAT_MODE
        NOT_VAT = 0
        VAT_INCLUDE_PRICE = 1
        VAT_EXCLUD_PRICE = 2
    End Enum

    ''' <Summary>
    ''' Enum Hold Allowed Current Of The System
    ''' </Summary>
    ''' <Remarks>
    ''' WIll Contain All Rights 
    ''' </Remarks>
    Public Enum Rights
        ''' <summary>
        ''' GetRights and Display_POS look up the UserDataSet column by the member's name, so each
        ''' member must be spelled like its column, and renaming one breaks that lookup. The
        ''' implicit values run from 0 to 48 (Display_POS). hr_alert_doc restarts at 50, leaving 49
        ''' unused, and the explicit 74 on allow_pos_complimentary is where the sequence would
        ''' arrive anyway.
        ''' </summary>
        Discount
        Prv
        VoidL
        VoidRL
        Hold
        Linedisc
        Linediscp
        Reprint
        Repeat
        Egoods
        Loylcus
        qty
        PayMode
        Drawer
        salrtn
        defrtn
        excrtn
        Report
        cbill
        pchange
        void
        voidrtn
        ret
        cashcol
        shiftend
        Dayend
        Posp
        Userp
        Inventory
        Denomp
        chktrn
        trn
        Timestamp
        usr
        Code
        Name
        CashIn
        CashOut
        NCashin
        NCashOut
        hdmaster
        loyalform
        genvouch
        vouchmast
        usrrights
        Company
        Create_date
        role
        Display_POS
        hr_alert_doc = 50
        inv_reorder_alert
        allow_delete_item_master_Permanently
        allowchoosepricelist
        allowchooseinventory
        allowchangecustlimit
        post_pinv
        post_po
        post_grn
        post_pr
        post_salesinv
        post_cashmemo
        post_cashmemoreturn
        post_salesreturn
        post_salesdelivery
        createposgrn
        post_salesQutation
        edit_pos_cust_information
        reset_gift_card_balance
        change_sales_unit_price
        allow_change_item_vat_mode
        'Max Restaurant Rights
        allow_expired_item_alert
        allow_edit_jewelery_item
        alllow_change_user_accounts
        allow_pos_complimentary = 74
    End Enum

#Region "Rounding"
    Public Enum Inv_Item_Price_Change_Mode
        Fix_Price
        Avg_Cost_Perc
        Perc_From_Sales_Price

    End Enum

#End Region

    ''' <summary>
    ''' Resets every control that ControlsCollection yields for pform. Text boxes are emptied, check
    ''' boxes cleared, NumericUpDowns set to their Minimum (not zero), and all CheckedListBox items
    ''' unchecked. Other control types, such as combo boxes, are left as they are.
    ''' </summary>
    Public Sub Clear_All(ByVal pform As Control)
        Dim col As New ControlsCollection(pform)
        For Each c As Control In col.Controls
            If TypeOf c Is TextBox Then c.Text = ""
            If TypeOf c Is Windows.Forms.CheckBox Then CType(c, Windows.Forms.CheckBox).Checked = False
            If TypeOf c Is NumericUpDown Then CType(c, NumericUpDown).Value = CType(c, NumericUpDown).Minimum
            If TypeOf c Is CheckedListBox Then
                For i As Integer = 0 To CType(c, CheckedListBox).Items.Count - 1
                    CType(c, CheckedListBox).SetItemChecked(i, False)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a zero-padding pattern of vl digits for Format: 6 gives 000000, so Format(42, that
    ''' pattern) gives 000042. A value of 0 or less gives an empty pattern, and Format then returns
    ''' the number without padding.
    ''' </summary>
    Public Function Length_Format(ByVal vl As Integer) As String
        If Not vl > 0 Then
            Return ""
        Else
            Return New String("0"c, vl)
        End If
    End Function

    ''' <summary>
    ''' Draws barcode numbers from the per-branch Barcode counter in CODE_G through the caller's
    ''' command and returns a number, zero-padded to Length digits, that sc_bar_code does not yet
    ''' contain. The command's text, type and parameters are replaced. On an error it shows a
    ''' message and returns Nothing.
    ''' </summary>
    Public Function Generate_Barcode(ByVal Cmd As SqlClient.SqlCommand, ByVal Length As Integer) As String
        Dim br As String
        Dim vv As Integer
        Try
            Dim leg As String = Length_Format(Length)
            Dim ds As DataSet
            Do
                vv = 1
                ' The script reads the counter plus one into @barcode and writes it back. The
                ' parameter is InputOutput so the new number returns to the client. A branch with
                ' no Barcode row in CODE_G leaves @barcode NULL.
                br += " select @barcode  = (select (isnull(ncode,0)+1)  from CODE_G where code='Barcode' and branch_code=@branch_code) ;"
                br += "update CODE_G set ncode= @barcode where code='Barcode' and branch_code=@branch_code;"
                Cmd.Parameters.Clear()
                Cmd.CommandText = br
                Cmd.CommandType = CommandType.Text
                Cmd.Parameters.AddWithValue("@barcode", SqlDbType.Int).Direction = ParameterDirection.InputOutput
                Cmd.Parameters("@barcode").Value = 0
                Cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
                Cmd.ExecuteNonQuery()

                Dim barval As String = Format(Cmd.Parameters("@barcode").Value, leg)
                ' Example: a counter of 41 with Length 6 is raised to 42 and barval becomes
                ' 000042, which is then counted in sc_bar_code.
                br = "select count(bar_code) as counter from sc_bar_code where bar_code='" & barval & "'"
                Cmd.Parameters.Clear()
                Cmd.CommandText = br
                Cmd.CommandType = CommandType.Text
                ds = New DataSet
                Dim da As New SqlClient.SqlDataAdapter(Cmd)
                da.Fill(ds)
                da.Dispose()
                If ds.Tables.Count <= 0 Then
                    Exit Do
                End If
                If ds.Tables(0).Rows.Count <= 0 Then
                    Exit Do
                End If

                ' A count of 0 means the code is free and it is returned; otherwise the loop runs
                ' again for the next counter value.
                If ds.Tables(0).Rows(0).Item("counter") = 0 Then
                    ds.Dispose()
                    Return barval
                End If
            Loop
            ds.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical)

        End Try
    End Function
    ''' <summary>
    ''' Requires an open connection and a branch code. Increments the branch's Barcode counter
    ''' inside a serializable transaction and commits once the zero-padded number is absent from
    ''' sc_bar_code. Returns an empty string when the connection is not open, when the branch has no
    ''' counter row, or on any error, which is also shown.
    ''' </summary>
    Public Function Generate_Barcode(ByVal cn As SqlClient.SqlConnection, ByVal barcodeLength As Integer, ByVal branchCode As String) As String

        ' Pre-condition check
        If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then
            Return String.Empty
        End If

        Try
            Dim leg As String = Length_Format(barcodeLength)

            ' BeginTransaction fails when cn already has a transaction open; that ends in the
            ' catch and returns empty. Leaving the Using without Commit rolls the transaction
            ' back, so after an error the counter increments made inside it are undone.
            Using Transitionroll As SqlTransaction = cn.BeginTransaction(IsolationLevel.Serializable)

                Do
                    ' Atomic increment through single UPDATE ... OUTPUT
                    Dim barcodeNumber As Integer

                    ' The UPDATE with OUTPUT increments and returns the new value in one
                    ' statement, and UPDLOCK with HOLDLOCK holds the row until commit, so two
                    ' callers cannot receive the same number.
                    Using cmd As New SqlCommand(
                        "UPDATE CODE_G WITH (UPDLOCK, HOLDLOCK)
 SET ncode = ISNULL(ncode,0) + 1
 OUTPUT INSERTED.ncode
 WHERE code = 'Barcode' AND branch_code = @branch_code;", cn, Transitionroll)

                        cmd.CommandTimeout = 0
                        cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 10).Value = branchCode

                        Dim result = cmd.ExecuteScalar()

                        ' No value back means no CODE_G row matched this branch, so the
                        ' transaction is rolled back explicitly and an empty string returned.
                        If result Is Nothing OrElse Not Integer.TryParse(result.ToString(), barcodeNumber) Then
                            Transitionroll.Rollback()
                            Return String.Empty
                        End If
                    End Using

                    ' Example: a counter of 99 becomes 100, and with barcodeLength 6 the text is
                    ' 000100.
                    Dim barcodeText As String = Format(barcodeNumber, leg)

                    ' Check for duplicate existence
                    Using chk As New SqlCommand(
                        "SELECT COUNT(1)
 FROM sc_bar_code WITH (NOLOCK)
 WHERE bar_code = @bar_code;", cn, Transitionroll)

                        chk.CommandTimeout = 0
                        chk.Parameters.Add("@bar_code", SqlDbType.VarChar, 50).Value = barcodeText

                        ' The existence check reads with NOLOCK, so it also sees rows other
                        ' transactions have not yet committed. A duplicate keeps its increment and
                        ' the loop draws the next number; all increments are committed together
                        ' with the final one.
                        If CInt(chk.ExecuteScalar()) = 0 Then
                            Transitionroll.Commit()
                            Return barcodeText
                        End If
                    End Using

                    ' Loop if duplicate found

                Loop

            End Using

        Catch ex As Exception
            MsgBox("Generate_Barcode: " & ex.Message, , , MsgBoxStyle.Critical)
            Return String.Empty
        End Try

    End Function


    ''' <summary>
    ''' Looks up a page title in three steps: first a sys_page row in table 0 for the current
    ''' language, using control_caption_language with control_caption as the IsNull default; then
    ''' the default caption in table 1; otherwise an empty string. Quotes in page_id are doubled for
    ''' the filter, and a Nothing page_id returns empty at once.
    ''' </summary>
    Public Function Get_Page_Trans(page_id As String) As String

        Try
            If IsNothing(page_id) Then Return ""
            ' default_language_master_id is always 1 or 2, so appending it unquoted keeps this
            ' part of the filter numeric.
            Dim ss() As DataRow = dst_translation.Tables(0).Select("control_name='" & page_id.Replace("'", "''") & "' AND control_type='sys_page' AND language_master_id=" & default_language_master_id)
            If ss.Length > 0 Then
                Return mycon.IsNull(ss(0)("control_caption_language"), ss(0)("control_caption"))
            Else
                Dim london() As DataRow = dst_translation.Tables(1).Select("control_name='" & page_id.Replace("'", "''") & "' AND control_type='sys_page'")
                If london.Length > 0 Then
                    Return london(0)("control_caption").ToString
                Else
                    Return ""
                End If
            End If
        Catch ex As Exception
            ' Errors, such as dst_translation not yet being loaded, are written to the console in
            ' detail and also shown, and the method returns an empty string.
            Console.WriteLine("Get_Page_Trans Error:")
            Console.WriteLine("Message: " & ex.Message)
            Console.WriteLine("StackTrace: " & ex.StackTrace)
            Console.WriteLine("Source: " & ex.Source)
            Console.WriteLine("TargetSite: " & ex.TargetSite?.ToString())
            MsgBox("Get_Page_Trans: " & ex.Message, MsgBoxStyle.Critical, "Get_Page_Trans")
            Return ""

        End Try
    End Function
    ''' <summary>
    ''' Translates one control, tool strip item or grid column, reached late-bound through Object: a
    ''' column gets HeaderText, everything else gets Text. Table 0 supplies the caption for this
    ''' control, form and language; table 1 supplies the fallback for control and form. frmmessage
    ''' is never translated. Under On Error Resume Next, any failure, such as a missing property or
    ''' an unloaded dataset, is skipped and the control keeps its caption.
    ''' </summary>
    Sub Set_Trans(ByVal c As Object, ByVal form_name As String)
        On Error Resume Next
        If form_name = "frmmessage" Then Exit Sub
        If TypeOf c Is DataGridViewColumn Then
            Dim c_c As String = c.HeaderText
            Dim c_n As String = c.name
            Dim ss() As DataRow = dst_translation.Tables(0).Select("control_name='" & c.Name & "' and form_name='" & form_name & "' and language_master_id='" & default_language_master_id & "'")
            If ss.Length > 0 Then
                c.HeaderText = mycon.IsNull(ss(0)("control_caption_language"), ss(0)("control_caption"))
            Else
                Dim ss2() As DataRow = dst_translation.Tables(1).Select("control_name='" & c.Name & "' and form_name='" & form_name & "'")
                If ss2.Length > 0 Then
                    c.HeaderText = ss2(0)("control_caption")
                End If
            End If
        Else
            Dim c_c As String = c.text
            Dim c_n As String = c.name
            Dim ss() As DataRow = dst_translation.Tables(0).Select("control_name='" & c.Name & "' and form_name='" & form_name & "' and language_master_id='" & default_language_master_id & "'")
            If Not IsNothing(ss) Then
                If ss.Length > 0 Then
                    c.Text = mycon.IsNull(ss(0)("control_caption_language"), ss(0)("control_caption"))
                Else
                    Dim ss2() As DataRow = dst_translation.Tables(1).Select("control_name='" & c.Name & "' and form_name='" & form_name & "'")
                    If ss2.Length > 0 Then
                        c.Text = ss2(0)("control_caption")
                    End If
                End If
            End If

        End If


    End Sub
    Public Event Language_Changed()
    ''' <summary>
    ''' Walks the controls of frm, or of Container when one is given, and translates the supported
    ''' types through Set_Trans with frm.Name as the form key. Each one is also switched to
    ''' System_Font_Name at its existing size and style. Nothing runs until
    ''' mycon.selectedConnectionDetails is set, and nothing is translated while dst_translation is
    ''' Nothing. Matching uses the exact type name, so a class derived from Button under another
    ''' name is passed over.
    ''' </summary>
    Public Sub Set_Translation(ByVal frm As Object, ByVal check_added As Boolean, Optional ByVal Container As Object = Nothing)
        If IsNothing(mycon.selectedConnectionDetails) Then Exit Sub
        Dim col As ControlsCollection
        If Not IsNothing(Container) Then
            col = New ControlsCollection(Container)
        Else
            col = New ControlsCollection(frm)
        End If
        ' On the Cash_Main form, the function key control is invalidated so it repaints.
        If frm.name = "Cash_Main" Then
            Dim form_CASH As Cash_Main = TryCast(frm, Cash_Main)
            If form_CASH IsNot Nothing AndAlso form_CASH.PosFunctionKeys1 IsNot Nothing AndAlso Not form_CASH.PosFunctionKeys1.IsDisposed Then
                form_CASH.PosFunctionKeys1.Invalidate()
            End If
        End If
        For Each c As Control In col.Controls
            ' DoEvents keeps the UI responsive on large forms, but it also lets other queued
            ' events run in the middle of this loop.
            Application.DoEvents()
            If Not IsNothing(dst_translation) Then
                Dim ctlType As String = c.GetType.Name
                Select Case c.GetType.Name
                    Case "Button", "Form", "GroupBox", "Label", "LinkLabel", "RadioButton", "CheckBox", "TabControl", "TabPage"
                        Set_Trans(c, frm.Name)
                        c.Font = New Font(System_Font_Name, c.Font.Size, c.Font.Style)

                    Case "ToolStrip"
                        For Each ts As ToolStripItem In CType(c, ToolStrip).Items
                            Application.DoEvents()
                            If ts.GetType.Name = "ToolStripDropDownButton" Then
                                ' This sets the strip's own font. Top-level items inherit it,
                                ' while drop-down entries get their font set directly in
                                ' ApplyToolStripDropDownTranslation.
                                c.Font = New Font(System_Font_Name, c.Font.Size, c.Font.Style)
                                Set_Trans(ts, frm.Name)
                                ApplyToolStripDropDownTranslation(DirectCast(ts, Windows.Forms.ToolStripDropDownButton).DropDownItems, frm.Name, c.Font.Size, c.Font.Style)
                            Else
                                c.Font = New Font(System_Font_Name, c.Font.Size, c.Font.Style)
                                Set_Trans(ts, frm.Name)
                                Dim dropDownItem = TryCast(ts, ToolStripDropDownItem)
                                If dropDownItem IsNot Nothing Then
                                    ApplyToolStripDropDownTranslation(dropDownItem.DropDownItems, frm.Name, c.Font.Size, c.Font.Style)
                                End If
                            End If
                        Next
                    Case "DataGridView"
                        ' The handler translates columns that become visible later. Columns hidden
                        ' now are skipped below and are picked up by DG_ColumnStateChanged when
                        ' shown.
                        AddHandler CType(c, DataGridView).ColumnStateChanged, AddressOf DG_ColumnStateChanged

                        For Each dc As DataGridViewColumn In CType(c, DataGridView).Columns
                            If dc.Visible = True Then
                                Set_Trans(dc, frm.Name)
                            End If
                        Next
                End Select

            End If
        Next

    End Sub

    ''' <summary>
    ''' Recursively translates drop-down entries at every depth and gives each the system font at
    ''' the size and style passed down from the strip. Separators carry no caption and are skipped.
    ''' </summary>
    Private Sub ApplyToolStripDropDownTranslation(items As ToolStripItemCollection, formName As String, fontSize As Single, fontStyle As FontStyle)
        If items Is Nothing Then Return

        For Each subItem As ToolStripItem In items
            Application.DoEvents()
            If TypeOf subItem Is ToolStripSeparator Then Continue For

            subItem.Font = New Font(System_Font_Name, fontSize, fontStyle)
            Set_Trans(subItem, formName)

            Dim dropDownSubItem = TryCast(subItem, ToolStripDropDownItem)
            If dropDownSubItem IsNot Nothing Then
                ApplyToolStripDropDownTranslation(dropDownSubItem.DropDownItems, formName, fontSize, fontStyle)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Declared WithEvents so DG_ColumnStateChanged can carry a Handles clause. Grids wired in
    ''' Set_Translation reach the same handler through AddHandler.
    ''' </summary>
    Friend WithEvents DG As DataGridView
    Public Property dt_New_User_Right_System As DataTable
    ''' <summary>
    ''' Grants the right when dt_New_User_Right_System has a row with user_right_id equal to code
    ''' and a true _Value. Otherwise it returns False, unless RequestLogin is set; then it shows
    ''' frmGranetUserPermision and, on OK, returns the authorizing user's id and name. On a direct
    ''' grant the ByRef outputs keep whatever the caller passed; on the login path they are cleared
    ''' first.
    ''' </summary>
    Public Function Get_New_User_Right_System(ByVal code As Integer,
                                          ByRef accessedUserId As String,
                                          Optional ByVal RequestLogin As Boolean = False,
                                          Optional ByRef accessedUserName As String = Nothing) As Boolean
        Try
            ' -----------------------------------------
            ' 1) Check existing user rights (admin role)
            ' -----------------------------------------
            Dim isAdminRole As Boolean = False
            Dim adminRoleValue As Object = Nothing

            If Not dt_New_User_Right_System Is Nothing Then
                Dim rows() As DataRow = dt_New_User_Right_System.Select("user_right_id=" & code)
                If rows.Length > 0 Then
                    adminRoleValue = rows(0)("_Value")

                    If adminRoleValue IsNot Nothing AndAlso Not IsDBNull(adminRoleValue) Then
                        isAdminRole = CBool(adminRoleValue)
                    End If
                End If
            End If

            ' isAdminRole already equals CBool of the value, so this returns True; a false, null
            ' or missing value falls through.
            If isAdminRole Then Return CBool(adminRoleValue)
            If Not RequestLogin Then Return False

            ' -----------------------------------------
            ' 2) full user rights login
            ' -----------------------------------------

            accessedUserId = Nothing
            accessedUserName = Nothing

            Using frm As New frmGranetUserPermision(code)
                Dim dlgResult As DialogResult = frm.ShowDialog()

                If dlgResult = DialogResult.OK Then
                    accessedUserId = frm.AuthorizedUserId
                    accessedUserName = frm.AuthorizedUserName
                    Return True
                Else
                    Return False
                End If
            End Using

        Catch ex As Exception
            ' Any error denies the right and clears both outputs.
            MsgBox("Get_New_User_Right_System: " & ex.Message, , , MsgBoxStyle.Critical)
            accessedUserId = Nothing
            accessedUserName = Nothing
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Turns any value into a money string; NaN, Infinity, Nothing and non-numeric input become 0.
    ''' With Round True the number is rounded to Default_Currency_Decimal and returned as its plain
    ''' string, without Currency_Format. With Round False it is formatted with Currency_Format and
    ''' not rounded first. Example: 1234.5678 with 3 decimals and Round True gives 1234.568.
    ''' </summary>
    Public Function Currency(ByVal value As Object, Optional ByVal Round As Boolean = False) As String
        Dim MathRound As Boolean = True
        Try
            ' ToLower catches NaN and Infinity in any casing. A Nothing value skips both cases and
            ' fails IsNumeric, so it becomes 0 as well.
            Select Case value?.ToString.ToLower
                Case "nan", "infinity"
                    value = "0"
                Case Else
                    If Not IsNumeric(value) Then value = "0"
            End Select

            value = mycon.IsNull(value, 0)

            Dim num As Decimal
            If Decimal.TryParse(value.ToString, num) Then

                ' Decimal strings longer than 12 characters are first cut to 6 decimal places. For
                ' example, 1.23456789012345 becomes 1.234568 before the final rounding or
                ' formatting.
                If num.ToString.Length > 12 Then
                    num = Math.Round(num, 6)
                End If
                ' MathRound is always True, so this Select simply tests Round.
                Select Case Round
                    Case MathRound
                        Return Math.Round(num, Default_Currency_Decimal)
                    Case Else
                        Return Format(num, Currency_Format)
                End Select
            Else
                Return "0"
            End If

        Catch ex As Exception
            Return "0"
        End Try

    End Function

    Public Property ItemMasterList As List(Of ItemMasterModel)

    ''' <summary>
    ''' Every query helper here gets its connection from this method. It calls
    ''' LanriDex.GetConnection, always with 60; on failure it shows a message box and returns
    ''' Nothing, so callers test for Nothing instead of catching.
    ''' </summary>
    Public Function GetConnection(Optional timeout As Integer = 60) As SqlConnection
        Try

            Return LanriDex.LanriDex.GetConnection(60)
        Catch ex As Exception
            MessageBox.Show("Connection error: " & ex.Message, "Error",
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' A flag bit outside the standard MsgBoxStyle values; it asks MsgBox for the success icon and
    ''' the Success title.
    ''' </summary>
    Public Const MsgBoxStyleSuccess As MsgBoxStyle = CType(&H20000000, MsgBoxStyle)
    ''' <summary>
    ''' The low four bits of a MsgBoxStyle select the buttons and the next four select the icon;
    ''' MsgBox uses these masks to split combined styles.
    ''' </summary>
    Private Const MsgBoxButtonMask As Integer = &HF
    Private Const MsgBoxIconMask As Integer = &HF0

    ''' <summary>
    ''' Decides whether an argument is a style or a title: strings and any other objects count as a
    ''' title.
    ''' </summary>
    Private Function IsMsgBoxOption(value As Object) As Boolean
        Return TypeOf value Is MsgBoxStyle OrElse
               TypeOf value Is MessageBoxButtons OrElse
               TypeOf value Is MessageBoxIcon
    End Function

    ''' <summary>
    ''' Folds one argument into the running button and icon choices. WinForms MessageBoxButtons and
    ''' MessageBoxIcon use the same numbers as MsgBoxStyle and are cast directly. A MsgBoxStyle can
    ''' combine both and is split by ApplyMsgBoxStyleOption. Anything else is ignored.
    ''' </summary>
    Private Sub ApplyMsgBoxOption(value As Object,
                                  ByRef buttonStyle As MsgBoxStyle,
                                  ByRef iconStyle As MsgBoxStyle,
                                  allowOkOnlyButton As Boolean)
        If value Is Nothing Then Return

        If TypeOf value Is MessageBoxButtons Then
            buttonStyle = CType(CType(value, MessageBoxButtons), MsgBoxStyle)
            Return
        End If

        If TypeOf value Is MessageBoxIcon Then
            iconStyle = CType(CType(value, MessageBoxIcon), MsgBoxStyle)
            Return
        End If

        If TypeOf value Is MsgBoxStyle Then
            ApplyMsgBoxStyleOption(CType(CType(value, MsgBoxStyle), MsgBoxStyle), buttonStyle, iconStyle, allowOkOnlyButton)
        End If
    End Sub

    ''' <summary>
    ''' Example: YesNo Or Question is 4 + 32 = 36, giving buttonBits 4 (YesNo) and iconBits 32
    ''' (Question). OkOnly is 0 and has no button bits, so it only resets the buttons when
    ''' allowOkOnlyButton is True, as for Arg2 and Arg3. Icon bits other than the four standard
    ''' icons are ignored, and the Success flag overrides any icon.
    ''' </summary>
    Private Sub ApplyMsgBoxStyleOption(style As MsgBoxStyle,
                                       ByRef buttonStyle As MsgBoxStyle,
                                       ByRef iconStyle As MsgBoxStyle,
                                       allowOkOnlyButton As Boolean)
        Dim numericStyle As Integer = CInt(style)
        Dim buttonBits As Integer = numericStyle And MsgBoxButtonMask
        Dim iconBits As Integer = numericStyle And MsgBoxIconMask

        If buttonBits <> 0 Then
            buttonStyle = CType(buttonBits, MsgBoxStyle)
        ElseIf allowOkOnlyButton AndAlso numericStyle = CInt(MsgBoxStyle.OkOnly) Then
            buttonStyle = MsgBoxStyle.OkOnly
        End If

        Select Case iconBits
            Case CInt(MsgBoxStyle.Critical),
                 CInt(MsgBoxStyle.Question),
                 CInt(MsgBoxStyle.Exclamation),
                 CInt(MsgBoxStyle.Information)
                iconStyle = CType(iconBits, MsgBoxStyle)
        End Select

        If (numericStyle And CInt(MsgBoxStyleSuccess)) <> 0 Then
            iconStyle = MsgBoxStyleSuccess
        End If
    End Sub

    ''' <summary>
    ''' Gives a button its dialog result, caption and visibility; clicking it ends ShowDialog with
    ''' that result.
    ''' </summary>
    Private Sub ShowMsgButton(btn As Button, result As DialogResult, text As String)
        btn.DialogResult = result
        btn.Text = text
        btn.Visible = True
    End Sub

    ''' <summary>
    ''' Title used when the caller supplies none. Exclamation and any unlisted icon give Warning.
    ''' </summary>
    Private Function GetDefaultMsgBoxTitle(iconStyle As MsgBoxStyle) As String
        Select Case iconStyle
            Case MsgBoxStyle.Critical
                Return "Error"
            Case MsgBoxStyle.Information
                Return "Information"
            Case MsgBoxStyle.Question
                Return "Confirm"
            Case MsgBoxStyleSuccess
                Return "Success"
            Case Else
                Return "Warning"
        End Select
    End Function

    ''' <summary>
    ''' Replaces the Visual Basic MsgBox inside this module and shows frmmsg instead. Either
    ''' optional argument can be a style or a title, so both the standard order (prompt, style,
    ''' title) and the order many callers here use (prompt, title, style) work. Styles are applied
    ''' in the order Icon, Arg2, Arg3, and a later one overrides an earlier one. The DialogResult is
    ''' cast back to MsgBoxResult, which has the same numbers for OK through No.
    ''' </summary>
    Function MsgBox(Prompt As Object,
                    Optional Arg2 As Object = Nothing,
                    Optional Arg3 As Object = Nothing,
                    Optional Icon As MsgBoxStyle = MsgBoxStyle.Exclamation,
                    Optional Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly) _
                    As MsgBoxResult

        Dim Title As String = ""
        Dim buttonStyle As MsgBoxStyle = MsgBoxStyle.OkOnly
        Dim iconStyle As MsgBoxStyle = MsgBoxStyle.Exclamation

        ' Example: MsgBox(text, "Error", MsgBoxStyle.Critical) keeps OkOnly, takes the Critical
        ' icon from Arg3, and takes Error from Arg2 as the title.
        ApplyMsgBoxOption(Icon, buttonStyle, iconStyle, False)
        ApplyMsgBoxOption(Arg2, buttonStyle, iconStyle, True)
        ApplyMsgBoxOption(Arg3, buttonStyle, iconStyle, True)

        ' When both optional arguments are text, Arg3 wins as the title.
        If Arg3 IsNot Nothing AndAlso Not IsMsgBoxOption(Arg3) Then
            Title = Arg3.ToString()
        ElseIf Arg2 IsNot Nothing AndAlso Not IsMsgBoxOption(Arg2) Then
            Title = Arg2.ToString()
        End If

        buttonStyle = buttonStyle And CType(MsgBoxButtonMask, MsgBoxStyle)

        Dim msgForm As New frmmsg
        Dim resolvedTitle = If(String.IsNullOrWhiteSpace(Title), GetDefaultMsgBoxTitle(iconStyle), Title)
        msgForm.Text = resolvedTitle
        msgForm.lblTitle.Text = resolvedTitle
        msgForm.ex = Nothing
        ' An Exception prompt shows its whole inner chain through BuildExceptionDetailMessage and
        ' is also handed to the form as ex; SetMessageText gets True only in this case.
        If TypeOf Prompt Is Exception Then
            Dim ex As Exception = DirectCast(Prompt, Exception)
            msgForm.ex = ex
            msgForm.SetMessageText(BuildExceptionDetailMessage(ex), True)
        ElseIf Prompt Is Nothing OrElse String.IsNullOrWhiteSpace(CStr(Prompt)) Then
            msgForm.SetMessageText("", False)
        Else
            msgForm.SetMessageText(Prompt.ToString(), False)
        End If

        ' All four buttons are hidden first and only those of the chosen style are shown again, so
        ' no button from the designer layout remains.
        msgForm.btn_yes.Visible = False
        msgForm.btn_no.Visible = False
        msgForm.btn_ok.Visible = False
        msgForm.btn_cancel.Visible = False

        Select Case buttonStyle
            Case MsgBoxStyle.OkCancel
                ShowMsgButton(msgForm.btn_ok, DialogResult.OK, "OK")
                ShowMsgButton(msgForm.btn_cancel, DialogResult.Cancel, "Cancel")

            Case MsgBoxStyle.AbortRetryIgnore
                ' Three-button styles reuse the yes, no and cancel slots with other captions and
                ' results; here Abort sits in the yes slot.
                ShowMsgButton(msgForm.btn_yes, DialogResult.Abort, "Abort")
                ShowMsgButton(msgForm.btn_no, DialogResult.Retry, "Retry")
                ShowMsgButton(msgForm.btn_cancel, DialogResult.Ignore, "Ignore")

            Case MsgBoxStyle.YesNo
                ShowMsgButton(msgForm.btn_yes, DialogResult.Yes, "Yes")
                ShowMsgButton(msgForm.btn_no, DialogResult.No, "No")

            Case MsgBoxStyle.YesNoCancel
                ShowMsgButton(msgForm.btn_yes, DialogResult.Yes, "Yes")
                ShowMsgButton(msgForm.btn_no, DialogResult.No, "No")
                ShowMsgButton(msgForm.btn_cancel, DialogResult.Cancel, "Cancel")

            Case MsgBoxStyle.RetryCancel
                ShowMsgButton(msgForm.btn_ok, DialogResult.Retry, "Retry") ' uses OK slot for Retry
                ShowMsgButton(msgForm.btn_cancel, DialogResult.Cancel, "Cancel")

            Case MsgBoxStyle.OkOnly
                ShowMsgButton(msgForm.btn_ok, DialogResult.OK, "OK")

            Case Else
                ' Fallback to a single OK button when no valid style is provided.
                ShowMsgButton(msgForm.btn_ok, DialogResult.OK, "OK")

        End Select

        ' Critical messages also play a sound resource in the background, so the dialog opens
        ' without waiting for it to finish.
        If iconStyle = MsgBoxStyle.Critical Then
            My.Computer.Audio.Play(My.Resources.canceled_appointment, AudioPlayMode.Background)
        End If

        msgForm.ConfigureIcon(iconStyle)

        ' The active form becomes the owner when it is usable, keeping the dialog above it;
        ' without one, the dialog opens unowned but TopMost.
        Dim owner As IWin32Window = Nothing
        Dim activeForm = Form.ActiveForm
        If activeForm IsNot Nothing AndAlso Not activeForm.IsDisposed AndAlso activeForm.Visible AndAlso
       Not ReferenceEquals(activeForm, msgForm) Then
            owner = activeForm
        End If

        msgForm.TopMost = True

        Dim dlgResult As DialogResult
        If owner IsNot Nothing Then
            dlgResult = msgForm.ShowDialog(owner)
        Else
            dlgResult = msgForm.ShowDialog()
        End If
        ' The result has already been read from ShowDialog, so disposing the form here loses
        ' nothing.
        msgForm.Dispose()
        Return CType(dlgResult, MsgBoxResult)
    End Function

    ''' <summary>
    ''' Builds the text for an exception prompt: the top message, then one block per exception along
    ''' the InnerException chain. Each block has a level counter starting at 0, the type, the
    ''' message, any SQL Server errors (number, state, class, line, procedure) and the stack trace.
    ''' Example: a wrapper around a SqlException gives Level 0 for the wrapper and Level 1 listing
    ''' the SQL errors.
    ''' </summary>
    Private Function BuildExceptionDetailMessage(ex As Exception) As String
        If ex Is Nothing Then Return String.Empty

        Dim builder As New StringBuilder()
        builder.AppendLine("Message:")
        builder.AppendLine(ex.Message)
        builder.AppendLine()
        builder.AppendLine("Exception details:")

        Dim currentException As Exception = ex
        Dim level As Integer = 0
        While currentException IsNot Nothing
            builder.AppendLine(New String("-"c, 72))
            builder.AppendLine("Level: " & level.ToString())
            builder.AppendLine("Type: " & currentException.GetType().FullName)
            builder.AppendLine("Message: " & currentException.Message)

            Dim sqlException = TryCast(currentException, SqlClient.SqlException)
            If sqlException IsNot Nothing Then
                builder.AppendLine("SQL errors:")
                For Each sqlError As SqlClient.SqlError In sqlException.Errors
                    builder.AppendLine("  Number: " & sqlError.Number.ToString() & "; State: " & sqlError.State.ToString() & "; Class: " & sqlError.Class.ToString() & "; Line: " & sqlError.LineNumber.ToString() & "; Procedure: " & If(String.IsNullOrWhiteSpace(sqlError.Procedure), "(none)", sqlError.Procedure))
                    builder.AppendLine("  Message: " & sqlError.Message)
                Next
            End If

            builder.AppendLine("Stack trace:")
            builder.AppendLine(If(String.IsNullOrWhiteSpace(currentException.StackTrace), "(no stack trace)", currentException.StackTrace))

            currentException = currentException.InnerException
            level += 1
        End While

        Return builder.ToString().TrimEnd()
    End Function

    ''' <summary>
    ''' Replaces conn with a new connection from GetConnection, which handles its own errors and
    ''' gives Nothing on failure.
    ''' </summary>
    Public Sub connect()
        Try
            conn = GetConnection(60)
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Acts only for allow_pos_complimentary (trimmed, any case) and adds that column, set to
    ''' False, to each UserDataSet table that lacks it. Without the column, the row lookup in
    ''' GetRights would throw and quietly return False. With it, a user without the right reaches
    ''' the login prompt like any other right.
    ''' </summary>
    Private Sub EnsureComplimentaryRightsDataSetColumn(rightName As String)
        If Not String.Equals((If(rightName Is Nothing, "", rightName)).Trim(), "allow_pos_complimentary", StringComparison.OrdinalIgnoreCase) Then
            Return
        End If

        If UserDataSet Is Nothing Then Return

        For Each table As DataTable In UserDataSet.Tables
            If table IsNot Nothing AndAlso Not table.Columns.Contains("allow_pos_complimentary") Then
                table.Columns.Add("allow_pos_complimentary", GetType(Boolean))
                For Each row As DataRow In table.Rows
                    row("allow_pos_complimentary") = False
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks the right by reading the column named after the enum member in the first UserDataSet
    ''' row; a true value grants it. A false value with Ask_Login set shows Form1 for that column
    ''' and grants the right if it returns OK. Any error, such as an unknown column, and an empty or
    ''' missing dataset return False without a prompt.
    ''' </summary>
    Public Function GetRights(ByVal UserRights As Rights, Optional ByVal Ask_Login As Boolean = True) As Boolean
        Try
            Dim strright As String = System.Enum.GetName(GetType(Rights), UserRights)
            EnsureComplimentaryRightsDataSetColumn(strright)
            If Not IsNothing(UserDataSet) Then
                If UserDataSet.Tables.Count > 0 Then
                    If UserDataSet.Tables(0).Rows.Count > 0 Then
                        Dim cnt As Boolean = CBool(mycon.IsNull(UserDataSet.Tables(0).Rows(0).Item(strright), 0))
                        Select Case cnt
                            Case False
                                If Ask_Login = True Then
                                    Dim loginForm As New Form1
                                    loginForm.clmname = strright
                                    If loginForm.ShowDialog = DialogResult.OK Then
                                        Return True
                                    End If
                                End If
                            Case True
                                Return True
                        End Select
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same check by raw column name, for rights that are not Rights members.
    ''' </summary>
    Public Function GetRights(ByVal UserRights As String, Optional ByVal Ask_Login As Boolean = True) As Boolean
        Try
            EnsureComplimentaryRightsDataSetColumn(UserRights)
            If Not IsNothing(UserDataSet) Then
                If UserDataSet.Tables.Count > 0 Then
                    If UserDataSet.Tables(0).Rows.Count > 0 Then
                        Dim cnt As Boolean = CBool(mycon.IsNull(UserDataSet.Tables(0).Rows(0).Item(UserRights), 0))
                        Select Case cnt
                            Case False
                                If Ask_Login = True Then
                                    Dim loginForm As New Form1
                                    loginForm.clmname = UserRights
                                    If loginForm.ShowDialog = DialogResult.OK Then
                                        Return True
                                    End If
                                End If
                            Case True
                                Return True
                        End Select
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reads the right's column without a login prompt or error handling, so a missing column
    ''' throws to the caller; an empty or missing UserDataSet gives False.
    ''' </summary>
    Public Function Display_POS(ByVal UserRights As Rights) As Boolean
        If Not IsNothing(UserDataSet) Then
            If UserDataSet.Tables.Count > 0 Then
                If UserDataSet.Tables(0).Rows.Count > 0 Then
                    Dim cnt As Boolean = CBool(mycon.IsNull(UserDataSet.Tables(0).Rows(0).Item(System.Enum.GetName(GetType(Rights), UserRights)), 0))
                    Return cnt
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Opens a day-end record for the POS. The day date is the earliest open (status o) day in
    ''' pos_day_dates, or the server's current date when none is open; it is formatted with
    ''' GlobalDatedFromat and sent as text, with the current time as Tstart and status O. On an
    ''' error it shows the message and closes and disposes the caller's connection, so cn cannot be
    ''' reused after False.
    ''' </summary>
    Public Function Generate_Day(ByVal cn As SqlClient.SqlConnection, ByVal userid As String, ByVal posid As String) As Boolean
        Try
            Dim yest As String = Nothing
            Dim s As String = "select top(1) day_date from pos_day_dates where pos_id=@pos_id " _
                                    & " and  status='o' order by day_date;select (getdate()) as Day_end_date"
            Dim Cmd As New SqlClient.SqlCommand(s, cn)
            Cmd.Parameters.AddWithValue("@pos_id", posid)
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(Cmd)
            da.Fill(ds)
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    ' When several open days exist, the earliest one is used; the second result
                    ' set, the server date, is only read when the first is empty.
                    yest = Format(CDate(ds.Tables(0).Rows(0)(0)), GlobalDatedFromat)
                Else
                    yest = Format(CDate(ds.Tables(1).Rows(0).Item("Day_end_date")), GlobalDatedFromat)
                End If
            End If
            s = "insert into day_end_master(Day_end_date,pos_id,Tstart,status) values(@Day_end_date,@pos_id,@Tstart,@status);"
            Cmd = New SqlClient.SqlCommand(s, cn)
            With Cmd
                .CommandType = CommandType.Text
                .Parameters.AddWithValue("@pos_id", posid)
                .Parameters.AddWithValue("@tstart", Format(Now, "HH:mm:ss"))
                .Parameters.AddWithValue("@status", "O")
                .Parameters.AddWithValue("@Day_end_date", yest)
                .ExecuteNonQuery()
            End With
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical)
            cn.Close()
            cn.Dispose()
            GC.Collect()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Generates the next available unique account reference for the specified document type and branch.
    ''' </summary>
    ''' <param name="cmd">
    ''' An open SqlCommand object that will be used to interact with the database.
    ''' This allows shared transaction usage when needed.
    ''' </param>
    ''' <param name="doc_type">
    ''' The document type code (e.g., 'INV', 'ACC') used to retrieve and increment
    ''' the sequence counter from the code_g table.
    ''' </param>
    ''' <returns>
    ''' A string representing the account reference that is not yet used in acc_master.
    ''' Returns an empty string on error or invalid input.
    ''' </returns>
    ''' <remarks>
    ''' - This function checks whether the generated reference exists in acc_master and regenerates 
    '''   if necessary, ensuring the returned value is not already in use.
    ''' </remarks>
    Public Function Generate_Account_Ref(cmd As SqlClient.SqlCommand, doc_type As String) As String
        Const FunctionName As String = "Generate_Account_Ref"

        Try
            If cmd Is Nothing Then Return String.Empty
            If cmd.Connection Is Nothing OrElse cmd.Connection.State <> ConnectionState.Open Then Return String.Empty
            If String.IsNullOrWhiteSpace(doc_type) Then Return String.Empty

            Dim newRef As String = String.Empty
            Dim nextCode As Integer = 0

            Do
                ' Fetch and increment the sequence by branch
                cmd.Parameters.Clear()
                ' Both statements run in one batch: the SELECT puts ncode + 1 into @code and the
                ' UPDATE stores the same value. Example: an ncode of 41 for ACC in this branch
                ' gives @code 42 and the reference ACC/000042. With no code_g row for the type and
                ' branch, @code stays NULL and the method returns empty.
                cmd.CommandText = "SELECT @code = ISNULL(ncode,0) + 1 
                               FROM code_g 
                               WHERE code = @type AND branch_code = @branch_code;

                               UPDATE code_g 
                               SET ncode = ISNULL(ncode,0) + 1 
                               WHERE code = @type AND branch_code = @branch_code;"
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0

                ' Declare parameters
                Dim codeParam As SqlParameter = cmd.Parameters.Add("@code", SqlDbType.Int)
                codeParam.Direction = ParameterDirection.Output

                ' doc_type is declared in code flow, so pass it as a normal parameter
                cmd.Parameters.Add(New SqlParameter("@type", SqlDbType.VarChar, 50) With {
                .Value = doc_type.Trim()
            })

                ' Pass branch_code as part of the query
                cmd.Parameters.Add(New SqlParameter("@branch_code", SqlDbType.VarChar, 50) With {
                .Value = Branch_Code
            })

                cmd.ExecuteNonQuery()

                If codeParam.Value Is Nothing OrElse codeParam.Value Is DBNull.Value Then
                    Return String.Empty
                End If

                Integer.TryParse(codeParam.Value.ToString(), nextCode)
                ' Six-digit zero padding; numbers above 999999 are printed with as many digits as
                ' they need.
                newRef = doc_type.Trim() & "/" & Format(nextCode, "000000")

                ' Check for existence in acc_master to avoid duplicate reference
                cmd.Parameters.Clear()
                cmd.CommandText = "SELECT TOP 1 acc_ref 
                               FROM acc_master 
                               WHERE acc_ref = @acc_ref"
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.Add(New SqlParameter("@acc_ref", SqlDbType.VarChar, 50) With {
                .Value = newRef
            })

                Dim existing As Object = cmd.ExecuteScalar()

                ' If exists, loop again to generate a new value
                If existing IsNot Nothing AndAlso existing IsNot DBNull.Value Then
                    ' A reference already in acc_master uses up that number, and the loop draws
                    ' the next one.
                    Continue Do
                End If

                Return newRef

            Loop

        Catch ex As SqlClient.SqlException
            MsgBox($"{FunctionName}: {ex.Message}",,, MsgBoxStyle.Critical)

        Catch ex As Exception
            MsgBox($"{FunctionName}: {ex.Message}",,, MsgBoxStyle.Critical)

        Finally
            ' Parameters are cleared on every exit so the caller's command can be reused;
            ' CommandText keeps the last query.
            If Not cmd Is Nothing Then cmd.Parameters.Clear()

        End Try

        Return String.Empty
    End Function
    ''' <summary>
    ''' Writes one sys_user_log row with the current user, the POS and the application version. Any
    ''' failure is swallowed, so logging never interrupts the caller.
    ''' </summary>
    Public Sub User_Log(ByVal cn As SqlClient.SqlConnection, ByVal LogId As User_Logs, ByVal Description As String)
        Try
            Dim str As String = "insert into sys_user_log (log_id, user_id, user_name, descr,pos_id,version) values (@log_id, @user_id, @user_name, @descr,@pos_id,@version) ;"
            Dim cmd As New SqlClient.SqlCommand(str, cn)
            cmd.Parameters.AddWithValue("@log_id", LogId)
            cmd.Parameters.AddWithValue("@user_id", usr_id)
            cmd.Parameters.AddWithValue("@user_name", user_name)
            cmd.Parameters.AddWithValue("@descr", Description)
            cmd.Parameters.AddWithValue("@pos_id", pos_id)
            cmd.Parameters.AddWithValue("@version", System.Windows.Forms.Application.ProductVersion.ToString)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes the same row through the caller's command, so it joins that command's transaction.
    ''' The command's text, type and parameters are replaced, so callers have to set them again
    ''' before reusing it.
    ''' </summary>
    Public Sub User_Log(ByVal cmd As SqlClient.SqlCommand, ByVal LogId As User_Logs, ByVal Description As String)
        Try
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            Dim str As String = "insert into sys_user_log (log_id, user_id, user_name, descr,pos_id,version) values (@log_id, @user_id, @user_name, @descr,@pos_id,@version) ;"
            cmd.CommandText = str
            cmd.Parameters.AddWithValue("@log_id", LogId)
            cmd.Parameters.AddWithValue("@user_id", usr_id)
            cmd.Parameters.AddWithValue("@user_name", user_name)
            cmd.Parameters.AddWithValue("@descr", Description)
            cmd.Parameters.AddWithValue("@pos_id", pos_id)
            cmd.Parameters.AddWithValue("@version", System.Windows.Forms.Application.ProductVersion.ToString)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Treats an address code as a placeholder to replace when it is empty, -1 or 0; when it
    ''' contains AddNew in any case once spaces, dashes and underscores are removed; or when it
    ''' holds Arabic add-new wording after alef variants and ta marbuta are normalized. Example:
    ''' Add-New and add_new both normalize to text containing AddNew and return True.
    ''' </summary>
    Private Function ShouldRegenerateCustomerAddressCode(addressCode As Object) As Boolean
        Dim code As String = mycon.IsNull(addressCode, "").ToString().Trim()

        If String.IsNullOrWhiteSpace(code) Then
            Return True
        End If

        If code = "-1" OrElse code = "0" Then
            Return True
        End If

        Dim normalized As String = code.Replace(" ", "").Replace("-", "").Replace("_", "")

        If normalized.IndexOf("AddNew", StringComparison.OrdinalIgnoreCase) >= 0 Then
            Return True
        End If

        Dim arabicNormalized As String = code.Replace("أ", "ا").Replace("إ", "ا").Replace("آ", "ا").Replace("ة", "ه")
        If arabicNormalized.Contains("اضف") OrElse arabicNormalized.Contains("اضافه") Then
            Return True
        End If

        If arabicNormalized.Contains("عنوان") AndAlso arabicNormalized.Contains("جديد") Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' COL_LENGTH is NULL when cust_address_master has no postal_code column. The check runs on the
    ''' caller's connection and transaction, and any error counts as absent, so the postal code is
    ''' simply left out.
    ''' </summary>
    Private Function CustomerAddressPostalCodeColumnExists(cmd As SqlClient.SqlCommand) As Boolean
        Try
            If cmd Is Nothing OrElse cmd.Connection Is Nothing Then Return False

            Using chk As New SqlClient.SqlCommand(
                "SELECT CASE WHEN COL_LENGTH(N'dbo.cust_address_master', N'postal_code') IS NULL THEN 0 ELSE 1 END;",
                cmd.Connection,
                cmd.Transaction)
                Return Convert.ToInt32(chk.ExecuteScalar()) = 1
            End Using
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Inserts or updates a customer in cust_master through the caller's command and, when
    ''' List_Of_Address is given, writes each address row. Returns a Cust_Info with the final code
    ''' and acc_ref and status True. Any exception leaves status False without being reported, so
    ''' callers check status and handle their own transaction.
    ''' </summary>
    Public Function Update_Customer(ByVal cmd As SqlClient.SqlCommand, ByVal acc_ref As String, ByVal cusT_code As String, ByVal name As String, ByVal Con_name As String, ByVal tel As String, ByVal fax As String, ByVal email As String, ByVal mobile As String, ByVal Address As String, ByVal Remark As String, ByVal curr As String, ByVal desg As String, ByVal cus As String, ByVal payterm As String, ByVal city As String, ByVal COUNTRY As String, ByVal shipping As String, ByVal tel2 As String, ByVal mobile2 As String, ByVal ID As String, ByVal CrLimit As String, ByVal limitation_block As String, ByVal price_list As String, ByVal loyality As String, ByVal vat_ref As String, ByVal cust_group_code As Object, ByVal cust_points As Double, Optional ByVal birthday As DateTime = Nothing, Optional ByVal body_weight As Double = 0, Optional ByVal physical_activity As String = "", Optional ByVal chronic_dis As String = "", Optional ByVal gender As String = "", Optional ByVal List_Of_Address As DataTable = Nothing, Optional ByVal body_lenght As Decimal = 0, Optional ByVal partyType As Integer = LanriDex.PartyType.Customer) As Cust_Info
        Dim cust As New Cust_Info
        cust.status = False
        Try
            ' An empty code is replaced by the next CUST number, and the address rows below use
            ' this final code.
            If cusT_code = "" Then
                cusT_code = Auto_Generate(cmd, "CUST")
            End If

            Dim customer_acc_ref As String = mycon.IsNull(get_system_parameter_value("Customer_Acc_ref"), "").ToString
            Dim s As String = Nothing

            ' An acc_ref of 0 or empty is kept and written as it is. Any other value goes to
            ' AccountsManager.GenerateNewAccount with the customer parent account, branch and
            ' currency, and its result becomes the reference stored on the customer.
            If acc_ref = "0" Or String.IsNullOrEmpty(acc_ref) Then

            Else
                acc_ref = LanriDex.Accounts.AccountsManager.GenerateNewAccount(
                    cmd,
                    acc_ref,
                    If(name, String.Empty),
                    customer_acc_ref,
                    Branch_Code,
                    Default_Currency_Code
                    )


            End If

            If mobile = "" Then mobile = "Unknown"
            ' The batch counts rows with this code first and then either inserts or updates; only
            ' the update path renames the matching acc_master account.
            s &= "declare @counter int ;set @counter = (select count(*)  from cust_master where code=@code);"

            s &= " if @counter =0 begin insert into cust_master (acc_ref,limitation_block,price_list,code,name,con_name,address,tel,fax,email,mobile,remark,desg,curr,payterm, AR_CODE,city,country,shipping,usr,role,company,create_date,TEL2,MOBILE2,ID,crlimit,cust_type,loyality,vat_ref,modifiy_date,cust_group_code,birthday, body_weight, physical_activity, chronic_dis,gender,body_lenght,partyType) "
            s &= " values(@acc_ref,@limitation_block,@price_list,@code,@name,@con_name,@address,@tel,@fax,@email,@mobile,@remark,@desg,@curr,@payterm, @AR_CODE,@city,@country,@shipping,@usr,@role,@company,@create_date,@TEL2,@MOBILE2,@ID,@crlimit,@cust_type,@loyality,@vat_ref,(getdate()),@cust_group_code,@birthday, @body_weight, @physical_activity, @chronic_dis,@gender,@body_lenght,@partyType) ; "
            s &= "end  ;"

            s &= "if @counter > 0 begin update  cust_master set  price_list=@price_list,name=@name,con_name=@con_name,address=@address,tel=@tel ,fax=@fax,email=@email,mobile=@mobile,remark=@remark,desg=@desg,curr=@curr,payterm=@payterm,AR_CODE=@AR_CODE,city=@city,country=@country, shipping=@shipping,role=@role,usr=@usr,company=@company,TEL2=@TEL2,MOBILE2=@MOBILE2,ID=@ID,crlimit=@crlimit,cust_type=@cust_type,limitation_block=@limitation_block,acc_ref=@acc_ref ,loyality=@loyality,vat_ref=@vat_ref,modifiy_date=(getdate()),cust_group_code=@cust_group_code,birthday=@birthday, body_weight=@body_weight, physical_activity=@physical_activity, chronic_dis=@chronic_dis,gender=@gender,body_lenght=@body_lenght,partyType=@partyType where code=@code ;"
            s &= "update acc_master set acc_name=@name where acc_ref=@acc_ref end ;"

            If Not IsNothing(cust_points) Then
                s &= "update cust_master set cust_points=@cust_points where code=@code ;"
            End If

            cmd.CommandText = s
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@code", cusT_code)
            cmd.Parameters.AddWithValue("@name", name)
            cmd.Parameters.AddWithValue("@Con_name", Con_name)
            cmd.Parameters.AddWithValue("@tel", tel)
            cmd.Parameters.AddWithValue("@fax", fax)
            cmd.Parameters.AddWithValue("@email", email)
            cmd.Parameters.AddWithValue("@mobile", mobile)
            cmd.Parameters.AddWithValue("@Address", Address)
            cmd.Parameters.AddWithValue("@Remark", Remark)
            cmd.Parameters.AddWithValue("@curr", curr)
            cmd.Parameters.AddWithValue("@desg", desg)
            cmd.Parameters.AddWithValue("@cus", cus)
            cmd.Parameters.AddWithValue("@payterm", payterm)
            cmd.Parameters.AddWithValue("@AR_CODE", "")
            cmd.Parameters.AddWithValue("@city", city)
            cmd.Parameters.AddWithValue("@COUNTRY", COUNTRY)
            cmd.Parameters.AddWithValue("@shipping", shipping)
            cmd.Parameters.AddWithValue("@USR", usr_id)
            cmd.Parameters.AddWithValue("@ROLE", role)
            cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
            cmd.Parameters.AddWithValue("@COMPANY", "01")
            cmd.Parameters.AddWithValue("@tel2", tel2)
            cmd.Parameters.AddWithValue("@mobile2", mobile2)
            cmd.Parameters.AddWithValue("@ID", ID)
            cmd.Parameters.AddWithValue("@CrLimit", CrLimit)
            cmd.Parameters.AddWithValue("@cust_type", "")
            cmd.Parameters.AddWithValue("@limitation_block", limitation_block)
            cmd.Parameters.AddWithValue("@price_list", price_list)
            cmd.Parameters.AddWithValue("@loyality", loyality)
            cmd.Parameters.AddWithValue("@vat_ref", vat_ref)
            cmd.Parameters.AddWithValue("@cust_group_code", cust_group_code)
            cmd.Parameters.AddWithValue("@cust_points", mycon.IsNull(cust_points, 0))
            cmd.Parameters.AddWithValue("@birthday", birthday)
            cmd.Parameters.AddWithValue("@body_weight", body_weight)
            cmd.Parameters.AddWithValue("@physical_activity", physical_activity)
            cmd.Parameters.AddWithValue("@chronic_dis", chronic_dis)
            cmd.Parameters.AddWithValue("@gender", gender)
            cmd.Parameters.AddWithValue("@body_lenght", body_lenght)
            cmd.Parameters.AddWithValue("@partyType", partyType)
            cmd.Parameters.AddWithValue("@acc_ref", acc_ref)
            cmd.ExecuteNonQuery()
            ' Addresses are written after the customer row with the same command. The postal code
            ' column is probed once and added to every statement only when it exists.
            If Not IsNothing(List_Of_Address) Then

                Dim hasPostalCodeColumn As Boolean = CustomerAddressPostalCodeColumnExists(cmd)
                Dim postalCodeUpdate As String = If(hasPostalCodeColumn, ", postal_code=@postal_code", "")
                Dim postalCodeInsertColumn As String = If(hasPostalCodeColumn, ", postal_code", "")
                Dim postalCodeInsertValue As String = If(hasPostalCodeColumn, ", @postal_code", "")

                For Each dr_ad As DataRow In List_Of_Address.Rows
                    ' Rows with a positive id update their existing record and get a new SUBAD
                    ' code only when the current one is a placeholder. Rows with id 0 or less are
                    ' inserted with a fresh code. Generated codes are written back into the
                    ' DataTable, so the caller sees them.
                    If CInt(mycon.IsNull(dr_ad("id"), 0)) > 0 Then
                        If ShouldRegenerateCustomerAddressCode(dr_ad("address_code")) Then
                            dr_ad("address_code") = Auto_Generate(cmd, "SUBAD")
                        End If
                        s = "update cust_address_master set address_code=@address_code, address_name=@address_name, cust_code=@cust_code, city=@city, block=@block, road=@road, building=@building, flat=@flat, floor=@floor, note=@note, full_address=@full_address, loc_li=@loc_li, loc_it=@loc_it, google_map_address=@google_map_address,countryCode=@countryCode" & postalCodeUpdate & " where id=@id;"
                    Else
                        Dim newAddressCode As String = Auto_Generate(cmd, "SUBAD")
                        dr_ad("address_code") = newAddressCode
                        s = "insert into cust_address_master ( address_code, address_name, cust_code, city, block, road, building, flat, floor, note, full_address, loc_li, loc_it, google_map_address,countryCode" & postalCodeInsertColumn & ") values ( @address_code, @address_name, @cust_code, @city, @block, @road, @building, @flat, @floor, @note, @full_address, @loc_li, @loc_it, @google_map_address,@countryCode" & postalCodeInsertValue & ")"
                    End If

                    cmd.CommandText = s
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@cust_code", cusT_code)
                    cmd.Parameters.AddWithValue("@address_code", dr_ad("address_code"))
                    cmd.Parameters.AddWithValue("@address_name", dr_ad("address_name"))
                    cmd.Parameters.AddWithValue("@city", dr_ad("city"))
                    cmd.Parameters.AddWithValue("@countryCode", dr_ad("countryCode"))
                    cmd.Parameters.AddWithValue("@block", dr_ad("block"))
                    cmd.Parameters.AddWithValue("@road", dr_ad("road"))
                    cmd.Parameters.AddWithValue("@building", dr_ad("building"))
                    cmd.Parameters.AddWithValue("@flat", dr_ad("flat"))
                    cmd.Parameters.AddWithValue("@floor", dr_ad("floor"))
                    cmd.Parameters.AddWithValue("@note", dr_ad("note"))
                    cmd.Parameters.AddWithValue("@full_address", mycon.IsNull(dr_ad("full_address"), ""))
                    cmd.Parameters.AddWithValue("@loc_li", mycon.IsNull(dr_ad("loc_li"), ""))
                    cmd.Parameters.AddWithValue("@loc_it", mycon.IsNull(dr_ad("loc_it"), ""))
                    cmd.Parameters.AddWithValue("@google_map_address", mycon.IsNull(dr_ad("google_map_address"), ""))
                    If hasPostalCodeColumn Then
                        ' When the database has the column but the DataTable does not, postal_code
                        ' is sent as NULL.
                        cmd.Parameters.AddWithValue("@postal_code", If(dr_ad.Table.Columns.Contains("postal_code"), mycon.IsNull(dr_ad("postal_code"), ""), DBNull.Value))
                    End If
                    cmd.Parameters.AddWithValue("@id", dr_ad("id"))

                    cmd.ExecuteNonQuery()
                Next
            End If
            cust.acc_ref = acc_ref
            cust.code = cusT_code

            cust.status = True
            Return cust
        Catch er As Exception
            Return cust
        End Try
    End Function
    ''' <summary>
    ''' Translates a column as soon as it becomes displayed or visible, using the name of the form
    ''' hosting its grid as the form key. Hidden columns, grids or forms that are disposed or being
    ''' disposed, and grids without a form are ignored. This complements Set_Translation, which only
    ''' translates the columns visible when it runs.
    ''' </summary>
    Private Sub DG_ColumnStateChanged(ByVal sender As Object, ByVal e As DataGridViewColumnStateChangedEventArgs) Handles DG.ColumnStateChanged
        If e Is Nothing OrElse e.Column Is Nothing Then Return

        Select Case e.StateChanged
            Case DataGridViewElementStates.Displayed, DataGridViewElementStates.Visible
                Dim column As DataGridViewColumn = e.Column
                If Not column.Visible Then Return

                Dim grid As DataGridView = TryCast(sender, DataGridView)
                If grid Is Nothing Then grid = column.DataGridView

                If grid Is Nothing OrElse grid.IsDisposed OrElse grid.Disposing Then Return

                Dim hostForm As Form = grid.FindForm()
                If hostForm Is Nothing OrElse hostForm.IsDisposed OrElse hostForm.Disposing Then Return

                Set_Trans(column, hostForm.Name)
        End Select
    End Sub

    ''' <Summary>
    ''' The Logic in PrintBill Function is Used to Print Thermall Printer and Using where you Have Thermall Printer Only
    ''' </Summary>
    ''' <Remarks>
    ''' Param (BillNO)=Current Invoice
    ''' Param (BRanch_Code)= Current Screen Branch_Code 
    ''' </Remarks>
    Public Function PrintBill(billNo As String, Branch_Code As String, Optional showWaiting As Boolean = False, Optional waitingText As String = "Printing...") As Boolean

        ' Loads the bill by number for the given branch (the parameter hides the module's
        ' Branch_Code) and prints one copy to the roll printer from the Posmaster settings with
        ' the configured receipt layout. It returns True once the bill has loaded and been handed
        ' to the model overload, whose own result is not used here. Empty arguments, a missing
        ' connection or bill, and errors return False.
        Const FunctionName As String = "PrintBill"
        Dim waitingForm As frm_wait = Nothing

        Try
            If String.IsNullOrWhiteSpace(billNo) Then Return False
            If String.IsNullOrWhiteSpace(Branch_Code) Then Return False

            ' The waiting form is shown and pumped with Refresh and DoEvents so it paints before
            ' the blocking load and print. The Finally closes it on every path, early returns
            ' included.
            If showWaiting Then
                waitingForm = New frm_wait()
                waitingForm.Text = waitingText
                waitingForm.StartPosition = FormStartPosition.CenterScreen
                waitingForm.TopMost = True
                waitingForm.Show()
                waitingForm.Refresh()
                Application.DoEvents()
            End If


            Dim settings = GetReceiptSettings()
            If settings Is Nothing Then Return False

            Using cn = GetConnection(60)
                If cn Is Nothing Then Return False

                ' Get bill/sales model
                Dim billModel As BillMasterModel = POSBillReader.FillBillModel(cn, billNo.ToString(), Branch_Code)
                If billModel Is Nothing Then Return False
                ' Loading_Printer True skips the overload's empty-printer check, so an empty roll
                ' printer name still reaches GTPrint.print_bill.
                PrintBill(billModel, 1, settings.RollPrinter, settings.SelectedReceiptLayout, True)
                Return True
            End Using


        Catch ex As Exception
            MsgBox(FunctionName & ": " & ex.Message, , , MsgBoxStyle.Critical)
            Return False

        Finally
            If waitingForm IsNot Nothing Then
                Try
                    waitingForm.Close()
                    waitingForm.Dispose()
                Catch
                End Try
                waitingForm = Nothing
            End If
        End Try

    End Function

    ''' <Summary>
    ''' Use Direct Print to Print Invoice 
    ''' </Summary>
    Public Function PrintBill(ByVal billModel As BillMasterModel, ByVal countofcopy As Integer, ByVal printername As String, ByVal SelectedReceiptLayOut As TemplateListItem, Optional Loading_Printer As Boolean = False) As Boolean
        ' Prints a loaded bill through GTPrint.print_bill with the report path from mycon.con, the
        ' copy count and the layout. A Nothing bill raises ArgumentNullException, which the catch
        ' shows as a message and turns into False. An empty printer name is refused unless
        ' Loading_Printer is True.
        Try
            If billModel Is Nothing Then
                Throw New ArgumentNullException("billModel", "BillMasterModel cannot be null.")
            End If

            If Loading_Printer = False AndAlso String.IsNullOrWhiteSpace(printername) Then
                MsgBox("PrintBill: No printer selected.", MsgBoxStyle.Critical, "PrintBill")
                Return False
            End If
            Return GTPrint.print_bill(billModel, printername, countofcopy, mycon.con.Report_Path, Loading_Printer, SelectedReceiptLayOut)
        Catch ex As Exception
            MsgBox("PrintBill: " & ex.Message, MsgBoxStyle.Critical, "PrintBill")
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Scores every paper size the printer offers and returns the highest, preferring names and
    ''' sizes that look like receipt rolls. On a tie the earlier size stays, and with no sizes the
    ''' default page's paper is used. An empty or unknown printer name, or any error, gives Nothing.
    ''' </summary>
    Private Function GetBestThermalPaperSize(printerName As String) As PaperSize
        Try
            printerName = If(printerName Is Nothing, String.Empty, printerName.Trim())
            If String.IsNullOrWhiteSpace(printerName) Then Return Nothing

            Dim ps As New System.Drawing.Printing.PrinterSettings()
            ps.PrinterName = printerName
            If Not ps.IsValid Then Return Nothing

            Dim best As PaperSize = Nothing
            Dim bestScore As Integer = Integer.MinValue

            For Each sz As PaperSize In ps.PaperSizes
                If sz Is Nothing Then Continue For

                Dim score As Integer = 0
                Dim name As String = If(sz.PaperName, String.Empty).Trim().ToUpperInvariant()

                ' Prefer likely receipt-sized abstract paper names often provided by thermal drivers.
                If name.Contains("80") Then score += 100
                If name.Contains("58") Then score += 90
                If name.Contains("72") Then score += 80
                If name.Contains("THERMAL") Then score += 70
                If name.Contains("RECEIPT") Then score += 70
                If name.Contains("ROLL") Then score += 60
                If name.Contains("POS") Then score += 50
                If name.Contains("MM") Then score += 20

                ' Prefer real thermal paper dimensions (mm-derived values), not full A4/Letter sheets.
                Dim shortSide As Integer = Math.Min(sz.Width, sz.Height)
                ' PaperSize dimensions are in hundredths of an inch, so these bands fit rolls of
                ' about 80, 58 and 72 mm. Example: a Custom size named 80MM ROLL, 315 wide, scores
                ' 100 + 60 + 20 for the name, 100 for the width and 25 for Custom, 305 in all; A4
                ' scores nothing on name or width.
                If shortSide >= 300 AndAlso shortSide <= 330 Then
                    score += 100
                ElseIf shortSide >= 220 AndAlso shortSide <= 240 Then
                    score += 90
                ElseIf shortSide >= 270 AndAlso shortSide <= 290 Then
                    score += 80
                End If

                If sz.Kind = PaperKind.Custom Then score += 25

                If score > bestScore Then
                    bestScore = score
                    best = sz
                End If
            Next

            If best Is Nothing Then best = ps.DefaultPageSettings.PaperSize
            Return best
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds page settings from the given printer settings: portrait, zero margins, and the
    ''' best-scoring roll paper when one is found. If the lookup fails, the printer's own paper
    ''' stays.
    ''' </summary>
    Private Function BuildThermalPageSettings(printerSettings As PrinterSettings, thermalPrinterName As String) As PageSettings
        Dim pageSettings As New PageSettings(printerSettings)

        Try
            Dim thermalPaper = GetBestThermalPaperSize(thermalPrinterName)
            pageSettings.Landscape = False
            pageSettings.Margins = New Margins(0, 0, 0, 0)

            If thermalPaper IsNot Nothing Then
                pageSettings.PaperSize = thermalPaper
            End If
        Catch
        End Try

        Return pageSettings
    End Function

    ''' <summary>
    ''' Prints a Crystal report to a named roll printer with printCount copies (at least 1), zero
    ''' margins and the paper picked by GetBestThermalPaperSize. An empty printer name or a Nothing
    ''' report returns silently, and an unknown printer shows a message.
    ''' </summary>
    Public Sub PrintReportToThermalPrinter(rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument,
                                       thermalPrinterName As String,
                                       printCount As Integer)
        Const FunctionName As String = "PrintReportToThermalPrinter"

        Try
            If rpt Is Nothing Then Return

            thermalPrinterName = If(thermalPrinterName, String.Empty).Trim()
            If String.IsNullOrWhiteSpace(thermalPrinterName) Then Return
            If printCount <= 0 Then printCount = 1

            Dim ps As New PrinterSettings()
            ps.PrinterName = thermalPrinterName
            ' Copies is a Short, so a count above 32767 overflows in CShort and ends in the catch.
            ps.Copies = CShort(printCount)

            If Not ps.IsValid Then
                MsgBox("Printer not found: " & thermalPrinterName, FunctionName, , MsgBoxStyle.Critical)
                Return
            End If
            Dim pageSettings As PageSettings = BuildThermalPageSettings(ps, thermalPrinterName)
            With rpt.PrintOptions
                .PrinterName = thermalPrinterName
                .PaperOrientation = PaperOrientation.Portrait
                ' Unlike SetCrystalReport_as_Thermall, the page size stays tied to the printer
                ' paper here, so the roll paper chosen above applies to the report.
                .DissociatePageSizeAndPrinterPaperSize = False
            End With

            ' The third argument tells Crystal to reformat the report to the page settings passed
            ' in.
            rpt.PrintToPrinter(ps, pageSettings, True)

        Catch ex As Exception
            MsgBox(FunctionName & " failed: " & ex.Message, FunctionName, , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Prints a back-office invoice by reference to the POS roll printer, using the Posmaster
    ''' layout and copy count. It stops with a message when no roll printer is set, and shows
    ''' another when BackOfficeBillConvertor finds no bill for the current Branch_Code.
    ''' </summary>
    Public Sub PrintInvoice(ByVal InvoiceRef As String)
        Try
            Dim posMasterRow As DataRow = PosDataSet.Tables("Posmaster").Rows(0)
            Dim str_PrinterName As String = mycon.IsNull(posMasterRow("printer_name"), "").ToString
            Dim str_a4_printer As String = mycon.IsNull(posMasterRow("a4_printer_name"), "").ToString
            ' bill_language holds the receipt template id that TemplateRepository.GetById
            ' resolves.
            Dim SelectedReceiptLayOut As TemplateListItem = TemplateRepository.GetById(mycon.IsNull(posMasterRow("bill_language"), 0))
            Dim Count_fo_copy As Integer = mycon.IsNull(posMasterRow("count_of_copy"), 1)
            If String.IsNullOrWhiteSpace(str_PrinterName) Then
                MsgBox("PrintBill: No printer selected.", MsgBoxStyle.Critical, "PrintBill")
                Return
            End If
            Dim bm As BillMasterModel = Nothing
            Using cn = GetConnection(60)
                bm = BackOfficeBillConvertor.GetBill(InvoiceRef, Branch_Code, cn)
            End Using
            If Not IsNothing(bm) Then
                Dim Report_path As String = Nothing
                Report_path = mycon.con.Report_Path
                GTPrint.print_bill(bm, str_PrinterName, Count_fo_copy, Report_path, False, SelectedReceiptLayOut)
            Else
                MsgBox("no invoice cretaed !")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Plain result of GetReceiptSettings: the layout id and its template, the paper size text, and
    ''' the roll and A4 printer names.
    ''' </summary>
    Public Class ReceiptSettingsResult
        Public Property LayoutId As Integer
        Public Property SelectedReceiptLayout As TemplateListItem
        Public Property PaperSize As String
        Public Property RollPrinter As String
        Public Property A4Printer As String
    End Class

    ''' <summary>
    ''' Reads printer and layout settings from the first Posmaster row column by column, so missing
    ''' columns or nulls keep their defaults: layout 0, paper Roll, empty printer names. It never
    ''' returns Nothing. With no PosDataSet, table or row, or after an error (which is shown), the
    ''' defaults come back, and the template is looked up only when a row exists.
    ''' </summary>
    Public Function GetReceiptSettings() As ReceiptSettingsResult
        Dim result As New ReceiptSettingsResult()

        Try
            If PosDataSet Is Nothing Then Return result
            If Not PosDataSet.Tables.Contains("Posmaster") Then Return result
            If PosDataSet.Tables("Posmaster").Rows.Count = 0 Then Return result

            Dim r As DataRow = PosDataSet.Tables("Posmaster").Rows(0)

            Dim layoutId As Integer = 0
            If r.Table.Columns.Contains("bill_language") AndAlso Not IsDBNull(r("bill_language")) Then
                ' A non-numeric bill_language leaves layoutId at 0, and the template lookup then
                ' runs for id 0.
                Integer.TryParse(r("bill_language").ToString(), layoutId)
            End If
            result.LayoutId = layoutId
            result.SelectedReceiptLayout = TemplateRepository.GetById(layoutId)

            result.PaperSize = "Roll"
            If r.Table.Columns.Contains("papper_size") AndAlso Not IsDBNull(r("papper_size")) Then
                result.PaperSize = r("papper_size").ToString()
            End If

            result.RollPrinter = ""
            If r.Table.Columns.Contains("printer_name") AndAlso Not IsDBNull(r("printer_name")) Then
                result.RollPrinter = r("printer_name").ToString()
            End If

            result.A4Printer = ""
            If r.Table.Columns.Contains("a4_printer_name") AndAlso Not IsDBNull(r("a4_printer_name")) Then
                result.A4Printer = r("a4_printer_name").ToString()
            End If

        Catch ex As Exception
            MsgBox("Failed to read receipt settings: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try

        Return result
    End Function

End Module
