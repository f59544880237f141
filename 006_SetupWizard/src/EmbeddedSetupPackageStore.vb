Imports System.IO
Imports System.IO.Compression

''' <summary>
''' The packages built into this program as embedded resources: the upgrade package archive
''' (UpgradePackages.zip, holding baseline\ and migrations\) and the deployment payload
''' (MaxRetailPayload.zip with payload.manifest.json). They are unpacked into a working folder under
''' the temp folder, one per build of the program. A build without an embedded payload reads the
''' Payload folder beside the program.
''' </summary>
Public NotInheritable Class EmbeddedSetupPackageStore
    Private Const UpgradePackagesResource As String = "Setup_Wizard.UpgradePackages.zip"
    Private Const PayloadZipResource As String = "Setup_Wizard.MaxRetailPayload.zip"
    Private Const PayloadManifestResource As String = "Setup_Wizard.payload.manifest.json"

    Private Sub New()
    End Sub

    Public Shared Function HasEmbeddedUpgradePackages() As Boolean
        Return ResourceExists(UpgradePackagesResource)
    End Function

    ''' <summary>
    ''' The unpacked upgrade package root. It is unpacked once per build; a half-written folder is
    ''' never left under the final name.
    ''' </summary>
    Public Shared Function GetPackageRoot() As String
        Dim packageRoot = Path.Combine(WorkFolder(), "UpgradePackages")
        If Directory.Exists(packageRoot) Then Return packageRoot

        Dim stagingFolder = packageRoot & ".tmp-" & Guid.NewGuid().ToString("N")
        Dim archivePath = stagingFolder & ".zip"
        Try
            WriteResource(UpgradePackagesResource, archivePath)
            ZipFile.ExtractToDirectory(archivePath, stagingFolder)
            Directory.Move(stagingFolder, packageRoot)
        Finally
            If File.Exists(archivePath) Then File.Delete(archivePath)
            If Directory.Exists(stagingFolder) Then Directory.Delete(stagingFolder, True)
        End Try
        Return packageRoot
    End Function

    ''' <summary>
    ''' The folder holding MaxRetailPayload.zip and payload.manifest.json; PayloadPackageExtractor
    ''' checks both before anything is installed.
    ''' </summary>
    Public Shared Function GetPayloadFolder() As String
        If Not ResourceExists(PayloadZipResource) Then
            Return Path.Combine(Path.GetDirectoryName(GetType(EmbeddedSetupPackageStore).Assembly.Location), "Payload")
        End If

        Dim payloadFolder = Path.Combine(WorkFolder(), "Payload")
        Directory.CreateDirectory(payloadFolder)
        WriteResource(PayloadZipResource, Path.Combine(payloadFolder, "MaxRetailPayload.zip"))
        If ResourceExists(PayloadManifestResource) Then
            WriteResource(PayloadManifestResource, Path.Combine(payloadFolder, "payload.manifest.json"))
        End If
        Return payloadFolder
    End Function

    Private Shared Function WorkFolder() As String
        Dim build = GetType(EmbeddedSetupPackageStore).Assembly.ManifestModule.ModuleVersionId.ToString("N")
        Dim folder = Path.Combine(Path.GetTempPath(), "SetupWizard", build)
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Private Shared Function ResourceExists(name As String) As Boolean
        Return Array.IndexOf(GetType(EmbeddedSetupPackageStore).Assembly.GetManifestResourceNames(), name) >= 0
    End Function

    Private Shared Sub WriteResource(name As String, targetPath As String)
        Using input = GetType(EmbeddedSetupPackageStore).Assembly.GetManifestResourceStream(name),
              output As New FileStream(targetPath, FileMode.Create, FileAccess.Write)
            input.CopyTo(output)
        End Using
    End Sub
End Class
