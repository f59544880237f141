Imports System.Data.SqlClient

''' <summary>
''' The pieces behind a line of the jewellery summary: each sc_jewellery_details row (product,
''' stock code and name, weight), with the summary's filter: sold in posted invoices between
''' From_date and To_Date (Sold_out), else still in stock; only Specific_stock_code when set.
''' </summary>
Public Class frm_jewelery_details

    Public Property Sold_out As Boolean
    Public Property From_date As Date = Date.Today
    Public Property To_Date As Date = Date.Today
    Public Property Specific_stock_code As String = ""

    Private Sub frm_jewelery_details_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim sql As String = "SELECT d.item_code AS product_no, d.code, m.stock_name, d.qty AS weight
FROM sc_jewellery_details d
INNER JOIN sc_jewelery_specifications s ON d.item_code = s.product_no
INNER JOIN jewellery_master m ON d.code = m.stock_code
WHERE (@code = '' OR d.code = @code) AND " &
                If(Sold_out, "d.item_code IN (SELECT SO_IN_DETAIL.ITEM_CODE FROM SO_IN_HEADER INNER JOIN SO_IN_DETAIL ON SO_IN_HEADER.DOC_REF = SO_IN_DETAIL.DOC_REF WHERE SO_IN_HEADER.status = 'P' AND SO_IN_HEADER.DOC_DATE BETWEEN @FromDate AND @ToDate)",
                   "ISNULL(s.sold_out, 0) = 0") & " ORDER BY d.code, d.item_code;"
            Dim table As New DataTable("details")
            Using cn = Code.GetConnection(60), cmd As New SqlCommand(sql, cn)
                cmd.Parameters.AddWithValue("@code", If(Specific_stock_code, ""))
                cmd.Parameters.Add("@FromDate", SqlDbType.DateTime).Value = From_date.Date
                cmd.Parameters.Add("@ToDate", SqlDbType.DateTime).Value = To_Date.Date
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(table)
                End Using
            End Using
            dg_items.DataSource = table
            lbl_total.Text = "Pieces: " & table.Rows.Count & "    Weight: " & table.Compute("SUM(weight)", "").ToString()
        Catch ex As Exception
            Code.MsgBox("frm_jewelery_details: " & ex.Message, Icon:=MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
