''' <summary>Cards as the screens fill them: a title over a body that holds the screen's controls.</summary>
Public Class CardTests
    <Fact>
    Public Sub CardTextIsItsTitleAndTheBodyFillsTheRest()
        Using form As New Form()
            form.ClientSize = New Size(400, 300)
            Dim card As New usrBsCard()
            card.Dock = DockStyle.Fill
            form.Controls.Add(card)
            Dim grid As New DataGridView() With {.Dock = DockStyle.Fill}
            card.BodyPanel.Controls.Add(grid)
            card.BodyPanel.Dock = DockStyle.Fill
            form.PerformLayout()

            card.Text = "Payment Information"
            Assert.Equal("Payment Information", card.Title)
            Assert.Same(card, grid.Parent.Parent)
            Dim withHeader = card.BodyPanel.Top

            card.HeaderVisible = False
            card.PerformLayout()
            Assert.True(card.BodyPanel.Top < withHeader)
        End Using
    End Sub
End Class
