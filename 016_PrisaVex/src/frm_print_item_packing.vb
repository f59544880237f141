' Prints one packing sticker per qualifying row of the grid's bound list through a Crystal Reports
' document, and keeps a width and height in user settings. The print button asks for a printer,
' passes its name to SetDefaultPrinter, picks the report and its parameters from
' Print_Sticker_Type, and sends one job per item. The earlier default printer name is captured
' first and passed back at the end, after any exception has been logged. The Shown handler loads
' the saved size into the text boxes, and Button2 stores them again.
Imports System.Drawing.Printing

Public Class frm_print_item_packing
    ''' <summary>
    ''' Chooses which report file and which set of parameters the print button uses.
    ''' </summary>
    Enum Sticker_Type
        FullDetails
        Short_Details
    End Enum

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The two values become the integer width and height of a Size, and Save persists it so
        ' the next Shown event can read it back.
        My.Settings.packing_item_size = New Size(mycon.IsNull(txt_width.Text, 0), mycon.IsNull(txt_height.Text, 0))
        My.Settings.Save()
    End Sub


    Private Sub frm_print_item_packing_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Runs each time the form is shown, so unsaved edits to the boxes are replaced by the
        ' stored size.
        txt_width.Text = My.Settings.packing_item_size.Width
        txt_height.Text = My.Settings.packing_item_size.Height

    End Sub
    ''' <summary>
    ''' Short_Details unless a caller sets the property before the print button is pressed.
    ''' </summary>
    Property Print_Sticker_Type As Sticker_Type = Sticker_Type.Short_Details
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim defprintername As String
        ' A fresh PrinterSettings reports the current default printer, read before it is changed
        ' so the same name can be restored afterwards.
        Dim pdefsetting = New PrinterSettings()
        defprintername = pdefsetting.PrinterName
        Try

            Dim objReport As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim myprintdialog As New PrintDialog()
            myprintdialog.AllowSelection = True
            If myprintdialog.ShowDialog = DialogResult.OK Then
                SetDefaultPrinter(myprintdialog.PrinterSettings.PrinterName)


                Select Case Print_Sticker_Type
                    Case Sticker_Type.FullDetails

                        ' An .rpt file under Report_Path is loaded from a temporary copy; when it
                        ' is missing, the report class is used instead, replacing the object
                        ' created above.
                        Dim reportPath As String = mycon.con.Report_Path + "\rpt_print_full_details_sticker.rpt"
                        If Not IO.File.Exists(reportPath) Then
                            objReport = New rpt_print_full_details_sticker
                        Else
                            objReport.Load(reportPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                        End If
                        ' The grid must be bound to a list of PackingItems; any other source or no
                        ' source raises an exception that the Catch logs.
                        Dim lst As List(Of frm_subscription_today.PackingItems) = DataGridView1.DataSource
                        For Each item In lst

                            ''no data to print
                            If item.Data.Length > 5 Then
                                ' One report object serves all items, so the parameters are set
                                ' again before each print.
                                objReport.Refresh()
                                objReport.SetParameterValue("sticker_values", item.Data)
                                objReport.SetParameterValue("mobile", item.Mobile)
                                objReport.SetParameterValue("cust_name", item.ID & "-" & item.Cust_Name)
                                objReport.SetParameterValue("img", item.img)
                                objReport.SetParameterValue("city", item.city)
                                objReport.SetParameterValue("full_address", item.Full_Address)
                                objReport.SetParameterValue("package_name", item.package_name)
                                objReport.SetParameterValue("package_comment", item.package_comment)
                                ' These remaining parameters get fixed values: empty text, a
                                ' quantity of 1 and zeros.
                                objReport.SetParameterValue("item_name", "")
                                objReport.SetParameterValue("comment", "")

                                objReport.SetParameterValue("qty", 1)
                                objReport.SetParameterValue("category", 0)
                                objReport.SetParameterValue("calories", 0)
                                objReport.SetParameterValue("fat", 0)
                                objReport.SetParameterValue("carbs", 0)
                                objReport.SetParameterValue("protein", 0)
                                Dim pagesetting = New PageSettings(myprintdialog.PrinterSettings)
                                ' The paper keeps the printer's default width and height
                                ' (hundredths of an inch) under a custom name, with zero margins.
                                pagesetting.PaperSize = New PaperSize("newsize", myprintdialog.PrinterSettings.DefaultPageSettings.PaperSize.Width, myprintdialog.PrinterSettings.DefaultPageSettings.PaperSize.Height)
                                pagesetting.Margins = New Printing.Margins(0, 0, 0, 0)
                                objReport.PrintOptions.CopyFrom(myprintdialog.PrinterSettings, pagesetting)
                                RichTextBox1.AppendText("Printer Name:" & myprintdialog.PrinterSettings.PrinterName)
                                ' One copy, not collated; start and end page 0 print all pages.
                                objReport.PrintToPrinter(1, False, 0, 0)
                            End If
                        Next
                    Case Sticker_Type.Short_Details
                        Dim reportPath As String = mycon.con.Report_Path + "\rpt_print_packing_items.rpt"
                        If Not IO.File.Exists(reportPath) Then
                            objReport = New rpt_print_packing_items
                        Else
                            objReport.Load(reportPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                        End If
                        Dim lst As List(Of frm_subscription_today.PackingItems) = DataGridView1.DataSource
                        For Each item In lst

                            ''no data to print
                            If item.Data.Length > 5 Then
                                objReport.Refresh()
                                objReport.SetParameterValue("sticker_values", item.Data)
                                Dim pagesetting = New PageSettings(myprintdialog.PrinterSettings)
                                pagesetting.PaperSize = New PaperSize("newsize", myprintdialog.PrinterSettings.DefaultPageSettings.PaperSize.Width, myprintdialog.PrinterSettings.DefaultPageSettings.PaperSize.Height)
                                pagesetting.Margins = New Printing.Margins(0, 0, 0, 0)
                                ' This layout passes the settings directly to PrintToPrinter
                                ' instead of copying them into PrintOptions.
                                pagesetting.PrinterSettings.PrinterName = myprintdialog.PrinterSettings.PrinterName
                                objReport.PrintToPrinter(myprintdialog.PrinterSettings, pagesetting, False)
                            End If
                        Next

                End Select



            End If
        Catch ex As Exception
            ' An exception stops the remaining items; the message is logged and the method goes on
            ' to restore the default printer.
            RichTextBox1.AppendText("  Error " & ex.Message & vbCrLf)
        End Try
        SetDefaultPrinter(defprintername)

    End Sub
    ''' <summary>
    ''' Completes after the given milliseconds without blocking the calling thread.
    ''' </summary>
    Private Async Function Wait(ms As Integer) As Task
        Await Task.Delay(ms)
    End Function

End Class
