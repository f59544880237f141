' Entry point: sets up WinForms rendering, stops unless the culture setup succeeds, then runs the
' message loop under StartupContext, which picks the first screen.
Option Explicit On
Option Infer On
Option Strict On

Public NotInheritable Class MainProgram
    Private Sub New()
    End Sub

    <STAThread()>
    Public Shared Sub Main()
        Try
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            ' Initialize the en-US culture
            If Not CultureBootstrap.InitEnUS() Then Exit Sub

            Application.Run(New StartupContext())
        Catch ex As Exception
            MsgBox("Main: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
