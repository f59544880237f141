Namespace NewPOSScreen.CashMainModern.Processing

    ''' <summary>
    ''' The shift date as the Modern POS services write it, for the hold, posting and return
    ''' services alike.
    ''' </summary>
    Friend Module ModernPosDateText

        ''' <summary>
        ''' A blank global format falls back to the fixed format, as SafeGlobalDateFormat does. An
        ''' invalid one makes ToString throw, and the fixed format is used instead.
        ''' </summary>
        Friend Function FormatShiftDate(value As Date) As String
            Try
                Return value.ToString(SafeGlobalDateFormat())
            Catch
                Return value.ToString("dd/MMM/yyyy")
            End Try
        End Function

        ''' <summary>
        ''' A blank or unreadable global format falls back to "dd/MMM/yyyy", the same default
        ''' FormatShiftDate uses.
        ''' </summary>
        Friend Function SafeGlobalDateFormat() As String
            Try
                If Not String.IsNullOrWhiteSpace(Code.GlobalDatedFromat) Then
                    Return Code.GlobalDatedFromat
                End If
            Catch
            End Try

            Return "dd/MMM/yyyy"
        End Function

    End Module

End Namespace
