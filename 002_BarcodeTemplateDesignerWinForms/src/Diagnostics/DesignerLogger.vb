' Appends exception reports to designer.log in a BarcodeTemplateSuite folder under local
' application data. Each entry holds a separator line, the local time, the context text and the
' full ex.ToString() output. A null exception is ignored, and any failure while writing is
' swallowed, so logging never throws to the caller.
Imports System.IO

Namespace Diagnostics
    Public Module DesignerLogger
        Public Sub LogException(ex As Exception, context As String)
            If ex Is Nothing Then Return

            Try
                Dim logFolder As String = Path.Combine(
                    Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                    "BarcodeTemplateSuite")

                Directory.CreateDirectory(logFolder)

                Dim logFile As String = Path.Combine(logFolder, "designer.log")

                ' append:=True keeps earlier entries, and this code never trims the file.
                Using writer As New StreamWriter(logFile, append:=True)
                    writer.WriteLine("============================================================")
                    writer.WriteLine(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                    writer.WriteLine("Context: " & context)
                    writer.WriteLine(ex.ToString())
                    writer.WriteLine()
                End Using
            Catch
            End Try
        End Sub
    End Module
End Namespace
