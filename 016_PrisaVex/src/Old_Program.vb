Imports System.Data.SqlClient

Module Old_Program
    Public login As login
    Public frmsplash As frmsplash
    Public frmfirst As frmfirst

    Public Sub PosRights()
        Try
            ' ============================================================
            ' PosRights:
            '   - Always queries the DB by DeviceID (SQL Server mode).
            '   - Loads pos_name, pos_id, style, default_price_list,
            '     inv_loc, and branch_code from the POSMaster table.
            '   - Prompts a registration form if pos_name or style is
            '     blank, or pos_name is marked "POS NEW"
            '     (device not yet registered).
            ' ============================================================
            System.Windows.Forms.Application.DoEvents()
            ' Clearing first stops a repeat call from adding rows to the shared dataset, so row 0
            ' is always this device's latest load.
            PosDataSet.Clear()

            Dim query As String = "
            SELECT *,
                (SELECT branch_name FROM sys_branch_master WHERE sys_branch_master.branch_code = posmaster.branch_code) AS branch_name,
                ISNULL((SELECT name FROM sc_loc WHERE code = posmaster.inv_loc), 'Unknown') AS loc_name
            FROM posmaster
            WHERE device_id = @device_id"

            Using con As SqlConnection = GetConnection(60)
                Using cmd As New SqlClient.SqlCommand(query, con)
                    cmd.Parameters.AddWithValue("@device_id", DeviceID)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(PosDataSet, "Posmaster")
                    End Using
                End Using
            End Using


            ' Validate: must have at least one row
            If PosDataSet.Tables("Posmaster").Rows.Count = 0 Then
                ' This is caught below and shown as a message box. The globals set after it then
                ' keep whatever values they held before.
                Throw New Exception("No POS configuration found for this device.")
            End If

            ' Extract values from the first (and typically only) row
            Dim rows As DataRow = PosDataSet.Tables("Posmaster").Rows.Item(0)
            pos_id = rows.Item("pos_id").ToString

            ' Check if POS is properly registered; if not, show registration form
            If Not ((IsNull(rows.Item("pos_name"), "").ToString <> "") AndAlso (IsNull(rows.Item("style"), "").ToString <> "")) OrElse (IsNull(rows.Item("pos_name"), "").ToString = "POS NEW") Then
                ' Cancelling or closing the registration dialog ends the whole application, not
                ' just this routine.
                Dim obj As New frm_new_pc_license
                If obj.ShowDialog <> DialogResult.OK Then
                    End
                End If
            End If

            ' Missing columns fall back to fixed codes. For example, a NULL inv_loc gives location
            ' "01".
            Default_Price_List_code = IsNull(rows.Item("default_price_list"), "RTL").ToString
            Default_Location_Code = IsNull(rows.Item("inv_loc"), "01").ToString
            Branch_Code = IsNull(rows.Item("branch_code"), "MN").ToString
            ' branch_name is NULL when no sys_branch_master row matches branch_code, so "Unknown"
            ' covers that case.
            Branch_Name = IsNull(rows.Item("branch_name"), "Unknown").ToString

        Catch ex As Exception
            ' Errors are reported but not rethrown, so the caller carries on.
            MsgBox("PosRights: " & ex.Message, "PosRights", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Function Get_POS_License_ref() As String
        Try 'This Function returns the serial code of the POS
            Dim sql As String = "SELECT reg_id FROM posmaster WHERE device_id = @device_id;"
            Using con As SqlConnection = GetConnection(60)
                Using cmd As New SqlClient.SqlCommand(sql, con)
                    cmd.Parameters.AddWithValue("@device_id", DeviceID)
                    Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        If dr.Read() Then
                            ' An empty string means no row, a NULL reg_id, or an error. Callers
                            ' cannot tell these apart.
                            Return IsNull(dr("reg_id"), "")
                        End If
                    End Using
                End Using
            End Using
            Return ""
        Catch ex As Exception
            MsgBox("Get_POS_License_ref: " & ex.Message, "Get_POS_License_ref", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return ""
        End Try
    End Function

End Module
