''' <summary>
''' A numeric field: a caption above a numeric up-down box. KeyDown and Focus reach the inner box.
''' BeginInit/EndInit reach it too, so a designer's Value is checked against its Minimum and Maximum
''' only once all three are set.
''' </summary>
<DefaultProperty("Value")>
Public Class usrBsNumericField
    Inherits UserControl
    Implements ISupportInitialize

    ''' <summary>
    ''' A caption label docked to the top, built with the shared caption style; ShowCaption can hide
    ''' it.
    ''' </summary>
    Private ReadOnly captionLabel As Label = NewCaption(DockStyle.Top)
    Private WithEvents numericBox As New NumericUpDown()

    Public Sub New()
        numericBox.Dock = DockStyle.Top
        ' The caption is added last, so it docks first and sits above the number box.
        Controls.Add(numericBox)
        Controls.Add(captionLabel)
    End Sub

    Public Property Caption As String
        Get
            Return captionLabel.Text
        End Get
        Set(value As String)
            captionLabel.Text = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowCaption As Boolean
        Get
            Return captionLabel.Visible
        End Get
        Set(value As Boolean)
            ' A hidden caption takes no docking space, so the number box moves up to the top edge.
            captionLabel.Visible = value
        End Set
    End Property

    Public Property Value As Decimal
        Get
            Return numericBox.Value
        End Get
        Set(value As Decimal)
            ' Outside an init block, NumericUpDown rejects a value below Minimum or above Maximum
            ' with ArgumentOutOfRangeException.
            numericBox.Value = value
        End Set
    End Property

    Public Property Minimum As Decimal
        Get
            Return numericBox.Minimum
        End Get
        Set(value As Decimal)
            numericBox.Minimum = value
        End Set
    End Property

    Public Property Maximum As Decimal
        Get
            Return numericBox.Maximum
        End Get
        Set(value As Decimal)
            numericBox.Maximum = value
        End Set
    End Property

    Public Property Increment As Decimal
        Get
            Return numericBox.Increment
        End Get
        Set(value As Decimal)
            numericBox.Increment = value
        End Set
    End Property

    Public Property DecimalPlaces As Integer
        Get
            Return numericBox.DecimalPlaces
        End Get
        Set(value As Integer)
            ' This changes only how many decimals are shown, for example 2 shows 5 as 5.00.
            numericBox.DecimalPlaces = value
        End Set
    End Property

    Public Property ThousandsSeparator As Boolean
        Get
            Return numericBox.ThousandsSeparator
        End Get
        Set(value As Boolean)
            numericBox.ThousandsSeparator = value
        End Set
    End Property

    ''' <summary>Focusing the field focuses its number box.</summary>
    Public Shadows Function Focus() As Boolean
        ' Shadows only applies when the call is made through a usrBsNumericField reference; a call
        ' through a Control reference focuses the user control itself.
        Return numericBox.Focus()
    End Function

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        numericBox.BeginInit()
    End Sub

    ''' <summary>
    ''' EndInit must follow BeginInit; only the number box defers its checks between the two calls.
    ''' </summary>
    Public Sub EndInit() Implements ISupportInitialize.EndInit
        numericBox.EndInit()
    End Sub

    Private Sub numericBox_KeyDown(sender As Object, e As KeyEventArgs) Handles numericBox.KeyDown
        ' The key is raised again as the field's own KeyDown, with the field as sender, so screens
        ' handle keys on the field.
        OnKeyDown(e)
    End Sub
End Class
