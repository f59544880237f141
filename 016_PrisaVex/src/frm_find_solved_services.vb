''' <summary>
''' Searches maintenance records joined with customer and item names and shows the matches in a
''' grid, from which the user confirms a row with OK or leaves with Cancel. find_services builds the
''' query: an empty search box lists every record, otherwise it adds the condition that
''' Get_Find_Filter picks from the checked radio button. A non-Nothing status adds a status
''' condition as well. The search reruns on each change to TextBox1 and, once the form has loaded,
''' when the serial or mobile option changes.
''' </summary>
Public Class frm_find_solved_services
    Public status As String = "Solved"
    Public Property isloaded As Boolean = False

    Public Function Get_Find_Filter() As String
        If rd_serial.Checked = True Then
            Get_Find_Filter = " serial_no like '%' + @find + '%'"
        ElseIf rd_mobile.Checked = True Then
            Get_Find_Filter = " cust_master.mobile like '%' + @find + '%'"
        ElseIf rd_name.Checked = True Then
            Get_Find_Filter = " cust_master.name  like '%' + @find + '%'"
        End If
    End Function

    Public Sub find_services()
        Try
            Dim cn As SqlClient.SqlConnection = Code.GetConnection(60)
            Dim loc_sql As String

            ' With no search text, no search filter is added; @find is still supplied below but
            ' the query does not use it.
            If TextBox1.Text = "" Then
                loc_sql = "SELECT     cust_master.NAME, Maintainance_details.doc_ref, " & _
                  "Maintainance_details.cust_code, Maintainance_details.doc_date, Maintainance_details.item_code, " & _
                                       "                       SC_MAST.NAME AS item_name, Maintainance_details.serial_no,sales_less_stock ,sales_less_cost" & _
                            " FROM         Maintainance_details INNER JOIN " & _
                                      "                      cust_master ON Maintainance_details.cust_code = cust_master.CODE INNER JOIN " & _
                                       "                      SC_MAST ON Maintainance_details.item_code = SC_MAST.code     "

                ' Uses "where" here but "and" in the other branch, because there the search filter
                ' has already opened the where clause.
                If Not IsNothing(status) Then
                    loc_sql = loc_sql & " where Maintainance_details.status=@status"
                End If
            Else

                loc_sql = "SELECT     cust_master.NAME, Maintainance_details.doc_ref, " & _
                  "Maintainance_details.cust_code, Maintainance_details.doc_date, Maintainance_details.item_code, " & _
                                       "                       SC_MAST.NAME AS item_name, Maintainance_details.serial_no,sales_less_stock ,sales_less_cost" & _
                            " FROM         Maintainance_details INNER JOIN " & _
                                      "                      cust_master ON Maintainance_details.cust_code = cust_master.CODE INNER JOIN " & _
                                       "                      SC_MAST ON Maintainance_details.item_code = SC_MAST.code   where " & Get_Find_Filter()

                If Not IsNothing(status) Then
                    loc_sql = loc_sql & " and Maintainance_details.status=@status"
                End If
            End If


            Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(loc_sql, cn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@find", TextBox1.Text)
            If Not IsNothing(status) Then
                cmd.Parameters.AddWithValue("@status", status)
            End If

            Dim ds As DataSet = New DataSet
            Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)
            ' Fills a table named "doc", and the grid is bound to that table through DataMember.
            da.Fill(ds, "doc")
            Me.DataGridView1.DataSource = ds
            Me.DataGridView1.DataMember = "doc"
            ' These columns are hidden but stay in the bound rows, so code reading a selected row
            ' can still get them.
            Me.DataGridView1.Columns("sales_less_stock").Visible = False
            Me.DataGridView1.Columns("sales_less_cost").Visible = False
        Catch ex As Exception
            ' On any error the message is shown and the grid keeps whatever it showed before.
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        find_services()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The form closes with OK only when a row is selected; otherwise nothing happens.
        If Me.DataGridView1.SelectedRows.Count > 0 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frm_find_solved_services_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter and Escape call the button handlers directly, so the same selection rule
                ' applies.
                Button1_Click(sender, New System.EventArgs())
            Case Keys.Escape
                Button2_Click(sender, New System.EventArgs())
        End Select
    End Sub

    Private Sub rd_mobile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rd_serial.CheckedChanged, rd_mobile.CheckedChanged
        ' Checked changes can fire before Load while the controls are being set up; the flag keeps
        ' the search from running then.
        If isloaded Then
            find_services()
        End If
    End Sub

    Private Sub frm_find_solved_services_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        isloaded = True
    End Sub
End Class
