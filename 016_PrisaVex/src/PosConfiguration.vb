''' <summary>
''' The POS configuration portal window. While one is open it is ConfigurationInstance, and the
''' rights screen has it reload its theme and layout after rights are saved. Nothing in this
''' program opens one yet, so ConfigurationInstance stays Nothing and that reload is skipped.
''' </summary>
Public Class PosConfiguration
    Inherits Form

    Public Shared Property ConfigurationInstance As PosConfiguration

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ConfigurationInstance = Me
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        If ConfigurationInstance Is Me Then ConfigurationInstance = Nothing
        MyBase.OnFormClosed(e)
    End Sub

    Public Sub LoadModuleTheme()
        DesignSystem.ThemeManager.ApplyTheme(Me)
    End Sub

    Public Sub LoadDocumentLayoutControls()
        PerformLayout()
    End Sub
End Class
