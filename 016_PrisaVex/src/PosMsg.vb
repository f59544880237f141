' Edits the four header lines and four footer lines stored per location in the posmsg table.
' Choosing a branch in cmb_branch loads that location's saved row into the eight text boxes, and
' Button10 writes the boxes back as an insert or update keyed on the selected location. With
' CopyMode set, a second instance of the form acts as a picker: its Button10 only closes it with
' OK, and btn_copy_Click copies the picked lines into the calling form.
Imports System.Data.SqlClient
Public Class PosMsg
    Dim dset As New DataSet()
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles closebutton.Click
        Close()
    End Sub
    ''' <summary>
    ''' Loads the message row for one location code into the text boxes, showing any failure in a
    ''' message box.
    ''' </summary>
    Sub load_msg(ByVal loc_code As String)

        Try
            ' Clearing first means a location with no saved row shows empty boxes instead of the
            ' previous location's lines.
            clearall()
            Dim fset As New DataSet()
            Dim connection As SqlConnection = GetConnection(60)
            Dim pro As SqlCommand = New SqlCommand("select * from posmsg where loc_id=@loc_id", connection)
            pro.Parameters.AddWithValue("@loc_id", loc_code)
            Dim data As New SqlDataAdapter(pro)


            Try
                data.Fill(fset, "msg")
            Finally
                If Not IsNothing(connection) Then
                    If connection.State = ConnectionState.Open Then
                        SqlConnection.ClearAllPools()
                        connection.Close()
                    End If
                    connection.Dispose()
                End If
                pro.Dispose()
                data.Dispose()
            End Try
            If Not IsNothing(fset) Then
                ' Only the first returned row is used. A NULL column cannot be assigned as text,
                ' so it raises an exception that the outer Catch reports.
                If fset.Tables(0).Rows.Count > 0 Then
                    With fset.Tables(0).Rows(0)
                        txt_h1.Text = .Item("HdLine1")
                        txt_h2.Text = .Item("HdLine2")
                        txt_h3.Text = .Item("HdLine3")
                        txt_h4.Text = .Item("HdLine4")
                        txt_f1.Text = .Item("Dline1")
                        txt_f2.Text = .Item("Dline2")
                        txt_f3.Text = .Item("Dline3")
                        txt_f4.Text = .Item("Dline4")
                    End With
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click

        Try
            ' In copy mode nothing is saved; returning OK lets the opening form read this
            ' instance's text boxes.
            If CopyMode Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                    Using connect As SqlConnection = GetConnection(60)


                    ' One batch does the upsert: it counts rows for the location and inserts when
                    ' the count is 0, otherwise it updates them. For example, a location that
                    ' already has a row gives a count of 1, so its lines, name and modifiy_date
                    ' are overwritten.
                    Dim str As String = "declare @counter int ; set @counter = (select count(Loc_id) from posmsg where Loc_id = @Loc_id  ) ;"
                    str += "if @counter = 0  begin    insert into posmsg (Loc_id, Loc_name, HdLine1, HdLine2, HdLine3, HdLine4, Dline1, Dline2, Dline3, Dline4 ,modifiy_date)    values (@loc_id, @Loc_name, @HdLine1, @HdLine2, @HdLine3, @HdLine4, @Dline1, @Dline2, @Dline3, @Dline4,getdate())        end;"
                    str += "if @counter > 0 begin update posmsg set Loc_name=@Loc_name, HdLine1=@HdLine1, HdLine2=@HdLine2, HdLine3=@HdLine3, HdLine4=@HdLine4, Dline1=@Dline1, Dline2=@Dline2, Dline3=@Dline3, Dline4=@Dline4  ,modifiy_date=getdate()  where loc_id=@loc_id end ;"


                    Using com As New SqlCommand(str, connect)

                    com.CommandType = CommandType.Text

                    ' The key comes from the combo's selected value and the stored name from its
                    ' displayed text.
                    com.Parameters.AddWithValue("@loc_id", cmb_branch.SelectedValue)
                    com.Parameters.AddWithValue("@Loc_name", cmb_branch.Text)
                    com.Parameters.AddWithValue("@HdLine1", txt_h1.Text)
                    com.Parameters.AddWithValue("@HdLine2", txt_h2.Text)
                    com.Parameters.AddWithValue("@HdLine3", txt_h3.Text)
                    com.Parameters.AddWithValue("@HdLine4", txt_h4.Text)

                    com.Parameters.AddWithValue("@Dline1", txt_f1.Text)
                    com.Parameters.AddWithValue("@Dline2", txt_f2.Text)
                    com.Parameters.AddWithValue("@Dline3", txt_f3.Text)
                    com.Parameters.AddWithValue("@Dline4", txt_f4.Text)

                    com.ExecuteNonQuery()
                    MsgBox("One Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End Using
                    End Using

            End If


        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub PosMsg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        load_branches(cmb_branch, False)
    End Sub
    Public Sub clearall()

        txt_f1.Text = ""
        txt_f2.Text = ""
        txt_f3.Text = ""
        txt_f4.Text = ""

        txt_h1.Text = ""
        txt_h2.Text = ""
        txt_h3.Text = ""
        txt_h4.Text = ""

    End Sub

    Private Sub cmb_branch_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_branch.SelectedValueChanged
        ' A DataRowView means the combo is returning a whole bound row rather than a location
        ' code, so nothing is loaded.
        If Not IsNothing(cmb_branch.SelectedValue) Then
            If TypeOf cmb_branch.SelectedValue Is DataRowView Then
                Return
            End If
            load_msg(cmb_branch.SelectedValue)
        End If
    End Sub

    Private Sub cmb_branch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_branch.SelectedIndexChanged

    End Sub


    ' --- copy mode flag 
    Dim _CopyMode As Boolean = False
    ''' <summary>
    ''' Set by btn_copy_Click before the form is shown; it changes Button10 from saving to closing
    ''' with OK.
    ''' </summary>
    Property CopyMode As Boolean
        Get
            Return _CopyMode
        End Get
        Set(value As Boolean)
            _CopyMode = value
        End Set
    End Property

    Private Sub btn_copy_Click(sender As Object, e As EventArgs) Handles btn_copy.Click
        ' The user picks a branch in the dialog, which loads its lines there. After OK, those
        ' lines replace this form's boxes and are only saved when this form's own Button10 is
        ' pressed.
        Dim fr As New PosMsg
        fr.CopyMode = True
        If fr.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_h1.Text = fr.txt_h1.Text
            txt_h2.Text = fr.txt_h2.Text
            txt_h3.Text = fr.txt_h3.Text
            txt_h4.Text = fr.txt_h4.Text

            txt_f1.Text = fr.txt_f1.Text
            txt_f2.Text = fr.txt_f2.Text
            txt_f3.Text = fr.txt_f3.Text
            txt_f4.Text = fr.txt_f4.Text

        End If
    End Sub 
End Class
