' Lists open sales invoices together with the appointment each came from, optionally for one
' doctor, and opens the dental invoice form to pay the selected one. Load_invoices runs when the
' form loads and again after every pay attempt, so the list reflects whatever the payment dialog
' changed. Payinvoice takes the first selected row, prefills the invoice form with the invoice
' reference, appointment reference and patient code, and locks some of its controls before showing
' it modally.
Imports System.Data.SqlClient
Public Class frm_invoices

    ''' <summary>
    ''' Nothing means no doctor filter; any other value, even an empty string, adds one, and it must
    ''' be set before the form loads.
    ''' </summary>
    Public Property Doctor_ID As String = Nothing

    Public Sub Load_invoices()
        Dim cn As SqlClient.SqlConnection = GetConnection(60)

        Try
            ' The inner join drops invoices that no appointment points to through inv_doc_ref, and
            ' a null status counts as open ('O').
            Dim sql = "SELECT SO_IN_HEADER.DOC_REF as invoice_ref,SO_IN_HEADER.doc_date as invoice_date," &
                "SO_IN_HEADER.CUST_CODE as patient_code,SO_IN_HEADER.CUST_NAME as patient_name,SO_IN_HEADER.MOBILE as patient_Mobile," &
                "cl_appointment_master.doc_ref as app_ref FROM     dbo.SO_IN_HEADER INNER JOIN cl_appointment_master ON SO_IN_HEADER.DOC_REF = cl_appointment_master.inv_doc_ref" &
                "  where isnull(SO_IN_HEADER.status,'O') = 'O' "
            If Not IsNothing(Doctor_ID) Then
                sql &= " and cl_appointment_master.doctor_id=@doctor_id"
            End If


            Dim cmd As New SqlCommand(sql, cn)
            If Not IsNothing(Doctor_ID) Then
                cmd.Parameters.AddWithValue("@doctor_id", Doctor_ID)
            End If
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds)
            ' Fill names its table "Table", so DataMember is read back from the filled table
            ' rather than hard-coded.
            DataGridView1.DataSource = ds
            DataGridView1.DataMember = ds.Tables(0).TableName
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            ' Closing in Finally releases the connection even when the query or binding throws.
            cn.Close()
            cn.Dispose()
        End Try
    End Sub

    Private Sub frm_invoices_Load(sender As Object, e As EventArgs) Handles Me.Load
        Load_invoices()
    End Sub

    Public Sub Payinvoice()
        Try
            ' With no row selected nothing opens, but the click handlers still reload the list.
            If DataGridView1.SelectedRows.Count > 0 Then

                Dim row As DataGridViewRow = DataGridView1.SelectedRows(0)
                Dim invoice_ref As String = mycon.IsNull(row.Cells("invoice_ref").Value, "")
                Dim FORM As New dental_sales_invoice()

                ' The appointment reference both links the invoice form to its appointment and is
                ' shown, locked, in txt_lpo.
                FORM.From_Dental_Appointment_Doc_Ref = mycon.IsNull(row.Cells("app_ref").Value, "")
                FORM.Button16.Enabled = False
                FORM.Button1.Enabled = False
                FORM.Button9.Enabled = False
                FORM.Selected_Doc_ref = invoice_ref
                FORM.txt_lpo.Text = mycon.IsNull(row.Cells("app_ref").Value, "")
                FORM.txt_lpo.Enabled = False
                FORM.txt_cust_code.Text = mycon.IsNull(row.Cells("patient_code").Value, "")
                FORM.Get_Customer_Info(CStr(mycon.IsNull(row.Cells("patient_code").Value, "")), True)
                ' ShowDialog blocks until the invoice form closes, so the caller's reload sees its
                ' result.
                FORM.ShowDialog()

            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Payinvoice()
        Load_invoices()
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Payinvoice()
        Load_invoices()
    End Sub
End Class
