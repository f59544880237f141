Imports Microsoft.Office.Interop
Imports System.Reflection


''' <summary>
''' Each call starts its own Excel instance through Interop and closes it when done, except when an
''' export is left open for the user.
''' </summary>
Public Class My_DataTable_Extensions



#Region "Methods"

    ''' <summary>
    ''' Excel to Dataset converter 
    ''' </summary>
    ''' <param name="path">Path of the excel file</param>
    ''' <returns>Dataset from excel file</returns>
    Public Function Excel_To_Dataset(path As String) As DataSet

        Dim xlApp As Excel.Application = Nothing
        Dim xlWorkBook As Excel.Workbook = Nothing

        Dim ds As New DataSet

        Try
            'Start Excel and get Application object.
            xlApp = New Excel.Application
            xlWorkBook = xlApp.Workbooks.Open(path)

            'Get Workbook Data
            For Each xlWorkSheet As Excel.Worksheet In xlWorkBook.Worksheets

                Dim rowsCount As Int32 = xlWorkSheet.UsedRange.Rows.Count
                Dim colsCount As Int32 = xlWorkSheet.UsedRange.Columns.Count
                Dim dt As New DataTable

                'create dataset columns 
                Dim iStartRow As Integer = 1 'Start from row 2
                For iStartCol As Integer = 1 To colsCount
                    Dim col As String = xlWorkSheet.Cells(1, iStartCol).Text
                    ' A repeated header name makes Columns.Add throw, and the whole read then
                    ' returns Nothing. A blank header gets an automatic name.
                    dt.Columns.Add(col)
                    ' Data starts below the header row. If there are no columns, this loop never
                    ' runs and iStartRow stays at 1.
                    iStartRow = 2
                Next iStartCol

                'fill datatable with data
                For row As Integer = iStartRow To rowsCount
                    Dim drow As DataRow = dt.NewRow
                    For col As Integer = 1 To colsCount
                        ' DataRow columns are 0-based, while Excel cells are 1-based.
                        drow(col - 1) = xlWorkSheet.Cells(row, col).Text
                    Next
                    dt.Rows.Add(drow)
                Next

                'fill the dataset by the new created table
                ds.Tables.Add(dt)

            Next

            ' Close the workbook and Quit the Excel Application.
            xlWorkBook.Close()
            xlApp.Quit()

            'return dataset
            Return ds

        Catch ex As Exception
            If xlWorkBook IsNot Nothing Then
                ' Marking the workbook as saved lets Close run without a save prompt.
                xlWorkBook.Saved = True
                xlWorkBook.Close()
            End If
            If xlApp IsNot Nothing Then xlApp.Quit()
        End Try

    End Function


    ''' <summary>
    ''' Datatable Column cell format defination
    ''' </summary>
    ''' <param name="cl">Datatable column defination</param>
    ''' <returns>cell format string</returns>
    Public Function Get_Excel_Cell_Format(cl As DataColumn) As String

        ' Matches on the type name, so any type not listed here falls through to text.
        Select Case cl.DataType.Name

            Case "SByte", "Byte", "Int16", "Int32", "Int64", "Decimal", "Double", "Single"
                ' Shows three decimals, and # drops the leading zero: 12.5 shows as 12.500 and 0.5
                ' as .500.
                Return "#.000"

            Case "Char", "String"
                Return "@"


            Case "DateTime"
                Return "mm/dd/yyyy" '"yyyy/mm/dd" is more preferable

            Case Else
                Return "@" '@ = text

        End Select


    End Function


    ''' <summary>
    ''' Datatable to Excel converter
    ''' If Excel file path is provided then file is saved and excel is closed else excel file is opened in another window
    ''' </summary>
    ''' <param name="tbl">Datatable as source to export</param>
    ''' <param name="excelFilePath">if value is given then file is saved else visible excel is shown</param>
    Public Sub Dataset_To_Excel(tbl As DataTable, Optional excelFilePath As String = Nothing)

        Dim excelApp As Excel.Application = Nothing
        Try
            If tbl Is Nothing OrElse tbl.Columns.Count = 0 Then
                Throw New Exception("ExportToExcel: Null or empty input table!" & Chr(10))
            End If

            ' load excel, and create a new workbook
            excelApp = New Excel.Application
            excelApp.Workbooks.Add()

            'single worksheet
            Dim workSheet As Excel._Worksheet = excelApp.ActiveSheet

            'column headings
            For i As Integer = 1 To tbl.Columns.Count
                With DirectCast(workSheet.Cells(1, i), Excel.Range)
                    ' The header cell gets its column's format as well.
                    .NumberFormat = Get_Excel_Cell_Format(tbl.Columns(i - 1))
                    .Value = tbl.Columns(i - 1).ColumnName
                End With
            Next

            'rows
            For row As Integer = 2 To tbl.Rows.Count + 1
                For col As Integer = 1 To tbl.Columns.Count  'column
                    With DirectCast(workSheet.Cells(row, col), Excel.Range)
                        .NumberFormat = Get_Excel_Cell_Format(tbl.Columns(col - 1))
                        ' Sheet row 2 maps to table row 0, because row 1 holds the headers.
                        .Value = tbl.Rows(row - 2)(col - 1) 'we start from row 2 ( header) with 0 based arrays
                    End With
                Next
            Next

            If Not String.IsNullOrEmpty(excelFilePath) Then
                Try
                    ' xlOpenXMLWorkbook writes the .xlsx format.
                    workSheet.SaveAs(excelFilePath, Excel.XlFileFormat.xlOpenXMLWorkbook, Missing.Value, Missing.Value, Missing.Value, False)
                    excelApp.Quit()
                    MessageBox.Show("Excel file saved!")
                Catch ex As Exception
                    Throw New Exception("ExportToExcel: Excel file could not be saved! Check filepath." & Chr(10) + ex.Message)
                End Try
            Else    'no filepath is given
                ' With no path, Excel stays open and visible, and closing it is left to the user.
                excelApp.Visible = True
            End If
        Catch ex As Exception
            ' Every failure, including the checks above, is rethrown with the ExportToExcel
            ' prefix.
            If excelApp IsNot Nothing Then
                excelApp.DisplayAlerts = False
                excelApp.Quit()
            End If
            Throw New Exception("ExportToExcel: " & Chr(10) + ex.Message)
        End Try

    End Sub


#End Region

End Class
