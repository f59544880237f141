' Shows the prescription lines of one appointment, chosen by Doc_Ref, in an editable grid, and
' lets the user save them and print them through Crystal Reports. Load_Document fills dst_doc and
' binds the grid to its first table, so edits in the grid land in that table. Typing in the
' barcode or name column opens a popup item filter through CallFilter, and the picked item is
' written into the current row. save_docment replaces all stored lines for Doc_Ref and Branch_code
' with the table's rows, and the save button then reloads. Print_PreScription queries the same
' document again with patient, doctor and company data and shows it in a report viewer.
Imports CrystalDecisions.CrystalReports.Engine

Public Class frm_dental_prescription
    Inherits MyFrmStyle

    ''' <summary>
    ''' Doc_Ref keys the load, save and print queries. Branch_code is used only by the save, so
    ''' loading shows lines of every branch for the appointment.
    ''' </summary>
    Public Property Doc_Ref As String
    Public Property Branch_code As String


    Public Sub Save_Document()
        Try
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Holds the grid's bound table. CallFilter, btn_remove, get_new_tran_id and save_docment all
    ''' read or change Tables(0), so it is only usable after Load_Document has run.
    ''' </summary>
    Public Property dst_doc As DataSet
    Sub Load_Document()

        Dim cnn As SqlClient.SqlConnection = GetConnection(60)
        Try
            ' A fresh DataSet on each load discards unsaved grid edits, for example after the
            ' reload that follows a successful save.
            dst_doc = New DataSet
            ' age is DATEDIFF in years, which counts calendar-year boundaries crossed, so one year
            ' is taken off while this year's birthday is still ahead.
            Dim str As String = "SELECT        cl_prescription_details.doc_ref, cl_prescription_details.branch_code, cl_prescription_details.user_id, cl_prescription_details.doctor_id, cl_prescription_details.item_code, 
                         cl_prescription_details.stampdatetime, cl_prescription_details.trn, cl_prescription_details.barcode, SC_MAST.NAME, cl_prescription_details.note, cl_prescription_details.qty, 
                         cust_master.NAME AS Patient_name,cust_master.code  as patient_code, cust_master.birthday,(SELECT DATEDIFF(year, cust_master.birthday, getdate()) - CASE WHEN DATEADD(year, DATEDIFF(year, cust_master.birthday, getdate()), cust_master.birthday) > getdate() THEN 1 ELSE 0 END) as age 
