' Lists lab job orders that have at least one closed status row but no pickup time, and lets the
' user mark the selected job as picked up. Load_Jobs fills the grid through the cached Connect
' property when the form loads and again after each delivery. The delivery button opens its own
' connection and transaction, stamps pickup_time, commits, then reloads the grid.
Imports System.Data.SqlClient

Public Class frm_lab_job_ready_to_deliver
    Public Property Connect As SqlClient.SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            ' A new connection from GetConnection(60) replaces the cached one whenever it is
            ' missing or not in the Open state.
            If cn_.State <> ConnectionState.Open Then cn_ = GetConnection(60)
            SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(value As SqlClient.SqlConnection)
            cn_ = value
        End Set
    End Property
    Dim cn_ As SqlConnection
    Public Sub Load_Jobs()
        Try
            Dim str As String = "select doc_ref,job_ref, doc_date, cust_name, file_no, doctor_name, patient_name, patient_gender, descr  from lab_job_order_master  "
            ' A job is listed while pickup_time is null, so setting pickup_time removes it from
            ' the list.
            str &= " where pickup_time is null and doc_ref in (select distinct doc_ref from lab_job_order_status where closed_time is not null);"

            Dim cmd As New SqlCommand(str, Connect)
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            Me.dg_job_orders.DataSource = dt
            ' doc_ref stays in the data source but is hidden, because Button1_Click reads it from
            ' the current row as the update key.
            Me.dg_job_orders.Columns("doc_ref").Visible = False

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Property Loaded As Boolean = False
    Private Sub frm_lab_job_list_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Jobs()
        ' Loaded is set only after the first load, so dt_todate_ValueChanged does not run another
        ' query before the form has loaded.
        Loaded = True
    End Sub

    Private Sub dt_todate_ValueChanged(sender As Object, e As EventArgs)
        If Loaded = True Then
            Load_Jobs()
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim row As DataGridViewRow = Me.dg_job_orders.CurrentRow
        Dim trn As SqlTransaction = Nothing
        ' With no current row there is no doc_ref to update, so the handler exits.
        If IsNothing(row) Then Exit Sub
        If Code.MsgBox("are you sure want to deliver selected job?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then

            Dim cn As SqlConnection = GetConnection(60)
            Dim cmd As SqlCommand = cn.CreateCommand
            Try
                trn = cn.BeginTransaction("start_job_order_list")
                cmd.Connection = cn
                cmd = cn.CreateCommand
                cmd.Transaction = trn
                cmd.Parameters.Clear()
                ' getdate() stamps the pickup with the database server's clock, not the client's.
                Dim str As String = " update lab_job_order_master set pickup_time =getdate()  where doc_ref=@doc_ref;"
                cmd.CommandText = str
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", row.Cells("doc_ref").Value)
                cmd.ExecuteNonQuery()


                trn.Commit()
                If Not IsNothing(cn) Then
                    If cn.State = ConnectionState.Open Then
                        cn.Close()
                        SqlConnection.ClearAllPools()
                    End If
                End If
                cn.Dispose()
                cmd.Dispose()
                GC.Collect()
                Code.MsgBox("Job Order Updated", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

                ' After the reload, the delivered job no longer appears, because its pickup_time
                ' is now set.
                Load_Jobs()
            Catch ex As Exception
                Try
                    trn.Dispose()
                    Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    GC.Collect()
                Catch er As SqlException

                End Try

            Finally
                ' If an exception occurs before Commit, disposing the transaction rolls the update
                ' back.
                If Not IsNothing(trn) Then trn.Dispose()
                GC.Collect()
            End Try

        End If
    End Sub
End Class
