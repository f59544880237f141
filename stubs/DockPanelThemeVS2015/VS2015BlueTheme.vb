' Stand-in for VS2015BlueTheme of the DockPanelSuite VS2015 theme package, which is not served here.
' A DockPanel needs a theme before it shows anything; this one takes the plain pane, caption, strip,
' splitter and indicator factories that DockPanelSuite itself holds, so docked contents show and
' dock, without the VS2015 look (no styled tabs or captions).
Imports System.Reflection

Namespace WeifenLuo.WinFormsUI.Docking
    Public Class VS2015BlueTheme
        Inherits ThemeBase

        Public Sub New()
            Dim plainType = GetType(ThemeBase).Assembly.GetType("WeifenLuo.WinFormsUI.Docking.DefaultTheme", True)
            Dim plain = DirectCast(Activator.CreateInstance(plainType, True), ThemeBase)
            For Each factory In GetType(DockPanelExtender).GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                Dim value = factory.GetValue(plain.Extender, Nothing)
                If value IsNot Nothing AndAlso factory.CanWrite Then factory.SetValue(Extender, value, Nothing)
            Next
        End Sub
    End Class
End Namespace
