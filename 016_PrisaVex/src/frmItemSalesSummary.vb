' Shows the header and detail lines of sales documents in a read-only grid. It lists one document
' reference, or every document when the reference is empty. BindGrid runs the query, appends a
' bold TOTAL row to the table, then binds the table and styles the columns. The stored index of
' that row lets formatting and click handling treat it apart. Clicking an item code on any other
' row opens that item's history dialog.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms

Public Class frmItemSalesSummary

    ''' <summary>
    ''' Kept trimmed and never Nothing; an empty value makes the query's WHERE clause match every
    ''' document.
    ''' </summary>
    Private _docRef As String = String.Empty
    ''' <summary>
    ''' Position of the TOTAL row in both the bound table and the grid, or -1 while there is no such
    ''' row.
    ''' </summary>
    Private _summaryRowIndex As Integer = -1

    Public Property SelectedDocRef As String
        Get
            Return _docRef
        End Get
        Set(value As String)
            _docRef = If(value, String.Empty).Trim()
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        ConfigureGrid()
    End Sub

    Public Sub LoadItemsByDocRef(docRef As String)
        ' Before the handle exists, the Load event does the first bind with this stored reference;
        ' after that, the grid is rebound at once.
        SelectedDocRef = docRef
        If Me.IsHandleCreated Then
            BindGrid()
        End If
    End Sub

    Private Sub frmItemSalesSummary_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.StartPosition = FormStartPosition.CenterScreen
        BindGrid()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub ConfigureGrid()
        DataGridView1.AutoGenerateColumns = True
        DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DataGridView1.MultiSelect = False
        DataGridView1.ReadOnly = True
        DataGridView1.AllowUserToAddRows = False
        DataGridView1.AllowUserToDeleteRows = False
        ' Wired here rather than with Handles, so ConfigureGrid must run only once, as it does
        ' from the constructor, or one click would open the dialog repeatedly.
        AddHandler DataGridView1.CellContentClick, AddressOf DataGridView1_CellContentClick
    End Sub

    Private Sub BindGrid()
        Using con As SqlConnection = GetConnection(60)
            ' With no connection, the grid keeps its previous contents and no message is shown.
            If con Is Nothing Then Exit Sub

            Try
                Dim dt As New DataTable()
                Dim sql As String =
"
SELECT
    H.DOC_REF,
    H.DOC_TYPE,
    H.DOC_DATE,
    H.CUST_CODE,
    H.CUST_NAME,
    D.LOCN_CODE,
    D.ITEM_CODE,
    D.ITEM_DESCR,
    D.ITEM_QTY,
    D.ITEM_UNIT,
    D.ITEM_FACTOR,
    D.ITEM_PRICE,
    D.DISC_AMT,
    D.LOC_TOT_AMT,
    D.ITEM_COST,
    D.vat_amt,
    D.barcode
FROM dbo.SO_IN_HEADER H
INNER JOIN dbo.SO_IN_DETAIL D
    ON H.DOC_REF = D.DOC_REF
