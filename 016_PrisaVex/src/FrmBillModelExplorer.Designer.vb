Imports PrisaVex.Code
Partial Class FrmBillModelExplorer
    Inherits System.Windows.Forms.Form

    Private ReadOnly _tv As New TreeView() With {.Dock = DockStyle.Fill, .HideSelection = False}

    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing Then
                RemoveHandler Me.Load, AddressOf Frm_Load
                RemoveHandler _tv.NodeMouseClick, AddressOf Tv_NodeMouseClick
                _tv.Nodes.Clear()
                _visited.Clear()
            End If
        Catch ex As Exception
            MsgBox("FrmBillModelExplorer.Dispose: " + ex.Message, MsgBoxStyle.Critical, "FrmBillModelExplorer.Dispose", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'FrmBillModelExplorer
        '
        Me.ClientSize = New System.Drawing.Size(881, 393)
        Me.Name = "FrmBillModelExplorer"
        Me.ResumeLayout(False)

    End Sub
End Class
