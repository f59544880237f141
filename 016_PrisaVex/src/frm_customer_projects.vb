' Lets the user pick a customer and then tick that customer's projects from g_projects to return
' to the caller. Each filter control reloads the grid through Load_Projects: the customer code,
' the invoiced toggle and the two date boxes. Load_Projects opens its connection through Connect
' and binds the result set to DataGridView1. The Select column added by the query is the shared
' state that CheckBox1 writes and Button1 reads before closing with OK.
Imports System.Data.SqlClient
Public Class frm_customer_projects

    Dim cn_ As SqlConnection


    ''' <summary>
    ''' Reuses cn_ while it is open; when cn_ is Nothing or not open, it replaces it with a new
    ''' connection from GetConnection(60). Load_Projects builds its command on the connection this
    ''' returns.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then cn_ = GetConnection(60)
            If Not cn_.State = ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(value As SqlConnection)
            cn_ = value
        End Set
    End Property

    ''' <summary>
    ''' On OK, the chosen customer's code and name are copied, with nulls turned into empty strings.
    ''' Setting txt_cust_code.Text fires its TextChanged handler, which reloads the projects. On
    ''' cancel, both fields keep their old values.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim frm As New Cus_List_Help
        frm.Backoffice_mode = True
        frm.BringToFront()
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_cust_code.Text = mycon.IsNull(frm.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = mycon.IsNull(frm.Selected_Customer.Cells("name").Value, "")
        Else

        End If
    End Sub

    Sub Load_Projects()


        Try


            Dim z$
            ' Empty date parameters become NULL, so coalesce() in the date filter falls back to
            ' doc_date and that side of the range stops limiting anything.
            z = "if @fromdate = '' set @fromdate = null;if @todate = '' set @todate = null;"
            ' Select is not a g_projects column; it is a false bit added to every row so that the
            ' grid shows an unticked, editable checkbox.
            z &= "select *,convert(bit,0) as [Select] from g_projects where cust_code=@cust_code"
            ' Unticked lists only projects with no invoice reference; ticked lists only those
            ' already invoiced.
            If chk_invoiced.Checked = False Then

                z &= " and inv_ref is null "
            Else
                z &= " and inv_ref is not null "
            End If
            z &= " and doc_date between coalesce(@fromdate,doc_date) and coalesce(@todate,doc_date) "



            Dim cm As SqlCommand = New SqlCommand(z, Connect)
            cm.Parameters.AddWithValue("@cust_code", txt_cust_code.Text)
            ' Text that IsDate rejects, such as a half-filled mask, is sent as an empty string and
            ' so removes that bound. For example, a valid from date with a blank to date returns
            ' rows dated on or after the from date.
            If IsDate(MaskedTextBox1.Text) Then
                cm.Parameters.AddWithValue("@fromdate", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
            Else
                cm.Parameters.AddWithValue("@fromdate", "")
            End If
            If IsDate(MaskedTextBox2.Text) Then
                cm.Parameters.AddWithValue("@todate", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
            Else
                cm.Parameters.AddWithValue("@todate", "")
            End If
            Dim ds As DataSet = New DataSet
            Dim da As SqlDataAdapter = New SqlDataAdapter(cm)
            da.Fill(ds, "jobs")
            DataGridView1.DataSource = ds
            DataGridView1.DataMember = "jobs"

            ' Hides every column, then shows only the ones needed. Select must stay visible
            ' because CheckBox1 and Button1 find it by name.
            For Each col As DataGridViewColumn In DataGridView1.Columns
                col.Visible = False
            Next
            DataGridView1.Columns("doc_ref").Visible = True
            DataGridView1.Columns("doc_ref").HeaderText = "Job No."
            DataGridView1.Columns("other_ref").Visible = True
            DataGridView1.Columns("other_ref").HeaderText = "Cust. Job No."
            DataGridView1.Columns("doc_date").Visible = True
            DataGridView1.Columns("inv_ref").Visible = True
            DataGridView1.Columns("inv_ref").HeaderText = "Invoice No."

            DataGridView1.Columns("Select").Visible = True
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try

    End Sub

    ''' <summary>
    ''' The query reruns on every change to the code, including each keystroke.
    ''' </summary>
    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged

        Load_Projects()

    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged

        ' Applies the master checkbox to every loaded row; EndEdit then commits any cell the user
        ' is still editing.
        For Each row As DataGridViewRow In DataGridView1.Rows
            row.Cells("Select").Value = CheckBox1.Checked
        Next

        DataGridView1.EndEdit()
        DataGridView1.Refresh()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        For Each row As DataGridViewRow In DataGridView1.Rows
            ' When at least one row is ticked, setting DialogResult closes the modal form with OK.
            ' When none are ticked, the form stays open.
            If row.Cells("Select").Value Then
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        Next
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub chk_invoiced_CheckedChanged(sender As Object, e As EventArgs) Handles chk_invoiced.CheckedChanged
        Load_Projects()
    End Sub

    Private Sub MaskedTextBox1_Load(sender As Object, e As EventArgs) Handles MaskedTextBox1.Load

    End Sub

    ''' <summary>
    ''' Reloads when focus leaves a date box, so the query runs once per edited date instead of once
    ''' per keystroke.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(sender As Object, e As EventArgs) Handles MaskedTextBox1.Validated
        Load_Projects()
    End Sub

    Private Sub MaskedTextBox2_Load(sender As Object, e As EventArgs) Handles MaskedTextBox2.Load

    End Sub

    Private Sub MaskedTextBox2_Validated(sender As Object, e As EventArgs) Handles MaskedTextBox2.Validated
        Load_Projects()
    End Sub
End Class
