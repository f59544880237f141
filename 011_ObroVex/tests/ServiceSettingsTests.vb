''' <summary>ServiceSettings.Load as the service calls it, each case in its own AppDomain with its own config file.</summary>
Public Class ServiceSettingsTests

    ''' <summary>
    ''' Loader derives from MarshalByRefObject, so the instance made in the child domain is reached
    ''' through a proxy: Load runs inside that domain and reads its config file, and only the
    ''' Integer array crosses back.
    ''' </summary>
    Public Class Loader
        Inherits MarshalByRefObject

        Public Function Load() As Integer()
            Dim s = ObroVex.ServiceSettings.Load()
            ' Both tests assert against this order; the last element is 0 for an empty
            ' ConnectionString and 1 otherwise, so the string itself never crosses domains.
            Return {s.FallbackPollSeconds, s.InitialDelaySeconds, s.MaxConcurrentWorkers, s.EndpointFailureThreshold, s.EndpointPauseSeconds, s.StartupSpreadSeconds, s.CycleJitterSeconds, If(s.ConnectionString = "", 0, 1)}
        End Function
    End Class

    Private Shared Function LoadWith(ParamArray pairs() As String) As Integer()
        Dim config = Path.Combine(Path.GetTempPath(), "obrovex-" & Guid.NewGuid().ToString("N") & ".config")
        ' The arguments are read as key, value, key, value; the integer division drops an odd
        ' trailing item.
        Dim adds = String.Join("", Enumerable.Range(0, pairs.Length \ 2).Select(Function(i) "<add key=""" & pairs(2 * i) & """ value=""" & pairs(2 * i + 1) & """ />"))
        File.WriteAllText(config, "<?xml version=""1.0""?><configuration><appSettings>" & adds & "</appSettings></configuration>")
        ' ApplicationBase lets the child domain load the test's assemblies from bin, and
        ' ConfigurationFile gives it the temporary file as its own config, so each case sees only
        ' its own appSettings.
        Dim setup As New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = config}
        Dim domain = AppDomain.CreateDomain("settings", Nothing, setup)
        Try
            Dim loader = CType(domain.CreateInstanceAndUnwrap(GetType(Loader).Assembly.FullName, GetType(Loader).FullName), Loader)
            Return loader.Load()
        Finally
            ' The domain is unloaded before the file is deleted, also when Load throws.
            AppDomain.Unload(domain)
            File.Delete(config)
        End Try
    End Function

    <Fact>
    Public Sub Values_out_of_range_are_clamped()
        Dim s = LoadWith("MaxPlusZatca.FallbackPollSeconds", "2", "MaxPlusZatca.InitialDelaySeconds", "-4",
                         "MaxPlusZatca.MaxConcurrentWorkers", "12", "MaxPlusZatca.EndpointFailureThreshold", "0",
                         "MaxPlusZatca.EndpointPauseSeconds", "100000", "MaxPlusZatca.StartupSpreadSeconds", "999",
                         "MaxPlusZatca.CycleJitterSeconds", "-1")
        ' Traced per value: 2 rises to 5, -4 to 0, 12 falls to 8, 0 rises to 1, 100000 falls to
        ' 86400, 999 to 300 and -1 rises to 0; no connection string gives 0.
        Assert.Equal({5, 0, 8, 1, 86400, 300, 0, 0}, s)
    End Sub

    <Fact>
    Public Sub Missing_blank_and_placeholder_values_fall_back()
        ' Blank prefixed key falls through to the bare name; text that is no number keeps the default;
        ' a {{placeholder}} connection string counts as unset.
        Dim s = LoadWith("MaxPlusZatca.ConnectionString", "  {{MaxPlusZatca.ConnectionString}}",
                         "MaxPlusZatca.MaxConcurrentWorkers", " ", "MaxConcurrentWorkers", "4",
                         "EndpointPauseSeconds", "90", "MaxPlusZatca.EndpointFailureThreshold", "many")
        ' 30, 10, 30 and 5 are the values with no key at all; 4 and 90 come from bare keys, and
        ' "many" leaves the threshold at 3.
        Assert.Equal({30, 10, 4, 3, 90, 30, 5, 0}, s)
        ' Index 7 is the connection-string flag.
        Assert.Equal(1, LoadWith("MaxPlusZatca.ConnectionString", "Data Source=.;Initial Catalog=x")(7))
    End Sub

End Class
