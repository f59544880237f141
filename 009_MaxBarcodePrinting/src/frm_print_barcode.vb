' The form looks up an item by barcode in SQL Server and shows its name, tax-inclusive price,
' on-hand quantity and stock type in text boxes. It then fills the shared BarcodeFile label
' configuration from those boxes and calls Print_Barcode2 with the printer named in ComboBox1.
' Selecting a template in cmbDesign, the settings dialog and the print button all replace or write
' into that same BarcodeFile, so whichever runs last decides what is printed. For weighed items
' the printed code is an EAN-13 built from the store code, the item barcode and a five-digit price
' fragment.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports BarcodeConfigurations
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports GreenTechTaxManager
Public Class frm_print_barcode
    Public Property Currency_Format As String
    Private barcode_printer_name As String
    ''' <summary>
    ''' Returns a BarcodeInfo for the first row that joins the barcode, the item master and a
    ''' sales-detail row with price_code 'RTL'. It returns Nothing when no such row exists. The
    ''' Price is raised by the tax percentage when the item's tax header marks prices as excluding
    ''' VAT.
    ''' </summary>
    Public Shared Function FindBarCodeInfo(barcode As String) As BarcodeInfo
        Try
            ' Find Barcode Information
            Using conn = GetConnection()
                ' The inner join on sales detail means a barcode without an 'RTL' price row yields
                ' no result. TOP 1 has no ORDER BY, so when several rows match, the query does not
                ' fix which one is read.
                Dim query As String = "Select TOP 1 SC_MAST.code, SC_MAST.name, SC_MAST.on_hand, SC_BAR_CODE.bar_code, SO_sALES_DETAIL.cur_price As [Sell Price], SC_MAST.taxHeaderID, SC_MAST.stock_type FROM SC_BAR_CODE INNER JOIN SC_MAST ON SC_BAR_CODE.item_code = SC_MAST.code INNER JOIN SO_sALES_DETAIL ON SC_BAR_CODE.item_code = SO_sALES_DETAIL.item_code AND SC_BAR_CODE.bar_code = SO_sALES_DETAIL.barcode WHERE SC_BAR_CODE.bar_code = @barcode and SO_sALES_DETAIL.price_code='RTL'"
                Using cmd As New SqlClient.SqlCommand(query, conn)
                    cmd.Parameters.AddWithValue("@barcode", barcode)
                    Using reader As SqlDataReader = cmd.ExecuteReader()
                        If reader.Read() Then
                            Dim info As New BarcodeInfo With {
                                .Barcode = reader("bar_code").ToString(),
                                .Name = reader("name").ToString(),
                                .ItemCode = reader("code").ToString(),
                                .StockType = If(IsDBNull(reader("stock_type")), "Unknown", reader("stock_type").ToString()),
                                .Qty = If(IsDBNull(reader("on_hand")), 0, Convert.ToDouble(reader("on_hand")))
                            }

                            ' Get and adjust price based on tax
                            Dim rawPrice As Double = If(IsDBNull(reader("Sell Price")), 0, Convert.ToDouble(reader("Sell Price")))
                            ' A null tax header id becomes 0 before the lookup; the field values
                            ' read from the row are copied into info before the reader is
                            ' disposed.
                            Dim taxHeaderID As Integer = If(IsDBNull(reader("taxHeaderID")), 0, Convert.ToInt32(reader("taxHeaderID")))

                            Dim header = Code.GetTaxHeader(taxHeaderID)
                            ' Example: a sell price of 10.00 with TaxPercentage 15 and
                            ' VatIncludePrice 0 becomes 10 × 1.15 = 11.5. If the header is Nothing
                            ' or VatIncludePrice is non-zero, the stored price is kept as is.
                            If header IsNot Nothing AndAlso header.VatIncludePrice = 0 Then
                                rawPrice *= (1 + (Convert.ToDouble(header.TaxPercentage) / 100)) ' Price including tax
                            End If

                            info.Price = rawPrice
                            Return info
                        Else
                            Return Nothing
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' A bare Throw rethrows the original exception with its stack trace, so the caller's
            ' handler reports the failure.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Data holder filled only by FindBarCodeInfo; Price has already had tax applied where the
    ''' header required it.
    ''' </summary>
    Public Class BarcodeInfo
        Public Property Barcode As String
        Public Property ItemCode As String
        Public Property Name As String
        Public Property StockType As String
        Public Property Qty As Double
        Public Property Price As Double
    End Class
    ''' <summary>
    ''' Builds a numeric format string with Digit zeros after the point. For example, Digit 2 gives
    ''' "0.00". For Digit 0 or less the loop never runs, _val stays Nothing and the result is "0.".
    ''' </summary>
    Public Function SetCurrencyFormat(ByVal Digit As Integer) As String
        Dim _val As String
        For i = 1 To Digit
            ' _val starts as Nothing, so the first pass seeds it and later passes append one zero
            ' each.
            If IsNothing(_val) Then
                _val = "0"
            Else
                _val = _val & "0"
            End If
        Next

        Return "0." & _val
    End Function
    ''' <summary>
    ''' Used by the bulk print loop. It overwrites only the barcode, name and price in BarcodeFile,
    ''' so dates and printer name keep whatever earlier steps set. Errors end in a message box, so a
    ''' failing item does not stop the caller's loop.
    ''' </summary>
    Public Sub Print_Barcode(Barcode As String, Item_Name As String, Price As String, Qty As Integer)
        Try
            With BarcodeFile
                .Barcode = Barcode
                .ProductText = Item_Name
                .PriceText = Price
            End With
            Print_Barcode2(ComboBox1.Text, Qty)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Compared case-insensitively with the stock type shown in lbl_item_type.
    ''' </summary>
    Private Const TYPE_WEIGHED As String = "Stocking"

    ''' <summary>
    ''' Print button handler: it checks the printer, writes label data from the screen into
    ''' BarcodeFile (encoding the price into the barcode for weighed items), then prints.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles btn_print.Click
        Try
            Dim printerName As String = ComboBox1.Text?.Trim()
            ' The ApplicationException is caught at the bottom of this method and shown as a
            ' message, so nothing is printed without a printer name.
            If String.IsNullOrEmpty(printerName) Then _
            Throw New ApplicationException("Select a printer.")

            '--- parse qty/price
            Dim qty As Integer = If(Integer.TryParse(txt_qty.Text, Nothing) AndAlso CInt(txt_qty.Text) > 0,
                                CInt(txt_qty.Text), 1)

            ' ParseDec turns empty or unparsable text into 0, so a blank price or weight silently
            ' becomes zero here.
            Dim unitPrice As Decimal = ParseDec(txt_price.Text)   ' per UoM (from screen)
            Dim unitWeight As Decimal = ParseDec(txtWeight.Text)          ' kg per UoM (from screen)

            Dim weighed As Boolean = String.Equals(lbl_item_type.Text,
                                               TYPE_WEIGHED,
                                               StringComparison.OrdinalIgnoreCase)
            ' The weighed branch runs only when the label text equals "Weighed" exactly, with a
            ' case-sensitive comparison.
            If lbl_item_type.Text = "Weighed" Then
                ' Leaving before any BarcodeFile field is touched means a missing weight changes
                ' nothing already configured.
                If String.IsNullOrEmpty(txtWeight.Text) Or txtWeight.Text.Length < 0 Then
                    MsgBox("please,enter unit weight!", MsgBoxStyle.Critical, "Error")
                    Exit Sub
                End If
                '=================== WEIGHED BRANCH ===================
                ' Barcode payload:
                ' [storeCode][barcode][price5][0]
                Dim storeCode As String = BarcodeFile.DefaultStoreCode
                ' The total price is weight times unit price; for example, 0.8 kg at 7.00 gives
                ' 5.600.
                Dim itemPrice As Decimal = ParseDec(txtWeight.Text) * ParseDec(txt_price.Text)
                ' The decimal price is turned into whole cents zero-padded to five digits, so 5.60
                ' becomes "00560".
                Dim fracPrice As String = FormatPrice5(itemPrice)              ' "00560" for 5.60 etc.

                ' The interpolation {0} inserts a literal 0 digit as the last character. Store
                ' "20", barcode "1234" and price "00560" give "201234005600", exactly 12 digits.
                Dim core As String = $"{storeCode}{txt_barcode.Text}{fracPrice}{0}"
                ' ToEan13 keeps only the first 12 digits, so a longer store code plus barcode
                ' pushes the price digits out of the printed code.
                Dim ean13 As String = ToEan13(core)

                ' Give the generator an EAN-13 (12 + checksum), not the payload
                BarcodeFile.Barcode = ean13

                BarcodeFile.ProductText = txt_name.Text
                ' Decimal multiplication keeps both operands' scales, so 0.8 × 7.00 is printed as
                ' "5.600" in the current culture's format.
                BarcodeFile.PriceText = (itemPrice).ToString()
                BarcodeFile.EXP_Text = txt_exp_date.Text
                BarcodeFile.PRO_Text = txt_pro_date.Text
            Else
                '=================== NON-WEIGHED BRANCH ===================
                BarcodeFile.Barcode = txt_barcode.Text                      ' original barcode
                BarcodeFile.ProductText = txt_name.Text
                BarcodeFile.PriceText = txt_price.Text          ' existing single price UI
                BarcodeFile.EXP_Text = txt_exp_date.Text
                BarcodeFile.PRO_Text = txt_pro_date.Text
                ' Only this branch copies the combo's printer into the configuration; the weighed
                ' branch leaves the template's Printer_Name unchanged.
                BarcodeFile.Printer_Name = ComboBox1.Text
            End If

            '----- print 'qty' copies of this label
            Print_Barcode2(ComboBox1.Text, mycon.IsNull(txt_qty.Text, 1))


        Catch ex As Exception
            ' Errors from the parsing, encoding or printing steps all end up here as a message
            ' box.
            MsgBox(ex.Message)
        End Try
    End Sub

#Region "Weighed barcode"
    ' Helper to build 5-digit fragment of price: price * 100, zero-padded to 5 digits
    Private Shared Function FormatPrice5(v As Decimal) As String
        ' Example: 5.605 becomes 560.5 cents and rounds away from zero to 561.
        Dim n As Integer = CInt(Math.Round(v * 100D, MidpointRounding.AwayFromZero))
        If n < 0 Then n = 0
        ' The clamp caps the fragment at "99999", so any price above 999.99 prints as 999.99 in
        ' the barcode.
        If n > 99999 Then n = 99999
        Return n.ToString("D5")
    End Function
    ''' <summary>
    ''' Parses with the invariant culture, so the decimal separator is always a period regardless of
    ''' system settings. Null, empty or invalid text gives 0.
    ''' </summary>
    Private Function ParseDec(s As String) As Decimal
        Dim v As Decimal
        Return If(Decimal.TryParse(If(s, String.Empty).Trim(), Globalization.NumberStyles.Number,
                                Globalization.CultureInfo.InvariantCulture, v), v, 0D)
    End Function
#End Region

#Region "EAN Converter"
    ''' <summary>
    ''' Appends the EAN-13 check digit. Example: for "201234005600", the even positions sum to 11
    ''' and the odd positions to 12 × 3 = 36. The total 47 gives check digit 3, producing
    ''' "2012340056003".
    ''' </summary>
    Private Shared Function ToEan13(baseDigits As String) As String
        ' Any non-digit characters are dropped before the length is fixed.
        Dim d = New String(baseDigits.Where(AddressOf Char.IsDigit).ToArray())
        ' Short input is left-padded with zeros, so the digits keep their order at the right end.
        If d.Length < 12 Then d = d.PadLeft(12, "0"c)
        If d.Length > 12 Then d = d.Substring(0, 12)

        Dim sum = 0
        For i = 0 To 11
            Dim digit = CInt(Char.GetNumericValue(d(i)))
            ' Weights alternate 1, 3, 1, 3 starting with the first of the 12 digits.
            sum += If(i Mod 2 = 0, digit, digit * 3)
        Next
        ' The outer Mod 10 maps a sum that is already a multiple of 10 to a check digit of 0
        ' instead of 10.
        Dim checkDigit = (10 - (sum Mod 10)) Mod 10
        Return d & checkDigit.ToString()
    End Function


