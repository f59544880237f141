''' <summary>
''' Chooses the POS price list (so_sales) in ComboBox1, starting at selected_price; the POS reads
''' ComboBox1's value and text after OK.
''' </summary>
Public Class pop_select_price_list

    Public Property selected_price As String

    ''' <summary>
    ''' Reads every price code and name from so_sales, ordered by price code. If no connection comes
    ''' back, the list stays empty; any load error is shown in a message box and not raised.
    ''' </summary>
    Private Sub pop_select_price_list_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Using con As SqlClient.SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using da As New SqlClient.SqlDataAdapter("SELECT price_code, name FROM so_sales ORDER BY price_code;", con)
                    Dim dt As New DataTable
                    da.Fill(dt)
                    ComboBox1.DataSource = dt
                    ComboBox1.DisplayMember = "name"
                    ComboBox1.ValueMember = "price_code"
                    ' This is set only after DataSource and ValueMember, because the value is
                    ' matched against the price_code column.
                    If Not String.IsNullOrEmpty(selected_price) Then ComboBox1.SelectedValue = selected_price
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        ' OK does nothing while no price list is selected, for example after an empty load.
        If ComboBox1.SelectedValue Is Nothing Then Exit Sub
        DialogResult = DialogResult.OK
    End Sub

End Class
