''' <summary>
''' The captioned fields as the screens use them: values read and written through the field, and
''' the events the screens handle raised by the field itself.
''' </summary>
Public Class FieldTests
    ''' <summary>
    ''' A bound row type; its property names are what DisplayMember and ValueMember refer to in the
    ''' combo test.
    ''' </summary>
    Private Class Reason
        Public Property ReasonCode As String
        Public Property DisplayName As String
    End Class

    <Fact>
    Public Sub TextFieldPassesTypingAndKeysOnAsItsOwn()
        Dim field As New usrBsTextField()
        Dim changes = 0
        Dim pressed As New List(Of Keys)()
        AddHandler field.TextChanged, Sub() changes += 1
        AddHandler field.KeyDown, Sub(s, e) pressed.Add(e.KeyCode)

        ' Typing in the inner box raises the field's TextChanged once, and the field's Text reads
        ' it back.
        field.TextBoxControl.Text = "S-104"
        Assert.Equal("S-104", field.Text)
        Assert.Equal(1, changes)

        ' Writing the field's Text goes into the inner box, which raises TextChanged again, so the
        ' count becomes 2.
        field.Text = "S-105"
        Assert.Equal("S-105", field.TextBoxControl.Text)
        Assert.Equal(2, changes)

        ' OnKeyDown is protected, so reflection invokes it on the inner box to simulate Enter; the
        ' field's KeyDown handler then receives it.
        field.TextBoxControl.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(field.TextBoxControl, {New KeyEventArgs(Keys.Enter)})
        Assert.Equal(Keys.Enter, Assert.Single(pressed))

        field.Clear()
        Assert.Equal("", field.Text)
    End Sub

    <Fact>
    Public Sub ComboFieldSelectsABoundRowByValueAndRaisesSelectedIndexChanged()
        Using form As New Form()
            Dim field As New usrBsComboField()
            form.Controls.Add(field)
            Dim raised = 0
            AddHandler field.SelectedIndexChanged, Sub(s, e)
                                                       Assert.Same(field, s)
                                                       raised += 1
                                                   End Sub
            field.DropDownStyle = ComboBoxStyle.DropDownList
            field.DisplayMember = "DisplayName"
            field.ValueMember = "ReasonCode"
            field.DataSource = New List(Of Reason) From {
                New Reason With {.ReasonCode = "VIP", .DisplayName = "Guest of honour"},
                New Reason With {.ReasonCode = "STAFF", .DisplayName = "Staff meal"}}
            ' Assigning the data source can already move the selection, so the count is reset
            ' before the step under test.
            raised = 0

            ' "STAFF" matches the ReasonCode of the second row, so the index becomes 1 and the
            ' event fires once with the field as sender.
            field.SelectedValue = "STAFF"

            Assert.Equal(1, field.SelectedIndex)
            Assert.Equal("Staff meal", DirectCast(field.SelectedItem, Reason).DisplayName)
            Assert.Equal(2, field.Items.Count)
            Assert.Equal(1, raised)
        End Using
    End Sub

    <Fact>
    Public Sub LookupFieldButtonRaisesClickAndReadOnlyLocksTheCode()
        Dim field As New usrBsLookupField()
        Dim clicks = 0
        AddHandler field.Click, Sub() clicks += 1
        ' The field holds exactly one button, its search button.
        Dim button = field.Controls.OfType(Of Button)().Single()

        button.PerformClick()
        Assert.Equal(1, clicks)

        field.CodeTextBox.Text = "SUP-7"
        field.NameText = "Blue Harbour Trading"
        Assert.Equal("SUP-7", field.CodeText)
        ' Read-only locks the code box and disables the search button.
        field.ReadOnly = True
        Assert.True(field.CodeTextBox.ReadOnly)
        Assert.False(button.Enabled)

        field.Clear()
        Assert.Equal("", field.CodeText)
        Assert.Equal("", field.NameTextBox.Text)
    End Sub
End Class
