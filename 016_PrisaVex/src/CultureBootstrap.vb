Imports System.Globalization
Imports System.Threading

''' <summary>
''' Puts the whole program on the fixed English, Gregorian date and number culture that
''' DateCultureHelper parses and formats with, whatever the Windows locale is.
''' </summary>
Public NotInheritable Class CultureBootstrap

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Sets the culture of this thread, the default of threads started later, and the
    ''' application's. Returns False when that fails; Program.Main then stops.
    ''' </summary>
    Public Shared Function InitEnglishGregorianFormat() As Boolean
        Try
            Dim ci As CultureInfo = DateCultureHelper.EnglishGregorianCulture

            CultureInfo.DefaultThreadCurrentCulture = ci
            CultureInfo.DefaultThreadCurrentUICulture = ci
            Thread.CurrentThread.CurrentCulture = ci
            Thread.CurrentThread.CurrentUICulture = ci
            Application.CurrentCulture = ci
            Return True
        Catch ex As Exception
            BootstrapDiagnostics.WriteError("CultureBootstrap.InitEnglishGregorianFormat", ex)
            Return False
        End Try
    End Function

End Class
