''' <summary>
''' Picks one power (sph, cyl, adds) of an optical item from the powers received for it
''' (sc_optical_tran on GRN and purchase invoice lines). The line's current power is selected when
''' listed; the document grid reads the selected row after OK.
''' </summary>
Public Class frm_select_optical_power

    Public Property item_code As String

    Private Sub frm_select_optical_power_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using cmd As New SqlClient.SqlCommand("select distinct sph, cyl, adds from sc_optical_tran where item_code=@item_code and doc_type in ('GRN','PINV') order by sph, cyl, adds;", con)
                    cmd.Parameters.AddWithValue("@item_code", item_code & "")
                    Dim dt As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                    DataGridView1.DataSource = dt
                End Using
            End Using
            For Each r As DataGridViewRow In DataGridView1.Rows
                If CStr(mycon.IsNull(r.Cells("sph").Value, "")) = txt_sph.Text AndAlso CStr(mycon.IsNull(r.Cells("cyl").Value, "")) = txt_cyl.Text AndAlso CStr(mycon.IsNull(r.Cells("adds").Value, "")) = txt_adds.Text Then
                    r.Selected = True
                    DataGridView1.CurrentCell = r.Cells(0)
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click, DataGridView1.CellDoubleClick
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        DialogResult = DialogResult.OK
    End Sub

End Class
