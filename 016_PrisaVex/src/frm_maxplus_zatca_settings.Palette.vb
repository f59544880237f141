' Defines shared read-only colors for the form's surfaces, text and status states, and releases
' the form's component container when it is disposed.
Partial Public Class frm_maxplus_zatca_settings
    Inherits MyFrmStyle

    'Required by the Windows Form Designer

    Private Shared ReadOnly ShellBackColor As Color = Color.FromArgb(244, 247, 251)
    Private Shared ReadOnly HeaderBackColor As Color = Color.FromArgb(16, 42, 67)
    Private Shared ReadOnly CardBackColor As Color = Color.White
    Private Shared ReadOnly FieldReadOnlyBackColor As Color = Color.FromArgb(240, 244, 248)
    Private Shared ReadOnly MutedTextColor As Color = Color.FromArgb(98, 125, 152)
    ''' <summary>
    ''' Each status (success, info, warning, danger) has a light background paired with a darker
    ''' text color of the same hue.
    ''' </summary>
    Private Shared ReadOnly SuccessBackColor As Color = Color.FromArgb(227, 248, 237)
    Private Shared ReadOnly SuccessTextColor As Color = Color.FromArgb(20, 125, 82)
    Private Shared ReadOnly InfoBackColor As Color = Color.FromArgb(230, 246, 255)
    Private Shared ReadOnly InfoTextColor As Color = Color.FromArgb(11, 114, 133)
    Private Shared ReadOnly WarningBackColor As Color = Color.FromArgb(255, 244, 214)
    Private Shared ReadOnly WarningTextColor As Color = Color.FromArgb(154, 103, 0)
    Private Shared ReadOnly DangerBackColor As Color = Color.FromArgb(255, 227, 227)
    Private Shared ReadOnly DangerTextColor As Color = Color.FromArgb(180, 35, 24)
    Private Shared ReadOnly BorderColor As Color = Color.FromArgb(188, 204, 220)

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only on an explicit Dispose; when disposing is
            ' False, no other managed objects are touched, and a Nothing container is skipped.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Inside Finally, so the base form still disposes even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
