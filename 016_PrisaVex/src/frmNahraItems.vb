' Imports Nahra registry items from an Excel workbook, shows the registry table in a grid, and
' exports batch stock to a new workbook. Import hands the chosen file to LanriDex.NahraRepository,
' which parses and upserts it while reporting percentages to ProgressBar1. The grid then shows the
' parsed items. The form's Load fills DataGridView1 from nahraItemsDetail. ExportNahraStockToExcel
' queries stock per batch, writes one sheet with the Open XML SDK, and relies on CreateTypedCell
' to choose each cell's type from its column's .NET type.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Public Class frmNahraItems


    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        Try
            Using ofd As New OpenFileDialog()
                ofd.Filter = "Excel Files (*.xlsx)|*.xlsx"
                ofd.Title = "Select Nahra Excel file"
                If ofd.ShowDialog() <> DialogResult.OK Then Exit Sub

                Dim items = LanriDex.NahraRepository.LoadNahraListFromExcel(ofd.FileName)
                ' An empty or missing result resets the bar and stops before any upsert.
                If items Is Nothing OrElse items.Count = 0 Then
                    ProgressBar1.Value = 0
                    MsgBox("No rows found in selected Excel file.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = 100
                ProgressBar1.Value = 0

                ' The callback's value goes straight into ProgressBar1.Value with Maximum 100, so
                ' it must stay within 0–100. Anything outside that range throws, and the outer
                ' Catch reports it. InvokeRequired marshals the update onto the UI thread when the
                ' repository calls back from another thread.
                Dim affected = LanriDex.NahraRepository.UpsertNahraItems(items, Sub(pct)
                                                                                            If ProgressBar1.InvokeRequired Then
                                                                                                ProgressBar1.Invoke(New MethodInvoker(Sub() ProgressBar1.Value = pct))
                                                                                            Else
                                                                                                ProgressBar1.Value = pct
                                                                                            End If
                                                                                        End Sub)

                DataGridView1.AutoGenerateColumns = True
                ' After an import the grid shows the parsed list, not a fresh query of
                ' nahraItemsDetail.
                DataGridView1.DataSource = items

                MsgBox("Import completed. Rows affected: " & CStr(affected), Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            End Using
        Catch ex As Exception
            MsgBox("btnImport_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub LoadNahraItemsToGrid(dgv As DataGridView)
        Try
            Using cn = GetConnection(60)
                ' Without an open connection the grid is left as it was and no message is shown.
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Exit Sub

                Dim sql As String =
                "SELECT SR,
        DRUG_REGISTRATION_NUMBER,
        MEDICINE_NAME,
        STRENGTH,
        UNIT_OF_STRENGTH,
        PHARMACEUTICAL_FORM,
        PACK_SIZE,
        ROUTE_OF_ADMINISTRATION,
        METHOD_OF_SALE_SUPPLY,
        PRODUCT_TYPE,
        ACTIVE_SUBSTANCES,
        RETAIL_PRICE_BD,
        SHELF_LIFE_MONTHS,
        AGENT_NAME,
        MAH_CODE,
        MAH_NAME,
        BATCH_RELEASING_SITE_NAME,
        INVOICING_COMPANY_CODE,
        INVOICING_COMPANY_NAME_COUNTRY,
        STORAGE_CONDITIONS
 FROM nahraItemsDetail
 ORDER BY MEDICINE_NAME"

                Using da As New SqlDataAdapter(sql, cn)
                    Using dt As New DataTable()
                        da.SelectCommand.CommandTimeout = 0
                        da.Fill(dt)

                        dgv.AutoGenerateColumns = True
                        dgv.DataSource = dt

                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("LoadNahraItemsToGrid: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frmNahraItems_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadNahraItemsToGrid(DataGridView1)
    End Sub

    Public Shared Function ExportNahraStockToExcel(Optional pb As ProgressBar = Nothing) As Boolean
        Try
            Using cn = GetConnection(60)
                If cn Is Nothing Then Return False

                Dim dt As New DataTable()

                ' Rows appear only for items with a non-empty nahraCode that also matches a
                ' registry row, because of the inner joins. Expiry becomes ddMMyyyy text: day 7
                ' and month 9 are padded to "07" and "09" before the four-digit year. A NULL
                ' expiry becomes an empty string. Pack Quantity is always 0. Stock at or below
                ' zero is reported as 0. A missing registry retail price falls back to a TOP (1)
                ' 'RTL' price from so_sales_detail. A reorder level of 0 becomes NULL and ends up
                ' as an empty cell.
                Dim sql As String =
"
SELECT 
    UPPER(SC_MAST.nahraCode) AS DRN,

    sc_batch_item_master.batch_ref AS [Batch Number],

    ISNULL(
        RIGHT('0' + CAST(DAY(sc_batch_item_master.expire_date) AS VARCHAR(2)), 2) +
        RIGHT('0' + CAST(MONTH(sc_batch_item_master.expire_date) AS VARCHAR(2)), 2) +
        CAST(YEAR(sc_batch_item_master.expire_date) AS VARCHAR(4)),
        ''
    ) AS [Expiry Date],
    CAST(0 AS INT) AS [Pack Quantity],

    CASE 
        WHEN sc_batch_item_master.on_hand <= 0 THEN 0
        ELSE CAST(sc_batch_item_master.on_hand AS INT)
    END AS [Remaining Unit],

    ISNULL(
        nahraItemsDetail.RETAIL_PRICE_BD,
        (
            SELECT TOP (1) CAST(cur_price AS DECIMAL(18,3))
            FROM so_sales_detail
            WHERE item_code = sc_mast.code and   so_sales_detail.Price_Code='RTL')
    ) AS [Sales Price per Pack],

    NULLIF(CAST(SC_MAST.RE_ORD_LEVEL AS INT), 0) AS [Optimum Stock per Pack],

    '*' AS [Last Updated]

FROM sc_batch_item_master
INNER JOIN SC_MAST 
    ON sc_batch_item_master.item_code = SC_MAST.code
INNER JOIN nahraItemsDetail 
    ON SC_MAST.nahraCode = nahraItemsDetail.DRUG_REGISTRATION_NUMBER
WHERE 
    SC_MAST.nahraCode IS NOT NULL
    AND LEN(SC_MAST.nahraCode) > 0;


"

                Using cmd As New SqlCommand(sql, cn)
                    cmd.CommandTimeout = 0
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using

                ' The save dialog appears only when there is something to write.
                If dt.Rows.Count = 0 Then
                    MsgBox("No data to export.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False
                End If

                Using sfd As New SaveFileDialog()
                    sfd.Filter = "Excel Workbook (*.xlsx)|*.xlsx"
                    ' The default file name carries a timestamp, so repeated exports suggest
                    ' distinct names.
                    sfd.FileName = "NahraStock_" & DateTime.Now.ToString("yyyyMMdd_HHmmss") & ".xlsx"
                    If sfd.ShowDialog() <> DialogResult.OK Then Return False

                    If pb IsNot Nothing Then
                        pb.Minimum = 0
                        ' The bar's maximum equals the row count and is raised by one per data
                        ' row, so it ends exactly full.
                        pb.Maximum = dt.Rows.Count
                        pb.Value = 0
                        pb.Visible = True
                    End If

                    Using spreadsheet As SpreadsheetDocument =
                   SpreadsheetDocument.Create(sfd.FileName, SpreadsheetDocumentType.Workbook)

                        Dim wbPart = spreadsheet.AddWorkbookPart()
                        wbPart.Workbook = New Workbook()

                        Dim wsPart = wbPart.AddNewPart(Of WorksheetPart)()
                        Dim sheetData As New SheetData()
                        wsPart.Worksheet = New Worksheet(sheetData)

                        ' The Sheet entry ties the worksheet part into the workbook through the
                        ' relationship id from GetIdOfPart. Without it the sheet would not be
                        ' listed.
                        Dim sheetList As Sheets = wbPart.Workbook.AppendChild(New Sheets())
                        sheetList.Append(New Sheet() With {
                            .Id = wbPart.GetIdOfPart(wsPart),
                            .SheetId = 1UI,
                            .Name = "Nahra Stock"
                        })

                        ' Header texts are the SQL column aliases, such as "Batch Number".
                        Dim headerRow As New Row()
                        For Each col As DataColumn In dt.Columns
                            headerRow.Append(New Cell() With {
                                .DataType = CellValues.String,
                                .CellValue = New CellValue(col.ColumnName)
                            })
                        Next
                        sheetData.Append(headerRow)

                        For r = 0 To dt.Rows.Count - 1
                            Dim newRow As New Row()
                            For Each col As DataColumn In dt.Columns
                                ' Each value is typed from its DataTable column. The INT columns
                                ' become numeric cells and Expiry Date stays text.
                                newRow.Append(CreateTypedCell(dt.Rows(r)(col), col.DataType))
                            Next
                            sheetData.Append(newRow)

                            If pb IsNot Nothing Then pb.Value += 1
                        Next

                        ' The workbook is saved here. Disposing the document at End Using
                        ' completes the file.
                        wbPart.Workbook.Save()
                    End Using
                    MsgBox("Excel exported successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                    Return True
                End Using
            End Using
        Catch ex As Exception
            MsgBox("ExportNahraStockToExcel: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Maps a value to a cell by column type. Null or DBNull gives an empty cell. Integer and Long
    ''' become whole numbers. Decimal, Double and Single go through Decimal with the invariant
    ''' culture, so 1.5 is written "1.5" and never "1,5". Any other type falls through to trimmed
    ''' text.
    ''' </summary>
    Private Shared Function CreateTypedCell(value As Object, colType As Type) As Cell
        If value Is DBNull.Value OrElse value Is Nothing Then
            Return New Cell()
        End If
        If colType Is GetType(Integer) OrElse colType Is GetType(Long) Then
            Return New Cell With {
            .DataType = CellValues.Number,
            .CellValue = New CellValue(Convert.ToInt64(value).ToString())
        }
        ElseIf colType Is GetType(Decimal) OrElse colType Is GetType(Double) OrElse colType Is GetType(Single) Then
            Return New Cell With {
            .DataType = CellValues.Number,
            .CellValue = New CellValue(Convert.ToDecimal(value).ToString(Globalization.CultureInfo.InvariantCulture))
        }
        ElseIf colType Is GetType(Date) Then
            ' The date is stored as an OLE Automation serial: whole days plus a fraction for the
            ' time of day.
            Dim oa As Double = CDate(value).ToOADate()
            Return New Cell With {
            .DataType = CellValues.Number,
            .CellValue = New CellValue(oa.ToString(Globalization.CultureInfo.InvariantCulture))
        }
        Else ' STRING / TEXT
            Return New Cell With {
            .DataType = CellValues.String,
            .CellValue = New CellValue(value.ToString().Trim())
        }
        End If
    End Function


    Private Sub Button1_Click(sender As Object, e As EventArgs)
        ' Passes the form's own bar so the export reports per-row progress on it.
        ExportNahraStockToExcel(ProgressBar1)
    End Sub
End Class
