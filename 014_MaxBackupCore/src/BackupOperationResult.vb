''' <summary>
''' Carries the outcome of a backup or restore: a success flag and message, plus optional file paths
''' and upload details. Ok and Fail set only the flag and message, leaving the other properties null
''' or False.
''' </summary>
Public Class BackupOperationResult
    Public Property Success As Boolean
    Public Property Message As String
    Public Property BackupFilePath As String
    Public Property ZipFilePath As String
    Public Property Uploaded As Boolean
    Public Property UploadMessage As String

    Public Shared Function Ok(message As String) As BackupOperationResult
        Return New BackupOperationResult() With {
            .Success = True,
            .Message = message
        }
    End Function

    Public Shared Function Fail(message As String) As BackupOperationResult
        Return New BackupOperationResult() With {
            .Success = False,
            .Message = message
        }
    End Function
End Class