FROM            cl_prescription_details INNER JOIN
                         SC_MAST ON cl_prescription_details.item_code = SC_MAST.code INNER JOIN
                         cl_appointment_master ON cl_prescription_details.doc_ref = cl_appointment_master.doc_ref INNER JOIN
                         cust_master ON cl_appointment_master.patient_code = cust_master.CODE  where cl_appointment_master.doc_ref=@doc_ref;"
            Dim cmd As New SqlClient.SqlCommand(str, cnn)
            ' If Doc_Ref is Nothing, an empty string is sent instead, so the query simply matches
            ' no rows.
            cmd.Parameters.AddWithValue("@doc_ref", If(Doc_Ref, ""))
            Dim adp As New SqlClient.SqlDataAdapter(cmd)
            adp.Fill(dst_doc)
            DataGridView1.DataSource = dst_doc
            ' DataMember must name the table. Binding to the DataSet alone would not select which
            ' table the grid shows.
            DataGridView1.DataMember = dst_doc.Tables(0).TableName
            cmd.Dispose()
            adp.Dispose()
            ' All columns are hidden first, and then only the four the user edits are shown.
            ' Columns such as trn and item_code stay in the grid because CallFilter and btn_remove
            ' write and read them by name.
            For Each column As DataGridViewColumn In DataGridView1.Columns
                column.Visible = False
            Next
            DataGridView1.Columns("barcode").Visible = True
            DataGridView1.Columns("name").Visible = True
            DataGridView1.Columns("qty").Visible = True
            DataGridView1.Columns("note").Visible = True

            DataGridView1.Columns("qty").Width = 80
            DataGridView1.Columns("barcode").Width = 100
            DataGridView1.Columns("barcode").HeaderText = "Code"

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Finally
            cnn.Close()
            cnn.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Runs on every text change of the barcode or name editing control. It shows a modal item
    ''' picker over the current cell and copies the chosen item into the current row, which also
    ''' updates dst_doc through binding.
    ''' </summary>
    Sub CallFilter()

        Try
            ' 1. Data source
            If ItemMasterList Is Nothing OrElse ItemMasterList.Count = 0 Then
                MsgBox("CallFilter: ItemMasterList is empty.", MsgBoxStyle.Information)
                Exit Sub
            End If

            ' 2. Filter items by current location + price list
            Dim filteredItems As List(Of LanriDex.Inventory.ItemMasterModel) = ItemMasterList.Where(Function(x As LanriDex.Inventory.ItemMasterModel)
                                                                                                                Return x IsNot Nothing AndAlso
                                                                                                                    String.Equals(x.Locn, Default_Location_Code, StringComparison.OrdinalIgnoreCase) AndAlso
                                                                                                                    String.Equals(x.PriceCode, Default_Price_List_code, StringComparison.OrdinalIgnoreCase)
                                                                                                            End Function).ToList()

            If filteredItems Is Nothing OrElse filteredItems.Count = 0 Then
                MsgBox("CallFilter: No items found for current location / price list.", MsgBoxStyle.Information)
                Exit Sub
            End If

            ' 3. Create filter form
            If Filter IsNot Nothing Then Filter.Dispose()
            Filter = New frm_filter()
            Filter.Width = DataGridView1.Width
            Filter.Height = 300
            Filter.Grid.DataSource = filteredItems

            Filter.Filter_Parameters = "( locn='" & Default_Location_Code & "' and price_code = '" & Default_Price_List_code & "')"

            ' 4. Safely get current cell
            If DataGridView1.CurrentCell Is Nothing Then
                MsgBox("CallFilter: No current cell in grid.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' The picker needs a current cell. Without one, the method stops here before the form
            ' is positioned or shown.
            Filter.Selected_cell = DataGridView1.Item(DataGridView1.CurrentCell.ColumnIndex, DataGridView1.CurrentCell.RowIndex)

            ' The cell rectangle is relative to the grid, so the grid's Left and Top are added to
            ' get form coordinates, which are then turned into screen coordinates. For example, a
            ' cell at (50,20) in a grid placed at (10,100) gives (60,120) on the form.
            Dim cellLoc As Point = DataGridView1.GetCellDisplayRectangle(
            DataGridView1.CurrentCell.ColumnIndex,
            DataGridView1.CurrentCell.RowIndex,
            False).Location
            Dim ctlLoc As Point = New Point(cellLoc.X + DataGridView1.Left, cellLoc.Y + DataGridView1.Top)

            Dim screenPoint As Point = Me.PointToScreen(ctlLoc)

            Filter.SetBounds(screenPoint.X, screenPoint.Y, Filter.Width, Filter.Height)

            ' 5. Copy current text from the editing control
            Filter.TextBox1.Text = ctl.Text
            Filter.TextBox1.SelectionStart = Filter.TextBox1.Text.Length
            ' 6. Modal filter
            If Filter.ShowDialog = Windows.Forms.DialogResult.OK Then
                If Filter.Grid.CurrentRow IsNot Nothing Then
                    Dim selectedItem As LanriDex.Inventory.ItemMasterModel =
                    TryCast(Filter.Grid.CurrentRow.DataBoundItem, LanriDex.Inventory.ItemMasterModel)

                    If selectedItem IsNot Nothing Then
                        Dim rowIndex As Integer = DataGridView1.CurrentCell.RowIndex

                        DataGridView1.Item("barcode", rowIndex).Value = selectedItem.Barcode
                        DataGridView1.Item("name", rowIndex).Value = selectedItem.Name
                        DataGridView1.Item("qty", rowIndex).Value = 1
                        DataGridView1.Item("item_code", rowIndex).Value = selectedItem.Code
                        ' An existing row keeps its trn. Only a new row, whose trn reads as 0,
                        ' gets the next number from get_new_tran_id. trn is the key btn_remove
                        ' uses to find the matching DataRow.
                        If mycon.IsNull(DataGridView1.Item("trn", rowIndex).Value, 0) = 0 Then
                            DataGridView1.Item("trn", rowIndex).Value = get_new_tran_id()
                        End If
                        ' The editing control still holds the typed text and would write it back
                        ' when the edit commits. For the barcode or name column, its text is
                        ' therefore replaced with the chosen value.
                        Select Case DataGridView1.CurrentCell.ColumnIndex
                            Case DataGridView1.Columns("barcode").Index
                                ctl.Text = selectedItem.Barcode
                            Case DataGridView1.Columns("name").Index
                                ctl.Text = selectedItem.Name
                            Case Else
                                ' Nothing
                        End Select
                    End If

                Else
                    ' No selection → just restore typed text
                    ctl.Text = Filter.TextBox1.Text
                End If
                ' Enter commits the cell edit with the new text, while Esc on cancel makes the
                ' grid discard the typed text.
                ctl = Nothing
                My.Computer.Keyboard.SendKeys("{ENTER}", True)

            Else
                ' Cancelled: revert
                My.Computer.Keyboard.SendKeys("{ESC}", True)
            End If

        Catch ex As Exception
            MsgBox("CallFilter: " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub
    ''' <summary>
    ''' This is assigned only for the barcode and name columns, so only those columns raise
    ''' TextChanged into CallFilter.
    ''' </summary>
    Private WithEvents m_EditingControl As DataGridViewTextBoxEditingControl
    ''' <summary>
    ''' This is the control that raised the last TextChanged. CallFilter reads and rewrites its
    ''' text.
    ''' </summary>
    Private ctl As DataGridViewTextBoxEditingControl

    Private Sub DataGridView1_EditingControlShowing(
    ByVal sender As Object,
    ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing


        Select Case DataGridView1.CurrentCell.ColumnIndex

            Case DataGridView1.Columns("barcode").Index,
                 DataGridView1.Columns("name").Index
                ' e.Control is assigned straight to the text-box editing control type. This
                ' depends on the barcode and name columns being text-box columns.
                m_EditingControl = e.Control
            Case Else
        End Select

    End Sub
    Private Sub m_EditingControl_LostFocus(sender As Object, e As EventArgs) Handles m_EditingControl.LostFocus
        ' Clearing the WithEvents field detaches both handlers. When the modal filter takes focus,
        ' later text changes, including CallFilter's own ctl.Text assignments, do not start a new
        ' CallFilter.
        m_EditingControl = Nothing
    End Sub
    Private Sub m_EditingControl_TextChanged(sender As Object, e As EventArgs) Handles m_EditingControl.TextChanged
        ' Each keystroke reaches here, so the picker opens as soon as the user starts typing in
        ' the cell.
        ctl = sender
        CallFilter()
    End Sub

    Private Sub frm_dental_prescription_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Document()
        ' IsLoaded is raised only after the grid has been filled.
        IsLoaded = True
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub btn_remove_Click(sender As Object, e As EventArgs) Handles btn_remove.Click
        Dim r As DataGridViewRow
        On Error Resume Next
        If DataGridView1.SelectedCells.Count > 0 Then

            ' The rows are keyed by index, so a row with several selected cells is removed once.
            ' For example, three cells selected in rows 2, 2 and 5 give two entries.
            Dim ht As New Hashtable

            For Each c As DataGridViewCell In DataGridView1.SelectedCells

                If Not ht.ContainsKey(c.RowIndex) Then
                    ht.Add(c.RowIndex, DataGridView1.Rows(c.RowIndex))
                End If
            Next

            If MsgBox("Are you want to remove selected record?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                For Each r In ht.Values
                    ' This finds the bound DataRow by its trn value. Any rows sharing that trn are
                    ' removed together.
                    Dim dr1() As DataRow = dst_doc.Tables(0).Select("trn=" & r.Cells("trn").Value)
                    For Each drs As DataRow In dr1
                        ' Rows.Remove detaches the row instead of marking it Deleted. Since save
                        ' rewrites the table's full contents, a removed line is simply not
                        ' inserted again.
                        dst_doc.Tables(0).Rows.Remove(drs)
                    Next

                    DataGridView1.Rows.Remove(r)

                Next
                DataGridView1.EndEdit()
                ' AcceptChanges commits row states, so the removals leave no Deleted rows behind.
                dst_doc.AcceptChanges()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns the highest trn in dst_doc plus one. For trn values 1, 4 and 2 it returns 5, and for
    ''' an empty table it returns 1.
    ''' </summary>
    Public Function get_new_tran_id() As Integer
        Dim ln As Integer = 0
        For Each rw As DataRow In dst_doc.Tables(0).Rows
            If mycon.IsNull(rw.Item("trn"), 0) > ln Then ln = rw.Item("trn")
        Next
        Return ln + 1
    End Function
    Public Property IsLoaded As Boolean
    Private WithEvents Filter As New frm_filter
    Dim myTrans As SqlClient.SqlTransaction

    ''' <summary>
    ''' Replaces the document's lines: it deletes every stored line for Doc_Ref and Branch_code,
    ''' then inserts one line per table row, all inside one transaction. It returns True only after
    ''' the commit. On any error it shows the message and returns False.
    ''' </summary>
    Function save_docment() As Boolean
        Dim cnn As SqlClient.SqlConnection = GetConnection(60)
        Dim cmd As SqlClient.SqlCommand = cnn.CreateCommand
        Dim sql As String
        Dim rw As DataRow
        With cmd
            .CommandType = CommandType.StoredProcedure
            ' BeginTransaction needs an open connection, and every later command must carry this
            ' transaction.
            myTrans = cnn.BeginTransaction("Save_Prescription")
            .Connection = cnn
            .Transaction = myTrans
            Try

                sql = "delete from  cl_prescription_details where doc_ref=@doc_ref and branch_code=@branch_code"

                .Parameters.Clear()

                ' The command was created as a stored procedure, so it is switched to text before
                ' the delete and before each insert.
                .CommandType = CommandType.Text
                .Parameters.AddWithValue("@doc_ref", Doc_Ref)
                .Parameters.AddWithValue("@branch_code", Branch_code)

                .CommandText = sql
                .ExecuteNonQuery()

                For Each rw In dst_doc.Tables(0).Rows
                    ' Reading fields of a Deleted row throws, so those rows are skipped and stay
                    ' deleted in the database.
                    If rw.RowState = DataRowState.Deleted Then Continue For
                    .Parameters.Clear()
                    sql = "insert into cl_prescription_details (doc_ref, branch_code, user_id, doctor_id, item_code, qty,barcode, note) " &
                        "values (@doc_ref, @branch_code, @user_id, @doctor_id, @item_code, @qty,  @barcode, @note)"

                    .CommandType = CommandType.Text
                    .CommandText = sql

                    .Parameters.AddWithValue("@doc_ref", Doc_Ref)
                    .Parameters.AddWithValue("@branch_code", Branch_code)
                    ' trn and stampdatetime are not inserted. The user comes from usr_id, and
                    ' doctor_id is always stored as 0.
                    .Parameters.AddWithValue("@user_id", usr_id)

                    .Parameters.AddWithValue("@doctor_id", 0)
                    .Parameters.AddWithValue("@item_code", rw("item_code"))
                    .Parameters.AddWithValue("@qty", rw("qty"))
                    .Parameters.AddWithValue("@barcode", rw("barcode"))
                    .Parameters.AddWithValue("@note", rw("note"))

                    .ExecuteNonQuery()
                Next
                myTrans.Commit()

                cmd.Dispose()
                GC.Collect()
                Return True
            Catch ex As Exception
                Try
                    ' Disposing an uncommitted SqlTransaction rolls it back, so the delete and any
                    ' inserts already run are undone together.
                    myTrans.Dispose()
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                    GC.Collect()
                Catch ex2 As SqlClient.SqlException
                    If Not myTrans.Connection Is Nothing Then
                        Console.WriteLine("An exception of type " + ex2.GetType().ToString() + _
                            " was encountered while attempting to roll back the transaction.")

                    End If
                End Try

                Console.WriteLine("An exception of type " + ex.GetType().ToString() + _
                                  "was encountered while inserting the data.")
                Console.WriteLine("Neither record was written to database.")

            Finally
                cnn.Close()
                ' This also runs after a commit, when disposing the transaction no longer changes
                ' the data.
                myTrans.Dispose()
                cnn.Dispose()
                GC.Collect()

            End Try

        End With
    End Function

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            If save_docment() Then
                MsgBox("Saved Document", MsgBoxStyle.Exclamation)
                ' The reload refreshes the grid from the database after the save.
                Load_Document()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub
    ''' <summary>
    ''' Builds a two-table DataSet for the report: the prescription lines with patient, doctor and
    ''' creating user, plus the company record. It then opens a non-modal viewer.
    ''' </summary>
    Public Function Print_PreScription(doc_ref As String)
        Dim cn As SqlClient.SqlConnection = Nothing
        Try

            Dim str As String = "SELECT     SC_MAST.NAME AS item_name, cl_prescription_details.qty, cl_prescription_details.barcode, cl_prescription_details.note, cl_appointment_master.doctor_id, UserMast.User_Name AS created_user, UserMast_1.User_Name AS doctor_name, 
                  cl_appointment_master.doc_ref, cl_appointment_master.branch_code, cl_appointment_master.patient_code, cust_master.NAME AS patient_name, cust_master.MOBILE, cust_master.TEL, cust_master.ADDRESS, cust_master.DESG, 
                  cust_master.EMAIL, cust_master.gender, cl_appointment_master.patient_age, cl_appointment_master.patient_birth_date, cl_appointment_master.doc_date, cl_appointment_master.app_time, cl_appointment_master.status, 
                  cl_appointment_master.createdatetime, cl_appointment_master.checked_in, cl_appointment_master.dr_checked_in, cl_appointment_master.inv_doc_ref, cl_appointment_master.dr_checked_out, cl_appointment_master.app_date, 
                  cl_appointment_master.ins_com_id, SC_MAST.ar_descr
