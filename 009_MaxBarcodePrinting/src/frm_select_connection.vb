' Lists the saved database connections kept as subkeys of one registry key under
' HKEY_CURRENT_CONFIG and lets the user pick one. load_connection_list reads each subkey into a
' row of an in-memory table and shows it as a button whose Tag holds that row. Clicking a button
' stores it in selected_server and closes the dialog with OK, so after ShowDialog a caller reads
' the chosen settings from selected_server.Tag. Returning from the connection editor rebuilds the
' list.
Imports Microsoft.Win32

Public Class frm_select_connection

    Dim dst_connections As DataSet
    ''' <summary>
    ''' Set only by Selected, so it stays Nothing or keeps an earlier choice when the dialog is
    ''' cancelled.
    ''' </summary>
    Public selected_server As Button
    Dim filename As String = "AIT Connections"
    ''' <summary>
    ''' Clears the panel and builds a new table on each call, so rerunning it after edits does not
    ''' duplicate buttons.
    ''' </summary>
    Public Sub load_connection_list()
        Try
            FlowLayoutPanel1.Controls.Clear()
            dst_connections = New DataSet()
            dst_connections.Tables.Add("conn", "conn")
            ' All columns are declared so rows can be indexed by these names, but only name,
            ' server, database, user, pass and printername are filled from the registry below.
            dst_connections.Tables("conn").Columns.Add("name").Caption = "Connection Name"
            dst_connections.Tables("conn").Columns.Add("server").Caption = "Server Name"
            dst_connections.Tables("conn").Columns.Add("database").Caption = "Database"
            dst_connections.Tables("conn").Columns.Add("user").Caption = "Login User Name"
            dst_connections.Tables("conn").Columns.Add("pass").Caption = "Password"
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


            ' Creates the root key on first use so the enumeration below has a key to open; a key
            ' with no subkeys leaves the panel empty.
            Do Until IsNothing(My.Computer.Registry.CurrentConfig.OpenSubKey(filename)) = False

                My.Computer.Registry.CurrentConfig.CreateSubKey(filename)
            Loop

            ' Each subkey is one saved connection, and its values are read by name, where an
            ' absent name makes GetValue return Nothing.
            For Each key_substring In My.Computer.Registry.CurrentConfig.OpenSubKey(filename).GetSubKeyNames


                Dim nRow = dst_connections.Tables(0).Rows.Add
                nRow("name") = My.Computer.Registry.CurrentConfig.OpenSubKey(filename).OpenSubKey(key_substring).GetValue("name")
                nRow("server") = My.Computer.Registry.CurrentConfig.OpenSubKey(filename).OpenSubKey(key_substring).GetValue("server")
                nRow("database") = My.Computer.Registry.CurrentConfig.OpenSubKey(filename).OpenSubKey(key_substring).GetValue("database")
                nRow("user") = My.Computer.Registry.CurrentConfig.OpenSubKey(filename).OpenSubKey(key_substring).GetValue("user")
                ' The stored value goes through MySecurity.Crypt before it is kept in the row.
                nRow("pass") = MySecurity.Crypt(CStr(My.Computer.Registry.CurrentConfig.OpenSubKey(filename).OpenSubKey(key_substring).GetValue("pass")))
                nRow("printername") = My.Computer.Registry.CurrentConfig.OpenSubKey(filename).OpenSubKey(key_substring).GetValue("printername")
                Dim currentbut As New Button
                With currentbut
                    .Text = CStr(nRow("name"))
                    .FlatStyle = FlatStyle.Popup
                    ' The row travels with the button, so the caller gets every loaded setting
                    ' from the clicked button alone.
                    .Tag = nRow
                    .ImageList = ImageList1
                    .ImageIndex = 0
                    .Size = New Size(80, 110)
                    .TextAlign = ContentAlignment.BottomCenter
                    .ImageAlign = ContentAlignment.TopCenter


                End With
                AddHandler currentbut.Click, AddressOf Selected

                FlowLayoutPanel1.Controls.Add(currentbut)

            Next

        Catch ex As Exception
            ' Any exception is shown in a message box, and buttons added before it stay in the
            ' panel.
            MsgBox(ex.Message)

        End Try

    End Sub

    Private Sub Selected(sender As Object, e As EventArgs)
        selected_server = CType(sender, Button)
        ' Setting DialogResult on a modal form closes it and makes ShowDialog return OK.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btn_sub_delete_Click(sender As Object, e As EventArgs) Handles btn_sub_delete.Click
        ' Closes with Cancel without touching selected_server.
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim set_connection As New frm_connections

        set_connection.ShowDialog()
        ' Reloads so connections added or changed in the editor appear.
        load_connection_list()
    End Sub
End Class
