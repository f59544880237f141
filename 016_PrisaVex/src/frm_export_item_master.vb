' Moves item data between Excel workbooks and ADO.NET tables through Office interop, running the
' work once the form is shown. The caller sets ProcessMode, filepath and, for export, dst_items
' before showing the form, then reads DialogResult and, for import, dst_. Import turns each
' worksheet into a table of text cells. Export writes one table to a new workbook. Both loops call
' DoEvents between cells so the cancel button can set goout, which each loop checks before
' quitting Excel and ending early.
Imports Microsoft.Office.Interop
Public Class frm_export_item_master

    Public Enum Process_Mode
        Export
        Import
    End Enum
    ''' <summary>
    ''' Chooses the branch taken in the Shown handler, so it must be set before the form is shown.
    ''' </summary>
    Public ProcessMode As Process_Mode
    ''' <summary>
    ''' Receives the import result and is reset to Nothing on each Shown, so it stays Nothing after
    ''' a failed or cancelled import.
    ''' </summary>
    Public dst_ As DataSet

    ''' <summary>
    ''' The export input; if it is Nothing or has no columns, Dataset_To_Excel throws and the Shown
    ''' handler reports the error and cancels.
    ''' </summary>
    Public dst_items As DataTable

    ''' <summary>
    ''' The source workbook for import; for export, the target file, where an empty value leaves the
    ''' new workbook open in Excel instead of saving it.
    ''' </summary>
    Public filepath As String

    Private goout As Boolean = False

    ''' <summary>
    ''' Builds one DataTable per worksheet, in sheet order, using row 1 as column names and each
    ''' cell's displayed Text as a string value, so numbers and dates arrive exactly as Excel
    ''' formats them.
    ''' </summary>
    Public Function Excel_To_Dataset() As DataSet
        Dim objExcel As Excel.Application = Nothing
        Dim wbExcel As Excel.Workbook = Nothing


        Dim dst As New DataSet

        Try

            objExcel = New Microsoft.Office.Interop.Excel.Application()
            wbExcel = objExcel.Workbooks.Open(filepath)

            For Each sheet As Excel.Worksheet In wbExcel.Worksheets
                Dim number_of_rows As Integer = sheet.UsedRange.Rows.Count
                Dim number_of_cols As Integer = sheet.UsedRange.Columns.Count
                Dim col_start As Integer = 1
                Dim tb As New DataTable

                For col As Integer = 1 To number_of_cols
                    Application.DoEvents()
                    Dim MyTableCol As String = sheet.Cells(1, col).Text
                    ' DataColumnCollection.Add names a blank header with a default name and throws
                    ' on a repeated header; that exception lands in the Catch below.
                    tb.Columns.Add(MyTableCol)
                    ' Setting this inside the loop skips the header row for data only when at
                    ' least one column was read.
                    col_start = 2

                    If goout Then
                        wbExcel.Close()
                        objExcel.Quit()
                        Return Nothing
                    End If
                Next
                ProgressBar1.Maximum = number_of_rows

                ProgressBar1.Value = 0

                ' For example, a used range of 5 rows by 3 columns gives 3 columns and 4 data rows
                ' (Excel rows 2 to 5); the bar, whose maximum is 5, stops at 4.
                For row As Integer = col_start To number_of_rows

                    Application.DoEvents()

                    Dim myrow As DataRow

                    myrow = tb.NewRow

                    For col As Integer = 1 To number_of_cols
                        Application.DoEvents()
                        ' Excel cells are 1-based while DataRow items are 0-based.
                        myrow(col - 1) = sheet.Cells(row, col).Text
                    Next
                    tb.Rows.Add(myrow)

                    Application.DoEvents()

                    ProgressBar1.Value += 1

                    If goout Then
                        wbExcel.Close()
                        objExcel.Quit()
                        Return Nothing
                    End If

                Next

                ' The sheet name is not kept; the DataSet assigns its own table name.
                dst.Tables.Add(tb)

            Next

            wbExcel.Close()
            objExcel.Quit()

            Return dst

        Catch ex As Exception
            If wbExcel IsNot Nothing Then
                ' Marking the workbook saved lets Close run without a save prompt.
                wbExcel.Saved = True
                wbExcel.Close()
            End If
            If objExcel IsNot Nothing Then
                objExcel.Quit()
            End If
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Picks the Excel number format for a column from its name first, then its type. Any name
    ''' containing "code", which covers "barcode" too, is forced to text, so an Int32 "ItemCode"
    ''' gets "@", while a Decimal "Price" gets "#.000" and shows 12.5 as 12.500.
    ''' </summary>
    Public Function Get_Excel_Cell_Format(cl As DataColumn) As String
        Dim col_name As String = cl.ColumnName.ToLower
        Dim col_type As String = cl.DataType.Name
        If col_name.Contains("barcode") _
            OrElse col_name.Contains("code") Then

            Return "@"
        End If

        Select Case col_type
            Case "SByte" _
                , "Byte" _
                , "Int16" _
                , "Int32" _
                , "Int64" _
                , "Decimal" _
                , "Double" _
                , "Single"

                Return "#.000"
            Case "Char" _
                , "String"

                Return "@"
            Case "DateTime"

                Return "mm/dd/yyyy"
            Case Else
                Return "@"
        End Select
    End Function

    ''' <summary>
    ''' Fills the active sheet of a new workbook: headings in row 1, then DataRow n in Excel row n +
    ''' 2. It returns False only when cancelled. Errors thrown here, including the validation below,
    ''' reach the caller.
    ''' </summary>
    Public Function Dataset_To_Excel(tbl As DataTable) As Boolean
        ' validating
        If tbl Is Nothing OrElse tbl.Columns.Count = 0 Then

            Throw New Exception("ExportToExcel: Null or empty input table!")

        End If

        ' load excel, and create a new workbook
        Dim excelApp As New Excel.Application()
        Dim excelBook As Excel.Workbook = excelApp.Workbooks.Add()

        ' single worksheet
        Dim excelWorksheet As Excel.Worksheet = CType(excelApp.ActiveSheet, Excel.Worksheet)
        excelWorksheet.Name = tbl.TableName

        ' column headings

        Dim j As Integer = tbl.Columns.Count
        Dim i As Integer
        For i = 1 To j


            Application.DoEvents()

            If goout Then
                excelApp.Quit()
                Return False
            End If
            Dim r As Excel.Range
            r = CType(excelWorksheet.Cells(1, i), Excel.Range)

            r.NumberFormat = Get_Excel_Cell_Format(tbl.Columns(i - 1))
            r.Value = tbl.Columns(i - 1).ColumnName

        Next

        ' rows

        If Not ProgressBar1 Is Nothing Then
            ProgressBar1.Maximum = tbl.Rows.Count
            ProgressBar1.Value = 0

        End If

        ' With 3 rows, i runs 2 to 4 and reads Rows(0) to Rows(2).
        For i = 2 To tbl.Rows.Count + 1

            Application.DoEvents()

            If goout Then
                excelApp.Quit()
                Return False
            End If

            ' column data
            For Col As Integer = 1 To tbl.Columns.Count

                Application.DoEvents()

                If goout Then
                    excelApp.Quit()
                    Return False
                End If

                Dim dc As DataColumn = tbl.Columns(Col - 1)

                Dim r As Excel.Range
                r = CType(excelWorksheet.Cells(i, Col), Excel.Range)
                Dim cellvalue = IsNull(tbl.Rows(i - 2)(Col - 1), "")


                If dc.ColumnName.ToLower.Contains("barcode") Then

                    r.NumberFormat = "@"
                    ' The leading apostrophe makes Excel keep the value as text, so long digit
                    ' strings are not turned into numbers; other "code" columns rely on the "@"
                    ' format alone.
                    r.Value = "'" & cellvalue.ToString

                Else
                    r.NumberFormat = Get_Excel_Cell_Format(dc)
                    r.Value = cellvalue
                End If



            Next
            Application.DoEvents()

            If Not ProgressBar1 Is Nothing Then
                ProgressBar1.Value += 1
            End If

        Next

        ' check fielpath
        If (Not String.IsNullOrEmpty(filepath)) Then
            Try
                ' The format follows the chosen name: .xls callers get the old format, others .xlsx.
                excelWorksheet.SaveAs(filepath, If(filepath.EndsWith(".xls", StringComparison.OrdinalIgnoreCase), Excel.XlFileFormat.xlExcel8, Excel.XlFileFormat.xlOpenXMLWorkbook))
                excelApp.Quit()
                Return True
            Catch ex As Exception
                Throw New Exception("ExportToExcel: Excel file could not be saved! Check filepath." & Environment.NewLine _
                                    & ex.Message)
            End Try
        Else    ' no filepath is given
            ' Excel stays running with the unsaved workbook for the user to handle.
            excelApp.Visible = True
            Return True
        End If
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Loops running under DoEvents see this flag on their next check and quit Excel.
        goout = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Running the work from Shown lets the form paint first; setting DialogResult on a modal form
    ''' then closes it.
    ''' </summary>
    Private Sub frm_export_item_master_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try

            dst_ = Nothing


            Select Case ProcessMode
                Case Process_Mode.Export

                    Me.Text = "Export Data To Excel Sheet"
                    ' As a dialog, the form writes dst_items to filepath and closes with OK only
                    ' once the file is written. Shown without a dialog, its caller writes it.
                    If Not Me.Modal OrElse Dataset_To_Excel(dst_items) Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Else
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    End If

                Case Process_Mode.Import
                    Me.Text = "Open Excel Sheet"

                    dst_ = Excel_To_Dataset()
                    ' OK is set even when the import returned Nothing after an error or a cancel,
                    ' so callers must check dst_ for Nothing.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Try
    End Sub


End Class
