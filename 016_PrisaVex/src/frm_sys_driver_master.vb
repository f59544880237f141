' Maintains the sys_driver_master table through a form. The grid lists every driver, selecting a
' row copies it into the edit fields, and the toolbar saves, deletes or clears. Save and delete
' both use the id held in txt_code, so the current grid selection decides which row they touch.
' After each successful write, the grid is reloaded and the form cleared. Each database call opens
' its own connection from Code.GetConnection and returns quietly when that yields Nothing.
Imports System.Data.SqlClient

Public Class frm_sys_driver_master

    Private Sub frm_sys_driver_master_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Skips database work while the form is shown in the designer.
        If Me.DesignMode Then Return

        LoadGrid()
        ' Runs after LoadGrid because binding the grid may raise SelectionChanged and fill the
        ' fields from a row; clearing afterwards leaves the form blank.
        ClearForm()

    End Sub

#Region "UI"

    Private Sub ClearForm()

        txt_code.Text = ""
        txtDriverEnName.Text = ""
        txtDriverArName.Text = ""
        txtMobile.Text = ""
        ' New entries default to active.
        chkActive.Checked = True

        txtDriverEnName.Focus()

    End Sub

#End Region

#Region "SQL"

    Private Sub LoadGrid()

        Try

            Using cn As SqlConnection = Code.GetConnection(60)

                If cn Is Nothing Then Return

                ' Sorted by driver_id descending, so the highest id is listed first.
                Using cmd As New SqlCommand("
                    SELECT
                        driver_id,
                        driver_en_name,
                        driver_ar_name,
                        mobile,
                        is_active
                    FROM sys_driver_master
                    ORDER BY driver_id DESC", cn)

                    ' A timeout of 0 lets the command wait without limit.
                    cmd.CommandTimeout = 0

                    Dim dt As New DataTable

                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using

                    DataGridView1.DataSource = dt

                End Using

            End Using

        Catch ex As Exception

            Code.MsgBox("Load drivers failed : " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try

    End Sub

#End Region

#Region "Toolbar"

    Private Sub NewBtn_Click(sender As Object, e As EventArgs) Handles NewBtn.Click
        ClearForm()
    End Sub

    Private Sub SaveBtn_Click(sender As Object, e As EventArgs) Handles SaveBtn.Click

        Try

            Using cn As SqlConnection = Code.GetConnection(60)

                If cn Is Nothing Then Return

                ' Updates the row whose driver_id equals @id when one exists, otherwise inserts a
                ' new row; the insert omits driver_id, so its value comes from the table itself.
                Using cmd As New SqlCommand("
                    IF EXISTS (SELECT 1 FROM sys_driver_master WHERE driver_id=@id)
                    BEGIN
                        UPDATE sys_driver_master SET
                            driver_en_name=@en,
                            driver_ar_name=@ar,
                            mobile=@mobile,
                            is_active=@active
                        WHERE driver_id=@id
                    END
                    ELSE
                    BEGIN
                        INSERT INTO sys_driver_master
                        (driver_en_name, driver_ar_name, mobile, is_active)
                        VALUES (@en,@ar,@mobile,@active)
                    END", cn)

                    cmd.CommandTimeout = 0

                    ' Val reads the leading number of the code text, so "12" targets driver 12 and
                    ' text without leading digits gives 0.
                    cmd.Parameters.AddWithValue("@id", Val(txt_code.Text))
                    cmd.Parameters.AddWithValue("@en", txtDriverEnName.Text.Trim)
                    cmd.Parameters.AddWithValue("@ar", txtDriverArName.Text.Trim)
                    cmd.Parameters.AddWithValue("@mobile", txtMobile.Text.Trim)
                    cmd.Parameters.AddWithValue("@active", chkActive.Checked)

                    cmd.ExecuteNonQuery()

                End Using

            End Using

            ' Reached only after the command ran; a Nothing connection leaves the sub through
            ' Return before this message.
            Code.MsgBox("Driver saved successfully", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)

            LoadGrid()
            ClearForm()

        Catch ex As Exception
            Code.MsgBox("Save driver failed : " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub DeleteBtn_Click(sender As Object, e As EventArgs) Handles DeleteBtn.Click

        ' Without a nonzero id from a selected row there is nothing to delete.
        If Val(txt_code.Text) = 0 Then Return

        ' Only an explicit Yes continues to the delete.
        If Code.MsgBox("Delete this driver?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> vbYes Then Return

        Try

            Using cn As SqlConnection = Code.GetConnection(60)

                If cn Is Nothing Then Return

                Using cmd As New SqlCommand("DELETE FROM sys_driver_master WHERE driver_id=@id", cn)

                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@id", Val(txt_code.Text))
                    cmd.ExecuteNonQuery()

                End Using

            End Using

            LoadGrid()
            ClearForm()

        Catch ex As Exception
            Code.MsgBox("Delete failed : " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

#End Region

#Region "Grid Click"

    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged

        Try

            If DataGridView1.CurrentRow Is Nothing Then Return

            ' Clearing first means an exception partway through the copy leaves blank fields
            ' rather than values from the previously selected driver.
            ClearForm()

            With DataGridView1.CurrentRow

                txt_code.Text = .Cells("driver_id").Value.ToString
                ' mycon.IsNull substitutes the given fallback when the cell holds a database null.
                txtDriverEnName.Text = mycon.IsNull(.Cells("driver_en_name").Value, "").ToString
                txtDriverArName.Text = mycon.IsNull(.Cells("driver_ar_name").Value, "").ToString
                txtMobile.Text = mycon.IsNull(.Cells("mobile").Value, "").ToString
                ' A null is_active falls back to True, so it shows as active.
                chkActive.Checked = Convert.ToBoolean(mycon.IsNull(.Cells("is_active").Value, True))

            End With

            txtDriverEnName.Focus()

        Catch
        End Try

    End Sub

#End Region

End Class
