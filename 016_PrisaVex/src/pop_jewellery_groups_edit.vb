' Provides a dialog for editing a jewellery group. Before showing it, the caller sets
' selected_code, parent_group_code and Group, and Group is also shown in PropertyGrid1. When the
' form appears, it fills the parent combo box from top-level jewellery_master rows, adds a "None"
' entry and preselects the current parent. OK returns DialogResult.OK only when a group name has
' been entered, while Cancel and Escape return Cancel.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports LanriDex

Public Class pop_jewellery_groups_edit
    Public parent_group_code As String
    Public selected_code As Integer
    Private grp As cl_shortcut
    Public Sub load_groups()
        Try
            Dim ds_grp As New DataSet
            Dim con_grp As SqlConnection = GetConnection(60)
            ' Only rows with no parent are listed, so the choices are top-level groups, and the
            ' @selected_code filter stops a group being offered as its own parent.
            Dim sqlcommand As New SqlCommand("select (stock_code + '-' + stock_name) as name,stock_code from jewellery_master where  parent_code is null and stock_code <> @selected_code", con_grp)
            sqlcommand.Parameters.AddWithValue("@selected_code", selected_code)
            Dim da As New SqlDataAdapter(sqlcommand)
            da.Fill(ds_grp, "jewellery_master")
            If Not IsNothing(con_grp) = True Then
                If con_grp.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    con_grp.Close()
                End If
                con_grp.Dispose()
            End If
            sqlcommand.Dispose()
            da.Dispose()
            ' Rows.Add fills the columns in query order, so "None" becomes the displayed name and
            ' "0" becomes the stock_code value that stands for having no parent.
            ds_grp.Tables(0).Rows.Add("None", "0")
            Me.cmb_parent.DataSource = ds_grp.Tables(0)
            Me.cmb_parent.DisplayMember = "name"
            Me.cmb_parent.ValueMember = "stock_code"
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' An empty name leaves DialogResult unset, so the form stays open; both ReadOnly branches
        ' return OK.
        If txt_group_name.Text <> "" Then
            If txt_code.ReadOnly = False Then
                Me.DialogResult = DialogResult.OK
            Else
                Me.DialogResult = DialogResult.OK
            End If
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub pop_groups_edit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter on the combo only moves focus to OK, so picking a parent with Enter
                ' doesn't close the dialog.
                If cmb_parent.Focused Then
                    Button1.Focus()
                Else
                    Button1_Click(sender, New EventArgs())
                End If
            Case Keys.Escape
                Button2_Click(sender, New EventArgs())


        End Select
    End Sub

    Private Sub pop_groups_edit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        load_groups()
        txt_group_name.Focus()
        ' This runs after load_groups binds the data source, so the items exist to match against.
        cmb_parent.SelectedValue = parent_group_code
    End Sub

    Public Property Group As cl_shortcut
        Set(value As cl_shortcut)
            grp = value
            PropertyGrid1.SelectedObject = value
        End Set
        Get
            Return grp
        End Get
    End Property

End Class
