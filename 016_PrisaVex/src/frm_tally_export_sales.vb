' Loads posted sales invoice lines between two picked dates into a "Sales" table, shows them in
' the grid, and saves the DataSet as XML. The load and save buttons share dst in the same way as
' the item master export, so loading comes first.
Imports System.Data.SqlClient

Public Class frm_tally_export_sales
    Dim dst As New DataSet()
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim dlg As New SaveFileDialog
        dlg.Filter = "XML-File | *.xml"
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            dst.WriteXml(dlg.FileName)
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        dst = New DataSet
        Dim qrystr As String

        ' Amount is quantity times price, so 3 at 12.50 gives 37.50. VAT rate columns are fixed at
        ' 5%, but the VAT amount comes from each line. BETWEEN includes both end dates, and only
        ' headers with status 'P' are kept.
        qrystr = "SELECT  SO_IN_HEADER.DOC_DATE AS [Invoice Date], SO_IN_HEADER.DOC_REF AS [Invoice Number], 'Sales' AS [Voucher Type Name], SO_IN_HEADER.CUST_NAME AS [Party name], " & _
                      " SO_IN_DETAIL.ITEM_DESCR + N'-' + SO_IN_DETAIL.barcode AS [stock Item Name], SO_IN_DETAIL.ITEM_QTY AS Quantity, SO_IN_DETAIL.ITEM_PRICE AS Rate, " & _
                      " SO_IN_DETAIL.ITEM_QTY * SO_IN_DETAIL.ITEM_PRICE AS Amount, 'Sales VAT (Goods)' AS [SalesLedger Name], " & _
                      "'VAT@5%' AS VAT, 5 AS [VAT%], SO_IN_DETAIL.vat_amt AS [VAT Amount], '' AS [Transport Ledger Name], '' AS [Transport Ledger Amount], '' AS [Round off LedgerName], " & _
                      "'' AS [Round off Ledger Amount] FROM  SO_IN_HEADER INNER JOIN SO_IN_DETAIL ON SO_IN_HEADER.DOC_REF = SO_IN_DETAIL.DOC_REF where doc_date between convert(datetime ,@fromdate) and convert(datetime ,@todate) and SO_IN_HEADER.status='P'  "
        Dim cmd As SqlClient.SqlCommand = New SqlCommand(qrystr, GetConnection(60))
        cmd.CommandType = CommandType.Text
        ' Dates are passed as text in GlobalDatedFromat and turned into datetime by SQL convert,
        ' so that format must be one the server can parse.
        cmd.Parameters.AddWithValue("@fromdate", Format(dt_fromdate.Value, GlobalDatedFromat))
        cmd.Parameters.AddWithValue("@todate", Format(dt_todate.Value, GlobalDatedFromat))
        Dim da As New SqlClient.SqlDataAdapter(cmd)
        da.Fill(dst, "Sales")
        DataGridView1.DataSource = dst
        DataGridView1.DataMember = "Sales"
    End Sub

    Private Sub GroupBox1_Enter(sender As System.Object, e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
