' Lets the user pick a customer, filter that customer's lab job orders by doctor, invoiced state
' and a date range, and tick rows in a grid before closing with OK or Cancel. Load_Projects builds
' and runs the job query from the current filter controls, and nearly every filter control's
' change or validation event calls it again. The Loaded flag holds those calls back until the form
' has been shown. Picking a customer sets the code box, whose change event reloads both the jobs
' and the doctor list.
Imports System.Data.SqlClient
Public Class frm_dental_lab_project
    Inherits PrisaVex.MyFrmStyle
    Public Property Loaded As Boolean = False


    ''' <summary>
    ''' The getter replaces the cached connection through GetConnection whenever it is missing or
    ''' not open, so each query gets an open connection, and it clears the connection pools on every
    ''' access.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then cn_ = GetConnection(60)
            If cn_.State <> ConnectionState.Open Then cn_ = GetConnection(60)
            SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(value As SqlConnection)
            cn_ = value
        End Set
    End Property

    Private cn_ As SqlConnection


#Disable Warning IDE1006 ' Naming Styles
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
#Enable Warning IDE1006 ' Naming Styles
        ' A confirmed pick writes the code box, which fires txt_cust_code_TextChanged and reloads
        ' jobs and doctors. Cancel leaves both boxes as they were.
        With New Cus_List_Help With {.Backoffice_mode = True}
            .BringToFront()
            If .ShowDialog = DialogResult.OK Then
                txt_cust_code.Text = mycon.IsNull(.Selected_Customer.Cells("code").Value, "")
                txt_cust_name.Text = mycon.IsNull(.Selected_Customer.Cells("name").Value, "")
            Else


            End If
            .Dispose()
        End With
    End Sub

    Public Sub Load_Projects()
        ' False until the Shown event, so the change events raised while the form is loading, such
        ' as ComboBox1 being set in the Load handler, run no query.
        If (Loaded) Then
            Try
                ' Empty date texts become null, so coalesce(@x, column) bounds the row by its own
                ' value and leaves that end of the range open. A row whose date column is null
                ' never satisfies the between, even when both boxes are blank.
                Dim sql As String = "if @fromdate = '' set @fromdate = null;if @todate = '' set @todate = null;"

                ' The bit column binds as a checkbox column named Select for row picking. The join
                ' to the status table can yield several rows per job, and the GROUP BY below folds
                ' them back to one.
                sql += "SELECT        CONVERT(bit, 0) AS [Select], lab_job_order_master.doc_ref, lab_job_order_master.job_ref, lab_job_order_master.doc_date, lab_job_order_master.cust_name, lab_job_order_master.file_no, " &
                "  lab_job_order_master.doctor_name, lab_job_order_master.patient_name, lab_job_order_master.patient_gender, lab_job_order_master.descr, " &
                "lab_job_order_master.inv_doc_ref " &
                "FROM            lab_job_order_master INNER JOIN  lab_job_order_status ON lab_job_order_master.doc_ref = lab_job_order_status.doc_ref  "

                sql += " WHERE        (lab_job_order_master.cust_code = @cust_code)"
                If cmb_doctor_list.Text <> "" Then
                    sql += " and doctor_name =@doctor_name "
                End If
                ' The invoiced box switches between jobs with no invoice reference and jobs that
                ' have one. There is no setting that shows both.
                If Not chk_invoiced.Checked Then
                    sql += " and inv_doc_ref is null "
                Else
                    sql += " and inv_doc_ref is not null "

                End If

                ' Index 0 filters on the status closed time and index 1 on the document date. Any
                ' other index adds no date filter.
                Select Case ComboBox1.SelectedIndex
                    Case 0
                        sql &= " and lab_job_order_status.closed_time between coalesce(@fromdate,lab_job_order_status.closed_time) and coalesce(@todate,lab_job_order_status.closed_time) "
                    Case 1
                        sql &= " and doc_date between coalesce(@fromdate,doc_date) and coalesce(@todate,doc_date) "
                End Select

                sql &= " GROUP BY lab_job_order_master.doc_ref, lab_job_order_master.job_ref, lab_job_order_master.doc_date, lab_job_order_master.cust_name, lab_job_order_master.file_no, " &
                         "                         lab_job_order_master.doctor_name, lab_job_order_master.patient_name, lab_job_order_master.patient_gender, lab_job_order_master.descr, " &
                         "lab_job_order_master.inv_doc_ref "

                Dim cmd As New SqlClient.SqlCommand(sql, Connect)
                cmd.Parameters.AddWithValue("@cust_code", txt_cust_code.Text)
                ' The doctor parameter is added only when the clause was added above, so the SQL
                ' text and the parameter list match.
                If cmb_doctor_list.Text <> "" Then
                    cmd.Parameters.AddWithValue("@doctor_name", cmb_doctor_list.Text)
                End If

                If IsDate(MaskedTextBox1.Text) Then
                    cmd.Parameters.AddWithValue("@fromdate", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
                Else
                    cmd.Parameters.AddWithValue("@fromdate", "")

                End If


                If IsDate(MaskedTextBox2.Text) Then
                    ' The to-date carries the time 23:59:59.000, so jobs stamped at any time on
                    ' the last chosen day still fall inside the between.
                    Dim d As String = Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat & " 23:59:59.000")
                    cmd.Parameters.AddWithValue("@todate", d)
                Else
                    cmd.Parameters.AddWithValue("@todate", "")


                End If

                Dim ds As New DataSet
                Dim da As New SqlDataAdapter(cmd)
                da.Fill(ds, "jobs")

                ' Binding the DataSet with the DataMember "jobs" shows the table filled above.
                ' Columns are named after the SQL aliases, so renaming a select column breaks
                ' these lookups.
                DataGridView1.DataSource = ds
                DataGridView1.DataMember = "jobs"

                DataGridView1.Columns("file_no").Visible = True
                DataGridView1.Columns("file_no").HeaderText = "File No"
                DataGridView1.Columns("job_ref").Visible = True
                DataGridView1.Columns("job_ref").HeaderText = "Cust. Job No."
                DataGridView1.Columns("doc_date").Visible = True

                DataGridView1.Columns("inv_doc_ref").Visible = True
                DataGridView1.Columns("inv_doc_ref").HeaderText = "Invoice No."
                DataGridView1.Columns("Select").Visible = True
            Catch ex As Exception
                MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            End Try
        End If
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged
#Enable Warning IDE1006 ' Naming Styles
        ' The jobs are reloaded before the doctor list, so this query still uses whatever doctor
        ' text the combo held for the previous customer. The rebinding that follows may change the
        ' selection and reload again.
        Load_Projects()
        load_doctor_name()
    End Sub
    Public Sub load_doctor_name()
        Try
            Using cn As SqlClient.SqlConnection = GetConnection(60)
            ' Distinct doctor names for the current customer become both the display and the value
            ' of the combo. If the query fails, the exception is swallowed and the combo keeps its
            ' old list.
            Dim sql As String = "select distinct [doctor_name] from lab_job_order_master where cust_code=@cust_code"
            Dim cm As New SqlClient.SqlCommand(sql, cn)
            cm.Parameters.AddWithValue("@cust_code", txt_cust_code.Text)
            Dim dt As New DataTable
            dt.Load(cm.ExecuteReader)
            cmb_doctor_list.DataSource = dt
            cmb_doctor_list.DisplayMember = "doctor_name"
            cmb_doctor_list.ValueMember = "doctor_name"
            cn.Close()
            cn.Dispose()
            cm.Dispose()
            End Using

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' Sets the Select cell on every bound row. EndEdit then commits any cell still being
        ' edited, so the grid shows the new values.
        For Each im As DataGridViewRow In DataGridView1.Rows
            im.Cells("Select").Value = CheckBox1.Checked
        Next
        DataGridView1.EndEdit()
        DataGridView1.Refresh()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        For Each im As DataGridViewRow In DataGridView1.Rows
            ' The dialog closes with OK only if at least one row is ticked. With none ticked, the
            ' click does nothing.
            If CBool(im.Cells("Select").Value) Then
                DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DialogResult = DialogResult.Cancel

    End Sub

    Private Sub chk_invoiced_CheckedChanged(sender As Object, e As EventArgs) Handles chk_invoiced.CheckedChanged
        Load_Projects()
    End Sub

