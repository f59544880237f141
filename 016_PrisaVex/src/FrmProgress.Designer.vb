Partial Class FrmProgress
    Inherits System.Windows.Forms.Form

    Public WithEvents pb As New ProgressBar
    Public lbl As New Label
    Public WithEvents btnCancel As New Button
End Class
