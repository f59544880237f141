Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' Central application font control layer.
''' Design-time fonts in Visual Studio are ignored and replaced with one global font
''' when ApplyTo is called on a form/control at runtime.
''' </summary>
Public NotInheritable Class ApplicationFontManager

    ''' <summary>
    ''' One shared Font instance is handed to every control and item, so it must stay undisposed
    ''' for the life of the application.
    ''' </summary>
    Private Shared ReadOnly _defaultFont As Font = New Font("Tahoma", 9.75!, FontStyle.Regular, GraphicsUnit.Point)

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property DefaultFont As Font
        Get
            Return _defaultFont
        End Get
    End Property

    Public Shared Sub Initialize()
    End Sub

    Public Shared Sub ApplyTo(root As Control)
        If root Is Nothing OrElse root.IsDisposed Then Return

        Try
            ' Complete runtime override. Any font picked from the Properties window
            ' in the designer will be replaced when the form is actually used.
            root.Font = _defaultFont

            ' ToolStrip items are not in Controls, so without this walk toolbar and menu
            ' entries would keep their designer fonts.
            Dim ts = TryCast(root, ToolStrip)
            If ts IsNot Nothing Then ApplyToToolStripItems(ts.Items)

            For Each child As Control In root.Controls
                ApplyTo(child)
            Next
        Catch
            ' Runtime UI normalization must never block application startup or a form.
        End Try
    End Sub

    Private Shared Sub ApplyToToolStripItems(items As ToolStripItemCollection)
        If items Is Nothing Then Return

        For Each item As ToolStripItem In items
            If item Is Nothing Then Continue For
            ' A per-item catch lets a failing item skip only itself and its dropdown, not its
            ' siblings.
            Try
                item.Font = _defaultFont

                Dim dropDown = TryCast(item, ToolStripDropDownItem)
                If dropDown IsNot Nothing Then ApplyToToolStripItems(dropDown.DropDownItems)
            Catch
            End Try
        Next
    End Sub

End Class
