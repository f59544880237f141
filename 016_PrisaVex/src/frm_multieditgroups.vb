''' <summary>
''' A dialog where the user checks several hotkey groups and edits one shortcut style in
''' PropertyGrid1, to be applied to all checked groups. The caller fills GroupItems before showing
''' the form, and Load lists them. Checking an item loads a copy of that group's style into the
''' grid. Each property the user edits is recorded by name in ChangedStyleProperties. OK closes with
''' DialogResult.OK only when a group is checked and a property other than ID or GroupName was
''' changed; SelectedGroupItems and ChangedStyleProperties are then available to the caller.
''' </summary>
Public Class frm_multieditgroups
    Inherits MyFrmStyle
    ''' <summary>
    ''' Read once during Load, so it must be assigned before the form is shown; Nothing entries are
    ''' skipped.
    ''' </summary>
    Public GroupItems As List(Of POSHotKeyGroupsControl.POSHotKeyGroupItem)
    ''' <summary>
    ''' Rebuilt from the checked items on every read, dropping entries that are not
    ''' POSHotKeyGroupItem, so it is empty when nothing is checked.
    ''' </summary>
    Public ReadOnly Property SelectedGroupItems As List(Of POSHotKeyGroupsControl.POSHotKeyGroupItem)
        Get
            Dim selectedItems As New List(Of POSHotKeyGroupsControl.POSHotKeyGroupItem)
            For Each cItem In CheckedListBox1.CheckedItems
                Dim groupItem As POSHotKeyGroupsControl.POSHotKeyGroupItem = TryCast(cItem, POSHotKeyGroupsControl.POSHotKeyGroupItem)
                If groupItem IsNot Nothing Then selectedItems.Add(groupItem)
            Next
            Return selectedItems
        End Get
    End Property
    ''' <summary>
    ''' Case-insensitive, so "fontsize" and "FontSize" count as one name; only PropertyValueChanged
    ''' adds to it and nothing here clears it.
    ''' </summary>
    Public ChangedStyleProperties As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' A missing style yields a blank cl_shortcut, otherwise the grid gets the object rebuilt by
    ''' DeserializeShortcut rather than source itself.
    ''' </summary>
    Private Shared Function CopyShortcutStyle(source As LanriDex.cl_shortcut) As LanriDex.cl_shortcut
        If source Is Nothing Then
            Return New LanriDex.cl_shortcut()
        End If
        Return LanriDex.cl_shortcut.DeserializeShortcut(LanriDex.cl_shortcut.SerializeShortcut(source))
    End Function
    ''' <summary>
    ''' Returns True at the first name other than ID or GroupName: {"ID","GroupName"} gives False,
    ''' {"ID","BackColor"} gives True.
    ''' </summary>
    Private Function HasSharedStyleChanges() As Boolean
        For Each propertyName In ChangedStyleProperties
            If StringComparer.OrdinalIgnoreCase.Equals(propertyName, "ID") Then
                Continue For
            End If

            If StringComparer.OrdinalIgnoreCase.Equals(propertyName, "GroupName") Then
                Continue For
            End If

            Return True
        Next
        Return False
    End Function
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' Each SetItemChecked call raises ItemCheck, which may swap the grid's object per item.
        For I = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(I, CheckBox1.Checked)
        Next
    End Sub
    Private Sub frm_multieditgroups_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            CheckedListBox1.Items.Clear()
            If GroupItems IsNot Nothing AndAlso GroupItems.Count > 0 Then
                CheckedListBox1.DisplayMember = "GroupName"
                CheckedListBox1.ValueMember = "GroupId"
                For Each groupItem In GroupItems
                    If groupItem IsNot Nothing Then CheckedListBox1.Items.Add(groupItem, False)
                Next
            End If
            ' An object already in the grid is kept; otherwise a blank cl_shortcut is shown.
            If PropertyGrid1.SelectedObject Is Nothing Then PropertyGrid1.SelectedObject = New LanriDex.cl_shortcut()
        Catch ex As Exception
            Code.MsgBox("Error loading groups: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            GC.Collect()
        End Try
    End Sub
    Private Sub CheckedListBox1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck
        Try
            ' ItemCheck fires before CheckedItems updates, so this item's current check is
            ' subtracted: unchecking the only checked item gives 1 > 1, False, and the grid keeps
            ' its style.
            Dim hasSelection As Boolean = e.NewValue = CheckState.Checked OrElse CheckedListBox1.CheckedItems.Count > If(e.CurrentValue = CheckState.Checked, 1, 0)
            If Not hasSelection Then
                Return
            End If

            ' This also runs when unchecking while others remain checked, so the grid then shows
            ' the style of the item being unchecked.
            Dim groupItem As POSHotKeyGroupsControl.POSHotKeyGroupItem = TryCast(CheckedListBox1.Items(e.Index), POSHotKeyGroupsControl.POSHotKeyGroupItem)
            Dim style As LanriDex.cl_shortcut = Nothing
            If groupItem IsNot Nothing AndAlso groupItem.GroupStyle IsNot Nothing Then
                style = CopyShortcutStyle(groupItem.GroupStyle)
            Else
                style = New LanriDex.cl_shortcut()
            End If
            ' Swapping the object does not clear ChangedStyleProperties, so edits made against an
            ' earlier group's style still count.
            PropertyGrid1.SelectedObject = style
        Catch ex As Exception
            Code.MsgBox("Error selecting group style: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If SelectedGroupItems.Count = 0 Then
            Code.MsgBox("Select at least one group.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            CheckedListBox1.Focus()
            Exit Sub
        End If
        ' Edits to only ID or GroupName do not count as a shared style change.
        If Not HasSharedStyleChanges() Then
            Code.MsgBox("Change at least one shared style property before apply.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            PropertyGrid1.Focus()
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub PropertyGrid1_PropertyValueChanged(s As Object, e As PropertyValueChangedEventArgs) Handles PropertyGrid1.PropertyValueChanged
        If e Is Nothing OrElse e.ChangedItem Is Nothing OrElse e.ChangedItem.PropertyDescriptor Is Nothing Then
            Return
        End If
        Dim propertyName As String = e.ChangedItem.PropertyDescriptor.Name
        If String.IsNullOrWhiteSpace(propertyName) Then
            Return
        End If
        ' Duplicates are ignored by the set, and a name stays recorded even if its value is set
        ' back.
        ChangedStyleProperties.Add(propertyName)
    End Sub
End Class
