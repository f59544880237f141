' Searches gift cards joined to their customers and lets the user pick one, returning OK or Cancel
' through DialogResult. Each change to the search text, or to the card-ref or mobile radio button,
' reruns find_cards. find_cards builds the query, adds a LIKE filter on the column chosen by the
' checked radio button when text is present, and binds the result to the grid.
Imports System.Data.SqlClient
Public Class frm_find_gift_card
    Function Get_Find_Filter() As String
        Dim sql As String
        If rd_card_ref.Checked Then
            sql = " pos_gift_card_master.card_ref like @find"
        ElseIf rd_mobile.Checked Then
            sql = " cust_master.mobile like @find"
        ElseIf rd_name.Checked Then
            sql = " cust_master.name  like @find"
        End If
        Return sql
    End Function
    Sub find_cards()
        Try


            Dim CONN As SqlConnection = GetConnection(60)

            Dim sql As String



            ' An empty search box drops the WHERE clause so all cards are listed; @find is still
            ' added but unused.
            If TextBox1.Text = "" Then
                sql = "SELECT        cust_master.NAME, cust_master.MOBILE, pos_gift_card_master.card_ref, pos_gift_card_master.cust_id, pos_gift_card_master.descr, pos_gift_card_master.issue_amt,
                         pos_gift_card_master.discount_amt, pos_gift_card_master.bill_amt, pos_gift_card_master.used_amt, pos_gift_card_master.remaining
FROM            pos_gift_card_master INNER JOIN
                         cust_master ON pos_gift_card_master.cust_id = cust_master.CODE  "
            Else

                sql = "SELECT        cust_master.NAME, cust_master.MOBILE, pos_gift_card_master.card_ref, pos_gift_card_master.cust_id, pos_gift_card_master.descr, pos_gift_card_master.issue_amt,
                         pos_gift_card_master.discount_amt, pos_gift_card_master.bill_amt, pos_gift_card_master.used_amt, pos_gift_card_master.remaining
FROM            pos_gift_card_master INNER JOIN
                         cust_master ON pos_gift_card_master.cust_id = cust_master.CODE       where " & Get_Find_Filter()

            End If

            Dim cmd As SqlCommand = New SqlCommand(sql, CONN)
            cmd.CommandType = CommandType.Text
            ' The text is wrapped in % wildcards, so typing 55 matches any value containing 55
            ' anywhere, such as a mobile 0755123.
            cmd.Parameters.AddWithValue("@find", "%" & TextBox1.Text & "%")

            Dim ds As New DataSet
            Dim da As New SqlDataAdapter(cmd)
            ' Each search fills a new DataSet, so the grid shows only the latest result.
            da.Fill(ds, "doc")

            DataGridView1.DataSource = ds
            DataGridView1.DataMember = "doc"
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        find_cards()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            ' With no selected row the click does nothing and the form stays open.
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Enter and Escape reuse the button handlers, so the keyboard path keeps the same selected-row
    ''' check.
    ''' </summary>
    Private Sub frm_find_solved_services_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter

                Button1_Click(sender, New System.EventArgs())

            Case Keys.Escape

                Button2_Click(sender, New System.EventArgs())

        End Select
    End Sub

    Private Sub rd_mobile_CheckedChanged(sender As Object, e As EventArgs) Handles rd_card_ref.CheckedChanged, rd_mobile.CheckedChanged
        find_cards()
    End Sub
End Class
