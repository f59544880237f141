' Shows stock on hand per item and location, with quantity and average cost, read from sc_qty
' joined to sc_mast and sc_loc. On load, shared loaders fill the branch and location combos, and
' both are then set to the empty-string value. Changing the branch reloads the locations from
' sc_loc. Brand, size and item codes come from lookup dialogs on double-click or are typed in, and
' each is checked against its master table when validated. The same query runs when the form is
' first shown and again on Button2, filtered by the chosen location and item.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports PrisaVex.Code
Imports PrisaVex.Transations
Imports System.Drawing.Text

Public Class EnqStock_in_Hand

    Private Sub cmb_branch_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_branch.SelectedIndexChanged
        ' While the combo is being bound, SelectedValue can come back as the DataRowView of the
        ' bound row instead of the value column, so that case is skipped rather than passing a row
        ' object as the branch code.
        If TypeOf cmb_branch.SelectedValue Is DataRowView Then
            Exit Sub
        Else
            load_locations()
        End If


    End Sub
    Sub load_locations()
        Dim cn As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing
        Dim da As SqlDataAdapter = Nothing

        Try

            If IsNothing(cmb_branch.SelectedValue) = True Then
                Exit Sub
            End If
            Dim ds As New DataSet
            cn = GetConnection(60)
            Dim str As String = "select code,name from sc_loc where branch_code=@branch_code;"
            cmd = New SqlCommand(str, cn)
            cmd.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue)
            cmd.CommandType = CommandType.Text
            da = New SqlDataAdapter(cmd)
            da.Fill(ds, "sc_loc")
            ' An empty branch value means every branch, so an extra row with code "" and name
            ' "All" is added to the location list; Button2 later turns that "" into NULL, which
            ' removes the location filter.
            If cmb_branch.SelectedValue = "" Then
                ' Rows.Add fills columns in the order the select returned them, so "" goes into
                ' code and "All" into name.
                ds.Tables(0).Rows.Add("", "All")
            End If
            cmb_loc.DataSource = ds.Tables("sc_loc")
            cmb_loc.DisplayMember = "name"
            cmb_loc.ValueMember = "code"
            If IsNothing(cn) = False Then
                If cn.State = ConnectionState.Open Then
                    ' ClearAllPools empties every connection pool in the process, so this
                    ' connection is not kept for reuse after Close.
                    SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            cmd.Dispose()
            da.Dispose()
        Catch ex As Exception
            ' Each object is disposed only if it was created before the failure; the ones the code
            ' never reached are still Nothing.
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            If cn IsNot Nothing Then cn.Dispose()
            If cmd IsNot Nothing Then cmd.Dispose()
            If da IsNot Nothing Then da.Dispose()
        End Try

    End Sub
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Me.Close()

    End Sub

    Public Sub SetRow(ByVal DataGridRow As DataGridViewRow)

    End Sub
    Private Sub EnqStock_in_Hand_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The branch combo is filled before the locations, which are loaded for whatever branch is
        ' selected. Both selections are then set to "" so the form starts on the empty-code
        ' entries.
        load_branches(cmb_branch, True)
        load_Inventory(cmb_loc, cmb_branch.SelectedValue, True)
        cmb_branch.SelectedValue = ""
        cmb_loc.SelectedValue = ""
    End Sub

    Private Sub brand_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles brand.DoubleClick
        ' supp_code is cleared so that a non-empty value after OK must come from the dialog;
        ' otherwise the dialog grid's current row goes to SetRow. The shared lookup settings
        ' (sc_groups, code and name columns, ordered by name) are assigned before ShowDialog runs.
        supp_code = ""
        Dim obj As All_Help = New All_Help
        clname = "code,Name"
        tab_name = "sc_groups"
        clcode = "code"
        clbname = "name"
        clorder = "name"
        If obj.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If supp_code <> "" Then
                brand.Text = supp_code
                brandname.Text = supp_name
            Else
                SetRow(obj.DataGridView1.CurrentRow)
            End If
        End If

    End Sub
    Function GETPARENTKEY(ByVal TXT As TextBox) As Integer
    End Function
    ''' <summary>
    ''' Maps a text box's Name to a one-letter group type. For example, "brand" gives "B", the same
    ''' type brand_Validated filters on. Any other name, including "", reaches the end with no
    ''' Return, so the result is Nothing.
    ''' </summary>
    Function GETGROUPTYPE(ByVal TXT As TextBox) As String
        Try
            Select Case TXT.Name
                Case "Cat"
                    Return "A"
                Case "brand"
                    Return "B"
                Case "model"
                    Return "C"
                Case "SSIZE"
                    Return "D"
                Case "color"
                    Return "E"
                Case ""
            End Select
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function
    Private Sub brand_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles brand.Validated

        If brand.Text <> "" Then
            Dim val As Validation = New Validation

            ' Single quotes are doubled before the code goes into the SQL literal, so a typed code
            ' A'1 becomes 'A''1'. If validateall returns False, both the code and the name box are
            ' cleared.
            If val.validateall(brandname, "sc_groups", "name", "type='B' and code='" & Replace(brand.Text, "'", "''") & "'", "Wrong Brand Code") = False Then
                brand.Text = ""
                brandname.Text = ""
            End If
        Else
            brandname.Text = ""

        End If
    End Sub
    Private Sub SSIZE_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SSIZE.DoubleClick
        supp_code = ""
        Dim obj As All_Help = New All_Help
        clname = "code,Name"
        tab_name = "size_master"
        clcode = "code"
        clbname = "name"
        clorder = "name"
        ' CLWHERE is reset to empty here, unlike in the brand lookup.
        CLWHERE = ""

        If obj.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If supp_code <> "" Then
                SSIZE.Text = supp_code
                sizename.Text = supp_name
            Else
                SetRow(obj.DataGridView1.CurrentRow)
            End If
        End If
    End Sub


    Private Sub SSIZE_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles SSIZE.Validated
        If SSIZE.Text <> "" Then
            Dim val As Validation = New Validation

            If val.validateall(sizename, "size_master", "name", "CODE='" & Replace(SSIZE.Text, "'", "''") & "'", "Wrong Size Code") = False Then
                SSIZE.Text = ""
                sizename.Text = ""
            End If
        Else
            sizename.Text = ""
        End If
    End Sub

    Private Sub txtitem_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtitem.DoubleClick

        ' The item lookup copies the code and name cells of the dialog's current row only when the
        ' dialog closes with OK.
        Dim obj As New Items_HelpBarcode(True, Nothing, False)

        obj.Find_Item_Master = True
        obj.BringToFront()
        obj.TXTFIND.Focus()

        If obj.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtitem.Text = obj.DataGridView1.CurrentRow.Cells("code").Value
            txtitemname.Text = obj.DataGridView1.CurrentRow.Cells("name").Value
        End If
    End Sub

    Private Sub txtitem_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtitem.Validated
        If txtitem.Text <> "" Then
            Dim val As Validation = New Validation

            ' Same check as brand and size, against sc_mast, clearing both boxes when the code is
            ' not found.
            If val.validateall(txtitemname, "sc_mast", "name", "CODE='" & Replace(txtitem.Text, "'", "''") & "'", "Wrong Item Code") = False Then
                txtitem.Text = ""
                txtitemname.Text = ""

            End If
        Else
            txtitemname.Text = ""

        End If

    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim cn As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing
        Try

            ' With nothing selected in the location combo, the query is not run and the grid keeps
            ' its previous contents.
            If IsNothing(cmb_loc.SelectedValue) = True Then
                MsgBox("Please,select inventoryModule", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            cn = GetConnection(60)
            Dim str1 As String
            ' Empty parameters become NULL, so isnull(@x, column) compares a column with itself
            ' and the filter drops out. For example, loc "" with item "A1" returns A1 in every
            ' location, ordered by location name.
            str1 = "if @loc = '' set @loc = null "
            str1 = str1 & ";if @item = '' set @item = null "

            str1 = str1 & ";select a.item_code as [code],b.name,a.locn as [Loc Code],"
            str1 = str1 & "c.name as [Loc Name], isnull(a.qty,0) as [QTY],"
            str1 = str1 & "isnull(a.avg_cost,0) as avg_cost "
            str1 = str1 & " from sc_qty a,sc_mast b, sc_loc c where  a.item_code=b.code and a.locn=c.code and b.code=isnull(@item,b.code) and a.locn=isnull(@loc,a.locn) order by c.name "


            cmd = New SqlCommand(str1, cn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@brand", brand.Text)
            cmd.Parameters.AddWithValue("@size", SSIZE.Text)
            cmd.Parameters.AddWithValue("@sph", ComboBox111.Text)
            cmd.Parameters.AddWithValue("@cyl", ComboBox74.Text)
            cmd.Parameters.AddWithValue("@item", txtitem.Text)

            ' The "All" row's code "" reaches here and becomes NULL through the first statement of
            ' the batch.
            cmd.Parameters.AddWithValue("@loc", cmb_loc.SelectedValue)


            Dim ds As New DataSet()
            Dim adp As New SqlDataAdapter()
            adp.SelectCommand = cmd
            adp.Fill(ds, "sc_mast")


            ' The grid binds to the table named "sc_mast" in the Fill call. Hiding and formatting
            ' columns depends on the aliases code, name, QTY and avg_cost, so renaming an alias in
            ' the select breaks these lines.
            Me.DataGridView1.DataMember = "sc_mast"
            Me.DataGridView1.DataSource = ds
            DataGridView1.Columns("code").Visible = False
            DataGridView1.Columns("name").Visible = False
            DataGridView1.Columns("QTY").DefaultCellStyle.Format = PrisaVex.Code.Qty_Format
            DataGridView1.Columns("avg_cost").DefaultCellStyle.Format = Currency_Format

            SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose()
            cmd.Dispose()

        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            If cn IsNot Nothing Then cn.Dispose()
            If cmd IsNot Nothing Then cmd.Dispose()
        End Try
    End Sub
    Private Sub DataGridView1_CellContentDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentDoubleClick
        If DataGridView1.Rows.Count > 0 Then

        End If
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try


        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private SHOWC As Boolean
    Private Sub EnqStock_in_Hand_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Shown fires after Load, so the first run uses the selections Load just reset to "".
        Button2_Click(sender, New EventArgs)

    End Sub

    Private Sub cmb_loc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_loc.SelectedIndexChanged

    End Sub
End Class
