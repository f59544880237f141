Imports System.Data.SqlClient

Public NotInheritable Partial Class BillPaymentRepository

    Public Function GenerateCreditNote(new_bill_no As Integer, netbill As Double, branch_code As String) As String
        Dim location = "GenerateCreditNote"

        Try
            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Return String.Empty

                Using cmd As New SqlCommand
                    cmd.Connection = con
                    cmd.CommandType = CommandType.Text
                    ' Zero removes the command timeout, so this call waits until the write
                    ' finishes.
                    cmd.CommandTimeout = 0

                    ' An out-of-range CDec conversion or any other failure lands in the catch,
                    ' which returns an empty string.
                    Return GenerateCreditNote(cmd, new_bill_no, CDec(netbill), branch_code)
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox(location & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Draws a credit-note number that is not yet in POS_CN_MASTER and stores it unused against the new
    ''' bill, on the caller's command (and its transaction). "" when no free number was drawn.
    ''' The same numbering as the modern POS return posting.
    ''' </summary>
    Public Shared Function GenerateCreditNote(cmd As SqlCommand, new_bill_no As Integer, amount As Decimal, branch_code As String) As String
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "WITH RandomNumbers (RowNumber, RandomNumber) AS (
    SELECT 1 AS RowNumber, RAND(CHECKSUM(NEWID())) AS RandomNumber
    UNION ALL
    SELECT rn.RowNumber + 1,
           RAND(CHECKSUM(NEWID()))
    FROM RandomNumbers rn
    WHERE rn.RowNumber < 100
)
SELECT TOP (1)
       ROUND(rn.RandomNumber * 10000000000, 0) AS RoundedRandomNumber
FROM RandomNumbers rn
WHERE ROUND(rn.RandomNumber * 10000000000, 0) NOT IN (SELECT cn_no FROM POS_CN_MASTER);"
        Dim cnNoValue = cmd.ExecuteScalar()
        Dim creditNoteNo = If(cnNoValue Is Nothing OrElse Convert.IsDBNull(cnNoValue), "", Convert.ToString(cnNoValue).Trim())
        If creditNoteNo = "" Then Return ""

        cmd.Parameters.Clear()
        cmd.CommandText = "INSERT INTO POS_CN_MASTER (CN_NO, BILL_NO, USED, cn_amt, branch_code)
 VALUES (@cn_no, @bill_no, 'N', @cn_amt, @branch_code);"
        cmd.Parameters.Add("@cn_no", SqlDbType.VarChar, 50).Value = creditNoteNo
        cmd.Parameters.Add("@bill_no", SqlDbType.Int).Value = new_bill_no
        cmd.Parameters.Add("@cn_amt", SqlDbType.Money).Value = amount
        cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = If(branch_code, "")
        cmd.ExecuteNonQuery()
        Return creditNoteNo
    End Function

End Class
