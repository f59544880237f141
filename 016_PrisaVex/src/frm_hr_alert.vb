''' <summary>
''' Fills the grid with HR documents whose alert date has arrived when the form loads, and closes
''' the form at once if no row is shown.
''' </summary>
Public Class frm_hr_alert
    Public Sub Load_Document()
        Try
            Dim con As SqlClient.SqlConnection = GetConnection(60)
            ' Rows with a null active flag count as active, and the database server's clock sets
            ' the cutoff; names come from subqueries and are null when no matching employee or
            ' master row exists.
            Dim sql As String = "declare @current_date datetime ;set @current_date = (select getdate()) ;   select emp_no ,(select  FULLNAME  from HR_EMPLOYEE where HR_EMPLOYEE.emp_no=hr_doc_tran.emp_no ) as employee ,(select name from HR_DOC_Master where HR_DOC_Master.code =hr_doc_tran.code ) as doc_name,doc_no ,iss_date,EXP_DATE,DESCR ,REMARKS,alert_date    from hr_doc_tran where isnull(active,1) = 1 and (@current_date) >= alert_date;"
            Dim cmd As New SqlClient.SqlCommand(sql, con)
            Dim ds As New DataSet()
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ds, "doc")
            DataGridView1.DataSource = ds
            DataGridView1.DataMember = "doc"
            ' These names must match the query's column names, so renaming a column in the SQL
            ' means changing it here too.
            DataGridView1.Columns("EXP_DATE").DefaultCellStyle.Format = GlobalDatedFromat
            DataGridView1.Columns("iss_date").DefaultCellStyle.Format = GlobalDatedFromat
            DataGridView1.Columns("alert_date").DefaultCellStyle.Format = GlobalDatedFromat
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub frm_hr_alert_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call Load_Document()
        ' This check runs after the grid is filled, so an empty result closes the form before the
        ' user sees it.
        If DataGridView1.Rows.Count = 0 Then
            Me.Close()
        End If

    End Sub
End Class

Public Class Values
    Public OldValue As String
    Public NewValue As String
End Class
