''' <summary>
''' Lets an operator pick a user in the left grid and manage which SC_MAST items are assigned to
''' that user in dc_job_assignment. On load, one joined query fills dst_doc, and every other method
''' reads and edits that in-memory copy. The left grid shows each user once with a count of their
''' items, and the right grid shows the items of the selected user. Adding opens an item picker that
''' hides codes already assigned, stores each new pair in the database and then adds it to dst_doc;
''' removing takes rows out of dst_doc and deletes them from the database. After either change
''' Load_User_services rebuilds the right grid and the counts from dst_doc, so dst_doc has to be
''' kept in step with the table.
''' </summary>
Public Class frm_dc_job_assignment

    ''' <summary>
    ''' Filled by Load_users; table 0 holds one row per assignment, plus one row with null item
    ''' fields for each user who has none. The other methods assume Load_users has already run.
    ''' </summary>
    Public Property dst_doc As DataSet

    Public Sub Load_users()
        Try

            Dim cnx_string As SqlClient.SqlConnection = GetConnection(60)
            ' The right outer join keeps users without any assignment, so they still appear in the
            ' left grid with a null item_code.
            Dim s As String = "SELECT UserMast.User_Id, UserMast.User_Name, dc_job_assignment.item_code, SC_MAST.NAME, SC_MAST.ar_descr FROM     dc_job_assignment INNER JOIN  SC_MAST ON dc_job_assignment.item_code = SC_MAST.code RIGHT OUTER JOIN
                  UserMast ON dc_job_assignment.user_id = UserMast.User_Id"

            Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(s, cnx_string)
            Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)
            dst_doc = New DataSet
            da.Fill(dst_doc)

            ' ToTable(True, ...) removes duplicates, so a user with three assigned items appears
            ' once; the Services column added next is not bound to the data.
            DataGridView1.DataSource = dst_doc.Tables(0).DefaultView.ToTable(True, {"User_Id", "User_Name"})
            DataGridView1.Columns.Add("services", "Services")
            For Each R As DataGridViewRow In DataGridView1.Rows
                ' count(item_code) skips nulls, so a user with only the outer-join row shows 0,
                ' and a user with rows for items A and B shows 2.
                R.Cells("services").Value = dst_doc.Tables(0).Compute("count(item_code)", "user_id='" & R.Cells("user_id").Value & "'")
            Next
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Builds a quoted, comma-separated list such as 'A1','B''2' from the user's item codes,
    ''' doubling single quotes so it can sit inside a SQL IN clause. It returns Nothing when the
    ''' user has no rows, or after showing an error.
    ''' </summary>
    Public Function Get_All_Items(selected_user_id As String) As String
        Try
            Dim rows() As DataRow = dst_doc.Tables(0).Select("user_id='" & selected_user_id & "'")
            Dim s As String

            For Each R As DataRow In rows
                ' s starts as Nothing, so the first code is written without a leading comma.
                If IsNothing(s) Then
                    s = "'" & R("item_code").ToString().Replace("'", "''") & "'"
                Else
                    s &= ",'" & R("item_code").ToString().Replace("'", "''") & "'"
                End If
            Next

            Return s
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Function
    ''' <summary>
    ''' Opens the item picker for the selected user and assigns every item that is ticked there.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            If DataGridView1.SelectedRows.Count > 0 Then
                Dim selected_user_id As String = DataGridView1.SelectedRows(0).Cells("user_id").Value
                Dim _SelectedItem As New Items_HelpBarcode(False, Nothing, True)
                _SelectedItem.SelectedFilter.Change_Price_List = False
                _SelectedItem.Exception_Query &= "  (isnull(sc_mast.open_price,0) <> 1 )"

                Dim s As String = Get_All_Items(selected_user_id)

                If Not IsNothing(s) Then
                    ' Added only when a list exists, because an empty IN () would not be valid
                    ' SQL; it keeps codes this user already has out of the picker.
                    _SelectedItem.Exception_Query &= "  and ( sc_mast.code not in (" & s & ")) and (isnull(sc_mast.open_price,0) <> 1 )"

                End If

                _SelectedItem.Find_Item_Master = False

                _SelectedItem.CheckBox1.Checked = False


                _SelectedItem.BringToFront()
                _SelectedItem.TXTFIND.Focus()

                _SelectedItem.Selected_Price = Default_Price_List_code
                If _SelectedItem.ShowDialog = Windows.Forms.DialogResult.OK Then
                    _SelectedItem.dst_items.AcceptChanges()

                    ' Only rows whose Select column is ticked in the picker are assigned.
                    Dim dRows As DataRow() = _SelectedItem.dst_items.Tables(0).Select("Select='True'")

                    For Each R As DataRow In dRows

                        ' Skips a code that dst_doc already holds for this user, so the same pair
                        ' is not inserted twice.
                        Dim ds As DataRow() = dst_doc.Tables(0).Select("item_code='" & R("code").ToString().Replace("'", "''") & "' and user_id='" & selected_user_id & "'")
                        If ds.Length > 0 Then
                            Continue For
                        End If

                        ' The database insert comes first, and the row is added to dst_doc only if
                        ' it succeeded, so the grid never shows an assignment that was not stored.
                        If Not add_service(R("code"), selected_user_id) Then Continue For
                        Dim dr As DataRow = dst_doc.Tables(0).Rows.Add()
                        dr("name") = R("name")
                        dr("item_code") = R("code")
                        dr("ar_descr") = R("ar_descr")
                        dr("user_id") = selected_user_id

                        dst_doc.AcceptChanges()
                    Next
                    ' Refreshes the right grid and the per-user counts from the updated dst_doc.
                    Load_User_services()
                End If
            End If


        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Errors are shown here, and False tells the caller that nothing was stored.
    ''' </summary>
    Public Function add_service(item_code As String, user_id As String) As Boolean
        Try

            Dim cnx_string As SqlClient.SqlConnection = GetConnection(60)
            Dim s As String = "insert into dc_job_assignment (user_id,item_code) values (@user_id,@item_code);"

            Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(s, cnx_string)
            cmd.CommandType = CommandType.Text

            cmd.Parameters.AddWithValue("@item_code", item_code)
            cmd.Parameters.AddWithValue("@user_id", user_id)

            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Errors are only shown in a message; the caller gets no result and cannot tell whether a row
    ''' was deleted.
    ''' </summary>
    Public Sub Delete_service(item_code As String, user_id As String)
        Try

            Dim cnx_string As SqlClient.SqlConnection = GetConnection(60)
            Dim s As String = "delete from  dc_job_assignment where user_id=@user_id and item_code=@item_code ;"

            Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(s, cnx_string)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@item_code", item_code)
            cmd.Parameters.AddWithValue("@user_id", user_id)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Fills dst_doc before any grid handler reads it.
    ''' </summary>
    Private Sub frm_dc_job_assignment_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_users()
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Public Sub Load_User_services()
        Try
            ' Picks the rows for the user selected in the left grid and keeps one row per item.
            ' When no row matches, an empty copy of the table is shown instead. The service
            ' counts on the left are also refreshed here.
            Dim user_rows As DataRow() = dst_doc.Tables(0).Select("user_id='" & DataGridView1.SelectedRows(0).Cells("user_id").Value & "'")
            ' CopyToDataTable throws on an empty array, which is why Clone supplies the empty
            ' table; ToTable(True, ...) then removes duplicate items.
            DataGridView2.DataSource = If(user_rows.Length > 0, user_rows.CopyToDataTable(), dst_doc.Tables(0).Clone()).DefaultView.ToTable(True, {"item_code", "NAME", "ar_descr"})
            For Each R As DataGridViewRow In DataGridView1.Rows
                R.Cells("services").Value = dst_doc.Tables(0).Compute("count(item_code)", "user_id='" & R.Cells("user_id").Value & "'")
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' If no row is selected, SelectedRows(0) in Load_User_services throws, and its empty Catch
    ''' leaves the right grid unchanged.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        Try
            Load_User_services()
        Catch ex As Exception

        End Try
    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Any failing statement is skipped and the next one runs, so a failed Select leaves rows
        ' as Nothing, which the check below handles.
        On Error Resume Next
        If DataGridView2.SelectedCells.Count > 0 Then
            ' Keyed by row index, so several selected cells in one row give one entry and each row
            ' is handled once.
            Dim ChosenRows As New Hashtable

            Dim EN As IEnumerator = DataGridView2.SelectedCells.GetEnumerator
            Dim key As DataGridViewCell
            While EN.MoveNext
                key = EN.Current
                If Not ChosenRows.ContainsKey(key.RowIndex) Then
                    ChosenRows.Add(key.RowIndex, DataGridView2.Rows(key.RowIndex))
                End If
            End While

            If EN IsNot Nothing AndAlso TypeOf EN Is IDisposable Then
                TryCast(EN, IDisposable).Dispose()
            End If

            Dim ENU As IEnumerator = ChosenRows.Values.GetEnumerator
            While ENU.MoveNext
                Dim R As DataGridViewRow = ENU.Current

                Dim rows As DataRow() = dst_doc.Tables(0).Select("item_code='" & R.Cells("item_code").Value & "' and user_id='" & DataGridView1.SelectedRows(0).Cells("user_id").Value & "'")


                If IsNothing(rows) Then
                    Continue While
                End If
                If rows.Length > 0 Then
                    ' Only the first matching local row is removed; the counts are recomputed
                    ' afterwards from whatever rows remain.
                    dst_doc.Tables(0).Rows.Remove(rows(0))
                    dst_doc.Tables(0).AcceptChanges()

                End If
                ' The database delete runs even when no local row matched, and it removes every
                ' stored row for this user and item pair.
                Delete_service(R.Cells("item_code").Value, DataGridView1.SelectedRows(0).Cells("user_id").Value)


            End While


            If ENU IsNot Nothing AndAlso TypeOf ENU Is IDisposable Then
                TryCast(ENU, IDisposable).Dispose()
            End If
            DataGridView2.EndEdit()
            dst_doc.AcceptChanges()
            ' Rebuilds the right grid and the counts so they match the rows that are left.
            Load_User_services()

        End If
    End Sub
End Class
