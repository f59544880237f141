' Patient lookup dialog: typing in TXTFIND reruns find(), which queries up to 100 matching
' customers into the shared dset and rebinds DataGridView1. Each selection change or cell click
' clears the last-appointment label, then refills it through SetPatientInfo and Get_Patient_Info,
' with the appointment reference as its text and the branch code as its Tag. Enter, double-click,
' btn_ok and Button1 all end in btn_ok_Click, which stores the first selected row in
' Selected_Customer and closes with OK. Clicking the label closes with OK and OpenMode set to
' LastAppointment, so the caller reads Selected_Customer and OpenMode once the dialog returns.
Imports System.Data.SqlClient
Public Class pop_dental_find_pateint

    Public price_list As String
    Public Backoffice_mode As Boolean = False

    Public Enum OpenMode_Return
        LastAppointment = 0
        Other = 1
    End Enum

    ''' <summary>
    ''' btn_ok_Click never assigns this, so after an ordinary OK the caller sees whatever value
    ''' OpenMode held before; an enum left unset defaults to LastAppointment (0).
    ''' </summary>
    Public Property OpenMode As OpenMode_Return
    ''' <summary>
    ''' Enter confirms the selection and the arrow keys move focus into the grid. Any other key
    ''' sends focus back to the search box, so typing keeps filtering.
    ''' </summary>
    Private Sub Cus_List_Help_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call btn_ok_Click(Me, New System.EventArgs)

            Case Keys.Up, Keys.Down
                DataGridView1.Focus()
            Case Else
                TXTFIND.Focus()
        End Select
    End Sub

    Private Sub Cus_List_Help_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TXTFIND.Text = ""

    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        Call btn_ok_Click(sender, New EventArgs)

    End Sub

    ''' <summary>
    ''' Marking Enter as handled stops the grid from moving to the next row before btn_ok_Click
    ''' reads the selection. Alt+C cancels the dialog.
    ''' </summary>
    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                Call btn_ok_Click(sender, New System.EventArgs)
            Case Keys.Escape
                Call btn_close_Click(sender, New System.EventArgs)
            Case Else

        End Select
        Select Case True
            Case e.Alt

                Select Case e.KeyCode
                    Case Keys.C

                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Case Else
                End Select
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' The customer master form opens modally. Setting TXTFIND refires find() through TextChanged,
    ''' and the loop then needs an exact code match because the LIKE search is loose: searching
    ''' "P12" also returns "P120".
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim fr As New frm_cust_master_dental
        fr.Load_From_Another = True
        fr.ShowDialog()
        If fr.txt_code.Text <> "" Then


            TXTFIND.Text = fr.txt_code.Text


            For Each row As DataGridViewRow In DataGridView1.Rows
                If Convert.ToString(row.Cells("code").Value) = fr.txt_code.Text Then
                    DataGridView1.ClearSelection()
                    row.Selected = True
                    btn_ok_Click(sender, New EventArgs)
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub Cus_List_Help_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        TXTFIND.Focus()
    End Sub

    ''' <summary>
    ''' The same DataSet is reused by every search and stays bound to the grid.
    ''' </summary>
    Public Property dset As DataSet = New DataSet


    Private sql As String
    Sub find()
        Try


            Dim connect As SqlConnection = GetConnection(mod_connecion_string_1.ECRDATABASE)
            ' Each of code, name and mobile is matched as a substring of the typed text, capped at
            ' 100 rows. Price name, account balance and loyalty discount come from correlated
            ' subqueries, so they are NULL when no related row exists.
            sql = "select top(100)  code,name,mobile,price_list,(select name  from  so_sales where price_code=price_list) as price_name,acc_ref,(select balance from acc_master where acc_master.acc_ref=cust_master.acc_ref) as balance " &
                  ",  cust_points as Points,(select isnull(disc_amt,0) from loyalty_master where loyalty_code = cust_master.loyality)  as Discount,birthday" &
                  " from cust_master where code like N'%' + @find + '%' or name like N'%' + @find + '%'" &
                  " or mobile like N'%' + @find + '%' "
            Dim comm As SqlCommand = New SqlCommand(sql, connect)
            comm.Parameters.AddWithValue("@find", TXTFIND.Text)

            ' Clearing before Fill keeps rows from earlier searches from piling up in the
            ' cust_master table.
            dset.Clear()

            Dim customer As SqlDataAdapter = New SqlDataAdapter

            customer.SelectCommand = comm
            customer.Fill(dset, "cust_master")
            DataGridView1.DataMember = "cust_master"
            DataGridView1.DataSource = dset

            connect.Close()
            comm.Dispose()
            connect.Dispose()

            Try
                ' Columns exist only after binding. Any error while setting the width is ignored
                ' so the search still shows its results.
                DataGridView1.Columns("name").Width = 180

            Catch ex As Exception

            End Try

        Catch SQLERRR As SqlException
            MsgBox(SQLERRR.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    Private Sub txtFind_TextChanged(sender As Object, e As EventArgs) Handles TXTFIND.TextChanged
        find()
    End Sub

    Public Property Selected_Customer As DataGridViewRow
    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        ' Errors are skipped here, so a failure while reading the selection just leaves the dialog
        ' open.
        On Error Resume Next
        If DataGridView1.SelectedRows.Count > 0 Then
            Selected_Customer = DataGridView1.SelectedRows(0)
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Close()
    End Sub

    Public Function Get_Patient_Info(pat_code As String) As PatientInformations
        Try
            Dim connect As SqlConnection = GetConnection(mod_connecion_string_1.ECRDATABASE)

            Dim PAT_INFO As PatientInformations = Nothing
            Dim sql As String = "select "
            ' The SELECT has no FROM clause, so it always returns exactly one row. Both subqueries
            ' sort by createdatetime descending to pick the newest appointment, and isnull turns
            ' "no appointment" into 0.
            sql &= "isnull((Select top(1) doc_ref  from cl_appointment_master where patient_code=@pat_code order by createdatetime desc),0) as last_appointment"
            sql &= ",isnull((Select top(1) branch_code  from cl_appointment_master where patient_code=@pat_code order by createdatetime desc),0) as branch_code"
            Dim comm As New SqlCommand(sql, connect)
            ' A Nothing code is sent as an empty string, which matches no patient and yields the 0
            ' defaults.
            comm.Parameters.AddWithValue("@pat_code", If(pat_code, ""))
            Dim dset As New DataSet
            Dim adp As New SqlDataAdapter(comm)
            adp.Fill(dset, "pat")
            connect.Close()
            comm.Dispose()
            connect.Dispose()
            If dset.Tables.Count > 0 Then
                If dset.Tables(0).Rows.Count > 0 Then
                    Dim drw As DataRow = dset.Tables(0).Rows(0)
                    PAT_INFO = New PatientInformations
                    With PAT_INFO
                        .Last_Appointment = drw("last_appointment")
                        .branch_code = drw("branch_code")
                    End With
                End If

            End If
            dset.Dispose()
            Return PAT_INFO
        Catch ex As Exception
            ' After this message the function falls through and returns Nothing.
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    Public Sub Clear_Patient_Info()
        lbl_last_appointment.Text = ""
        lbl_last_appointment.Tag = ""
    End Sub
    ''' <summary>
    ''' The label text carries the appointment reference and its Tag carries the branch code.
    ''' LinkLabel1 later hands both to Re_CheckIn.
    ''' </summary>
    Public Sub SetPatientInfo(pat_code As String)
        Try
            Dim PAT_INFO As PatientInformations = Get_Patient_Info(pat_code)
            lbl_last_appointment.Text = PAT_INFO.Last_Appointment
            lbl_last_appointment.Tag = PAT_INFO.branch_code
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Clearing first means a failed lookup leaves the label empty instead of showing the previous
    ''' patient's appointment.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        Try
            Clear_Patient_Info()
            If DataGridView1.SelectedRows.Count > 0 Then


                Dim pat_code As String = DataGridView1.SelectedRows(0).Cells("code").Value
                Call SetPatientInfo(pat_code)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' "0", meaning no appointment, is not empty, so it still passes this check and closes the
    ''' dialog.
    ''' </summary>
    Private Sub lbl_last_appointment_Click(sender As Object, e As EventArgs) Handles lbl_last_appointment.Click
        If lbl_last_appointment.Text <> "" Then
            Me.OpenMode = OpenMode_Return.LastAppointment
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Both empty and "0" are excluded here, so only a real appointment reference is checked in
        ' again.
        If lbl_last_appointment.Text <> "" AndAlso lbl_last_appointment.Text <> "0" Then

            cl_Appointment.Re_CheckIn(lbl_last_appointment.Text, lbl_last_appointment.Tag)

            MsgBox("Patient Checked In ", "", MsgBoxStyle.OkOnly, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' This repeats the SelectionChanged lookup, so clicking the row that is already selected still
    ''' refreshes the label.
    ''' </summary>
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        Try
            Clear_Patient_Info()
            If DataGridView1.SelectedRows.Count > 0 Then


                Dim pat_code As String = DataGridView1.SelectedRows(0).Cells("code").Value
                Call SetPatientInfo(pat_code)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try


            ' The history form opens non-modally. With no row selected, SelectedRows(0) throws,
            ' and the catch shows the message.
            Dim xfrm As New frm_dental_patient_historical
            xfrm.txt_code.Text = DataGridView1.SelectedRows(0).Cells("code").Value
            xfrm.Load_Patient_Info(xfrm.txt_code.Text)
            xfrm.Show()
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
