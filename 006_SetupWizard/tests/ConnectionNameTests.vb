Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' A second server install on a machine that already holds the "PrisaVex" profile. The wizard's
''' store works under a product key of the test's own (MyRegistery.MainName), removed afterwards.
''' </summary>
Public Class ConnectionNameTests
    <Fact>
    Public Sub ASecondServerInstall_KeepsTheNameItRegisteredAndLeavesTheFirstProfileAsItWas()
        code.InitializeForms()
        Dim mainName = "SetupWizardTests_" & Guid.NewGuid().ToString("N")
        code.frm_conn.MainName = mainName
        Try
            code.frm_conn.Add_New_Connection("PrisaVex", "OLD\SQL", "old_erp", "sa", "old", "1.0", "RETA", "C:\Old")

            ' The SQL Server step's values, as its Next keeps them.
            code.frmserver.cmbServer.Text = "NEW\SQL"
            code.frmserver.ComboBox2.Text = "new_erp"
            code.frmserver.txt_user_id.Text = "sa"
            code.frmserver.txt_password.Text = "new"
            mycon.con = New mycon.Connection_details With {.Connectionname = "PrisaVex", .servername = "NEW\SQL", .databasename = "new_erp", .userid = "sa", .password = "new"}
            code.frmcreatefiles.TextBox1.Text = "C:\New"
            code.frmcreatefiles.Application_Version = "2.0"

            ' The fresh install registers the connection once its database exists...
            Using wizard As New frm_apply_wizard()
                CallPrivate(GetType(FreshInstallProcessor), "RegisterConnection", CallPrivateOn(wizard, "BuildFreshInstallOptions"))
            End Using
            ' ...then the file step registers the connection it is handed (CreateFiles passes
            ' mycon.con on through its options).
            CallPrivateOn(code.frmcreatefiles, "UpdateConnectionRegistration", mycon.con.Connectionname, mycon.con.servername, mycon.con.databasename, mycon.con.userid, mycon.con.password, "2.0", "C:\New")

            Assert.Equal("PrisaVex1", mycon.con.Connectionname)
            Dim first = code.frm_conn.Get_Connection_By_Name("PrisaVex")
            Assert.Equal({"OLD\SQL", "old_erp", "old", "1.0", "C:\Old"}, {first.Server_Name, first.Database_Name, first.Password, first.Version, first.App_Path})
            Dim second = code.frm_conn.Get_Connection_By_Name("PrisaVex1")
            Assert.Equal({"NEW\SQL", "new_erp", "new", "2.0", "C:\New"}, {second.Server_Name, second.Database_Name, second.Password, second.Version, second.App_Path})
        Finally
            code.frm_conn.MainName = "SolviLor"
            mycon.con = Nothing
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\WOW6432Node\" & mainName, False)
        End Try
    End Sub
End Class
