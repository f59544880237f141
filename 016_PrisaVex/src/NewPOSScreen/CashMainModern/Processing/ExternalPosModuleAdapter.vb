' Shows an informational message box telling the user that the named module stays outside the
' modern POS scope.
Namespace NewPOSScreen.CashMainModern.Processing
Public Class ExternalPosModuleAdapter
    Public Sub ShowNotMigrated(owner As IWin32Window, moduleName As String)
        MessageBox.Show(owner, moduleName & " is intentionally kept outside the modern POS isolated scope for this phase.", "Modern POS", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
End Namespace
