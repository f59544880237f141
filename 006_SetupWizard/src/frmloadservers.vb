''' <summary>
''' Fills the public dst_servers table with SQL Server instance names for the caller to read: first
''' the local computer name, then code.instance_name, then each name from the SQLInfoEnumerator.
''' Loading starts in the Shown handler. The form's DialogResult is set to OK on success, or to
''' Cancel with a message box if any step throws.
''' </summary>
Public Class frmloadservers
    Public dst_servers As DataTable

    Private Sub frmloadservers_Load(sender As Object, e As EventArgs) Handles Me.Load
        SetupWizardBranding.Apply(Me)
    End Sub

    Private Sub load_servers()
        Dim objSQLInfo As AIT.SQLDocumentor.SQLInfoEnumerator
        Dim xError As String
        Dim servers() As String
        Dim a As Integer

        Try
            Me.BringToFront()
            objSQLInfo = New AIT.SQLDocumentor.SQLInfoEnumerator
            ' A new table is built on every load, so rows from an earlier run are dropped.
            dst_servers = New DataTable
            dst_servers.Columns.Add("InstanceName", GetType(String))
            AddServerName(My.Computer.Name)
            AddServerName(code.instance_name)
            servers = objSQLInfo.EnumerateSQLServers
            For a = 0 To servers.Length - 1
                ' Lets the form process pending messages between rows.
                Windows.Forms.Application.DoEvents()
                AddServerName(servers(a))
            Next
            Me.BringToFront()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            xError = "Unable to load network SQL Server instances: " + ex.Message
            MsgBox(xError)
        End Try
    End Sub

    Private Sub AddServerName(serverName As String)
        Dim row As DataRow

        ' Blank names are skipped, and names are compared ignoring case, so "SRV1" after "srv1" is
        ' dropped and the first spelling is kept.
        If String.IsNullOrWhiteSpace(serverName) Then Return

        For Each row In dst_servers.Rows
            If String.Equals(Convert.ToString(row("InstanceName")), serverName, StringComparison.OrdinalIgnoreCase) Then
                Return
            End If
        Next

        dst_servers.Rows.Add(serverName)
    End Sub

    Private Sub frmloadservers_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Runs after Load has applied the branding, so the form is already on screen while the
        ' list is built.
        load_servers()
    End Sub
End Class
