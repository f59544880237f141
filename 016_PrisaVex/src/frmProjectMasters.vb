''' <summary>
''' Lists projects with their vehicle's plate, brand and model, optionally filtered by creation date
''' range, status, creating user and plate text. Loading the form fills the status and user lists,
''' then runs the query. Search and Clear rerun the same query. Adding a project or double-clicking
''' a row opens the edit dialog, and the grid reloads only when that dialog returns OK. LoadProjects
''' builds the SQL text and its parameters on one command, so each optional condition is added
''' together with its matching parameter.
''' </summary>
Public Class frmProjectMasters
    Private Sub frmProjectMasters_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Skips the database work when the form is hosted by the designer.
        If Me.DesignMode Then Return

        dgvProjects.AutoGenerateColumns = False

        LoadLookups()
        LoadProjects()
    End Sub
    Private Sub LoadLookups()

        Try
            ' Project Status (static)
            cmbProjectStatus.Items.Clear()
            cmbProjectStatus.Items.Add("OPEN")
            cmbProjectStatus.Items.Add("IN_PROGRESS")
            cmbProjectStatus.Items.Add("COMPLETED")
            cmbProjectStatus.Items.Add("CANCELLED")
            ' No selection means LoadProjects applies no status filter.
            cmbProjectStatus.SelectedIndex = -1


            Using conn As SqlClient.SqlConnection = GetConnection(60)
                ' With no connection the user list stays empty, and the status list is still
                ' usable.
                If conn Is Nothing Then Exit Sub
                Using da As New SqlClient.SqlDataAdapter("SELECT User_Id,User_Name from UserMast ", conn)
                    Dim dtUsers As New DataTable()
                    da.Fill(dtUsers)
                    ' The null-id row is appended last, and LoadProjects treats its DBNull value
                    ' as "no creator filter".
                    dtUsers.Rows.Add(DBNull.Value, "Any User")

                    cmbCreatedByUser.DataSource = dtUsers
                    cmbCreatedByUser.DisplayMember = "user_name"
                    cmbCreatedByUser.ValueMember = "User_Id"
                    ' Starts on "Any User" so the first load is unfiltered.
                    cmbCreatedByUser.SelectedValue = DBNull.Value
                End Using

            End Using

        Catch ex As Exception
            MsgBox("Failed to load lookups " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly): Exit Sub
        End Try
    End Sub

    Private Sub LoadProjects()
        Using conn As SqlClient.SqlConnection = GetConnection(60)
            If conn Is Nothing Then Exit Sub

            Try
                Dim sb As New System.Text.StringBuilder()
                ' `WHERE 1=1` lets every optional filter below start with AND, whichever ones are
                ' present.
                sb.AppendLine("
SELECT
    p.project_id,
    p.project_code,
    p.project_name,
    p.project_type,
    p.status,
    v.plate_no,
    v.brand,
    v.model,
    p.start_date,
    p.end_date,
    p.created_by,
    p.created_date
FROM PM_Project p
LEFT JOIN PM_Vehicle v ON v.vehicle_id = p.vehicle_id
WHERE 1=1
")

                ' A timeout of 0 removes the time limit. The command exists before its text so
                ' parameters can be added beside their conditions.
                Using cmd As New SqlClient.SqlCommand With {.Connection = conn, .CommandTimeout = 0}
                    ' Date From
                    If dtFrom.Checked Then
                        sb.AppendLine("AND p.created_date >= @fromDate")
                        ' Truncated to midnight so the whole From day is included.
                        cmd.Parameters.Add("@fromDate", SqlDbType.DateTime).Value = dtFrom.Value.Date
                    End If

                    '  Date To
                    If dtTo.Checked Then
                        ' The upper bound is "before the next midnight", so a To of 5 March keeps
                        ' rows stamped 5 March 23:59.
                        sb.AppendLine("AND p.created_date < DATEADD(DAY,1,@toDate)")
                        cmd.Parameters.Add("@toDate", SqlDbType.DateTime).Value = dtTo.Value.Date
                    End If

                    'Project Status
                    If cmbProjectStatus.SelectedIndex <> -1 Then
                        sb.AppendLine("AND p.status = @status")
                        ' Matches the stored code exactly, e.g. "IN_PROGRESS".
                        cmd.Parameters.AddWithValue("@status", cmbProjectStatus.Text)
                    End If

                    'Project Created By

                    If Not cmbCreatedByUser.SelectedValue Is Nothing AndAlso Not IsDBNull(cmbCreatedByUser.SelectedValue) Then
                        sb.AppendLine("AND p.created_by = @createdBy")
                        cmd.Parameters.AddWithValue("@createdBy", cmbCreatedByUser.SelectedValue)
                    End If

                    'Plate No
                    If Not String.IsNullOrWhiteSpace(txtCustomerCode.Text) Then
                        sb.AppendLine("AND v.plate_no LIKE @plateNo")
                        ' The trimmed text is wrapped in % so it matches anywhere in the plate,
                        ' e.g. "12" matches "AB1234".
                        cmd.Parameters.AddWithValue("@plateNo", "%" & txtCustomerCode.Text.Trim() & "%")
                    End If

                    sb.AppendLine("ORDER BY p.created_date DESC")

                    cmd.CommandText = sb.ToString()

                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Dim dt As New DataTable()
                        da.Fill(dt)
                        dgvProjects.SuspendLayout()
                        ' Unbinding first, then enabling column generation, makes the grid rebuild
                        ' its columns from the new table.
                        dgvProjects.DataSource = Nothing
                        dgvProjects.AutoGenerateColumns = True
                        dgvProjects.DataSource = dt
                        dgvProjects.ResumeLayout()

                    End Using
                End Using
            Catch ex As Exception
                MsgBox("Failed to load projects " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly): Exit Sub
            End Try

        End Using

    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        LoadProjects()
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        dtFrom.Checked = False
        dtTo.Checked = False
        txtCustomerCode.Clear()
        cmbProjectStatus.SelectedIndex = -1
        ' Index -1 leaves SelectedValue as Nothing, which LoadProjects reads as no creator filter.
        cmbCreatedByUser.SelectedIndex = -1
        LoadProjects()
    End Sub

    Private Sub btnAddProject_Click(sender As Object, e As EventArgs) Handles btnAddProject.Click
        Using frm As New frmCarageProjectMaster_Edit()
            If frm.ShowDialog() = DialogResult.OK Then
                LoadProjects()
            End If
        End Using
    End Sub

    Private Sub dgvProjects_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvProjects.CellDoubleClick
        ' A row index of -1 is the header row.
        If e.RowIndex < 0 Then Exit Sub

        Dim projectID As Integer = CInt(dgvProjects.Rows(e.RowIndex).Cells("project_id").Value)

        Using frm As New frmCarageProjectMaster_Edit()
            ' Only this path sets ProjectID. The add button opens the same dialog without it.
            frm.ProjectID = projectID
            If frm.ShowDialog() = DialogResult.OK Then
                LoadProjects()
            End If
        End Using
    End Sub

End Class
