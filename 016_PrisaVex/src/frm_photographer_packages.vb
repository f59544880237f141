''' <summary>
''' Fills a combo box with the suppliers whose supplier_type_id is 3 and shows, in the grid, the
''' items whose GROUP_A equals the selected supplier's sub_code, along with prices from
''' SO_sALES_DETAIL. Changing the combo selection reloads the grid, and the Loaded flag is cleared
''' during that reload. Each finished cell edit saves its row through cls_item_master and writes the
''' returned code, barcode and group back into the grid and the combo's row. A row the user deletes
''' is removed from the item master only while Loaded is True.
''' </summary>
Public Class frm_photographer_packages
    Public Sub load_photographer()
        Try

            Dim con As SqlClient.SqlConnection = mycon.Get_Connection

            Dim mds As New DataSet
            Dim sql As String = "select * from supp_master where supplier_type_id=3 ;"
            Dim dtp As New SqlClient.SqlCommand(sql, con)
            dtp.CommandType = CommandType.Text

            Dim dta As DataTable = New DataTable

            ' ExecuteReader runs the query, and Load copies every returned row and column into the
            ' table that binds the combo.
            dta.Load(dtp.ExecuteReader())

            ' DataSource is set before DisplayMember and ValueMember, so selection events fire
            ' first with a DataRowView value, which load_packages skips; the first
            ' photographer's packages are loaded here.
            cmb_photgrapher.DataSource = dta


            cmb_photgrapher.DisplayMember = "Name"
            cmb_photgrapher.ValueMember = "code"
            load_packages()
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    ' ClearAllPools empties every SqlClient connection pool in the process, not
                    ' only the pool this connection belongs to.
                    SqlClient.SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If
            dtp.Dispose()


        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_photgrapher.SelectedIndexChanged
        ' Loaded is cleared while the grid is rebound, so no stock item is deleted meanwhile.
        Loaded = False
        load_packages()
        Loaded = True
    End Sub
    Public Property Code_Prefix As String = "Photo-"
    ''' <summary>
    ''' Replaced by a new DataSet on every load, so the grid never keeps rows from the previously
    ''' selected photographer.
    ''' </summary>
    Dim dst_items As New DataSet
    Public Sub load_packages()
        Try
            If TypeOf cmb_photgrapher.SelectedValue Is DataRowView Then

            Else


                Dim sqlWhere As String = "SELECT SC_MAST.code as Code, SC_MAST.NAME as Name, SO_sALES_DETAIL.CUR_PRICE as Price, SO_sALES_DETAIL.buy_price as Cost, SO_sALES_DETAIL.barcode
FROM     SC_MAST INNER JOIN SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code where GROUP_A=@group_a"

                Dim con As SqlClient.SqlConnection = Code.GetConnection(60)


                Dim dta As SqlClient.SqlDataAdapter

                Dim cmd As New SqlClient.SqlCommand(sqlWhere, con)
                ' A null sub_code becomes 0 and is passed as the string "0", so the query matches
                ' items whose GROUP_A is "0".
                cmd.Parameters.AddWithValue("@group_a", CStr(mycon.IsNull(cmb_photgrapher.SelectedItem("sub_code"), 0)))
                dta = New SqlClient.SqlDataAdapter(cmd)

                dst_items = New DataSet
                dta.Fill(dst_items, "photographer")



                DataGridView1.DataSource = dst_items
                DataGridView1.DataMember = "photographer"
                ' The barcode column stays in the grid, hidden, because the save reads and writes
                ' it; code is read-only because its value comes back from the save.
                DataGridView1.Columns("barcode").Visible = False
                DataGridView1.Columns("code").ReadOnly = True
                DataGridView1.Update()


            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Public Property Loaded As Boolean = False
    Private Sub frm_photographer_packages_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        load_photographer()
        ' Loaded is set only after the combo is filled, so no stock item is deleted before then.
        Loaded = True
    End Sub



    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        Try

            Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
            Dim item As New cls_item_master

            ' Every cell edit saves the whole row. A blank code or barcode is passed as "", and a
            ' blank Price or Cost is passed as 0.
            Dim c2 = item.Save_Item_Master(mycon.IsNull(row.Cells("code").Value, ""), row.Cells("Name").Value, row.Cells("Name").Value, "Stocking", "PCS", mycon.IsNull(row.Cells("barcode").Value, ""), mycon.IsNull(row.Cells("Price").Value, 0), mycon.IsNull(row.Cells("Cost").Value, 0),
                                 mycon.IsNull(cmb_photgrapher.SelectedItem("sub_code"), 0), 1, 0, cmb_photgrapher.SelectedItem("Name"), cmb_photgrapher.SelectedValue)
            If Not IsNothing(c2) Then
                ' The returned item code and barcode are written back to the row only when the
                ' code is non-empty. For a new row this fills its blank Code cell. The group is
                ' stored in the combo's row, so later saves and reloads use the same sub_code.
                If c2.Item_Code.Length > 0 Then
                    row.Cells("Code").Value = c2.Item_Code
                    row.Cells("barcode").Value = c2.barcode
                    cmb_photgrapher.SelectedItem("sub_code") = c2.group_code
                End If
            End If


        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub DataGridView1_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DataGridView1.UserDeletingRow
        Try
            If Loaded Then
                If Not IsNothing(DataGridView1.DataSource) Then
                    Dim del_code As Object = e.Row.Cells("code").Value
                    ' A row whose code cell is Nothing has never been given a code, so nothing is
                    ' sent to Delete_Item_Master for it.
                    If Not IsNothing(del_code) Then
                        Dim item As New cls_item_master
                        item.Delete_Item_Master(del_code)
                    End If


                End If
            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub


End Class
