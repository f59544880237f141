' Saves an optical lens project, with its per-eye prescription values, checked treatments and
' add-ons, into the g_projects, g_lens_treatment and g_lens_add tables. The first
' Save_Optical_project overload owns the connection and transaction. It hands a command bound to
' them to the second overload, which does all the SQL work on that one command. The second
' overload generates a document reference when none is given, upserts the header row keyed by
' doc_ref and branch_code, then replaces the child rows by deleting and reinserting them. The
' DocumentStatus it returns decides whether the first overload commits or rolls back.
Imports System.Data.SqlClient

Public Class cls_optical_project
    Inherits Max_documents

    ''' <summary>
    ''' Document type key passed to Code.Auto_Generate when a project arrives without a doc_ref;
    ''' changing it changes what is passed to the generator for every new project.
    ''' </summary>
    Public Property doc_type As String = "GPROJ"

    ''' <summary>
    ''' Opens its own connection and a single transaction, and passes the command to the overload
    ''' below so that every statement runs inside that transaction. The commit happens only if the
    ''' overload returns a True Status; otherwise the transaction is rolled back.
    ''' </summary>
    Public Function Save_Optical_project(ByVal doc_ref As String, ByVal other_ref As String, ByVal branch_code As String, ByVal DOC_DATE As String, ByVal cust_code As String, ByVal Process As String, ByVal lens_group As String, ByVal exepdite As String, ByVal lens_type_r As String, ByVal lens_type_r_item_code As String, ByVal lens_type_l As String, ByVal lens_type_l_item_code As String, ByVal Color As String, ByVal perc As String, ByVal spher_l As String, ByVal spher_r As String, ByVal cyl_l As String, ByVal cyl_r As String, ByVal axis_l As String, ByVal axis_r As String, ByVal add_l As String, ByVal add_r As String, ByVal dia_l As String, ByVal dia_r As String, ByVal far_pd_l As String, ByVal far_pd_r As String, ByVal near_pd_l As String, ByVal near_pd_r As String, ByVal prism_in_l As String, ByVal prism_in_r As String, ByVal prism_up_l As String, ByVal prism_up_r As String, ByVal decnt_l As String, ByVal decnt_r As String, ByVal pat_name As String, ByVal chk_treat As CheckedListBox.CheckedItemCollection, ByVal chk_addons As CheckedListBox.CheckedItemCollection) As DocumentStatus
        ' Everything below shares this one connection. The transaction must exist before the
        ' command is handed on, so that reference generation, the header upsert and the child-row
        ' rewrites all fall inside it.
        Using con = Code.GetConnection(60)
            Dim cmd As SqlCommand = con.CreateCommand()
            Dim myTrans As SqlTransaction = con.BeginTransaction("GProject")
            cmd.Connection = con
            cmd.Transaction = myTrans
            Try
                Dim ret = Save_Optical_project(cmd, doc_ref, other_ref, branch_code, DOC_DATE, cust_code, Process, lens_group, exepdite, lens_type_r, lens_type_r_item_code, lens_type_l, lens_type_l_item_code, Color, perc, spher_l, spher_r, cyl_l, cyl_r, axis_l, axis_r, add_l, add_r, dia_l, dia_r, far_pd_l, far_pd_r, near_pd_l, near_pd_r, prism_in_l, prism_in_r, prism_up_l, prism_up_r, decnt_l, decnt_r, pat_name, chk_treat, chk_addons)
                If ret.Status Then myTrans.Commit() Else myTrans.Rollback()
                Return ret
            Catch ex As Exception
                Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                ' The rollback has its own handler so that a failure while rolling back is
                ' reported in a message box instead of escaping this function.
                Try
                    myTrans.Rollback()
                Catch ex2 As Exception
                    Code.MsgBox(ex2.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End Try
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Does the database work on a command supplied by the caller, which must already carry an open
    ''' connection and, for all the statements to succeed or fail together, a transaction. The Using
    ''' block disposes that command when done, so the caller cannot reuse it afterwards. On success
    ''' it returns Status True and the final doc_ref.
    ''' </summary>
    Public Function Save_Optical_project(ByVal cmd As SqlCommand, ByVal doc_ref As String, ByVal other_ref As String, ByVal branch_code As String, ByVal DOC_DATE As String, ByVal cust_code As String, ByVal Process As String, ByVal lens_group As String, ByVal exepdite As String, ByVal lens_type_r As String, ByVal lens_type_r_item_code As String, ByVal lens_type_l As String, ByVal lens_type_l_item_code As String, ByVal Color As String, ByVal perc As String, ByVal spher_l As String, ByVal spher_r As String, ByVal cyl_l As String, ByVal cyl_r As String, ByVal axis_l As String, ByVal axis_r As String, ByVal add_l As String, ByVal add_r As String, ByVal dia_l As String, ByVal dia_r As String, ByVal far_pd_l As String, ByVal far_pd_r As String, ByVal near_pd_l As String, ByVal near_pd_r As String, ByVal prism_in_l As String, ByVal prism_in_r As String, ByVal prism_up_l As String, ByVal prism_up_r As String, ByVal decnt_l As String, ByVal decnt_r As String, ByVal pat_name As String, ByVal chk_treat As CheckedListBox.CheckedItemCollection, ByVal chk_addons As CheckedListBox.CheckedItemCollection) As DocumentStatus
        Using cmd
            Try
                Dim ds As New DocumentStatus

                ' An empty doc_ref means a new project. The reference is generated through the
                ' same command, so it is part of the caller's transaction, and the generated value
                ' is used for the header, every child row and the returned Doc_Ref.
                If doc_ref = "" Then doc_ref = Code.Auto_Generate(cmd, doc_type)
                Dim sql As String

                ' Upsert in one batch: @counter holds how many header rows already share this
                ' doc_ref and branch_code. On a first save it is 0 and the INSERT branch runs; on
                ' a resave it is 1 and the UPDATE branch runs instead.
                sql = "declare @counter int ; set @counter = (select count(*) from g_projects where doc_ref=@doc_ref and branch_code=@branch_code);"
                sql += "if @counter = 0  begin INSERT INTO g_projects (pat_name, status, other_ref,branch_code,   doc_ref, doc_date, cust_code, process, lens_group, exepdite, lens_type_r, lens_type_l, color, perc, spher_l, spher_r, cyl_l, cyl_r, axis_l, axis_r, add_l, add_r, dia_l, dia_r, far_pd_l, far_pd_r, near_pd_l, near_pd_r, prism_in_l, prism_in_r, prism_up_l, prism_up_r, decnt_l, decnt_r,lens_type_r_item_code,lens_type_l_item_code) "
                sql += "VALUES (@pat_name,@status, @other_ref,  @branch_code,  @doc_ref, @doc_date, @cust_code, @process, @lens_group, @exepdite, @lens_type_r, @lens_type_l, @color, @perc, @spher_l, @spher_r, @cyl_l, @cyl_r, @axis_l, @axis_r, @add_l, @add_r, @dia_l, @dia_r, @far_pd_l, @far_pd_r, @near_pd_l, @near_pd_r, @prism_in_l, @prism_in_r, @prism_up_l, @prism_up_r, @decnt_l, @decnt_r,@lens_type_r_item_code,@lens_type_l_item_code) end ;"

                ' The UPDATE rewrites every field except doc_ref and branch_code, which are the
                ' match keys, and status. A resave therefore keeps whatever status the row already
                ' has.
                sql += "if @counter > 0  begin  UPDATE g_projects SET  pat_name=@pat_name,   other_ref=@other_ref,doc_date=@doc_date, cust_code=@cust_code, process=@process, lens_group=@lens_group, exepdite=@exepdite, lens_type_r=@lens_type_r, lens_type_l=@lens_type_l, color=@color, perc=@perc, spher_l=@spher_l, spher_r=@spher_r, cyl_l=@cyl_l, cyl_r=@cyl_r, axis_l=@axis_l, axis_r=@axis_r, add_l=@add_l, add_r=@add_r, dia_l=@dia_l, dia_r=@dia_r, far_pd_l=@far_pd_l, far_pd_r=@far_pd_r, near_pd_l=@near_pd_l, near_pd_r=@near_pd_r, prism_in_l=@prism_in_l, prism_in_r=@prism_in_r, prism_up_l=@prism_up_l, prism_up_r=@prism_up_r, decnt_l=@decnt_l, decnt_r=@decnt_r,lens_type_r_item_code=@lens_type_r_item_code,lens_type_l_item_code=@lens_type_l_item_code  Where      doc_ref = @DOC_REF  and branch_code=@branch_code end ; "




                ' Cleared so that no parameter left on the shared command by earlier use collides
                ' with the names added here.
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = System.Data.CommandType.Text

                cmd.Parameters.AddWithValue("@other_ref", other_ref)
                cmd.Parameters.AddWithValue("@branch_code", branch_code)
                cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                cmd.Parameters.AddWithValue("@DOC_DATE", DOC_DATE)
                cmd.Parameters.AddWithValue("@cust_code", cust_code)
                cmd.Parameters.AddWithValue("@Process", Process)
                cmd.Parameters.AddWithValue("@lens_group", lens_group)
                cmd.Parameters.AddWithValue("@exepdite", exepdite)
                cmd.Parameters.AddWithValue("@lens_type_r", lens_type_r)
                cmd.Parameters.AddWithValue("@lens_type_r_item_code", lens_type_r_item_code)
                cmd.Parameters.AddWithValue("@lens_type_l", lens_type_l)
                cmd.Parameters.AddWithValue("@lens_type_l_item_code", lens_type_l_item_code)
                ' Without a color, the tint percentage is not kept. For example, Color "" with
                ' perc "50" stores an empty color and a NULL perc, and on a resave overwrites any
                ' earlier percentage with NULL.
                If Color = "" Then
                    cmd.Parameters.AddWithValue("@Color", "")
                    cmd.Parameters.AddWithValue("@perc", DBNull.Value)
                Else
                    cmd.Parameters.AddWithValue("@Color", Color)
                    cmd.Parameters.AddWithValue("@perc", perc)
                End If
                cmd.Parameters.AddWithValue("@spher_l", spher_l)
                cmd.Parameters.AddWithValue("@spher_r", spher_r)

                cmd.Parameters.AddWithValue("@cyl_l", cyl_l)
                cmd.Parameters.AddWithValue("@cyl_r", cyl_r)

                cmd.Parameters.AddWithValue("@axis_l", axis_l)
                cmd.Parameters.AddWithValue("@axis_r", axis_r)
                cmd.Parameters.AddWithValue("@add_l", add_l)
                cmd.Parameters.AddWithValue("@add_r", add_r)
                cmd.Parameters.AddWithValue("@dia_l", dia_l)
                cmd.Parameters.AddWithValue("@dia_r", dia_r)

                cmd.Parameters.AddWithValue("@far_pd_l", far_pd_l)
                cmd.Parameters.AddWithValue("@far_pd_r", far_pd_r)
                cmd.Parameters.AddWithValue("@near_pd_l", near_pd_l)
                cmd.Parameters.AddWithValue("@near_pd_r", near_pd_r)

                ' Unlike the other prescription fields, which are sent exactly as given, the prism
                ' and decentration values go through mycon.IsNull with 0 as the fallback argument.
                cmd.Parameters.AddWithValue("@prism_in_l", mycon.IsNull(prism_in_l, 0))
                cmd.Parameters.AddWithValue("@prism_in_r", mycon.IsNull(prism_in_r, 0))
                cmd.Parameters.AddWithValue("@prism_up_l", mycon.IsNull(prism_up_l, 0))
                cmd.Parameters.AddWithValue("@prism_up_r", mycon.IsNull(prism_up_r, 0))
                cmd.Parameters.AddWithValue("@decnt_l", mycon.IsNull(decnt_l, 0))
                cmd.Parameters.AddWithValue("@decnt_r", mycon.IsNull(decnt_r, 0))
                ' Only the INSERT branch reads @status, so a new project starts as P.
                cmd.Parameters.AddWithValue("@status", "P")
                cmd.Parameters.AddWithValue("@pat_name", pat_name)



                ' Runs the whole upsert batch; any SQL error here jumps to the Catch below,
                ' skipping the child-row steps.
                cmd.ExecuteNonQuery()
                sql = Nothing


                ' Delete  treament and add order
                cmd.Parameters.Clear()
                ' Child rows are replaced rather than merged, because both lists are deleted
                ' first. An item unchecked since the last save disappears, and a Nothing
                ' collection below leaves that list empty.
                cmd.CommandText = "delete from g_lens_treatment where doc_ref=@doc_ref and branch_code=@branch_code;delete g_lens_add where doc_ref=@doc_ref and branch_code=@branch_code ;"
                cmd.CommandType = System.Data.CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@branch_code", branch_code)

                cmd.ExecuteNonQuery()


                ''=========================insert into treatment  order ========================
                If Not IsNothing(chk_treat) Then
                    ' Each checked treatment item must be a String, or the loop throws
                    ' InvalidCastException. Parameters are rebuilt on every pass because the
                    ' single command is reused for each insert.
                    For Each itmChecked As String In chk_treat
                        sql = "insert into g_lens_treatment (doc_ref, lens_treatment, branch_code) values (@doc_ref, @lens_treatment, @branch_code) ;"
                        cmd.Parameters.Clear()
                        cmd.CommandText = sql
                        cmd.CommandType = System.Data.CommandType.Text
                        cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                        cmd.Parameters.AddWithValue("@lens_treatment", itmChecked)
                        cmd.Parameters.AddWithValue("@branch_code", branch_code)

                        cmd.ExecuteNonQuery()
                    Next
                End If
                ''=========================insert into add order ========================
                If Not IsNothing(chk_addons) Then
                    ' Add-on items must be DataRowView rows with name and item_code columns; those
                    ' two values are copied into the addons and item_code columns of g_lens_add.
                    For Each itm As DataRowView In chk_addons
                        sql = "insert into g_lens_add (doc_ref, addons, branch_code,item_code) values (@doc_ref, @addons, @branch_code,@item_code) ;"
                        cmd.Parameters.Clear()
                        cmd.CommandText = sql
                        cmd.CommandType = System.Data.CommandType.Text
                        cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                        cmd.Parameters.AddWithValue("@addons", itm("name"))
                        cmd.Parameters.AddWithValue("@item_code", itm("item_code"))
                        cmd.Parameters.AddWithValue("@branch_code", branch_code)

                        cmd.ExecuteNonQuery()
                    Next
                End If

                ' Success is reported only after every statement has run, and the commit decision
                ' rests with the caller.
                ds.Doc_Ref = doc_ref
                ds.Status = True
                Return ds
            Catch ex As Exception
                ' Errors are shown here and not rethrown, so the calling overload's own Catch
                ' never sees them.
                Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Try

                Catch ex2 As Exception
                    Code.MsgBox(ex2.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End Try
            End Try
        End Using
    End Function
End Class
