' Loads item master rows, each joined to its group, into a "Stock Item" table of a form-level
' DataSet, shows it in the grid, and writes that DataSet to a chosen XML file. The load button has
' to run before the save button, because both handlers share the dst field. Saving before any load
' writes a DataSet that holds no tables. Each load replaces dst, so a save writes only the latest
' result.
Imports System.Data.SqlClient

Public Class frm_tally_export_item_master
    ''' <summary>
    ''' Filled by Button1_Click and written out by Button2_Click.
    ''' </summary>
    Dim dst As New DataSet
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim dlg As New SaveFileDialog
        dlg.Filter = "XML-File | *.xml"
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' WriteXml uses the table name "Stock Item" as the element name for each row.
            dst.WriteXml(dlg.FileName)
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' A new DataSet keeps a second load from adding its rows to the earlier table.
        dst = New DataSet
        Dim qrystr As String
        ' Only detail rows whose price_code is 'RTL' are kept, and an item with several such rows
        ' appears once per row. The name is the item name, a hyphen, then the barcode. The left
        ' join keeps items with no matching group, and they get null Group and Category.
        qrystr = "SELECT        SC_MAST.NAME + N'-' + SO_sALES_DETAIL.barcode AS [Stock Item Name], SC_MAST.code AS Alias, SC_MAST.DESCR AS Description, '' AS Remarks, SC_GROUPS.NAME AS [Group], SO_sALES_DETAIL.unit AS UOM, '' AS [Alt UOM], '' AS Conversion1, '' AS Conversion2, SC_GROUPS.NAME AS Category, SO_sALES_DETAIL.barcode AS [Part No], 'NO' AS [Maintain Batch Wise], 'NO' AS [Track Date Of MFG], 'NO' AS [Expiry Date], 0 AS [MRP Value], 0 AS [Opening Quantity], 0 AS [Opening Rate], 0 AS [Opening Amt], 'ShowRoom' AS [Op Godown Name], '' AS [Op Batch Name], " & _
                                           " '' AS [Mfg Date], 0 AS [Op Batch Qty], 0 AS [Op Batch Rate], 0 AS [Opening Amount], '' AS [Applicable Date], SO_sALES_DETAIL.buy_price AS [Standad Cost], SO_sALES_DETAIL.CUR_PRICE AS [Std Selling Rate], '' AS [Applicable From], SC_MAST.taxHeaderID AS Taxability, 5 AS [Vat Tax], 'Goods' AS [Type Of Supply], 'NO' AS BOM, '' AS [Name of Bom], '' AS [Component Stock item name], 'Main Branch' AS Godown, 0 AS Qty, 0 AS [RATE OF Duty], 'NO' AS [Costing Meth], 'NO' AS [market evalution] FROM SC_MAST INNER JOIN SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code LEFT OUTER JOIN" & _
                                            " SC_GROUPS ON SC_MAST.GROUP_A = SC_GROUPS.CODE where SO_sALES_DETAIL.price_code='RTL'"
        Dim cmd As SqlClient.SqlCommand = New SqlCommand(qrystr, GetConnection(60))
        Dim da As New SqlClient.SqlDataAdapter(cmd)
        da.Fill(dst, "Stock Item")
        DataGridView1.DataSource = dst
        DataGridView1.DataMember = "Stock Item"
    End Sub
End Class
