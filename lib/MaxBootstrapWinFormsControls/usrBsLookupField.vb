''' <summary>
''' A lookup field: a caption, a code box, a name box and a search button on one row. Pressing the
''' button raises the field's Click, where the screen opens its lookup and fills CodeText and
''' NameText.
''' </summary>
<DefaultEvent("Click")>
Public Class usrBsLookupField
    Inherits UserControl

    Private ReadOnly captionLabel As Label = NewCaption(DockStyle.Left)
    Private ReadOnly codeBox As New TextBox()
    Private ReadOnly nameBox As New TextBox()
    Private WithEvents searchButton As New Button()

    Public Sub New()
        codeBox.Dock = DockStyle.Left
        codeBox.Width = 120
        nameBox.Dock = DockStyle.Fill
        searchButton.Dock = DockStyle.Right
        searchButton.Width = 80
        searchButton.Text = "..."
        Controls.Add(nameBox)
        Controls.Add(codeBox)
        Controls.Add(searchButton)
        Controls.Add(captionLabel)
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property CodeTextBox As TextBox
        Get
            Return codeBox
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property NameTextBox As TextBox
        Get
            Return nameBox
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

    Public Property CodeText As String
        Get
            Return codeBox.Text
        End Get
        Set(value As String)
            codeBox.Text = value
        End Set
    End Property

    Public Property NameText As String
        Get
            Return nameBox.Text
        End Get
        Set(value As String)
            nameBox.Text = value
        End Set
    End Property

    Public Property ButtonText As String
        Get
            Return searchButton.Text
        End Get
        Set(value As String)
            searchButton.Text = value
        End Set
    End Property

    ''' <summary>A read-only field keeps its code: the code box is locked and the search button off.</summary>
    Public Property [ReadOnly] As Boolean
        Get
            Return codeBox.ReadOnly
        End Get
        Set(value As Boolean)
            codeBox.ReadOnly = value
            searchButton.Enabled = Not value
        End Set
    End Property

    Public Sub Clear()
        codeBox.Clear()
        nameBox.Clear()
    End Sub

    Private Sub searchButton_Click(sender As Object, e As EventArgs) Handles searchButton.Click
        OnClick(e)
    End Sub
End Class
