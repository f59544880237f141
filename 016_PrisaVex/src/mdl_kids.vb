''' <summary>
''' Holds the path of KidsBarcode.txt in the startup folder and a Print_Barcode routine that reports
''' exceptions through Code.MsgBox.
''' </summary>
Module mdl_kids
    ''' <summary>
    ''' Built once when the module initializes.
    ''' </summary>
    Dim kidsbarcode_format As String = Application.StartupPath & "\KidsBarcode.txt"
    Public Sub Print_Barcode(TranID As String, Kids_ID As String, Kids_Name As String, Time_In As String, Time_Out As String, Qty As Integer)
        Try

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
End Module
