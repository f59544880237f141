' Persists customer display settings as indented UTF-8 JSON through DataContractJsonSerializer and
' reads them back. Save works on a clone with defaults filled in and refuses to write if the
' validator reports any error-severity finding. It then writes a .tmp file next to the target and
' swaps it in, keeping the previous file as .bak. Load, LoadOrCreate and TryLoad all go through
' ReadSettingsFile, which fills defaults after deserializing. LoadOrCreate saves a default for the
' given display type when no file exists, so a first run leaves a file on disk.
Imports System.IO
Imports System.Runtime.Serialization.Json
Imports System.Text
Imports System.Xml

Public NotInheritable Class CustomerDisplaySettingsStore
    ''' <summary>
    ''' The private constructor together with NotInheritable leaves the class as a holder of shared
    ''' members only.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared Sub Save(filePath As String, settings As CustomerDisplaySettings)
        If String.IsNullOrWhiteSpace(filePath) Then
            Throw New ArgumentException("Settings file path is required.", NameOf(filePath))
        End If

        If settings Is Nothing Then
            Throw New ArgumentNullException(NameOf(settings))
        End If

        ' Normalizing a clone leaves the caller's object untouched, while validation and writing
        ' see the copy with defaults filled in.
        Dim normalized = settings.Clone()
        normalized.EnsureDefaults()

        ' Only Error severity blocks the save; all such messages are joined with spaces into one
        ' exception.
        Dim errors = CustomerDisplaySettingsValidator.Validate(normalized).
            Where(Function(item) item.Severity = DisplayValidationSeverity.[Error]).
            ToList()

        If errors.Count > 0 Then
            Throw New CustomerDisplayException("Settings were not saved: " & String.Join(" ", errors.Select(Function(item) item.Message)))
        End If

        ' Resolving the full path first places the .tmp and .bak files beside the real target,
        ' even when the input path is relative.
        Dim targetPath = System.IO.Path.GetFullPath(filePath)
        Dim directoryPath = System.IO.Path.GetDirectoryName(targetPath)

        If Not String.IsNullOrWhiteSpace(directoryPath) AndAlso Not Directory.Exists(directoryPath) Then
            Directory.CreateDirectory(directoryPath)
        End If

        Dim temporaryPath = targetPath & ".tmp"
        Dim backupPath = targetPath & ".bak"

        Try
            WriteSettingsFile(temporaryPath, normalized)

            If File.Exists(targetPath) Then
                Try
                    ' The final True ignores metadata merge errors. If Replace is unsupported or
                    ' fails with an IOException, the fallback copies the old file to .bak and the
                    ' temp file over the target, which is not atomic.
                    File.Replace(temporaryPath, targetPath, backupPath, True)
                Catch ex As PlatformNotSupportedException
                    File.Copy(targetPath, backupPath, True)
                    File.Copy(temporaryPath, targetPath, True)
                    File.Delete(temporaryPath)
                Catch ex As IOException
                    File.Copy(targetPath, backupPath, True)
                    File.Copy(temporaryPath, targetPath, True)
                    File.Delete(temporaryPath)
                End Try
            Else
                ' With no existing target there is nothing to back up, so a move is enough.
                File.Move(temporaryPath, targetPath)
            End If
        Finally
            ' This removes a leftover .tmp after a failed write or swap; a failed delete is
            ' swallowed so the original exception still propagates.
            If File.Exists(temporaryPath) Then
                Try
                    File.Delete(temporaryPath)
                Catch ex As Exception
                End Try
            End If
        End Try
    End Sub

    Public Shared Function Load(filePath As String) As CustomerDisplaySettings
        If String.IsNullOrWhiteSpace(filePath) Then
            Throw New ArgumentException("Settings file path is required.", NameOf(filePath))
        End If

        If Not File.Exists(filePath) Then
            Throw New FileNotFoundException("Customer display settings file was not found.", filePath)
        End If

        Return ReadSettingsFile(filePath)
    End Function

    Public Shared Function LoadOrCreate(filePath As String,
                                        Optional displayType As CustomerDisplayType = CustomerDisplayType.SerialPole) As CustomerDisplaySettings
        ' A null or empty path makes File.Exists return False, so Save raises the
        ' ArgumentException.
        If File.Exists(filePath) Then
            Return Load(filePath)
        End If

        Dim settings = CustomerDisplaySettings.CreateDefault(displayType)
        Save(filePath, settings)

        Return settings
    End Function

    Public Shared Function TryLoad(filePath As String,
                                   ByRef settings As CustomerDisplaySettings,
                                   ByRef errorMessage As String) As Boolean
        ' Every failure, including a missing file or bad JSON, becomes False plus its message, and
        ' settings is reset to Nothing.
        Try
            settings = Load(filePath)
            errorMessage = ""

            Return True
        Catch ex As Exception
            settings = Nothing
            errorMessage = ex.Message

            Return False
        End Try
    End Function

    Private Shared Sub WriteSettingsFile(filePath As String, settings As CustomerDisplaySettings)
        Dim serializer As New DataContractJsonSerializer(GetType(CustomerDisplaySettings))

        Using stream As New FileStream(filePath, FileMode.Create, FileAccess.Write, FileShare.None)
            ' ownsStream False leaves closing to the outer Using; True with two spaces turns on
            ' indentation.
            Using writer As XmlDictionaryWriter = JsonReaderWriterFactory.CreateJsonWriter(stream, Encoding.UTF8, False, True, "  ")
                serializer.WriteObject(writer, settings)
                writer.Flush()
                ' Flushing to disk before the swap makes sure the .tmp content is durable when it
                ' replaces the target.
                stream.Flush(True)
            End Using
        End Using
    End Sub

    Private Shared Function ReadSettingsFile(filePath As String) As CustomerDisplaySettings
        Dim serializer As New DataContractJsonSerializer(GetType(CustomerDisplaySettings))

        Using stream As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim settings = DirectCast(serializer.ReadObject(stream), CustomerDisplaySettings)
            ' This fills members that are missing from older or hand-edited files.
            settings.EnsureDefaults()

            Return settings
        End Using
    End Function
End Class
