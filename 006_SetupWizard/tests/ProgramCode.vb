Imports System.Reflection

''' <summary>
''' Calls the wizard's own private steps (argument parsing, GO splitting, connection registration)
''' the way its entry points and screens call them.
''' </summary>
Friend Module ProgramCode
    Friend Function CallPrivate(type As Type, name As String, ParamArray args As Object()) As Object
        Dim method = type.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Static)
        Try
            Return method.Invoke(Nothing, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    Friend Function CallPrivateOn(target As Object, name As String, ParamArray args As Object()) As Object
        Dim method = target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        Try
            Return method.Invoke(target, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    Friend Function TempFolder() As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "SetupWizardTests_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function
End Module
