''' <summary>
''' Lets the user edit which columns a kids-transaction screen shows, with their widths and order,
''' by opening frm_status_columns_setting on the DataSet in ColumnsSettings. The first edit builds a
''' default one-table set, and later edits reuse the stored set, so changes carry over between
''' openings while this form lives.
''' </summary>
Public Class frm_kids_screen_settings
    Public Property ColumnsSettings As DataSet = Nothing
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim frm As New frm_status_columns_setting

        Dim ds As DataSet
        ' The stored DataSet is edited in place, not copied.
        If Not IsNothing(ColumnsSettings) Then
            ds = ColumnsSettings
        Else

            ds = New DataSet()
            ds.Tables.Add("columns", "columns")
            ds.Tables("columns").Columns.Add("Name", GetType(String))
            ds.Tables("columns").Columns.Add("Visible", GetType(Boolean))
            ds.Tables("columns").Columns.Add("Width", GetType(Single))
            ds.Tables("columns").Columns.Add("SortID", GetType(Integer))
            ds.Tables("columns").Columns.Add("Value", GetType(String))
            ' Value holds the SQL select expression for each column, aliased where it is computed,
            ' and SortID sets display order; bill_no and cust_code both use 0.
            ds.Tables(0).Rows.Add("bill_no", True, 30, 0, "pos_kids_tran.bill_no")
            ds.Tables(0).Rows.Add("cust_code", True, 30, 0, "pos_kids_tran.cust_code")
            ds.Tables(0).Rows.Add("tranid", False, 30, 1, "pos_kids_tran.tranid")
            ds.Tables(0).Rows.Add("net_price", True, 30, 2, "pos_kids_tran.net_price")
            ds.Tables(0).Rows.Add("NAME", True, 50, 3, "isnull(pos_kids_tran.kids_name,'') as name")
            ds.Tables(0).Rows.Add("country", True, 30, 4, "cust_master.country")
            ds.Tables(0).Rows.Add("MOBILE", True, 30, 5, "cust_master.MOBILE")
            ds.Tables(0).Rows.Add("age", True, 30, 6, "pos_kids_tran.age")
            ds.Tables(0).Rows.Add("TotalTime", True, 30, 7, "pos_kids_tran.qty AS TotalTime")
            ds.Tables(0).Rows.Add("in_time", True, 60, 8, "pos_kids_tran.in_time")
            ds.Tables(0).Rows.Add("out_time", True, 60, 9, "pos_kids_tran.out_time")
            ds.Tables(0).Rows.Add("status", True, 30, 10, "ISNULL(pos_kids_tran.status, 'Inside') AS status")

            ' RemainingTime is the booked minutes (qty) minus the minutes elapsed since in_time,
            ' counted to out_time once that is set. For example, in_time 10:00, now 10:45 and qty
            ' 60 give -45 + 60 = 15.
            ds.Tables(0).Rows.Add("RemainingTime", True, 30, 11, "DATEDIFF(minute, (case when  pos_kids_tran.out_time is null then  GETDATE() else pos_kids_tran.out_time end), pos_kids_tran.in_time) + pos_kids_tran.qty " & vbCrLf & "AS RemainingTime")

            ' AcceptChanges marks the default rows as unchanged, so edits made in the dialog show
            ' up as modified rows.
            ds.AcceptChanges()

        End If

        frm.DataGridView1.DataSource = ds
        frm.DataGridView1.DataMember = "columns"
        frm.ShowDialog()
        ' The set is stored whatever the dialog returns, so changes made before a cancel are kept
        ' as well.
        ColumnsSettings = ds


    End Sub

    Private Sub btn_design_Click(sender As Object, e As EventArgs) Handles btn_design.Click

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
