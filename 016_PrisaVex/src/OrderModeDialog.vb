Imports LanriDex

''' <summary>
''' Chooses the order mode of the POS bill (retail, dine in, take away...) from the order modes the
''' program keeps (LanriDex.OrderModeMaster, loaded from the database when empty): one button a
''' mode, shown in the POS language; a click closes with OK and SelectedMode.
''' </summary>
Public Class OrderModeDialog

    Public Property SelectedMode As OrderModeModel

    Private Sub OrderModeDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If LanriDex.LanriDex.OrderModeMaster Is Nothing OrElse LanriDex.LanriDex.OrderModeMaster.Count = 0 Then
                Using conn As SqlClient.SqlConnection = Code.GetConnection(60)
                    If conn Is Nothing Then Exit Sub
                    LanriDex.LanriDex.OrderModeMaster = LanriDex.LanriDex.LoadOrderModes(conn)
                End Using
            End If
            For Each mode As OrderModeModel In LanriDex.LanriDex.OrderModeMaster
                Dim btn As New Button With {.Size = New Size(140, 70), .Tag = mode, .Image = mode.img,
                    .Text = If(Selected_language = LanriDex.LanriDex.Language.Arabic, mode.orderModeArName, mode.orderModeEnName),
                    .TextImageRelation = TextImageRelation.ImageAboveText}
                AddHandler btn.Click, Sub(s, a)
                                          SelectedMode = CType(CType(s, Button).Tag, OrderModeModel)
                                          DialogResult = DialogResult.OK
                                      End Sub
                FlowLayoutPanel1.Controls.Add(btn)
            Next
        Catch ex As Exception
            Code.MsgBox("OrderModeDialog: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
