''' <summary>
''' Lists the twenty most recently modified customer declarations in a grid, each with the signature
''' taken from the matching customer master row, and lets the user confirm one. The list loads when
''' the form opens and again from Button3. Button1 returns OK only when a row is selected, so a
''' caller reading DialogResult can expect a selection to be present.
''' </summary>
Public Class frm_customer_agreement

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Public Sub Load_Customers()
        Try
            Dim con As SqlClient.SqlConnection = Code.GetConnection(60)
            ' The correlated subquery gives a NULL Signature when no cust_master row has the same
            ' code, and the newest modifiy_date values come first.
            Dim sql As String = "select top(20) doc_id,code,name,modifiy_date,(select cust_sign from cust_master where cust_master.code=cust_declare.code) as Signature from cust_declare order by modifiy_date desc"
            Dim cmd0 As New SqlClient.SqlCommand(sql, con)
            Dim ds0 As New DataSet
            Dim da0 As New SqlClient.SqlDataAdapter(cmd0)
            da0.Fill(ds0, "cust")
            DataGridView1.DataSource = ds0
            DataGridView1.DataMember = "cust"
            ' The doc_id column stays in the bound table while hidden from view, and this line
            ' needs that column to exist in the query result.
            DataGridView1.Columns("doc_id").Visible = False

            cmd0.Dispose()
            da0.Dispose()
            con.Close()
            con.Dispose()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            Me.DialogResult = DialogResult.OK
        End If

    End Sub

    Private Sub frm_customer_agreement_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Customers()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Load_Customers()
    End Sub
End Class
