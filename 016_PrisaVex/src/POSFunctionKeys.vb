Imports System.ComponentModel
Imports PrisaVex.NewPOSScreen.CashMainModern.Processing

''' <summary>
''' The POS screen's function-key panel: one button per function set up for this till
''' (pos_functions / pos_function_master, loaded through ModernPosFunctionService), in their sort
''' order. A click raises FunctionItemClick; the till's key presses are matched to a function by
''' FindFunctionIdByShortcut.
''' </summary>
<DefaultEvent("FunctionItemClick")>
Public Class POSFunctionKeys
    Inherits UserControl

    Public Event FunctionItemClick As EventHandler(Of POSFunctionKeyEventArgs)

    Private Shared ReadOnly FunctionService As New ModernPosFunctionService()
    Private ReadOnly panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True}
    Private ReadOnly items As New List(Of POSFunctionKeyItem)

    ''' <summary>Loads the till's functions when the control is first shown.</summary>
    Public Property AutoLoadData As Boolean = True

    Public Sub New()
        Controls.Add(panel)
    End Sub

    ''' <summary>The shortcut text in the one form stored and compared ("Ctrl+Shift+F6").</summary>
    Public Shared Function NormalizeShortcutKey(shortcutText As String) As String
        Return FunctionService.NormalizeShortcutKey(shortcutText)
    End Function

    ''' <summary>The function whose shortcut matches, or 0.</summary>
    Public Function FindFunctionIdByShortcut(shortcutText As String) As Integer
        Dim key As String = NormalizeShortcutKey(shortcutText)
        If key.Length = 0 Then Return 0
        Dim match = items.FirstOrDefault(Function(i) String.Equals(NormalizeShortcutKey(i.ShortCutKey), key, StringComparison.OrdinalIgnoreCase))
        Return If(match Is Nothing, 0, match.FunctionId)
    End Function

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        If AutoLoadData AndAlso Not DesignMode Then LoadFunctions()
    End Sub

    Public Sub LoadFunctions()
        items.Clear()
        For Each f In FunctionService.LoadFunctions(Nothing)
            items.Add(New POSFunctionKeyItem With {.FunctionId = f.FunctionId, .FunctionEnName = f.FunctionEnName, .FunctionArName = f.FunctionArName,
                      .ShortCutKey = f.ShortcutText, .Sort = f.Sort, .FontName = f.FontName, .FontSize = f.FontSize,
                      .ForeColor = If(f.ForeColor.IsEmpty, Color.White, f.ForeColor), .BackColor = If(f.BackColor.IsEmpty, Color.FromArgb(45, 65, 91), f.BackColor)})
        Next
        panel.SuspendLayout()
        panel.Controls.Clear()
        For index As Integer = 0 To items.Count - 1
            Dim item = items(index)
            Dim button As New Button With {.Text = item.GetDisplayName() & If(String.IsNullOrEmpty(item.ShortCutKey), "", Environment.NewLine & item.ShortCutKey),
                .Size = New Size(110, 60), .FlatStyle = FlatStyle.Flat, .ForeColor = item.ForeColor, .BackColor = item.BackColor, .Tag = index}
            If item.FontSize > 0 Then button.Font = New Font(If(String.IsNullOrWhiteSpace(item.FontName), Font.FontFamily.Name, item.FontName), item.FontSize)
            AddHandler button.Click, Sub(s, ev) RaiseEvent FunctionItemClick(Me, New POSFunctionKeyEventArgs(items(CInt(DirectCast(s, Button).Tag)), CInt(DirectCast(s, Button).Tag), 0))
            panel.Controls.Add(button)
        Next
        panel.ResumeLayout()
    End Sub
End Class
