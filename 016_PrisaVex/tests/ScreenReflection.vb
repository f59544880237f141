Imports System.Reflection

''' <summary>
''' Calls a screen's private methods and raises its protected On* events, as the program's own
''' handlers do, for the tests of the screens.
''' </summary>
Friend Module ScreenReflection

    Friend Function Run(target As Object, method As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, args)
    End Function

    Friend Function Field(target As Object, name As String) As FieldInfo
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic)
    End Function

    Friend Sub Raise(target As Object, onEvent As String, args As EventArgs)
        target.GetType().GetMethod(onEvent, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {args})
    End Sub

End Module
