' Offers a choice of billing mode as buttons: on load, one button is built per row of the first
' table in dst_bill_mode, each tagged with its mode reference. Clicking one fills Mode with that
' reference and name and closes with OK; Button1 clears Mode and cancels.
Imports System.Data.SqlClient

Public Class frm_bill_mode

    Structure _mode
        Dim code As String
        Dim name As String
    End Structure
    Public Mode As _mode
    Sub Load_Modes()
        Dim btn As Button
        Try
            FlowLayoutPanel1.Controls.Add(btn)

            If IsNothing(dst_bill_mode) = False Then
                ' With no rows, a single untagged placeholder is offered, so picking it leaves
                ' Mode.code as Nothing.
                If dst_bill_mode.Tables(0).Rows.Count = 0 Then
                    btn = New Button
                    btn.Text = "Non"
                    btn.Size = New Size(100, 200)
                    AddHandler btn.Click, AddressOf btn_Click
                    FlowLayoutPanel1.Controls.Add(btn)
                End If
                For Each m As DataRow In dst_bill_mode.Tables(0).Rows
                    btn = New Button
                    btn.Text = m("bill_mode_en_name")
                    btn.Tag = m("bill_mode_ref")
                    btn.Size = New Size(100, 200)
                    AddHandler btn.Click, AddressOf btn_Click
                    FlowLayoutPanel1.Controls.Add(btn)
                Next
            End If


        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Dim WithEvents btn As Button
    Private Sub btn_Click(sender As Object, e As EventArgs) Handles btn.Click
        Mode = New _mode
        Mode.code = sender.tag
        Mode.name = sender.text
        ' Setting DialogResult closes a modally shown form, returning OK to the caller, which then
        ' reads Mode.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub frm_bill_mode_Load(sender As Object, e As EventArgs) Handles Me.Load
        Load_Modes()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Cleared so a cancelled dialog keeps no earlier choice.
        Mode = New _mode

        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
