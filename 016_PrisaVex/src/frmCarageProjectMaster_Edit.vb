' Drives a form that creates or edits a garage project record in PM_Project together with the
' vehicle it belongs to in PM_Vehicle. Load fills the branch, type and status lists and the brand
' and colour suggestions, then reads the stored project when ProjectID is above zero. The private
' _vehicleId links the vehicle steps: the plate search and the project load set it, ClearVehicle
' resets it to 0, and EnsureVehicleSaved reads it to choose between updating and inserting. On
' save the vehicle is written first so its id can be stored on the project row.
Imports System.Data.SqlClient

Public Class frmCarageProjectMaster_Edit

    ''' <summary>
    ''' Set by the caller before the form loads; 0 means a new project is inserted on save, any
    ''' positive value is read on load and updated on save.
    ''' </summary>
    Public Property ProjectID As Integer = 0
    ''' <summary>
    ''' Id of the vehicle currently on the form, or 0 when the plate has not been found yet and a
    ''' new PM_Vehicle row must be inserted.
    ''' </summary>
    Private _vehicleId As Integer = 0


    Private Sub frmCarageProjectMaster_Edit_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Skips all database work when the form is opened in the designer.
        If Me.DesignMode Then
            Exit Sub
        End If

        load_branches(Me.cmbBranch, True)

        ' The type and status lists must be filled before LoadProject sets their Text from the
        ' stored row.
        LoadProjectType()
        LoadStatus()
        LoadVehicleBrandAndColorHistory()


        If ProjectID > 0 Then
            LoadProject()
        End If

    End Sub

    Private Sub LoadProjectType()

        cmbProjectType.Items.Clear()
        cmbProjectType.Items.Add("GARAGE")
        cmbProjectType.Items.Add("SERVICE")
        cmbProjectType.Items.Add("GENERAL")

        cmbProjectType.SelectedIndex = 0

    End Sub
    Private Sub LoadStatus()

        cmbStatus.Items.Clear()
        cmbStatus.Items.Add("OPEN")
        cmbStatus.Items.Add("IN_PROGRESS")
        cmbStatus.Items.Add("COMPLETED")
        cmbStatus.Items.Add("CANCELLED")

        cmbStatus.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' The query returns distinct brand/colour pairs, so one brand can arrive on several rows, e.g.
    ''' (Toyota, Red), (toyota, Blue), (Toyota, Blue) gives brands Toyota and colours Red, Blue. The
    ''' case-insensitive sets keep the first spelling seen and drop the rest.
    ''' </summary>
    Private Sub LoadVehicleBrandAndColorHistory()

        Using con = GetConnection(60)
            If con Is Nothing Then Return

            Try
                Dim cmd As New SqlClient.SqlCommand With {
                    .Connection = con,
                    .CommandTimeout = 0,
                    .CommandText = "SELECT DISTINCT brand, color
 FROM PM_Vehicle
 WHERE ISNULL(brand,'')<>'' OR ISNULL(color,'')<>''"
                }

                Using dr = cmd.ExecuteReader


                    txtBrand.Items.Clear()
                    txtColor.Items.Clear()

                    ' Prevent duplicates
                    Dim brandsSet As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                    Dim colorsSet As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

                    While dr.Read()

                        If Not IsDBNull(dr("brand")) Then
                            Dim b = dr("brand").ToString.Trim
                            If b <> "" AndAlso brandsSet.Add(b) Then
                                txtBrand.Items.Add(b)
                            End If
                        End If

                        ' The OR in the query lets a row have an empty brand or colour, so each
                        ' column is trimmed and skipped on its own when blank.
                        If Not IsDBNull(dr("color")) Then
                            Dim c = dr("color").ToString.Trim
                            If c <> "" AndAlso colorsSet.Add(c) Then
                                txtColor.Items.Add(c)
                            End If
                        End If

                    End While

                End Using

            Catch ex As Exception
                MsgBox("Failed to load vehicle brand/color history " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        End Using

    End Sub
    ''' <summary>
    ''' Looks up the trimmed plate; a match fills the vehicle fields and sets _vehicleId, no match
    ''' clears them so the next save inserts a new vehicle with this plate.
    ''' </summary>
    Private Sub btnFindVehicle_Click(sender As Object, e As EventArgs) Handles btnFindVehicle.Click

        If String.IsNullOrWhiteSpace(txtPlateNo.Text) Then
            MsgBox("Enter plate number", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If

        Using con = GetConnection(60)
            If con Is Nothing Then Return

            Try
                Using cmd = New SqlClient.SqlCommand(
                    "SELECT * FROM PM_Vehicle WHERE plate_no=@plate",
                    con)

                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@plate", txtPlateNo.Text.Trim)

                    ' SingleRow means that if several vehicles share a plate, only the first row
                    ' returned is used.
                    Using dr = cmd.ExecuteReader(CommandBehavior.SingleRow)

                        If dr.Read() Then
                            ' EXISTING VEHICLE - Auto-populate
                            _vehicleId = CInt(dr("vehicle_id"))
                            txtBrand.Text = dr("brand").ToString
                            txtModel.Text = dr("model").ToString
                            txtColor.Text = dr("color").ToString
                            txtVehicleCustomerRef.Text = dr("customer_ref").ToString
                            If Not IsDBNull(dr("model_year")) Then txtYear.Text = dr("model_year").ToString Else txtYear.Clear()

                            lblVehicleStatus.Text = "Existing vehicle"
                        Else
                            ' NEW VEHICLE - Clear and prepare for entry
                            ClearVehicle()
                            lblVehicleStatus.Text = "New vehicle (will be registered)"
                        End If

                    End Using
                End Using
            Catch ex As Exception
                MsgBox("Vehicle search failed " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Resetting _vehicleId to 0 is what makes EnsureVehicleSaved take the insert path; the plate
    ''' text is left as typed.
    ''' </summary>
    Private Sub ClearVehicle()
        _vehicleId = 0
        txtBrand.Text = ""
        txtModel.Text = ""
        txtColor.Text = ""
        txtVehicleCustomerRef.Text = ""
        txtYear.Clear()
    End Sub
    ''' <summary>
    ''' Fills the form from the project row for ProjectID; when no row exists it warns and closes
    ''' the form.
    ''' </summary>
    Private Sub LoadProject()

        Using con = GetConnection(60)
            If con Is Nothing Then
                Return
            End If

            Try
                Using cmd = New SqlClient.SqlCommand(
                    "SELECT * FROM PM_Project WHERE project_id=@id",
                    con)

                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@id", ProjectID)

                    Using dr = cmd.ExecuteReader(CommandBehavior.SingleRow)

                        If Not dr.Read() Then
                            MsgBox("Project not found", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Me.Close()
                            Return
                        End If

                        txtProjectCode.Text = dr("project_code").ToString()
                        txtProjectName.Text = dr("project_name").ToString()
                        cmbProjectType.Text = dr("project_type").ToString()
                        cmbStatus.Text = dr("status").ToString()
                        ' Branch is matched by value, so it relies on cmbBranch having been bound
                        ' by load_branches before this runs.
                        cmbBranch.SelectedValue = dr("branch_code").ToString()

                        ' Null dates leave the pickers at their current values rather than
                        ' clearing them.
                        If Not IsDBNull(dr("start_date")) Then _
                            dtStartDate.Value = CDate(dr("start_date"))

                        If Not IsDBNull(dr("end_date")) Then _
                            dtEndDate.Value = CDate(dr("end_date"))

                        If Not IsDBNull(dr("vehicle_id")) Then _
                            LoadVehicleById(CInt(dr("vehicle_id")))

                    End Using
                End Using
            Catch ex As Exception
                MsgBox("Failed to load project " & ex.Message,
                       Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Fills the vehicle fields and _vehicleId from a stored vehicle id, so a later save updates
    ''' this vehicle instead of inserting one. A missing row leaves the fields and _vehicleId as
    ''' they were.
    ''' </summary>
    Private Sub LoadVehicleById(vehicleId As Integer)

        Using con = GetConnection(60)
            If con Is Nothing Then Return

            Using cmd = New SqlClient.SqlCommand(
                "SELECT * FROM PM_Vehicle WHERE vehicle_id=@id", con)

                cmd.CommandTimeout = 0
                cmd.Parameters.AddWithValue("@id", vehicleId)

                Using dr = cmd.ExecuteReader(CommandBehavior.SingleRow)
                    If dr.Read() Then
                        _vehicleId = vehicleId
                        txtPlateNo.Text = dr("plate_no").ToString()
                        txtBrand.Text = dr("brand").ToString()
                        txtModel.Text = dr("model").ToString()
                        txtColor.Text = dr("color").ToString()
                        txtVehicleCustomerRef.Text = dr("customer_ref").ToString()
                        If Not IsDBNull(dr("model_year")) Then txtYear.Text = dr("model_year").ToString
                        lblVehicleStatus.Text = "Existing vehicle"
                    End If
                End Using
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Writes the vehicle and returns its id on the given connection. With _vehicleId above 0 it
    ''' updates every field except plate_no; otherwise it inserts and reads the new key back with
    ''' SCOPE_IDENTITY.
    ''' </summary>
    Private Function EnsureVehicleSaved(
    con As SqlClient.SqlConnection) As Integer

        Using cmd As New SqlClient.SqlCommand() With {.Connection = con, .CommandTimeout = 0}

            If _vehicleId > 0 Then
                cmd.CommandText =
"UPDATE PM_Vehicle SET
 brand=@brand,
 model=@model,
 model_year=@year,
 color=@color,
 customer_ref=@cust
WHERE vehicle_id=@vid"

                cmd.Parameters.AddWithValue("@vid", _vehicleId)
                cmd.Parameters.AddWithValue("@brand", txtBrand.Text.Trim)
                cmd.Parameters.AddWithValue("@model", txtModel.Text.Trim)
                ' A blank year is stored as NULL; any other text goes through CInt, so a
                ' non-numeric year throws and the save's Catch reports it before anything is
                ' written.
                cmd.Parameters.AddWithValue("@year", If(String.IsNullOrWhiteSpace(txtYear.Text), CObj(DBNull.Value), CObj(CInt(txtYear.Text.Trim))))
                cmd.Parameters.AddWithValue("@color", txtColor.Text.Trim)
                cmd.Parameters.AddWithValue("@cust", txtVehicleCustomerRef.Text.Trim)

                cmd.ExecuteNonQuery()
                Return _vehicleId
            Else
                cmd.CommandText =
"INSERT INTO PM_Vehicle
(plate_no, brand, model, model_year, color, customer_ref, created_date)
VALUES
(@plate,@brand,@model,@year,@color,@cust,GETDATE());
SELECT SCOPE_IDENTITY();"

                cmd.Parameters.AddWithValue("@plate", txtPlateNo.Text.Trim)
                cmd.Parameters.AddWithValue("@brand", txtBrand.Text.Trim)
                cmd.Parameters.AddWithValue("@model", txtModel.Text.Trim)
                cmd.Parameters.AddWithValue("@year", If(String.IsNullOrWhiteSpace(txtYear.Text), CObj(DBNull.Value), CObj(CInt(txtYear.Text.Trim))))
                cmd.Parameters.AddWithValue("@color", txtColor.Text.Trim)
                cmd.Parameters.AddWithValue("@cust", txtVehicleCustomerRef.Text.Trim)

                ' SCOPE_IDENTITY comes back as a decimal, hence Convert.ToInt32. Storing the id
                ' here means that if the project write then fails, pressing Save again updates
                ' this vehicle instead of inserting a second one.
                _vehicleId = Convert.ToInt32(cmd.ExecuteScalar())
                Return _vehicleId
            End If
        End Using

    End Function

    ''' <summary>
    ''' Requires a project name and plate, saves the vehicle, then inserts or updates the project
    ''' with that vehicle id, and closes with DialogResult OK only after both writes succeed.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        If String.IsNullOrWhiteSpace(txtProjectName.Text) Then
            MsgBox("Project name is required", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If

        If String.IsNullOrWhiteSpace(txtPlateNo.Text) Then
            MsgBox("Vehicle plate number is required", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If

        Using con = GetConnection(60)
            If con Is Nothing Then
                Return
            End If

            Try
                ' Save vehicle first
                Dim vehicleId = EnsureVehicleSaved(con)

                Using cmd As New SqlClient.SqlCommand() With {.Connection = con, .CommandTimeout = 0}

                    If ProjectID = 0 Then

                        ' The code is generated only for new projects and shown in the text box
                        ' before the insert, so it is the value bound to @code below.
                        txtProjectCode.Text = Auto_Generate("PMJ")

                        cmd.CommandText =
"INSERT INTO PM_Project
(project_code, project_name, project_type,
 vehicle_id, status, start_date, end_date,
 branch_code, created_by, created_date)
VALUES
(@code,@name,@type,@vid,@status,@sd,@ed,@branch,@user,GETDATE())"

                        ' created_by is set only on insert; updates keep the original creator.
                        cmd.Parameters.AddWithValue("@user", usr_id)

                    Else

                        cmd.CommandText =
"UPDATE PM_Project SET
 project_name=@name,
 project_type=@type,
 vehicle_id=@vid,
 status=@status,
 start_date=@sd,
 end_date=@ed,
 branch_code=@branch
WHERE project_id=@id"

                        ' The update text does not use @code, so an existing project_code never
                        ' changes even though the parameter is added for both cases.
                        cmd.Parameters.AddWithValue("@id", ProjectID)
                    End If

                    cmd.Parameters.AddWithValue("@code", txtProjectCode.Text.Trim)
                    cmd.Parameters.AddWithValue("@name", txtProjectName.Text.Trim)
                    cmd.Parameters.AddWithValue("@type", cmbProjectType.Text)
                    cmd.Parameters.AddWithValue("@vid", vehicleId)
                    cmd.Parameters.AddWithValue("@status", cmbStatus.Text)
                    ' Only the date part is stored, so times from the pickers are dropped.
                    cmd.Parameters.AddWithValue("@sd", dtStartDate.Value.Date)
                    cmd.Parameters.AddWithValue("@ed", dtEndDate.Value.Date)
                    ' SelectedValue is passed as is; with no branch selected it is Nothing.
                    cmd.Parameters.AddWithValue("@branch", cmbBranch.SelectedValue)

                    cmd.ExecuteNonQuery()

                End Using

                MsgBox("Project saved successfully", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                ' Setting DialogResult before Close lets a modal caller tell a completed save from
                ' Cancel, which closes without setting it.
                Me.DialogResult = DialogResult.OK
                Me.Close()


            Catch ex As Exception
                MsgBox("Save failed " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        End Using
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
