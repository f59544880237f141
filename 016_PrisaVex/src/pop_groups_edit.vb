' Provides a dialog for creating or editing a shortcut group: a parent combo filled from
' sc_groups, name and code text boxes, and a property grid for the style of a cl_shortcut. When
' the form is shown, load_groups binds the combo, the parent_group_code value is preselected, and
' a default group is created if none was assigned. OK runs ValidateInput, which checks the name,
' the parent, that the code is unique and, for apply-to-all, that a shared style changed.
' ChangedStyleProperties, filled by the grid handler, feeds that last check. Results are exposed
' through the public fields, Group, ApplyStyleChangesToAllGroups and DialogResult.
Imports System.Data.SqlClient
Imports LanriDex
Public Class pop_groups_edit
    Inherits MyFrmStyle

    ''' <summary>
    ''' Backing field for Group. Assign it through Group so the property grid stays in sync.
    ''' </summary>
    Dim grp As cl_shortcut
    ''' <summary>
    ''' Parent code to preselect on Shown. A blank or whitespace value selects the "None" row, code
    ''' "0".
    ''' </summary>
    Public parent_group_code As String
    ''' <summary>
    ''' Code of the group being edited. When non-blank, it is excluded from the parent list and the
    ''' apply-to-all checkbox is shown.
    ''' </summary>
    Public selected_code As String
    ''' <summary>
    ''' Compared case-insensitively. These codes are filtered out of the combo and rejected again in
    ''' ValidateInput.
    ''' </summary>
    Public DisallowedParentCodes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly Property ApplyStyleChangesToAllGroups() As Boolean
        Get
            Return chk_apply_style_to_all.Checked
        End Get
    End Property
    ''' <summary>
    ''' Holds each property name edited in the grid, once per name regardless of case.
    ''' </summary>
    Public ChangedStyleProperties As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Private Sub load_groups()
        Try
            ' If the connection is not open, the method returns quietly and leaves the combo
            ' unbound.
            Using cnn As SqlConnection = Code.GetConnection(60)

                If cnn Is Nothing OrElse cnn.State <> ConnectionState.Open Then
                    Return
                End If


                Dim sql As String = "SELECT trn, (code + '-' + name) AS name, code FROM sc_groups"
                Using cmd As New SqlClient.SqlCommand(sql, cnn)
                    ' A timeout of 0 lets the query wait without limit.
                    cmd.CommandTimeout = 0

                    ' build list of codes to exclude:
                    ' - the current group (if editing existing)
                    ' - any disallowed parent codes (passed in by callers)
                    Dim excludeCodes As New List(Of String)()
                    If Not String.IsNullOrWhiteSpace(selected_code) Then
                        excludeCodes.Add(selected_code.Trim())
                    End If
                    If Me.DisallowedParentCodes IsNot Nothing Then
                        For Each dcode As String In Me.DisallowedParentCodes
                            If Not String.IsNullOrWhiteSpace(dcode) Then excludeCodes.Add(dcode.Trim())
                        Next
                    End If

                    ' unique-ify
                    excludeCodes = excludeCodes.Distinct(StringComparer.OrdinalIgnoreCase).ToList()

                    If excludeCodes.Count > 0 Then

                        ' build named parameters and NOT IN clause
                        Dim paramNames As New List(Of String)()
                        ' Each code becomes a parameter. For example, {"A1","B2"} appends " WHERE
                        ' code NOT IN (@code0,@code1)", so the values are never spliced into the
                        ' SQL text.
                        For i As Integer = 0 To excludeCodes.Count - 1
                            Dim pname As String = "@code" & i.ToString()
                            paramNames.Add(pname)
                            cmd.Parameters.Add(pname, SqlDbType.VarChar, 50).Value = excludeCodes(i)
                        Next
                        cmd.CommandText &= " WHERE code NOT IN (" & String.Join(",", paramNames) & ")"
                    End If

                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Dim ds1 As New DataSet
                        da.Fill(ds1, "dst_groups")

                        ' if the adapter returned no tables, create one so we can add
                        Dim dt As DataTable
                        ' The fallback table uses the same column names as the SELECT aliases, so
                        ' the None row below can always be filled.
                        If ds1.Tables.Count > 0 Then
                            dt = ds1.Tables(0)
                        Else
                            dt = ds1.Tables.Add("dst_groups")
                            ' ensure columns exist so DataRow assignments succeed
                            dt.Columns.Add("trn", GetType(Integer))
                            dt.Columns.Add("name", GetType(String))
                            dt.Columns.Add("code", GetType(String))
                        End If


                        ' add a "None" row at the top with code "0"
                        Dim noneRow As DataRow = dt.NewRow()
                        noneRow("trn") = 0
                        noneRow("name") = "None"
                        noneRow("code") = "0"

                        dt.Rows.InsertAt(noneRow, 0)

                        cmb_parent.DataSource = dt
                        cmb_parent.DisplayMember = "name"
                        cmb_parent.ValueMember = "code"
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Failed to load groups: " + ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Prefers the bound SelectedValue. Otherwise it parses the typed text: "G01-Sales" gives
    ''' "G01", and blank or "None" gives "0".
    ''' </summary>
    Private Function GetSelectedParentCode() As String
        If cmb_parent.SelectedValue IsNot Nothing AndAlso cmb_parent.SelectedValue IsNot DBNull.Value Then
            Return cmb_parent.SelectedValue.ToString().Trim()
        End If

        Dim selectedText As String = If(cmb_parent.Text, "").Trim()
        If selectedText = "" OrElse String.Equals(selectedText, "None", StringComparison.OrdinalIgnoreCase) Then Return "0"

        Dim dashIndex As Integer = selectedText.IndexOf("-"c)
        If dashIndex >= 0 Then
            selectedText = selectedText.Substring(0, dashIndex).Trim()
        End If

        If selectedText = "" Then Return "0"
        Return selectedText
    End Function

    ''' <summary>
    ''' Returns True only when a row with this code exists, and reports that row's name. An unopened
    ''' connection, a blank code or an exception all return False, so validation does not block the
    ''' code.
    ''' </summary>
    Public Function Check_Used_Code() As Boolean
        Dim res As Boolean = False
        Try
            Dim code_used As String = txt_code.Text.Trim()
            If String.IsNullOrWhiteSpace(code_used) Then Return False
            Using cnn As SqlConnection = Code.GetConnection(60)

                If cnn Is Nothing OrElse cnn.State <> ConnectionState.Open Then
                    Return False
                End If


                Using cmd As New SqlClient.SqlCommand("SELECT TOP 1 name FROM sc_groups WHERE code = @groupCode", cnn)

                    cmd.CommandText = "SELECT TOP 1 name FROM sc_groups WHERE code = @groupCode"
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@groupCode", SqlDbType.VarChar, 50).Value = code_used

                    Dim existingName As Object = cmd.ExecuteScalar()
                    If existingName IsNot Nothing AndAlso existingName IsNot DBNull.Value Then
                        res = True
                        Code.MsgBox("Exist code, this code already used with another group called " + existingName.ToString, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End If
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Failed to check used code " + ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
        Return res
    End Function

    Private Function ValidateInput() As Boolean
        ' The trimmed values are written back so later checks and readers of the text boxes see
        ' them.
        txt_group_name.Text = txt_group_name.Text.Trim()
        txt_code.Text = txt_code.Text.Trim()

        If String.IsNullOrWhiteSpace(txt_group_name.Text) Then
            Code.MsgBox("Please enter group name.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_group_name.Focus()
            Return False
        End If

        Dim selectedParentCode As String = GetSelectedParentCode()
        If selectedParentCode = "" Then selectedParentCode = "0"

        ' Checked again because the text-parsing path can produce a code that was not in the
        ' filtered list. "0" is always allowed.
        If Me.DisallowedParentCodes IsNot Nothing AndAlso selectedParentCode <> "0" AndAlso Me.DisallowedParentCodes.Contains(selectedParentCode) Then
            Code.MsgBox("You cannot select this parent group.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            cmb_parent.Focus()
            Return False
        End If

        ' The duplicate check runs only when the code box is editable and non-empty.
        If Not txt_code.ReadOnly AndAlso txt_code.Text <> "" AndAlso Check_Used_Code() Then
            txt_code.Focus()
            Return False
        End If

        If chk_apply_style_to_all.Checked AndAlso Not HasSharedStyleChanges() Then
            Code.MsgBox("Change at least one shared style property before applying to all groups.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            PropertyGrid1.Focus()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' ID and GroupName do not count as shared style. For example, {"GroupName","BackColor"} gives
    ''' True, and {"ID"} alone gives False.
    ''' </summary>
    Private Function HasSharedStyleChanges() As Boolean
        For Each changedProperty As String In ChangedStyleProperties
            If String.Equals(changedProperty, "ID", StringComparison.OrdinalIgnoreCase) Then Continue For
            If String.Equals(changedProperty, "GroupName", StringComparison.OrdinalIgnoreCase) Then Continue For
            Return True
        Next

        Return False
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Not ValidateInput() Then Return
        ' Setting DialogResult closes a modal form with OK. Invalid input keeps the dialog open.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
    Private Sub pop_groups_edit_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter on the parent combo only moves focus to OK. Anywhere else, Enter submits
                ' as if OK were clicked.
                If cmb_parent.Focused Then
                    Button1.Focus()
                Else
                    Button1_Click(sender, New System.EventArgs)
                End If
            Case Keys.Escape
                Button2_Click(sender, New System.EventArgs)

        End Select
    End Sub

    Private Sub pop_groups_edit_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        load_groups()
        txt_group_name.Focus()

        ' If the code is not in the bound list, SelectedValue stays Nothing and the next check
        ' falls back to None.
        Dim preselectCode As String = If(String.IsNullOrWhiteSpace(parent_group_code), "0", parent_group_code.Trim())
        cmb_parent.SelectedValue = preselectCode

        If cmb_parent.SelectedValue Is Nothing Then
            cmb_parent.SelectedValue = "0"
        End If

        ' Reset on every show, so apply-to-all starts unchecked and is only offered when
        ' selected_code is set.
        chk_apply_style_to_all.Visible = Not String.IsNullOrWhiteSpace(selected_code)
        chk_apply_style_to_all.Checked = False

        ' Creates a default 4 by 4 group only if nothing was assigned through Group before
        ' showing.
        If IsNothing(Me.PropertyGrid1.SelectedObject) Then
            Group = New cl_shortcut(0)
            Group.ItemsColumnsCount = 4
            Group.ItemsRowsCount = 4

        End If

    End Sub

    ''' <summary>
    ''' The setter stores the object and hands it to the property grid for editing.
    ''' </summary>
    Public Property Group As cl_shortcut
        Get
            Return grp
        End Get
        Set(value As cl_shortcut)
            grp = value
            Me.PropertyGrid1.SelectedObject = value
        End Set
    End Property

    ''' <summary>
    ''' Records each edited property name. HasSharedStyleChanges reads these names to decide if
    ''' apply-to-all has anything to apply.
    ''' </summary>
    Private Sub PropertyGrid1_PropertyValueChanged(s As Object, e As PropertyValueChangedEventArgs) Handles PropertyGrid1.PropertyValueChanged
        If e Is Nothing OrElse e.ChangedItem Is Nothing OrElse e.ChangedItem.PropertyDescriptor Is Nothing Then Return

        Dim propertyName As String = e.ChangedItem.PropertyDescriptor.Name
        If String.IsNullOrWhiteSpace(propertyName) Then Return

        ChangedStyleProperties.Add(propertyName)
    End Sub

End Class
