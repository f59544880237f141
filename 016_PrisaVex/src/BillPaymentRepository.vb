' Builds a connection and command, then hands the credit-note number draw to the modern POS return
' posting service, returning "" when no connection is available or any exception occurs. The
' shared overload runs on a caller's command, so callers can share its transaction.
Imports System.Data.SqlClient

Public NotInheritable Partial Class BillPaymentRepository

    Public Function GenerateCreditNote(new_bill_no As Integer, netbill As Double, branch_code As String) As String
        Dim location = "GenerateCreditNote"

        Try
            Using con As SqlConnection = Code.GetConnection(60)
                ' A missing connection returns "" without showing any message.
                If con Is Nothing Then Return String.Empty

                Using cmd As New SqlCommand
                    cmd.Connection = con
                    cmd.CommandType = CommandType.Text
                    ' A timeout of zero makes ADO.NET wait with no time limit.
                    cmd.CommandTimeout = 0

                    ' CDec turns the Double amount into a Decimal for the shared overload.
                    Return GenerateCreditNote(cmd, new_bill_no, CDec(netbill), branch_code)
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox(location & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Draws a credit-note number on the caller's command (and its transaction): the modern POS
    ''' return posting's numbering. "" when no free number was drawn.
    ''' </summary>
    Public Shared Function GenerateCreditNote(cmd As SqlCommand, new_bill_no As Integer, amount As Decimal, branch_code As String) As String
        Return NewPOSScreen.CashMainModern.Processing.ModernPosReturnPostingService.GenerateCreditNote(cmd, new_bill_no, amount, branch_code)
    End Function

End Class
