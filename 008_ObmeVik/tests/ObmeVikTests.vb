Imports ObmeVik

Public Class ObmeVikTests
    Private Shared Sub CallHandler(target As Object, name As String, e As EventArgs)
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {target, e})
    End Sub

    <Fact>
    Public Sub AnUnreachableServerIsReportedUnavailable()
        MyCode.con = New MyCode.Connection_details With {.servername = "127.0.0.1,1", .databasename = "ait_erp", .userid = "sa", .password = "x"}
        Try
            Assert.False(MyCode.IsSqlServerAvailable())
        Finally
            MyCode.con = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub AServerThatAnswersIsAvailableAndTheRetryClosesThePopupWithOk()
        Using server As New LoginOnlySqlServer()
            MyCode.con = New MyCode.Connection_details With {.servername = server.ServerName, .databasename = "ait_erp", .userid = "sa", .password = "x"}
            Try
                Assert.True(MyCode.IsSqlServerAvailable())
                Using popup As New frmConnectionPopup()
                    CallHandler(popup, "frmConnectionPopup_Load", EventArgs.Empty)
                    For tick = 1 To 60
                        CallHandler(popup, "Timer1_Tick", EventArgs.Empty)
                    Next
                    Assert.Equal(DialogResult.OK, popup.DialogResult)
                    Assert.False(popup.Timer1.Enabled)
                End Using
            Finally
                MyCode.con = Nothing
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ThePopupCountsDownThenRetriesAndStartsAgainWhenNoConnectionComes()
        ' No profile loaded: the retry gives no connection and shows no message.
        MyCode.con = Nothing
        Using popup As New frmConnectionPopup()
            CallHandler(popup, "frmConnectionPopup_Load", EventArgs.Empty)
            Assert.Equal("Reconnecting in 60 seconds...", popup.lblCounter.Text)

            CallHandler(popup, "Timer1_Tick", EventArgs.Empty)
            Assert.Equal("Reconnecting in 59 seconds...", popup.lblCounter.Text)

            For tick = 1 To 59
                CallHandler(popup, "Timer1_Tick", EventArgs.Empty)
            Next
            Assert.Equal("Reconnecting in 0 seconds...", popup.lblCounter.Text)
            Assert.True(popup.Timer1.Enabled)

            CallHandler(popup, "Timer1_Tick", EventArgs.Empty)
            Assert.Equal("Reconnecting in 59 seconds...", popup.lblCounter.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AProfileNamingTheLocalServerWithADotIsLoaded()
        Dim key As String = "SOFTWARE\WOW6432Node\SolviLor\Connections\test-" & Guid.NewGuid().ToString("N")
        Using profile As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(key)
            profile.SetValue("Server_Name", ".")
            profile.SetValue("Database_Name", "ait_erp")
            profile.SetValue("License_Type", "RETA")
        End Using
        Try
            Assert.True(MyCode.LoadConnectionFile())
            Assert.Equal(".", MyCode.con.servername)
        Finally
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(key)
            MyCode.con = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub IsNullFormatsNumbersAndDatesAndGivesTheNewValueForBlanks()
        Assert.Equal("12.500", MyCode.isnull(12.5))
        Assert.Equal("05/March/2024", MyCode.isnull(New Date(2024, 3, 5)))
        Assert.Equal("-", MyCode.isnull(DBNull.Value, "-"))
    End Sub

    <Fact>
    Public Sub EnterAfterAScanClosesThePromptShownAsMainShowsItWithOk()
        Using prompt As New frmscannow()
            AddHandler prompt.Shown, Sub()
                                         prompt.TextBox1.Text = "6291041500213"
                                         CallHandler(prompt, "frmscannow_KeyDown", New KeyEventArgs(Keys.Enter))
                                     End Sub
            Assert.Equal(DialogResult.OK, prompt.ShowDialog())
        End Using
    End Sub
End Class
