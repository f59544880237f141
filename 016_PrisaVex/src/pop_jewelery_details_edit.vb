' Edits one jewellery group in a dialog. When the form is shown, load_groups fills the parent
' combo box from jewellery_master and the combo then selects parent_group_code. The caller sets
' selected_code, parent_group_code and Group before showing the form. Enter and Escape drive the
' OK and Cancel buttons.
Imports System.Data.SqlClient
Imports LanriDex

Public Class pop_jewelery_details_edit
    Public parent_group_code As Integer
    Public selected_code As Integer
    Private grp As cl_shortcut 'var contain structrue

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub load_groups()
        Try
            Dim dts_groups As DataSet = New DataSet
            Dim cn As SqlClient.SqlConnection
            cn = GetConnection(60)
            ' Leaves out the row whose code equals selected_code, so the edited record is never
            ' offered as a parent choice.
            Dim str_comand As String = "select stock_code as code,(stock_name )as  name,stock_type,parent_code from jewellery_master where stock_code <> " & selected_code & ""
            Dim cmd As SqlCommand = New SqlCommand(str_comand, cn)
            Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
            da.Fill(dts_groups, "dst_groups")
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            cmd.Dispose()
            da.Dispose()
            ' Binding uses the "code" column as the value, so the SelectedValue assigned in the
            ' Shown handler is matched against stock codes.
            cmb_parent.DataSource = dts_groups.Tables(0)
            cmb_parent.DisplayMember = "name"
            cmb_parent.ValueMember = "code"
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Function Check_Used_Code() As Boolean
        Try
            Dim Return_Value As Boolean = False
            Return Return_Value
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A blank name leaves DialogResult unset, so the dialog stays open.
        If txt_group_name.Text = "" Then

        Else
            ' Setting DialogResult on a modal form closes it and returns OK to the caller.
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub pop_groups_edit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                ' Enter on the combo box only moves focus to OK, so it does not confirm the
                ' dialog.
                If cmb_parent.Focused Then
                    Button1.Focus()
                Else
                    Button1_Click(sender, New System.EventArgs)
                End If
            Case Windows.Forms.Keys.Escape
                Button2_Click(sender, New System.EventArgs)
        End Select
    End Sub

    Private Sub pop_groups_edit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Call load_groups()
        txt_group_name.Focus()
        ' This comes after load_groups, because a value can match only once the combo box has rows
        ' bound.
        cmb_parent.SelectedValue = parent_group_code
    End Sub

    Public Property Group() As cl_shortcut
        Get
            Return grp
        End Get
        Set(ByVal value As cl_shortcut)
            grp = value
            ' The property grid edits this same object, so the caller sees grid changes through
            ' Group.
            PropertyGrid1.SelectedObject = value
        End Set
    End Property

End Class