WHERE (@docRef = '' OR H.DOC_REF = @docRef)"

                Using cmd As New SqlCommand(sql, con)
                    cmd.CommandType = CommandType.Text
                    ' Zero lets the command run without a time limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@docRef", _docRef)
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using

                ' The total goes into the table before binding, so the grid shows it as the last
                ' row and the stored index matches a grid row.
                AddSummaryRow(dt)

                DataGridView1.DataSource = dt
                ConfigureBoundColumns()
                FormatSummaryRow()
            Catch ex As Exception
                Code.MsgBox("Failed to load item sales summary list: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        End Using
    End Sub

    Private Sub ConfigureBoundColumns()
        If DataGridView1.Columns.Contains("ITEM_CODE") Then
            Dim idx As Integer = DataGridView1.Columns("ITEM_CODE").Index
            DataGridView1.Columns.Remove("ITEM_CODE")

            Dim col As New DataGridViewLinkColumn()
            col.Name = "ITEM_CODE"
            col.HeaderText = "ITEM_CODE"
            col.DataPropertyName = "ITEM_CODE"
            col.ReadOnly = True
            col.UseColumnTextForLinkValue = False
            ' Set once the column is in the grid: Mono's setter reads the grid.
            DataGridView1.Columns.Insert(idx, col)
            col.TrackVisitedState = False
        End If

        If DataGridView1.Columns.Contains("DOC_DATE") Then
            DataGridView1.Columns("DOC_DATE").DefaultCellStyle.Format = "dd/MMM/yyyy"
        End If

        For Each colName As String In {"ITEM_QTY", "ITEM_FACTOR", "ITEM_PRICE", "DISC_AMT", "LOC_TOT_AMT", "ITEM_COST", "vat_amt"}
            If DataGridView1.Columns.Contains(colName) Then
                DataGridView1.Columns(colName).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' N3 shows three decimals with group separators, so 1234.5 appears as 1,234.500
                ' under a culture that groups with commas.
                DataGridView1.Columns(colName).DefaultCellStyle.Format = "N3"
            End If
        Next

        For Each gridCol As DataGridViewColumn In DataGridView1.Columns
            ' Disabling sorting keeps the TOTAL row last, so _summaryRowIndex remains a valid grid
            ' row index.
            gridCol.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells

        If DataGridView1.Columns.Contains("ITEM_DESCR") Then
            DataGridView1.Columns("ITEM_DESCR").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End If

        DataGridViewDateFormatHelper.ApplyProjectDateFormats(DataGridView1, Nothing, Nothing, Nothing)
    End Sub

    Private Sub AddSummaryRow(dt As DataTable)
        _summaryRowIndex = -1
        If dt Is Nothing OrElse dt.Columns.Count = 0 Then Exit Sub

        ' The new row is not in Rows until Add, so the sums below never include the total itself.
        Dim r As DataRow = dt.NewRow()

        r("ITEM_DESCR") = "TOTAL"
        r("ITEM_CODE") = String.Empty
        r("DOC_REF") = String.Empty
        r("DOC_TYPE") = String.Empty
        r("DOC_DATE") = DBNull.Value
        r("CUST_CODE") = String.Empty
        r("CUST_NAME") = String.Empty
        r("LOCN_CODE") = String.Empty
        r("ITEM_UNIT") = String.Empty
        r("barcode") = String.Empty

        ' Only these five columns are totalled, and ITEM_PRICE and ITEM_FACTOR stay null. Lines
        ' with quantities 2 and 3.5 give 5.5, and a query with no rows still yields a TOTAL row of
        ' zeros.
        r("ITEM_QTY") = SumDecimal(dt, "ITEM_QTY")
        r("DISC_AMT") = SumDecimal(dt, "DISC_AMT")
        r("LOC_TOT_AMT") = SumDecimal(dt, "LOC_TOT_AMT")
        r("ITEM_COST") = SumDecimal(dt, "ITEM_COST")
        r("vat_amt") = SumDecimal(dt, "vat_amt")

        dt.Rows.Add(r)
        _summaryRowIndex = dt.Rows.Count - 1
    End Sub

    Private Function SumDecimal(dt As DataTable, colName As String) As Decimal
        ' A missing column counts as zero instead of raising an error.
        If dt Is Nothing OrElse Not dt.Columns.Contains(colName) Then Return 0D

        Dim total As Decimal = 0D
        For Each row As DataRow In dt.Rows
            ' Deleted rows and null values are skipped, so they neither add to the total nor fail
            ' conversion.
            If row.RowState = DataRowState.Deleted Then Continue For
            If row(colName) Is DBNull.Value Then Continue For
            total += Convert.ToDecimal(row(colName))
        Next

        Return total
    End Function

    Private Sub FormatSummaryRow()
        If _summaryRowIndex < 0 OrElse _summaryRowIndex >= DataGridView1.Rows.Count Then Exit Sub

        Dim row As DataGridViewRow = DataGridView1.Rows(_summaryRowIndex)
        row.DefaultCellStyle.Font = New Drawing.Font(DataGridView1.Font, Drawing.FontStyle.Bold)
        row.DefaultCellStyle.BackColor = Drawing.Color.FromArgb(240, 240, 240)
        If DataGridView1.Columns.Contains("ITEM_CODE") Then
            ' Clearing the code leaves the link column with nothing to click on the total row.
            row.Cells("ITEM_CODE").Value = String.Empty
        End If
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        ' The total row is never treated as an item, even though its code is blank as well.
        If _summaryRowIndex >= 0 AndAlso e.RowIndex = _summaryRowIndex Then Exit Sub
        If DataGridView1.Columns(e.ColumnIndex).Name <> "ITEM_CODE" Then Exit Sub

        Dim itemCode As String = Convert.ToString(DataGridView1.Rows(e.RowIndex).Cells("ITEM_CODE").Value).Trim()
        If itemCode = String.Empty Then Exit Sub

        Try
            ' The dialog is modal to this form and is disposed when it closes; errors while
            ' opening it are shown in a message.
            Using frm As New frm_item_history()
                frm.Item_Code = itemCode
                frm.txt_item_name.Text = Convert.ToString(DataGridView1.Rows(e.RowIndex).Cells("ITEM_DESCR").Value)
                frm.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Code.MsgBox("Open item details failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
