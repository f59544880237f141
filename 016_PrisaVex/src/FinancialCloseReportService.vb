' Builds a fiscal period's financial close report as a DataSet and either shows it in a dialog or
' writes it to Excel and PDF files through Excel automation. Validation issues are gathered first
' and handed to the repository, so the report data includes them. The Excel export writes one
' worksheet per DataTable. The PDF export reuses it: it writes a temporary workbook, reopens it in
' a second Excel instance and exports that as PDF. Each export starts and quits its own Excel
' process and releases its COM objects in Finally blocks.
Imports System.IO
Imports Microsoft.Office.Interop

Public Class FinancialCloseReportService
    Private ReadOnly _repository As New FinancialCloseRepository()
    Private ReadOnly _validation As New FinancialCloseValidationService()

    ''' <summary>
    ''' Validation runs only when the caller passes Nothing. An empty list is passed through
    ''' unchanged, so callers that already validated avoid a second run.
    ''' </summary>
    Public Function BuildCloseReportData(periodId As Integer, validationIssues As List(Of ValidationIssue)) As DataSet
        If validationIssues Is Nothing Then
            validationIssues = _validation.ValidatePeriod(periodId)
        End If

        Return _repository.BuildCloseReportData(periodId, validationIssues)
    End Function

    Public Sub OpenCloseReport(owner As System.Windows.Forms.IWin32Window, periodId As Integer, titleText As String)
        Dim validationIssues As List(Of ValidationIssue) = _validation.ValidatePeriod(periodId)
        Dim ds As DataSet = BuildCloseReportData(periodId, validationIssues)

        ' The dialog receives the two export methods as delegates, so exports started from the
        ' form run the same code as the auto-save path.
        Using frm As New frm_financial_close_report(
        ds,
        titleText,
        AddressOf ExportCloseReportExcel,
        AddressOf ExportCloseReportPdf)
            frm.ShowDialog(owner)
        End Using
    End Sub

    ''' <summary>
    ''' Returns the .xlsx path, or an empty string when there is no report data. The PDF is written
    ''' beside the .xlsx with the same base name.
    ''' </summary>
    Public Function AutoSaveCloseReportArtifacts(periodId As Integer, closeType As String) As String
        Dim validationIssues As List(Of ValidationIssue) = _validation.ValidatePeriod(periodId)
        Dim ds As DataSet = BuildCloseReportData(periodId, validationIssues)

        If ds Is Nothing OrElse ds.Tables.Count = 0 Then
            Return ""
        End If

        Dim periodInfo As FiscalPeriodInfo = _repository.LoadPeriod(periodId)
        ' Falls back to the numeric id when the period is not found, so period 12 gives "12".
        ' Spaces are stripped to keep the file name compact.
        Dim periodCode As String = If(periodInfo Is Nothing, periodId.ToString(), periodInfo.PeriodCode).Replace(" ", "")

        ' Nothing becomes "CLOSE". For example, "Year-End Close" becomes "Year_End_Close".
        Dim safeCloseType As String = If(closeType, "CLOSE").Replace(" ", "_").Replace("-", "_")
        ' The stamp has one-second resolution. Two runs for the same period and close type in the
        ' same second produce the same names, and the later export replaces the earlier files.
        Dim stamp As String = DateTime.Now.ToString("yyyyMMdd_HHmmss")

        Dim baseFileName As String = "FinancialClose_" & periodCode & "_" & safeCloseType & "_" & stamp
        Dim folder As String = GetAutoReportFolder()

        Dim excelPath As String = IO.Path.Combine(folder, baseFileName & ".xlsx")
        Dim pdfPath As String = IO.Path.Combine(folder, baseFileName & ".pdf")

        ExportCloseReportExcel(ds, excelPath)
        ExportCloseReportPdf(ds, pdfPath)

        Return excelPath
    End Function

    Public Sub ExportCloseReportExcel(ds As DataSet, filePath As String)
        If ds Is Nothing OrElse ds.Tables.Count = 0 Then Return

        Dim xlApp As Excel.Application = Nothing
        Dim xlWb As Excel.Workbook = Nothing

        Try
            xlApp = New Excel.Application()
            xlApp.DisplayAlerts = False

            xlWb = xlApp.Workbooks.Add()

            ' Make sheet count match DataSet table count
            Dim sheetIndex As Integer = 1
            For Each dt As DataTable In ds.Tables
                Dim xlSheet As Excel.Worksheet
                ' Workbooks.Add supplies default sheets. These are reused by position, and new
                ' sheets are appended after the last one once the tables outnumber them.
                If sheetIndex <= xlWb.Worksheets.Count Then
                    xlSheet = CType(xlWb.Worksheets(sheetIndex), Excel.Worksheet)
                Else
                    xlSheet = CType(xlWb.Worksheets.Add(After:=xlWb.Worksheets(xlWb.Worksheets.Count)), Excel.Worksheet)
                End If

                xlSheet.Name = SafeSheetName(dt.TableName, sheetIndex)
                WriteDataTableToWorksheet(xlSheet, dt)

                ' Releasing each sheet reference inside the loop keeps stray COM references from
                ' keeping the Excel process alive after Quit.
                If Runtime.InteropServices.Marshal.IsComObject(xlSheet) Then Runtime.InteropServices.Marshal.ReleaseComObject(xlSheet)
                sheetIndex += 1
            Next

            ' The existing file is deleted first, so SaveAs writes a fresh file with alerts
            ' suppressed.
            If IO.File.Exists(filePath) Then
                IO.File.Delete(filePath)
            End If

            xlWb.SaveAs(filePath, Excel.XlFileFormat.xlOpenXMLWorkbook)

        Finally
            If xlWb IsNot Nothing Then
                xlWb.Close(SaveChanges:=False)
                If Runtime.InteropServices.Marshal.IsComObject(xlWb) Then Runtime.InteropServices.Marshal.ReleaseComObject(xlWb)
            End If

            If xlApp IsNot Nothing Then
                xlApp.Quit()
                If Runtime.InteropServices.Marshal.IsComObject(xlApp) Then Runtime.InteropServices.Marshal.ReleaseComObject(xlApp)
            End If
        End Try
    End Sub

    Public Sub ExportCloseReportPdf(ds As DataSet, filePath As String)
        If ds Is Nothing OrElse ds.Tables.Count = 0 Then Return

        ' A GUID name keeps concurrent PDF exports from sharing the same intermediate workbook.
        Dim tempXlsx As String = Path.Combine(Path.GetTempPath(), "FinancialClose_" & Guid.NewGuid().ToString("N") & ".xlsx")
        Dim xlApp As Excel.Application = Nothing
        Dim xlWb As Excel.Workbook = Nothing

        Try
            ' This call opens, saves and quits its own Excel instance before the second instance
            ' below opens the saved file.
            ExportCloseReportExcel(ds, tempXlsx)

            xlApp = New Excel.Application()
            xlApp.DisplayAlerts = False

            xlWb = xlApp.Workbooks.Open(tempXlsx)

            If IO.File.Exists(filePath) Then
                IO.File.Delete(filePath)
            End If

            xlWb.ExportAsFixedFormat(
                Type:=Excel.XlFixedFormatType.xlTypePDF,
                Filename:=filePath
            )

        Finally
            If xlWb IsNot Nothing Then
                xlWb.Close(SaveChanges:=False)
                If Runtime.InteropServices.Marshal.IsComObject(xlWb) Then Runtime.InteropServices.Marshal.ReleaseComObject(xlWb)
            End If

            If xlApp IsNot Nothing Then
                xlApp.Quit()
                If Runtime.InteropServices.Marshal.IsComObject(xlApp) Then Runtime.InteropServices.Marshal.ReleaseComObject(xlApp)
            End If

            ' Cleanup errors are swallowed here so they do not replace an export exception or turn
            ' a successful export into a failure.
            If IO.File.Exists(tempXlsx) Then
                Try
                    IO.File.Delete(tempXlsx)
                Catch
                    ' Ignore temp file cleanup failure
                End Try
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Headers go in row 1 and data starts in row 2. Each value is written as text through
    ''' Convert.ToString, so DBNull becomes an empty cell. Cells are set one at a time, which means
    ''' one COM call per cell.
    ''' </summary>
    Private Sub WriteDataTableToWorksheet(ws As Excel.Worksheet, dt As DataTable)
        Dim rowIndex As Integer = 1
        Dim colIndex As Integer = 1

        ' Headers
        For Each col As DataColumn In dt.Columns
            ws.Cells(rowIndex, colIndex) = col.ColumnName
            colIndex += 1
        Next

        ' Rows
        rowIndex = 2
        For Each row As DataRow In dt.Rows
            colIndex = 1
            For Each col As DataColumn In dt.Columns
                ws.Cells(rowIndex, colIndex) = Convert.ToString(row(col))
                colIndex += 1
            Next
            rowIndex += 1
        Next

        Dim rng As Excel.Range = ws.UsedRange
        rng.Columns.AutoFit()
        If Runtime.InteropServices.Marshal.IsComObject(rng) Then Runtime.InteropServices.Marshal.ReleaseComObject(rng)
    End Sub

    Private Function SafeSheetName(baseName As String, index As Integer) As String
        ' Invalid characters are replaced and the result is trimmed and cut to 31 characters. For
        ' example, "Issues: Open/Closed" becomes "Issues_ Open_Closed". A blank or Nothing name
        ' becomes "Sheet" plus the index.
        Dim cleanName As String = If(baseName, "Sheet" & index.ToString())
        Dim invalid As Char() = {":"c, "\"c, "/"c, "?"c, "*"c, "["c, "]"c}

        For Each ch As Char In invalid
            cleanName = cleanName.Replace(ch, "_"c)
        Next

        cleanName = cleanName.Trim()
        If cleanName.Length = 0 Then
            cleanName = "Sheet" & index.ToString()
        End If

        If cleanName.Length > 31 Then
            cleanName = cleanName.Substring(0, 31)
        End If

        Return cleanName
    End Function

    Private Function GetAutoReportFolder() As String
        ' The folder sits under the application's startup directory and is created on first use.
        Dim folder As String = Path.Combine(Application.StartupPath, "FinancialCloseReports")

        If Not Directory.Exists(folder) Then
            Directory.CreateDirectory(folder)
        End If

        Return folder
    End Function

End Class
