' Lets the user pick a city, delivery time and date, lists the matching subscription deliveries in
' the grid, and writes one driver id onto all listed deliveries. Load_Subscriptions fills
' DataGridView1 whenever the area, delivery time or checkbox changes, and Button1 then reads the
' doc_ref column back from those grid rows to build its update. Both queries pass the picker date
' as text formatted with GlobalDatedFromat and compare the weekday name from DATENAME against
' day_name, so the grid and the update address the same weekday. Every database call goes through
' Connect.
Imports System.Data.SqlClient

Public Class frm_driver_assign
    Private cn_ As SqlConnection
    ''' <summary>
    ''' Each read returns the cached connection unless it is Nothing or not open, in which case a
    ''' new one is obtained from GetConnection; every read also clears all SqlClient connection
    ''' pools.
    ''' </summary>
    Public Property Connect As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(value As SqlConnection)
            cn_ = value
        End Set
    End Property
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Setting DialogResult closes a form shown with ShowDialog and reports Cancel to the
        ' caller.
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' Builds one named parameter per grid row; with no rows the IN list keeps this
            ' starting literal and no doc_ref parameters are added.
            Dim doc_refes As String = "''"
            Dim doc_values As New List(Of Object)
            For Each row As DataGridViewRow In DataGridView1.Rows
                If doc_refes = "''" Then
                    doc_refes = "@doc_ref0"
                Else
                    ' The suffix is the count before this row's value is added, so three rows give
                    ' @doc_ref0,@doc_ref1,@doc_ref2, matching the indexes used when the parameters
                    ' are added below.
                    doc_refes = doc_refes & ",@doc_ref" & doc_values.Count
                End If
                doc_values.Add(row.Cells("doc_ref").Value)
            Next
            ' Only delivery rows whose day_name matches the weekday of the picked date are
            ' changed; city and delivery time are not part of this filter.
            Dim str_sql As String = "update cust_subscription_delivery set driver_id=@driver_id where doc_ref in (" & doc_refes & ") and day_name= DATENAME(weekday, CONVERT(datetime, @sub_date)) "
            Dim cmd As New SqlCommand(str_sql, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@driver_id", txt_driver_id.Text)
            For i As Integer = 0 To doc_values.Count - 1
                cmd.Parameters.AddWithValue("@doc_ref" & i, doc_values(i))
            Next
            cmd.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
            cmd.ExecuteNonQuery()
            Code.MsgBox("Data Updated", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Reached only when the update ran without an exception; on failure the message is
            ' shown and the dialog stays open.
            DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    Sub Load_Subscriptions()
        ' On any failure the grid is cleared and the error is shown.
        Try
            Dim str_sql As String
            str_sql = "SELECT cust_subscription_master.doc_ref, cust_subscription_master.cust_ref, " &
                            " cust_master.NAME, cust_address_master.flat, cust_address_master.floor, cust_address_master.note, " &
                            " cust_address_master.full_address, cust_address_master.address_name" &
                            " FROM     cust_subscription_delivery INNER JOIN " &
                            " cust_subscription_master ON cust_subscription_delivery.doc_ref = cust_subscription_master.doc_ref INNER JOIN " &
                            " cust_address_master ON cust_subscription_delivery.address_code = cust_address_master.address_code INNER JOIN" &
                            " cust_master ON cust_subscription_master.cust_ref = cust_master.CODE "
            ' A subscription appears only if the date falls within its from/to range and no freeze
            ' period for that doc_ref covers the date.
            str_sql = str_sql & " where CONVERT(datetime, @sub_date) BETWEEN cust_subscription_master.from_date AND cust_subscription_master.to_date and cust_subscription_master.doc_ref not in (select doc_ref from cust_subscription_freez where convert(datetime,@sub_date) between cust_subscription_freez.fromdate and  cust_subscription_freez.todate) and (cust_subscription_delivery.day_name = DATENAME(weekday, CONVERT(datetime, @sub_date))) "
            str_sql = str_sql & " and (cust_subscription_delivery.day_name = DATENAME(weekday, CONVERT(datetime, @sub_date))) "
            str_sql = str_sql & "  and cust_address_master.city=@city"
            ' When checked, deliveries that already have a driver are left out.
            If chk_assigned_before.Checked Then
                str_sql = str_sql & "  and  cust_subscription_delivery.driver_id is null "
            End If
            str_sql = str_sql & " and cust_subscription_delivery.delivery_time=@delivery_time"

            Dim cmd As New SqlCommand(str_sql, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@sub_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@city", cmb_area.Text)
            cmd.Parameters.AddWithValue("@delivery_time", cmb_deliver_time.Text)
            Dim dt As New DataTable
            ' The reader's rows are loaded into a new table, so the grid binds to fresh data on
            ' each call.
            dt.Load(cmd.ExecuteReader)
            DataGridView1.DataSource = dt
        Catch ex As Exception
            DataGridView1.DataSource = Nothing
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub cmb_area_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_area.SelectedIndexChanged
        ' Each change of area, delivery time or the checkbox reruns the query with the current
        ' filter values.
        Load_Subscriptions()
    End Sub

    Private Sub chk_assigned_before_CheckedChanged(sender As Object, e As EventArgs) Handles chk_assigned_before.CheckedChanged
        Load_Subscriptions()
    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub cmb_deliver_time_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_deliver_time.SelectedIndexChanged
        Load_Subscriptions()
    End Sub
End Class
