''' <summary>
''' The track of one document clearance request (dc_tran_status for Tran_id): each note with its
''' status, user and time, newest first.
''' </summary>
Public Class frm_dc_view_tracks

    ''' <summary>
    ''' The request whose track is listed. It must be set before the form loads, because Load reads
    ''' it only once.
    ''' </summary>
    Public Property Tran_id As Integer

    Private Sub frm_dc_view_tracks_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                ' The left outer joins keep a track row even when its status or user has no match,
                ' leaving Status or User blank. The status name is always the English one, and the
                ' newest stamp comes first.
                Dim sql As String = "select dc_tran_status.stampdatetime as [Time], dc_tran_status_master.en_name as [Status], UserMast.User_Name as [User], dc_tran_status.comment as [Comment] " &
                    "from dc_tran_status left outer join dc_tran_status_master on dc_tran_status.dc_tran_status = dc_tran_status_master.id " &
                    "left outer join UserMast on dc_tran_status.user_id = UserMast.User_Id where dc_tran_status.tran_id=@tran_id order by dc_tran_status.stampdatetime desc;"
                Using cmd As New SqlClient.SqlCommand(sql, con)
                    ' The id is sent as a parameter rather than joined into the SQL text.
                    cmd.Parameters.AddWithValue("@tran_id", Tran_id)
                    Dim dt As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                    ' The grid's columns take the query aliases Time, Status, User and Comment.
                    DataGridView1.DataSource = dt
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
