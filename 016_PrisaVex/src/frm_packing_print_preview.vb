' Shows a filterable grid of order or item rows and prints one Crystal Reports sticker per row, or
' per unit of quantity. The caller sets ReportType and SelectedDataTable before the form is shown.
' The Shown handler builds the filter combo boxes, and every filter change calls Filter, which
' rewrites the RowFilter of the grid's DataView. For packing stickers, rows are first copied into
' Printable_Rows. PrintAsync then loads the matching report, sets its parameters row by row and
' prints after a printer dialog, pausing two seconds between jobs. It makes the chosen printer the
' Windows default for the run and restores the earlier default at the end.
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class frm_packing_print_preview
    ''' <summary>
    ''' Selects the layout, the filter columns and the print loop in both Filter and PrintAsync. The
    ''' numeric values are explicit, so a caller or setting that stores the number keeps its meaning
    ''' if members are reordered.
    ''' </summary>
    Public Enum _Report_Type
        Packing = 0
        Items = 1
        Items_Ver2 = 2
        FullDetailsSticker = 3
    End Enum
    ''' <summary>
    ''' Must be set before the form is shown, because the Shown handler and Filter branch on it
    ''' right away.
    ''' </summary>
    Public Property ReportType As _Report_Type
    ''' <summary>
    ''' Source rows for the grid. Filter binds the grid to this table's own DefaultView, so
    ''' filtering changes which rows that shared view exposes.
    ''' </summary>
    Public Property SelectedDataTable As DataTable
    ''' <summary>
    ''' Chooses the big packing layout in PrintAsync. Only the two print buttons set it.
    ''' </summary>
    Public Property BigSticker As Boolean = False
    ''' <summary>
    ''' Builds 3 by 2 inch, zero-margin page settings for the printer named in the first Posmaster
    ''' row. It then copies them into the report's print options.
    ''' </summary>
    Public Sub SetPrint_Size(ByVal cr As ReportDocument)
        Dim pg As PrinterSettings
        pg = New PrinterSettings()
        Dim pageSizeSettings As New PageSettings(pg)

        ' PaperSize width and height are in hundredths of an inch: a sticker 3 by 2 inches.
        pageSizeSettings.PaperSize = New PaperSize("newsize", 300, 200)
        pageSizeSettings.Margins = New Margins(0, 0, 0, 0)

        ' Reads only row 0 of Posmaster, so that table must have at least one row. IsNull supplies
        ' an empty fallback when the column holds no value.
        Dim prt_name = IsNull(PosDataSet.Tables("Posmaster").Rows(0).Item("printer_name"), "")
        pageSizeSettings.PrinterSettings.PrinterName = prt_name
        ' Keeps the report's own page size instead of replacing it with the printer's paper size
        ' when the settings are copied in.
        cr.PrintOptions.DissociatePageSizeAndPrinterPaperSize = True
        cr.PrintOptions.CopyFrom(pg, pageSizeSettings)
    End Sub

    ''' <summary>
    ''' Runs once the form is visible. It loads the saved sticker size for the Items and Packing
    ''' types, then fills each filter combo with the distinct values of one column.
    ''' </summary>
    Private Sub frm_packing_print_preview_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Select Case ReportType
            Case _Report_Type.Items
                txt_width.Text = My.Settings.barcode_sticker_size.Width
                txt_height.Text = My.Settings.barcode_sticker_size.Height
            Case _Report_Type.Packing
                txt_width.Text = My.Settings.packing_sticker_size.Width
                txt_height.Text = My.Settings.packing_sticker_size.Height
        End Select
        Try
            ' ToTable(True, columns) returns the distinct values of the column. The extra "Any"
            ' row is the sentinel that Filter treats as "no restriction". If SelectedDataTable
            ' lacks one of these columns, ToTable throws. The catch then shows the message, and
            ' the later combos and the Filter call are skipped.
            Dim duration_dt = SelectedDataTable.Copy().DefaultView.ToTable(True, {"delivery_time"})
            duration_dt.Rows.Add("Any")
            cmb_time.DataSource = duration_dt
            cmb_time.DisplayMember = "delivery_time"
            cmb_time.ValueMember = "delivery_time"
            ' Setting the selection raises the combo's change events, which already call Filter.
            ' The explicit Filter call at the end makes sure the grid is filtered once everything
            ' is bound.
            cmb_time.SelectedValue = "Any"


            Dim city_dt = SelectedDataTable.Copy().DefaultView.ToTable(True, {"city"})
            city_dt.Rows.Add("Any")
            cmb_city.DataSource = city_dt
            cmb_city.DisplayMember = "city"
            cmb_city.ValueMember = "city"
            cmb_city.SelectedValue = "Any"

            Dim city_dt_comment = SelectedDataTable.Copy().DefaultView.ToTable(True, {"package_comment"})
            city_dt_comment.Rows.Add("Any")
            cmb_comment.DataSource = city_dt_comment
            cmb_comment.DisplayMember = "package_comment"
            cmb_comment.ValueMember = "package_comment"
            cmb_comment.SelectedValue = "Any"


            Dim city_dt_package_name = SelectedDataTable.Copy().DefaultView.ToTable(True, {"package_name"})
            city_dt_package_name.Rows.Add("Any")
            cmb_package_name.DataSource = city_dt_package_name
            cmb_package_name.DisplayMember = "package_name"
            cmb_package_name.ValueMember = "package_name"
            cmb_package_name.SelectedValue = "Any"
            Filter()
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the width and height text boxes back into the user settings for the current report
    ''' type, then saves them. Other report types save nothing.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Select Case ReportType
            Case _Report_Type.Items
                My.Settings.barcode_sticker_size = New Size(IsNull(txt_width.Text, 0), IsNull(txt_height.Text, 0))
            Case _Report_Type.Packing
                My.Settings.packing_sticker_size = New Size(IsNull(txt_width.Text, 0), IsNull(txt_height.Text, 0))
        End Select

        My.Settings.Save()

    End Sub
    ''' <summary>
    ''' Rebuilds the DataView RowFilter from the search box and the combos. It is called on every
    ''' text or selection change, so it must stay cheap and must tolerate partly bound combos.
    ''' </summary>
    Sub Filter()
        Dim search As String
        Try
            DataGridView1.DataSource = SelectedDataTable.DefaultView
            ' Doubling single quotes keeps the text inside the quoted literal of the filter
            ' expression. For example, O'Neil becomes O''Neil, which matches the value O'Neil.
            Dim find = txt_find_by.Text.Replace("'", "''")
            Select Case ReportType
                Case _Report_Type.Packing, _Report_Type.Items_Ver2
                    ' The search text matches inside any of five columns. Each combo not set to
                    ' "Any" then adds an exact-match condition joined with "and". For example,
                    ' search text "55" with city "Cairo" keeps rows containing 55 in any of those
                    ' columns whose city is exactly Cairo.
                    search = "( MOBILE  like '%" & find & "%'  or google_map_address  like '%" & find & "%'   or CUST_NAME  like '%" & find & "%'   or city  like '%" & find & "%'   or Full_Address  like '%" & find & "%'  ) "
                    If cmb_city.Text <> "Any" Then
                        search &= " and city='" & cmb_city.Text.Replace("'", "''") & "' "
                    End If
                    If cmb_time.Text <> "Any" Then
                        search &= " and delivery_time='" & cmb_time.Text.Replace("'", "''") & "' "
                    End If
                    If cmb_comment.Text <> "Any" Then
                        search &= " and package_comment='" & cmb_comment.Text.Replace("'", "''") & "' "
                    End If
                    If cmb_package_name.Text <> "Any" Then
                        search &= " and package_name='" & cmb_package_name.Text.Replace("'", "''") & "' "
                    End If

                ' Item stickers are filtered by search text only. The combos are not used for this
                ' type.
                Case _Report_Type.Items
                    search = "( item_name  like '%" & find & "%'  or comment  like '%" & find & "%'   or category  like '%" & find & "%'   or descr  like '%" & find & "%'  ) "
            End Select

            ' The DataSource is accessed late-bound here. It works because the grid was bound to a
            ' DataView just above.
            DataGridView1.DataSource.RowFilter = search
            ' The label counts the rows the grid shows after the filter is applied.
            lbl_record_count.Text = DataGridView1.Rows.Count & " Records"
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub txt_find_by_TextChanged(sender As Object, e As EventArgs) Handles txt_find_by.TextChanged
        Filter()
    End Sub
    Private Sub cmb_city_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_city.SelectedIndexChanged
        Filter()
    End Sub
    Private Sub cmb_time_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_time.SelectedIndexChanged
        Filter()

    End Sub
    Private Sub cmb_city_TextChanged(sender As Object, e As EventArgs) Handles cmb_city.TextChanged
        Filter()
    End Sub
    Private Sub cmb_time_TextChanged(sender As Object, e As EventArgs) Handles cmb_time.TextChanged
        Filter()
    End Sub

    Private Sub cmb_package_name_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_package_name.SelectedIndexChanged
        Filter()
    End Sub

    Private Sub cmb_comment_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_comment.SelectedIndexChanged
        Filter()
    End Sub

    Private Sub cmb_package_name_TextChanged(sender As Object, e As EventArgs) Handles cmb_package_name.TextChanged
        Filter()
    End Sub

    Private Sub cmb_comment_TextChanged(sender As Object, e As EventArgs) Handles cmb_comment.TextChanged
        Filter()
    End Sub
    ''' <summary>
    ''' Rows the user has queued for packing printing. They are shown in dg_selected and created on
    ''' the first Button3 click.
    ''' </summary>
    Public Property Printable_Rows As New DataTable
    ''' <summary>
    ''' Adds the grid's selected rows to the print queue, skipping any ID already queued. Selecting
    ''' the same order twice therefore queues it once.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' On the first use, Copy followed by Rows.Clear gives an empty table with the same columns
        ' as SelectedDataTable, so ImportRow can accept its rows.
        If dg_selected.DataSource Is Nothing Then
            Printable_Rows = SelectedDataTable.Copy
            Printable_Rows.Rows.Clear()

        End If


        For Each row As DataGridViewRow In DataGridView1.SelectedRows
            ' The ID is compared as a quoted string. DataTable.Select converts the literal to the
            ' column's type for the comparison.
            Dim id_filter = "ID='" & row.Cells("id").Value & "'"
            Dim rw = Printable_Rows.Select(id_filter)
            If rw.Length = 0 Then
                ' row.Index is the row's position in the grid. The grid shows the DataView's rows
                ' in order, so the same index into the view's ToTable copy finds the same record.
                Printable_Rows.ImportRow(DirectCast(DataGridView1.DataSource, System.Data.DataView).ToTable().Rows.Item(row.Index))
            End If

        Next


        ' Marks the imported rows as unchanged so that later removals and AcceptChanges calls act
        ' on a clean table.
        Printable_Rows.AcceptChanges()

        dg_selected.DataSource = Printable_Rows
        lbl_printable.Text = dg_selected.Rows.Count
    End Sub

    ''' <summary>
    ''' Removes the highlighted rows from the print queue grid. AcceptChanges then commits the
    ''' removals in Printable_Rows, and the label shows the new queue size.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        For Each row As DataGridViewRow In dg_selected.SelectedRows
            dg_selected.Rows.Remove(row)
        Next
        Printable_Rows.AcceptChanges()

        DataGridView1.Refresh()
        lbl_printable.Text = dg_selected.Rows.Count
    End Sub

    ''' <summary>
    ''' Prints with the normal packing layout.
    ''' </summary>
    Private Sub Button1_ClickAsync(sender As Object, e As EventArgs) Handles Button1.Click
        BigSticker = False
        Call PrintAsync(sender, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' PrintAsync reads BigSticker before its first Await, since the print dialog is modal and runs
    ''' synchronously. Resetting the flag after the call returns therefore does not change the
    ''' layout already chosen.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        BigSticker = True
        Call PrintAsync(sender, New System.EventArgs())
        BigSticker = False

    End Sub
    ''' <summary>
    ''' Prints the stickers for the current ReportType. Each branch loads an external .rpt from
    ''' con.Report_Path when the file exists, or else uses the built-in report class. It then asks
    ''' for a printer and prints row by row, with two seconds between jobs.
    ''' </summary>
    Private Async Function PrintAsync(sender As Object, e As EventArgs) As Task
        ' Holds the default printer captured before the dialog, so the last line can make it the
        ' default again after printing.
        Dim current_printer As String
        Try
            ProgressBar1.Value = 0
            Select Case ReportType
                ' Packing prints the queued rows in dg_selected, not the filtered grid, with one
                ' sticker per row.
                Case _Report_Type.Packing
                    Dim dt = DirectCast(DataGridView1.DataSource, System.Data.DataView).ToTable()

                    Dim Report As New ReportDocument()
                    Dim path As String
                    If BigSticker = False Then
                        path = con.Report_Path & "\rpt_print_packing.rpt"
                        If Not IO.File.Exists(path) Then
                            Report = New rpt_print_packing
                        Else
                            ' OpenReportByTempCopy loads from a temporary copy of the file rather
                            ' than from the file itself.
                            Report.Load(path, OpenReportMethod.OpenReportByTempCopy)
                        End If
                    Else
                        path = con.Report_Path & "\rpt_print_packing_big.rpt"
                        If Not IO.File.Exists(path) Then
                            Report = New rpt_print_packing_big
                        Else
                            Report.Load(path, OpenReportMethod.OpenReportByTempCopy)
                        End If
                    End If

                    Dim printDig As PrintDialog
                    printDig = New PrintDialog()
                    ' A new PrintDialog starts on the current default printer, so this records the
                    ' default before the user changes it.
                    current_printer = printDig.PrinterSettings.PrinterName
                    If printDig.ShowDialog() = DialogResult.OK Then
                        ' Making the chosen printer the Windows default for the whole run. The
                        ' final line of the method switches it back.
                        Code.SetDefaultPrinter(printDig.PrinterSettings.PrinterName)
                        ProgressBar1.Maximum = dg_selected.Rows.Count
                        ProgressBar1.Value = 0

                        ' Uses the chosen printer's default paper size with zero margins. The same
                        ' settings are passed to every print call below.
                        Dim page_settings As New PageSettings(printDig.PrinterSettings)
                        page_settings.PaperSize = New PaperSize("newsize", printDig.PrinterSettings.DefaultPageSettings.PaperSize.Width, printDig.PrinterSettings.DefaultPageSettings.PaperSize.Height)
                        page_settings.Margins = New Margins(0, 0, 0, 0)
                        page_settings.PrinterSettings.PrinterName = printDig.PrinterSettings.PrinterName


                        Dim failed_rows As Integer = 0
                        For Each row As DataGridViewRow In dg_selected.Rows

                            ' Moves the progress bar before the row is tried, so it still advances
                            ' for rows that fail.
                            ProgressBar1.Value += 1

                            Try
                                Dim path_img = ""
                                ' A QR image is made only when the row has a map address.
                                ' Otherwise path_img stays empty, and that empty path is what the
                                ' report's img parameter receives.
                                If IsNull(row.Cells("google_map_address").Value, "") <> "" Then
                                    Try

                                        ' The image is named after the mobile number inside the
                                        ' application folder. Rows that share a mobile number write
                                        ' to the same file.
                                        path_img = IO.Path.Combine(Application.StartupPath, row.Cells("MOBILE").Value & ".jpg")

                                        Dim qrOptions As ZXing.QrCode.QrCodeEncodingOptions = New ZXing.QrCode.QrCodeEncodingOptions()
                                        With qrOptions
                                            .DisableECI = True
                                            .CharacterSet = "UTF-8"
                                            .Width = 600
                                            .Height = 600
                                        End With

                                        Dim writer As ZXing.BarcodeWriter = New ZXing.BarcodeWriter()
                                        writer.Options = qrOptions
                                        writer.Format = ZXing.BarcodeFormat.QR_CODE
                                        ' The map address is trimmed and encoded as a 600 by 600
                                        ' QR code in UTF-8. It is then saved to the per-mobile
                                        ' path, and each later row with the same mobile number
                                        ' replaces that file.
                                        Dim qr_bitmap As Bitmap = writer.Write(IsNull(row.Cells("google_map_address").Value, "NoData").Trim)
                                        qr_bitmap.Save(path_img)
                                    Catch ex As Exception
                                        ' A failed QR image is only logged, and the sticker is
                                        ' still printed with whatever path_img holds.
                                        RichTextBox1.AppendText(ex.Message)
                                    End Try

                                End If

                                Report.SetParameterValue("img", path_img)
                                ' The customer name parameter is prefixed with the row ID. For
                                ' example, ID 42 and name Sara give "42-Sara".
                                Report.SetParameterValue("cust_name", row.Cells("ID").Value & "-" & row.Cells("CUST_NAME").Value)

                                Report.SetParameterValue("mobile", IsNull(row.Cells("MOBILE").Value, ""))
                                Report.SetParameterValue("city", IsNull(row.Cells("city").Value, ""))
                                Report.SetParameterValue("full_address", IsNull(row.Cells("Full_Address").Value, ""))
                                Report.SetParameterValue("package_name", IsNull(row.Cells("package_name").Value, ""))
                                ' If setting the comment parameter throws, it is retried with an
                                ' empty value, so the sticker still prints.
                                Try
                                    Report.SetParameterValue("comment", IsNull(row.Cells("package_comment").Value, ""))

                                Catch ex As Exception

                                    Report.SetParameterValue("comment", "")
                                End Try

                                Report.PrintToPrinter(printDig.PrinterSettings, page_settings, False)

                                ' The two-second pause between jobs is awaited, so the form keeps
                                ' processing messages while it waits.
                                Await Wait(2000)
                            Catch ex As Exception
                                ' A failure in any step for a row counts that row as not printed.
                                ' The loop then moves on, and the count appears in the final
                                ' message.
                                failed_rows += 1
                                RichTextBox1.AppendText(ex.Message)
                            End Try
                        Next
                        Code.MsgBox(If(failed_rows = 0, "Finished Printing", "Finished Printing, " & failed_rows & " sticker(s) not printed"), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End If
                ' Full details stickers print every row of the filtered grid, repeating each one
                ' by its qty. This branch has no per-row catch, so the first error leaves the loop
                ' and goes to the outer handler.
                Case _Report_Type.FullDetailsSticker
                    Dim dt = DirectCast(DataGridView1.DataSource, System.Data.DataView).ToTable()

                    Dim Report As New ReportDocument()
                    Dim path = con.Report_Path & "\rpt_print_full_details_sticker.rpt"

                    If Not IO.File.Exists(path) Then
                        Report = New rpt_print_full_details_sticker
                    Else
                        Report.Load(path, OpenReportMethod.OpenReportByTempCopy)
                    End If

                    Dim printDig As PrintDialog
                    printDig = New PrintDialog()
                    current_printer = printDig.PrinterSettings.PrinterName

                    If printDig.ShowDialog() = DialogResult.OK Then
                        Code.SetDefaultPrinter(printDig.PrinterSettings.PrinterName)
                        ProgressBar1.Maximum = dt.Rows.Count
                        ProgressBar1.Value = 0
                        For Each row As DataRow In dt.Rows
                            ProgressBar1.Value += 1

                            Dim path_img = IO.Path.Combine(Application.StartupPath, row("MOBILE") & ".jpg")

                            Dim qrOptions As ZXing.QrCode.QrCodeEncodingOptions = New ZXing.QrCode.QrCodeEncodingOptions()
                            With qrOptions
                                .DisableECI = True
                                .CharacterSet = "UTF-8"
                                .Width = 600
                                .Height = 600
                            End With

                            Dim writer As ZXing.BarcodeWriter = New ZXing.BarcodeWriter()
                            writer.Options = qrOptions
                            writer.Format = ZXing.BarcodeFormat.QR_CODE
                            Dim qr_text As String = IsNull(row("google_map_address"), "NoData").Trim
                            ' An empty or blank address would give an empty QR payload, so the
                            ' text "NoData" is encoded instead.
                            If qr_text = "" Then qr_text = "NoData"
                            Dim qr_bitmap As Bitmap = writer.Write(qr_text)
                            qr_bitmap.Save(path_img)

                            Report.SetParameterValue("img", path_img)
                            Report.SetParameterValue("cust_name", row("ID") & "-" & row("CUST_NAME"))

                            Report.SetParameterValue("mobile", row("MOBILE"))
                            Report.SetParameterValue("city", row("city"))
                            Report.SetParameterValue("full_address", row("Full_Address"))
                            Report.SetParameterValue("package_name", IsNull(row("package_name"), ""))
                            Report.SetParameterValue("comment", IsNull(row("package_comment"), ""))

                            Report.SetParameterValue("item_name", IsNull(row("item_name"), ""))
                            Report.SetParameterValue("comment", IsNull(row("comment"), ""))
                            Report.SetParameterValue("qty", IsNull(row("qty"), 0))
                            Report.SetParameterValue("category", IsNull(row("category"), ""))
                            Report.SetParameterValue("calories", IsNull(row("calories"), 0))
                            Report.SetParameterValue("fat", IsNull(row("fat"), 0))
                            Report.SetParameterValue("carbs", IsNull(row("carbs"), 0))
                            Report.SetParameterValue("protein", IsNull(row("protein"), 0))
                            Report.SetParameterValue("descr", IsNull(row("descr"), ""))
                            Dim page_settings As New PageSettings(printDig.PrinterSettings)
                            page_settings.PaperSize = New PaperSize("newsize", printDig.PrinterSettings.DefaultPageSettings.PaperSize.Width, printDig.PrinterSettings.DefaultPageSettings.PaperSize.Height)
                            page_settings.Margins = New Margins(0, 0, 0, 0)
                            page_settings.PrinterSettings.PrinterName = printDig.PrinterSettings.PrinterName
                            ' A null qty prints once, and a qty of 0 or less prints nothing,
                            ' because the loop runs from 1 to qty. For example, qty 3 prints three
                            ' copies and waits six seconds in total.
                            For counter As Integer = 1 To IsNull(row("qty"), 1)
                                Report.PrintToPrinter(printDig.PrinterSettings, page_settings, False)
                                Await Wait(2000)

                            Next

                        Next
                    End If
                ' Item stickers print each filtered row qty times. Errors are caught and counted
                ' per row.
                Case _Report_Type.Items
                    Dim dt = DirectCast(DataGridView1.DataSource, System.Data.DataView).ToTable()
                    ' The sum of qty over the filtered rows is only written to the log. The
                    ' progress bar counts rows, not stickers.
                    Dim total_qty = dt.Compute("sum(qty)", "")
                    RichTextBox1.AppendText("Total Stickers:" & total_qty & vbCrLf)
                    ProgressBar1.Maximum = dt.Rows.Count
                    Dim Report As New ReportDocument()
                    Dim path = con.Report_Path & "\rpt_print_item_sticker.rpt"

                    If Not IO.File.Exists(path) Then
                        Report = New rpt_print_item_sticker
                    Else
                        Report.Load(path, OpenReportMethod.OpenReportByTempCopy)
                    End If

                    Dim printDig As PrintDialog
                    printDig = New PrintDialog()
                    current_printer = printDig.PrinterSettings.PrinterName

                    If printDig.ShowDialog() = DialogResult.OK Then
                        Code.SetDefaultPrinter(printDig.PrinterSettings.PrinterName)
                        Dim failed_rows As Integer = 0
                        For Each row As DataRow In dt.Rows
                            Try
                                ' Refresh is called before each row's parameters are set, so the
                                ' same report object is reused for every row.
                                Report.Refresh()
                                Report.SetParameterValue("item_name", IsNull(row("item_name"), ""))
                                Report.SetParameterValue("comment", IsNull(row("comment"), ""))
                                Report.SetParameterValue("qty", IsNull(row("qty"), 0))
                                Report.SetParameterValue("category", IsNull(row("category"), ""))
                                Report.SetParameterValue("calories", IsNull(row("calories"), 0))
                                Report.SetParameterValue("fat", IsNull(row("fat"), 0))
                                Report.SetParameterValue("carbs", IsNull(row("carbs"), 0))
                                Report.SetParameterValue("protein", IsNull(row("protein"), 0))
                                Report.SetParameterValue("descr", IsNull(row("descr"), ""))
                                Dim page_settings As New PageSettings(printDig.PrinterSettings)
                                page_settings.PaperSize = New PaperSize("newsize", printDig.PrinterSettings.DefaultPageSettings.PaperSize.Width, printDig.PrinterSettings.DefaultPageSettings.PaperSize.Height)
                                page_settings.Margins = New Margins(0, 0, 0, 0)
                                page_settings.PrinterSettings.PrinterName = printDig.PrinterSettings.PrinterName
                                For counter As Integer = 1 To IsNull(row("qty"), 1)
                                    Report.PrintToPrinter(printDig.PrinterSettings, page_settings, False)
                                    Await Wait(2000)
                                Next
                                ' DoEvents lets the form repaint and handle input between rows.
                                Application.DoEvents()
                                ProgressBar1.Value += 1
                            Catch ex As Exception
                                Application.DoEvents()
                                ' Still advances the progress bar for a failed row, so the bar
                                ' reaches its maximum at the end.
                                ProgressBar1.Value += 1
                                failed_rows += 1

                                RichTextBox1.AppendText(row("item_name") & " QTY: " & IsNull(row("qty"), 0) & "  Error " & ex.Message & vbCrLf)
                            End Try

                        Next
                        ' The report is disposed only after the loop. Disposal is skipped if the
                        ' dialog is cancelled or an exception reaches the outer catch.
                        Report.Dispose()
                        Code.MsgBox(If(failed_rows = 0, "All Document Printed", failed_rows & " row(s) not printed"), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End If
                ' Works like the Items branch on another report file, and also passes the customer
                ' code and name.
                Case _Report_Type.Items_Ver2
                    Dim dt = DirectCast(DataGridView1.DataSource, System.Data.DataView).ToTable()
                    Dim total_qty = dt.Compute("sum(qty)", "")
                    RichTextBox1.AppendText("Total Stickers:" & total_qty & vbCrLf)
                    ProgressBar1.Maximum = dt.Rows.Count
                    Dim Report As New ReportDocument()
                    Dim path = con.Report_Path & "\rpt_print_item_sticker_ver2.rpt"

                    If Not IO.File.Exists(path) Then
                        Report = New rpt_print_item_sticker_ver2
                    Else
                        Report.Load(path, OpenReportMethod.OpenReportByTempCopy)
                    End If

                    Dim printDig As PrintDialog
                    printDig = New PrintDialog()
                    current_printer = printDig.PrinterSettings.PrinterName

                    If printDig.ShowDialog() = DialogResult.OK Then
                        Code.SetDefaultPrinter(printDig.PrinterSettings.PrinterName)
                        Dim failed_rows As Integer = 0
                        For Each row As DataRow In dt.Rows
                            Try
                                Report.Refresh()
                                Report.SetParameterValue("item_name", IsNull(row("item_name"), ""))
                                Report.SetParameterValue("comment", IsNull(row("comment"), ""))
                                Report.SetParameterValue("qty", IsNull(row("qty"), 0))
                                Report.SetParameterValue("category", IsNull(row("category"), ""))
                                Report.SetParameterValue("calories", IsNull(row("calories"), 0))
                                Report.SetParameterValue("fat", IsNull(row("fat"), 0))
                                Report.SetParameterValue("carbs", IsNull(row("carbs"), 0))
                                Report.SetParameterValue("protein", IsNull(row("protein"), 0))
                                Report.SetParameterValue("descr", IsNull(row("descr"), ""))
                                ' The report parameter cust_ref is filled from the cust_code
                                ' column.
                                Report.SetParameterValue("cust_ref", IsNull(row("cust_code"), ""))
                                Report.SetParameterValue("cust_name", IsNull(row("cust_name"), ""))

                                Dim page_settings As New PageSettings(printDig.PrinterSettings)
                                page_settings.PaperSize = New PaperSize("newsize", printDig.PrinterSettings.DefaultPageSettings.PaperSize.Width, printDig.PrinterSettings.DefaultPageSettings.PaperSize.Height)
                                page_settings.Margins = New Margins(0, 0, 0, 0)
                                page_settings.PrinterSettings.PrinterName = printDig.PrinterSettings.PrinterName
                                For counter As Integer = 1 To IsNull(row("qty"), 1)
                                    Report.PrintToPrinter(printDig.PrinterSettings, page_settings, False)
                                    Await Wait(2000)
                                Next
                                Application.DoEvents()
                                ProgressBar1.Value += 1
                            Catch ex As Exception
                                Application.DoEvents()
                                ProgressBar1.Value += 1
                                failed_rows += 1
                                RichTextBox1.AppendText(row("item_name") & " QTY: " & IsNull(row("qty"), 0) & "  Error " & ex.Message & vbCrLf)
                            End Try

                        Next
                        Report.Dispose()
                        Code.MsgBox(If(failed_rows = 0, "All Document Printed", failed_rows & " row(s) not printed"), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End If
            End Select
        Catch ex As Exception
            ' An exception that escapes a branch, or any exception in the full details branch,
            ' ends the print run here. The default printer is still restored by the next line.
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
        ' Runs on success, on cancel and after errors. It puts back the default printer that was
        ' recorded before the dialog.
        Code.SetDefaultPrinter(current_printer)

    End Function
    ''' <summary>
    ''' A non-blocking delay. Task.Delay frees the UI thread instead of holding it the way
    ''' Thread.Sleep would.
    ''' </summary>
    Private Async Function Wait(ByVal ms As Integer) As Task
        Await Task.Delay(ms)
    End Function

End Class
