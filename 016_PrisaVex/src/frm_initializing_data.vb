''' <summary>
''' A form where the user ticks data categories to initialize and then runs them through a progress
''' dialog. Button1 opens a BackUp form, gathers every ticked checkbox with a positive Tag into a
''' list of code items, and shows the progress dialog modally. On OK it reports success and disposes
''' itself. CheckBox8 ticks or clears all checkboxes at once.
''' </summary>
Public Class frm_initializing_data
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim fr As BackUp = New BackUp()
        fr.Show()
        frmfirst.BringToFront()
        Me.BringToFront()
        frmfirst.BringToFront()

        Dim Items As New List(Of frm_initialize_data_progress.CodeItem)
        Dim ctrls As ControlsCollection = New ControlsCollection(Me)
        For Each ctrl As Control In ctrls.Controls
            If TypeOf ctrl Is CheckBox Then
                If CType(ctrl, CheckBox).Checked Then
                    ' Tag carries the item code, so a checkbox whose Tag is 0 never enters the
                    ' list.
                    If ctrl.Tag > 0 Then
                        Dim item As New frm_initialize_data_progress.CodeItem
                        item.Code = ctrl.Tag
                        item.Name = ctrl.Text
                        Items.Add(item)
                    End If
                End If
            End If
        Next ctrl

        frmfirst.BringToFront()
        Me.BringToFront()
        frmfirst.BringToFront()

        Dim fig As New frm_initialize_data_progress
        ' The bar gets one step per selected item, so three ticked boxes give a maximum of 3.
        fig.ProgressBar1.Maximum = Items.Count
        fig.ProgressBar1.Value = 0
        fig.List = Items
        If (fig.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Code.MsgBox("Successfully Initalized Data", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Me.Dispose()
        Else
            Me.BringToFront()
        End If

    End Sub

    Private Sub CheckBox8_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox8.CheckedChanged
        Dim ctrls As ControlsCollection = New ControlsCollection(Me)
        For Each ctrl As Control In ctrls.Controls
            Dim cb As CheckBox = TryCast(ctrl, CheckBox)
            If cb IsNot Nothing Then
                ' CheckBox8 itself is also set, but to its current value, so it raises no further
                ' change event.
                cb.Checked = sender.checked
            End If
            Application.DoEvents()
        Next ctrl
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub frm_initializing_data_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Pickers default to a window from twenty years back to twenty years ahead.
        DateTimePicker1.Value = DateAdd(DateInterval.Year, -20, Now)
        DateTimePicker2.Value = DateAdd(DateInterval.Year, 20, Now)
    End Sub
End Class
