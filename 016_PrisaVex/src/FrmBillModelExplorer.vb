' Builds a read-only tree view of an object graph by reflection and copies a node's path to the
' clipboard when it is clicked. On Load, AddObjectNodes walks from the root object and recurses
' through public instance properties and enumerable items, adding one node per member or element.
' Each node's Tag holds a dotted path such as BillMasterModel.Lines[2].Amount, and leaf tags also
' carry " = value" or " ~ null". Recursion is bounded by _maxDepth and by the shared _visited set.
Imports PrisaVex.Code
Imports System.Reflection
Imports System.Runtime.CompilerServices
Public Class FrmBillModelExplorer

    ''' <summary>
    ''' Object graph to display; stored by the constructor and read only when the form loads.
    ''' </summary>
    Private ReadOnly _root As Object
    ''' <summary>
    ''' Compares by reference identity and is never cleared, so an object reached a second time by
    ''' any route, not only a true cycle, gets the circular-reference marker instead of its
    ''' children.
    ''' </summary>
    Private ReadOnly _visited As New HashSet(Of Object)(New IdentityComparer())
    ''' <summary>
    ''' Depth starts at 0 for the root, so objects nested eight recursive calls deep get only a
    ''' depth-limit marker.
    ''' </summary>
    Private Const _maxDepth As Integer = 8

    Public Sub New(root As Object)
        Try
            Me.Text = "BillMasterModel Explorer"
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Width = 800
            Me.Height = 600

            _root = root

            Me.Controls.Add(_tv)

            ' The tree is filled on Load rather than here, after _root has been assigned.
            AddHandler Me.Load, AddressOf Frm_Load
            AddHandler _tv.NodeMouseClick, AddressOf Tv_NodeMouseClick
        Catch ex As Exception
            MsgBox("FrmBillModelExplorer.New: " + ex.Message, MsgBoxStyle.Critical, "FrmBillModelExplorer.New", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Frm_Load(sender As Object, e As EventArgs)
        Try
            ' EndUpdate sits in Finally so the tree repaints even when building it throws.
            _tv.BeginUpdate()
            _tv.Nodes.Clear()
            ' This tag is the path prefix that every child tag extends.
            Dim rootNode As New TreeNode("BillMasterModel") With {.Tag = "BillMasterModel"}
            _tv.Nodes.Add(rootNode)
            AddObjectNodes(rootNode, _root, "BillMasterModel", 0)
            rootNode.Expand()
        Catch ex As Exception
            MsgBox("FrmBillModelExplorer.Frm_Load: " + ex.Message, MsgBoxStyle.Critical, "FrmBillModelExplorer.Frm_Load", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            _tv.EndUpdate()
        End Try
    End Sub

    ' Copy full path to clipboard on click
    Private Sub Tv_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs)
        Try
            ' Any node without a string tag, or with an empty one, is ignored.
            Dim p = TryCast(e.Node.Tag, String)
            If String.IsNullOrEmpty(p) Then Exit Sub
            Clipboard.SetText(p)
            MsgBox("Copied: " & p, MsgBoxStyle.Information, "Copied", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            MsgBox("FrmBillModelExplorer.Tv_NodeMouseClick: " + ex.Message, MsgBoxStyle.Critical, "FrmBillModelExplorer.Tv_NodeMouseClick", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in order: null, depth, already visited, leaf, collection, then properties. A null
    ''' obj is reported before the depth check, so null markers appear even past the limit.
    ''' </summary>
    Private Sub AddObjectNodes(parent As TreeNode, obj As Object, path As String, depth As Integer)
        Try
            If obj Is Nothing Then
                parent.Nodes.Add(New TreeNode("(null)") With {.Tag = path & " ~ null"})
                Exit Sub
            End If

            If depth >= _maxDepth Then
                parent.Nodes.Add(New TreeNode("… depth limit") With {.Tag = path})
                Exit Sub
            End If

            ' HashSet.Add returns False when the same instance was already added.
            If Not _visited.Add(obj) Then
                parent.Nodes.Add(New TreeNode("… circular reference") With {.Tag = path})
                Exit Sub
            End If

            Dim tType = obj.GetType()

            ' Leaf values (no children)
            If IsLeafType(tType) Then
                parent.Nodes.Add(New TreeNode(Convert.ToString(obj)) With {.Tag = path & " = " & Convert.ToString(obj)})
                Exit Sub
            End If

            ' Collections
            If TypeOf obj Is System.Collections.IEnumerable AndAlso Not TypeOf obj Is String Then
                Dim i As Integer = 0
                ' Items are numbered by enumeration order: the third element of path P gets the
                ' tag P[2].
                For Each item In CType(obj, System.Collections.IEnumerable)
                    Dim itemPath = path & "[" & i & "]"
                    Dim itemNode As New TreeNode("[" & i & "]") With {.Tag = itemPath}
                    parent.Nodes.Add(itemNode)

                    If item Is Nothing Then
                        itemNode.Nodes.Add(New TreeNode("(null)") With {.Tag = itemPath & " ~ null"})
                    ElseIf IsLeafType(item.GetType()) Then
                        itemNode.Nodes.Add(New TreeNode(Convert.ToString(item)) With {.Tag = itemPath & " = " & Convert.ToString(item)})
                    Else
                        AddObjectNodes(itemNode, item, itemPath, depth + 1)
                    End If
                    i += 1
                Next
                Exit Sub
            End If

            ' Objects (public instance properties)
            For Each p In SafeGetProperties(tType)
                Dim propPath = path & "." & p.Name
                Dim value As Object = Nothing
                ' A throwing getter leaves value as Nothing, so that property is shown as (null).
                Try
                    value = p.GetValue(obj, Nothing)
                Catch
                    ' Skip getters that throw
                End Try

                Dim label = p.Name & " : " & PrettyTypeName(p.PropertyType)
                Dim n As New TreeNode(label) With {.Tag = propPath}
                parent.Nodes.Add(n)

                If value Is Nothing Then
                    n.Nodes.Add(New TreeNode("(null)") With {.Tag = propPath & " ~ null"})
                ElseIf IsLeafType(p.PropertyType) Then
                    n.Nodes.Add(New TreeNode(Convert.ToString(value)) With {.Tag = propPath & " = " & Convert.ToString(value)})
                ElseIf TypeOf value Is System.Collections.IEnumerable AndAlso Not TypeOf value Is String Then
                    Dim i As Integer = 0
                    For Each item In CType(value, System.Collections.IEnumerable)
                        Dim itemPath = propPath & "[" & i & "]"
                        Dim child As New TreeNode("[" & i & "]") With {.Tag = itemPath}
                        n.Nodes.Add(child)

                        If item Is Nothing Then
                            child.Nodes.Add(New TreeNode("(null)") With {.Tag = itemPath & " ~ null"})
                        ElseIf IsLeafType(item.GetType()) Then
                            child.Nodes.Add(New TreeNode(Convert.ToString(item)) With {.Tag = itemPath & " = " & Convert.ToString(item)})
                        Else
                            AddObjectNodes(child, item, itemPath, depth + 1)
                        End If
                        i += 1
                    Next
                Else
                    AddObjectNodes(n, value, propPath, depth + 1)
                End If
            Next

        Catch ex As Exception
            MsgBox("AddObjectNodes: " + ex.Message, MsgBoxStyle.Critical, "AddObjectNodes", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Returns an empty sequence after a reflection failure, so the caller simply adds no property
    ''' nodes.
    ''' </summary>
    Private Shared Function SafeGetProperties(t As System.Type) As IEnumerable(Of PropertyInfo)
        Try
            Return t.GetProperties(BindingFlags.Instance Or BindingFlags.Public)
        Catch ex As Exception
            MsgBox("SafeGetProperties: " + ex.Message, MsgBoxStyle.Critical, "SafeGetProperties", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return Enumerable.Empty(Of PropertyInfo)()
        End Try
    End Function

    Private Shared Function IsLeafType(t As System.Type) As Boolean
        If t.IsPrimitive OrElse t.IsEnum Then Return True
        If t Is GetType(String) OrElse t Is GetType(Decimal) OrElse t Is GetType(DateTime) OrElse t Is GetType(Guid) Then Return True
        ' GetType on a boxed value never yields a Nullable type, so this check matters only for
        ' declared property types such as Integer?.
        If Nullable.GetUnderlyingType(t) IsNot Nothing Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Any generic enumerable with one type argument is labelled "List(Of X)", even if it is not a
    ''' list. Other generic types keep their raw name, such as Dictionary`2.
    ''' </summary>
    Private Shared Function PrettyTypeName(t As System.Type) As String
        Try
            If t.IsGenericType AndAlso GetType(System.Collections.IEnumerable).IsAssignableFrom(t) Then
                Dim args = t.GetGenericArguments()
                If args.Length = 1 Then Return "List(Of " & args(0).Name & ")"
            End If
            Return t.Name
        Catch
            Return t.Name
        End Try
    End Function

    ''' <summary>
    ''' Uses ReferenceEquals and RuntimeHelpers.GetHashCode, so model types that override Equals or
    ''' GetHashCode cannot make two distinct instances look like one visit.
    ''' </summary>
    Private NotInheritable Class IdentityComparer
        Implements IEqualityComparer(Of Object)

        Public Overloads Function Equals(x As Object, y As Object) As Boolean Implements IEqualityComparer(Of Object).Equals
            Return ReferenceEquals(x, y)
        End Function

        Public Overloads Function GetHashCode(obj As Object) As Integer Implements IEqualityComparer(Of Object).GetHashCode
            Return RuntimeHelpers.GetHashCode(obj)
        End Function
    End Class
End Class
