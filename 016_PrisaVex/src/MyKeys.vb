''' <summary>
''' An on-screen numeric keypad user control that types into whichever TextBox on its host form last
''' had focus. On load, or through Attach for another form, it walks the form's control tree
''' recursively and hooks each TextBox's GotFocus to record that box. The digit, decimal-point and
''' backspace buttons then edit the recorded box. OK and Cancel raise events that carry the parent
''' form, and the AllowOK/AllowCancel setters show or hide those buttons and resize the layout so
''' the action row collapses when neither is shown.
''' </summary>
Public Class MyKeys
    Private _activeTextBox As TextBox
    ''' <summary>
    ''' Nullable so UpdateActionRowVisibility can tell a flag that was never set, which falls back
    ''' to the button's current Visible, from an explicit False.
    ''' </summary>
    Private _allowOK As Boolean?
    Private _allowCancel As Boolean?

    ' ================================
    ' Propiedades de UI
    ' ================================
    Public Property AllowOK As Boolean
        Get
            Return btnOK.Visible
        End Get
        Set(value As Boolean)
            btnOK.Visible = value
            _allowOK = value
            UpdateActionRowVisibility()
        End Set
    End Property

    Public Property AllowCancel As Boolean
        Get
            Return btnCancel.Visible
        End Get
        Set(value As Boolean)
            btnCancel.Visible = value
            _allowCancel = value
            UpdateActionRowVisibility()
        End Set
    End Property

    ' ================================
    ' Registro del último TextBox con foco
    ' ================================
    Private Sub AnyTextBox_GotFocus(sender As Object, e As EventArgs)
        ' A sender that is not a TextBox yields Nothing, so the keypad buttons then do nothing.
        _activeTextBox = TryCast(sender, TextBox)
    End Sub

    ' ================================
    ' Escritura segura en TextBox activo
    ' ================================
    Private Sub WriteValue(value As String)
        If _activeTextBox Is Nothing OrElse _activeTextBox.IsDisposed Then Return

        ' Focus goes back to the box before writing. SelectedText replaces any selected text, or
        ' inserts at the caret when nothing is selected.
        _activeTextBox.Focus()
        _activeTextBox.SelectedText = value
    End Sub

    ' ================================
    ' Teclado numérico
    ' ================================
    Private Sub Number_Click(sender As Object, e As EventArgs) Handles n8.Click, n9.Click, n0.Click, n7.Click, n6.Click, n5.Click, n4.Click, n3.Click, n2.Click, n1.Click
        Dim btn = TryCast(sender, Button)
        If btn Is Nothing Then Return
        WriteValue(btn.Text)
    End Sub

    Private Sub ncom_Click(sender As Object, e As EventArgs) Handles ncom.Click
        If _activeTextBox Is Nothing Then Return
        ' Only one "." is allowed per box. The check scans the whole text, so a second point is
        ' refused even if the selection covers the first one.
        If Not _activeTextBox.Text.Contains(".") Then
            WriteValue(".")
        End If
    End Sub

    Private Sub nb_Click(sender As Object, e As EventArgs) Handles nb.Click
        If _activeTextBox Is Nothing Then Return
        Dim pos = _activeTextBox.SelectionStart
        If pos > 0 Then
            ' Removes only the character before the caret and ignores any selection length. For
            ' example, "123" with the caret at 2 becomes "13". Assigning Text moves the caret, so
            ' the next line puts it back at 1.
            _activeTextBox.Text = _activeTextBox.Text.Remove(pos - 1, 1)
            _activeTextBox.SelectionStart = pos - 1
        End If
    End Sub

    ' ================================
    ' Inicialización automática
    ' ================================
    Private Sub MyKeys_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' At design time, or before the control sits on a form, there is nothing to hook.
        If DesignMode Then Return
        If ParentForm Is Nothing Then Return

        For Each ctrl As Control In ParentForm.Controls
            AttachTextBoxesRecursive(ctrl)
        Next
    End Sub

    Public Sub Attach(ByVal frm As Form)
        If frm Is Nothing OrElse frm.IsDisposed Then Return

        For Each ctrl As Control In frm.Controls
            AttachTextBoxesRecursive(ctrl)
        Next
    End Sub

    Private Sub AttachTextBoxesRecursive(ctrl As Control)
        If ctrl Is Nothing OrElse ctrl.IsDisposed Then Return

        If TypeOf ctrl Is TextBox Then
            ' Removing before adding keeps a box that is visited by both Load and Attach to a
            ' single handler.
            RemoveHandler ctrl.GotFocus, AddressOf AnyTextBox_GotFocus
            AddHandler ctrl.GotFocus, AddressOf AnyTextBox_GotFocus
        End If

        For Each child As Control In ctrl.Controls
            AttachTextBoxesRecursive(child)
        Next
    End Sub

    ' ================================
    ' Control remoto desde el formulario
    ' ================================
    Public Event OkButton(ByVal frm As Form)
    Public Event CloseButton(ByVal frm As Form)
    Public Event Clear(ByVal frm As Form)

    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        RaiseEvent OkButton(ParentForm)
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        RaiseEvent CloseButton(ParentForm)
    End Sub

    Private Sub UpdateActionRowVisibility()
        If TableLayoutPanel2 Is Nothing OrElse TableLayoutPanel3 Is Nothing Then Return

        ' If() takes the stored flag once it has been set, and otherwise the button's current
        ' visibility.
        Dim hasAction As Boolean = If(_allowOK, btnOK.Visible) OrElse If(_allowCancel, btnCancel.Visible)
        TableLayoutPanel2.Visible = hasAction

        If TableLayoutPanel3.RowStyles.Count > 1 Then
            TableLayoutPanel3.RowStyles(0).SizeType = SizeType.Percent
            ' With actions shown, the keypad row gets 82% and the action row 18%. Without them,
            ' the keypad gets 100% and the action row collapses to an absolute height of 0.
            TableLayoutPanel3.RowStyles(0).Height = If(hasAction, 82.0F, 100.0F)
            TableLayoutPanel3.RowStyles(1).SizeType = If(hasAction, SizeType.Percent, SizeType.Absolute)
            TableLayoutPanel3.RowStyles(1).Height = If(hasAction, 18.0F, 0.0F)
        End If
    End Sub

End Class