FROM        cl_appointment_master INNER JOIN
                  cl_prescription_details ON cl_appointment_master.doc_ref = cl_prescription_details.doc_ref INNER JOIN
                  SC_MAST ON cl_prescription_details.item_code = SC_MAST.code INNER JOIN
                  UserMast ON cl_prescription_details.user_id = UserMast.User_Id INNER JOIN
                  UserMast AS UserMast_1 ON cl_appointment_master.doctor_id = UserMast_1.User_Id INNER JOIN
                  cust_master ON cl_appointment_master.patient_code = cust_master.CODE"

            str &= " where cl_appointment_master.doc_ref=@doc_ref"

            cn = GetConnection(60)
            Dim ds1 As New DataSet
            Dim da1 As SqlClient.SqlDataAdapter
            Dim cm As New SqlClient.SqlCommand(str, cn)
            cm.Parameters.AddWithValue("@doc_ref", If(doc_ref, ""))
            da1 = New SqlClient.SqlDataAdapter(cm)


            ' The table names given to Fill are the names the report's SetDataSource matches
            ' tables by.
            da1.Fill(ds1, "cl_prescription_details")
            cm = New SqlClient.SqlCommand("Select * from company_master", cn)
            cm.CommandType = CommandType.Text


            da1 = New SqlClient.SqlDataAdapter(cm)

            da1.Fill(ds1, "COMPANY_MASTER")


            Dim rpt As New ReportDocument
            Dim rpt_pth As String




            ' Language id 1 loads the English report file, and any other id loads the Arabic one.
            ' In both cases, if the file is missing from Report_Path, the built-in English report
            ' class is used instead.
            If Not default_language_master_id = 1 Then

                rpt_pth = mycon.con().Report_Path & "\rpt_prescription_ar.rpt"

                If Not System.IO.File.Exists(rpt_pth) Then
                    rpt = New rpt_prescription_en
                Else

                    rpt.Load(rpt_pth)
                End If
            Else
                rpt_pth = mycon.con().Report_Path & "\rpt_prescription_en.rpt"

                If Not System.IO.File.Exists(rpt_pth) Then
                    rpt = New rpt_prescription_en
                Else

                    rpt.Load(rpt_pth)
                End If
            End If

            Dim f As New frmReports_Viewer

            f.CrystalReportViewer1.ReportSource = rpt
            ' The data is attached before Show, so the viewer renders with the filled tables.
            rpt.SetDataSource(ds1)
            f.Show()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Finally
            ' Only the connection is disposed here. The report and viewer stay alive for the shown
            ' window.
            If cn IsNot Nothing Then cn.Dispose()
        End Try
    End Function

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Try
            ' Print_PreScription catches and reports its own errors. This handler swallows
            ' anything else.
            Print_PreScription(Doc_Ref)
        Catch ex As Exception

        End Try

    End Sub
End Class
