' A Windows form for keeping supplier groups in the supplier_group_master table: a grid lists
' every group, a double-click copies a row into the code and two name boxes, one button saves them
' and another deletes by code. Delete first calls CheckUsed_Accont, which counts suppliers in
' vw_supplier_party still carrying the group code, and stops if any are found. Save, delete and
' the clear button each end with clearall followed by fillgrid, so the boxes are emptied and the
' grid is reloaded from the database. An empty code box on save means a new group, whose code is
' generated.
Imports System.Data
Imports System.Data.SqlClient
Public Class frm_supplier_group
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click

        Me.Close()

    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Shell("calc.exe", AppWinStyle.NormalFocus)
    End Sub

    Private Sub UNITS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fillgrid()
    End Sub
    ''' <summary>
    ''' Returns True when the group code is in use and False only when no counter row is positive;
    ''' for 3 matching suppliers msg becomes "Supplier Master  3 Record" and True is returned. A
    ''' failed query also returns True, so callers treat an error as "in use".
    ''' </summary>
    Function CheckUsed_Accont(unit As String, show_msg As Boolean, chek_permision As Boolean) As Boolean
        Try
            Dim msg As String = Nothing

            Dim cmd_ As SqlClient.SqlCommand
            Dim tbl_ As DataSet
            Dim adapter_ As SqlClient.SqlDataAdapter
            Dim sql As String = ""
            Dim conn = Code.GetConnection(60)

            sql += "select count(*) as counter,'Supplier Master' as used from dbo.vw_supplier_party" &
            " where supp_group_code=@supp_group_code" & ";"

            cmd_ = New SqlClient.SqlCommand(sql, conn)
            cmd_.Parameters.AddWithValue("@supp_group_code", unit)
            tbl_ = New DataSet
            adapter_ = New SqlClient.SqlDataAdapter(cmd_)
            adapter_.Fill(tbl_)
            conn.Close()
            ' The query has a single select, so this merges table 0 into itself; if more count
            ' queries were appended to sql, their rows would be folded into table 0 so the loop
            ' below checks them together.
            For Each svTable As DataTable In tbl_.Tables
                tbl_.Tables(0).Merge(svTable, True)
            Next
            For Each dr As DataRow In tbl_.Tables(0).Rows
                ' msg stays Nothing unless some counter is above zero, and that Nothing is what
                ' the test below reads as "unused".
                If dr("counter") > 0 Then
                    msg = msg & dr("used") & "  " & dr("counter") & " Record" & vbCrLf
                End If
            Next
            If IsNothing(msg) Then
                Return False
            Else
                If show_msg = True Then
                    If chek_permision Then
                        If Code.MsgBox("Its Already Used :" & vbCrLf & msg & "  ,Are you sure want to delete it?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                            Dim allow_delete_item_master_Permanently As Boolean = mycon.IsNull(Code.GetRights(Code.Rights.allow_delete_item_master_Permanently, True), 0)
                            Return True
                        Else
                            Return True
                        End If
                    Else
                        Code.MsgBox("its already used :" & vbCrLf & msg, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End If

                End If
                Return True
            End If

        Catch ex As Exception
            ' Returning True here makes the delete button stop rather than delete when the usage
            ' check cannot run.
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return True
        End Try
    End Function
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' show_msg True with chek_permision False shows the usage list and leaves without the
            ' delete prompt.
            If CheckUsed_Accont(txt_code.Text, True, False) = True Then Exit Sub

            Dim message As System.Windows.Forms.DialogResult = Code.MsgBox("Are You Sure You Want Delete This Record?", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            If message = System.Windows.Forms.DialogResult.Yes Then
                Code.connect()
                ' Deletes by the code box text only, so a group must be loaded by double-click
                ' first; an empty box matches only a row whose code is empty.
                Dim strsql As String = "Delete From supplier_group_master " & " where " & "     code = @code"
                Dim cmd_del As New SqlClient.SqlCommand(strsql, Code.conn)
                cmd_del.CommandType = CommandType.Text
                cmd_del.Parameters.AddWithValue("@code", txt_code.Text)
                cmd_del.ExecuteNonQuery()
                Code.conn.Close()
                clearall()
                fillgrid()
                Code.MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
        Catch sqlex As SqlException
            Code.MsgBox(sqlex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        clearall()
        fillgrid()
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Try
            ' checkempty has already shown a message and focused the empty box when it returns
            ' False, so nothing more is done here.
            If checkempty() = True Then
                Dim conn = Code.GetConnection(60)
                Dim strsql As String
                Dim group_code As String = txt_code.Text
                ' An empty code means a new group; the code comes from Code.Auto_Generate called
                ' with "SUPPG".
                If group_code = "" Then
                    group_code = Code.Auto_Generate("SUPPG")
                End If
                ' One batch counts rows with this code, then inserts when the count is 0 or
                ' updates the two names when it is above 0, so the same button creates and edits
                ' groups; the code column is never changed by the update.
                strsql = "declare @counter int ;set @counter = (Select count(code) from supplier_group_master WHERE CODE=@CODE);"
                strsql += "If @counter = 0 begin " &
                    " insert into supplier_group_master (code, en_name, ar_name) values (@code, @en_name, @ar_name) " &
                    " End ;"
                strsql += "If @counter > 0 begin " &
                    " update " & " supplier_group_master Set en_name=@en_name, ar_name=@ar_name " &
                    " WHERE CODE=@code " &
                    " End ; "
                Dim cmd As New SqlClient.SqlCommand(strsql, conn)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@code", group_code)
                cmd.Parameters.AddWithValue("@en_name", txt_en_name.Text)
                cmd.Parameters.AddWithValue("@ar_name", txt_ar_name.Text)
                cmd.ExecuteNonQuery()
                Code.MsgBox("One Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                ' Clears every connection pool of the process, not only this connection's, before
                ' the close below.
                SqlConnection.ClearAllPools()
                conn.Close()
                conn.Dispose()
                cmd.Dispose()
                clearall()
                fillgrid()
            End If
        Catch sqlex As SqlException
            Code.MsgBox(sqlex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Emptying txt_code means the next save is treated as a new group and gets a generated code.
    ''' </summary>
    Sub clearall()
        txt_code.Text = ""
        txt_en_name.Text = ""
        txt_ar_name.Text = ""

    End Sub
    ''' <summary>
    ''' Kept for the life of the form so the grid stays bound to the same DataSet across reloads.
    ''' </summary>
    Dim dset As New DataSet
    Sub fillgrid()
        Try
            Code.connect()
            Dim strsql As String = "Select code, en_name, ar_name from supplier_group_master order by code"
            Dim cmd As New SqlClient.SqlCommand(strsql, Code.conn)
            ' Fill without a primary key appends rows, so the old rows must be cleared first or
            ' each reload would duplicate the list.
            dset.Clear()
            Dim sda As New SqlClient.SqlDataAdapter
            sda.SelectCommand = cmd
            sda.Fill(dset, "supplier_group_master")
            DataGridView1.DataSource = dset
            DataGridView1.DataMember = "supplier_group_master"
            Code.conn.Close()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Function checkempty() As Boolean
        If txt_en_name.Text = "" Then
            Code.MsgBox("Please english arabic name!", "", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_en_name.Focus()
            Return False
        End If
        If txt_ar_name.Text = "" Then
            Code.MsgBox("Please enter arabic name", "", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_ar_name.Focus()
            Return False
        End If

        Return True
    End Function

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        ' If no row is current or a cell holds DBNull, the failing assignment is skipped and the
        ' remaining boxes are still set.
        On Error Resume Next
        txt_code.Text = DataGridView1.CurrentRow.Cells("code").Value
        txt_en_name.Text = DataGridView1.CurrentRow.Cells("en_name").Value
        txt_ar_name.Text = DataGridView1.CurrentRow.Cells("ar_name").Value
    End Sub

End Class
