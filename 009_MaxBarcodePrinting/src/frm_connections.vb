''' <summary>
''' Keeps named database connection profiles as subkeys of one registry key under CurrentConfig.
''' Each subkey holds server, database, user, an encrypted password, a printer name and label layout
''' values. load_connection_list rebuilds the grid from the registry, and the add, edit and delete
''' handlers write to the registry before calling it again, so the grid is a fresh read rather than
''' the place where edits are kept. SaveConnectionValues is the write path shared by add and edit.
''' The connection name typed in the dialog also becomes the subkey name.
''' </summary>
Public Class frm_connections


    ''' <summary>
    ''' Replaced by a new DataSet on every load, so the grid is rebound to fresh data each time.
    ''' </summary>
    Dim dst_connections As DataSet
    ''' <summary>
    ''' Despite the name, this is the registry subkey under CurrentConfig that holds one child
    ''' subkey per connection, not a file path.
    ''' </summary>
    Dim filename As String = "DALTATRO Barcode Connections"

    Sub load_connection_list()
        Try

            ' Building a new DataSet each call drops the old rows, so repeated reloads after add,
            ' edit or delete do not duplicate entries.
            dst_connections = New DataSet
            dst_connections.Tables.Add("conn", "conn")
            dst_connections.Tables("conn").Columns.Add("name").Caption = "Connection Name"
            dst_connections.Tables("conn").Columns.Add("server").Caption = "Server Name"
            dst_connections.Tables("conn").Columns.Add("database").Caption = "Databaser"
            dst_connections.Tables("conn").Columns.Add("user").Caption = "Login User Name"
            dst_connections.Tables("conn").Columns.Add("pass").Caption = "Password"

            ' The loop below copies only the five connection fields, so these layout and printer
            ' columns stay empty in the grid; the edit handler reads them straight from the
            ' registry instead.
            dst_connections.Tables("conn").Columns.Add("barcodeleft").Caption = "barcodeleft"
            dst_connections.Tables("conn").Columns.Add("barcodetop").Caption = "barcodetop"
            dst_connections.Tables("conn").Columns.Add("descr1left").Caption = "descr1left"
            dst_connections.Tables("conn").Columns.Add("descr1top").Caption = "descr1top"
            dst_connections.Tables("conn").Columns.Add("descr2left").Caption = "descr2left"
            dst_connections.Tables("conn").Columns.Add("descr2top").Caption = "descr2top"
            dst_connections.Tables("conn").Columns.Add("descr3left").Caption = "descr3left"
            dst_connections.Tables("conn").Columns.Add("descr3top").Caption = "descr3top"
            dst_connections.Tables("conn").Columns.Add("standtype").Caption = "standtype"
            dst_connections.Tables("conn").Columns.Add("barcodeh").Caption = "barcodeh"

            dst_connections.Tables("conn").Columns.Add("printername").Caption = "printername"


            DataGridView1.DataSource = dst_connections
            ' The grid columns exist only once DataMember names the "conn" table, which the header
            ' and visibility lookups below depend on.
            DataGridView1.DataMember = "conn"
            DataGridView1.Columns("name").HeaderText = "Connection Name"
            DataGridView1.Columns("server").HeaderText = "Server Name"
            DataGridView1.Columns("database").HeaderText = "Databaser"
            DataGridView1.Columns("user").HeaderText = "Login User Name"
            ' Hiding the column only affects display; the row still holds the decrypted password.
            DataGridView1.Columns("pass").Visible = False

TR:
            ' If the root key is missing, it is created and control jumps back to test again, so
            ' the Using below opens an existing key instead of getting Nothing.
            If IsNothing(My.Computer.Registry.CurrentConfig.OpenSubKey(filename)) Then
                My.Computer.Registry.CurrentConfig.CreateSubKey(filename)
                GoTo TR
            End If

            'registry

            Using root_key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentConfig.OpenSubKey(filename)
            ' Adds one grid row per connection subkey, in the order GetSubKeyNames returns them.
            For Each s As String In root_key.GetSubKeyNames

                ' Rows.Add with no values appends an empty row and returns it, so its cells can be
                ' filled one by one.
                Dim dr As DataRow = dst_connections.Tables(0).Rows.Add
                Using conn_key As Microsoft.Win32.RegistryKey = root_key.OpenSubKey(s)
                dr.Item("name") = conn_key.GetValue("name")
                dr.Item("server") = conn_key.GetValue("server")
                dr.Item("database") = conn_key.GetValue("database")
                dr.Item("user") = conn_key.GetValue("user")
                dr.Item("pass") = MySecurity.DeCrypt(CType(conn_key.GetValue("pass"), String))
                End Using

            Next
            End Using
            ' Marks all loaded rows as unchanged, so the table state reflects the registry as just
            ' read.
            dst_connections.AcceptChanges()

        Catch ex As Exception
            ' Any failure stops the load, and the grid keeps whatever rows were added before the
            ' exception.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Uses an exact, case-sensitive string match on subkey names, while registry names ignore
    ''' case. For example, with "Main" stored, "main" returns False, but CreateSubKey("main") in the
    ''' caller then opens the existing key, so the values still land on that profile.
    ''' </summary>
    Function check_key(ByVal name As String) As Boolean
        Using root_key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentConfig.OpenSubKey(filename)
        For Each st As String In root_key.GetSubKeyNames
            If st = name Then
                Return True
            End If

        Next
        End Using
        Return False


    End Function
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim frm As New frm_new_connection
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The typed name is the subkey name, so entering an existing name overwrites that
            ' profile rather than adding a second one.
            Dim key As String = frm.txt_connection_name.Text
            If check_key(key) = True Then

                Using root_key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True), conn_key As Microsoft.Win32.RegistryKey = root_key.OpenSubKey(key, True)
                    SaveConnectionValues(conn_key, frm)
                End Using

            Else
                ' CreateSubKey makes the subkey and returns it writable for the values below.
                Using root_key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True), conn_key As Microsoft.Win32.RegistryKey = root_key.CreateSubKey(key)
                    SaveConnectionValues(conn_key, frm)
                End Using

            End If
        End If
        ' Runs even when the dialog is cancelled, so the grid is always reread after the dialog
        ' closes.
        load_connection_list()

    End Sub

    Private Sub frm_connections_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        load_connection_list()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try

            If DataGridView1.SelectedRows.Count > 0 Then
                Dim frm As New frm_new_connection
                ' Disabling the name box keeps the subkey name fixed during an edit, since the
                ' name selects which subkey is rewritten.
                frm.txt_connection_name.Enabled = False
                ' The key comes from the grid's name cell, which was loaded from the subkey's
                ' "name" value and matches the subkey name when the profile was saved through this
                ' form.
                Dim key As String = CType(DataGridView1.SelectedRows(0).Cells("name").Value, String)

                Using root_key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True), conn_key As Microsoft.Win32.RegistryKey = root_key.OpenSubKey(key, True)
                ' GetValue returns Object, and a missing value comes back as Nothing, which leaves
                ' the text box empty.
                frm.txt_connection_name.Text = conn_key.GetValue("name")
                frm.txt_server.Text = conn_key.GetValue("server")
                frm.txt_database.Text = conn_key.GetValue("database")
                frm.txt_user.Text = conn_key.GetValue("user")
                frm.txt_pass.Text = MySecurity.DeCrypt(CType(conn_key.GetValue("pass"), String))
                frm.txt_printer_name.Text = conn_key.GetValue("printername")

                frm.txt_barcode_l.Text = conn_key.GetValue("barcodeleft")
                frm.txt_barcode_T.Text = conn_key.GetValue("barcodetop")
                frm.descr1left.Text = conn_key.GetValue("descr1left")
                frm.descr1top.Text = conn_key.GetValue("descr1top")
                frm.descr2left.Text = conn_key.GetValue("descr2left")
                frm.descr2top.Text = conn_key.GetValue("descr2top")
                frm.descr3left.Text = conn_key.GetValue("descr3left")
                frm.descr3top.Text = conn_key.GetValue("descr3top")
                frm.txt_standtype.Text = conn_key.GetValue("standtype")
                frm.txt_barcode_h.Text = conn_key.GetValue("barcodeh")
                End Using

                ' The registry keys are closed while the dialog is open and reopened afterwards
                ' for writing.
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then

                    ' Checks again after the dialog closes: if the subkey no longer exists, it is
                    ' created so the edited values are still saved.
                    If check_key(key) = True Then

                        Using root_key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True), conn_key As Microsoft.Win32.RegistryKey = root_key.OpenSubKey(key, True)
                            SaveConnectionValues(conn_key, frm)
                        End Using

                        load_connection_list()
                    Else
                        Using root_key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True), conn_key As Microsoft.Win32.RegistryKey = root_key.CreateSubKey(key)
                            SaveConnectionValues(conn_key, frm)
                        End Using

                        load_connection_list()
                    End If
                End If
            End If

            ' Also runs when nothing is selected or the dialog is cancelled, so the grid is
            ' refreshed in every case that does not throw.
            load_connection_list()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the dialog's values into the connection's subkey.
    ''' </summary>
    Private Sub SaveConnectionValues(ByVal conn_key As Microsoft.Win32.RegistryKey, ByVal frm As frm_new_connection)
        ' Every value is written from a Text property, so the layout positions and heights are
        ' stored as strings, not numbers.
        conn_key.SetValue("name", frm.txt_connection_name.Text)
        conn_key.SetValue("server", frm.txt_server.Text)
        conn_key.SetValue("database", frm.txt_database.Text)
        conn_key.SetValue("user", frm.txt_user.Text)
        ' The password is the only encrypted field; both load_connection_list and the edit handler
        ' pass it through MySecurity.DeCrypt when reading it back.
        conn_key.SetValue("pass", MySecurity.Crypt(frm.txt_pass.Text))
        conn_key.SetValue("printername", frm.txt_printer_name.Text)

        conn_key.SetValue("barcodeleft", frm.txt_barcode_l.Text)
        conn_key.SetValue("barcodetop", frm.txt_barcode_T.Text)
        conn_key.SetValue("descr1left", frm.descr1left.Text)
        conn_key.SetValue("descr1top", frm.descr1top.Text)
        conn_key.SetValue("descr2left", frm.descr2left.Text)
        conn_key.SetValue("descr2top", frm.descr2top.Text)
        conn_key.SetValue("descr3left", frm.descr3left.Text)
        conn_key.SetValue("descr3top", frm.descr3top.Text)

        conn_key.SetValue("standtype", frm.txt_standtype.Text)
        conn_key.SetValue("barcodeh", frm.txt_barcode_h.Text)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            ' The delete happens only after the user confirms, and only for the first selected
            ' row.
            If MsgBox("Are you sure you want to delete selected connection?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim key As String = CType(DataGridView1.SelectedRows(0).Cells("name").Value, String)
                ' DeleteSubKeyTree removes the connection subkey along with any subkeys beneath
                ' it.
                My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).DeleteSubKeyTree(key)
                load_connection_list()
            End If
        End If
    End Sub
End Class
