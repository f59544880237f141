' Shows a patient's dental medical-history records, lets the user view one record's fields and
' chronic-disease checklist, and saves edits back. On load the checklist is bound from the
' chronic-disease master table, the grid is filled with every history record for patient_code, and
' then the record for doc_ref and branch_code is opened. Selecting a grid row clears the fields
' and reloads them from that row's doc_ref and branch_code. Saving writes the history row and its
' chronic-disease links in one transaction, then closes and disposes the shared connection, so the
' next Connect read opens a new one. Loaded blocks document loading until the checklist and grid
' are bound.
Imports System.Data.SqlClient
Public Class frm_dental_patient_history

    Public Property patient_code As String
    Public Property doc_ref As String
    Public Property branch_code As String
    ''' <summary>
    ''' Stays False until the form's Load handler has bound the checklist and grid, so grid
    ''' selection events raised during binding do not try to open a document.
    ''' </summary>
    Public Property Loaded As Boolean = False


    ''' <summary>
    ''' Held at class level so the catch and finally blocks of SaveDocument can reach the
    ''' transaction begun inside its try block.
    ''' </summary>
    Dim doc_Transactions As SqlTransaction

    Private cn_ As SqlConnection
    ''' <summary>
    ''' Returns the cached connection, replacing it through GetConnection(60) when none exists or it
    ''' is not open, for example after SaveDocument has closed and disposed it.
    ''' </summary>
    Public Property Connect As SqlConnection
        Get
            If IsNothing(cn_) Then

                cn_ = GetConnection(60)
            End If

            If cn_.State <> ConnectionState.Open Then

                cn_ = GetConnection(60)


            End If
            SqlClient.SqlConnection.ClearAllPools()



            Return cn_
        End Get
        Set(ByVal Value As SqlConnection)
            cn_ = Value
        End Set
    End Property
    ''' <summary>
    ''' Binds the checklist to every row of the chronic-disease master, storing the id as the value
    ''' that the checking and saving code later read from each DataRowView.
    ''' </summary>
    Public Sub Load_Chronics()
        Dim sql As String
        Dim cmd As SqlCommand
        Try


            sql = "select id, en_name, ar_name from cl_chronic_diseases_master;"
            cmd = New SqlCommand(sql, Connect)


            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)

            Me.lst_chronic.DataSource = dt
            Me.lst_chronic.ValueMember = "id"

            ' Any language id other than 1 shows the Arabic name; only id 1 shows the English one.
            If default_language_master_id <> 1 Then
                Me.lst_chronic.DisplayMember = "ar_name"

            Else
                Me.lst_chronic.DisplayMember = "en_name"
            End If

            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try

    End Sub
    ''' <summary>
    ''' Fills the grid with every history record for patient_code; a null patient_code is sent as an
    ''' empty string.
    ''' </summary>
    Public Sub Load_history()
        Dim sql As String
        Dim cmd As SqlCommand

        Dim dt As DataTable

        Try
            sql = "SELECT cl_appointment_master.doc_ref,cl_patient_medical_history.*,cl_appointment_master.patient_code, cl_patient_medical_history.doc_date, UserMast.User_Name as dr_name FROM     cl_patient_medical_history INNER JOIN cl_appointment_master ON cl_patient_medical_history.doc_ref = cl_appointment_master.doc_ref INNER JOIN  UserMast ON cl_patient_medical_history.user_id = UserMast.User_Id where cl_appointment_master.patient_code=@patient_code;"
            cmd = New SqlCommand(sql, Connect)
            cmd.Parameters.AddWithValue("@patient_code", If(patient_code, ""))


            dt = New DataTable
            dt.Load(cmd.ExecuteReader)


            Me.DataGridView1.DataSource = dt

            ' All columns are hidden first, then only doctor name and date are shown; the hidden
            ' doc_ref and branch_code cells still hold the values Load_patient_History reads from
            ' the selected row.
            For Each c As DataGridViewColumn In Me.DataGridView1.Columns

                c.Visible = False

            Next

            Me.DataGridView1.Columns("dr_name").Visible = True
            Me.DataGridView1.Columns("doc_date").Visible = True

            dt.Dispose()

            cmd.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    ''' <summary>
    ''' Toggles the left panel of the split container and swaps the button image to match its new
    ''' state.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles btn_menu_collapse.Click

        If SplitContainer1.Panel1Collapsed Then
            SplitContainer1.Panel1Collapsed = False
            btn_menu_collapse.Image = My.Resources.collapsin32
        Else

            SplitContainer1.Panel1Collapsed = True
            btn_menu_collapse.Image = My.Resources.collapseout32

        End If
    End Sub

    Private Sub frm_dental_patient_history_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The left panel starts collapsed, so the first click of the collapse button expands it.
        SplitContainer1.Panel1Collapsed = True
        ' The checklist must be bound before any document is loaded, because Load_Selcted_Chronics
        ' walks its items to set the checks.
        Load_Chronics()
        Load_history()

        Loaded = True

        ' Opens the record named by the doc_ref and branch_code properties; if no record matches,
        ' the fields are left as they are.
        Load_document(doc_ref, branch_code)

    End Sub
    ''' <summary>
    ''' Does nothing until Loaded is True; otherwise it copies the first matching history row into
    ''' the combo boxes and text boxes and checks its chronic diseases.
    ''' </summary>
    Public Sub Load_document(doc_ref As String, branch_code As String)


        If Loaded Then
            Try
                Dim sql As String = "SELECT cl_appointment_master.doc_ref,cl_patient_medical_history.*,cl_appointment_master.patient_code, cl_patient_medical_history.doc_date, UserMast.User_Name as dr_name FROM     cl_patient_medical_history INNER JOIN cl_appointment_master ON cl_patient_medical_history.doc_ref = cl_appointment_master.doc_ref INNER JOIN  UserMast ON cl_patient_medical_history.user_id = UserMast.User_Id where cl_appointment_master.doc_ref=@doc_ref and cl_appointment_master.branch_code=@branch_code;"
                Dim cmd As SqlCommand = New SqlCommand(sql, Connect)
                cmd.Parameters.AddWithValue("@doc_ref", If(doc_ref, ""))
                cmd.Parameters.AddWithValue("@branch_code", If(branch_code, ""))
                Dim ds As DataSet
                Dim da As SqlDataAdapter
                ds = New DataSet
                da = New SqlDataAdapter(cmd)
                da.Fill(ds)

                ' With no matching row nothing on the form changes, so callers that want empty
                ' fields must clear them first.
                If ds.Tables(0).Rows.Count > 0 Then

                    Dim r As DataRow = ds.Tables(0).Rows(0)

                    ' Each column is passed through mycon.IsNull with an empty-string default
                    ' before being assigned to a Text property.
                    Me.cmb_blood_group.Text = mycon.IsNull(r("blood_group"), "")
                    Me.cmb_drink_alcohole.Text = mycon.IsNull(r("drink_alcohole"), "")
                    Me.cmb_fractures.Text = mycon.IsNull(r("fractures"), "")
                    Me.cmb_past_sergury.Text = mycon.IsNull(r("past_sergery"), "")
                    Me.cmb_smoking.Text = mycon.IsNull(r("smooking"), "")

                    Me.txt_chronic_of_drugs.Text = mycon.IsNull(r("chronic_use_of_drugs"), "")
                    Me.txt_drugs_allergy.Text = mycon.IsNull(r("drugs_allergy"), "")
                    Me.txt_family_history.Text = mycon.IsNull(r("family_history"), "")
                    Me.txt_notes.Text = mycon.IsNull(r("notes"), "")

                    ' Uses the doc_ref from the fetched row, not the parameter, to look up the
                    ' checked diseases.
                    Load_Selcted_Chronics(r("doc_ref"))

                End If

                ds.Dispose()
                cmd.Dispose()

            Catch ex As Exception
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            End Try
        End If

    End Sub
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged

        Load_patient_History()


    End Sub
    ''' <summary>
    ''' Unchecks every item, then checks each one whose id appears in a cl_patient_chronic_diseases
    ''' row for this doc_ref; an item with id 3 is checked only when some row has
    ''' chronic_diseases_id = 3.
    ''' </summary>
    Public Sub Load_Selcted_Chronics(doc_ref As String)
        Dim sql As String
        Dim cmd As SqlCommand
        Dim dt As DataTable
        Dim r() As DataRow
        Try


            sql = "select *  from cl_patient_chronic_diseases where doc_ref=@doc_ref;"
            cmd = New SqlCommand(sql, Connect)
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)


            dt = New DataTable
            dt.Load(cmd.ExecuteReader)


            For I As Integer = 0 To Me.lst_chronic.Items.Count - 1
                Me.lst_chronic.SetItemChecked(I, False)
                ' The id is concatenated into the DataTable filter expression, so it has to be a
                ' value the filter can parse as a literal.
                r = dt.Select("chronic_diseases_id=" & DirectCast(Me.lst_chronic.Items(I), DataRowView)("id"))
                If r.Length > 0 Then
                    Me.lst_chronic.SetItemChecked(I, True)

                End If
            Next


            dt.Dispose()

            cmd.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try

    End Sub
    ''' <summary>
    ''' Returns True only after the commit; if any step throws, the message is shown and the
    ''' function ends with its default False.
    ''' </summary>
    Function SaveDocument() As Boolean
        Dim cn As SqlClient.SqlConnection = Connect
        Dim cmd As SqlClient.SqlCommand = cn.CreateCommand
        Try

            ' Every statement below runs in this one transaction, so the history row, the deleted
            ' links and the new links are committed together or not at all.
            doc_Transactions = cn.BeginTransaction

            cmd.Connection = cn

            cmd = cn.CreateCommand

            Dim sql As String

            ' SqlClient rejects a command on a connection with a pending local transaction unless
            ' that transaction is set on the command.
            cmd.Transaction = doc_Transactions


            ' Upsert keyed on the count of rows with this doc_ref and branch_code. The first save inserts
            ' the record and stamps dr_checked_in on the appointment, only while it is still null.
            ' Later saves update the row matching both doc_ref and branch_code.
            sql = "declare @counter int ;"
            sql &= " set @counter = (select count(doc_ref) from cl_patient_medical_history where doc_ref=@doc_ref and branch_code=@branch_code) "
            sql &= " if @counter = 0 begin "
            sql &= " insert into cl_patient_medical_history (doc_ref, branch_code,user_id,  past_sergery, fractures, family_history, drugs_allergy, chronic_use_of_drugs, blood_group, smooking, drink_alcohole, notes) values (@doc_ref, @branch_code, @user_id, @past_sergery, @fractures, @family_history, @drugs_allergy, @chronic_use_of_drugs, @blood_group, @smooking, @drink_alcohole, @notes)"
            sql &= " update  cl_appointment_master set dr_checked_in=getdate() where doc_ref=@doc_ref and branch_code=@branch_code and dr_checked_in is null;"

            sql &= " end  "

            sql &= " if @counter > 0 begin "
            sql &= " update  cl_patient_medical_history  set past_sergery=@past_sergery, fractures=@fractures, family_history=@family_history, drugs_allergy=@drugs_allergy, chronic_use_of_drugs=@chronic_use_of_drugs, blood_group=@blood_group, smooking=@smooking, drink_alcohole=@drink_alcohole, notes=@notes    where doc_ref=@doc_ref and  branch_code=@branch_code"
            sql &= " end  "
            cmd.Parameters.Clear()

            cmd.CommandText = sql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@branch_code", branch_code)
            ' Each form field is sent through mycon.IsNull with an empty-string default, while
            ' doc_ref, branch_code and usr_id are sent as they are.
            cmd.Parameters.AddWithValue("@past_sergery", mycon.IsNull(cmb_past_sergury.Text, ""))
            cmd.Parameters.AddWithValue("@fractures", mycon.IsNull(cmb_fractures.Text, ""))
            cmd.Parameters.AddWithValue("@family_history", mycon.IsNull(txt_family_history.Text, ""))
            cmd.Parameters.AddWithValue("@drugs_allergy", mycon.IsNull(txt_drugs_allergy.Text, ""))
            cmd.Parameters.AddWithValue("@chronic_use_of_drugs", mycon.IsNull(txt_chronic_of_drugs.Text, ""))
            cmd.Parameters.AddWithValue("@drink_alcohole", mycon.IsNull(cmb_drink_alcohole.Text, ""))
            cmd.Parameters.AddWithValue("@user_id", usr_id)
            cmd.Parameters.AddWithValue("@blood_group", mycon.IsNull(cmb_blood_group.Text, ""))
            cmd.Parameters.AddWithValue("@smooking", mycon.IsNull(cmb_smoking.Text, ""))
            cmd.Parameters.AddWithValue("@notes", mycon.IsNull(txt_notes.Text, ""))

            cmd.ExecuteNonQuery()


            ' Existing links for this document are removed first, including rows with a null
            ' branch_code, so the inserts below leave exactly the currently checked set.
            sql = "delete from cl_patient_chronic_diseases where doc_ref=@doc_ref and (branch_code=@branch_code or branch_code is null);"

            cmd.Parameters.Clear()

            cmd.CommandText = sql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@branch_code", branch_code)


            cmd.ExecuteNonQuery()

            ' One insert per checked item, each carrying that item's id from the bound master row;
            ' when nothing is checked the document keeps no links.
            For Each itm In lst_chronic.CheckedItems

                sql = " insert into cl_patient_chronic_diseases (doc_ref, branch_code, user_id, chronic_diseases_id) values (@doc_ref, @branch_code, @user_id, @chronic_diseases_id) ;"
                cmd.Parameters.Clear()

                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@user_id", usr_id)
                cmd.Parameters.AddWithValue("@branch_code", branch_code)
                cmd.Parameters.AddWithValue("@chronic_diseases_id", DirectCast(itm, DataRowView)("id"))


                cmd.ExecuteNonQuery()

            Next

            ' The commit runs only after every statement has succeeded; the finally block still
            ' runs after Return True.
            doc_Transactions.Commit()
            Return True

        Catch ex As Exception

            Try

                ' Disposing an uncommitted SqlTransaction rolls it back, discarding any history or
                ' link changes already executed.
                doc_Transactions.Dispose()
                MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch ex1 As SqlException
            End Try

        Finally
            ' The connection is closed and disposed whether the save succeeded or failed, so
            ' Connect must open a new one before the next query.
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                    SqlClient.SqlConnection.ClearAllPools()


                End If

            End If
            cn.Dispose()


            cmd.Dispose()

            GC.Collect()


            If Not IsNothing(doc_Transactions) Then
                doc_Transactions.Dispose()
            End If

            GC.Collect()

        End Try

    End Function
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
    End Sub
    ''' <summary>
    ''' Empties every combo box and text box and unchecks every checklist item, without touching the
    ''' grid or the stored doc_ref.
    ''' </summary>
    Public Sub Clear_For_New()
        cmb_blood_group.Text = ""
        cmb_drink_alcohole.Text = ""
        cmb_fractures.Text = ""
        cmb_past_sergury.Text = ""
        cmb_smoking.Text = ""

        txt_chronic_of_drugs.Text = ""
        txt_drugs_allergy.Text = ""
        txt_family_history.Text = ""
        txt_notes.Text = ""

        For I As Integer = 0 To Me.lst_chronic.Items.Count - 1
            Me.lst_chronic.SetItemChecked(I, False)

        Next

    End Sub
    Private Sub Button4_Click_1(sender As Object, e As EventArgs) Handles Button4.Click
        Clear_For_New()
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub
    ''' <summary>
    ''' Reached from both SelectionChanged and CellClick; it clears the fields first, so a row whose
    ''' record cannot be found leaves the form empty instead of keeping the previous values.
    ''' </summary>
    Public Sub Load_patient_History()
        If Loaded Then

            Try
                Clear_For_New()

                If Me.DataGridView1.SelectedRows.Count > 0 Then

                    Dim r = Me.DataGridView1.SelectedRows(0)

                    ' Takes doc_ref and branch_code from the selected row's hidden cells and
                    ' passes them to Load_document.
                    Load_document(r.Cells("doc_ref").Value, r.Cells("branch_code").Value)


                End If


            Catch ex As Exception
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            End Try
        End If

    End Sub
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        Load_patient_History()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' On success, setting DialogResult closes the form when it is shown modally and tells the
        ' caller the history was saved.
        If SaveDocument() Then

            MsgBox("Medical History Updated", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            Me.DialogResult = DialogResult.OK
        End If

    End Sub

    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved

    End Sub
End Class
