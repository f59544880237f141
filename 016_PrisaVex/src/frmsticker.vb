' Shows a Crystal report in CrystalReportViewer1 and offers several ways to print it. When the
' viewer's handle is created, the report's print options are set to a zero-margin sticker page on
' the POS printer. Button1 prints straight to that printer at the paper size from
' Get_Direct_Print. Button2 lets the user pick a printer, starting at the A4 printer, and uses
' that printer's default paper size. Button3 hands off to the viewer's own print command. Printer
' names are read from the first Posmaster row, with Nothing treated as empty.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms
Imports GreenTechDatabaseManager
Public Class frmsticker
    Public Property Thermall As Boolean = False
    ''' <summary>
    ''' ReportSource must already hold a ReportDocument when the handle is created. Otherwise the
    ''' setup throws, and the error is only shown in a message box.
    ''' </summary>
    Private Sub CrystalReportViewer1_HandleCreated(sender As Object, e As EventArgs) Handles CrystalReportViewer1.HandleCreated
        Try

            Dim CV As ReportDocument = CrystalReportViewer1.ReportSource
            Dim PSS As New Printing.PrinterSettings
            Dim PGS As New Printing.PageSettings(PSS)
            ' PaperSize width and height are in hundredths of an inch: a sticker 3 by 2 inches.
            PGS.PaperSize = New Printing.PaperSize("newsize", 300, 200)
            PGS.Margins = New Printing.Margins(0, 0, 0, 0)
            Dim PN As Object = IsNull(PosDataSet.Tables("Posmaster").Rows(0).Item("printer_name"), "")
            PGS.PrinterSettings.PrinterName = PN
            ' Separating the report's page size from the printer's paper lets the custom 300 by
            ' 200 size apply instead of the printer's default.
            CV.PrintOptions.DissociatePageSizeAndPrinterPaperSize = True
            CV.PrintOptions.CopyFrom(PSS, PGS)

            CrystalReportViewer1.ReuseParameterValuesOnRefresh = True


        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click

        Dim RP As GreenTechPrint.ReceiptPrint = Get_Direct_Print()
        RP.PrintMode = GreenTechPrint.ReceiptPrint.Print_Mode.Print_to_printer
        Dim PSS As New Printing.PrinterSettings
        PSS.Copies = 1
        Dim PGS As New Printing.PageSettings(PSS)
        ' Width and height come from the ReceiptPrint returned by Get_Direct_Print, and no dialog
        ' is shown before printing.
        PGS.PaperSize = New Printing.PaperSize("newsize", RP.ReportsPaperSize.Width, RP.ReportsPaperSize.Height)
        PGS.Margins = New Printing.Margins(0, 0, 0, 0)
        Dim PN As Object = IsNull(PosDataSet.Tables("Posmaster").Rows(0).Item("printer_name"), "")
        PGS.PrinterSettings.PrinterName = PN

        Dim CV As ReportClass = CrystalReportViewer1.ReportSource

        CV.PrintToPrinter(PSS, PGS, False)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim PD As New PrintDialog
        Dim PN As Object = IsNull(PosDataSet.Tables("Posmaster").Rows(0).Item("a4_printer_name"), "")
        PD.PrinterSettings.PrinterName = PN
        If PD.ShowDialog = Windows.Forms.DialogResult.OK Then

            Dim PSS As New Printing.PrinterSettings
            PSS.Copies = 1
            Dim PGS As New Printing.PageSettings(PSS)
            ' The chosen printer's default paper size is used, with margins forced to zero.
            PGS.PaperSize = New Printing.PaperSize("newsize", PD.PrinterSettings.DefaultPageSettings.PaperSize.Width, PD.PrinterSettings.DefaultPageSettings.PaperSize.Height)
            PGS.Margins = New Printing.Margins(0, 0, 0, 0)
            PGS.PrinterSettings.PrinterName = PD.PrinterSettings.PrinterName

            Dim CV As ReportDocument = CrystalReportViewer1.ReportSource


            CV.PrintToPrinter(PSS, PGS, False)
        End If
    End Sub

    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs)
        Dim frm As New Form4()
        frm.Show()
    End Sub

    Private Sub Button3_Click_1(sender As Object, e As EventArgs) Handles Button3.Click
        CrystalReportViewer1.PrintReport()

    End Sub
End Class
