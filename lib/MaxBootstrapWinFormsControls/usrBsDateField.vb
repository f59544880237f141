''' <summary>
''' A date field: a caption above a date picker. With ShowCheckBox the picker's check box tells
''' whether the date is in use (Checked), as screens read it for optional date filters.
''' </summary>
<DefaultEvent("ValueChanged"), DefaultProperty("Value")>
Public Class usrBsDateField
    Inherits UserControl

    Private ReadOnly captionLabel As Label = NewCaption(DockStyle.Top)
    Private WithEvents datePicker As New DateTimePicker()

    ''' <summary>Raised when the picker's date or its check box changes.</summary>
    Public Event ValueChanged As EventHandler

    Public Sub New()
        datePicker.Dock = DockStyle.Top
        Controls.Add(datePicker)
        Controls.Add(captionLabel)
    End Sub

    ''' <summary>The inner date picker, for CustomFormat and focus.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property DatePickerControl As DateTimePicker
        Get
            Return datePicker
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

    Public Property Value As Date
        Get
            Return datePicker.Value
        End Get
        Set(value As Date)
            datePicker.Value = value
        End Set
    End Property

    Public Property Checked As Boolean
        Get
            Return datePicker.Checked
        End Get
        Set(value As Boolean)
            datePicker.Checked = value
        End Set
    End Property

    Public Property ShowCheckBox As Boolean
        Get
            Return datePicker.ShowCheckBox
        End Get
        Set(value As Boolean)
            datePicker.ShowCheckBox = value
        End Set
    End Property

    Public Property Format As DateTimePickerFormat
        Get
            Return datePicker.Format
        End Get
        Set(value As DateTimePickerFormat)
            datePicker.Format = value
        End Set
    End Property

    Private Sub datePicker_ValueChanged(sender As Object, e As EventArgs) Handles datePicker.ValueChanged
        RaiseEvent ValueChanged(Me, e)
    End Sub
End Class
