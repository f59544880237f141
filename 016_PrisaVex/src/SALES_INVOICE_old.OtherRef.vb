' Extends the sales invoice form with a close action, two settable reference properties and a
' database check on a customer reference. The check asks so_in_header whether any invoice other
' than the one in txt_doc_ref already uses the given reference, so the form's document number
' should be filled in first.
Imports System.Data.SqlClient
Imports GreenTechPrint
Imports System.Math
Imports WIA
Imports GreenTechConnections.ConnectionModule

Imports zatca.GeneralLedger

Imports FendaVex.Zatca
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports GreenTechTaxManager


Partial Public Class SALES_INVOICE_old
    Inherits MyFrmStyle

    Public Property From_Healthy_Doc_Ref As String
    Public Property From_Dental_Appointment_Doc_Ref As String

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns True only when a different invoice already holds this reference; blank input, a
    ''' missing connection or an error all return False.
    ''' </summary>
    Private Function Valid_Other_Ref(other_ref As String) As Boolean

        If String.IsNullOrWhiteSpace(other_ref) Then Return False

        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            If con Is Nothing Then Return False

            Try
                Using cmd As New SqlClient.SqlCommand(
                "
                SELECT 1
                FROM so_in_header
                WHERE cust_ref = @cust_ref
                  AND doc_ref <> @doc_ref
            ", con)

                    ' A value of zero lets the query wait with no time limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@cust_ref", SqlDbType.VarChar).Value = other_ref.Trim()
                    ' Excluding the form's own document stops a saved invoice from matching its
                    ' own row when checked again.
                    cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar).Value = txt_doc_ref.Text.Trim()

                    ' Only existence matters, so reading a single row is enough.
                    Using re As SqlClient.SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
                        Return re.HasRows
                    End Using
                End Using
            Catch ex As Exception
                ' After the message, this False cannot be told apart from a genuine "no other
                ' invoice" result.
                Code.MsgBox("Valid_Other_Ref failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical)
                Return False
            End Try

        End Using

    End Function
End Class