#End Region
#Region "Find Batch Ref"


    ''' <summary>
    ''' Fills the expiry date and quantity from the batch row matching both batch reference and item
    ''' code. It runs on every change of txt_batch_ref, so each keystroke issues a query.
    ''' </summary>
    Public Sub Find_Batch_Ref(batch_ref As String, itemcode As String)
        Try
            Using conn = GetConnection()
                Dim query As String = "SELECT expire_date, on_hand FROM sc_batch_item_master WHERE batch_ref = @batch_ref And item_code = @item_code;"
                Using cmd As New SqlClient.SqlCommand(query, conn)
                    cmd.Parameters.AddWithValue("@batch_ref", batch_ref)
                    cmd.Parameters.AddWithValue("@item_code", itemcode)
                    Using reader As SqlDataReader = cmd.ExecuteReader()
                        If reader.Read() Then
                            ' Populate text boxes directly
                            txt_expire_date.Text = Format(If(IsDBNull(reader("expire_date")), Date.MinValue, CDate(reader("expire_date"))), GlobalDatedFromat)
                            ' This overwrites txt_qty, which the print button reads as the number
                            ' of copies, so the copy count becomes the batch's on-hand quantity.
                            txt_qty.Text = If(IsDBNull(reader("on_hand")), "0", reader("on_hand").ToString())
                        Else
                            ' When no batch matches, only the expiry is cleared; the quantity from
                            ' the previous lookup stays.
                            txt_expire_date.Clear()
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region
#Region "Find Barcode Info"
    ''' <summary>
    ''' Full lookup used by the find dialog, the Enter key and bulk printing. It first clears batch
    ''' fields and hides the expiry panel, then fills name, code, type, quantity and tax-inclusive
    ''' price from the first matching 'RTL' row.
    ''' </summary>
    Public Sub Find_Barcode_Info(barcode As String)
        Try

            txt_item_code.Clear()
            pnl_expiry.Visible = False
            txt_batch_ref.Clear()
            txt_expire_date.Clear()
            ' Find Barcode Information
            Using conn = GetConnection()
                ' The LEFT JOIN to supplier items can produce several rows per barcode; TOP 1
                ' keeps one of them. Several selected columns are not read by this method.
                Dim query As String = "Select TOP 1 SC_MAST.code, SC_MAST.name, SC_MAST.on_hand, SC_BAR_CODE.bar_code, SO_sALES_DETAIL.cur_price As [Sell Price], PO_SUPP_ITEM.supp_item_code, SC_MAST.taxHeaderID, SC_BAR_CODE.uom As Unit, SO_sALES_DETAIL.factor, SC_MAST.stock_type, SO_sALES_DETAIL.buy_price, SC_MAST.avg_cost, SO_sALES_DETAIL.last_buy_price, (Select TOP 1 price FROM SC_TRAN WHERE doc_type='GRN' AND item = SC_MAST.code ORDER BY stampdatetime DESC) AS Last_Buy_Price FROM SC_BAR_CODE INNER JOIN SC_MAST ON SC_BAR_CODE.item_code = SC_MAST.code INNER JOIN SO_sALES_DETAIL ON SC_BAR_CODE.item_code = SO_sALES_DETAIL.item_code AND SC_BAR_CODE.bar_code = SO_sALES_DETAIL.barcode LEFT JOIN PO_SUPP_ITEM ON SC_MAST.code = PO_SUPP_ITEM.item_code WHERE SC_BAR_CODE.bar_code = @barcode and SO_sALES_DETAIL.price_code='RTL'"
                Using cmd As New SqlClient.SqlCommand(query, conn)
                    cmd.Parameters.AddWithValue("@barcode", barcode)
                    Using reader As SqlDataReader = cmd.ExecuteReader()
                        If reader.Read() Then
                            txt_barcode.Text = reader("bar_code").ToString()
                            txt_name.Text = reader("name").ToString()
                            txt_item_code.Text = reader("code").ToString()
                            ' The stock type shown here decides which branch the print button
                            ' takes.
                            lbl_item_type.Text = If(IsDBNull(reader("stock_type")), "Unknown", reader("stock_type").ToString())
                            ' The on-hand quantity becomes the default copy count for printing.
                            txt_qty.Text = If(IsDBNull(reader("on_hand")), "0", reader("on_hand").ToString())

                            ' --- Price, including tax ---
                            Try
                                ' Raw price from DB
                                Dim finalPrice As Double = If(IsDBNull(reader("Sell Price")), 0.0, Convert.ToDouble(reader("Sell Price")))

                                ' Get TaxHeaderID from reader
                                Dim taxHeaderId As Integer = If(IsDBNull(reader("taxHeaderID")), 0, Convert.ToInt32(reader("taxHeaderID")))

                                ' Use helper to get tax header
                                Dim taxHeader = GetTaxHeader(taxHeaderId)

                                ' If we got a tax header and it uses tax-excluded prices
                                If taxHeader IsNot Nothing AndAlso taxHeader.VatIncludePrice = 0 Then
                                    ' Same adjustment as FindBarCodeInfo; for example, 20.00 at 5
                                    ' percent with VatIncludePrice 0 becomes 21.00.
                                    finalPrice = finalPrice * (1 + Convert.ToDouble(taxHeader.TaxPercentage) / 100)
                                End If


                                ' Show 2-decimals
                                txt_price.Text = finalPrice.ToString("0.00")

                            Catch ex As Exception
                                ' This inner handler means a tax lookup failure zeroes only the
                                ' price, while the other fields already filled stay on screen.
                                txt_price.Text = "0"
                                MsgBox("Error: " & ex.Message)
                            End Try

                        Else

                            ' With no match, the price is set to "0" and the type to "Unknown", so
                            ' a later print takes the non-weighed branch. Clearing txt_qty
                            ' triggers its TextChanged handler, which resets it to 1.
                            txt_name.Clear()
                            txt_price.Text = "0"
                            lbl_item_type.Text = "Unknown"
                            txt_qty.Clear()
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub
#End Region
#Region "Typed KeyDown"
    ''' <summary>
    ''' Enter runs the full lookup only when the barcode box has focus.
    ''' </summary>
    Private Sub frm_print_barcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                If txt_barcode.Focused Then
                    Find_Barcode_Info(txt_barcode.Text)
                End If
        End Select
    End Sub
