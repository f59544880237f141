''' <summary>
''' A text field: a caption above a text box. Text, TextChanged, KeyDown and Focus reach the inner
''' text box, so a screen uses the field as it would use a TextBox.
''' </summary>
<DefaultEvent("TextChanged"), DefaultProperty("Text")>
Public Class usrBsTextField
    Inherits UserControl

    Private ReadOnly captionLabel As Label = NewCaption(DockStyle.Top)
    Private WithEvents textBoxField As New TextBox()

    Public Sub New()
        textBoxField.Dock = DockStyle.Top
        Controls.Add(textBoxField)
        Controls.Add(captionLabel)
    End Sub

    ''' <summary>The inner text box, for the settings and events the field does not pass on.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property TextBoxControl As TextBox
        Get
            Return textBoxField
        End Get
    End Property

    Public Property Caption As String
        Get
            Return captionLabel.Text
        End Get
        Set(value As String)
            captionLabel.Text = value
        End Set
    End Property

    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text As String
        Get
            Return textBoxField.Text
        End Get
        Set(value As String)
            textBoxField.Text = value
        End Set
    End Property

    Public Property [ReadOnly] As Boolean
        Get
            Return textBoxField.ReadOnly
        End Get
        Set(value As Boolean)
            textBoxField.ReadOnly = value
        End Set
    End Property

    ''' <summary>A multiline field fills the space under its caption.</summary>
    Public Property Multiline As Boolean
        Get
            Return textBoxField.Multiline
        End Get
        Set(value As Boolean)
            textBoxField.Multiline = value
            textBoxField.Dock = If(value, DockStyle.Fill, DockStyle.Top)
        End Set
    End Property

    Public Property ScrollBars As ScrollBars
        Get
            Return textBoxField.ScrollBars
        End Get
        Set(value As ScrollBars)
            textBoxField.ScrollBars = value
        End Set
    End Property

    Public Property TextAlign As HorizontalAlignment
        Get
            Return textBoxField.TextAlign
        End Get
        Set(value As HorizontalAlignment)
            textBoxField.TextAlign = value
        End Set
    End Property

    Public Property UseSystemPasswordChar As Boolean
        Get
            Return textBoxField.UseSystemPasswordChar
        End Get
        Set(value As Boolean)
            textBoxField.UseSystemPasswordChar = value
        End Set
    End Property

    Public Sub Clear()
        textBoxField.Clear()
    End Sub

    ''' <summary>Focusing the field puts the caret in its text box.</summary>
    Public Shadows Function Focus() As Boolean
        Return textBoxField.Focus()
    End Function

    Private Sub textBoxField_TextChanged(sender As Object, e As EventArgs) Handles textBoxField.TextChanged
        OnTextChanged(e)
    End Sub

    Private Sub textBoxField_KeyDown(sender As Object, e As KeyEventArgs) Handles textBoxField.KeyDown
        OnKeyDown(e)
    End Sub
End Class
