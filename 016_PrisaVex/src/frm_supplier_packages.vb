''' <summary>
''' Lets the user maintain the item packages of each supplier whose supplier_type_id is 2, using an
''' editable grid. On Load, load_photographer fills the combo with those suppliers, and
''' load_packages binds the grid to the items whose GROUP_A equals the selected supplier's sub_code.
''' When a cell edit ends, the whole row is saved through cls_item_master, and the returned code,
''' barcode and group are written back. Deleting a grid row deletes its item. Loaded is shared by
''' the load handlers, the selection handler and the delete handler, and keeps deletes off while the
''' grid is being rebound.
''' </summary>
Public Class frm_supplier_packages

    Sub load_photographer()

        Try
            Dim cn As SqlClient.SqlConnection
            cn = mycon.Get_Connection
            Dim ds As New DataSet
            Dim str As String
            ' Every column is selected because load_packages and CellEndEdit later read sub_code
            ' and Name from the selected combo row.
            str = "select *" + " from supp_master where supplier_type_id=2 ;"
            Dim cmd As New SqlClient.SqlCommand(str, cn)
            cmd.CommandType = CommandType.Text
            Dim datatbl As New DataTable
            datatbl.Load(cmd.ExecuteReader)
            ' Assigning DataSource raises SelectedIndexChanged before DisplayMember and
            ' ValueMember are set, so that load_packages call sees a DataRowView as SelectedValue
            ' and the first supplier's packages are loaded here.
            cmb_photgrapher.DataSource = datatbl
            cmb_photgrapher.DisplayMember = "Name"
            cmb_photgrapher.ValueMember = "code"
            load_packages()
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    ' ClearAllPools empties every pooled connection in the process, not only this
                    ' one, before this connection is closed.
                    SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Loaded stays False while the grid is rebound, so no item is deleted while the data source
    ''' is replaced.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_photgrapher.SelectedIndexChanged
        Loaded = False
        load_packages()
        Loaded = True
    End Sub
    Public Property Code_Prefix As String = "Supp-"
    Dim dst_items As New DataSet
    Sub load_packages()
        Try
            ' The query runs only once SelectedValue holds the supplier code and no longer the
            ' whole bound row.
            If TypeOf (cmb_photgrapher.SelectedValue) Is DataRowView = False Then
                Dim str As String = "" +
"SELECT SC_MAST.code as Code, SC_MAST.NAME as Name, SO_sALES_DETAIL.CUR_PRICE as Price, SO_sALES_DETAIL.buy_price as Cost, SO_sALES_DETAIL.barcode" & vbCrLf &
"FROM     SC_MAST INNER JOIN SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code where GROUP_A=@group_a"

                Dim cn As SqlClient.SqlConnection = GetConnection(60)
                Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(str, cn)
                ' The group filter is the selected supplier row's sub_code. It goes through
                ' mycon.IsNull with 0 as the second argument and is sent as a string parameter,
                ' not spliced into the SQL.
                cmd.Parameters.AddWithValue("@group_a", CStr(mycon.IsNull(cmb_photgrapher.SelectedItem("sub_code"), 0)))
                Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)

                ' A new DataSet is created on each load and replaces the grid's source. The table
                ' name "photographer" must match the DataMember set just after.
                dst_items = New DataSet
                da.Fill(dst_items, "photographer")
                DataGridView1.DataSource = dst_items
                DataGridView1.DataMember = "photographer"
                ' The barcode column stays in the row, only hidden, because CellEndEdit reads it
                ' and writes the saved barcode back into it.
                DataGridView1.Columns("barcode").Visible = False
                ' The code cell is filled only from the save result in CellEndEdit, so the user
                ' cannot type into it.
                DataGridView1.Columns("code").ReadOnly = True
                DataGridView1.Update()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Gates the deletes in UserDeletingRow. It is False during the first load and during each
    ''' reload.
    ''' </summary>
    Public Property Loaded As Boolean = False
    Private Sub frm_photographer_packages_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        load_photographer()
        ' This is set after load_photographer returns, so deletes are enabled once the combo and
        ' the grid are bound.
        Loaded = True
    End Sub

    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit

        Try
            Dim dgr As DataGridViewRow
            dgr = Me.DataGridView1.Rows(e.RowIndex)
            Dim clsitem As New cls_item_master

            Dim str As String = "" +
 "SELECT SC_MAST.code as Code, SC_MAST.NAME as Name, SO_sALES_DETAIL.CUR_PRICE as Price, SO_sALES_DETAIL.buy_price as Cost, SO_sALES_DETAIL.barcode" & vbCrLf &
"FROM     SC_MAST INNER JOIN SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code where GROUP_A='" & mycon.IsNull(cmb_photgrapher.SelectedItem("sub_code"), 0) & "'"

            ' Every column of the edited row is sent after any single cell edit. The arguments are
            ' the code (empty for a row not yet saved), the name twice, the fixed "Stocking" and
            ' "PCS", then barcode, price and cost. They end with the supplier's sub_code and name
            ' and its code from SelectedValue.
            Dim v As cls_item_master.ItemMaster = clsitem.Save_Item_Master(mycon.IsNull(dgr.Cells("code").Value, ""), dgr.Cells("Name").Value, dgr.Cells("Name").Value,
                                                                           "Stocking", "PCS",
                                                                           mycon.IsNull(dgr.Cells("barcode").Value, ""),
                                                                            mycon.IsNull(dgr.Cells("Price").Value, 0), mycon.IsNull(dgr.Cells("Cost").Value, 0),
                                                                            mycon.IsNull(cmb_photgrapher.SelectedItem("sub_code"), 0), 1, 0, cmb_photgrapher.SelectedItem("Name"),
                                                                            cmb_photgrapher.SelectedValue)

            ' The write-back happens only when a result with a non-empty Item_Code comes back. For
            ' example, a new row saved with code "" receives the returned code, so the next edit
            ' of that row passes that code instead of "".
            If IsNothing(v) = False Then
                If v.Item_Code.Length > 0 Then
                    dgr.Cells("Code").Value = v.Item_Code
                    dgr.Cells("barcode").Value = v.barcode
                    ' The value is stored in the combo's bound row, so later load_packages queries
                    ' and saves for this supplier use the returned group code.
                    cmb_photgrapher.SelectedItem("sub_code") = v.group_code
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the item of the row the user deletes, only after loading and while the grid is
    ''' bound.
    ''' </summary>
    Private Sub DataGridView1_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DataGridView1.UserDeletingRow
        Try
            If Loaded Then
                If IsNothing(DataGridView1.DataSource) = False Then

                    ' The code is read before the grid removes the row. A row whose code cell
                    ' holds Nothing leaves the grid without any delete call.
                    Dim del_code As Object = e.Row.Cells("code").Value
                    If Not IsNothing(del_code) Then
                        Dim clsitem As New cls_item_master
                        clsitem.Delete_Item_Master(del_code)
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub

End Class
