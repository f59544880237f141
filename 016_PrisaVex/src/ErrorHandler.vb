''' <summary>
''' Shows an exception in a critical message box with an optional context prefix, the throwing
''' method's name and the first stack trace line, and falls back to a shorter box if building or
''' showing that message fails.
''' </summary>
Public Module ErrorHandler
    Public Sub ShowError(ex As Exception, Optional context As String = "")
        Try
            ' TargetSite can be Nothing, so a placeholder keeps the message buildable.
            Dim functionName As String = If(ex.TargetSite IsNot Nothing, ex.TargetSite.Name, "UnknownMethod")

            Dim lineInfo As String = "No line info"
            If ex.StackTrace IsNot Nothing Then
                ' Frames are separated by newlines, so the first element holds the frame text for
                ' the line shown.
                Dim lines = ex.StackTrace.Split({Environment.NewLine}, StringSplitOptions.None)
                If lines.Length > 0 Then
                    ' The first stack trace line is the frame nearest the throw.
                    lineInfo = lines(0)
                End If
            End If

            ' For example, context "Save" gives "Save: <message>", while an empty context adds no
            ' prefix and titles the box "Application Error".
            Dim fullMessage As String = If(context <> "", context & ": ", "") & ex.Message & vbCrLf &
                                        "Function: " & functionName & vbCrLf &
                                        "Line: " & lineInfo

            MsgBox(fullMessage, MsgBoxStyle.Critical,
                   If(context <> "", context, "Application Error"),
                   MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Catch innerEx As Exception
            ' Only the inner exception's message is shown here, not the original one.
            MsgBox("Error in ShowError: " & innerEx.Message, MsgBoxStyle.Critical, "ErrorHandler", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Module
