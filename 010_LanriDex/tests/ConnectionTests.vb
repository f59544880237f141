' Checks that a connection profile's password containing ";" and "=" stays one value in the
' connection string built from it.
Imports LanriDex

Public Class ConnectionTests

    <Fact>
    Public Sub Profile_password_with_a_semicolon_stays_one_value()
        Dim profile As New GreenTechConnections.GreenTechConnection With {
            .Server_Name = "srv", .Database_Name = "ait_erp", .User = "sa", .Password = "p;w=1"}

        LanriDex.selectedConnectionDetails = profile

        ' Parsing the string again with SqlConnectionStringBuilder shows that the password was
        ' quoted and not split at the semicolon.
        Dim built As New Data.SqlClient.SqlConnectionStringBuilder(profile.ConnectionString)
        Assert.Equal("p;w=1", built.Password)
        Assert.Equal("ait_erp", built.InitialCatalog)
    End Sub
End Class
