' Maintains payment-term records (code, days, description, pay type) through a single form backed
' by SQL Server. The grid is filled from nl_payterm when the form loads and again after each
' successful save. Double-clicking a grid row copies its values into the input boxes. Saving sends
' those boxes to the term_insert stored procedure, which inserts or updates and reports which
' through an output parameter. A code can also be generated from the code_ref procedure.
Imports System.Data.SqlClient
Public Class frm_pay_terms_master
    Private uflag As Boolean
    Private check As Boolean
    Private sql As String
    Dim dset As New DataSet
    ''' <summary>
    ''' Empties the code, days and description boxes; the pay type combo keeps its value.
    ''' </summary>
    Sub clearall()
        TextBox10.Text = ""
        TextBox4.Text = ""
        TextBox1.Text = ""
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        clearall()
        uflag = False
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' Validates the control that had focus, so its pending edit is settled before the boxes
        ' are read.
        Validate()
        Dim com As SqlCommand
        Try
            check = checkempty()
            If check = True Then
                connect()
                ' One procedure serves both new and existing codes; the form never decides between
                ' insert and update itself.
                sql = "term_insert"
                com = New SqlCommand(sql, conn)
                com.CommandType = CommandType.StoredProcedure
                ' Output parameter, up to 30 characters, through which the procedure says whether
                ' it inserted or updated.
                com.Parameters.AddWithValue("@tran", "")
                com.Parameters(0).SqlDbType = SqlDbType.VarChar
                com.Parameters(0).Direction = ParameterDirection.Output
                com.Parameters(0).Size = 30
                com.Parameters.AddWithValue("@descr", TextBox1.Text)
                com.Parameters.AddWithValue("@code", TextBox10.Text)
                com.Parameters.AddWithValue("@dayys", TextBox4.Text)
                com.Parameters.AddWithValue("@ptype", cmb_type.Text)
                com.ExecuteNonQuery()
                ' Only the exact word "insert" counts as an insert; any other returned text is
                ' reported as an update.
                If com.Parameters(0).Value = "insert" Then
                    MsgBox("One Record Inserted Successfully", "Insert", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Else
                    MsgBox("One Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If
                conn.Close()
                clearall()
                fillgrid()
                uflag = False
            End If
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Sub fillgrid()
        Try
            connect()
            ' The aliases Code, Days, Description and PayType become the grid column names that
            ' the double-click handler reads back.
            sql = "select code as [Code],dayys as [Days],Descr as [Description],ptype as PayType from nl_payterm order by code"
            Dim com As SqlCommand
            com = New SqlCommand(sql, conn)
            ' Cleared first so that refilling after a save replaces the rows instead of appending
            ' duplicates.
            dset.Clear()
            Dim da As New SqlDataAdapter
            da.SelectCommand = com
            da.Fill(dset, "nl_payterm")
            DataGridView1.DataSource = dset
            DataGridView1.DataMember = "nl_payterm"
            conn.Close()
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Only code and days are required; description and pay type may be blank. The first empty
    ''' field gets focus and stops the save.
    ''' </summary>
    Function checkempty()
        If TextBox10.Text = "" Then
            MsgBox("Please Enter Code", "Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            TextBox10.Focus()
            Return (False)
        ElseIf TextBox4.Text = "" Then
            MsgBox("Please Enter The Days", "The Days", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            TextBox4.Focus()
            Return (False)
        Else
            Return (True)
        End If
    End Function

    Sub filldata()
        Dim mypar As SqlParameter
        Try
            connect()
            Dim procName As String = "code_ref"
            Dim com As New SqlCommand(procName, conn)
            com.CommandType = CommandType.StoredProcedure
            ' Output parameter, up to 10 characters, carrying the next number for the "Term"
            ' series.
            com.Parameters.AddWithValue("@code", "")
            com.Parameters(0).SqlDbType = SqlDbType.VarChar
            com.Parameters(0).Size = 10
            com.Parameters(0).Direction = ParameterDirection.Output
            com.Parameters.AddWithValue("@type", "Term")
            com.ExecuteNonQuery()
            mypar = com.Parameters(0)
            conn.Close()
            ' Pads the number to five digits, so a returned 42 becomes "Term/00042"; a non-numeric
            ' value makes CInt throw, which this handler does not catch.
            TextBox10.Text = "Term/" & Format(CInt(mypar.Value), "00000")
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        Try
            Dim row As DataGridViewRow
            row = DataGridView1.CurrentRow
            ' Fills the boxes from the current row, so saving afterwards goes through the update
            ' path of term_insert.
            cmb_type.Text = Trim(row.Cells("PayType").Value)
            TextBox10.Text = IsNull(row.Cells("code").Value, "")
            TextBox4.Text = IsNull(row.Cells("Days").Value, "")
            TextBox1.Text = IsNull(row.Cells("Description").Value, "")
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub TextBox4_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Leave
        ' An empty box passes here and is caught later by checkempty; non-numeric text is cleared
        ' and focus is sent back.
        If TextBox4.Text <> "" Then
            If Not IsNumeric(TextBox4.Text) Then
                MsgBox("Sorry The Days Must Be Numaric Value", "Days", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                TextBox4.Text = ""
                TextBox4.Focus()
            End If
        End If
    End Sub

    Private Sub closebutton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub Supp_Terms_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call fillgrid()
    End Sub
End Class
