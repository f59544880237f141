' Records one tender against a bill's payment session by converting the tendered amount to local
' currency at the given rate, crediting no more than is still due and reporting any change.
' ApplyPayment is the entry point. It validates the input, can look up the payment method's pay
' type and account through the supplied SQL connection, appends a PaymentDetail to the session and
' returns a copy of all lines. The session carries state between calls, so successive tenders for
' one bill must reuse the same PaymentSession. The lookups run only when a connection is passed.
Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Public NotInheritable Class PosPaymentEngine

    ''' <summary>
    ''' Amt is turned into local currency as Amt / Rate, and Amtp is compared against local-currency
    ''' totals. Mode is matched against payment_method codes and loyalty method codes.
    ''' </summary>
    Public NotInheritable Class PaymentInput
        Public Property Amt As Decimal
        Public Property Amtp As Decimal
        Public Property Mode As String
        Public Property Rate As Decimal                ' > 0
        Public Property BillNo As Integer

        Public Property CardNo As String
        Public Property SelectedVoucherDocRef As String

        Public Property CurrCode As String
        Public Property CurrRate As Decimal?

        Public Property AccRef As String
        Public Property AccType As String

        Public Property PosId As String
        Public Property Loyality As String
        Public Property CustId As String

        Public Property PaymentType As String
        Public Property OtherBalance As Decimal
        Public Property BranchCode As String
    End Class

    Public NotInheritable Class PaymentResult
        Public Property Msg As String
        Public Property PayBal As Decimal
        Public Property Details As List(Of PaymentDetail)
    End Class

    ''' <summary>
    ''' Holds the lines of one bill across calls. BillNo 0 means the session is not yet bound, and
    ''' the first ApplyPayment binds it.
    ''' </summary>
    Public NotInheritable Class PaymentSession
        Public Property BillNo As Integer
        Public Property Lines As New List(Of PaymentDetail)

        ''' <summary>
        ''' Sums LcAmt, which is the full converted tender of each line rather than the capped
        ''' PaymentGiven, so an overpaying line counts in full and later tenders see the bill as
        ''' settled.
        ''' </summary>
        Public Function TotalPaidLc() As Decimal
            Dim sum As Decimal = 0D
            For Each d In Lines
                sum += CDec(d.LcAmt)
            Next
            Return sum
        End Function
    End Class

    ''' <summary>
    ''' Returns False without throwing for a missing input, a bill number that differs from the
    ''' session's, or a non-positive Rate or Amt. Any exception is logged and rethrown wrapped in
    ''' InvalidOperationException.
    ''' </summary>
    Public Shared Function ApplyPayment(input As PaymentInput, session As PaymentSession, ByRef result As PaymentResult, Optional extConn As SqlClient.SqlConnection = Nothing) As Boolean
        Dim methodName As String = "ApplyPayment"

        ' result is replaced before any check, so the caller gets a fresh result even on the False
        ' paths.
        result = New PaymentResult With {.Msg = "", .PayBal = 0D, .Details = New List(Of PaymentDetail)()}

        Try
            If input Is Nothing Then Return False
            ' A session created here is local to this call, so the new line reaches the caller
            ' only through result.Details.
            If session Is Nothing Then session = New PaymentSession()
            If session.BillNo = 0 Then session.BillNo = input.BillNo
            If session.BillNo <> input.BillNo Then Return False

            If input.Rate <= 0D Then Return False
            If input.Amt <= 0D Then Return False

            Dim alreadyPaidLc As Decimal = session.TotalPaidLc()
            ' Once the bill is covered, no line is added, PayBal stays 0 and Details stays empty.
            If alreadyPaidLc >= input.Amtp Then
                result.Msg = "F"
                Return True
            End If
            ' For example, Amt 50 at Rate 2 gives LcAmt 25.
            Dim LcAmt As Decimal = Round3(input.Amt / input.Rate)

            Dim paymentCode As String = ""

            ' PaymentType O maps to code C and P maps to code O, while any other value leaves the
            ' code empty. Only code O triggers the method lookup, so saleType otherwise stays
            ' Nothing.
            If String.Equals(input.PaymentType, "O", StringComparison.OrdinalIgnoreCase) Then paymentCode = "C"
            If String.Equals(input.PaymentType, "P", StringComparison.OrdinalIgnoreCase) Then paymentCode = "O"
            Dim saleType As String = Nothing
            Dim accRef As String = input.AccRef
            If String.Equals(paymentCode, "O", StringComparison.OrdinalIgnoreCase) Then
                ResolvePaymentMethod(input.Mode, input.CardNo, saleType, accRef, extConn)
            End If

            Dim custPoints As Decimal = CalcCustomerPoints(input.Loyality, input.Mode, input.PaymentType, LcAmt, input.Amtp, alreadyPaidLc, extConn)

            Dim toSaveFC As Decimal
            Dim balance As Decimal = 0D
            Dim displayMsg As String

            ' A tender below the remaining due is credited in full with Msg NO. Otherwise only the
            ' remainder is credited and the excess becomes the balance. For example, due 100,
            ' already paid 30 and a tender of 120 give PaymentGiven 70, balance 50 and Msg F.
            If alreadyPaidLc + LcAmt < input.Amtp Then
                toSaveFC = LcAmt
                displayMsg = "NO"
            Else
                Dim given As Decimal = input.Amtp - alreadyPaidLc
                If given < 0D Then given = 0D
                toSaveFC = given
                balance = LcAmt - given
                displayMsg = "F"
            End If


            ' Amounts are rounded to three places and stored as Double. A loyalty-discount pay
            ' type is stored as cust_points.
            Dim pd = New PaymentDetail With {
            .BillNo = input.BillNo,
            .PayMode = input.Mode,
            .PAYMODETYPE = paymentCode,
            .CardNo = input.CardNo,
            .PayType = If(String.Equals(saleType, "LOYAL CUSTOMER DISCOUNT", StringComparison.OrdinalIgnoreCase), "cust_points", saleType),
            .PaymentName = input.Mode,
            .FcAmt = CDbl(Round3(input.Amt)),
            .LcAmt = CDbl(Round3(LcAmt)),
            .PaymentGiven = CDbl(Round3(toSaveFC)),
            .OtherBalance = CDbl(Round3(input.OtherBalance)),
            .Rate = CDbl(Round3(input.Rate))
        }

            session.Lines.Add(pd)

            result.Msg = displayMsg
            result.PayBal = Round3(balance)
            ' Details is a new list, so adding or removing entries in it leaves session.Lines
            ' unchanged.
            result.Details = New List(Of PaymentDetail)(session.Lines)

            Return True

        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message(methodName & ": " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.FullName)
            Throw New InvalidOperationException(methodName & ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Without a connection, the ByRef outputs keep the values the caller passed in.
    ''' </summary>
    Private Shared Sub ResolvePaymentMethod(
    mode As String,
    cardNo As String,
    ByRef payTypeOut As String,
    ByRef accRefOut As String,
    Optional conn As SqlClient.SqlConnection = Nothing)

        Dim methodName As String = "ResolvePaymentMethod"

        Try
            If conn IsNot Nothing Then
                ResolvePaymentMethodCore(conn, mode, cardNo, payTypeOut, accRefOut)
                Return
            End If

        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message(
            methodName & ": " & ex.Message,
            EventLogEntryType.Error,
            System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.FullName)

            Throw New InvalidOperationException(methodName & ": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads pay_type and acc_ref for the mode from payment_method and keeps that acc_ref if
    ''' acc_master contains it. Otherwise it picks an account by pay type.
    ''' </summary>
    Private Shared Sub ResolvePaymentMethodCore(
    conn As SqlClient.SqlConnection,
    mode As String,
    cardNo As String,
    ByRef payTypeOut As String,
    ByRef accRefOut As String)

        Dim payType As String = ""
        Dim accRef As String = ""

        ' 1) payment_method
        Using cmd As New SqlClient.SqlCommand("
SELECT TOP 1 pay_type, acc_ref
FROM payment_method
WHERE code = @mode;", conn)
            cmd.CommandTimeout = 120
            cmd.Parameters.Add("@mode", SqlDbType.VarChar, 50).Value = If(mode, "")

            Using r = cmd.ExecuteReader()
                If r.Read() Then
                    payType = If(r("pay_type") Is DBNull.Value, "", r("pay_type").ToString())
                    accRef = If(r("acc_ref") Is DBNull.Value, "", r("acc_ref").ToString())
                End If
            End Using
        End Using

        ' When no method row exists, payTypeOut becomes an empty string.
        payTypeOut = payType

        ' 2) validate acc_ref exists in acc_master
        Dim accOk As Boolean = False
        If accRef <> "" Then
            Using cmd As New SqlClient.SqlCommand("SELECT TOP 1 1 FROM acc_master WHERE acc_ref = @acc_ref;", conn)
                cmd.CommandTimeout = 120
                cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = accRef
                accOk = (cmd.ExecuteScalar() IsNot Nothing)
            End Using
        End If

        ' The fallback below runs only when acc_ref was empty or absent from acc_master.
        If accOk Then
            accRefOut = accRef
            Return
        End If

        ' 3) fallback by pay_type (case-insensitive)
        Select Case payType.ToUpperInvariant()
            ' The account comes from cust_master, keyed by the card number. An unknown code yields
            ' an empty string.
            Case "CUSTOMER"
                accRefOut = GetScalarString(conn, "SELECT TOP 1 acc_ref FROM cust_master WHERE code = @code;",
                                       New SqlClient.SqlParameter("@code", SqlDbType.VarChar, 50) With {.Value = If(cardNo, "")})

            ' Cheque, credit card and credit note accounts come from Param settings and are empty
            ' when the setting is absent.
            Case "CHEQUE"
                accRefOut = GetParamValue(conn, "pdc_Acc_ref")

            Case "CREDIT CARD"
                accRefOut = GetParamValue(conn, "pos_credit_card_Acc_ref")

            Case "CREDIT NOTE"
                accRefOut = GetParamValue(conn, "credit_note_Acc_ref")

            ' These two pay types store the literal text NOTHING instead of an account.
            Case "LOYAL CUSTOMER DISCOUNT"
                accRefOut = "NOTHING"

            Case "VOUCHER"
                accRefOut = "NOTHING"

            ' Gift cards and unlisted pay types leave accRefOut as it was passed in.
            Case "GIFT CARD"

            Case Else

        End Select

    End Sub
    ''' <summary>
    ''' Returns 0 when any key text is blank, when no connection is given (the function reaches its
    ''' end and returns the default) or on any error. Errors are logged but not rethrown, unlike
    ''' ResolvePaymentMethod.
    ''' </summary>
    Private Shared Function CalcCustomerPoints(
    loyality As String,
    methodCode As String,
    methodType As String,
    lamt As Decimal,
    amtp As Decimal,
    totdb As Decimal,
    Optional conn As SqlClient.SqlConnection = Nothing
) As Decimal

        Dim methodName As String = "CalcCustomerPoints"

        Try
            If String.IsNullOrWhiteSpace(loyality) Then Return 0D
            If String.IsNullOrWhiteSpace(methodCode) Then Return 0D
            If String.IsNullOrWhiteSpace(methodType) Then Return 0D

            Dim baseAmt As Decimal = lamt
            ' The base is cut to the amount still due when the tender exceeds that amount.
            ' For example, tender 120, due 100, paid 30 gives a base of 70. A tender of 50 stays
            ' 50.
            If lamt > amtp - totdb Then
                baseAmt = amtp - totdb
                If baseAmt < 0D Then baseAmt = 0D
            End If

            If conn IsNot Nothing Then
                Return CalcCustomerPointsCore(conn, loyality, methodCode, methodType, baseAmt)
            End If

        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message(methodName & ": " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.FullName)
            Return 0D
        End Try
    End Function
    ''' <summary>
    ''' Applies the percentage for the loyalty, method code and method type to the base, so perc 5
    ''' on base 70 gives 3.5. A missing row or a NULL perc gives 0.
    ''' </summary>
    Private Shared Function CalcCustomerPointsCore(
    conn As SqlClient.SqlConnection,
    loyality As String,
    methodCode As String,
    methodType As String,
    baseAmt As Decimal
) As Decimal

        Using cmd As New SqlClient.SqlCommand("
SELECT TOP 1 perc
FROM loyalty_details
WHERE loyalty_code = @loy
  AND method_code = @mcode
  AND method_type = @mtype;", conn)
            cmd.CommandTimeout = 120
            cmd.Parameters.Add("@loy", SqlDbType.VarChar, 50).Value = loyality
            cmd.Parameters.Add("@mcode", SqlDbType.VarChar, 50).Value = methodCode
            cmd.Parameters.Add("@mtype", SqlDbType.VarChar, 50).Value = methodType

            Dim v = cmd.ExecuteScalar()
            If v Is Nothing OrElse v Is DBNull.Value Then Return 0D

            Dim perc As Decimal = CDec(v)
            Return Round3((perc / 100D) * baseAmt)
        End Using

    End Function

    ''' <summary>
    ''' Reads a setting from the Valuee column of Param. An absent code yields an empty string.
    ''' </summary>
    Private Shared Function GetParamValue(conn As SqlClient.SqlConnection, code As String) As String
        Return GetScalarString(conn, "SELECT TOP 1 Valuee FROM Param WHERE code=@c;",
                           New SqlClient.SqlParameter("@c", SqlDbType.VarChar, 50) With {.Value = code})
    End Function

    ''' <summary>
    ''' No row and a NULL value both become an empty string, so callers cannot tell them apart.
    ''' </summary>
    Private Shared Function GetScalarString(
    conn As SqlClient.SqlConnection,
    sql As String,
    ParamArray p() As SqlClient.SqlParameter) As String

        Using cmd As New SqlClient.SqlCommand(sql, conn)
            cmd.CommandTimeout = 120
            ' An SqlParameter can belong to only one command's collection, so callers build new
            ' parameter objects for each call.
            If p IsNot Nothing AndAlso p.Length > 0 Then cmd.Parameters.AddRange(p)
            Dim o = cmd.ExecuteScalar()
            If o Is Nothing OrElse o Is DBNull.Value Then Return ""
            Return o.ToString()
        End Using

    End Function
    ''' <summary>
    ''' Rounds to three places with halves going away from zero, so 1.2345 becomes 1.235 and -1.2345
    ''' becomes -1.235.
    ''' </summary>
    Private Shared Function Round3(v As Decimal) As Decimal
        Return Math.Round(v, 3, MidpointRounding.AwayFromZero)
    End Function

End Class
