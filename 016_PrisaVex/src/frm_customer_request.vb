' Lets a user pick a customer and then one of that customer's sales quotations (doc_type 'SQ')
' from a grid. The form closes with OK only when a grid row is selected. On load it opens the
' customer lookup at once. Choosing a customer writes the code box, and that box's TextChanged
' event reloads the grid. Enter and Escape act like the OK and Cancel buttons.
Imports System.Data.SqlClient
Imports everything
Public Class frm_customer_request
    Dim cn_ As SqlConnection
    ''' <summary>
    ''' Returns the cached connection, or asks Code.GetConnection(60) for a new one when it is
    ''' Nothing or in any state other than Open. It clears all connection pools on every call.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = Code.GetConnection(60)

            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = Code.GetConnection(60)
            End If
            Data.SqlClient.SqlConnection.ClearAllPools()

            Return cn_
        End Get
        Set(value As SqlConnection)
            cn_ = value
        End Set
    End Property
    Sub load_document()
        Try
            ' The customer code is passed as a parameter, so rows are filtered by whatever text is
            ' in txt_cust_code. base_amt is shown under the name amount.
            Dim sSql As String = "select doc_ref,doc_date,status,base_amt as amount from so_so_header  where doc_type='SQ' and cust_code=@cust_code;"
            Dim mCmd As New SqlCommand(sSql, Connect())
            mCmd.Parameters.AddWithValue("@cust_code", txt_cust_code.Text)
            Dim mAdp As New SqlDataAdapter(mCmd)
            Dim dst As New DataSet()
            mAdp.Fill(dst, "so_so_header")
            ' Each call binds a new DataSet, so the grid's previous rows are replaced rather than
            ' added to.
            DataGridView1.DataSource = dst
            DataGridView1.DataMember = "so_so_header"
            mAdp.Dispose()
            mCmd.Dispose()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try


    End Sub

    ''' <summary>
    ''' This fires on every edit, including each typed character and the assignment from the lookup
    ''' dialog, so the grid is queried again after every change.
    ''' </summary>
    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged
        Call load_document()
    End Sub

    Private Sub txt_cust_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick
        Dim cust_list As New Cus_List_Help
        cust_list.Backoffice_mode = True
        cust_list.BringToFront()

        ' The code and name boxes are overwritten only on OK. Setting the code triggers
        ' load_document through TextChanged.
        If cust_list.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_cust_code.Text = CStr(mycon.IsNull(cust_list.Selected_Customer.Cells("code").Value, ""))
            txt_cust_name.Text = CStr(mycon.IsNull(cust_list.Selected_Customer.Cells("name").Value, ""))


        End If
        cust_list.Dispose()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        txt_cust_code_DoubleClick(sender, New EventArgs)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' With no selected row the form stays open, so OK or Enter does nothing until a quotation
        ' is chosen.
        If DataGridView1.SelectedRows.Count > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK

        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub frm_customer_request_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Enter runs the same selected-row check as Button2, and Escape cancels like Button3.
            Case Keys.Enter
                Call Button2_Click(sender, New EventArgs)
            Case Keys.Escape
                Call Button3_Click(sender, New EventArgs)
        End Select

    End Sub

    Private Sub frm_customer_request_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The customer lookup opens as soon as the form loads, so the user picks a customer before
        ' any quotations are listed.
        Call txt_cust_code_DoubleClick(sender, New EventArgs)

    End Sub
End Class
