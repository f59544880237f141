' Prints shelf stickers for one item, in a small or a big layout, from a Crystal Reports template.
' The item is chosen in a barcode lookup dialog, and its selected row fills the code, name and
' barcode text boxes that both print handlers later read. Each print handler loads the report,
' asks for a printer, and switches the default printer to it while printing. It then sets the
' report parameters from the form, prints the requested copies and restores the earlier default
' printer.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports System.IO

Public Class frm_sub_print_shelf_sticker
    ''' <summary>
    ''' Only an OK result copies the current grid row's code, name and bar_code cells into the form,
    ''' so cancelling keeps the previous values. Any error, such as there being no current row, is
    ''' shown through Code.MsgBox.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try

            Dim HF2 As New Items_HelpBarcode(True, Nothing, False)
            HF2.Default_Price_List_code = Code.Default_Price_List_code
            HF2.BringToFront()
            HF2.TXTFIND.Focus()
            If HF2.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.txt_item_code.Text = HF2.DataGridView1.CurrentRow.Cells("code").Value
                Me.txt_item_name.Text = HF2.DataGridView1.CurrentRow.Cells("name").Value
                Dim bar_code As String = HF2.DataGridView1.CurrentRow.Cells("bar_code").Value
                Me.txt_barcode.Text = bar_code
                Dim c = FindItemDetails(bar_code)

            End If
        Catch ex As Exception
            Code.MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Holds the calories, protein, carbs and fat read for one barcode; FindItemDetails starts each
    ''' at zero.
    ''' </summary>
    Public Class ItemaloriesDetails
        Public Property Calories As Double
        Public Property Protein As Double
        Public Property Carbs As Double
        Public Property Fat As Double
    End Class
    ''' <summary>
    ''' Returns the values from the first sc_bar_code row whose bar_code matches. With no matching
    ''' row, all four values stay 0, and with duplicate rows, only the first is used. Any exception
    ''' is caught and Nothing is returned, so callers must allow for Nothing.
    ''' </summary>
    Function FindItemDetails(barcode As String) As ItemaloriesDetails
        Try
            Dim ItemaloriesDetails As New ItemaloriesDetails With {
            .Calories = 0, .Carbs = 0, .Fat = 0, .Protein = 0}
            Dim ScBarCodeCon As SqlConnection = Code.GetConnection(60)
            Dim SQL As String = "select * from sc_bar_code where bar_code=@bar_code"
            Dim cmd As New SqlCommand(SQL, ScBarCodeCon)
            ' A Nothing barcode is sent as an empty string, so the parameter always has a value.
            cmd.Parameters.AddWithValue("@bar_code", If(barcode, ""))
            Dim dt As New DataTable

            dt.Load(cmd.ExecuteReader)
            If dt.Rows.Count > 0 Then
                ItemaloriesDetails.Calories = mycon.IsNull(dt.Rows(0).Item("calories"), 0)
                ItemaloriesDetails.Carbs = mycon.IsNull(dt.Rows(0).Item("carbs"), 0)
                ItemaloriesDetails.Fat = mycon.IsNull(dt.Rows(0).Item("fat"), 0)
                ItemaloriesDetails.Protein = mycon.IsNull(dt.Rows(0).Item("protein"), 0)
            End If
            Return ItemaloriesDetails
        Catch ex As Exception

        End Try
        Return Nothing
    End Function
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Set before the dialog so the original default printer can be restored after printing.
        Dim defPrinter As String = Nothing
        Try
            Dim rptdoc As New ReportDocument
            ' A report file in the configured report folder takes precedence, and the compiled
            ' report class is used only when that file is absent.
            Dim r As String = mycon.con.Report_Path & "\rpt_print_item_shelf_sticker_small.rpt"
            If Not File.Exists(r) Then
                rptdoc = New rpt_print_item_shelf_sticker_small()
            Else
                rptdoc.Load(r, OpenReportMethod.OpenReportByTempCopy)
            End If

            Dim PrintDialog1 As New PrintDialog
            defPrinter = PrintDialog1.PrinterSettings.PrinterName
            If PrintDialog1.ShowDialog = DialogResult.OK Then

                ' Code.SetDefaultPrinter makes the chosen printer the default. The last line of
                ' this handler sets the saved printer back; it sits outside the Try, so it also
                ' runs after a printing error.
                Code.SetDefaultPrinter(PrintDialog1.PrinterSettings.PrinterName)
                ' The string returned for the barcode text becomes the img parameter.
                Dim BarCode As String = Code.GenerateBarcode(txt_barcode.Text, 130, 80)

                rptdoc.Refresh()
                rptdoc.SetParameterValue("img", BarCode)
                rptdoc.SetParameterValue("item_name", txt_item_name.Text)
                rptdoc.SetParameterValue("barcode", txt_barcode.Text)
                ' The comment, qty and category parameters are not read from the form; they are
                ' fixed to empty text and 0.
                rptdoc.SetParameterValue("comment", "")
                rptdoc.SetParameterValue("qty", 0)
                rptdoc.SetParameterValue("category", "")
                rptdoc.SetParameterValue("prodate", Format(dt_pro_date.Value, Code.GlobalDatedFromat))
                rptdoc.SetParameterValue("expdate", Format(dt_exp_date.Value, Code.GlobalDatedFromat))
                Dim ps As New PageSettings(PrintDialog1.PrinterSettings)

                ' Uses the printer's default paper width and height as a custom size with zero
                ' margins.
                ps.PaperSize = New PaperSize("newsize",
                       PrintDialog1.PrinterSettings.DefaultPageSettings.PaperSize.Width,
                       PrintDialog1.PrinterSettings.DefaultPageSettings.PaperSize.Height)
                ps.Margins = New Printing.Margins(0, 0, 0, 0)

                ps.PrinterSettings.PrinterName = PrintDialog1.PrinterSettings.PrinterName
                Dim countinue As Integer = 1
                ' mycon.IsNull receives 1 as the fallback for the count. The loop runs from 1 to
                ' c, so a count of 3 sends three print jobs, and 0 or less sends none.
                Dim c As Integer = mycon.IsNull(Me.txt_count.Text, 1)
                While countinue <= c
                    rptdoc.PrintToPrinter(ps.PrinterSettings, ps, False)
                    countinue = countinue + 1
                End While
                rptdoc.Dispose()
                Code.MsgBox("Document Printed", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            End If

        Catch ex As Exception

            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
        If Not IsNothing(defPrinter) Then Code.SetDefaultPrinter(defPrinter)

    End Sub

    ''' <summary>
    ''' Follows the same steps as Button1_Click but uses the big sticker file and its compiled
    ''' class, so changes to parameters or paper handling belong in both handlers.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim defPrinter As String = Nothing
        Try
            Dim rptdoc As New ReportDocument
            Dim r As String = mycon.con.Report_Path & "\rpt_print_item_shelf_sticker_big.rpt"
            If Not File.Exists(r) Then
                rptdoc = New rpt_print_item_shelf_sticker_big()
            Else
                rptdoc.Load(r, OpenReportMethod.OpenReportByTempCopy)
            End If

            Dim PrintDialog1 As New PrintDialog
            defPrinter = PrintDialog1.PrinterSettings.PrinterName
            If PrintDialog1.ShowDialog = DialogResult.OK Then

                Code.SetDefaultPrinter(PrintDialog1.PrinterSettings.PrinterName)
                Dim BarCode As String = Code.GenerateBarcode(txt_barcode.Text, 130, 80)

                rptdoc.Refresh()
                rptdoc.SetParameterValue("img", BarCode)
                rptdoc.SetParameterValue("item_name", txt_item_name.Text)
                rptdoc.SetParameterValue("barcode", txt_barcode.Text)
                rptdoc.SetParameterValue("comment", "")
                rptdoc.SetParameterValue("qty", 0)
                rptdoc.SetParameterValue("category", "")
                rptdoc.SetParameterValue("prodate", Format(dt_pro_date.Value, Code.GlobalDatedFromat))
                rptdoc.SetParameterValue("expdate", Format(dt_exp_date.Value, Code.GlobalDatedFromat))
                Dim ps As New PageSettings(PrintDialog1.PrinterSettings)

                ps.PaperSize = New PaperSize("newsize",
                       PrintDialog1.PrinterSettings.DefaultPageSettings.PaperSize.Width,
                       PrintDialog1.PrinterSettings.DefaultPageSettings.PaperSize.Height)
                ps.Margins = New Printing.Margins(0, 0, 0, 0)

                ps.PrinterSettings.PrinterName = PrintDialog1.PrinterSettings.PrinterName
                Dim countinue As Integer = 1
                Dim c As Integer = mycon.IsNull(Me.txt_count.Text, 1)
                While countinue <= c
                    rptdoc.PrintToPrinter(ps.PrinterSettings, ps, False)
                    countinue = countinue + 1
                End While
                rptdoc.Dispose()
                Code.MsgBox("Document Printed", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            End If

        Catch ex As Exception

            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
        If Not IsNothing(defPrinter) Then Code.SetDefaultPrinter(defPrinter)

    End Sub
End Class
