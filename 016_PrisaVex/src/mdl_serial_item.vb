' Appends one serial-number movement row to sc_serial_item_history through a command supplied by
' the caller, so it runs on that command's connection and transaction.
Imports System.Data.SqlClient
Module mdl_serial_item
    Public Sub Insert(cmd As SqlCommand, ByVal item_code As String, ByVal serial_no As String, ByVal doc_ref As String, ByVal doc_type As String, ByVal stampdatetime As String, ByVal loc_code As String)

        Dim Sql As String
        Sql += "insert into sc_serial_item_history (item_code, serial_no, doc_ref, doc_type,  loc_code) values (@item_code,@serial_no, @doc_ref, @doc_type,  @loc_code);"
        cmd.CommandText = Sql
        cmd.CommandType = CommandType.Text
        ' Parameters are cleared after the text is set, so parameters left over from the caller's
        ' previous statement are dropped.
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@item_code", item_code)
        cmd.Parameters.AddWithValue("@serial_no", serial_no)
        cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
        cmd.Parameters.AddWithValue("@doc_type", doc_type)
        cmd.Parameters.AddWithValue("@loc_code", loc_code)
        cmd.ExecuteNonQuery()

    End Sub
End Module
