' Prints a shelf label for one item using a Crystal Reports template. Button2 opens a barcode
' lookup dialog, copies the chosen item's code and name into the form, and fills the calorie,
' carbs, fat and protein fields through FindItemDetails. Button1 prints the label with the
' standard template and Button3 with the large one. Both take the printer chosen in a print
' dialog, make it the default while printing, then set the earlier default back. Changing the
' production date moves the expiry date to three days later.
Imports System.Drawing.Printing
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient


Public Class frm_sub_print_item_informations
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            ' The lookup dialog shares the form's default price list code. The selected grid row
            ' is read only after the dialog returns OK.
            Dim FRN As New Items_HelpBarcode(True, Nothing, False)
            FRN.Default_Price_List_code = Code.Default_Price_List_code
            FRN.BringToFront()
            FRN.TXTFIND.Focus()
            If FRN.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The four nutrient boxes are set to zero first, so values from a previously
                ' chosen item do not stay on screen if the lookup below fails.
                txt_calories.Text = 0
                txt_carbs.Text = 0
                txt_fat.Text = 0
                txt_protein.Text = 0
                Me.txt_item_code.Text = FRN.DataGridView1.CurrentRow.Cells("code").Value
                Me.txt_item_name.Text = FRN.DataGridView1.CurrentRow.Cells("name").Value
                Dim bar_code As String = FRN.DataGridView1.CurrentRow.Cells("bar_code").Value
                ' The barcode, not the item code, is the key for the nutrition lookup. If
                ' FindItemDetails fails it returns Nothing, and the property reads below then
                ' throw into this method's Catch.
                Dim ItemaloriesDetails As ItemaloriesDetails = FindItemDetails(bar_code)
                txt_calories.Text = ItemaloriesDetails.Calories
                txt_carbs.Text = ItemaloriesDetails.Carbs
                txt_fat.Text = ItemaloriesDetails.Fat
                txt_protein.Text = ItemaloriesDetails.Protein
            End If
        Catch ex As Exception
            Code.MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Holds the four nutrient amounts for one barcode. Every property starts at zero.
    ''' </summary>
    Public Class ItemaloriesDetails
        Public Property Calories As Double
        Public Property Protein As Double
        Public Property Carbs As Double
        Public Property Fat As Double

    End Class
    ''' <summary>
    ''' Returns zeros when no sc_bar_code row matches, and reads only the first row when several
    ''' match. If the query throws, the empty Catch ends the function without a return value, so the
    ''' caller gets Nothing.
    ''' </summary>
    Public Function FindItemDetails(barcode As String) As ItemaloriesDetails
        Try
            Dim CustomerPurchaseDetail = New ItemaloriesDetails

            With CustomerPurchaseDetail
                .Calories = 0
                .Carbs = 0
                .Fat = 0
                .Protein = 0
            End With


            Dim coninner = Code.GetConnection(60)
            Dim sqlQru = "select * from sc_bar_code where bar_code=@bar_code"
            Dim cmd = New SqlCommand(sqlQru, coninner)
            ' A Nothing barcode is sent as an empty string, so the parameter always has a value.
            cmd.Parameters.AddWithValue("@bar_code", If(barcode, ""))
            Dim dt = New DataTable
            dt.Load(cmd.ExecuteReader)
            If dt.Rows.Count > 0 Then
                With CustomerPurchaseDetail
                    ' Each column passes through mycon.IsNull with 0 as its fallback before it is
                    ' stored as a Double.
                    .Calories = mycon.IsNull(dt.Rows(0)("calories"), 0)
                    .Carbs = mycon.IsNull(dt.Rows(0)("carbs"), 0)
                    .Fat = mycon.IsNull(dt.Rows(0)("fat"), 0)
                    .Protein = mycon.IsNull(dt.Rows(0)("protein"), 0)
                End With
            End If

            Return CustomerPurchaseDetail
        Catch ex As Exception

        End Try
    End Function
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim PrinterName As String
        Try
            Dim rpt As ReportDocument
            rpt = New ReportDocument

            '''''''''''''''' GET THE REPORT FROM DIRECTORY
            Dim Path As String = mycon.con.Report_Path & "\rpt_print_item_information.rpt"
            If Not File.Exists(Path) Then
                rpt = New rpt_print_item_information
            Else
                ' Loading by temp copy opens a copy of the file, so the .rpt on disk is not held
                ' open while printing.
                rpt.Load(Path, OpenReportMethod.OpenReportByTempCopy)
            End If


            Dim pd As New PrintDialog
            ' Captured before the dialog opens, this holds the current default printer's name, so
            ' it can be restored at the end. If anything throws before this line, the name stays
            ' Nothing and no restore happens.
            PrinterName = pd.PrinterSettings.PrinterName
            If pd.ShowDialog = Windows.Forms.DialogResult.OK Then
                SetDefaultPrinter(pd.PrinterSettings.PrinterName)
                ' Refresh runs before the parameters are set, so the values assigned next are the
                ' ones printed.
                rpt.Refresh()

                rpt.SetParameterValue("item_name", txt_item_name.Text)
                ' The comment, qty and category parameters get fixed blank or zero values, because
                ' the form has no inputs for them.
                rpt.SetParameterValue("comment", "")
                rpt.SetParameterValue("qty", 0)
                rpt.SetParameterValue("category", "")
                rpt.SetParameterValue("calories", mycon.IsNull(txt_calories.Text, 0))
                rpt.SetParameterValue("fat", mycon.IsNull(txt_fat.Text, 0))
                rpt.SetParameterValue("carbs", mycon.IsNull(txt_carbs.Text, 0))
                rpt.SetParameterValue("protein", mycon.IsNull(txt_protein.Text, 0))

                rpt.SetParameterValue("prodate", Format(dt_pro_date.Value, Code.GlobalDatedFromat))
                rpt.SetParameterValue("expdate", Format(dt_exp_date.Value, Code.GlobalDatedFromat))


                Dim pages As New PageSettings(pd.PrinterSettings)
                ' The paper size is copied from the chosen printer's default page, and margins are
                ' zeroed so the label can use the full page.
                pages.PaperSize = New PaperSize("newsize", pd.PrinterSettings.DefaultPageSettings.PaperSize.Width, pd.PrinterSettings.DefaultPageSettings.PaperSize.Height)

                pages.Margins = New Margins(0, 0, 0, 0)
                pages.PrinterSettings.PrinterName = pd.PrinterSettings.PrinterName


                Dim count As Integer
                ' The copy count falls back to 1 through mycon.IsNull. A count of 0 or less skips
                ' the loop but still shows the printed message.
                count = mycon.IsNull(txt_count.Text, 1)
                For _i As Integer = 1 To count
                    rpt.PrintToPrinter(pages.PrinterSettings, pages, False)
                Next

                rpt.Dispose()
                Code.MsgBox("Document Printed", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

        ' This runs after the Try block, so the earlier default printer is restored whether
        ' printing succeeded, failed, or was cancelled.
        If Not IsNothing(PrinterName) Then

            SetDefaultPrinter(PrinterName)
        End If
    End Sub
    ''' <summary>
    ''' Does the same as Button1_Click but uses the large label template,
    ''' rpt_print_item_information_big.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim PrinterName As String
        Try
            Dim rpt As ReportDocument
            rpt = New ReportDocument

            '''''''''''''''' GET THE REPORT FROM DIRECTORY
            Dim Path As String = mycon.con.Report_Path & "\rpt_print_item_information_big.rpt"
            If Not File.Exists(Path) Then
                rpt = New rpt_print_item_information_big
            Else
                rpt.Load(Path, OpenReportMethod.OpenReportByTempCopy)
            End If


            Dim pd As New PrintDialog
            PrinterName = pd.PrinterSettings.PrinterName
            If pd.ShowDialog = Windows.Forms.DialogResult.OK Then
                SetDefaultPrinter(pd.PrinterSettings.PrinterName)
                rpt.Refresh()

                rpt.SetParameterValue("item_name", txt_item_name.Text)
                rpt.SetParameterValue("comment", "")
                rpt.SetParameterValue("qty", 0)
                rpt.SetParameterValue("category", "")
                rpt.SetParameterValue("calories", mycon.IsNull(txt_calories.Text, 0))
                rpt.SetParameterValue("fat", mycon.IsNull(txt_fat.Text, 0))
                rpt.SetParameterValue("carbs", mycon.IsNull(txt_carbs.Text, 0))
                rpt.SetParameterValue("protein", mycon.IsNull(txt_protein.Text, 0))
                rpt.SetParameterValue("prodate", Format(dt_pro_date.Value, Code.GlobalDatedFromat))
                rpt.SetParameterValue("expdate", Format(dt_exp_date.Value, Code.GlobalDatedFromat))


                Dim pages As New PageSettings(pd.PrinterSettings)
                pages.PaperSize = New PaperSize("newsize", pd.PrinterSettings.DefaultPageSettings.PaperSize.Width, pd.PrinterSettings.DefaultPageSettings.PaperSize.Height)

                pages.Margins = New Margins(0, 0, 0, 0)
                pages.PrinterSettings.PrinterName = pd.PrinterSettings.PrinterName


                Dim count As Integer
                count = mycon.IsNull(txt_count.Text, 1)
                For _i As Integer = 1 To count
                    rpt.PrintToPrinter(pages.PrinterSettings, pages, False)
                Next

                rpt.Dispose()
                Code.MsgBox("Document Printed", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

        If Not IsNothing(PrinterName) Then

            SetDefaultPrinter(PrinterName)
        End If
    End Sub

    Private Sub dt_pro_date_ValueChanged(sender As Object, e As EventArgs) Handles dt_pro_date.ValueChanged
        ' The minimum is set before the value, so the expiry date can never fall before
        ' production. For example, a production date of the 10th gives an expiry date of the 13th,
        ' which the user can still move later but not earlier than the 10th.
        dt_exp_date.MinDate = dt_pro_date.Value
        dt_exp_date.Value = DateAdd(DateInterval.Day, 3, dt_pro_date.Value)
    End Sub
End Class
