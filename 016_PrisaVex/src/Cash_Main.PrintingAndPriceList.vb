' Prints and reprints sales receipts from the cash screen and manages which price list the screen
' uses. Print_Reprint branches on default_receipt_paper_size: "A4" loads a DataSet and renders it
' through a Crystal report in print_bill, while "Roll" loads a BillMasterModel and passes it
' through PrintBill to Code.PrintBill. Both paths first run the ZATCA QR resolver and abort the
' print when the result requires an artifact and did not succeed. Reprint_Screen feeds bill
' numbers into Print_Reprint, and Get_Printer_Name and Get_Selected_Bill_Language key off the same
' paper-size value. The SelectedPriceListCode setter stores the code in Selected_Price_List and
' then refreshes the shortcut panel on the UI thread.
Imports System.Data.SqlClient
Imports LanriDex
Imports System.Net.Http
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class Cash_Main
    Inherits MyFrmStyle

    ''' <summary>
    ''' Looks up the receiptNo for a bill by matching its bill number against either bill_no or
    ''' receiptNo on rows with status 'P'. A receiptNo match sorts ahead of a bill_no match, and
    ''' ties go to the newest stampdatetime. For example, if "105" equals bill_no on one row and
    ''' receiptNo on another, the second row's receiptNo is returned. Missing input, no row, a null
    ''' value or any exception all give "", and exceptions are traced rather than shown.
    ''' </summary>
    Private Function ResolvePosZatcaInvoiceNo(ByVal bill As LanriDex.BillMasterModel) As String
        Try
            ' Every link from model to BillNo is checked, so a partly built model yields ""
            ' instead of a NullReferenceException.
            If bill Is Nothing OrElse bill.Bill Is Nothing OrElse bill.Bill.BillNo Is Nothing Then Return ""
            Dim billNo As String = Convert.ToString(bill.Bill.BillNo).Trim()
            If String.IsNullOrWhiteSpace(billNo) Then Return ""

            Using cn As SqlConnection = Code.GetConnection(60)
                If cn Is Nothing Then Return ""
                Using cmd As New SqlCommand("
SELECT TOP 1 CONVERT(NVARCHAR(80), receiptNo) AS receipt_no
FROM dbo.Bill_Mast
WHERE status = 'P'
  AND (CONVERT(NVARCHAR(80), bill_no) = @bill_no OR CONVERT(NVARCHAR(80), receiptNo) = @bill_no)
  AND (@branch_code = N'' OR CONVERT(NVARCHAR(50), branch_code) = @branch_code)
ORDER BY CASE WHEN CONVERT(NVARCHAR(80), receiptNo) = @bill_no THEN 0 ELSE 1 END,
         stampdatetime DESC;", cn)
                    cmd.Parameters.Add("@bill_no", SqlDbType.NVarChar, 80).Value = billNo
                    ' A Nothing branch code becomes an empty string, and the query treats an empty
                    ' string as "any branch".
                    cmd.Parameters.Add("@branch_code", SqlDbType.NVarChar, 50).Value = If(Code.Branch_Code, "")
                    Dim obj As Object = cmd.ExecuteScalar()
                    ' ExecuteScalar returns Nothing when no row matches and DBNull when the
                    ' matched receiptNo is null; both map to "".
                    If obj Is Nothing OrElse obj Is DBNull.Value Then Return ""
                    Return Convert.ToString(obj).Trim()
                End Using
            End Using
        Catch ex As Exception
            TracePosStartup("ResolvePosZatcaInvoiceNo", "ERROR", ex.GetType().Name & ": " & ex.Message)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Trims and upper-cases the mode before comparing, and treats Nothing as empty, which is
    ''' False. For example, " sr " becomes "SR" and returns True, while "X" returns False.
    ''' </summary>
    Private Shared Function IsPaidCustomerPrintMode(ByVal submitMode As String) As Boolean
        Dim mode As String = If(submitMode, "").Trim().ToUpperInvariant()
        Select Case mode
            Case "P", "S", "SR", "R", "CR", "CN"
                Return True
            Case Else
                Return False
        End Select
    End Function


#Region "Day_End Modes"

    Sub CashCollection(bill As BillMasterModel)

        Try

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Dispatches on default_receipt_paper_size and opens its own connection for the load. True
    ''' only means the loader returned data and the print routine was called: the Boolean results of
    ''' print_bill and PrintBill are not checked here. Any other paper-size value returns False
    ''' without touching the database.
    ''' </summary>
    Function Print_Reprint(billno As String, countofcopy As Integer, Optional Loading_Printer As Boolean = False) As Boolean
        Try
            Select Case default_receipt_paper_size
                Case "A4"
                    Using cn As SqlConnection = Code.GetConnection(60)
                        If cn Is Nothing Then
                            Return False
                        End If

                        ' Call the repository to load dataset
                        Dim ds As DataSet = POSBillReader.GetPOSBillDataset(cn, billno, Code.Branch_Code)

                        ' Check if dataset is valid
                        If ds Is Nothing OrElse ds.Tables.Count = 0 Then
                            ' A null DataSet or one with no tables stops the A4 path before
                            ' print_bill, which indexes tables by name.
                            Return False
                        End If

                        ' Invoke original print logic
                        print_bill(ds, countofcopy, Loading_Printer)
                        ' print_bill disposes the DataSet it is given, so ds must not be used
                        ' after this call.
                        Return True
                    End Using
                Case "Roll"
                    Using cn As SqlConnection = Code.GetConnection(60)
                        If cn Is Nothing Then
                            Return False
                        End If

                        ' Load bill model
                        Dim BillModel As BillMasterModel = POSBillReader.FillBillModel(cn, billno, Code.Branch_Code)

                        ' A bill number that FillBillModel cannot load returns False, and nothing
                        ' is printed.
                        If BillModel Is Nothing Then
                            Return False
                        End If

                        ' Invoke new bill printing function
                        PrintBill(BillModel, countofcopy, Loading_Printer)
                        Return True
                    End Using
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            MsgBox("Print_Reprint: " & ex.Message, , , MsgBoxStyle.Critical)

            Return False
        End Try

    End Function
    ''' <summary>
    ''' Resolves the printer first and then applies the QR data to the model. If the resolver says
    ''' an artifact is required but it could not be produced, a warning is shown and nothing is
    ''' printed. Otherwise the result of Code.PrintBill is returned unchanged. Unlike print_bill,
    ''' this method does not check for an empty printer name.
    ''' </summary>
    Public Function PrintBill(ByVal billModel As BillMasterModel, ByVal countofcopy As Integer, Optional ByVal Loading_Printer As Boolean = False) As Boolean
        Try
            Dim Printer_name As String = Get_Printer_Name()
            Dim qrResult As ZatcaPrintQrResult = ZatcaPrintQrResolver.ApplyBillModelQr(billModel)
            If qrResult.RequiresArtifact AndAlso Not qrResult.Success Then
                MsgBox(qrResult.Message, , , MsgBoxStyle.Exclamation)
                Return False
            End If


            Return Code.PrintBill(billModel, countofcopy, Printer_name, SelectedReceiptLayOut, Loading_Printer)
        Catch ex As Exception
            MsgBox("PrintBill: " & ex.Message, MsgBoxStyle.Critical, "PrintBill")


            Return False
        End Try
    End Function
    ''' <summary>
    ''' Only the "A4" size does any work. Every other size skips the Select and returns True without
    ''' printing. The Finally block disposes the caller's DataSet and forces a garbage collection on
    ''' every exit, including early returns.
    ''' </summary>
    Public Function print_bill(ByVal dst_collect_order As DataSet, ByVal countofcopy As Integer, Optional ByVal Loading_Printer As Boolean = False) As Boolean
        Try
            Dim Printer_name As String = Get_Printer_Name()
            ' An empty printer name only blocks printing when Loading_Printer is False, because
            ' the Loading_Printer path never reaches PrintToPrinter.
            If mycon.IsNull(Printer_name, "").ToString = "" AndAlso Not Loading_Printer Then
                MsgBox("PrintBill: No printer selected!", "PrintBill", MsgBoxStyle.Critical)
                Return False
            End If
            Select Case default_receipt_paper_size
                Case "A4"
                    ' QR data is applied to each bill row before any report work starts. The first
                    ' row whose required artifact fails aborts the whole print, so the report is
                    ' never built.
                    For Each row As DataRow In dst_collect_order.Tables("bill").Rows
                        Dim qrA4 As ZatcaPrintQrResult = ZatcaPrintQrResolver.ApplyPosQr(row, Old_Program.frmfirst.lbl_companyname.Text, Code.Company_Vat_Ref, True)
                        If qrA4.RequiresArtifact AndAlso Not qrA4.Success Then
                            MsgBox(qrA4.Message, , , MsgBoxStyle.Exclamation)
                            Return False
                        End If
                    Next
                    Dim rpt As ReportDocument = Nothing
                    ' This line sits outside the inner Try. An empty "bill" table throws here, and
                    ' the outer handler shows the error and returns False.
                    Dim bill_no As String = dst_collect_order.Tables("bill").Rows(0).Item("bill_no").ToString
                    Try

                        ' Load the report
                        rpt = Get_Selected_Bill_Language()
                        ' Only writes parameter names to the console for diagnostics; it does not
                        ' change the report, and its own errors are swallowed after a message box.
                        PrintReportParameterNames(rpt)

                        ' Merge necessary tables
                        dst_collect_order.Tables("tran").Merge(dst_collect_order.Tables("package"), True)

                        ' Prepare logo
                        Dim logopath As String = If(mycon.IsNull(Code.get_system_parameter_value("showreceiptlogo"), "No") = "Yes", Code.company_logo_path, "")

                        ' Correct way to bind dataset
                        rpt.SetDataSource(dst_collect_order)

                        ' Assign individual datasets (if needed manually)
                        rpt.Database.Tables("bill").SetDataSource(dst_collect_order.Tables("bill"))
                        ' The main report's "bill" and "payment" tables are rebound explicitly
                        ' after SetDataSource, so each named report table points at the matching
                        ' DataSet table.
                        rpt.Database.Tables("payment").SetDataSource(dst_collect_order.Tables("payment"))


                        ' Binds a copy, so the shared Bill_header_footer table is not attached to
                        ' this report instance, which is disposed in the Finally below.
                        rpt.Database.Tables("bill_header").SetDataSource(Bill_header_footer.Copy)


                        ' Assign subreports
                        rpt.Subreports("transactions").SetDataSource(dst_collect_order.Tables("tran"))
                        ' By this point "package" rows have been merged into "tran" with
                        ' preserveChanges True, so the transactions subreport shows both sets of
                        ' rows. The collections subreport gets the same payment table as the main
                        ' report.
                        rpt.Subreports("collections").SetDataSource(dst_collect_order.Tables("payment"))

                        ' Assign parameters
                        rpt.SetParameterValue("curr", Code.Default_Currency_Decimal)
                        ' The logo path stays empty unless the system parameter "showreceiptlogo"
                        ' reads "Yes"; a null parameter value defaults to "No".
                        rpt.SetParameterValue("logo", logopath)

                        ' Each subreport has its own "curr" parameter, which is set by subreport
                        ' name; setting only the main report's value would leave these unset.
                        rpt.SetParameterValue("curr", Code.Default_Currency_Decimal, "collections")
                        rpt.SetParameterValue("curr", Code.Default_Currency_Decimal, "transactions")


                        ' With Loading_Printer True, the report is fully loaded and bound but
                        ' never sent to a printer, and the Finally blocks still dispose it.
                        If Not Loading_Printer Then
                            Dim setDefaultPaperSize As New Drawing.Printing.PrinterSettings
                            setDefaultPaperSize.PrinterName = Printer_name
                            ' CShort throws on a count above 32767, and the inner handler reports
                            ' it as a Crystal error.
                            setDefaultPaperSize.Copies = CShort(countofcopy)
                            setDefaultPaperSize.Collate = False


                            Dim pagesetup As New Drawing.Printing.PageSettings(setDefaultPaperSize)
                            pagesetup.Margins = New Drawing.Printing.Margins(0, 0, 0, 0)
                            ' The page keeps the printer's default paper dimensions under the name
                            ' "custom", with all four margins set to zero.
                            pagesetup.PaperSize = New Drawing.Printing.PaperSize("custom", setDefaultPaperSize.DefaultPageSettings.PaperSize.Width, setDefaultPaperSize.DefaultPageSettings.PaperSize.Height)


                            rpt.PrintToPrinter(setDefaultPaperSize, pagesetup, False)
                        End If
                    Catch ex As Exception
                        MsgBox("PrintBill Crystal: " & ex.Message, "PrintBill", MsgBoxStyle.Critical)
                        Return False
                    Finally
                        ' Runs on both success and failure. When Get_Selected_Bill_Language
                        ' returned Nothing, the first member access throws, that exception is
                        ' caught above, and this guard skips the Dispose.
                        If rpt IsNot Nothing Then rpt.Dispose()
                    End Try
                ' Other paper sizes fall through to Return True with nothing printed.
                Case Else

            End Select
            Return True
        Catch ex As Exception
            MsgBox("PrintBill: " & ex.Message, "PrintBill", MsgBoxStyle.Critical)
            Return False
        Finally
            ' The DataSet belongs to the caller but is disposed here on every exit path.
            dst_collect_order?.Dispose()
            GC.Collect()
        End Try
    End Function
    ''' <summary>
    ''' Walks the main report's parameter definitions and then each subreport's. Any exception,
    ''' including one from a Nothing report, is shown in a message box and not rethrown, so
    ''' print_bill keeps going.
    ''' </summary>
    Private Sub PrintReportParameterNames(rpt As ReportDocument)
        Try
            ' Print main report parameters
            Console.WriteLine("=== Main Report Parameters ===")
            For Each param As ParameterFieldDefinition In rpt.DataDefinition.ParameterFields
                Console.WriteLine("Parameter: " & param.Name & " (Main Report)")
            Next

            ' Print subreport parameters
            Console.WriteLine("=== Subreport Parameters ===")
            For Each subRpt As ReportDocument In rpt.Subreports
                Console.WriteLine("-- Subreport: " & subRpt.Name & " --")
                For Each param As ParameterFieldDefinition In subRpt.DataDefinition.ParameterFields
                    Console.WriteLine("Parameter: " & param.Name & " (Subreport)")
                Next
            Next
        Catch ex As Exception
            MsgBox("PrintReportParameterNames: " & ex.Message, "PrintReportParameterNames", MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub OpenCashDrawer()
        ' The drawer opens only when GetRights allows the Drawer right. Focus returns to the
        ' barcode box either way.
        If GetRights(Rights.Drawer, True) Then Open_Cash_Drawer()
        txtbarcode.Focus()
    End Sub

    ''' <summary>
    ''' Returns the highest bill_no for this branch among shifts whose shift_master row belongs to
    ''' this POS; ISNULL turns "no bills" into 0. For example, bills 101 and 102 on this POS and 150
    ''' on another POS give 102. Errors show a message and return 0, which callers read as "no
    ''' bill".
    ''' </summary>
    Public Function Get_Last_Bill() As Integer
        Try
            Dim Sql As String = "
            SELECT ISNULL(MAX(bill_no), 0)
            FROM bill_mast 
            WHERE branch_code = @branch_code 
              AND shift_id IN (
                  SELECT shiftid FROM shift_master WHERE pos_id = @pos_id
              )             
        "

            Using cn As SqlConnection = Code.GetConnection()
                Using cmd As New SqlCommand(Sql, cn)
                    cmd.Parameters.AddWithValue("@branch_code", Code.Branch_Code)
                    cmd.Parameters.AddWithValue("@pos_id", Code.pos_id)

                    Using ds As New DataSet()
                        Using da As New SqlDataAdapter(cmd)
                            da.Fill(ds)

                            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                                ' Val turns the scalar into a number, which is then converted to
                                ' the Integer return type.
                                Return Val(ds.Tables(0).Rows(0)(0))
                            End If
                        End Using
                    End Using
                End Using
            End Using

            Return 0
        Catch ex As Exception
            MsgBox("Get_Last_Bill: " & ex.Message, MsgBoxStyle.Critical, "Get_Last_Bill")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Reprints either the last bill or every ticked row in the selection dialog, one copy each,
    ''' through Print_Reprint. Nothing happens if the dialog is not confirmed with OK.
    ''' </summary>
    Public Sub Reprint_Screen()
        Try
            Using frm As New frm_reprint_selection
                If frm.ShowDialog() = DialogResult.OK Then
                    If frm.last_bill Then
                        Dim lastBillNo As Integer = Get_Last_Bill()
                        ' Zero comes both from "no bills" and from a failed lookup in
                        ' Get_Last_Bill, and both show the same message.
                        If lastBillNo > 0 Then
                            Print_Reprint(CStr(lastBillNo), 1)
                        Else
                            Code.MsgBox("No last bill found.", MsgBoxStyle.Information, , MsgBoxStyle.Exclamation)
                        End If
                        ' The last-bill choice ends here, so rows ticked in the grid are ignored.
                        Exit Sub
                    End If

                    If frm.DataGridView1.Rows.Count = 0 Then
                        Code.MsgBox("No bills available for reprint.", MsgBoxStyle.Information, , MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    For Each row As DataGridViewRow In frm.DataGridView1.Rows
                        ' Pumps UI messages between prints, so the screen keeps repainting during
                        ' a long reprint batch.
                        Application.DoEvents()
                        ' Rows whose "Select" cell is DBNull are skipped before CBool, which would
                        ' throw on DBNull.
                        If IsDBNull(row.Cells("Select").Value) = False AndAlso CBool(row.Cells("Select").Value) Then
                            ' CInt normalises the cell value to whole-number text. A null or
                            ' non-numeric bill_no throws, and the outer handler ends the whole
                            ' loop.
                            Print_Reprint(CStr(CInt(row.Cells("bill_no").Value)), 1)
                        End If
                    Next

                End If
            End Using

        Catch ex As Exception
            MsgBox("Reprint_Screen: " & ex.Message, "Reprint_Screen", MsgBoxStyle.Critical)
        Finally
            ' Focus goes back to the barcode box whether the reprint finished, was cancelled or
            ' failed.
            txtbarcode.Focus()
        End Try
    End Sub


    ''' <summary>
    ''' Plays the sound in Background mode, so the call returns at once without waiting for
    ''' playback.
    ''' </summary>
    Public Sub RUNSOUND()
        My.Computer.Audio.Play(My.Resources.ding, AudioPlayMode.Background)
    End Sub

    ' Updated Get_Printer_Name functionality
    Public Function Get_Printer_Name() As String
        ' Uses the same paper-size keys as Print_Reprint. Any other value gives an empty name,
        ' which print_bill rejects unless Loading_Printer is set.
        Select Case default_receipt_paper_size
            Case "A4"
                Return A4_Printer_name
            Case "Roll"
                Return Roll_Printer_name
            Case Else
                Return String.Empty ' Handle unexpected cases gracefully
        End Select
    End Function
    ''' <summary>
    ''' Picks the bill template from the paper size and SelectedReceiptLayOut.LangCode. An .rpt file
    ''' under Report_Path is loaded when it exists; otherwise the compiled report class is used.
    ''' Unknown language codes fall back to English. The chosen printer name is written into the
    ''' report's print options. An unknown paper size or any exception returns Nothing. The caller
    ''' owns the returned report and must dispose it, as print_bill does.
    ''' </summary>
    Public Function Get_Selected_Bill_Language() As ReportDocument
        Try
            Dim rpt As New ReportDocument
            Dim rpt_path As String

            Select Case default_receipt_paper_size
                Case "A4"
                    Select Case SelectedReceiptLayOut.LangCode
                        Case "en"
                            rpt_path = mycon.con().Report_Path & "\rpt_bill_a4_en.rpt"
                            If System.IO.File.Exists(rpt_path) Then
                                rpt.Load(rpt_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                            Else
                                ' The unused empty document is disposed before it is replaced with
                                ' the compiled report, so no Crystal resources are left behind.
                                rpt.Dispose()
                                rpt = New rpt_bill_a4_en()
                            End If
                            rpt.PrintOptions.PrinterName = A4_Printer_name
                            Return rpt
                        Case "ar"
                            rpt_path = mycon.con().Report_Path & "\rpt_bill_a4_ar.rpt"
                            If System.IO.File.Exists(rpt_path) Then
                                rpt.Load(rpt_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                            Else
                                rpt.Dispose()
                                rpt = New rpt_bill_a4_ar()
                            End If
                            rpt.PrintOptions.PrinterName = A4_Printer_name
                            Return rpt
                        Case Else
                            rpt_path = mycon.con().Report_Path & "\rpt_bill_a4_en.rpt"
                            If System.IO.File.Exists(rpt_path) Then
                                rpt.Load(rpt_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                            Else
                                rpt.Dispose()
                                rpt = New rpt_bill_a4_en()
                            End If
                            rpt.PrintOptions.PrinterName = A4_Printer_name
                            Return rpt
                    End Select

                Case "Roll"
                    Select Case SelectedReceiptLayOut.LangCode
                        Case "en"
                            rpt_path = mycon.con().Report_Path & "\rpt_bill_roll_en.rpt"
                            If System.IO.File.Exists(rpt_path) Then
                                rpt.Load(rpt_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                            Else
                                rpt.Dispose()
                                rpt = New rpt_bill_roll_en()
                            End If
                            rpt.PrintOptions.PrinterName = Roll_Printer_name
                            Return rpt

                        Case "ar"
                            rpt_path = mycon.con().Report_Path & "\rpt_bill_roll_ar.rpt"
                            If System.IO.File.Exists(rpt_path) Then
                                rpt.Load(rpt_path)
                            Else
                                rpt.Dispose()
                                rpt = New rpt_bill_roll_ar()
                            End If
                            rpt.PrintOptions.PrinterName = Roll_Printer_name
                            Return rpt

                        Case Else
                            rpt_path = mycon.con().Report_Path & "\rpt_bill_roll_en.rpt"
                            If System.IO.File.Exists(rpt_path) Then
                                rpt.Load(rpt_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                            Else
                                rpt.Dispose()
                                rpt = New rpt_bill_roll_en()
                            End If
                            rpt.PrintOptions.PrinterName = Roll_Printer_name
                            Return rpt
                    End Select

            End Select
            ' Reached only when the paper size matches neither "A4" nor "Roll"; the unused
            ' document is disposed and Nothing is returned below.
            rpt.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Opens the credit-customer dialog with the printer, shift and day-end mode it needs. It
    ''' refuses to open while shift_id is 0, playing the alert sound first if sound is enabled.
    ''' Focus always returns to the barcode box afterwards.
    ''' </summary>
    Public Sub Credit_Collection()

        Try
            If shift_id = 0 Then
                If sound Then RUNSOUND()

                MsgBox("Your shift is closed. Please restart PrisaVex to open a new shift!", "Add_Line", MsgBoxStyle.Critical)
                Exit Sub
            End If

            Using frmCrCustomer As New Frm_Cr_customer
                frmCrCustomer.cashscreen_handle = Me.Handle

                frmCrCustomer.printername = Get_Printer_Name()

                frmCrCustomer.shift_date = shift_date
                ' shift_id is passed to the dialog as text.
                frmCrCustomer.shift_id = CStr(shift_id)
                frmCrCustomer.Day_End_Mode = Day_End_Mode
                frmCrCustomer.ShowDialog()
            End Using
        Catch ex As Exception
            MsgBox("Credit_Collection: " & ex.Message, "Credit_Collection", MsgBoxStyle.Critical)
        Finally
            txtbarcode.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' Stores the code in Selected_Price_List.Code and then refreshes the shortcut panel. A setter
    ''' call from a worker thread is marshalled with Invoke, which waits until the UI refresh has
    ''' finished.
    ''' </summary>
    Public Property SelectedPriceListCode As String
        Get
            Return Selected_Price_List.Code
        End Get
        Set(value As String)
            Selected_Price_List.Code = value

            If Me.InvokeRequired Then
                Me.Invoke(Sub()
                              SetDefaultPriceListUI()
                          End Sub)
            Else
                SetDefaultPriceListUI()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pushes the current price-list code into the shortcut panel and redraws it. A blank or
    ''' whitespace code falls back to Default_Price_List_code. For example, "  " trims to empty, so
    ''' the default code is used. It does nothing if the panel does not exist yet.
    ''' </summary>
    Private Sub SetDefaultPriceListUI()
        Try
            If Usr_pos_shortcut1 Is Nothing Then Exit Sub

            Dim syncPriceCode As String = If(SelectedPriceListCode, String.Empty).Trim()
            If String.IsNullOrWhiteSpace(syncPriceCode) Then
                syncPriceCode = Convert.ToString(Default_Price_List_code)
            End If

            Usr_pos_shortcut1.price_list = syncPriceCode
            Usr_pos_shortcut1.ShowSingleSizeSalesPrice = True
            Usr_pos_shortcut1.Refresh()
        Catch ex As Exception
            MsgBox("SetDefaultPriceListUI: " & ex.Message, MsgBoxStyle.Critical, "SetDefaultPriceListUI")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the name of the first so_sales row with the given price_code. "ALL Prices" is
    ''' returned when there is no row, the name is null, or the query fails; a failure also shows a
    ''' message.
    ''' </summary>
    Public Function Get_Price_List_Name(ByVal price_code As String) As String
        Try
            Dim sql As String = "SELECT name FROM so_sales WHERE price_code = @price_code"
            Using cn As SqlConnection = Code.GetConnection(60)
                Using cmd As New SqlCommand(sql, cn)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@price_code", price_code)

                    Using dt As New DataTable()
                        Using da As New SqlDataAdapter(cmd)
                            da.Fill(dt)
                        End Using
                        If dt.Rows.Count > 0 Then
                            Return CStr(mycon.IsNull(dt.Rows(0)("name"), "ALL Prices"))
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Get_Price_List_Name: " & ex.Message, "Get_Price_List_Name", MsgBoxStyle.Critical)
        End Try
        Return "ALL Prices"
    End Function

    ''' <summary>
    ''' Resets Safed_time, shows the price-list picker, and applies the chosen list only when the
    ''' picker returns OK.
    ''' </summary>
    Sub Price_List_Screen()
        Try
            Safed_time = 0

            Using frm_select_price_list As New pop_select_price_list
                frm_select_price_list.selected_price = SelectedPriceListCode
                If frm_select_price_list.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Setting the property triggers the panel refresh at once, so the refresh sees
                    ' the new code while Name is still the old value.
                    SelectedPriceListCode = CStr(frm_select_price_list.ComboBox1.SelectedValue)
                    Selected_Price_List.Name = frm_select_price_list.ComboBox1.Text
                    Selected_Price_List.Code = CStr(frm_select_price_list.ComboBox1.SelectedValue)
                End If
            End Using
        Catch ex As Exception
            MsgBox("Price_List_Screen: " & ex.Message, "Price_List_Screen", MsgBoxStyle.Critical)
        Finally
            txtbarcode.Focus()
        End Try
    End Sub
End Class
