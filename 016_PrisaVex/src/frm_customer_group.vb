' Maintains the customer group master table (code, English name, Arabic name) from a form with a
' grid and three text boxes. Loading the form and every save, delete or reset calls fillgrid to
' reload all rows from the database. Double-clicking a grid row copies it into the text boxes, so
' the code in txt_code decides which record Save updates and which record Delete removes. Delete
' first calls CheckUsed_Accont, and it removes the row only when no customer in cust_master
' references that group code.
Imports System.Data.SqlClient


Public Class frm_customer_group

    ''' <summary>
    ''' Holds the grid's data. It is reused by each fillgrid call and cleared before every refill.
    ''' </summary>
    Dim dset As New DataSet

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Shell("calc.exe", AppWinStyle.NormalFocus)
    End Sub

    Private Sub UNITS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call fillgrid()
    End Sub

    ''' <summary>
    ''' Returns False only when no customer row uses the given group code. Any use, and any
    ''' exception, returns True, and callers treat True as blocking the delete. With show_msg set,
    ''' it also tells the user how many records use the code.
    ''' </summary>
    Public Function CheckUsed_Accont(unit As String, show_msg As Boolean, chek_permision As Boolean) As Boolean
        Try
            Dim msg As String = vbNullString
            Dim sql As String
            Using conn As SqlClient.SqlConnection = GetConnection(60)
            sql = ""
            sql = sql & "select count(*) as counter,'Customer Master' as used from cust_master where cust_group_code=@cust_group_code;"

            Dim str As New SqlClient.SqlCommand(sql, conn)
            str.Parameters.AddWithValue("@cust_group_code", unit)

            Dim Dt As New DataSet
            Dim SqlDa_customer_design_cards_aud As New SqlClient.SqlDataAdapter(str)
            SqlDa_customer_design_cards_aud.Fill(Dt)
            ' Merges every result table into table 0 so the loop below reads a single table. The
            ' query has one SELECT, so only table 0 is filled.
            For Each T As DataTable In Dt.Tables
                Dt.Tables(0).Merge(T, True)
            Next

            For Each rrow As DataRow In Dt.Tables(0).Rows
                ' A row is listed only when its count is above zero. For example, a count of 3
                ' adds "Customer Master  3 Record" to msg.
                If rrow("counter") > 0 Then
                    msg &= rrow("used") & "  " & rrow("counter") & " Record" & vbCrLf
                End If
            Next

            ' msg starts as vbNullString and is appended to only for counts above zero, so it is
            ' still Nothing exactly when the code is unused.
            If IsNothing(msg) Then
                Return False

            End If
            If show_msg = True Then

                If chek_permision = True Then
                    ' When permission checking is on, the user is asked to confirm, but True is
                    ' returned whatever the answer.
                    If MsgBox("Its Already Used :" & vbCrLf & msg & "  ,Are you sure want to delete it?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = vbYes Then
                        Dim ok_PermissionPermanently As Boolean = IsNull(GetRights(PrisaVex.Rights.allow_delete_item_master_Permanently, True), 0)

                        Return True
                    End If
                    Return True
                Else
                    MsgBox("its already used :" & vbCrLf & msg, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

                End If
            End If


            Return True
            End Using
        Catch ex As Exception

            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' An error counts as "in use", so a failed check stops the delete instead of allowing
            ' it.
            Return True
        End Try
    End Function
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' Deletion goes ahead only when the group is unused. If it is in use, CheckUsed_Accont
            ' has already shown the usage message.
            If CheckUsed_Accont(txt_code.Text, True, False) = False Then
                Dim x As DialogResult = System.Windows.Forms.DialogResult.Yes
                x = MsgBox("Are You Sure You Want Delete This Record?", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                If x = System.Windows.Forms.DialogResult.Yes Then
                    ' connect() prepares the conn used here, which this form does not declare.
                    ' conn is closed again after the delete.
                    connect()
                    Dim strSql As String = "Delete From customer_group_master  where      code = @code"
                    Dim cmd As New SqlCommand(strSql, conn)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@code", txt_code.Text)

                    cmd.ExecuteNonQuery()
                    conn.Close()
                    Call clearall()
                    Call fillgrid()
                    MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If
            End If

        Catch exp As SqlException
            MsgBox(exp.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the entry fields and reloads the grid, so the next save creates a new group.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Call clearall()
        Call fillgrid()
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Try
            ' checkempty returns 0 or 1, which converts to False or True. Save only proceeds when
            ' both names are filled in.
            If checkempty() = True Then

                Dim conn As SqlClient.SqlConnection
                Dim constr As String
                Dim code As String

                Dim cmd As SqlCommand
                conn = GetConnection(60)
                Using conn
                code = txt_code.Text
                ' A blank code means a new group, and a fresh code is generated with the "CUSTG"
                ' argument. A code loaded from the grid is kept so that record is updated.
                If code = "" Then
                    code = Auto_Generate("CUSTG")
                End If


                ' Makes one round trip that counts rows with this code and then inserts when the
                ' count is 0 or updates both names when it is above 0. For example, an existing
                ' code "G1" gets its names replaced and no new row is added.
                constr = "declare @counter int ;set @counter = (Select count(code) from customer_group_master WHERE CODE=@CODE);"
                constr &= "If @counter = 0 begin  insert into customer_group_master (code, en_name, ar_name) values (@code, @en_name, @ar_name)  End ;"


                constr &= "If @counter > 0 begin  update  customer_group_master Set en_name=@en_name, ar_name=@ar_name  WHERE CODE=@code  End ; "


                cmd = New SqlCommand(constr, conn)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@code", code)


                cmd.Parameters.AddWithValue("@en_name", txt_en_name.Text)
                cmd.Parameters.AddWithValue("@ar_name", txt_ar_name.Text)

                cmd.ExecuteNonQuery()


                MsgBox("One Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                SqlConnection.ClearAllPools()
                conn.Close()
                conn.Dispose()
                cmd.Dispose()
                End Using

                ' Runs after the Using block ends, so the reload uses its own connection.
                Call clearall()
                Call fillgrid()
            End If

        Catch exp As SqlException
            MsgBox(exp.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Sub clearall()
        ' Emptying txt_code matters because a blank code makes the next save insert instead of
        ' update.
        txt_code.Text = ""
        txt_en_name.Text = ""
        txt_ar_name.Text = ""

    End Sub
    Sub fillgrid()
        Try

            connect()

            Dim strSql As String = "Select code, en_name, ar_name from customer_group_master order by code"
            Dim cmd As New SqlCommand(strSql, conn)
            ' Clearing first stops repeated refills from adding the same rows to the table again.
            dset.Clear()
            Dim da As New SqlDataAdapter
            da.SelectCommand = cmd
            da.Fill(dset, "customer_group_master")
            DataGridView1.DataSource = dset
            DataGridView1.DataMember = "customer_group_master"
            conn.Close()

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Function checkempty() As Boolean

        If txt_en_name.Text = "" Then
            MsgBox("Please enter english name!", "", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_en_name.Focus()
            ' Focus moves to the first empty name field, and the later checks are skipped.
            Return 0
        End If
        If txt_ar_name.Text = "" Then
            MsgBox("Please enter arabic name", "", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_ar_name.Focus()
            Return 0
        End If




        Return 1
    End Function
    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        ' Any error is ignored, for example when no row is current, which leaves the fields partly
        ' filled or unchanged.
        On Error Resume Next
        txt_code.Text = DataGridView1.CurrentRow.Cells("code").Value
        txt_en_name.Text = DataGridView1.CurrentRow.Cells("en_name").Value
        txt_ar_name.Text = DataGridView1.CurrentRow.Cells("ar_name").Value

    End Sub
End Class
