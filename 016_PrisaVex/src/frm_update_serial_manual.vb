''' <summary>
''' Serial numbers typed or scanned by hand for one item of a stock count or adjustment. The
''' caller reads the list (dg_multi, column "code") after OK, stores each serial and takes the
''' count as the line's quantity; TextBox2 shows the quantity the line had.
''' </summary>
Public Class frm_update_serial_manual

    Public Property item_code As String

    Private Sub frm_update_serial_manual_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lbl_item.Text = item_code
        If dg_multi.DataSource Is Nothing Then Clear_Serials()
    End Sub

    Private Sub Clear_Serials()
        Dim dt As New DataTable("serials")
        dt.Columns.Add("code", GetType(String))
        dg_multi.DataSource = dt
    End Sub

    ''' <summary>
    ''' Adds a serial to the list; a blank one, or one already listed, is not added again.
    ''' </summary>
    Public Function Add_Serial(ByVal serial As String) As Boolean
        If dg_multi.DataSource Is Nothing Then Clear_Serials()
        serial = Trim(serial & "")
        If serial = "" Then Return False
        Dim dt As DataTable = CType(dg_multi.DataSource, DataTable)
        For Each r As DataRow In dt.Rows
            If String.Equals(CStr(r("code")), serial, StringComparison.OrdinalIgnoreCase) Then Return False
        Next
        dt.Rows.Add(serial)
        Return True
    End Function

    Private Sub btn_add_Click(sender As Object, e As EventArgs) Handles btn_add.Click
        Add_Serial(TextBox1.Text)
        TextBox1.Clear()
        TextBox1.Focus()
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            btn_add.PerformClick()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub btn_remove_Click(sender As Object, e As EventArgs) Handles btn_remove.Click
        If dg_multi.CurrentRow IsNot Nothing Then dg_multi.Rows.Remove(dg_multi.CurrentRow)
    End Sub

End Class
