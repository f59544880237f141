Imports LanriDex
Partial Public Class Cash_Main

    ''' <summary>
    ''' Function 20: choose the receipt layout (HTML template) this till prints with, from a menu
    ''' at the pointer; the current one is ticked.
    ''' </summary>
    Public Sub Bill_Language()
        Try
            Dim menu As New ContextMenuStrip()
            For Each template In TemplateRepository.ListAll()
                Dim item As New ToolStripMenuItem(template.DisplayName) With {.Tag = template,
                    .Checked = SelectedReceiptLayOut IsNot Nothing AndAlso SelectedReceiptLayOut.TemplateId = template.TemplateId}
                AddHandler item.Click, Sub(s, e) SelectedReceiptLayOut = DirectCast(DirectCast(s, ToolStripMenuItem).Tag, TemplateListItem)
                menu.Items.Add(item)
            Next
            menu.Show(Cursor.Position)
        Catch ex As Exception
            MsgBox("Bill_Language: " & ex.Message, "Bill_Language", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
