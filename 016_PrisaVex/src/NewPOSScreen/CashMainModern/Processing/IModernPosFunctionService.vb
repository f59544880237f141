' Loads the function list for a session and provides the pieces for shortcut handling: text built
' from a key event, normalization of shortcut text, and lookup of a function by its shortcut among
' a given set.
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IModernPosFunctionService
        ReadOnly Property LastStatusMessage As String
        Function LoadFunctions(session As ModernPosSessionContext) As List(Of ModernPosFunctionModel)
        Function NormalizeShortcutKey(shortcutText As String) As String
        Function BuildShortcutText(e As System.Windows.Forms.KeyEventArgs) As String
        Function FindByShortcut(functions As IEnumerable(Of ModernPosFunctionModel), shortcutText As String) As ModernPosFunctionModel
    End Interface
End Namespace
