' Lets the user pick a goods receipt note or a purchase invoice within a date range, then view
' that document's lines priced from a chosen sales price list. On Load, the price list combo is
' filled first and then the document grid. Changing either date or the radio selection reloads the
' documents. Selecting a document row or changing the price list reloads that document's items.
' The item grid is read-only except Qty, which is parsed to a non-negative decimal or set in bulk,
' and the shared _loadingPriceLists flag stops item reloads while the combo is being rebound.
Imports System.Data.SqlClient
Imports System.Globalization

Namespace Forms
Public Class frm_from_purchase
    ''' <summary>
    ''' Set only by the constructor that takes a connection string, so a form built with the
    ''' parameterless constructor makes CreateConnection throw on every query.
    ''' </summary>
    Private ReadOnly _connectionString As String
    ''' <summary>
    ''' True only while load_price_list rebinds ComboBox1, so the selection events raised by binding
    ''' do not reload items halfway through.
    ''' </summary>
    Private _loadingPriceLists As Boolean

    ''' <summary>
    ''' Returns PINV unless Goods Receipt Note is checked. Setting GRN checks Goods Receipt Note,
    ''' any other type checks Purchase Invoice.
    ''' </summary>
    Public Property doc_type() As String
        Get

            ' When neither radio button is checked, the document type falls back to PINV.
            If rdPurchase.Checked = True Then
                doc_type = "PINV"
            ElseIf rdGoods.Checked = True Then
                doc_type = "GRN"
            Else
                doc_type = "PINV"
            End If

        End Get
        Set(value As String)
            ' The comparison ignores case, so "grn" checks Goods Receipt Note, while Nothing or
            ' any other value checks Purchase Invoice.
            rdGoods.Checked = String.Equals(value, "GRN", StringComparison.OrdinalIgnoreCase)
            rdPurchase.Checked = Not rdGoods.Checked
        End Set
    End Property
    Public GlobalDatedFromat As String = "dd/MMMM/yyyy"
    ''' <summary>
    ''' Applied by load_price_list through SelectPriceCode after the combo is bound, so it must be
    ''' set before the form loads to have any effect.
    ''' </summary>
    Public Property InitialPriceCode As String = ""
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(connectionString As String)

        InitializeComponent()

        If String.IsNullOrWhiteSpace(connectionString) Then
            Throw New ArgumentException("Connection string is required.", NameOf(connectionString))
        End If

        _connectionString = connectionString

    End Sub

    ''' <summary>
    ''' While the combo is being bound, SelectedValue can be the DataRowView itself rather than a
    ''' price_code, so that case counts as no selection and no items are loaded.
    ''' </summary>
    Public ReadOnly Property SelectedPriceCode() As String
        Get
            If ComboBox1.SelectedValue Is Nothing OrElse TypeOf ComboBox1.SelectedValue Is DataRowView Then
                Return String.Empty
            End If

            Return Convert.ToString(ComboBox1.SelectedValue, CultureInfo.CurrentCulture)
        End Get
    End Property

    ''' <summary>
    ''' Each query opens its own connection, which the caller's Using block disposes.
    ''' </summary>
    Private Function CreateConnection() As SqlConnection
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Throw New InvalidOperationException("No selected database connection was passed to the purchase document form.")
        End If

        Return New SqlConnection(_connectionString)
    End Function

    Private Function NormalizedDocumentType() As String
        ' Trims and uppercases so the Select Case statements match exactly; for example " pinv"
        ' becomes "PINV".
        Dim docType As String = If(Me.doc_type, "").Trim().ToUpperInvariant()
        If docType.Length = 0 Then docType = "GRN"

        Return docType
    End Function

    Public Sub Load_Document()
        Try
            Dim sql As String = ""
            Select Case NormalizedDocumentType()
                Case "GRN"
                    sql = "SELECT doc_ref, doc_date, supp_name, base_amt FROM dbo.po_grn_header WHERE doc_type = @DocType"
                Case "PINV"
                    sql = "SELECT doc_ref, doc_date, supp_name, base_amt FROM dbo.po_po_header WHERE doc_type = @DocType"
                Case Else
                    Throw New InvalidOperationException("Unsupported purchase document type: " & doc_type)
            End Select

            ' The upper bound is the day after ToDate, exclusive, so the whole last day is
            ' included: From 1 Mar and To 3 Mar covers 1 Mar 00:00 up to, but not including, 4 Mar
            ' 00:00. Newest documents come first.
            sql &= " AND doc_date >= @FromDate AND doc_date < DATEADD(day, 1, @ToDate) ORDER BY doc_date DESC, doc_ref DESC;"

            Using connection As SqlConnection = CreateConnection()
                Using command As New SqlCommand(sql, connection)
                    command.Parameters.Add("@DocType", SqlDbType.VarChar, 50).Value = NormalizedDocumentType()
                    ' .Date drops the time of day that the pickers carry, so the range starts at
                    ' midnight.
                    command.Parameters.Add("@FromDate", SqlDbType.DateTime).Value = DateTimePicker1.Value.Date
                    command.Parameters.Add("@ToDate", SqlDbType.DateTime).Value = DateTimePicker2.Value.Date

                    Dim table As New DataTable("doc")
                    Using adapter As New SqlDataAdapter(command)
                        adapter.Fill(table)
                    End Using

                    DataGridView1.DataSource = table
                End Using
            End Using
        Catch ex As Exception
            ' On failure the error is shown and the grid keeps its previous data source.
            MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub load_price_list()
        Try
            _loadingPriceLists = True
            Dim table As New DataTable("so_sales")
            ' Rows with a null or blank name are left out, so every combo entry has display text.
            Dim sql As String = "SELECT price_code, name FROM dbo.so_sales WHERE ISNULL(name, N'') <> N'' ORDER BY name;"

            Using connection As SqlConnection = CreateConnection()
                Using command As New SqlCommand(sql, connection)
                    Using adapter As New SqlDataAdapter(command)
                        adapter.Fill(table)
                    End Using
                End Using
            End Using

            ' The combo is unbound before the member names are set, so it is never bound to the
            ' new table with the old member names.
            ComboBox1.DataSource = Nothing
            ComboBox1.DisplayMember = "name"
            ComboBox1.ValueMember = "price_code"
            ComboBox1.DataSource = table
            SelectPriceCode(InitialPriceCode)
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Reset in Finally, so a failed load does not leave the combo handler permanently
            ' ignoring changes.
            _loadingPriceLists = False
        End Try
    End Sub

    Public Sub Load_Document_items(doc_ref As String)
        Try
            If String.IsNullOrWhiteSpace(doc_ref) Then
                Return
            End If

            Dim priceCode As String = SelectedPriceCode
            ' Without a selected price list the item grid keeps whatever it showed before.
            If String.IsNullOrWhiteSpace(priceCode) Then
                Return
            End If

            Dim sql As String = ""
            Select Case NormalizedDocumentType()
                Case "GRN"
                    ' Sales_Price is the cur_price of the first matching row for the barcode in
                    ' the chosen price list, or 0 if there is none. Qty starts equal to
                    ' Purchase_Qty, Factor defaults to 1, TaxHeaderId defaults to 0, and lines
                    ' keep their trn order.
                    sql = "SELECT d.barcode AS Barcode, d.item_code AS ItemCode, 
       ISNULL((SELECT TOP (1) cur_price FROM dbo.so_sales_detail WHERE barcode = d.barcode AND price_code = @PriceCode), 0) AS Sales_Price, 
       d.item_descr AS item_name, d.item_qty AS Purchase_Qty, d.item_qty AS Qty, 
       d.item_unit AS Unit, ISNULL(d.item_factor, 1) AS Factor, ISNULL(d.taxHeaderID, 0) AS TaxHeaderId 
FROM dbo.po_grn_detail d 
WHERE d.doc_ref = @DocRef 
ORDER BY d.trn;"
                Case "PINV"
                    ' Same column set as the GRN query, read from the purchase invoice detail
                    ' table instead.
                    sql = "SELECT d.barcode AS Barcode, d.item_code AS ItemCode, 
       ISNULL((SELECT TOP (1) cur_price FROM dbo.so_sales_detail WHERE barcode = d.barcode AND price_code = @PriceCode), 0) AS Sales_Price, 
       d.item_descr AS item_name, d.item_qty AS Purchase_Qty, d.item_qty AS Qty, 
       d.item_unit AS Unit, ISNULL(d.item_factor, 1) AS Factor, ISNULL(d.taxHeaderID, 0) AS TaxHeaderId 
FROM dbo.po_po_detail d 
WHERE d.doc_ref = @DocRef 
ORDER BY d.trn;"
                Case Else
                    Throw New InvalidOperationException("Unsupported purchase document type: " & doc_type)
            End Select

            Using connection As SqlConnection = CreateConnection()
                Using command As New SqlCommand(sql, connection)
                    command.Parameters.Add("@PriceCode", SqlDbType.VarChar, 50).Value = priceCode
                    command.Parameters.Add("@DocRef", SqlDbType.VarChar, 50).Value = doc_ref

                    Dim table As New DataTable("doc")
                    Using adapter As New SqlDataAdapter(command)
                        adapter.Fill(table)
                    End Using

                    DataGridView2.DataSource = table
                End Using
            End Using

            ' Styling is reapplied after every rebinding, which locks all columns first so that
            ' only Qty is reopened below.
            For Each column As DataGridViewColumn In DataGridView2.Columns
                column.ReadOnly = True
                column.DefaultCellStyle.BackColor = Color.LightGray
            Next

            If DataGridView2.Columns.Contains("Qty") Then
                DataGridView2.Columns("Qty").ReadOnly = False
                DataGridView2.Columns("Qty").DefaultCellStyle.BackColor = Color.White
            End If
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SelectPriceCode(priceCode As String)
        If String.IsNullOrWhiteSpace(priceCode) OrElse ComboBox1.Items.Count = 0 Then
            Return
        End If

        Try
            ' Any exception from assigning the value is swallowed, so an initial code that cannot
            ' be applied does not stop the price list from loading.
            ComboBox1.SelectedValue = priceCode.Trim()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Both pickers share this handler, so a change to either end of the range requeries the
    ''' documents.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged, DateTimePicker2.ValueChanged
        Load_Document()
    End Sub

    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        If DataGridView1.SelectedRows.Count = 0 Then
            Return
        End If

        If Not DataGridView1.Columns.Contains("doc_ref") Then
            Return
        End If

        ' Uses the first selected row's doc_ref; a null cell converts to an empty string, which
        ' Load_Document_items ignores.
        Load_Document_items(Convert.ToString(DataGridView1.SelectedRows(0).Cells("doc_ref").Value, CultureInfo.CurrentCulture))
    End Sub

    Private Sub frm_from_purchase_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        load_price_list()
        Load_Document()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        DialogResult = DialogResult.OK
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub DataGridView2_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles DataGridView2.CellParsing
        ' Only edits to the Qty column on real rows are handled; every other cell uses the grid's
        ' default parsing.
        If e.RowIndex < 0 OrElse Not DataGridView2.Columns.Contains("Qty") OrElse e.ColumnIndex <> DataGridView2.Columns("Qty").Index Then
            Return
        End If

        Dim qty As Decimal
        ' Blank or unparseable input becomes 1, and so does a negative number below. For example,
        ' "abc" and "-3" both give 1, while "0" stays 0. Parsing follows the current culture.
        If e.Value Is Nothing OrElse Not Decimal.TryParse(Convert.ToString(e.Value, CultureInfo.CurrentCulture), NumberStyles.Any, CultureInfo.CurrentCulture, qty) Then
            qty = 1
        End If

        If qty < 0 Then
            qty = 1
        End If

        e.Value = qty
        ' Marks the value as already parsed, so the grid stores this decimal without converting it
        ' again.
        e.ParsingApplied = True
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Not DataGridView2.Columns.Contains("Qty") Then
            Return
        End If

        ' InputBox returns an empty string when cancelled, so Cancel behaves like a blank entry
        ' and restores the purchase quantities.
        Dim qtyText As String = InputBox("Enter quantity to apply to all document items. Leave blank to restore purchase quantities.", "Apply To All")
        Dim restorePurchaseQty As Boolean = qtyText.Trim().Length = 0
        Dim quantityToApply As Decimal = 0
        ' Zero is accepted here, matching the cell parsing rule that replaces only negative
        ' values.
        If Not restorePurchaseQty AndAlso (Not Decimal.TryParse(qtyText.Trim(), NumberStyles.Any, CultureInfo.CurrentCulture, quantityToApply) OrElse quantityToApply < 0) Then
            MessageBox.Show(Me, "Quantity must be a valid number greater than or equal to zero.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        For Each row As DataGridViewRow In DataGridView2.Rows
            If row.IsNewRow Then Continue For
            ' If the entry is blank but there is no Purchase_Qty column, the Else branch runs with
            ' quantityToApply still 0, so every Qty becomes 0.
            If restorePurchaseQty AndAlso DataGridView2.Columns.Contains("Purchase_Qty") Then
                row.Cells("Qty").Value = row.Cells("Purchase_Qty").Value
            Else
                row.Cells("Qty").Value = quantityToApply
            End If
        Next

        ' Commits any cell still being edited and then redraws the editing cell, so the bulk
        ' values are not overwritten by a pending edit.
        DataGridView2.EndEdit()
        DataGridView2.RefreshEdit()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Binding changes raised inside load_price_list are ignored, because items are reloaded
        ' only for user choices.
        If _loadingPriceLists Then Return

        ' The document list does not depend on the price list, so only the selected document's
        ' items are reloaded with the new prices.
        DataGridView1_SelectionChanged(DataGridView1, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' After the form is shown, selecting the first document raises SelectionChanged, which loads
    ''' its items with the current price list.
    ''' </summary>
    Private Sub frm_from_purchase_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If DataGridView1.Rows.Count > 0 Then
            DataGridView1.ClearSelection()
            DataGridView1.Rows(0).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Switching type unchecks one radio and checks the other, so both handlers fire and the
    ''' documents are queried twice per switch.
    ''' </summary>
    Private Sub rdPurchase_CheckedChanged(sender As Object, e As EventArgs) Handles rdPurchase.CheckedChanged
        Load_Document()
    End Sub

    Private Sub rdGoods_CheckedChanged(sender As Object, e As EventArgs) Handles rdGoods.CheckedChanged
        Load_Document()
    End Sub
End Class
End Namespace
