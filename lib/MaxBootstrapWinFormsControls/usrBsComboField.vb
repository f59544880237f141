''' <summary>
''' A combo field: a caption above a combo box. The list, binding and selection members are the
''' combo box's own, and its SelectedIndexChanged is raised by the field.
''' </summary>
<DefaultEvent("SelectedIndexChanged"), DefaultProperty("SelectedValue")>
Public Class usrBsComboField
    Inherits UserControl

    ''' <summary>
    ''' A caption label docked to the top, built with the shared caption style.
    ''' </summary>
    Private ReadOnly captionLabel As Label = NewCaption(DockStyle.Top)
    ''' <summary>
    ''' WithEvents lets the Handles clause below forward the combo box's selection changes.
    ''' </summary>
    Private WithEvents comboBoxField As New ComboBox()

    Public Event SelectedIndexChanged As EventHandler

    Public Sub New()
        comboBoxField.Dock = DockStyle.Top
        ' WinForms docks the last-added control first, so adding the caption after the combo box
        ' puts the caption at the very top with the combo box directly under it.
        Controls.Add(comboBoxField)
        Controls.Add(captionLabel)
    End Sub

    ''' <summary>The inner combo box, for the settings and events the field does not pass on.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ComboBoxControl As ComboBox
        Get
            Return comboBoxField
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

    ''' <summary>
    ''' Text is made visible to the designer and is saved by it, and it reads and writes the combo
    ''' box's own text, so the field reports what the box shows.
    ''' </summary>
    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text As String
        Get
            Return comboBoxField.Text
        End Get
        Set(value As String)
            comboBoxField.Text = value
        End Set
    End Property

    Public Property DataSource As Object
        Get
            Return comboBoxField.DataSource
        End Get
        Set(value As Object)
            ' The combo box fills its list from this source; DisplayMember and ValueMember choose
            ' which row properties are shown and returned.
            comboBoxField.DataSource = value
        End Set
    End Property

    Public Property DisplayMember As String
        Get
            Return comboBoxField.DisplayMember
        End Get
        Set(value As String)
            comboBoxField.DisplayMember = value
        End Set
    End Property

    Public Property ValueMember As String
        Get
            Return comboBoxField.ValueMember
        End Get
        Set(value As String)
            comboBoxField.ValueMember = value
        End Set
    End Property

    Public Property SelectedValue As Object
        Get
            Return comboBoxField.SelectedValue
        End Get
        Set(value As Object)
            ' The value is matched against each row's ValueMember; in the tests, "STAFF" selects
            ' index 1 and raises SelectedIndexChanged once.
            comboBoxField.SelectedValue = value
        End Set
    End Property

    Public Property SelectedIndex As Integer
        Get
            Return comboBoxField.SelectedIndex
        End Get
        Set(value As Integer)
            comboBoxField.SelectedIndex = value
        End Set
    End Property

    Public Property SelectedItem As Object
        Get
            Return comboBoxField.SelectedItem
        End Get
        Set(value As Object)
            comboBoxField.SelectedItem = value
        End Set
    End Property

    ''' <summary>
    ''' This is the combo box's live collection, so it is hidden from serialization; when the box is
    ''' bound, it holds the bound rows.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Items As ComboBox.ObjectCollection
        Get
            Return comboBoxField.Items
        End Get
    End Property

    Public Property DropDownStyle As ComboBoxStyle
        Get
            Return comboBoxField.DropDownStyle
        End Get
        Set(value As ComboBoxStyle)
            comboBoxField.DropDownStyle = value
        End Set
    End Property

    Public Property FormattingEnabled As Boolean
        Get
            Return comboBoxField.FormattingEnabled
        End Get
        Set(value As Boolean)
            comboBoxField.FormattingEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Pair this call with EndUpdate; the combo box stops redrawing until EndUpdate is called, for
    ''' example while many items are added.
    ''' </summary>
    Public Sub BeginUpdate()
        comboBoxField.BeginUpdate()
    End Sub

    Public Sub EndUpdate()
        comboBoxField.EndUpdate()
    End Sub

    ''' <summary>Focusing the field focuses its combo box.</summary>
    Public Shadows Function Focus() As Boolean
        ' Shadows only applies when the call is made through a usrBsComboField reference; a call
        ' through a Control reference focuses the user control itself.
        Return comboBoxField.Focus()
    End Function

    Private Sub comboBoxField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboBoxField.SelectedIndexChanged
        ' The event is re-raised with the field as sender, so screen handlers receive the field
        ' rather than the inner combo box.
        RaiseEvent SelectedIndexChanged(Me, e)
    End Sub
End Class