#Disable Warning IDE1006 ' Naming Styles
    Private Sub MaskedTextBox1_Load(sender As Object, e As EventArgs) Handles MaskedTextBox1.Load

#Enable Warning IDE1006 ' Naming Styles

    End Sub

#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Leaving either date box reloads, so a date that has been typed takes effect only after the
    ''' box loses focus.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(sender As Object, e As EventArgs) Handles MaskedTextBox1.Validated
#Enable Warning IDE1006 ' Naming Styles
        Load_Projects()
    End Sub

    Private Sub MaskedTextBox2_Load(sender As Object, e As EventArgs) Handles MaskedTextBox2.Load

    End Sub

#Disable Warning IDE1006 ' Naming Styles
    Private Sub MaskedTextBox2_Validated(sender As Object, e As EventArgs) Handles MaskedTextBox2.Validated
#Enable Warning IDE1006 ' Naming Styles
        Load_Projects()
    End Sub
#Disable Warning IDE1006 ' Naming Styles
    Private Sub cmb_doctor_list_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_doctor_list.SelectedIndexChanged
#Enable Warning IDE1006 ' Naming Styles
        Load_Projects()
    End Sub

#Disable Warning IDE1006 ' Naming Styles
    Private Sub frm_dental_lab_project_Load(sender As Object, e As EventArgs) Handles MyBase.Load
#Enable Warning IDE1006 ' Naming Styles
        ' Runs while Loaded is still False, so it sets the default date mode, filtering on closed
        ' time, without querying.
        ComboBox1.SelectedIndex = 0

    End Sub

#Disable Warning IDE1006 ' Naming Styles
    Private Sub frm_dental_lab_project_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
#Enable Warning IDE1006 ' Naming Styles
        ' Enables reloading but does not load anything itself. The grid stays empty until a
        ' customer or filter changes.
        Loaded = True
    End Sub

#Disable Warning IDE1006 ' Naming Styles
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
#Enable Warning IDE1006 ' Naming Styles
        Load_Projects()

    End Sub

End Class
