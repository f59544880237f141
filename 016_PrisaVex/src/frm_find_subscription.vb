' A search dialog for picking a customer subscription. Typing in the text box or changing the
' status combo reruns Find_Subscription, which joins subscriptions to customers and binds the rows
' to the grid. Load sets the combo to index 0, which raises SelectedIndexChanged and runs a first
' search with empty text, so the grid is filled before any typing. The dialog returns OK only when
' the grid has a current row, whether by button, double-click or Enter. Escape or Button2 returns
' Cancel.
Imports System.Data.SqlClient
Public Class frm_find_subscription
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        If Not IsNothing(DataGridView1.CurrentRow) Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

        End If

    End Sub

    Sub Find_Subscription(ByVal vl As String)
        Dim stt As String
        Try
            ' Index 0 keeps status P and index 1 keeps status D. A null doc_status counts as P in
            ' both filters.
            Select Case ComboBox1.SelectedIndex
                Case 0
                    stt = "P"
                Case 1
                    stt = "D"
            End Select
            Dim qr As String = "SELECT   cust_subscription_master.doc_ref, cust_subscription_master.doc_date, cust_master.CODE, cust_master.NAME, cust_master.MOBILE, cust_subscription_master.package_name, cust_subscription_master.from_date, cust_subscription_master.to_date, cust_subscription_master.duration FROM            cust_subscription_master INNER JOIN  cust_master ON cust_subscription_master.cust_ref = cust_master.CODE "
            ' Index 2 lists P subscriptions that have no inv_doc_ref. In every branch the text
            ' matches anywhere in code, name, mobile or doc_ref, so "55" finds mobile "0555123".
            If ComboBox1.SelectedIndex <> 2 Then
                qr += " where (isnull(cust_subscription_master.doc_status,'P')='" & stt & "') and ("
                qr += "  cust_master.CODE like '%' + @vl + '%'"
                qr += " or cust_master.NAME like '%' + @vl + '%'"
                qr += " or cust_master.MOBILE like '%' + @vl + '%'"
                qr += " or cust_subscription_master.doc_ref like '%' + @vl + '%'"
                qr += ")"
            Else
                qr += " where (isnull(cust_subscription_master.doc_status,'P')='P') and (inv_doc_ref is null) and ("
                qr += "  cust_master.CODE like '%' + @vl + '%'"
                qr += " or cust_master.NAME like '%' + @vl + '%'"
                qr += " or cust_master.MOBILE like '%' + @vl + '%'"
                qr += " or cust_subscription_master.doc_ref like '%' + @vl + '%'"
                qr += ")"

            End If

            Dim cn As SqlConnection = GetConnection(60)
            Dim cmd As New SqlCommand(qr, cn)
            ' Nothing becomes an empty string. Each pattern is then '%%', which matches any
            ' non-null value.
            cmd.Parameters.AddWithValue("@vl", If(vl, ""))
            Dim da As New DataTable
            ' The reader is fully loaded into a new table before binding. If anything fails, the
            ' message box shows it and the grid keeps its previous rows.
            da.Load(cmd.ExecuteReader)
            DataGridView1.DataSource = da
            cmd.Dispose()
            cn.Close()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub



    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox1.TextChanged

        Find_Subscription(Me.TextBox1.Text)
    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If Not IsNothing(DataGridView1.CurrentRow) Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

        End If
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DataGridView1.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Marking Enter handled stops the grid from moving down a row when Enter is used to
            ' choose.
            e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' Typing while the grid has focus sends focus back to the search box and hands the character
    ''' to Code.SendKeyAsText.
    ''' </summary>
    Private Sub DataGridView1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles DataGridView1.KeyPress
        TextBox1.Focus()
        Code.SendKeyAsText(e.KeyChar)
    End Sub

    Private Sub frm_find_subscription_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                If Not IsNothing(DataGridView1.CurrentRow) Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK

                End If
            Case Keys.Escape
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            ' Up and Down move focus into the grid so the results can be browsed.
            Case Keys.Up
                DataGridView1.Focus()
            Case Keys.Down
                DataGridView1.Focus()

        End Select
    End Sub

    Private Sub frm_find_subscription_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        TextBox1.Focus()
        ' Setting the index here triggers the first search.
        ComboBox1.SelectedIndex = 0
        TextBox1.Focus()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Find_Subscription(Me.TextBox1.Text)
    End Sub
End Class
