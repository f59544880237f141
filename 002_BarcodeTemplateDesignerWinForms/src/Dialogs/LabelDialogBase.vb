' Gives every dialog a bottom button row docked at construction, plus helpers the subclasses call
' from their constructors. AddButton wires captions, handlers and dialog results; AddFill and
' OptionRow place the content. The combo builders list installed printers and printer modes.
' ShowError logs and reports, and CopyProperties supports editing a copy. Layout depends on dock
' order: fill controls are brought to the front and option rows dock to the top, so both share the
' space the button row leaves.
Imports System.Drawing.Printing
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Designer.WinForms.Diagnostics

Namespace Dialogs
    ''' <summary>
    ''' Shared frame of the designer's dialogs: a button row at the bottom and the printer, mode and
    ''' error helpers several of them use.
    ''' </summary>
    Public Class LabelDialogBase
        Inherits Form

        ''' <summary>
        ''' Flowing right to left puts the first button added at the right edge, so adding Cancel
        ''' and then OK shows OK to the left of Cancel.
        ''' </summary>
        Protected ReadOnly ButtonRow As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 40, .Padding = New Padding(6)}

        Public Sub New()
            ' Uses an empty title and a 640 by 480 size.
            Me.New("", 640, 480)
        End Sub

        Public Sub New(title As String, width As Integer, height As Integer)
            Text = title
            Size = New Size(width, height)
            StartPosition = FormStartPosition.CenterParent
            MinimizeBox = False
            ShowInTaskbar = False
            Font = New Font("Segoe UI", 9.0F)
            Controls.Add(ButtonRow)
        End Sub

        Protected Function AddButton(caption As String, Optional handler As EventHandler = Nothing, Optional result As DialogResult = DialogResult.None) As Button
            ' A button whose result is not None closes a modal dialog with that result once its
            ' click is handled; None keeps the dialog open.
            Dim button As New Button() With {.Text = caption, .AutoSize = True, .DialogResult = result, .MinimumSize = New Size(90, 28)}
            If handler IsNot Nothing Then AddHandler button.Click, handler
            ButtonRow.Controls.Add(button)
            ' OK becomes the Enter button and Cancel the Esc button, so Esc also triggers the
            ' Close buttons, which carry Cancel.
            If result = DialogResult.OK Then AcceptButton = button
            If result = DialogResult.Cancel Then CancelButton = button
            Return button
        End Function

        ''' <summary>
        ''' Adds the control so it fills the space above the button row.
        ''' </summary>
        Protected Sub AddFill(control As Control)
            control.Dock = DockStyle.Fill
            Controls.Add(control)
            ' Bringing it to the front docks it last, so it takes only the space left by
            ' edge-docked controls, including ones added later with Controls.Add, which go behind
            ' it.
            control.BringToFront()
        End Sub

        Protected Shared Function CreatePrinterCombo() As ComboBox
            Dim combo As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 260}
            Try
                For Each name As String In PrinterSettings.InstalledPrinters
                    combo.Items.Add(name)
                Next
                ' Preselects the system default printer. When that printer is not among the items,
                ' the index stays below zero and the fallback below picks the first printer.
                combo.SelectedItem = New PrinterSettings().PrinterName
            Catch ex As Exception
                ' A failure is only logged; the combo may then be empty, and its SelectedItem is
                ' Nothing.
                DesignerLogger.LogException(ex, "List printers")
            End Try
            If combo.SelectedIndex < 0 AndAlso combo.Items.Count > 0 Then combo.SelectedIndex = 0
            Return combo
        End Function

        Protected Shared Function CreateModeCombo() As ComboBox
            Dim combo As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 140}
            ' Enum.GetValues yields the modes in ascending value order.
            For Each mode As PrinterMode In [Enum].GetValues(GetType(PrinterMode))
                combo.Items.Add(mode)
            Next
            ' Index 0 is selected and a drop-down list cannot be cleared by the user, so callers
            ' always find a mode in SelectedItem to convert.
            combo.SelectedIndex = 0
            Return combo
        End Function

        ''' <summary>
        ''' A label and its control side by side, for the option rows at the top of a dialog.
        ''' </summary>
        Protected Shared Function OptionRow(ParamArray captionsAndControls As Object()) As FlowLayoutPanel
            Dim row As New FlowLayoutPanel() With {.Dock = DockStyle.Top, .AutoSize = True, .Padding = New Padding(6, 6, 6, 0), .WrapContents = True}
            For Each item In captionsAndControls
                If TypeOf item Is String Then
                    ' Strings become labels; the top margin of 7 lowers their text toward the
                    ' middle of the neighbouring control.
                    row.Controls.Add(New Label() With {.Text = CStr(item), .AutoSize = True, .Margin = New Padding(3, 7, 3, 0)})
                Else
                    ' Anything that is not a string must be a Control, or DirectCast throws.
                    row.Controls.Add(DirectCast(item, Control))
                End If
            Next
            Return row
        End Function

        Protected Sub ShowError(ex As Exception, context As String)
            DesignerLogger.LogException(ex, context)
            ' The context string also serves as the message box caption.
            MessageBox.Show(Me, ex.Message, context, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Sub

        ''' <summary>
        ''' Copies every public read-write property, so a dialog can edit a copy and apply it on OK.
        ''' </summary>
        Protected Shared Sub CopyProperties(source As Object, target As Object)
            ' Indexed properties are left out because they need index arguments. Properties are
            ' taken from the source's type, so the target must have the same properties; every
            ' caller passes two objects of one type.
            For Each prop In source.GetType().GetProperties().Where(Function(p) p.CanRead AndAlso p.CanWrite AndAlso p.GetIndexParameters().Length = 0)
                prop.SetValue(target, prop.GetValue(source, Nothing), Nothing)
            Next
        End Sub
    End Class
End Namespace
