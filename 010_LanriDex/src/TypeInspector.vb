' Writes a reflection report about a type to the console: header lines for the assembly and type,
' then constructors, methods, fields and properties, with "(none)" printed for any empty section.
' Print(obj) takes the object's runtime type and hands it to Print(Type), which collects public,
' non-public, instance and shared members and sorts them. The formatting helpers turn each member
' into a VB-style signature, using PrettyType for type names and the visibility functions for
' access keywords.
Imports System.Reflection

''' <summary>
''' Lightweight, pretty type inspector for VB.NET.
''' Prints members with VB-friendly formatting.
''' </summary>
Public NotInheritable Class TypeInspector
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Prints to the Console.
    ''' </summary>
    Public Shared Sub Print(obj As Object)
        If obj Is Nothing Then
            System.Console.WriteLine("Object is Nothing")
        Else
            ' The runtime type is used, so a variable declared As Object that holds a List(Of
            ' Integer) reports the List type.
            Print(obj.GetType())
        End If
    End Sub

    Public Shared Sub Print(t As Type)
        If t Is Nothing Then
            System.Console.WriteLine("Type is Nothing")
            Return
        End If

        System.Console.WriteLine("Assembly : " & t.Assembly.FullName)
        Try
            ' Location is read inside its own Try, so if reading it throws, "(n/a)" is printed and
            ' the rest of the report still appears.
            System.Console.WriteLine("Location : " & t.Assembly.Location)
        Catch
            System.Console.WriteLine("Location : (n/a)")
        End Try
        System.Console.WriteLine("Type     : " & t.FullName)
        System.Console.WriteLine("BaseType : " & If(t.BaseType Is Nothing, "", t.BaseType.FullName))
        System.Console.WriteLine("Sealed   : " & t.IsSealed.ToString())
        System.Console.WriteLine("Abstract : " & t.IsAbstract.ToString())
        ' IsPublic is False for nested types, so IsNestedPublic is needed to report a public class
        ' declared inside another one.
        System.Console.WriteLine("Public   : " & (t.IsPublic OrElse t.IsNestedPublic).ToString())
        System.Console.WriteLine()

        '' Constructors
        System.Console.WriteLine("Constructors:")
        ' The Static flag also picks up a Shared Sub New, and constructors are listed with the
        ' fewest parameters first.
        Dim ctors = t.GetConstructors(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static)
        If ctors.Length = 0 Then
            System.Console.WriteLine("  (none)")
        Else
            For Each c In ctors.OrderBy(Function(x) x.GetParameters().Length)
                System.Console.WriteLine("  " & FormatMethodBase(c))
            Next
        End If
        System.Console.WriteLine()

        '' Methods  (DeclaredOnly)
        System.Console.WriteLine("Methods:")
        ' DeclaredOnly drops inherited members such as Object.ToString unless t overrides them.
        ' Property accessors such as get_Name are listed here too, because reflection treats them
        ' as ordinary methods.
        Dim methods = t.GetMethods(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.DeclaredOnly).
                        OrderBy(Function(m) m.Name).
                        ThenBy(Function(m) m.GetParameters().Length).
                        ToArray()
        If methods.Length = 0 Then
            System.Console.WriteLine("  (none)")
        Else
            For Each m In methods
                System.Console.WriteLine("  " & FormatMethodInfo(m))
            Next
        End If
        System.Console.WriteLine()

        ' Fields
        System.Console.WriteLine("Fields:")
        Dim fields = t.GetFields(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.DeclaredOnly).
                        OrderBy(Function(f) f.Name).
                        ToArray()
        If fields.Length = 0 Then
            System.Console.WriteLine("  (none)")
        Else
            For Each f In fields
                System.Console.WriteLine("  " & VisibilityField(f) & " " & If(f.IsStatic, "Shared ", "") & PrettyType(f.FieldType) & " " & f.Name)
            Next
        End If
        System.Console.WriteLine()

        '' Properties
        System.Console.WriteLine("Properties:")
        Dim props = t.GetProperties(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.DeclaredOnly).
                        OrderBy(Function(p) p.Name).
                        ToArray()
        If props.Length = 0 Then
            System.Console.WriteLine("  (none)")
        Else
            For Each p In props
                Dim acc = p.GetAccessors(True)
                ' A PropertyInfo has no IsStatic of its own, so a property is reported as Shared
                ' when any of its accessors, including non-public ones, is static.
                Dim isStatic = acc.Any(Function(a) a.IsStatic)
                System.Console.WriteLine("  " & PropertyVisibility(p) & " " & If(isStatic, "Shared ", "") & PrettyType(p.PropertyType) & " " & p.Name & FormatIndexParams(p))
            Next
        End If

        System.Console.WriteLine()
    End Sub

    '---------------- Formatting helpers ----------------

    Private Shared Function FormatMethodInfo(m As MethodInfo) As String
        Dim sh = If(m.IsStatic, "Shared ", "")
        ' A Void return type makes the member print as a Sub with no As clause; any other return
        ' type prints as a Function with that type.
        Dim kind = If(m.ReturnType Is GetType(Void), "Sub", "Function")
        Dim ret = If(m.ReturnType Is GetType(Void), "", " As " & PrettyType(m.ReturnType))
        ' A generic method definition lists its type parameter names, so a method Map declared
        ' with T and U prints as Map(Of T, U).
        Dim generics = If(m.IsGenericMethodDefinition,
                      "(Of " & String.Join(", ", m.GetGenericArguments().Select(Function(a) a.Name)) & ")",
                      "")
        Return VisibilityMethod(m) & " " & sh & kind & " " & m.Name & generics & "(" & FormatParams(m.GetParameters()) & ")" & ret
    End Function

    Private Shared Function FormatMethodBase(m As MethodBase) As String
        Dim sh = If(m.IsStatic, "Shared ", "")
        ' Print passes only constructors to this helper, so each one prints as New.
        Dim kind = If(TypeOf m Is ConstructorInfo, "New", m.Name)
        Return VisibilityMethod(m) & " " & sh & kind & "(" & FormatParams(m.GetParameters()) & ")"
    End Function

    Private Shared Function FormatParams(ps As ParameterInfo()) As String
        If ps Is Nothing OrElse ps.Length = 0 Then Return ""
        Return String.Join(", ", ps.Select(Function(p) FormatParam(p)))
    End Function

    Private Shared Function FormatParam(p As ParameterInfo) As String
        ' VB: no explicit "Out/Ref" keywords; use ByRef/ByVal
        Dim refKind = If(p.ParameterType.IsByRef, "ByRef ", "ByVal ")
        Dim [optional] = If(p.IsOptional, "Optional ", "")
        Dim realType = p.ParameterType
        ' A ByRef parameter's type is T&, so GetElementType removes the reference and a ByRef
        ' Integer prints as ByRef x As System.Int32.
        If realType.IsByRef Then realType = realType.GetElementType()
        Dim defVal As String = ""
        If p.IsOptional Then
            defVal = " = " & FormatDefaultValue(p.DefaultValue)
        End If
        Return [optional] & refKind & p.Name & " As " & PrettyType(realType) & defVal
    End Function

    Private Shared Function FormatDefaultValue(v As Object) As String
        ' Reflection reports a parameter with no stored default as DBNull.Value, and that is shown
        ' as Nothing, the same as a real Nothing default.
        If v Is Nothing OrElse v Is System.DBNull.Value Then Return "Nothing"
        ' Quotes are doubled as in VB literals, so a default of He said "hi" prints as "He said
        ' ""hi""".
        If TypeOf v Is String Then Return """" & v.ToString().Replace("""", """""") & """"
        If TypeOf v Is Boolean Then Return If(CBool(v), "True", "False")
        If TypeOf v Is Char Then Return """" & CChar(v) & """c"
        If TypeOf v Is Date Then Return "#" & CDate(v).ToString("yyyy-MM-dd HH:mm:ss") & "#"
        Return v.ToString()
    End Function

    Private Shared Function VisibilityMethod(m As MethodBase) As String
        If m.IsPublic Then Return "Public"
        If m.IsFamily Then Return "Protected"
        If m.IsAssembly Then Return "Friend"
        If m.IsFamilyOrAssembly Then Return "Protected Friend"
        If m.IsPrivate Then Return "Private"
        Return "Friend"
    End Function

    Private Shared Function VisibilityField(f As FieldInfo) As String
        If f.IsPublic Then Return "Public"
        If f.IsFamily Then Return "Protected"
        If f.IsAssembly Then Return "Friend"
        If f.IsFamilyOrAssembly Then Return "Protected Friend"
        If f.IsPrivate Then Return "Private"
        Return "Friend"
    End Function

    Private Shared Function PropertyVisibility(p As PropertyInfo) As String
        ' prefer a public accessor
        Dim ms = p.GetAccessors(True)
        ' OrderByDescending on IsPublic puts True before False, so a property with a Public getter
        ' and a Private setter is labelled Public; when no accessor is public, the first accessor
        ' returned decides.
        Dim rep = ms.OrderByDescending(Function(x) x.IsPublic).FirstOrDefault()
        If rep Is Nothing Then Return "Friend"
        If rep.IsPublic Then Return "Public"
        If rep.IsFamily Then Return "Protected"
        If rep.IsAssembly Then Return "Friend"
        If rep.IsFamilyOrAssembly Then Return "Protected Friend"
        If rep.IsPrivate Then Return "Private"
        Return "Friend"
    End Function

    ''' <summary>
    ''' Indexed properties get their parameter list, so an indexer prints as Item(index As
    ''' System.Int32).
    ''' </summary>
    Private Shared Function FormatIndexParams(p As PropertyInfo) As String
        Dim pr = p.GetIndexParameters()
        If pr Is Nothing OrElse pr.Length = 0 Then Return ""
        Return "(" & String.Join(", ", pr.Select(Function(i) i.Name & " As " & PrettyType(i.ParameterType))) & ")"
    End Function

    ''' <summary>
    ''' Returns a friendly VB-like type name, e.g.
    ''' Dictionary(Of String, List(Of Int32))
    ''' </summary>
    Private Shared Function PrettyType(t As Type) As String
        If t Is Nothing Then Return ""
        If t.IsGenericType Then
            ' FullName is Nothing for generic type parameters such as T, so Name is used instead.
            ' Splitting at the backtick removes the arity suffix and the bracketed argument list,
            ' and the arguments are then formatted recursively, e.g.
            ' System.Collections.Generic.Dictionary(Of System.String,
            ' System.Collections.Generic.List(Of System.Int32)).
            Dim name = If(t.FullName, t.Name)
            name = name.Split("`"c)(0)
            Dim args = t.GetGenericArguments().Select(Function(a) PrettyType(a))
            Return name & "(Of " & String.Join(", ", args) & ")"
        Else
            Return If(t.FullName, t.Name)
        End If
    End Function

End Class
