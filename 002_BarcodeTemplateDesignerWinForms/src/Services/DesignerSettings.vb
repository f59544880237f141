' Stores two settings, a SQL connection string and a company code, in designer-settings.ini under
' roaming application data. Each value is written as Base64 of its UTF-8 bytes on a Key=value
' line, so values containing "=" or line breaks survive a round trip. Load returns defaults when
' the file is missing or unreadable, and Save fails silently; neither method throws.
Imports System.IO
Imports System.Text

Namespace Services
    Public Class DesignerSettings
        Public Property SqlConnectionString As String = ""
        Public Property CompanyCode As String = ""

        ''' <summary>
        ''' Uses roaming ApplicationData, unlike the logger and auto-recovery code, which use
        ''' LocalApplicationData.
        ''' </summary>
        Private Shared ReadOnly Property SettingsFolder As String
            Get
                Return Path.Combine(
                    Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                    "BarcodeTemplateSuite")
            End Get
        End Property

        Private Shared ReadOnly Property SettingsFile As String
            Get
                Return Path.Combine(SettingsFolder, "designer-settings.ini")
            End Get
        End Property

        Public Shared Function Load() As DesignerSettings
            Dim result As New DesignerSettings()

            Try
                If Not File.Exists(SettingsFile) Then
                    Return result
                End If

                For Each rawLine In File.ReadAllLines(SettingsFile, Encoding.UTF8)
                    If String.IsNullOrWhiteSpace(rawLine) OrElse Not rawLine.Contains("=") Then
                        Continue For
                    End If

                    ' The limit of 2 splits only at the first "=", so Base64 padding stays in the
                    ' value: "Key=abc==" gives "Key" and "abc==".
                    Dim parts = rawLine.Split(New Char() {"="c}, 2)
                    Dim key = parts(0).Trim()
                    Dim value = If(parts.Length > 1, Decode(parts(1)), "")

                    ' Unknown keys are ignored; if a key appears twice, the later line wins.
                    Select Case key
                        Case "SqlConnectionString"
                            result.SqlConnectionString = value
                        Case "CompanyCode"
                            result.CompanyCode = value
                    End Select
                Next
            Catch
            End Try

            Return result
        End Function

        Public Shared Sub Save(settings As DesignerSettings)
            If settings Is Nothing Then Return

            Try
                If Not Directory.Exists(SettingsFolder) Then
                    Directory.CreateDirectory(SettingsFolder)
                End If

                Dim lines As New List(Of String) From {
                    "SqlConnectionString=" & Encode(settings.SqlConnectionString),
                    "CompanyCode=" & Encode(settings.CompanyCode)
                }

                File.WriteAllLines(SettingsFile, lines.ToArray(), Encoding.UTF8)
            Catch
            End Try
        End Sub

        Private Shared Function Encode(value As String) As String
            ' Nothing is written as an empty value and loads back as "".
            If value Is Nothing Then Return ""
            Return Convert.ToBase64String(Encoding.UTF8.GetBytes(value))
        End Function

        Private Shared Function Decode(value As String) As String
            Try
                If String.IsNullOrEmpty(value) Then Return ""
                Return Encoding.UTF8.GetString(Convert.FromBase64String(value))
            Catch
                Return ""
            End Try
        End Function
    End Class
End Namespace
