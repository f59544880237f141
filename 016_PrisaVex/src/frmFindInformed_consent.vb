' Lets the user find informed-consent documents by customer file number, branch and date range,
' and returns the chosen document reference to the caller. LoadDocs reads the filter controls,
' queries the newest 500 matching rows and binds them to the grid. Get_Customer_Info looks up the
' customer behind the typed code, keeps the row in txt_cust_code.Tag and can refill the name box.
' btnSelect_Click sets SelectedDocRef and closes with OK, while btnCancel_Click closes with
' Cancel. Callers can preset SelectedBranchCode before showing the form to narrow the branch
' filter.
Imports System.Data.SqlClient
Public Class frmFindInformed_consent
    ''' <summary>
    ''' Returns True only when a customer row is found. The LEFT JOIN keeps customers with no
    ''' patient details, and ins_com_id is then null. If several detail rows match, only the first
    ''' is kept.
    ''' </summary>
    Private Function Get_Customer_Info(ByVal codee As String, refill As Boolean) As Boolean
        Dim FN As String = "Get_Customer_Info"
        Try
            ' Cleared first, so a blank code, a missing customer or an error never leaves an
            ' earlier customer's row in the Tag.
            txt_cust_code.Tag = Nothing

            If String.IsNullOrWhiteSpace(codee) Then Return False

            Using conCustomer = GetConnection(60)
                If conCustomer Is Nothing Then Return False

                Using cmd As New SqlCommand("
SELECT
    cm.CODE, cm.NAME, cm.MOBILE, cm.birthday,
    pd.ins_com_id
FROM cust_master cm
LEFT JOIN cl_patient_details pd ON cm.CODE = pd.cust_code
WHERE cm.code = @code;", conCustomer)
                    cmd.CommandTimeout = 120
                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 30).Value = codee.Trim()

                    Dim dt As New DataTable
                    Dim dr As DataRow
                    Using Rdr = cmd.ExecuteReader
                        dt.Load(Rdr)
                    End Using

                    If dt.Rows.Count = 0 Then Return False

                    dr = dt.Rows(0)
                    txt_cust_code.Tag = dr

                    If refill Then txt_cust_name.Text = IsNull(dr("NAME"), "").ToString()

                    Return True
                End Using
            End Using

        Catch ex As Exception
            MsgBox(FN & " failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Public Property SelectedDocRef As String = Nothing
    Public Property SelectedBranchCode As String = Nothing

    Private Sub frmFindInformed_consent_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Defaults the range to the last month up to today, then loads with those filters.
        DateTimePicker1.Value = DateTime.Today.AddMonths(-1)
        DateTimePicker2.Value = DateTime.Today
        LoadDocs()
    End Sub

    Private Sub LoadDocs()
        Dim FN As String = "LoadDocs"
        Try
            Dim fileNo As String = txt_cust_code.Text.Trim()
            Dim fromDt As DateTime = DateTimePicker1.Value.Date
            ' Extends the end to the last tick of the chosen day, so documents at any time that
            ' day still match.
            Dim toDt As DateTime = DateTimePicker2.Value.Date.AddDays(1).AddTicks(-1)

            Using cn = GetConnection(60)
                If cn Is Nothing Then Exit Sub

                Using cmd As New SqlCommand("
SELECT TOP (500)
    doc_ref, branch_code, doc_date, file_no, patient_name, cpr, doctor_name,
    surgical_procedure, invasive_procedure, high_risk_treatment,
    created_time, updated_time
FROM dbo.cl_form_informed_consent
WHERE (@file_no IS NULL OR file_no = @file_no)
  AND (@branch_code IS NULL OR branch_code = @branch_code)
  AND (@from_date IS NULL OR doc_date >= @from_date)
  AND (@to_date   IS NULL OR doc_date <= @to_date)
ORDER BY doc_date DESC;", cn)

                    cmd.CommandTimeout = 120
                    cmd.Parameters.Clear()

                    With cmd.Parameters.Add("@file_no", SqlDbType.VarChar, 30)
                        .Value = If(String.IsNullOrWhiteSpace(fileNo), DBNull.Value, CObj(fileNo))
                    End With

                    ' A preset SelectedBranchCode wins, otherwise Branch_Code is used, and if both
                    ' are blank the branch filter is dropped.
                    Dim branchCodeParam As String =
                        If(String.IsNullOrWhiteSpace(Me.SelectedBranchCode),
                           Branch_Code,
                           Me.SelectedBranchCode.Trim())

                    With cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50)
                        .Value = If(String.IsNullOrWhiteSpace(branchCodeParam), DBNull.Value, CObj(branchCodeParam))
                    End With

                    cmd.Parameters.Add("@from_date", SqlDbType.DateTime).Value = fromDt
                    ' DateTime2 keeps the 23:59:59.9999999 end value exact, while
                    ' SqlDbType.DateTime's roughly 3 ms precision would round it up to the next
                    ' midnight and take in that day's documents.
                    cmd.Parameters.Add("@to_date", SqlDbType.DateTime2).Value = toDt

                    Dim dt As New DataTable()
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using

                    DataGridView1.AutoGenerateColumns = True
                    DataGridView1.DataSource = dt
                    DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    DataGridView1.MultiSelect = False
                End Using
            End Using

        Catch ex As Exception
            MsgBox(FN & " failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs)
        Using OPD As New pop_dental_find_pateint
        OPD.Backoffice_mode = True
        OPD.BringToFront()
        If OPD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The patient finder's chosen code and name are copied in, then Get_Customer_Info
            ' refills the name from the database and the list reloads for that file number.
            txt_cust_code.Text = IsNull(OPD.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = IsNull(OPD.Selected_Customer.Cells("name").Value, "")
            Get_Customer_Info(txt_cust_code.Text, True)
            LoadDocs()
        End If
        End Using
    End Sub
    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        Try
            ' Reset first, so an empty grid or a blank doc_ref returns no stale reference and the
            ' form stays open.
            SelectedDocRef = Nothing

            If DataGridView1.CurrentRow Is Nothing Then Exit Sub
            Dim v = DataGridView1.CurrentRow.Cells("doc_ref").Value
            SelectedDocRef = If(v Is Nothing OrElse v Is DBNull.Value, Nothing, v.ToString())

            If String.IsNullOrWhiteSpace(SelectedDocRef) Then Exit Sub
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MsgBox("btnSelect_Click failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs)
        LoadDocs()
    End Sub

    Private Sub DateTimePicker2_ValueChanged()
        LoadDocs()
    End Sub

    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs)
        LoadDocs()
    End Sub


    ''' <summary>
    ''' Each invalidation of the code box repeats the customer lookup, replacing the Tag row and the
    ''' name text.
    ''' </summary>
    Private Sub txt_cust_code_Invalidated(sender As Object, e As System.Windows.Forms.InvalidateEventArgs) Handles txt_cust_code.Invalidated
        Get_Customer_Info(txt_cust_code.Text, True)
    End Sub
End Class
