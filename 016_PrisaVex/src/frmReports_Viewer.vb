' Displays a Crystal report in a viewer form and prints it in one of three ways: directly to the
' receipt printer sized by Code.Get_Direct_Print, through a dialog preset to the A4 printer named
' in the Posmaster table, or through the viewer's own print command. Double-clicking a report
' object opens a related form. The form is picked first by the loaded report's resource name and
' then by the clicked object's name, and get_feild_value reads the neighbouring field values
' passed with the click. Callers set Thermall and Doc_type before showing the form: Thermall
' reveals the direct-print button and triggers thermal setup in Shown, and Doc_type selects the
' drill-down for reports not matched by name.
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports GreenTechPrint
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms

Public Class frmReports_Viewer

    ''' <summary>
    ''' Backing field, read by the Shown handler to decide whether the report is reconfigured
    ''' through Code.SetCrystalReport_as_Thermall.
    ''' </summary>
    Private _thermall As Boolean = False
    Public Property Thermall As Boolean
        Get
            Return _thermall
        End Get
        Set(ByVal value As Boolean)
            ' The field is stored before Button1 is touched because the next line reads the
            ' property back; setting False leaves Button1's current visibility unchanged.
            _thermall = value
            If value Then
                Button1.Visible = Thermall
            End If

        End Set
    End Property

    ''' <summary>
    ''' Read only in the Case Else branch of the double-click handler, where "IN" and "RV" are the
    ''' values with drill-down behaviour; any other value makes a double-click on an unlisted report
    ''' do nothing.
    ''' </summary>
    Public Property Doc_type As String

    Private Sub CrystalReportViewer1_HandleCreated(sender As Object, e As EventArgs) Handles CrystalReportViewer1.HandleCreated

    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        Try

            ' The receipt printer object supplies the paper width and height, which PaperSize
            ' takes in hundredths of an inch.
            Dim xPrinter As ReceiptPrint = Code.Get_Direct_Print()

            xPrinter.PrintMode = ReceiptPrint.Print_Mode.PrintDirect


            Dim uDefaultPrinter As New PrinterSettings()
            uDefaultPrinter.Copies = 1
            Dim yPrinter As New PageSettings(uDefaultPrinter)

            yPrinter.PaperSize = New PaperSize("newsize", xPrinter.ReportsPaperSize.Width, xPrinter.ReportsPaperSize.Height)
            yPrinter.Margins = New Margins(0, 0, 0, 0)
            ' Falls back to an empty name when the first Posmaster row has no printer_name; a
            ' missing table or row throws and ends in the message box below.
            Dim printer_name As Object = IsNull(PosDataSet.Tables("Posmaster").Rows(0)("printer_name"), "")
            ' The name is set through the page settings built from uDefaultPrinter, and both
            ' objects are then passed to PrintToPrinter.
            yPrinter.PrinterSettings.PrinterName = printer_name

            Dim cryRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument

            Dim reportSource = CrystalReportViewer1.ReportSource
            ' This cast needs the viewer's source to be a typed ReportClass; any other source
            ' throws and is reported through the message box.
            cryRpt = CType(reportSource, ReportClass)
            ' The final False asks Crystal to keep these page settings rather than reformat the
            ' report's own page setup.
            cryRpt.PrintToPrinter(uDefaultPrinter, yPrinter, False)
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try


    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim a4printer As New PrintDialog()
        ' Preselects the A4 printer stored in Posmaster so the dialog opens on it; the user may
        ' still pick another.
        Dim printer_name As Object = IsNull(PosDataSet.Tables("Posmaster").Rows(0)("a4_printer_name"), "")
        a4printer.PrinterSettings.PrinterName = printer_name

        If a4printer.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim uDefaultPrinter As New PrinterSettings()
            uDefaultPrinter.Copies = 1
            Dim yPrinter As New PageSettings(uDefaultPrinter)

            ' The paper size comes from whichever printer the user confirmed, not from the report,
            ' and margins are zeroed to match the direct-print path. This handler has no Try, so a
            ' failed cast or print raises out of the click.
            yPrinter.PaperSize = New PaperSize("newsize", a4printer.PrinterSettings.DefaultPageSettings.PaperSize.Width, a4printer.PrinterSettings.DefaultPageSettings.PaperSize.Height)
            yPrinter.Margins = New Margins(0, 0, 0, 0)
            yPrinter.PrinterSettings.PrinterName = a4printer.PrinterSettings.PrinterName



            Dim reportSource = CrystalReportViewer1.ReportSource
            ' Unlike the direct-print path, this accepts any ReportDocument source.
            Dim cryRpt As ReportDocument = CType(reportSource, ReportDocument)
            cryRpt.PrintToPrinter(uDefaultPrinter, yPrinter, False)

        End If
    End Sub

    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs)
        Dim fr As New Form4
        fr.Show()
    End Sub

    Private Sub Button3_Click_1(sender As Object, e As EventArgs) Handles Button3.Click
        ' Uses the viewer's built-in print dialog and settings, bypassing the Posmaster printer
        ' names.
        Me.CrystalReportViewer1.PrintReport()
    End Sub

    Private Sub CrystalReportViewer1_Drill(ByVal source As Object, ByVal e As CrystalDecisions.Windows.Forms.DrillEventArgs) Handles CrystalReportViewer1.Drill

    End Sub

    ''' <summary>
    ''' Returns the Text of the first object whose Name matches nm exactly. When nothing matches, or
    ''' e is Nothing and the loop throws, the function ends without a Return and yields Nothing.
    ''' </summary>
    Function get_feild_value(ByVal nm As String, ByVal e() As ObjectInfo) As Object
        Try
            For Each oe As ObjectInfo In e

                If oe.Name = nm Then
                    Return oe.Text
                End If
            Next
        Catch ex As Exception

        End Try

    End Function

    Private Sub CrystalReportViewer1_DoubleClickPage(sender As Object, e As CrystalDecisions.Windows.Forms.PageMouseEventArgs) Handles CrystalReportViewer1.DoubleClickPage
        Try
            ' Marks the double-click as consumed by this handler before any drill-down form is
            ' opened.
            e.Handled = True
            Dim cryRpt As ReportClass
            Dim reportSource = CrystalReportViewer1.ReportSource
            cryRpt = CType(reportSource, ReportClass)
            ' ResourceName identifies which embedded report is loaded, and the Arabic and English
            ' variants of a report share one branch. Any exception in the dispatch below ends in
            ' the outer Catch, which shows nothing.
            Select Case cryRpt.ResourceName
                Case "ItemSalesAnalysis_Report_ar.rpt", "ItemSalesAnalysis_Report_en.rpt", "ItemSalesAnalysis_Report_ar_barcode.rpt", "ItemSalesAnalysis_Report_en_barcode.rpt", "ItemSalesAnalysis_Report_ar_thermal.rpt", "ItemSalesAnalysis_Report_en_thermal.rpt"
                    Select Case e.ObjectInfo.Name
                        Case "DESCR1", "Text6", "itemcode1", "Barcode1"
                            Dim vitem_code, vitem_name As String
                            ' Sibling values are looked up by object name, so the item code is
                            ' found whichever of the four listed objects was clicked.
                            vitem_code = get_feild_value("itemcode1", e.ObjectInfos)
                            vitem_name = get_feild_value("DESCR1", e.ObjectInfos)
                            Dim frm As New frm_item_history
                            frm.Item_Code = vitem_code
                            frm.txt_item_name.Text = vitem_name
                            frm.WindowState = FormWindowState.Normal
                            frm.Show()
                            frm.BringToFront()
                            frm.Activate()
                    End Select
                Case "RPT_Daily_Sales_en.rpt", "RPT_Daily_Sales_ar.rpt"
                    Select Case e.ObjectInfo.Name
                        Case "shiftdate1", "Billno1"
                            Dim bill_no As String
                            bill_no = get_feild_value("Billno1", e.ObjectInfos)
                            Dim fr As New frmItemSalesAnalysis_Report
                            ' The Load handler is called directly because the form is never shown,
                            ' so its Load event would not fire before the fields are set.
                            fr.frmItemSalesAnalysis_Report_Load(sender, New EventArgs)
                            fr.txtbillNo.Text = bill_no
                            ' Clearing both date boxes leaves the bill number as the only filter,
                            ' e.g. clicking bill 1025 prints the item analysis for that bill
                            ' alone.
                            fr.MaskedTextBox1.Text = String.Empty
                            fr.MaskedTextBox2.Text = String.Empty
                            fr.ptnPrint_Click(Me, New EventArgs)

                    End Select
                Case "rpt_customer_outstanding_en.rpt", "rpt_customer_outstanding_ar.rpt", "rpt_supplier_outstanding_en.rpt", "rpt_supplier_outstanding_ar.rpt"
                    Select Case e.ObjectInfo.Name
                        Case "total1", "accref1", "accname1", "month31", "month61", "month91", "month121"

                            Dim acc_ref As String
                            Dim acc_name As String
                            acc_ref = get_feild_value("accref1", e.ObjectInfos)
                            acc_name = get_feild_value("accname1", e.ObjectInfos)
                            Dim fr As New frm_account_journal_summary_report

                            fr.From_ChartOfAccount = True
                            fr.Text = "Account Summary"
                            fr.FromOther_Form = True
                            fr.txt_code.Text = acc_ref
                            fr.txt_name.Text = acc_name
                            ' The summary covers the 60 days up to and including today.
                            fr.DateTimePicker1.Value = DateAdd(DateInterval.Day, -60, Date.Today)
                            fr.DateTimePicker2.Value = Date.Today
                            fr.txt_acc_ref.Text = acc_ref
                            fr.Show()
                            ' Load_report runs after Show, using the account reference copied into
                            ' txt_acc_ref.
                            fr.Load_report(fr.txt_acc_ref.Text)
                    End Select
                Case "rpt_non_zero_stock_en.rpt", "rpt_non_zero_stock_ar.rpt"
                    Select Case e.ObjectInfo.Name
                        Case "NAME1", "CURPRICE1"
                            Dim vitem_code As String
                            ' The item code is always read from code1, whether the name or the
                            ' price was clicked.
                            vitem_code = get_feild_value("code1", e.ObjectInfos)
                            Dim f As New Item_Master_prod
                            f.Show()
                            f.find_item_by_item_code(vitem_code, True)
                        Case "lastbuyprice1", "avgcost1", "buyprice1", "QTY1"
                            Try
                                Dim vitem_code, vitem_name As String
                                vitem_code = get_feild_value("code1", e.ObjectInfos)
                                vitem_name = get_feild_value("NAME1", e.ObjectInfos)
                                Dim frm As New frm_item_history
                                frm.Item_Code = vitem_code
                                frm.txt_item_name.Text = vitem_name
                                ' Opens the history with the purchase view selected, since the
                                ' clicked cost and quantity fields relate to buying.
                                frm.rd_purchase.Checked = True
                                frm.Show()
                            Catch ex As Exception
                                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            End Try
                    End Select
                Case "rpt_sales_summary_report_with_cost_ar.rpt", "rpt_sales_summary_report_with_cost_en.rpt"
                    Select Case e.ObjectInfo.Name
                        Case "docref1"
                            Dim fr As New frmItemSalesSummary
                            fr.LoadItemsByDocRef(e.ObjectInfo.Text)
                            fr.Show()
                    End Select
                Case "rpt_cl_new_patient_vs_invoice_wise_report_en.rpt", "rpt_cl_new_patient_vs_invoice_wise_report_ar.rpt"
                    Select Case e.ObjectInfo.Name
                        Case "DOCREF1"
                            Dim f As New frmSalesInvoice_Report
                            ' From and To both hold the clicked reference, so the invoice report
                            ' covers that single document in every status.
                            f.txtDocRefFrom.Text = e.ObjectInfo.Text
                            f.txtDocRefTo.Text = e.ObjectInfo.Text
                            f.Usr_document_status1.chk_all.Checked = True
                            f.btnPrint_Click(Me, New EventArgs)

                        Case "PatientCode1", "Patientname1"
                            Try
                                Dim f As New frm_dental_patient_historical
                                f.txt_code.Text = get_feild_value("PatientCode1", e.ObjectInfos)
                                f.Load_Patient_Info(f.txt_code.Text)
                                f.Show()
                            Catch ex As Exception
                                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            End Try
                    End Select
                Case "rpt_cl_DNA_report_en.rpt", "rpt_cl_DNA_report_ar.rpt"
                    Select Case e.ObjectInfo.Name
                        Case "patientcode1", "patientname1"
                            Try
                                Dim f As New frm_dental_patient_historical
                                ' The patient code is taken by position as the second passed
                                ' object, not by name; fewer than two objects throws and shows a
                                ' message.
                                f.txt_code.Text = e.ObjectInfos(1).Text
                                f.Load_Patient_Info(f.txt_code.Text)
                                f.Show()
                            Catch ex As Exception
                                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            End Try

                    End Select


                Case Else
                    Select Case Doc_type
                        Case "IN"
                            Select Case e.ObjectInfo.Name
                                Case "docref1"
                                    ' The clicked docref1 does not say what kind of document it
                                    ' is, so the loop finds the doctypename1 sibling and opens the
                                    ' matching form.
                                    For Each oe As ObjectInfo In e.ObjectInfos
                                        If oe.Name = "doctypename1" Then
                                            Select Case oe.Text
                                                Case "POS Invoice"

                                                    Dim FP As New frmBil_Report
                                                    ' As with the daily sales drill-down, Load is
                                                    ' invoked manually, and the date fields are blanked
                                                    ' so only the bill number filters the printed bill.
                                                    FP.frmBil_Report_Load(Me, New EventArgs)

                                                    FP.txtBillNo.Text = e.ObjectInfo.Text
                                                    FP.fromDate.Text = ""
                                                    FP.fromDate.MaskedTextBox1.Text = ""
                                                    FP.btnPrint_Click(Me, New EventArgs)


                                                Case "Sales Invoice"
                                                    Dim f As New SALES_INVOICE
                                                    f.Show()
                                                    f.LoadSalesInvoice(e.ObjectInfo.Text)
                                                Case "Sales Return"
                                                    Dim f As New frm_credit_note_deleted
                                                    f.Show()
                                                    f.load_document(e.ObjectInfo.Text)
                                            End Select
                                        End If


                                    Next

                            End Select
                        Case "RV"

                            Select Case e.ObjectInfo.Name
                                Case "payfordocref1"
                                    For Each oe As ObjectInfo In e.ObjectInfos
                                        If oe.Name = "getpaidamount1" Then
                                            ' Under implicit conversion the text is compared as a
                                            ' number, e.g. "-150" opens the credit note and "150"
                                            ' does not; non-numeric text throws into the outer
                                            ' Catch.
                                            If oe.Text < 0 Then
                                                Dim f As New frm_credit_note_deleted
                                                f.Show()
                                                f.load_document(e.ObjectInfo.Text)
                                                ' Exit Select leaves the enclosing Select on
                                                ' e.ObjectInfo.Name, so the sales invoice below is
                                                ' skipped once a credit note has opened.
                                                Exit Select

                                            End If

                                        End If
                                    Next
                                    ' Reached when no negative paid amount was found. Any clicked
                                    ' text other than "Credit" is treated as a sales invoice
                                    ' reference.
                                    If e.ObjectInfo.Text = "Credit" Then

                                    Else
                                        Dim f As New SALES_INVOICE
                                        f.Show()
                                        f.LoadSalesInvoice(e.ObjectInfo.Text)
                                    End If

                            End Select

                    End Select
            End Select

        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmReports_Viewer_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        If Thermall Then

            ' Runs on Shown rather than Load, after the caller has assigned both the report source
            ' and Thermall.
            Code.SetCrystalReport_as_Thermall(CrystalReportViewer1.ReportSource, 0)
            ' Keeps the current parameter values when the reconfigured report is refreshed,
            ' instead of prompting for them again.
            CrystalReportViewer1.ReuseParameterValuesOnRefresh = True
        End If
    End Sub


End Class
