' Keeps rows of ass_assets_master in text boxes: FindStatus loads one record by id, the save
' button sends one SQL batch that inserts or updates depending on whether the id exists, and the
' delete button removes by id. Save, delete and the lookup dialog all finish by calling
' FindStatus, so it is the single path that refills the form. Each command takes its connection
' from GetConnection(60). Whenever txt_customer changes, its TextChanged handler queries
' cust_master and shows the customer name.
Imports System.Data.SqlClient
Imports PrisaVex.Code
Public Class frm_ass_assets_master
    Public Function Connect() As SqlConnection
        Return GetConnection(60)
    End Function
    ''' <summary>
    ''' Resets every box, including txt_cust_name, which FindStatus never reads from the asset row.
    ''' </summary>
    Public Sub clear()
        txt_code.Text = ""
        txt_en_name.Text = ""
        txt_customer.Text = ""
        txt_cust_name.Text = ""


        txt_address.Text = ""
        txt_area.Text = ""
        txt_block.Text = ""
        txt_building.Text = ""
        txt_flat.Text = ""
        txt_road.Text = ""
    End Sub
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        clear()
    End Sub
    Public Sub FindStatus(ByVal status_code As String)
        Try
            ' Clearing first means an id with no matching row, such as the "" passed after a
            ' delete, leaves the form blank instead of showing the previous record.
            clear()
            Dim sql As String = "select * from ass_assets_master where id=@id;"
            Dim cmd As New SqlCommand(sql, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@id", status_code)
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)

            ' Only the first row is read, so at most one row per id is expected.
            If dt.Rows.Count > 0 Then
                ' txt_code is filled only when a row matches, so an unknown id leaves it empty and
                ' a following save takes the insert branch.
                txt_code.Text = status_code
                txt_en_name.Text = mycon.IsNull(dt.Rows(0)("asset_en_name"), "")
                ' Assigning txt_customer fires txt_customer_TextChanged, which is how
                ' txt_cust_name gets filled from cust_master.
                txt_customer.Text = mycon.IsNull(dt.Rows(0)("cust_code"), "")
                txt_address.Text = mycon.IsNull(dt.Rows(0)("asset_en_address"), "")
                txt_area.Text = mycon.IsNull(dt.Rows(0)("area"), "")
                txt_block.Text = mycon.IsNull(dt.Rows(0)("block_no"), "")
                txt_building.Text = mycon.IsNull(dt.Rows(0)("building"), "")
                txt_road.Text = mycon.IsNull(dt.Rows(0)("road"), "")
                txt_flat.Text = mycon.IsNull(dt.Rows(0)("flat"), "")
            End If
            dt.Dispose()
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Try
            ' The name is the only required field; every other field may be saved as an empty
            ' string.
            If txt_en_name.Text = "" Then
                MsgBox("please,enter name!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            Dim sql As String
            sql &= "declare @counter int ;"

            Dim aaa As String = txt_code.Text
            ' Both branches below test @counter, so exactly one of the insert or the update runs.
            ' For example, an empty txt_code counts 0 rows and inserts.
            sql &= " set @counter = (select count(id) from ass_assets_master where id=@id)"
            ' The insert does not write the id column, so the new row's id is set by the database.
            sql &= "if @counter = 0 begin insert into  ass_assets_master ( asset_en_name, asset_en_address, cust_code, area, block_no, building, road, flat
) values (@asset_en_name,@asset_en_address,@cust_code,@area, @block_no, @building, @road, @flat)   ; end "
            sql &= "if @counter  > 0 begin  update ass_assets_master set asset_en_name=@asset_en_name,cust_code =@cust_code,asset_en_address=@asset_en_address , area=@area, block_no=@block_no, building=@building, road=@road, flat=@flat   where id=@id; end  "

            Dim cmd As New SqlCommand(sql, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@id", aaa)
            cmd.Parameters.AddWithValue("@asset_en_name", txt_en_name.Text)
            cmd.Parameters.AddWithValue("@cust_code", txt_customer.Text)
            cmd.Parameters.AddWithValue("@asset_en_address", txt_address.Text)
            cmd.Parameters.AddWithValue("@area", txt_area.Text)
            cmd.Parameters.AddWithValue("@block_no", txt_block.Text)
            cmd.Parameters.AddWithValue("@building", txt_building.Text)
            cmd.Parameters.AddWithValue("@road", txt_road.Text)
            cmd.Parameters.AddWithValue("@flat", txt_flat.Text)


            cmd.ExecuteNonQuery()
            ' Reloads using the same id value that was sent as @id.
            FindStatus(aaa)
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim fm As New pop_find
        fm.Find("select id,asset_en_name,cust_code,asset_en_address", "ass_assets_master", "", "", 1, {"asset_en_name", "cust_code", "asset_en_address"})
        If fm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The chosen grid row's id goes to FindStatus, and a null id becomes "", which leaves
            ' the form cleared.
            FindStatus(mycon.IsNull(fm.DataGridRow.Cells("id").Value, ""))
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' The delete runs only when the user answers Yes, and it uses whatever id is currently
            ' in txt_code.
            If MsgBox("Are you sure want to delete ?!", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                Dim sql As String
                sql = " delete from  ass_assets_master where id=@id ;"

                Dim cmd As New SqlCommand(sql, Connect)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@id", txt_code.Text)
                cmd.ExecuteNonQuery()
                ' Passing "" matches no row, so this only clears the form after the delete.
                FindStatus("")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up a customer by code and copies only the name into txt_cust_name. It returns True
    ''' when a row is found and False when none is; refill is not read. After an SqlException, or
    ''' when no table comes back, control falls out of the If blocks and the function returns the
    ''' default False.
    ''' </summary>
    Public Function Get_Customer_Info(ByVal codee As String, ByVal refill As Boolean) As Boolean
        Try

            Dim cn As SqlConnection = GetConnection(60)
            ' The balance column comes from a subquery that matches acc_master to cust_master on
            ' acc_ref.
            Dim sql As String = "select *,(select balance from acc_master where acc_master.acc_ref=cust_master.acc_ref) as balance from cust_master  where code=@code;"
            Dim cmd As New SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@code", codee)
            Dim dts As New DataSet
            Dim dta As New SqlDataAdapter(cmd)
            dta.Fill(dts, "info")
            If dts.Tables.Count > 0 Then
                If dts.Tables(0).Rows.Count > 0 Then
                    With dts.Tables(0).Rows(0)
                        txt_cust_name.Text = mycon.IsNull(.Item("name"), "")


                    End With
                    Return True

                Else
                    Return False


                End If
            End If
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Function

    Private Sub closebutton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim fm As New Cus_List_Help

        fm.Backoffice_mode = True
        fm.BringToFront()
        If fm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' This assignment fires TextChanged, which looks up the name once, and the next line
            ' then overwrites it with the name from the dialog row.
            txt_customer.Text = fm.Selected_Customer.Cells("code").Value
            txt_cust_name.Text = fm.Selected_Customer.Cells("name").Value

        End If

    End Sub

    Private Sub txt_customer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_customer.TextChanged
        ' Runs one query for each change to the text, including each keystroke and each clear; the
        ' returned Boolean is ignored.
        Get_Customer_Info(txt_customer.Text, False)

    End Sub
End Class
