Partial Public Class frm_maxplus_zatca_management

    ''' <summary>
    ''' "Refresh status" in the system status menu: reads the service and the selected profile's
    ''' device again, as the status button does, without reopening the menu.
    ''' </summary>
    Private Sub RefreshSystemStatus(sender As Object, e As EventArgs)
        UpdateServiceStatus()
        LoadDeviceStatus(ReadProfileId(cmbProfile))
        SetStatus(lblServiceStatus.Text, False)
    End Sub

    ''' <summary>
    ''' The branch an outbox row is queued under: the document's own branch, or this terminal's
    ''' branch when the row carries none.
    ''' </summary>
    Private Function ResolveQueueBranchId(item As PrisaVex.MaxPlusZatca.OutboxCardListItem) As String
        If item Is Nothing OrElse String.IsNullOrWhiteSpace(item.BranchCode) OrElse item.BranchCode.Trim() = "-" Then Return Code.Branch_Code
        Return item.BranchCode.Trim()
    End Function

End Class
