' Lets the user pick a supplier from a combo box, shows the items in that supplier's group in a
' grid, and saves grid edits and deletions through cls_item_master. Each change of supplier
' reloads the grid from SC_MAST joined to SO_sALES_DETAIL, filtered by the supplier row's
' sub_code. The Loaded flag is false while the form loads and while the grid is reloaded, so user
' row deletions only reach the database once it is true. Saving a row can write a new group code
' back onto the selected supplier row, and later loads and saves then use that group.
Imports System.Data.SqlClient

Public Class frm_hall_packages
    Sub load_photographer()
        Try
            Dim i_con As SqlConnection = mycon.Get_Connection()
            Dim i_SQL As String = "select * from supp_master where supplier_type_id=4 ;"
            Dim i_cmd As New SqlCommand(i_SQL, i_con)
            i_cmd.CommandType = CommandType.Text
            Dim i_tbl As New DataTable
            i_tbl.Load(i_cmd.ExecuteReader)
            cmb_photgrapher.DataSource = i_tbl
            cmb_photgrapher.DisplayMember = "Name"
            cmb_photgrapher.ValueMember = "code"

            If IsNothing(i_con) = False Then
                If i_con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    i_con.Close()
                End If
                i_con.Dispose()
            End If
            i_cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' The grid is rebuilt with Loaded off, so deletions are ignored until the new rows are in
    ''' place.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_photgrapher.SelectedIndexChanged
        Loaded = False
        load_packages()
        Loaded = True
    End Sub
    Property Code_Prefix As String = "Hall-"
    Sub load_packages()
        Try
            ' While the combo is still being bound, SelectedValue can be a DataRowView instead of
            ' a code, so the load is skipped in that case.
            If ((Not TypeOf cmb_photgrapher.SelectedValue Is System.Data.DataRowView)) Then
                Dim I_SQL As String = "SELECT SC_MAST.code as Code, SC_MAST.NAME as Name, SO_sALES_DETAIL.CUR_PRICE as Price, SO_sALES_DETAIL.buy_price as Cost, SO_sALES_DETAIL.barcode
FROM     SC_MAST INNER JOIN SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code where GROUP_A=@GROUP_A"

                Dim I_CON As SqlConnection = GetConnection(60)
                Dim I_CMD As New SqlCommand(I_SQL, I_CON)
                ' Items match when their GROUP_A equals the supplier row's sub_code, with 0 used
                ' as the fallback, sent as a string.
                I_CMD.Parameters.AddWithValue("@GROUP_A", CStr(mycon.IsNull(cmb_photgrapher.SelectedItem("sub_code"), 0)))
                Dim I_DA As New SqlDataAdapter(I_CMD)
                ' A fresh DataSet replaces the old one, so the rows of the previously selected
                ' supplier are dropped.
                dst_items = New DataSet
                I_DA.Fill(dst_items, "photographer")
                DataGridView1.DataSource = dst_items
                DataGridView1.DataMember = "photographer"
                ' Barcode stays in the table but is hidden, because CellEndEdit reads it when
                ' saving the row.
                DataGridView1.Columns("barcode").Visible = False
                DataGridView1.Columns("code").ReadOnly = True
                DataGridView1.Update()


            End If


        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Property Loaded As Boolean = False
    Private Sub frm_photographer_packages_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        load_photographer()

        Loaded = True
    End Sub
    Dim dst_items As New DataSet
    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        Try

            Dim ROW As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
            Dim cls_item As New cls_item_master

            ' Every finished cell edit saves the whole row, using Name for both name arguments and
            ' passing the supplier's sub_code, name and code.
            Dim item_master As cls_item_master.ItemMaster = cls_item.Save_Item_Master(mycon.IsNull(ROW.Cells("code").Value, ""), ROW.Cells("Name").Value, ROW.Cells("Name").Value, "Stocking", "PCS", mycon.IsNull(ROW.Cells("barcode").Value, ""), mycon.IsNull(ROW.Cells("Price").Value, 0), mycon.IsNull(ROW.Cells("Cost").Value, 0), mycon.IsNull(cmb_photgrapher.SelectedItem("sub_code"), 0), 1, 0, cmb_photgrapher.SelectedItem("Name"), cmb_photgrapher.SelectedValue)
            If IsNothing(item_master) = False Then
                ' Only a returned, non-empty item code updates the row, and the group code is
                ' stored on the supplier row for later saves and reloads.
                If item_master.Item_Code.Length > 0 Then
                    ROW.Cells("Code").Value = item_master.Item_Code
                    ROW.Cells("barcode").Value = item_master.barcode
                    cmb_photgrapher.SelectedItem("sub_code") = item_master.group_code
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub DataGridView1_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DataGridView1.UserDeletingRow

        ' Only deletions made after loading reach the delete.
        Try
        If Loaded Then

            If (Not IsNothing(DataGridView1.DataSource)) Then


                Dim item_code As Object = e.Row.Cells("code").Value
                ' Rows whose code cell holds no value, such as unsaved new rows, are not sent to
                ' Delete_Item_Master.
                If Not IsNothing(item_code) Then


                    Dim cls_item As New cls_item_master
                    cls_item.Delete_Item_Master(item_code)

                End If
            End If

        End If


        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub
End Class
