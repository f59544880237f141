' Lists stock batches that still have quantity on hand and whose expiry date falls within a day
' threshold stored in the param table. They are shown in a grid, and the form closes itself when
' nothing qualifies. Button2 then builds a purchase return from those rows. It opens the
' purchase_return form and starts a document there. For each alert row it looks up the barcode
' through a hidden Items_HelpBarcode form, then merges the item data found with the batch
' quantity, reference and expiry into a BillTransaction that is added to the return.
Imports LanriDex

Public Class frm_expire_items_alert
    Sub Load_Document()
        Try

            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim sql As String
            ' The threshold is compared with the day difference from today to expiry, so already
            ' expired batches also qualify. For example, with a threshold of 30, an expiry 10 days
            ' ago gives -10 and is included. If the param row is missing, @alert_day is NULL, the
            ' comparison is unknown and no rows come back.
            sql = "declare @alert_day int;set @alert_day= (select valuee from  param where code='expire_alert_days');"
            ' The item name comes from a correlated subquery, so it is NULL when sc_mast has no
            ' matching code.
            sql &= "select (select name from sc_mast where code=item_code)as ItemName,item_code "
            sql &= ",barcode ,expire_date,batch_ref,on_hand from  sc_batch_item_master  "
            sql &= " where datediff(dd,getdate(),expire_date) <= @alert_day and on_hand > 0 ;"
            Dim cmd As New SqlClient.SqlCommand(sql, cn)
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ds, "doc")
            DataGridView1.DataSource = ds
            DataGridView1.DataMember = "doc"

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()

    End Sub

    Private Sub frm_hr_alert_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call Load_Document()
        ' Closing on an empty grid means the alert only stays open when there is something to
        ' report.
        If DataGridView1.Rows.Count = 0 Then
            Me.Close()
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            ' Safety
            Using cn = GetConnection(60)
                If cn Is Nothing Then Return
            End Using

            If DataGridView1 Is Nothing OrElse DataGridView1.Columns Is Nothing Then Return

            ' Required source columns from DataGridView1
            Dim req = New String() {"barcode", "on_hand", "batch_ref", "expire_date"}
            For Each k In req
                If Not DataGridView1.Columns.Contains(k) Then Return
            Next

            ' Open purchase_return form
            Dim frm As New purchase_return()
            frm.Show()

            ' Ensure document starts (some forms need this before added rows)
            Try
                ' Button16_Click starts a new document on the return form before any rows are
                ' added, and any failure there is ignored.
                frm.Button16_Click(sender, EventArgs.Empty)
            Catch
            End Try

            If frm Is Nothing OrElse frm.UsrDocumentTransactions2 Is Nothing OrElse frm.DocumentMaster Is Nothing Then
                Return
            End If

            If frm.DocumentMaster.items Is Nothing Then frm.DocumentMaster.items = New List(Of BillTransaction)

            ' Item lookup helper
            Dim F As New Items_HelpBarcode(True, Nothing, False)
            F.Find_Item_Master = False
            F.TXTFIND.Text = ""
            F.SelectedFilter.Any = False
            F.SelectedFilter.Barcode = True

            Try
                F.DataGridView1.Focus()
            Catch
            End Try

            Dim ColCode As Boolean = False
            Dim ColBarcode As Boolean = False
            Dim ColName As Boolean = False
            Dim ColBPrice As Boolean = False
            Dim colFactor As Boolean = False
            Dim colUnit As Boolean = False
            Dim colStockType As Boolean = False

            Dim resolvedColumns As Boolean = False

            For Each r As DataGridViewRow In DataGridView1.Rows
                If r Is Nothing OrElse r.IsNewRow Then Continue For

                Dim bc As String = mycon.IsNull(r.Cells("barcode").Value, "")
                If String.IsNullOrWhiteSpace(bc) Then Continue For

                ' lookup
                F.TXTFIND.Text = bc
                F.DataGridView1.Focus()

                If F.DataGridView1 Is Nothing OrElse F.DataGridView1.Rows.Count <= 0 Then Continue For

                F.DataGridView1.ClearSelection()
                ' Only the first match is used for each barcode.
                F.DataGridView1.Rows(0).Selected = True

                ' Column presence is checked once, on the first successful lookup, and reused for
                ' all later rows.
                If Not resolvedColumns Then
                    ColCode = F.DataGridView1.Columns.Contains("code")
                    ColBarcode = F.DataGridView1.Columns.Contains("bar_code")
                    ColName = F.DataGridView1.Columns.Contains("name")
                    ColBPrice = F.DataGridView1.Columns.Contains("buy_price")
                    colFactor = F.DataGridView1.Columns.Contains("Factor")
                    colUnit = F.DataGridView1.Columns.Contains("Unit")
                    colStockType = F.DataGridView1.Columns.Contains("stock_type")
                    resolvedColumns = True
                End If

                Dim r2 As DataGridViewRow = F.DataGridView1.CurrentRow
                If r2 Is Nothing Then Continue For

                Dim tr As New BillTransaction With {
            .TranType = "S",
            .Discount = 0,
            .userID = usr_id,
            .isOldRecord = False
        }

                If ColCode Then tr.ItemCode = mycon.IsNull(r2.Cells("code").Value, "")
                If ColBarcode Then tr.Barcode = mycon.IsNull(r2.Cells("bar_code").Value, "")
                If ColName Then tr.ItemEnName = mycon.IsNull(r2.Cells("name").Value, "")
                If ColBPrice Then tr.UnitPrice = mycon.IsNull(r2.Cells("buy_price").Value, 0D)
                If colFactor Then tr.Factor = mycon.IsNull(r2.Cells("Factor").Value, 1D)
                ' A missing or zero factor is forced to 1. FactorPrice is set to the plain unit
                ' price whatever the factor is.
                If tr.Factor = 0 Then tr.Factor = 1
                tr.FactorPrice = tr.UnitPrice
                If colUnit Then tr.Unit = mycon.IsNull(r2.Cells("Unit").Value, "")
                If colStockType Then tr.ItemType = mycon.IsNull(r2.Cells("stock_type").Value, "")

                ' Required grid values from the alert grid
                tr.Qty = mycon.IsNull(r.Cells("on_hand").Value, 0D)
                tr.BatchRef = mycon.IsNull(r.Cells("batch_ref").Value, "")

                If IsDate(r.Cells("expire_date").Value) Then
                    tr.expDate = CDate(r.Cells("expire_date").Value)
                End If

                ' Add to purchase_return grid
                frm.UsrDocumentTransactions2.AddNewRow(tr)

            Next

            ' Totals are recalculated once, after all rows have been added.
            frm.UsrDocumentTransactions2.RefreshTotal()

            Try
                ' The hidden helper is disposed here, and any error from disposal is ignored.
                F.Dispose()
            Catch
            End Try
            F = Nothing

        Catch ex As Exception
            MsgBox("Button2_Click: " & ex.Message, MsgBoxStyle.Critical, "Button2_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
