' Starts the Windows Forms application on FrmPrintMain after installing two global handlers that
' turn unexpected exceptions into message boxes. The handlers are attached before Application.Run
' so errors raised by the first form are already covered.
Option Strict On
Option Explicit On

Imports System.Threading

Public Module Program

    ''' <summary>
    ''' Application entry point.
    ''' </summary>
    <STAThread>
    Public Sub Main()
        ' Catches unhandled exceptions thrown on the UI thread while the message loop runs.
        AddHandler Application.ThreadException, AddressOf HandleThreadException
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf HandleUnhandledException
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(New Forms.FrmPrintMain())
    End Sub

    ''' <summary>
    ''' Shows unexpected UI exceptions to the user.
    ''' </summary>
    Private Sub HandleThreadException(sender As Object, e As ThreadExceptionEventArgs)
        ' Falls back to generic text when the event data or its exception is missing.
        MessageBox.Show(If(e Is Nothing OrElse e.Exception Is Nothing, "Unexpected UI error.", e.Exception.Message), "LanmeLin", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Shows unhandled app-domain exceptions in a friendly way.
    ''' </summary>
    Private Sub HandleUnhandledException(sender As Object, e As UnhandledExceptionEventArgs)
        ' ExceptionObject is typed Object and may not be an Exception, in which case nothing is
        ' shown.
        Dim ex As Exception = If(e Is Nothing, Nothing, TryCast(e.ExceptionObject, Exception))
        If ex IsNot Nothing Then
            MessageBox.Show(ex.Message, "LanmeLin", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

End Module
