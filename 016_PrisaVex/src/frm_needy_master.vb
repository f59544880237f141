' Loads, edits, saves and prints a needy-assistance request: one row per doc_ref in
' ass_request_needy_master holding personal, income, expense and address data, plus household rows
' in ass_request_residence and requested item quantities in ass_flat_needs_selected. FillData
' loads a request either by doc_ref or as the newest request for a cpr_no, filling the text boxes,
' the household grid and the needs grid. clearall empties the boxes and then calls FillData with
' empty keys to rebind both grids. The save handler writes the master row, replaces the child rows
' and updates the customer record in one transaction, then reloads through FillData.
' Print_Document feeds a four-table data set to a Crystal report. Attached files live in a
' per-cpr_no folder under an archive path that GetDocumentPath resolves at load, and every
' document handler builds its paths from that value.
Imports System.IO
Imports System.Data.SqlClient

Public Class frm_needy_master
    ''' <summary>
    ''' Customer account key for the loaded request, read from the acc_ref column by FillData, reset
    ''' to "" by clearall and passed to Code.Update_Customer when saving.
    ''' </summary>
    Public Property Acc_Ref As String

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Order matters here: the archive path must be resolved before clearall lists documents, and
    ''' both combo boxes must be bound before FillData assigns SelectedValue to them.
    ''' </summary>
    Private Sub Cust_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetDocumentPath()

        Load_Status()
        Load_flat_type()
        ' Binds the needs grid with every master item and no quantities; clearall below binds it
        ' the same way again through FillData.
        Load_flat_needs("")
        Call clearall()
    End Sub

    ''' <summary>
    ''' Starts a new, empty request. clearall blanks txt_cpr, so focus goes to the name box unless
    ''' FillData refilled the CPR from a stored row.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        clearall()
        Label13.Text = ""
        If txt_cpr.Text = "" Then
            txt_name.Focus()
        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try

        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try


    End Sub

    ''' <summary>
    ''' Document type key handed to Code.Auto_Generate when a save finds txt_doc_ref empty.
    ''' </summary>
    Public Property doc_type As String = "RQNEED"
    ''' <summary>
    ''' Last loaded data set; DataGridView1 is bound to its second table, so household edits in the
    ''' grid change this set, and the save handler reads them back from the grid rows.
    ''' </summary>
    Dim dst_data As DataSet
    ''' <summary>
    ''' Loads one request. An empty cpr_no selects by doc_ref; otherwise the newest request for that
    ''' CPR is chosen and its doc_ref is taken from the result. A request with no match leaves the
    ''' text boxes as they were, but both grids are still rebound to empty data.
    ''' </summary>
    Public Sub FillData(ByVal doc_ref As String, ByVal cpr_no As String)
        Try
            Dim mycon1 = mycon.Get_Connection
            Dim sql As String
            ' Each branch sends a two-statement batch: master row first, household rows second.
            ' For example, with cpr_no "850101234" and stored refs "RQ-0007" and "RQ-0012", the
            ' top(1) ... desc ordering picks "RQ-0012" for both statements.
            If cpr_no = "" Then
                sql = "select * from ass_request_needy_master where doc_ref=@doc_ref;"
                sql = sql + "select * from ass_request_residence where doc_ref=@doc_ref"
            Else
                sql = "select top(1) * from ass_request_needy_master where cpr_no=@cpr_no order by doc_ref desc;"
                sql = sql + "select * from ass_request_residence where doc_ref in (select top(1) doc_ref from ass_request_needy_master where cpr_no=@cpr_no order by doc_ref desc)"
            End If

            Dim com = New SqlCommand(sql, mycon1)
            ' Both parameters are always added, so either SQL text finds the name it references.
            com.Parameters.AddWithValue("@doc_ref", doc_ref)
            com.Parameters.AddWithValue("@cpr_no", cpr_no)
            dst_data = New DataSet
            Dim da = New SqlDataAdapter(com)
            ' The adapter names the first result set ass_request_needy_master and the second
            ' ass_request_needy_master1, so later code reaches the household rows through
            ' Tables(1).
            da.Fill(dst_data, "ass_request_needy_master")
            If Not IsNothing(mycon1) Then
                If mycon1.State = ConnectionState.Open Then
                    ' ClearAllPools empties every SqlClient pool in the process before this
                    ' connection is closed; the same pattern recurs in each loader below.
                    SqlConnection.ClearAllPools()
                    mycon1.Close()
                End If
                mycon1.Dispose()

            End If
            com.Dispose()
            da.Dispose()
            ' In the CPR path doc_ref arrives as "", so it is replaced by the found reference, or
            ' stays "" when no request exists for that CPR.
            If cpr_no = "" Then
                txt_doc_ref.Text = doc_ref
            ElseIf dst_data.Tables(0).Rows.Count > 0 Then
                doc_ref = mycon.IsNull(dst_data.Tables(0).Rows(0).Item("doc_ref"), "")
                txt_doc_ref.Text = doc_ref
            End If
            If dst_data.Tables(0).Rows.Count > 0 Then
                With dst_data.Tables(0).Rows(0)
                    ' These columns are assigned without mycon.IsNull, so a DBNull in any of them
                    ' fails the conversion to String, and the catch below reports it with the
                    ' fields filled only up to that column.
                    txt_area.Text = .Item("area")
                    txt_block.Text = .Item("block")
                    txt_building.Text = .Item("building")
                    txt_cpr.Text = .Item("cpr_no")
                    Acc_Ref = mycon.IsNull(.Item("acc_ref"), "")
                    ' Must follow the txt_cpr assignment above, because DocumentPath builds the
                    ' folder name from txt_cpr.Text.
                    Load_documents()
                    txt_devorce_alim.Text = .Item("divorce_alimony")

                    txt_flat.Text = .Item("flat_no")

                    txt_flat_rent.Text = .Item("flat_rent")
                    txt_health_status.Text = .Item("healthy_status")
                    txt_loans.Text = .Item("loans")
                    txt_loans_monthly.Text = .Item("loans_monthly")

                    txt_mobile.Text = .Item("mobile")
                    txt_name.Text = .Item("name")
                    txt_other_expenses.Text = .Item("other_expenses")
                    txt_other_pension.Text = .Item("other_income")
                    txt_pension.Text = .Item("pension")
                    txt_place_of_work.Text = .Item("place_of_work")
                    txt_road.Text = .Item("road")
                    txt_salary.Text = .Item("salary")
                    txt_social.Text = .Item("social_assistance")
                    txt_study.Text = .Item("study")
                    txt_study_fee.Text = .Item("study_fee")
                    cmb_flat_status.Text = .Item("flat_status")
                    ' SelectedValue is matched against the combo's ValueMember "id" from
                    ' Load_flat_type and Load_Status, so those lists must already be bound.
                    cmb_flat_type.SelectedValue = .Item("flat_type_id")
                    cmb_status.SelectedValue = .Item("social_status")
                    txt_family_name.Text = mycon.IsNull(.Item("family_name"), "")
                    txt_nationality.Text = mycon.IsNull(.Item("nationality"), "")
                    txt_relation.Text = mycon.IsNull(.Item("relation"), "")
                    ' Count and extra text columns go through mycon.IsNull with a default, unlike
                    ' the columns above.
                    txt_female.Text = mycon.IsNull(.Item("female"), 0)
                    txt_kg.Text = mycon.IsNull(.Item("kg"), 0)
                    txt_primary.Text = mycon.IsNull(.Item("primary_school"), 0)
                    txt_middle.Text = mycon.IsNull(.Item("middle"), 0)
                    txt_high.Text = mycon.IsNull(.Item("high_school"), 0)
                    txt_social_state.Text = mycon.IsNull(.Item("special_status"), "")
                    txt_jobs.Text = mycon.IsNull(.Item("jobs"), "")
                    txt_male.Text = mycon.IsNull(.Item("male"), 0)



                End With

            End If

            ' Rebound even when no master row was found, which gives an empty household grid that
            ' keeps the table's columns.
            DataGridView1.DataSource = dst_data
            DataGridView1.DataMember = dst_data.Tables(1).TableName
            ' doc_ref is hidden because the save handler supplies it for every household row it
            ' inserts.
            DataGridView1.Columns("doc_ref").Visible = False
            ' Refreshes the needs grid with this request's stored quantities; with doc_ref ""
            ' every Qty is empty.
            Load_flat_needs(doc_ref)

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the request. Inside one transaction it upserts the master row, deletes and re-inserts
    ''' both child tables from the grids, and updates the customer record. It then commits and
    ''' reloads the request through FillData.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            Dim trans As SqlClient.SqlTransaction
            Dim mycon1 = Code.GetConnection(60)
            Dim com = mycon1.CreateCommand
            Try
                ' BeginTransaction needs the connection already open, so Code.GetConnection must
                ' return it in that state.
                trans = mycon1.BeginTransaction
                com.Connection = mycon1
                com = mycon1.CreateCommand
                ' SqlClient rejects any command run on a connection with a pending transaction
                ' unless its Transaction is set, so every statement below reuses this one command.
                com.Transaction = trans

                Dim doc_ref As String = txt_doc_ref.Text
                ' A new request gets its reference from Code.Auto_Generate, which runs on the same
                ' transactional command, before anything is written.
                If doc_ref = "" Then
                    doc_ref = Code.Auto_Generate(com, doc_type)
                End If
                Dim sql As String
                com.Parameters.Clear()
                ' The batch counts rows with this doc_ref and then runs either the insert or the
                ' update. For example, re-saving "RQ-0012" gives @counter = 1, so only the update
                ' branch runs and doc_ref itself is never changed.
                sql = "Declare @counter int ; Set @counter = (Select count(*)  from ass_request_needy_master where doc_ref=@doc_ref);"
                sql = sql + "If @counter = 0 begin insert into ass_request_needy_master (doc_ref, doc_date, cpr_no, name, birthday, social_status, study, healthy_status, place_of_work, mobile, flat_type_id, flat_status, salary, pension, other_income, social_assistance, divorce_alimony, flat_rent, loans, loans_monthly, study_fee, other_expenses, flat_no, building, road, block, area,family_name,nationality,relation,female,kg,primary_school,middle,high_school,special_status,jobs,male) values (@doc_ref, @doc_date, @cpr_no, @name, @birthday, @social_status, @study, @healthy_status, @place_of_work, @mobile, @flat_type_id, @flat_status, @salary, @pension, @other_income, @social_assistance, @divorce_alimony, @flat_rent, @loans, @loans_monthly, @study_fee, @other_expenses, @flat_no, @building, @road, @block, @area,@family_name,@nationality,@relation,@female,@kg,@primary_school,@middle,@high_school,@special_status,@jobs,@male) ; End "
                sql = sql + "If @counter > 0 begin update  ass_request_needy_master Set  doc_date=@doc_date, cpr_no=@cpr_no, name=@name, birthday=@birthday, social_status=@social_status, study=@study, healthy_status=@healthy_status, place_of_work=@place_of_work, mobile=@mobile, flat_type_id=@flat_type_id, flat_status=@flat_status, salary=@salary, pension=@pension, other_income=@other_income, social_assistance=@social_assistance, divorce_alimony=@divorce_alimony, flat_rent=@flat_rent, loans=@loans, loans_monthly=@loans_monthly, study_fee=@study_fee, other_expenses=@other_expenses, flat_no=@flat_no, building=@building, road=@road, block=@block, area=@area,family_name=@family_name,nationality=@nationality,relation=@relation,female=@female,kg=@kg,primary_school=@primary_school,middle=@middle,high_school=@high_school  ,special_status=@special_status  ,jobs=@jobs,male=@male   where doc_ref=@doc_ref  ; End "
                com.CommandText = sql
                com.CommandType = CommandType.Text
                com.Parameters.AddWithValue("@doc_ref", doc_ref)
                ' Both dates are sent as text formatted with Code.GlobalDatedFromat, so the server
                ' must be able to convert that format to the column type.
                com.Parameters.AddWithValue("@doc_date", Format(DateTimePicker2.Value, Code.GlobalDatedFromat))
                com.Parameters.AddWithValue("@cpr_no", txt_cpr.Text)
                com.Parameters.AddWithValue("@name", txt_name.Text)
                com.Parameters.AddWithValue("@birthday", Format(DateTimePicker1.Value, Code.GlobalDatedFromat))
                ' Combo values are the selected ids, not the displayed names.
                com.Parameters.AddWithValue("@social_status", cmb_status.SelectedValue)
                com.Parameters.AddWithValue("@study", txt_study.Text)
                com.Parameters.AddWithValue("@healthy_status", txt_health_status.Text)
                com.Parameters.AddWithValue("@place_of_work", txt_place_of_work.Text)
                com.Parameters.AddWithValue("@mobile", txt_mobile.Text)
                com.Parameters.AddWithValue("@flat_type_id", cmb_flat_type.SelectedValue)
                com.Parameters.AddWithValue("@flat_status", cmb_flat_status.Text)
                ' The amount and count boxes pass through mycon.IsNull with a default of 0 before
                ' being sent.
                com.Parameters.AddWithValue("@salary", mycon.IsNull(txt_salary.Text, 0))
                com.Parameters.AddWithValue("@pension", mycon.IsNull(txt_pension.Text, 0))
                com.Parameters.AddWithValue("@other_income", mycon.IsNull(txt_other_pension.Text, 0))
                com.Parameters.AddWithValue("@social_assistance", mycon.IsNull(txt_social.Text, 0))
                com.Parameters.AddWithValue("@divorce_alimony", mycon.IsNull(txt_devorce_alim.Text, 0))
                com.Parameters.AddWithValue("@flat_rent", mycon.IsNull(txt_flat_rent.Text, 0))
                com.Parameters.AddWithValue("@loans", mycon.IsNull(txt_loans.Text, 0))
                com.Parameters.AddWithValue("@loans_monthly", mycon.IsNull(txt_loans_monthly.Text, 0))
                com.Parameters.AddWithValue("@study_fee", mycon.IsNull(txt_study_fee.Text, 0))
                com.Parameters.AddWithValue("@other_expenses", mycon.IsNull(txt_other_expenses.Text, 0))
                com.Parameters.AddWithValue("@flat_no", txt_flat.Text)
                com.Parameters.AddWithValue("@building", txt_building.Text)
                com.Parameters.AddWithValue("@road", txt_road.Text)
                com.Parameters.AddWithValue("@block", txt_block.Text)
                com.Parameters.AddWithValue("@area", txt_area.Text)
                com.Parameters.AddWithValue("@special_status", txt_social_state.Text)
                com.Parameters.AddWithValue("@jobs", txt_jobs.Text)
                com.Parameters.AddWithValue("@family_name", txt_family_name.Text)
                com.Parameters.AddWithValue("@nationality", txt_nationality.Text)
                com.Parameters.AddWithValue("@relation", txt_relation.Text)
                com.Parameters.AddWithValue("@male", mycon.IsNull(txt_male.Text, 0))
                com.Parameters.AddWithValue("@female", mycon.IsNull(txt_female.Text, 0))
                com.Parameters.AddWithValue("@kg", mycon.IsNull(txt_kg.Text, 0))
                com.Parameters.AddWithValue("@primary_school", mycon.IsNull(txt_primary.Text, 0))
                com.Parameters.AddWithValue("@middle", mycon.IsNull(txt_middle.Text, 0))
                com.Parameters.AddWithValue("@high_school", mycon.IsNull(txt_high.Text, 0))
                com.ExecuteNonQuery()
                com.Parameters.Clear()
                ' Child rows are replaced wholesale: all stored household and needs rows for this
                ' doc_ref are deleted, and the grids below become the only source for the new
                ' rows.
                sql = "delete from ass_request_residence where doc_ref=@doc_ref; delete from ass_flat_needs_selected where doc_ref=@doc_ref;"
                com.CommandText = sql
                com.CommandType = CommandType.Text
                com.Parameters.AddWithValue("@doc_ref", doc_ref)
                com.ExecuteNonQuery()
                '====================FLat Needs=========================
                For Each row As DataGridViewRow In dg_flat_needs.Rows

                    ' Only needs with a quantity above zero are stored, so clearing a quantity or
                    ' entering 0 removes that need from the request. The "qty" lookup finds the
                    ' "Qty" column because DataGridView column names are matched
                    ' case-insensitively.
                    If mycon.IsNull(row.Cells("qty").Value, 0) > 0 Then
                        com.Parameters.Clear()
                        sql = "insert into ass_flat_needs_selected (doc_ref, ass_flat_needs_id, qty) values (@doc_ref, @ass_flat_needs_id, @qty) ;"
                        com.CommandText = sql
                        com.CommandType = CommandType.Text
                        com.Parameters.AddWithValue("@doc_ref", doc_ref)
                        ' The hidden id column carries the ass_flat_needs_master key for each row.
                        com.Parameters.AddWithValue("@ass_flat_needs_id", row.Cells("id").Value)
                        com.Parameters.AddWithValue("@qty", row.Cells("qty").Value)
                        com.ExecuteNonQuery()
                    End If


                Next

                For Each row As DataGridViewRow In DataGridView1.Rows
                    ' Rows whose cpr cell is Nothing are skipped, which drops the grid's blank
                    ' new-row placeholder; a cell holding DBNull is not Nothing, so such a row is
                    ' still inserted.
                    If Not IsNothing(row.Cells("cpr").Value) Then
                        com.Parameters.Clear()
                        sql = "insert into ass_request_residence (doc_ref, cpr, name, relation, working, social_state, type, study, birthdaye) values (@doc_ref, @cpr, @name, @relation, @working, @social_state, @type, @study, @birthdaye) ;"
                        com.CommandText = sql
                        com.CommandType = CommandType.Text
                        com.Parameters.AddWithValue("@doc_ref", doc_ref)
                        com.Parameters.AddWithValue("@cpr", row.Cells("cpr").Value)
                        com.Parameters.AddWithValue("@name", row.Cells("name").Value)
                        com.Parameters.AddWithValue("@relation", row.Cells("relation").Value)
                        com.Parameters.AddWithValue("@working", row.Cells("working").Value)
                        com.Parameters.AddWithValue("@social_state", row.Cells("social_state").Value)
                        com.Parameters.AddWithValue("@type", row.Cells("type").Value)
                        com.Parameters.AddWithValue("@study", row.Cells("study").Value)
                        com.Parameters.AddWithValue("@birthdaye", row.Cells("birthdaye").Value)
                        com.ExecuteNonQuery()
                    End If

                Next
                com.Parameters.Clear()
                ' Builds one address string from the area, block, building, road and flat boxes,
                ' each preceded by a fixed label, and passes it twice to Update_Customer.
                Dim NewAdd = "ÇáãäØÞÉ:" + txt_area.Text + " ÇáãÌãÚ:" + txt_block.Text + " ÇáÈäÇíÉ:" + txt_building.Text + " ÇáØÑíÞ:" + txt_road.Text + " ÇáÔÞÉ:" + txt_flat.Text
                ' Runs on the same command, so the customer update commits or rolls back together
                ' with the request.
                Code.Update_Customer(com, Acc_Ref, txt_cpr.Text, txt_name.Text, mycon.IsNull(Me.txt_mobile.Text, ""), mycon.IsNull(Me.txt_mobile.Text, ""), mycon.IsNull(Me.txt_mobile.Text, ""), mycon.IsNull(Me.txt_mobile.Text, ""), mycon.IsNull(Me.txt_mobile.Text, ""), NewAdd, "", Code.Default_Currency_Code, "", txt_cpr.Text, "", txt_area.Text, "", NewAdd, "", "", "", 0, 0, Code.Default_Price_List_code, "", "", "", 0, Date.MinValue, 0, "", "", "", Nothing, 0, 1)

                ' Nothing written above becomes visible to other connections until this commit.
                trans.Commit()


                If Not IsNothing(mycon1) Then

                    If mycon1.State = ConnectionState.Open Then
                        mycon1.Close()
                        SqlConnection.ClearAllPools()
                    End If
                End If
                mycon1.Dispose()
                com.Dispose()
                GC.Collect()
                ' Reached only after a successful commit.
                Code.MsgBox("One Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_doc_ref.Text = doc_ref
                ' Reloading by reference shows the stored values and the generated doc_ref, and
                ' resets both grids from the database.
                FillData(doc_ref, "")

            Catch ex As Exception
                Try
                    ' Disposing an uncommitted SqlTransaction rolls it back, so a failure at any
                    ' step leaves neither the request nor the customer changed.
                    trans.Dispose()

                    Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    GC.Collect()
                Catch myerror As SqlException
                End Try

            Finally
                ' Runs after both commit and failure; disposing an already committed transaction
                ' has no further effect.
                If Not IsNothing(trans) Then trans.Dispose()
                GC.Collect()

            End Try


        Catch ex As SqlClient.SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try

    End Sub

    Public Sub updatepic(ByVal cmd As SqlCommand)
        Dim fs As FileStream
        Dim br As BinaryReader
        Dim CUST_Code As String
        If OpenFileDialog1.FileName <> "" Then

            Try
                Dim sql = "CUST_pic_update"
                cmd.CommandText = sql
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.StoredProcedure
                fs = New FileStream(OpenFileDialog1.FileName, FileMode.Open, FileAccess.Read)
                CUST_Code = txt_cpr.Text
                br = New BinaryReader(fs)
                ' VB array bounds are inclusive, so a 2048-byte file gives imgdata(2047), which
                ' holds exactly 2048 bytes.
                Dim imgdata(fs.Length - 1) As Byte
                br.Read(imgdata, 0, fs.Length)
                fs.Close()
                cmd.Parameters.AddWithValue("@img", imgdata)
                cmd.Parameters.AddWithValue("@CODE", txt_cpr.Text)
                cmd.ExecuteNonQuery()


            Catch ex As SqlException
                Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Opens the search popup over ass_request_needy_master and loads the request the user picks.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Try
            Dim fm = New pop_find
            ' The select list includes doc_ref, so the returned row has the cell read below.
            fm.Find("select doc_ref,name,cpr_no,mobile", "ass_request_needy_master", "", "", 1, New String() {"name", "cpr_no", "mobile"})
            If fm.ShowDialog() = DialogResult.OK Then
                ' The form is cleared first, so fields the chosen request leaves untouched do not
                ' keep old values.
                clearall()
                FillData(mycon.IsNull(fm.DataGridRow.Cells("doc_ref").Value, ""), "")
            End If
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Blanks every input and the account key. Amount boxes become "", while counts and
    ''' txt_other_pension become "0". FillData("", "") then rebinds both grids to empty data, and
    ''' Load_documents lists the folder for the now empty CPR.
    ''' </summary>
    Sub clearall()
        Acc_Ref = ""
        txt_doc_ref.Text = ""
        txt_road.Text = ""
        txt_area.Text = ""
        txt_block.Text = ""
        txt_building.Text = ""
        txt_cpr.Text = ""
        txt_devorce_alim.Text = ""

        txt_flat.Text = ""

        txt_flat_rent.Text = ""
        txt_health_status.Text = ""
        txt_loans.Text = ""
        txt_loans_monthly.Text = ""

        txt_mobile.Text = ""
        txt_name.Text = ""
        txt_other_expenses.Text = ""

        txt_pension.Text = ""
        txt_place_of_work.Text = ""

        txt_salary.Text = ""
        txt_social.Text = ""
        txt_study.Text = ""
        txt_study_fee.Text = ""
        txt_other_pension.Text = "0"
        txt_family_name.Text = ""
        txt_nationality.Text = ""
        txt_relation.Text = ""
        txt_female.Text = "0"
        txt_kg.Text = "0"
        txt_primary.Text = "0"
        txt_middle.Text = "0"
        txt_high.Text = "0"
        txt_social_state.Text = ""
        txt_jobs.Text = ""
        txt_male.Text = "0"
        ' With both keys empty, FillData looks up doc_ref "" and in that case also writes "" back
        ' into txt_doc_ref.
        FillData("", "")
        ' With txt_cpr empty, DocumentPath resolves to the archive root folder itself, so the list
        ' shows the files stored there.
        Load_documents()
    End Sub
    ''' <summary>
    ''' Checks the CPR before the name, shows a message, focuses the first empty box and returns
    ''' False on the first one missing; returns True only when both are filled.
    ''' </summary>
    Public Function checkempty() As Boolean


        If txt_cpr.Text = "" Then
            Code.MsgBox("Please Generate Customer Number!", "Generate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_cpr.Focus()
            Return False
        End If
        If txt_name.Text = "" Then
            Code.MsgBox("Please Enter Customer Name!", "Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_name.Focus()
            Return False
        End If

        Return True
    End Function


    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Try

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles btn_import.Click

    End Sub
    ''' <summary>
    ''' Fills the status combo from ass_status_master with id as the value. The display column
    ''' follows Code.default_language_master_id: 1 selects the English name column, and any other
    ''' value selects the Arabic one.
    ''' </summary>
    Sub Load_Status()
        Try
            Dim con = mycon.Get_Connection
            Dim ds As New DataSet
            Dim sql As String = "select id, status_en_name, status_ar_name from  ass_status_master ;"
            Dim com = New SqlCommand(sql, con)
            com.CommandType = CommandType.Text

            Dim dt = New DataTable
            ' ExecuteReader, unlike an adapter's Fill, does not open the connection itself, so
            ' Get_Connection must return it open.
            dt.Load(com.ExecuteReader)
            cmb_status.DataSource = dt
            If Code.default_language_master_id <> 1 Then
                cmb_status.DisplayMember = "status_ar_name"
            Else
                cmb_status.DisplayMember = "status_en_name"
            End If
            ' DataSource is set before DisplayMember and ValueMember, so both names must match the
            ' selected columns exactly.
            cmb_status.ValueMember = "id"
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()

            End If
            com.Dispose()

        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Same pattern as Load_Status, for the flat type combo over ass_flat_type_master.
    ''' </summary>
    Sub Load_flat_type()
        Try
            Dim con = mycon.Get_Connection
            Dim ds As New DataSet
            Dim sql As String = "select id, flat_type_en_name, flat_type_ar_name from  ass_flat_type_master ;"
            Dim com = New SqlCommand(sql, con)
            com.CommandType = CommandType.Text

            Dim dt = New DataTable
            dt.Load(com.ExecuteReader)
            cmb_flat_type.DataSource = dt
            If Code.default_language_master_id <> 1 Then
                cmb_flat_type.DisplayMember = "flat_type_ar_name"
            Else
                cmb_flat_type.DisplayMember = "flat_type_en_name"
            End If
            cmb_flat_type.ValueMember = "id"
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()

            End If
            com.Dispose()

        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Lists every item in ass_flat_needs_master with this request's stored quantity and received
    ''' quantity. Items the request does not select, or every item when doc_ref is "", show empty
    ''' Qty and Received cells.
    ''' </summary>
    Sub Load_flat_needs(ByVal doc_ref)
        Try
            Dim ds As DataSet = New DataSet()
            Dim con = mycon.Get_Connection
            Dim ds1 As New DataSet
            ' Each correlated subquery must return at most one row, so ass_flat_needs_selected may
            ' hold only one row per doc_ref and item; the save handler inserts each grid row once,
            ' which keeps that rule.
            Dim sql As String = "Select id,en_name,ar_name ,(select qty from ass_flat_needs_selected where ass_flat_needs_selected.doc_ref=@doc_ref and ass_flat_needs_selected.ass_flat_needs_id=ass_flat_needs_master.id )  as Qty,(select isnull(received_qty,0) from ass_flat_needs_selected where ass_flat_needs_selected.doc_ref=@doc_ref and ass_flat_needs_selected.ass_flat_needs_id=ass_flat_needs_master.id )  as Received from ass_flat_needs_master ;"
            Dim com = New SqlCommand(sql, con)
            com.CommandType = CommandType.Text
            ' Every @doc_ref in the query uses this single parameter.
            com.Parameters.AddWithValue("@doc_ref", doc_ref)
            Dim da = New SqlDataAdapter(com)
            da.Fill(ds, "ass_flat_needs_master")

            dg_flat_needs.DataSource = ds
            dg_flat_needs.DataMember = "ass_flat_needs_master"
            ' id stays in the grid but hidden, because the save handler reads it as the item key.
            dg_flat_needs.Columns("id").Visible = False
            dg_flat_needs.Columns("Qty").Visible = True
            dg_flat_needs.Columns("Received").Visible = True
            ' Received is display only, so Qty is the only editable value the save handler stores.
            dg_flat_needs.Columns("Received").ReadOnly = True
            dg_flat_needs.Columns("ar_name").Visible = False
            dg_flat_needs.Columns("en_name").Visible = False
            ' Both name columns are hidden above, and exactly one is shown read-only here, chosen
            ' by the same language setting the combos use.
            If Code.default_language_master_id <> 1 Then
                dg_flat_needs.Columns("ar_name").Visible = True
                dg_flat_needs.Columns("ar_name").HeaderText = "ÇáÇÓã"
                dg_flat_needs.Columns("ar_name").ReadOnly = True

                ' Column lookups by name ignore case, so "qty" finds the column the query aliases
                ' as Qty.
                dg_flat_needs.Columns("qty").HeaderText = "ÇáßãíÉ"
                dg_flat_needs.Columns("Received").HeaderText = "ÇáãÓÊáã"
            Else
                dg_flat_needs.Columns("en_name").Visible = True
                dg_flat_needs.Columns("en_name").ReadOnly = True
                dg_flat_needs.Columns("en_name").HeaderText = "Name"
            End If
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()

            End If
            com.Dispose()

        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub


    ''' <summary>
    ''' Each add button opens its master-data form modally and then reloads the matching list, so
    ''' new entries appear without reopening this form.
    ''' </summary>
    Private Sub brn_add_status_Click(sender As Object, e As EventArgs) Handles brn_add_status.Click
        Dim frm = New frm_ass_status
        frm.ShowDialog()
        Load_Status()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles btn_add_flat_type.Click
        Dim frm = New frm_ass_flat_type_master
        frm.ShowDialog()
        Load_flat_type()
    End Sub

    Private Sub btn_add_flat_needs_Click(sender As Object, e As EventArgs) Handles btn_add_flat_needs.Click
        Dim frm = New frm_ass_flat_needs_master
        frm.ShowDialog()
        ' The reload reads quantities from the database, so needs quantities typed but not yet
        ' saved are replaced by the stored ones.
        Load_flat_needs(txt_doc_ref.Text)
    End Sub

    ''' <summary>
    ''' Runs four statements for one doc_ref: the master row joined to its type and status names,
    ''' the household rows, the requested items as one string, and the company rows. It binds them
    ''' to the report and opens the viewer without waiting for it.
    ''' </summary>
    Sub Print_Document(ByVal doc_ref As String)
        Try
            Dim dsrpt As DataSet = New DataSet()
            Dim mycon1 = mycon.Get_Connection
            ' The inner joins drop a request whose flat_type_id or social_status has no master
            ' row. Table 0 is then empty, so Rows(0) below throws and the catch shows the message.
            Dim sql = "SELECT        '' AS flat_needs, ass_request_needy_master.doc_ref, ass_request_needy_master.doc_date, ass_request_needy_master.cpr_no, ass_request_needy_master.name, 
                         ass_request_needy_master.birthday, ass_request_needy_master.social_status, ass_request_needy_master.study, ass_request_needy_master.healthy_status, 
                         ass_request_needy_master.place_of_work, ass_request_needy_master.mobile, ass_request_needy_master.flat_type_id, ass_request_needy_master.flat_status, 
                         ass_request_needy_master.salary, ass_request_needy_master.pension, ass_request_needy_master.other_income, ass_request_needy_master.social_assistance, 
                         ass_request_needy_master.divorce_alimony, ass_request_needy_master.flat_rent, ass_request_needy_master.loans, ass_request_needy_master.loans_monthly, 
                         ass_request_needy_master.study_fee, ass_request_needy_master.other_expenses, ass_request_needy_master.flat_no, ass_request_needy_master.building, 
                         ass_request_needy_master.road, ass_request_needy_master.block, ass_request_needy_master.area, ass_flat_type_master.flat_type_en_name, ass_flat_type_master.flat_type_ar_name, 
                         ass_status_master.status_en_name, ass_status_master.status_ar_name, ass_request_needy_master.family_name, ass_request_needy_master.nationality, 
                         ass_request_needy_master.relation, ass_request_needy_master.special_status, ass_request_needy_master.jobs, ass_request_needy_master.female, ass_request_needy_master.male, 
                         ass_request_needy_master.kg, ass_request_needy_master.primary_school, ass_request_needy_master.middle, ass_request_needy_master.high_school
FROM            ass_request_needy_master INNER JOIN
                         ass_flat_type_master ON ass_request_needy_master.flat_type_id = ass_flat_type_master.id INNER JOIN
                         ass_status_master ON ass_request_needy_master.social_status = ass_status_master.id
 
  where ass_request_needy_master.doc_ref=@doc_ref;"

            sql = sql + "select * from ass_request_residence where doc_ref=@doc_ref ;"
            ' COALESCE starts the string with the first row and adds "|" before each later one.
            ' For example, quantities 2 and 1 give "2 X " plus the first item's Arabic name, then
            ' "|1 X " plus the second's. With no selected items the result is NULL.
            sql = sql + "Declare @val nVarchar(MAX);   Select @val = COALESCE(@val + '|' + convert(varchar(50),qty ) + ' X ' + (select ar_name from ass_flat_needs_master where id=ass_flat_needs_id), convert(varchar(50),qty ) + ' X ' + (select ar_name from ass_flat_needs_master where id=ass_flat_needs_id)) From ass_flat_needs_selected where doc_ref=@doc_ref;  Select @val as 'flat_needs';"
            sql = sql + "select CODE,NAME from COMPANY_MASTER;"
            Dim com = New SqlCommand(sql, mycon1)
            com.Parameters.AddWithValue("@doc_ref", doc_ref)
            Dim da = New SqlDataAdapter(com)
            ' The adapter names the result sets ass_request_needy_master, then the same name with
            ' 1, 2 and 3, so the renames below give them the names the report expects; the
            ' flat_needs result keeps its generated name.
            da.Fill(dsrpt, "ass_request_needy_master")
            dsrpt.Tables(0).TableName = "ass_request_needy_master"
            dsrpt.Tables(1).TableName = "ass_request_residence"
            dsrpt.Tables(3).TableName = "COMPANY_MASTER"
            ' Copies the joined needs string into the empty flat_needs column selected at the head
            ' of the first query, so the report reads it from the master row.
            dsrpt.Tables(0).Rows(0).Item("flat_needs") = dsrpt.Tables(2).Rows(0).Item("flat_needs")
            ' AcceptChanges marks that copied value as unchanged.
            dsrpt.AcceptChanges()
            If Not IsNothing(mycon1) Then
                If mycon1.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    mycon1.Close()
                End If
                mycon1.Dispose()
            End If
            com.Dispose()
            da.Dispose()


            Dim rpt = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim rpt_path As String
            ' A report file of this name in mycon.con.Report_Path takes precedence; when it is
            ' absent, the report class compiled into PrisaVex is used.
            If Code.default_language_master_id <> 1 Then
                rpt_path = mycon.con.Report_Path + "\" + "rpt_ass_needy_request.rpt"
                If File.Exists(rpt_path) Then
                    rpt.Load(rpt_path)
                Else
                    rpt = New PrisaVex.rpt_ass_needy_request
                End If
            Else
                rpt_path = mycon.con.Report_Path + "\" + "rpt_ass_needy_request.rpt"
                If File.Exists(rpt_path) Then
                    rpt.Load(rpt_path)
                Else
                    rpt = New PrisaVex.rpt_ass_needy_request
                End If

            End If


            rpt.Database.Tables("ass_request_needy_master").SetDataSource(dsrpt.Tables("ass_request_needy_master"))
            rpt.Database.Tables("ass_request_residence").SetDataSource(dsrpt.Tables("ass_request_residence"))
            rpt.Database.Tables("COMPANY_MASTER").SetDataSource(dsrpt.Tables("COMPANY_MASTER"))
            ' The first subreport receives the same household table as the main report.
            rpt.Subreports(0).SetDataSource(dsrpt.Tables("ass_request_residence"))

            Dim frm As New frmReports_Viewer
            frm.CrystalReportViewer1.ReportSource = rpt
            frm.Show()

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the reference currently shown; an unsaved request has an empty txt_doc_ref, which
    ''' matches no row and ends in the Print_Document error message.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click

        Print_Document(txt_doc_ref.Text)
    End Sub

    Private Sub txt_cpr_TextChanged(sender As Object, e As EventArgs) Handles txt_cpr.TextChanged

    End Sub
    ''' <summary>
    ''' Returns the chosen folder, or Nothing when the dialog is cancelled.
    ''' </summary>
    Public Function SelectFolder() As String

        Dim FileDialog = New FolderBrowserDialog
        FileDialog.Description = "Select Archiving Folder Please ."
        Dim res = FileDialog.ShowDialog
        If res = DialogResult.OK Then
            Return FileDialog.SelectedPath
        Else
            Return Nothing

        End If
    End Function
    ''' <summary>
    ''' Archive root folder; Nothing after GetDocumentPath finds no such directory, which makes
    ''' Load_documents do nothing.
    ''' </summary>
    Public Property Archiving_DocumentPath As String
    ''' <summary>
    ''' Per-CPR folder with a trailing separator, so callers append a bare file name. For example,
    ''' root "D:\Arch" and CPR "850101234" give "D:\Arch\850101234\".
    ''' </summary>
    Function DocumentPath() As String
        Return Archiving_DocumentPath + "\" + txt_cpr.Text + "\"

    End Function
    ''' <summary>
    ''' When set, the archive root is its "Documents\" subfolder instead of the system parameter, so
    ''' the value must end with a path separator.
    ''' </summary>
    Public Property DataBaseFilePath As String
    ''' <summary>
    ''' Resolves the archive root from DataBaseFilePath or from the "archiving_path" system
    ''' parameter. If the directory does not exist, it warns once and sets the root to Nothing.
    ''' </summary>
    Public Function GetDocumentPath()

        If IsNothing(DataBaseFilePath) Then


            Archiving_DocumentPath = Code.get_system_parameter_value("archiving_path")
        Else
            Archiving_DocumentPath = DataBaseFilePath + "Documents\"

        End If
        If Not Directory.Exists(Archiving_DocumentPath) Then
            Code.MsgBox("Please,set archiving folder path from system parameters first !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Archiving_DocumentPath = Nothing
        End If


    End Function
    ''' <summary>
    ''' Rebuilds the file list for the current CPR and creates the folder on first use. It stores
    ''' names only, so the delete and open handlers rebuild full paths through DocumentPath.
    ''' </summary>
    Public Function Load_documents()
        ListBox1.Items.Clear()
        If Not IsNothing(Archiving_DocumentPath) Then
            If Not Directory.Exists(DocumentPath) Then
                Directory.CreateDirectory(DocumentPath)
            End If
            Dim folders = Directory.GetFiles(DocumentPath)
            For Each file In folders
                Dim ss As New IO.FileInfo(file)
                ListBox1.Items.Add(ss.Name)
            Next

        End If
    End Function

    ''' <summary>
    ''' Leaving the CPR box loads the newest request for that CPR, if any, and shows that CPR's
    ''' files.
    ''' </summary>
    Private Sub txt_cpr_LostFocus(sender As Object, e As EventArgs) Handles txt_cpr.LostFocus
        FillData("", txt_cpr.Text)
        Load_documents()
    End Sub

    ''' <summary>
    ''' Copies a chosen file into the current CPR's folder and adds its name to the list; it does
    ''' nothing while no CPR is entered.
    ''' </summary>
    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles Button2.Click
        If txt_cpr.Text = "" Then Exit Sub
        Try
            OpenFileDialog3.FilterIndex = 0
            If OpenFileDialog3.ShowDialog = DialogResult.OK Then
                If OpenFileDialog3.FileName <> "" Then
                    ' File.Copy without the overwrite flag throws when the folder already holds a
                    ' file of that name, and the catch reports it.
                    File.Copy(OpenFileDialog3.FileName, (DocumentPath() + OpenFileDialog3.SafeFileName))
                    ListBox1.Items.Add(OpenFileDialog3.SafeFileName)
                End If
            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected file from the CPR folder and then removes it from the list.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' On Error Resume Next lets execution reach the Err check instead of leaving the handler
        ' on the first exception.
        On Error Resume Next
        Dim doc = DocumentPath() + ListBox1.SelectedItem
        File.Delete(doc)
        ' On any error the list is left unchanged, so it still matches the folder.
        If Err.Number <> 0 Then
            Code.MsgBox(Err.Description, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Opens the selected file through Process.Start; with On Error Resume Next, any failure to
    ''' start it is discarded without a message.
    ''' </summary>
    Private Sub ListBox1_DoubleClick(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick
        On Error Resume Next
        If IsNothing(ListBox1.SelectedItem) Then Exit Sub
        Dim doc = DocumentPath() + ListBox1.SelectedItem
        Dim proc = Diagnostics.Process.Start(doc)

    End Sub
End Class