#End Region
#Region "Load"
    ''' <summary>
    ''' Startup: load the connection, create tax services, create a default BarcodeFile, list
    ''' installed printers, then load templates.
    ''' </summary>
    Private Sub BarCodeGenerate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' At design time the designer hosts the form, so database and printer work is skipped.
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then Exit Sub

        Try
            ' Connection check
            If Not load_connection_file() Then End


            TaxManagement = New GreenTechTaxManager.TaxManagement(SelectedConnectionDetails)
            SysTaxHeaders = TaxDataLoader.LoadAllSysTaxHeaders()

            ' A default configuration exists before templates load, so printing works even when no
            ' template rows are found.
            BarcodeFile = New BarcodeConfigurations.barcode_configurations
            ComboBox1.Items.Clear()
            For Each p As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                ComboBox1.Items.Add(p)
            Next
            ' The system default printer is preselected.
            ComboBox1.Text = New System.Drawing.Printing.PrinterSettings().PrinterName
            ' Selecting the first template fires cmbDesign_SelectedIndexChanged, which can replace
            ' BarcodeFile and switch ComboBox1 to the template's printer.
            LoadBarcodeTemplates()
        Catch ex As Exception
            MsgBox("BarCodeGenerate_Load: " & ex.Message)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Blocks every character whose code is outside 45 to 57, allowing '-', '.', '/' and digits
    ''' through.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_qty.KeyPress
        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then e.Handled = True
        ' Backspace (code 8) is re-allowed after the range check above blocked it.
        If Asc(e.KeyChar) = 8 Then e.Handled = False
    End Sub

    ''' <summary>
    ''' Double-clicking the barcode box opens the same item search as the find button.
    ''' </summary>
    Private Sub TextBox1_DoubleClick(sender As Object, e As EventArgs) Handles txt_barcode.DoubleClick
        btn_find_Click(sender, New EventArgs())
    End Sub

    ''' <summary>
    ''' Enter in the barcode box runs a lighter lookup. It checks the barcode has any sales-detail
    ''' row, sets the name, takes the price from FindBarCodeInfo and moves focus to the quantity. It
    ''' does not update lbl_item_type, so the previous item's type remains.
    ''' </summary>
    Private Sub txt_barcode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txt_barcode.KeyDown
        If e.KeyCode = Keys.Enter Then
            Try
            Dim query As String = "SELECT SD.barcode, M.name, SD.cur_price FROM SC_MAST M INNER JOIN SO_sALES_DETAIL SD ON M.code = SD.item_code WHERE SD.barcode = @barcode"
            Using conn = GetConnection()
                Using cmd As New SqlClient.SqlCommand(query, conn)
                    cmd.Parameters.AddWithValue("@barcode", txt_barcode.Text.Trim())
                    Using reader As SqlDataReader = cmd.ExecuteReader()
                        If reader.Read() Then
                            txt_name.Text = reader("name").ToString()
                            Dim info As BarcodeInfo = FindBarCodeInfo(txt_barcode.Text.Trim())
                            ' FindBarCodeInfo needs an 'RTL' row, so a barcode that only has other
                            ' price codes shows a price of "0".
                            txt_price.Text = If(info Is Nothing, "0", info.Price.ToString("0.00"))
                            txt_qty.Focus()
                        End If
                    End Using
                End Using
            End Using
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If


    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the item search dialog and, on OK, loads the chosen row's barcode through the full
    ''' lookup.
    ''' </summary>
    Private Sub btn_find_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        Try
            Using con As New Items_HelpBarcode(True, Nothing, False)
                con.Find_Item_Master = False
                con.CheckBox1.Checked = False
                con.BringToFront()
                con.TXTFIND.Focus()

                If con.ShowDialog() = DialogResult.OK Then
                    ' The null-conditional chain yields Nothing when there is no current row or
                    ' the cell is empty, and the check below then skips the lookup.
                    Dim bar_code As String = con.DataGridView1.CurrentRow?.Cells("bar_code")?.Value?.ToString()
                    If Not String.IsNullOrWhiteSpace(bar_code) Then
                        txt_barcode.Text = bar_code
                        Find_Barcode_Info(bar_code)
                    End If
                End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user edit the current configuration in the settings dialog; after the template list
    ''' is reloaded, the dialog's object becomes BarcodeFile.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Using f As New frm_barcode_settings
            f.Barcode = BarcodeFile
            f.ShowDialog()
            ' The reload loads the first template; the dialog's configuration is taken after it.
            LoadBarcodeTemplates()
            BarcodeFile = f.Barcode
        End Using
    End Sub

    Private Sub txt_batch_ref_DoubleClick(sender As Object, e As EventArgs) Handles txt_batch_ref.DoubleClick
        Button1_Click(sender, New EventArgs())
    End Sub

    ''' <summary>
    ''' Each edit requeries the batch using the item code from the last full lookup.
    ''' </summary>
    Private Sub txt_batch_ref_TextChanged_1(sender As Object, e As EventArgs) Handles txt_batch_ref.TextChanged
        Find_Batch_Ref(txt_batch_ref.Text, txt_item_code.Text)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Using con As New pop_choose_batch_ref
            con.item_code = txt_item_code.Text

            If con.ShowDialog = DialogResult.OK Then

                ' The selected cell value is assigned to Text through VB's implicit conversion to
                ' String.
                txt_batch_ref.Text = con.DataGridView1.SelectedRows(0).Cells("batch_ref").Value
                Find_Batch_Ref(txt_batch_ref.Text, txt_item_code.Text)
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Bulk print: the chooser starts with the current quantity, and each chosen barcode is looked
    ''' up and then printed with its own quantity.
    ''' </summary>
    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles Button2.Click
        Using con As New frm_choose_bulk
            con.qty = CDbl(txt_qty.Text)

            If con.ShowDialog = DialogResult.OK Then
                For Each itm In con.Items
                    ' The lookup must come first, because the next line reads the name and price
                    ' it writes into txt_name and txt_price. The bulk path always prints the plain
                    ' barcode, even for weighed items.
                    Find_Barcode_Info(itm.barcode)
                    Print_Barcode(itm.barcode, txt_name.Text, txt_price.Text, itm.Qty)
                Next

            End If
        End Using

    End Sub

    ''' <summary>
    ''' Non-numeric text (including empty) or a value of zero or less is reset to 1. Setting Text
    ''' fires this handler again, and the second pass sees "1" and stops.
    ''' </summary>
    Private Sub txt_qty_TextChanged(sender As Object, e As EventArgs) Handles txt_qty.TextChanged
        If Not IsNumeric(txt_qty.Text) Then
            txt_qty.Text = 1
        Else
            If Val(txt_qty.Text) <= 0 Then
                txt_qty.Text = 1
            End If
        End If
    End Sub

    Private Sub txtWeight_TextChanged(sender As Object, e As EventArgs) Handles txtWeight.TextChanged
    End Sub

    ''' <summary>
    ''' Fills production and expiry label text with today and today plus five days. The format
    ''' dd/MMM/yyyy uses the current culture's abbreviated month names.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            ' Date format for label date fields
            Dim fmt As String = "dd/MMM/yyyy"
            txt_pro_date.Text = $"Pro:{Now.Date.ToString(fmt)}"
            txt_exp_date.Text = $"EXP:{Now.Date.AddDays(5).ToString(fmt)}"


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears both date fields so the labels print without them.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        txt_pro_date.Clear()
        txt_exp_date.Clear()
    End Sub
    '-------------------------------------------------------------
    '  Load every template name saved in company_logo.templateEnName
    '-------------------------------------------------------------
    Private Sub LoadBarcodeTemplates()
        ' Any failure, including a connection error, ends in a message box and leaves the list as
        ' far as it got.
        Try
            cmbDesign.Items.Clear()

            Using conn = Code.GetConnection()
                If conn Is Nothing Then Exit Sub

                Using cmd As New SqlCommand("SELECT templateEnName 
                 FROM company_logo WITH (NOLOCK)
                 WHERE logotype = 'Barcode'
                 AND ISNULL(templateEnName,'') <> ''
                 ORDER BY templateEnName;", conn)

                    cmd.CommandType = CommandType.Text
                    ' A timeout of 0 makes the command wait without limit.
                    cmd.CommandTimeout = 0

                    Using dr = cmd.ExecuteReader()
                        While dr.Read()
                            Dim nm = Convert.ToString(dr("templateEnName")).Trim()
                            ' Blank and duplicate names are skipped, so each template name appears
                            ' once.
                            If nm <> "" AndAlso Not cmbDesign.Items.Contains(nm) Then
                                cmbDesign.Items.Add(nm)
                            End If
                        End While
                    End Using
                End Using
            End Using

            ' Pick the first template once we are done
            If cmbDesign.Items.Count > 0 AndAlso cmbDesign.SelectedIndex = -1 Then _
            cmbDesign.SelectedIndex = 0
        Catch ex As Exception
            ' Errors here are shown, not thrown, so form loading continues.
            MsgBox("LoadBarcodeTemplates: " & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------
    '  Fired when user chooses another template
    '-------------------------------------------------------------
    Private Sub cmbDesign_SelectedIndexChanged(sender As Object, e As EventArgs) _
                Handles cmbDesign.SelectedIndexChanged
        Try
            ' TryCast yields Nothing for a non-string item, and the whitespace check then exits.
            Dim selName As String = TryCast(cmbDesign.SelectedItem, String)
            If String.IsNullOrWhiteSpace(selName) Then Exit Sub

            Using conn = Code.GetConnection()
                If conn Is Nothing Then Exit Sub

                Using cmd As New SqlCommand("SELECT logo 
                 FROM company_logo WITH (NOLOCK)
                 WHERE logotype='Barcode' 
                   AND templateEnName = @name;", conn)

                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    ' The typed NVarChar parameter matches the template name column without
                    ' relying on inferred types.
                    cmd.Parameters.Add("@name", SqlDbType.NVarChar).Value = selName

                    ' ExecuteScalar returns the first column of the first row; a null or non-byte
                    ' result becomes Nothing and the method exits, leaving BarcodeFile unchanged.
                    Dim bin = TryCast(cmd.ExecuteScalar(), Byte())
                    If bin Is Nothing OrElse bin.Length = 0 Then
                        Exit Sub
                    End If

                    ' Binary ► object
                    Using ms As New MemoryStream(bin)
                        Dim fmt As New BinaryFormatter()
                        ' Type resolution during deserialization goes through TemplateBinder.
                        fmt.Binder = New BarcodeConfigurations.TemplateBinder()
                        ' If the stream holds another type, the cast gives Nothing and the current
                        ' configuration is kept.
                        Dim cfg = TryCast(fmt.Deserialize(ms), BarcodeConfigurations.barcode_configurations)
                        If cfg Is Nothing Then Exit Sub

                        ' Save in global
                        BarcodeFile = cfg

                        ' Sync the printer combo with the template's printer
                        Dim selPrinter As String = If(BarcodeFile?.Printer_Name,
                                                  New System.Drawing.Printing.PrinterSettings().PrinterName)
                        ' A template with no Printer_Name falls back to the system default
                        ' printer.
                        ComboBox1.Text = selPrinter
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Errors are reported with the handler name, and BarcodeFile keeps its previous value.
            MsgBox("cmbDesign_SelectedIndexChanged: " & ex.Message)
        End Try
    End Sub

    Private Sub txt_barcode_TextChanged(sender As Object, e As EventArgs) Handles txt_barcode.TextChanged

    End Sub
End Class
