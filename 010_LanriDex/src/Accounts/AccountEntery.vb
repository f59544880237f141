Namespace Accounts
    ''' <summary>
    ''' One journal line. A positive amt is a debit and a negative amt is a credit. The save takes
    ''' user, currency and rate from its own arguments, not from user_id, curr_code or rate here.
    ''' </summary>
    Public Class AccountEntery

        Public Sub New()
        End Sub

        Public Property tran_ref As Integer
        Public Property tran_id As Integer
        Public Property user_id As String
        Public Property curr_code As String
        Public Property rate As Double
        Public Property amt As Decimal
        Public Property acc_ref As String
        Public Property descr As String

    End Class
End Namespace
