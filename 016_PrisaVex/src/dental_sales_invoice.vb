''' <summary>
''' The clinic's sales invoice that the dental appointment, invoice list and patient history
''' screens open for one appointment: the optical/clinic sales invoice (sales_invoice_optical, doc
''' type IN) opened on Selected_Doc_ref when the appointment already has one, and, once saved,
''' written back to the appointment as its invoice (cl_appointment_master.inv_doc_ref), as the
''' older invoice screens did.
''' </summary>
Public Class dental_sales_invoice
    Inherits sales_invoice_optical

    Public Property From_Dental_Appointment_Doc_Ref As String
    Public Property Selected_Doc_ref As String = ""

    Private Sub dental_sales_invoice_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Selected_Doc_ref <> "" Then load_document(Selected_Doc_ref)
    End Sub

    ''' <summary>
    ''' Runs after the invoice's own save handler; links only an invoice that was stored.
    ''' </summary>
    Private Sub Link_Appointment(sender As Object, e As EventArgs) Handles Button10.Click
        If mycon.IsNull(From_Dental_Appointment_Doc_Ref, "") = "" OrElse txt_doc_ref.Text = "" Then Exit Sub
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using cmd As New SqlClient.SqlCommand("update cl_appointment_master set inv_doc_ref=@doc_ref where doc_ref=@appointment_doc_ref and branch_code=@branch_code and exists (select 1 from SO_IN_HEADER where doc_ref=@doc_ref and doc_type='IN');", con)
                    cmd.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
                    cmd.Parameters.AddWithValue("@appointment_doc_ref", From_Dental_Appointment_Doc_Ref)
                    cmd.Parameters.AddWithValue("@branch_code", mycon.IsNull(Branch_Code, ""))
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
